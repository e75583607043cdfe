''' <summary>
''' Dialog that collects a positive sample weight and solvent weight, prefilled on load from
''' CurveCalculations.Limits.Window and Limits.Shift. Each text box is checked and reformatted when
''' focus leaves it, and OK runs test(), which rejects non-positive values or a sample heavier than
''' the solvent. Only when test passes are the texts copied into SampleWeight and SolventWeight and
''' the dialog closed with OK. IsEditable must be set before the form is shown, because Load uses it
''' to enable or disable the boxes and OK skips validation when it is False.
''' </summary>
Public NotInheritable Class WeightEntryForm


    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Holds Limits.Window after Load; overwritten from the text box only when an editable dialog
    ''' is accepted.
    ''' </summary>
    Public SampleWeight As Double
    Public SolventWeight As Double
    Public IsAccepted As Boolean
    ''' <summary>
    ''' Read by Load and btnOk_Click; when False the boxes are disabled and OK returns the loaded
    ''' values unchanged.
    ''' </summary>
    Public IsEditable As Boolean = True

    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            HelpManager.ShowHelpForTab(Me.Name)
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        If Me.IsEditable = True Then
            ' test returns True when it found an error, so the dialog stays open with the error
            ' icons showing.
            If Me.test() Then
                Return
            End If
            ' test has already rejected text that Double.TryParse cannot read, so this implicit
            ' conversion gets a parsable positive number.
            Me.SampleWeight = Me.txtSampleWeight.Text
            Me.SolventWeight = Me.txtSolventWeight.Text
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub txtSampleWeight_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSampleWeight.Leave

        ' Text that passes is rewritten with three decimals and no grouping, so "2.5" becomes
        ' "2.500".
        If Not IsNumeric(sender.Text()) Then
            Me.ErrorProvider1.SetError(sender, ResourceStrings.GetString(18844))
            sender.ForeColor = Global.Calibration.AppContext.AppContext.AnalysisForm.ErrorForeColor
            sender.BackColor = Global.Calibration.AppContext.AppContext.AnalysisForm.ErrorBackColor
        ElseIf IsNumeric(sender.Text()) And (CDbl(sender.Text()) <= 0) Then
            Me.ErrorProvider1.SetError(sender, ResourceStrings.GetString(18945))
            sender.ForeColor = Global.Calibration.AppContext.AppContext.AnalysisForm.ErrorForeColor
            sender.BackColor = Global.Calibration.AppContext.AppContext.AnalysisForm.ErrorBackColor
        Else
            Me.ErrorProvider1.SetError(sender, "")
            sender.ForeColor = System.Drawing.Color.Black
            sender.BackColor = System.Drawing.Color.White
            Me.txtSampleWeight.Text = (FormatNumber(CDbl(sender.Text()), 3, vbFalse, vbFalse, vbFalse))
        End If

    End Sub

    ''' <summary>
    ''' Applies the same checks and three-decimal formatting as the sample box.
    ''' </summary>
    Private Sub txtSolventWeight_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSolventWeight.Leave

        If Not IsNumeric(sender.Text()) Then
            Me.ErrorProvider1.SetError(sender, ResourceStrings.GetString(18844))
            sender.ForeColor = Global.Calibration.AppContext.AppContext.AnalysisForm.ErrorForeColor
            sender.BackColor = Global.Calibration.AppContext.AppContext.AnalysisForm.ErrorBackColor
        ElseIf IsNumeric(sender.Text()) And (CDbl(sender.Text()) <= 0) Then
            Me.ErrorProvider1.SetError(sender, ResourceStrings.GetString(18945))
            sender.ForeColor = Global.Calibration.AppContext.AppContext.AnalysisForm.ErrorForeColor
            sender.BackColor = Global.Calibration.AppContext.AppContext.AnalysisForm.ErrorBackColor
        Else
            Me.ErrorProvider1.SetError(sender, "")
            sender.ForeColor = System.Drawing.Color.Black
            sender.BackColor = System.Drawing.Color.White
            Me.txtSolventWeight.Text = (FormatNumber(CDbl(sender.Text()), 3, vbFalse, vbFalse, vbFalse))
        End If

    End Sub

    ''' <summary>
    ''' Returns True when any check fails. For example, sample 5 and solvent 3 fail because t &gt;
    ''' f, while sample 2 and solvent 10 return False.
    ''' </summary>
    Private Function test() As Boolean
        Dim t As Double = 0.0
        Dim f As Double = 0.0
        Dim mytest As Boolean = False
        Dim mytest2 As Boolean = False
        ' A failed parse leaves the value at 0, so blank or non-numeric text is caught by the <= 0
        ' checks below.
        Dim sample As Boolean = Double.TryParse(Me.txtSampleWeight.Text, t)
        Dim solvent As Boolean = Double.TryParse(Me.txtSolventWeight.Text, f)
        ' Clears messages left from an earlier click or Leave, so that only the current errors
        ' remain.
        Me.ErrorProvider1.SetError(Me.txtSampleWeight, "")
        Me.ErrorProvider1.SetError(Me.txtSolventWeight, "")
        If t <= 0 Then
            mytest = True
            Me.ErrorProvider1.SetError(Me.txtSampleWeight, ResourceStrings.GetString(19024))
        End If
        If f <= 0 Then
            mytest2 = True
            Me.ErrorProvider1.SetError(Me.txtSolventWeight, ResourceStrings.GetString(19105))
        End If
        ' The comparison runs only when both values are positive, so the sample box never gets two
        ' competing messages.
        If t > 0 And f > 0 Then
            If t > f Then
                mytest = True
                Me.ErrorProvider1.SetError(Me.txtSampleWeight, ResourceStrings.GetString(19188))
            End If
        End If
        If mytest = True Or mytest2 = True Then
            test = True
            Return test
        End If
        test = False
    End Function

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        HelpLauncher.OpenHelp(Me)
        ' Negative loaded values appear as empty boxes, while zero is shown and will fail
        ' validation on OK.
        Me.SampleWeight = CurveCalculations.Limits.Window
        Me.SolventWeight = CurveCalculations.Limits.Shift

        If Me.SampleWeight >= 0 Then
            Me.txtSampleWeight.Text = Me.SampleWeight
        Else
            Me.txtSampleWeight.Text = ""
        End If

        Me.txtSampleWeight.ForeColor = System.Drawing.Color.Black
        Me.txtSampleWeight.BackColor = System.Drawing.Color.White
        Me.ErrorProvider1.SetError(Me.txtSampleWeight, "")

        If Me.SolventWeight >= 0 Then
            Me.txtSolventWeight.Text = Me.SolventWeight
        Else
            Me.txtSolventWeight.Text = ""
        End If

        Me.txtSolventWeight.ForeColor = System.Drawing.Color.Black
        Me.txtSolventWeight.BackColor = System.Drawing.Color.White
        Me.ErrorProvider1.SetError(Me.txtSolventWeight, "")

        ' Enabling or disabling both boxes together makes IsEditable the only switch for whether
        ' the values can be changed.
        If Me.IsEditable Then
            Me.set_sample()
        End If
        If Me.IsEditable = False Then
            Me.unset_sample()
        End If


    End Sub

    Private Sub set_sample()
        Me.txtSampleWeight.Enabled = True
        Me.txtSolventWeight.Enabled = True
    End Sub
    Private Sub unset_sample()
        Me.txtSampleWeight.Enabled = False
        Me.txtSolventWeight.Enabled = False
    End Sub


End Class
