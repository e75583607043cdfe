' Stands in for DragonBaseLib.BooleanValues (outside library): named true/false values that callers
' compare with and assign to Boolean. VB converts True to -1 and False to 0, so these values match.
Namespace DragonBaseLib
    Public Enum BooleanValues
        [False] = 0
        [True] = -1
    End Enum
End Namespace
