Option Explicit On

''' <summary>
''' Runs RptSK3002_Out and, by gintPrintType, shows its pages (1), prints them to gstrPrinterNm or
''' the default printer (2), or writes them to the PDF file that subPDFFile_Out chose and shows
''' them (3).
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Private ReadOnly mViewer As New DataDynamics.ActiveReports.Viewer.Viewer With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = gstrPGMID & " " & gHeaderTitle
        ClientSize = New Size(1000, 700)
        StartPosition = FormStartPosition.CenterScreen
        KeyPreview = True
        Controls.Add(mViewer)
        ActiveControl = mViewer
    End Sub

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        gcntFP = gFrmプリント範囲.CntFP
        Dim rpt As New RptSK3002_Out
        rpt.Run()
        Select Case gintPrintType
            Case 1
                mViewer.Document = rpt.Document
            Case 2
                rpt.Document.Print(gstrPrinterNm)
                BeginInvoke(New MethodInvoker(AddressOf Close))
            Case 3
                Dim objPdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                objPdf.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Text = gobjCommDB.mstrCSV_Write_File_Name
                mViewer.Document = rpt.Document
        End Select
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.F1 Then Close()
    End Sub

End Class
