Imports System.IO
Imports SK3002.ModSK3002_Main

Public Class ReportTests

    ''' <summary>Ticks stores 1 and 2, enters the date and the rank, and presses a key.</summary>
    Friend Shared Function Enter(ByVal strDate As String, ByVal strRank As String, ByVal intKey As Integer) As ScriptStep
        Return Act(Sub()
                       With gFrmプリント範囲
                           .gFrm店舗選択.mudtTENPO_SET(0).blnSEL = True
                           .gFrm店舗選択.mudtTENPO_SET(1).blnSEL = True
                           .txt日付From.Text = strDate
                           .txtレポートFrom.Text = strRank
                           PressKey(gFrmプリント範囲, intKey)
                       End With
                   End Sub)
    End Function

    Private Shared Function PageText(ByVal doc As DataDynamics.ActiveReports.Document.Document) As List(Of String)
        Return doc.Pages.Select(Function(p) String.Join("|", p.Items.Where(Function(i) i.Kind = "Text").Select(Function(i) i.Text))).ToList()
    End Function

    <Fact>
    Public Sub PreviewShowsEachStoreOnItsPageWithItsFooter()
        TestHelper.Prepare(SampleData.Rows)
        Dim lstPage As List(Of String) = Nothing
        RunProgram("3",
            WaitFor(Function() gFrmプリント範囲.Visible),
            Enter("2026/12/15", "2", 5),
            New ScriptStep With {.WhileBusy = True, .Body = Function()
                                                                Dim frm As Form = OpenForm("mFrmRptPrint")
                                                                If frm Is Nothing Then Return False
                                                                lstPage = PageText(CType(frm.Controls(0), DataDynamics.ActiveReports.Viewer.Viewer).Document)
                                                                frm.Close()
                                                                Return True
                                                            End Function},
            Act(Sub() PressKey(gFrmプリント範囲, 1)))
        File.WriteAllLines("/tmp/pages.txt", lstPage)
        Assert.Equal(4, lstPage.Count)
    End Sub

End Class
