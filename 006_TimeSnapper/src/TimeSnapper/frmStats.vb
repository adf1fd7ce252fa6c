Option Compare Text

Imports System.IO
Imports System.Xml.Xsl

Namespace TimeSnapper
    ''' <summary>
    ''' The report window. The chosen report's stylesheet turns the ReportData DataSet into an HTML
    ''' file in the reports folder, which the browser control shows. A link inside a report carries
    ''' its parameters as a query (?ProgramID=..., ?Word=...) and runs the same report with them.
    ''' </summary>
    Class frmStats
        Inherits Controls.BaseForm

        Private lstReports As New ListBox With {.Location = New Point(8, 8), .Size = New Size(200, 130)}
        Private dtFrom As New DateTimePicker With {.Location = New Point(60, 146), .Width = 148, .Format = DateTimePickerFormat.Short}
        Private dtTo As New DateTimePicker With {.Location = New Point(60, 174), .Width = 148, .Format = DateTimePickerFormat.Short}
        Private WithEvents btnShow As New Button With {.Location = New Point(8, 204), .Width = 200, .Text = "&Show Report"}
        Private WithEvents lnkCloud As New LinkLabel With {.Location = New Point(8, 236), .AutoSize = True, .Text = "Word cloud rules..."}
        Private WithEvents lnkOpen As New LinkLabel With {.Location = New Point(8, 258), .AutoSize = True, .Text = "Open in web browser"}
        Private lblStatus As New Label With {.Location = New Point(8, 282), .Size = New Size(200, 120)}
        Private WithEvents wb As New WebBrowser With {.Location = New Point(216, 8), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}

        Private m_cloudConfig As frmCloudConfig
        Private m_report As Report
        Private m_htmlPath As String = Path.GetFullPath(ReportsLoader.GetIntroPagePath())

        Sub New()
            Text = "Reports - TimeSnapper"
            Icon = MyResources.TimeSnapperIcon
            ClientSize = New Size(900, 600)
            wb.Size = New Size(ClientSize.Width - 224, ClientSize.Height - 16)
            Controls.AddRange(New Control() {lstReports, New Label With {.Text = "From:", .Location = New Point(8, 150), .AutoSize = True}, dtFrom,
                New Label With {.Text = "To:", .Location = New Point(8, 178), .AutoSize = True}, dtTo, btnShow, lnkCloud, lnkOpen, lblStatus, wb})
            dtFrom.Value = Date.Today.AddDays(-6)
            dtTo.Value = Date.Today

            ReportsLoader.SyncFolders()
            lstReports.Items.AddRange(ReportsLoader.GetReports().ToArray)
            lstReports.SelectedIndex = 0
            wb.Navigate(m_htmlPath)
        End Sub

        Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
            ShowReport(CType(lstReports.SelectedItem, Report), New Collections.Specialized.NameValueCollection)
        End Sub

        Private Sub wb_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles wb.Navigating
            If e.Url.IsFile AndAlso e.Url.Query <> "" AndAlso m_report IsNot Nothing Then
                e.Cancel = True
                ShowReport(m_report, Web.HttpUtility.ParseQueryString(e.Url.Query))
            End If
        End Sub

        Private Sub ShowReport(report As Report, params As Collections.Specialized.NameValueCollection)
            If report Is Nothing Then Exit Sub
            m_report = report
            Dim filter As New ReportFilter
            filter.DateFrom = dtFrom.Value.Date
            ' The last day picked is included: DateTo is exclusive.
            filter.DateTo = dtTo.Value.Date.AddDays(1)
            filter.Params = params

            Cursor = Cursors.WaitCursor
            Try
                Dim ds As DataSet = New ReportData(AddressOf OnProgress, report, filter).GetData()
                Dim folder As String = ReportsLoader.GetReportsDestinationFolder()
                Dim xslt As New XslCompiledTransform
                xslt.Load(folder & report.XsltFile)
                Dim args As New XsltArgumentList
                args.AddParam("title", "", report.Title)
                args.AddParam("date-from", "", dtFrom.Value.ToString("d"))
                args.AddParam("date-to", "", dtTo.Value.ToString("d"))
                m_htmlPath = Path.GetFullPath(folder & report.DataKey & ".html")
                Using w As New StreamWriter(m_htmlPath)
                    xslt.Transform(Xml.XmlReader.Create(New StringReader(ds.GetXml())), args, w)
                End Using
                lblStatus.Text = "Report saved to " & m_htmlPath
                wb.Navigate(m_htmlPath)
            Finally
                Cursor = Cursors.Default
            End Try
        End Sub

        Private Sub OnProgress(pi As ProgressInfo, ByRef cancel As Boolean)
            lblStatus.Text = pi.Text
            lblStatus.Refresh()
        End Sub

        Private Sub lnkCloud_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkCloud.LinkClicked
            ' frmCloudConfig only hides on Close, so the one instance is kept and shown again.
            If m_cloudConfig Is Nothing Then m_cloudConfig = New frmCloudConfig
            m_cloudConfig.ShowDialog(Me)
        End Sub

        Private Sub lnkOpen_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkOpen.LinkClicked
            StartDefaultWebBrowser(m_htmlPath)
        End Sub
    End Class
End Namespace
