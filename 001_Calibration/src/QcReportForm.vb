<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class QcReportForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets code in the same assembly reach these controls, and lets methods
    ''' declared with a Handles clause on them receive their events; assigning a new control to such
    ''' a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents Label18 As Label
    Friend WithEvents txt7096C3InCompliance As TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents txtBaselineThreshold As TextBox
    Friend WithEvents _pageRelativeRF As TabPage
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents lblRelativeResponseFactorInfo As Label
    ''' <summary>
    ''' A DataGridViewTextBoxColumn shows nothing by itself; it only appears once it is added to a
    ''' grid's Columns collection, which also fixes its display order.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents colMW As DataGridViewTextBoxColumn
    Friend WithEvents colRMR As DataGridViewTextBoxColumn
    Friend WithEvents colTheoreticalRVRF As DataGridViewTextBoxColumn
    Friend WithEvents colExperimenalRVRF As DataGridViewTextBoxColumn
    Friend WithEvents colPctDiff As DataGridViewTextBoxColumn
    ''' <summary>
    ''' The grid keeps its own Columns collection, so the column fields around it are just
    ''' references to column objects.
    ''' </summary>
    Friend WithEvents grid2887RelativeRFValidation As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label37 As Label
    Friend WithEvents txt2887PercentDiffsInCompliance As TextBox
    Friend WithEvents Label40 As Label

    ''' <summary>
    ''' Visual Basic starts a Boolean field at False, so it reads False until code assigns it.
    ''' </summary>
    Private _isInitialized As Boolean
End Class
