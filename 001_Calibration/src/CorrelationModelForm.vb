' Declares a partial Windows Forms form class marked as designer-generated, holding its menu
' items, buttons, labels, tab page, grid and grid columns, plus private and public fields for a
' file path, a visibility flag, sample names and several state flags. The control fields are
' Friend WithEvents, so other code in the same assembly can reach them. Methods with Handles
' clauses are wired to a control's events whenever its field is assigned.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class CorrelationModelForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new control to any WithEvents field detaches Handles-bound methods from the old
    ''' control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents MenuSaveModel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDeleteModel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblCustomFeedback As System.Windows.Forms.Label
    Friend WithEvents btnD2887X4Restore As System.Windows.Forms.Button
    Friend WithEvents lblModificationDateTime As System.Windows.Forms.Label
    Friend WithEvents btnEditModel As System.Windows.Forms.Button
    Friend WithEvents pgeISO3924 As System.Windows.Forms.TabPage
    Friend WithEvents gridISO3924CutPointTemps As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoISO3924DegC As System.Windows.Forms.RadioButton
    Friend WithEvents rdoISO3924DegF As System.Windows.Forms.RadioButton
    Friend WithEvents btnISO3924CutTempSaveChanges As System.Windows.Forms.Button
    Friend WithEvents btnISO3924CutTempInsertRowAfter As System.Windows.Forms.Button
    Friend WithEvents btnISO3924CutTempInsertRowBefore As System.Windows.Forms.Button
    Friend WithEvents btnISO3924CutTempDeleteRows As System.Windows.Forms.Button
    Friend WithEvents btnISO3924CutTempAddRow As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblIntercept As System.Windows.Forms.Label
    Friend WithEvents lblSlope As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents colPctOff As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSimdisBP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colD86BP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSlope As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIntercept As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPredicted As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colResidual As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Unlike the text columns around it, this column shows check boxes, so its cells hold a check
    ''' value rather than text.
    ''' </summary>
    Friend WithEvents colAddResidualToIntercept As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents MenuCreateCustomModelsReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCustomModelsReportTXT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCustomModelsReportCSV As System.Windows.Forms.ToolStripMenuItem

    'Stores the name of the file the model is in
    Private _currentFilePath As String

    ''' <summary>
    ''' Starts False until some code records a value.
    ''' </summary>
    Private _customFeedbackWasVisible As Boolean

    ''' <summary>
    ''' Starts as Nothing until assigned, so code reading it before then must allow for a null
    ''' reference.
    ''' </summary>
    Private _lastSampleNames As String

    'Variables to store the colors

    Public HasPendingChanges As Boolean

    Public IsCustomModelSelected As Boolean

    Public IsCorrelationValid As Boolean

    Public IsTemperatureInDegF As Boolean

    Public IsInitializing As Boolean

End Class
