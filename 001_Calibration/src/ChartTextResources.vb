Option Explicit On
Option Strict On

Module ChartTextResources
    ''' <summary>
    ''' Callers get whatever text the resource lookup returns for the key. These functions add no
    ''' fallback and no checks of their own.
    ''' </summary>
    Public Function GetLabel1() As String
        Return ResourceStrings.GetString(192863)
    End Function

    Public Function GetLabel2() As String
        Return ResourceStrings.GetString(192910)
    End Function

    Public Function GetLabel3() As String
        Return ResourceStrings.GetString(192977)
    End Function

    Public Function GetLabel4() As String
        Return ResourceStrings.GetString(193026)
    End Function

    Public Function GetLabel5() As String
        Return ResourceStrings.GetString(193083)
    End Function

    Public Function GetLabel6() As String
        Return ResourceStrings.GetString(193118)
    End Function

    Public Function GetLabel7() As String
        Return ResourceStrings.GetString(193199)
    End Function

    Public Function GetLabel8() As String
        Return ResourceStrings.GetString(193276)
    End Function

    Public Function GetLabel9() As String
        Return ResourceStrings.GetString(193349)
    End Function

End Module
