Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices

<Collection("Forms")>
Public Class StartTests
    ' The start as My.MyApplication runs it: its Startup event sets the settings path on the main window,
    ' whose constructor makes the first hidden read.
    <Fact>
    Public Sub Startup_StopsAtTheMainWindowsFirstHiddenRead()
        Dim t As Type = Type.GetType("Calibration.My.MyApplication, Calibration")
        Dim app As Object = Activator.CreateInstance(t, True)
        Dim onStartup As MethodInfo = t.GetMethod("OnStartup", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim ex As Exception = Assert.Throws(Of TargetInvocationException)(
            Function() onStartup.Invoke(app, {New StartupEventArgs(New ReadOnlyCollection(Of String)({}))}))
        Do Until TypeOf ex Is TypeInitializationException
            ex = ex.InnerException
        Loop
        Assert.Equal("Calibration.ResourceStrings", DirectCast(ex, TypeInitializationException).TypeName)
        Assert.Contains("AnalysisForm..ctor", ex.StackTrace)
    End Sub
End Class
