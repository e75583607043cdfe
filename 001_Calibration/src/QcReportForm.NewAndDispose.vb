Partial Public NotInheritable Class QcReportForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents _tabResolution As System.Windows.Forms.TabPage
    Friend WithEvents _tabSkew As System.Windows.Forms.TabPage
    Friend WithEvents _lblMethodInfo2 As System.Windows.Forms.Label

    'Show reports for this combination.
    Public ResolutionFilePath,
           SkewFilePath As String

    Public Sub New()
        'Initialize the report name here.
        Me.ResolutionFilePath = AppContext.AppInfo.Info.DirectoryPath & "ResWithThres.ini"
        Me.SkewFilePath = AppContext.AppInfo.Info.DirectoryPath & "Skew.ini"

        'Draw the form layout here.
        Me.InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The components are skipped when disposing is False, which is the finalizer path.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' This runs in Finally, so the base form is still disposed if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
