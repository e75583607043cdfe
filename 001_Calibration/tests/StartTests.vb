Imports Calibration

<Collection("Forms")>
Public Class StartTests
    ' The startup form is built through to its first hidden read: the splash picture's resource name.
    <Fact>
    Public Sub SplashForm_StopsAtTheFirstHiddenRead()
        Dim ex As TypeInitializationException = Assert.Throws(Of TypeInitializationException)(Function() New SplashForm())
        Assert.Equal("Calibration.ResourceStrings", ex.TypeName)
        Assert.Contains("ImageResources", ex.StackTrace)
    End Sub
End Class
