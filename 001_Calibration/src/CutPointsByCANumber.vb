''' <summary>
''' Editor of the cut points by carbon number, opened from the cut-point tab and from the reporting
''' options. It reads and writes them through CutPointProcessor: the six flags, the digit count,
''' and the start and end of each cut point row that the user edits.
''' </summary>
Public NotInheritable Class CutPointsByCANumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checkbox i lines up with reader i in OnShown and writer i in OnOk, so all three arrays must
    ''' keep the same order.
    ''' </summary>
    Private ReadOnly _flags() As CheckBox = Enumerable.Range(1, 6).Select(Function(i) New CheckBox With {.Text = i.ToString(), .AutoSize = True}).ToArray()
    ''' <summary>
    ''' These are grid row positions changed since the last OnShown. OnOk saves only these rows, and
    ''' the set keeps a row edited twice from being saved twice.
    ''' </summary>
    Private ReadOnly _edited As New HashSet(Of Integer)

    ''' <summary>
    ''' Minimum keeps the NumericUpDown default of 0. OnShown clamps the stored count into 0..1000
    ''' because setting Value outside that range throws.
    ''' </summary>
    Friend WithEvents numCount As New NumericUpDown With {.Maximum = 1000}
    ''' <summary>
    ''' With no adding or deleting of rows, the positions held in _edited still point at the same
    ''' rows when OnOk runs.
    ''' </summary>
    Friend WithEvents gridCuts As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
    Friend WithEvents pnlOptions As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}

    Public Sub New()
        pnlOptions.Controls.AddRange(_flags)
        pnlOptions.Controls.Add(numCount)
        gridCuts.Columns.Add("ID", "ID")
        gridCuts.Columns.Add("CP1", "CP1")
        gridCuts.Columns.Add("CP2", "CP2")
        ' The ID cell is the key that OnOk saves each row under, so it cannot be edited.
        gridCuts.Columns(0).ReadOnly = True
        ' Docking is laid out from the last-added control backwards, so the grid, added first,
        ' fills only the space the top panel and the bottom buttons leave.
        Controls.AddRange({gridCuts, pnlOptions, btnOk, btnCancel})
        CancelButton = btnCancel
        ClientSize = New Size(400, 500)
    End Sub

    Private Sub OnShown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim readers() As Func(Of Boolean) = {AddressOf CutPointProcessor.IsFlagOneEnabled, AddressOf CutPointProcessor.IsFlagTwoEnabled,
            AddressOf CutPointProcessor.IsFlagThreeEnabled, AddressOf CutPointProcessor.IsFlagFourEnabled,
            AddressOf CutPointProcessor.IsFlagFiveEnabled, AddressOf CutPointProcessor.IsFlagSixEnabled}
        For i As Integer = 0 To 5
            _flags(i).Checked = readers(i)()
        Next
        ' For example, a stored count of 1500 shows as 1000, and -3 shows as 0.
        numCount.Value = Math.Max(numCount.Minimum, Math.Min(numCount.Maximum, CutPointProcessor.ReadClampedCount()))
        gridCuts.Rows.Clear()
        _edited.Clear()
        Dim items() As SDProcLib.CutPointItem = CutPointProcessor.BuildCutPointItems(AppSettings.ActiveOptions.UseSecondaryUnit)
        ' A Nothing array leaves the grid empty, and Nothing items are skipped.
        If items Is Nothing Then Return
        For Each item As SDProcLib.CutPointItem In items
            If item IsNot Nothing Then gridCuts.Rows.Add(item.ID, item.CP1, item.CP2)
        Next
    End Sub

    Private Sub OnCellEdited(sender As Object, e As DataGridViewCellEventArgs) Handles gridCuts.CellValueChanged
        ' A RowIndex of -1 is the header row and is never recorded.
        If e.RowIndex >= 0 Then _edited.Add(e.RowIndex)
    End Sub

    Private Sub OnOk(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Read before the flags are saved: the units the rows were shown in.
        Dim useSecondary As Boolean = AppSettings.ActiveOptions.UseSecondaryUnit
        Dim showFrames As Boolean = CutPointProcessor.IsFlagSixEnabled()
        Dim writers() As Action(Of Boolean) = {AddressOf CutPointProcessor.SaveChannelOne, AddressOf CutPointProcessor.SaveChannelTwo,
            AddressOf CutPointProcessor.SaveChannelThree, AddressOf CutPointProcessor.SaveChannelFour,
            AddressOf CutPointProcessor.SaveChannelFive, AddressOf CutPointProcessor.SaveChannelSix}
        For i As Integer = 0 To 5
            writers(i)(_flags(i).Checked)
        Next
        CutPointProcessor.SaveIndexSetting(CInt(numCount.Value))
        For Each rowIndex As Integer In _edited
            Dim row As DataGridViewRow = gridCuts.Rows(rowIndex)
            ' The row is saved under its ID value, not under its position in the grid.
            Dim index As Integer = CInt(row.Cells(0).Value)
            Dim value As Double
            ' Text that fails the parse, including an empty cell, is skipped without a message.
            ' CP1 and CP2 are converted with the same units and flag captured before the writers
            ' ran.
            If Double.TryParse(CStr(row.Cells(1).Value), value) Then CutPointProcessor.SaveIndexedDouble(index, CutPointProcessor.ToStoredCutPoint(value, useSecondary, showFrames))
            If Double.TryParse(CStr(row.Cells(2).Value), value) Then CutPointProcessor.SaveIndexedOffset(index, CutPointProcessor.ToStoredCutPoint(value, useSecondary, showFrames))
        Next
    End Sub

End Class
