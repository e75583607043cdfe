' Part of the form that sets its row colors, reads two integer settings from ResourceData, builds
' its controls on construction and releases its component container on disposal.
Partial Public NotInheritable Class CorrelationModelForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private _highlightColor As Color = Color.LightGreen
    Private _inactiveColor As Color = Color.LightGray
    Private _baseColor As Color = Color.White

    ''' <summary>
    ''' Field initializers run before the body of New, so these values are already set when
    ''' InitializeControls runs.
    ''' </summary>
    Private _selectedRowIndex As Integer = ResourceData.ReadInt32(32340)
    Private _correlationCount As Integer = ResourceData.ReadInt32(32344)

    Public Sub New()
        InitializeControls()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on an explicit Dispose, not from the finalizer
            ' path.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' In Finally so the base form still disposes if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
