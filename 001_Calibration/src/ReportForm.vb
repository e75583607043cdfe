' Shows one of several embedded RDLC reports in a ReportViewer, chosen by the current slot in
' ReportSettingsCache when the form is first shown. Each Refresh routine follows the same
' sequence: clear the viewer, point LocalReport at an embedded report definition, set parameters
' built by ReportWriter, set the copy count, apply margins from CreatePageSettings, then render.
' Report content reaches the viewer only through parameters, since no data sources are added here.
' Printing while the slot is zero also calls ReportWriter's export.
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Drawing.Printing
Imports Microsoft.Reporting.WinForms

Public Class ReportForm
    Private Sub ReportForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormHelper.SetFormIcon(Me)
    End Sub

    ''' <summary>
    ''' Runs after the form is first displayed, so the report is picked and rendered once the window
    ''' is on screen; a slot value with no matching case loads no report at all.
    ''' </summary>
    Private Sub ReportForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Select Case ReportSettingsCache.CurrentSlot

            Case ReportSettingsCache.SettingSlot.First

                ' The first slot has two layouts: ReportTempFandC picks the alternate one, which uses a
                ' different parameter builder.
                If ReportSettingsCache.ActiveFilter.ReportTempFandC = True Then Call RefreshAlternateReport() Else Call RefreshStandardReport()

            Case ReportSettingsCache.SettingSlot.Second
                Call RefreshSummaryReport()

            Case ReportSettingsCache.SettingSlot.Third
                Call RefreshDetailReport()

            Case ReportSettingsCache.SettingSlot.Fourth
                Call RefreshLedgerReport()

            Case ReportSettingsCache.SettingSlot.Seventh
                Call RefreshAuditReport()

            Case ReportSettingsCache.SettingSlot.Fifth
                Call RefreshExportReport()

        End Select

    End Sub

    Sub RefreshStandardReport()

        ReportViewer1.LocalReport.EnableExternalImages = False

        ' Clear resets the viewer before a new definition is assigned, so nothing from an earlier
        ' render stays on screen.
        ReportViewer1.Clear()

        ReportViewer1.LocalReport.ReportEmbeddedResource = "DragonIISD.Generic_Report.rdlc"

        ' Parameters are set after the embedded resource is assigned, because LocalReport needs a
        ' report definition to check them against; setting them first would fail.
        ReportViewer1.LocalReport.SetParameters(ReportWriter.BuildReportParameters)

        ' Only the two layouts of the first slot take the copy count from the active filter; every
        ' other routine fixes it at 1.
        ReportViewer1.PrinterSettings.Copies = ReportSettingsCache.ActiveFilter.NumCopies

        Dim Pg As PageSettings = CreatePageSettings()

        With ReportViewer1

            ' Page settings are applied before RefreshReport so the render uses these margins;
            ' FullPage zoom fits one whole page into the viewer.
            .ZoomMode = ZoomMode.FullPage
            .SetPageSettings(Pg)
            .RefreshReport()
        End With

    End Sub

    Sub RefreshAlternateReport()

        ReportViewer1.LocalReport.EnableExternalImages = False

        ReportViewer1.Clear()

        ReportViewer1.LocalReport.ReportEmbeddedResource = "DragonIISD.Generic_Report_2.rdlc"

        ' Same steps as RefreshStandardReport, but with the second generic layout and a different
        ' parameter builder.
        ReportViewer1.LocalReport.SetParameters(ReportWriter.BuildParameters)

        ReportViewer1.PrinterSettings.Copies = ReportSettingsCache.ActiveFilter.NumCopies

        Dim Pg As PageSettings = CreatePageSettings()

        With ReportViewer1

            .ZoomMode = ZoomMode.FullPage
            .SetPageSettings(Pg)
            .RefreshReport()
        End With

    End Sub

    Sub RefreshSummaryReport()
        ReportViewer1.LocalReport.EnableExternalImages = False
        ReportViewer1.Clear()
        ReportViewer1.LocalReport.ReportEmbeddedResource = "DragonIISD.Main_report.rdlc"
        ReportViewer1.LocalReport.SetParameters(ReportWriter.BuildReportParameters2)
        ' Fixed at one copy, whatever NumCopies holds in the filter.
        ReportViewer1.PrinterSettings.Copies = 1
        Dim Pg As PageSettings = CreatePageSettings()
        With ReportViewer1

            .ZoomMode = ZoomMode.FullPage
            .SetPageSettings(Pg)
            .RefreshReport()
        End With
    End Sub

    Sub RefreshDetailReport()
        ReportViewer1.LocalReport.EnableExternalImages = False
        ReportViewer1.Clear()
        ReportViewer1.LocalReport.ReportEmbeddedResource = "DragonIISD.Sub_report.rdlc"
        ReportViewer1.LocalReport.SetParameters(ReportWriter.BuildDetailedParameters)
        ReportViewer1.PrinterSettings.Copies = 1
        Dim Pg As PageSettings = CreatePageSettings()
        With ReportViewer1

            .ZoomMode = ZoomMode.FullPage
            .SetPageSettings(Pg)
            .RefreshReport()
        End With
    End Sub

    Sub RefreshLedgerReport()

        ReportViewer1.LocalReport.EnableExternalImages = False

        ReportViewer1.Clear()

        ReportViewer1.LocalReport.ReportEmbeddedResource = "DragonIISD.SubSub_Report.rdlc"

        ReportViewer1.LocalReport.SetParameters(ReportWriter.BuildExtendedParameters(Nothing))

        ReportViewer1.PrinterSettings.Copies = 1

        Dim Pg As PageSettings = CreatePageSettings()

        With ReportViewer1

            .ZoomMode = ZoomMode.FullPage
            .SetPageSettings(Pg)
            .RefreshReport()

        End With

    End Sub
    Sub RefreshAuditReport()

        ReportViewer1.LocalReport.EnableExternalImages = False

        ReportViewer1.Clear()

        ReportViewer1.LocalReport.ReportEmbeddedResource = "DragonIISD.Sub_Origen.rdlc"

        ReportViewer1.LocalReport.SetParameters(ReportWriter.BuildMainParameters)

        ReportViewer1.PrinterSettings.Copies = 1

        Dim Pg As PageSettings = CreatePageSettings()

        With ReportViewer1

            .ZoomMode = ZoomMode.FullPage
            .SetPageSettings(Pg)
            .RefreshReport()

        End With

    End Sub

    Sub RefreshExportReport()

        ReportViewer1.LocalReport.EnableExternalImages = False

        ReportViewer1.Clear()

        ReportViewer1.LocalReport.ReportEmbeddedResource = "DragonIISD.RA_Report.rdlc"

        ReportViewer1.LocalReport.SetParameters(ReportWriter.BuildSummaryParameters)

        ReportViewer1.PrinterSettings.Copies = 1

        Dim Pg As PageSettings = CreatePageSettings()

        With ReportViewer1

            .ZoomMode = ZoomMode.FullPage
            .SetPageSettings(Pg)
            .RefreshReport()

        End With

    End Sub



    ''' <summary>
    ''' Each call returns a new PageSettings, so no routine shares margin state with another.
    ''' Margins are in hundredths of an inch, ordered left, right, top, bottom: 110 gives a 1.1-inch
    ''' left margin and 100 gives 1 inch on the other three sides. Paper size and orientation keep
    ''' the defaults of a new PageSettings.
    ''' </summary>
    Private Function CreatePageSettings() As PageSettings

        Dim Pg As New PageSettings()

        Pg.Margins = New Printing.Margins(110, 100, 100, 100)

        Return Pg
    End Function

    ''' <summary>
    ''' Fires when printing starts from the viewer. Only when CurrentSlot equals zero does it call
    ''' ReportWriter.ExportReport(True) and then switch the analysis form's busy state on and
    ''' straight off again; other slots print without these steps.
    ''' </summary>
    Private Sub ReportViewer1_PrintingBegin(sender As Object, e As ReportPrintEventArgs) Handles ReportViewer1.PrintingBegin

        If ReportSettingsCache.CurrentSlot = 0 Then

            ReportWriter.ExportReport(True)

            AppContext.AppContext.AnalysisForm.SetBusyStateTimed(True)

            AppContext.AppContext.AnalysisForm.SetBusyStateTimed(False)
        End If

    End Sub

End Class
