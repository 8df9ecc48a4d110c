' Stand-in for the report engine the program was written against (DataDynamics ActiveReports), a
' renderer: a plain engine that loads this project's own layout file (.rpx, its own simple XML),
' runs DataInitialize and FetchData until EOF with the Format event of each section, group breaks,
' group sums and pages, and hands the pages to a viewer, a printer or a plain PDF file. Only what
' the report and mFrmRptPrint call. Written for this project from its callers.
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Class ARControl
        Public Bounds As RectangleF
        Public Visible As Boolean = True
        ''' <summary>The field shown, or for a sum the field added up over the group.</summary>
        Public DataField As String = ""
        Public Summary As Boolean
        Public FontSize As Single = 7
        Public Bold As Boolean
        Public Align As StringAlignment = StringAlignment.Near
        Public Overridable Property Text As String = ""
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(ByVal objValue As Object)
                Text = If(objValue Is Nothing, "", CStr(objValue))
            End Set
        End Property
    End Class

    Public Class Line
        Inherits ARControl
    End Class

    Public Class ControlCollection
        Inherits List(Of ARControl)
    End Class

    Public Class Section
        Public Name As String = ""
        Public Height As Single
        Public Visible As Boolean = True
        Public BackColor As Color = Color.Empty
        ''' <summary>A group header breaks when this field changes; none means the whole report.</summary>
        Public DataField As String = ""
        ''' <summary>A group header printed again at the top of each page.</summary>
        Public RepeatOnPage As Boolean
        ''' <summary>A group header that starts a new page.</summary>
        Public NewPageBefore As Boolean
        Public ReadOnly Controls As New ControlCollection
        Public ReadOnly Bookmarks As New List(Of String)
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub AddBookmark(ByVal strLabel As String)
            Bookmarks.Add(strLabel)
        End Sub

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ReportHeader : Inherits Section : End Class
    Public Class PageHeader : Inherits Section : End Class
    Public Class GroupHeader : Inherits Section : End Class
    Public Class Detail : Inherits Section : End Class
    Public Class GroupFooter : Inherits Section : End Class
    Public Class PageFooter : Inherits Section : End Class
    Public Class ReportFooter : Inherits Section : End Class

    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Section
            Get
                Return Find(Function(s) s.Name = strName)
            End Get
        End Property
    End Class

    Public Class Field
        Public Value As Object
    End Class

    Public Class FieldCollection
        Private ReadOnly mdicField As New Dictionary(Of String, Field)
        Public Sub Add(ByVal strName As String)
            mdicField(strName) = New Field
        End Sub
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdicField(strName)
            End Get
        End Property
        Friend Function Snapshot() As Dictionary(Of String, Object)
            Return mdicField.ToDictionary(Function(kv) kv.Key, Function(kv) kv.Value.Value)
        End Function
        Friend Sub Restore(ByVal dicValue As Dictionary(Of String, Object))
            For Each kv In dicValue
                mdicField(kv.Key).Value = kv.Value
            Next
        End Sub
    End Class

    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean = True
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Sections As New SectionCollection
        Public ReadOnly Fields As New FieldCollection
        Public Document As New Document.Document
        Private msngPageHeight As Single = 827
        Private msngPageWidth As Single = 1169
        Private Const C_MARGIN As Single = 30
        ''' <summary>The width of the sections, which their back colors fill.</summary>
        Private msngPrintWidth As Single

        ''' <summary>Reads the layout embedded in the assembly of objType under strName.</summary>
        Public Sub LoadLayout(ByVal objType As Type, ByVal strName As String)
            Dim xml As New XmlDocument
            Using stm = objType.Assembly.GetManifestResourceStream(strName)
                xml.Load(stm)
            End Using
            msngPageWidth = fncNumber(xml.DocumentElement, "PageWidth", msngPageWidth)
            msngPageHeight = fncNumber(xml.DocumentElement, "PageHeight", msngPageHeight)
            msngPrintWidth = fncNumber(xml.DocumentElement, "PrintWidth", msngPageWidth - 2 * C_MARGIN)
            For Each xSection As XmlElement In xml.DocumentElement.SelectNodes("Section")
                Dim sec As Section = CType(Activator.CreateInstance(Type.GetType("DataDynamics.ActiveReports." & xSection.GetAttribute("Type"))), Section)
                sec.Name = xSection.GetAttribute("Name")
                sec.Height = fncNumber(xSection, "Height", 0)
                sec.DataField = xSection.GetAttribute("DataField")
                sec.Visible = xSection.GetAttribute("Visible") <> "False"
                sec.RepeatOnPage = xSection.GetAttribute("Repeat") = "True"
                sec.NewPageBefore = xSection.GetAttribute("NewPage") = "Before"
                For Each xControl As XmlElement In xSection.SelectNodes("Control")
                    Dim ctl As ARControl = CType(Activator.CreateInstance(Type.GetType("DataDynamics.ActiveReports." & xControl.GetAttribute("Type"))), ARControl)
                    ctl.Bounds = New RectangleF(fncNumber(xControl, "Left", 0), fncNumber(xControl, "Top", 0), fncNumber(xControl, "Width", 0), fncNumber(xControl, "Height", 0))
                    ctl.Text = xControl.GetAttribute("Text")
                    ctl.DataField = xControl.GetAttribute("DataField")
                    ctl.Summary = xControl.GetAttribute("Summary") = "Group"
                    ctl.Visible = xControl.GetAttribute("Visible") <> "False"
                    ctl.Bold = xControl.GetAttribute("Bold") = "True"
                    ctl.FontSize = fncNumber(xControl, "FontSize", 7)
                    Select Case xControl.GetAttribute("Align")
                        Case "Right" : ctl.Align = StringAlignment.Far
                        Case "Center" : ctl.Align = StringAlignment.Center
                    End Select
                    sec.Controls.Add(ctl)
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function fncNumber(ByVal x As XmlElement, ByVal strName As String, ByVal sngDefault As Single) As Single
            Return If(x.HasAttribute(strName), Single.Parse(x.GetAttribute(strName), CultureInfo.InvariantCulture), sngDefault)
        End Function

        ''' <summary>Runs the report into Document.Pages.</summary>
        Public Sub Run()
            Document = New Document.Document With {.PageSize = New SizeF(msngPageWidth, msngPageHeight)}
            Dim lstHeader As List(Of Section) = Sections.FindAll(Function(s) TypeOf s Is GroupHeader)
            Dim lstFooter As List(Of Section) = Sections.FindAll(Function(s) TypeOf s Is GroupFooter)
            lstFooter.Reverse()
            Dim objKey(lstHeader.Count - 1) As Object
            Dim decSum(lstHeader.Count - 1) As Dictionary(Of ARControl, Decimal)
            Dim sngY As Single = msngPageHeight

            ' Lays a formatted section out, starting a page where it does not fit.
            Dim subPlace As Action(Of Section) =
                Sub(sec)
                    If Not sec.Visible OrElse (sec.Height <= 0 AndAlso Not sec.NewPageBefore) Then Return
                    If sngY + sec.Height > msngPageHeight - C_MARGIN OrElse (sec.NewPageBefore AndAlso sngY > C_MARGIN + fncRepeatHeight(lstHeader)) Then
                        Document.Pages.Add(New Document.Page)
                        sngY = C_MARGIN
                        For Each secRepeat In lstHeader.FindAll(Function(h) h.RepeatOnPage AndAlso h IsNot sec)
                            subBind(secRepeat)
                            subRender(secRepeat, sngY)
                            sngY += secRepeat.Height
                        Next
                    End If
                    If sec.Height <= 0 Then Return
                    subRender(sec, sngY)
                    sngY += sec.Height
                End Sub
            Dim subEmit As Action(Of Section, Integer) =
                Sub(sec, intGroup)
                    For Each ctl In sec.Controls
                        ' Every group sum is shown with the fixed pattern "#,##0" in this stub,
                        ' unlike ActiveReports, where the text box's OutputFormat decides how a
                        ' summary value looks.
                        If ctl.Summary Then ctl.Text = Format(If(decSum(intGroup).ContainsKey(ctl), decSum(intGroup)(ctl), 0D), "#,##0")
                    Next
                    subBind(sec)
                    sec.RaiseFormat()
                    subPlace(sec)
                End Sub

            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim args As New FetchEventArgs
            RaiseEvent FetchData(Me, args)
            For Each sec In Sections.FindAll(Function(s) TypeOf s Is ReportHeader)
                subEmit(sec, 0)
            Next
            Dim intBreak As Integer = 0
            Do Until args.EOF
                For j As Integer = intBreak To lstHeader.Count - 1
                    decSum(j) = New Dictionary(Of ARControl, Decimal)
                    objKey(j) = fncKey(lstHeader(j))
                    subEmit(lstHeader(j), j)
                Next
                For Each sec In Sections.FindAll(Function(s) TypeOf s Is Detail)
                    subEmit(sec, 0)
                Next
                subSum(lstFooter, decSum)
                Dim dicLast As Dictionary(Of String, Object) = Fields.Snapshot()
                args = New FetchEventArgs
                RaiseEvent FetchData(Me, args)
                intBreak = lstHeader.Count
                For j As Integer = 0 To lstHeader.Count - 1
                    If args.EOF OrElse Not Equals(fncKey(lstHeader(j)), objKey(j)) Then
                        intBreak = j
                        Exit For
                    End If
                Next
                ' The footers of the groups that end show the values of the group's last row.
                Dim dicNext As Dictionary(Of String, Object) = Fields.Snapshot()
                Fields.Restore(dicLast)
                For j As Integer = lstHeader.Count - 1 To intBreak Step -1
                    If j < lstFooter.Count Then subEmit(lstFooter(j), j)
                Next
                Fields.Restore(dicNext)
            Loop
            For Each sec In Sections.FindAll(Function(s) TypeOf s Is ReportFooter)
                subEmit(sec, 0)
            Next
            Document.subPages_Number()
        End Sub

        ''' <summary>Shows the current value of each bound field.</summary>
        Private Sub subBind(ByVal sec As Section)
            For Each ctl In sec.Controls
                If ctl.DataField <> "" And Not ctl.Summary Then ctl.Text = If(Fields(ctl.DataField).Value Is Nothing, "", CStr(Fields(ctl.DataField).Value))
            Next
        End Sub

        Private Function fncKey(ByVal sec As Section) As Object
            Return If(sec.DataField = "", Nothing, Fields(sec.DataField).Value)
        End Function

        Private Shared Function fncRepeatHeight(ByVal lstHeader As List(Of Section)) As Single
            Return lstHeader.FindAll(Function(h) h.RepeatOnPage).Sum(Function(h) h.Height)
        End Function

        ''' <summary>Adds the current row to the sums of every footer box that sums a field.</summary>
        Private Sub subSum(ByVal lstFooter As List(Of Section), ByVal decSum() As Dictionary(Of ARControl, Decimal))
            For j As Integer = 0 To Math.Min(lstFooter.Count, decSum.Length) - 1
                For Each ctl In lstFooter(j).Controls
                    If Not ctl.Summary Then Continue For
                    Dim decValue As Decimal
                    Decimal.TryParse(CStr(If(Fields(ctl.DataField).Value, "")), NumberStyles.Any, CultureInfo.CurrentCulture, decValue)
                    decSum(j)(ctl) = If(decSum(j).ContainsKey(ctl), decSum(j)(ctl), 0D) + decValue
                Next
            Next
        End Sub

        Private Sub subRender(ByVal sec As Section, ByVal sngTop As Single)
            Dim pg As Document.Page = Document.Pages(Document.Pages.Count - 1)
            If sec.BackColor <> Color.Empty Then
                pg.Items.Add(New Document.PageItem With {.Kind = "Fill", .Bounds = New RectangleF(C_MARGIN, sngTop, msngPrintWidth, sec.Height), .Color = sec.BackColor})
            End If
            For Each ctl In sec.Controls
                If Not ctl.Visible Then Continue For
                Dim rect As New RectangleF(ctl.Bounds.X + C_MARGIN, ctl.Bounds.Y + sngTop, ctl.Bounds.Width, ctl.Bounds.Height)
                If TypeOf ctl Is Line Then
                    pg.Items.Add(New Document.PageItem With {.Kind = "Line", .Bounds = rect, .Color = Color.Black})
                ElseIf ctl.Text <> "" Then
                    ' A text wider than its box, in a box that holds a line for each of its parts, is
                    ' broken at its spaces.
                    Dim sngLine As Single = ctl.FontSize * 100 / 72
                    Dim strLines() As String = ctl.Text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    If DataDynamics.ActiveReports.Document.PageItem.fncEms(ctl.Text) * sngLine <= rect.Width OrElse rect.Height < strLines.Length * sngLine Then strLines = {ctl.Text}
                    For j As Integer = 0 To strLines.Length - 1
                        Dim rectLine As New RectangleF(rect.X, rect.Y + j * rect.Height / strLines.Length, rect.Width, rect.Height / strLines.Length)
                        pg.Items.Add(New Document.PageItem With {.Kind = "Text", .Bounds = rectLine, .Text = strLines(j), .FontSize = ctl.FontSize, .Bold = ctl.Bold, .Align = ctl.Align, .Color = Color.Black})
                    Next
                End If
            Next
        End Sub

    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Document

    ''' <summary>A text, a line (from the top left to the bottom right of Bounds) or a filled box.</summary>
    Public Class PageItem
        Public Kind As String
        Public Bounds As RectangleF
        Public Text As String = ""
        Public FontSize As Single
        Public Bold As Boolean
        Public Align As StringAlignment
        Public Color As Color

        ''' <summary>The width of a text in ems: ASCII and half-width kana take half an em, the rest one.</summary>
        Friend Shared Function fncEms(ByVal strText As String) As Single
            Return strText.Sum(Function(c) If(AscW(c) < 128 OrElse (AscW(c) >= &HFF61 AndAlso AscW(c) <= &HFF9F), 0.5F, 1.0F))
        End Function
    End Class

    ''' <summary>A page in hundredths of an inch.</summary>
    Public Class Page
        Public ReadOnly Items As New List(Of PageItem)

        ''' <summary>Draws the page at sngScale device units to a hundredth of an inch, its fonts at
        ''' sngFontScale times their size in points.</summary>
        Public Sub Draw(ByVal g As Graphics, ByVal sngScale As Single, ByVal sngFontScale As Single)
            For Each item In Items
                Dim rect As New RectangleF(item.Bounds.X * sngScale, item.Bounds.Y * sngScale, item.Bounds.Width * sngScale, item.Bounds.Height * sngScale)
                Select Case item.Kind
                    Case "Fill"
                        Using br As New SolidBrush(item.Color) : g.FillRectangle(br, rect) : End Using
                    Case "Line"
                        g.DrawLine(Pens.Black, rect.Left, rect.Top, rect.Right, rect.Bottom)
                    Case Else
                        ' Every text is drawn in IPAGothic at its item's size, bold or regular, in
                        ' this stub, unlike ActiveReports, where each control carries its own
                        ' Font.
                        Using fnt As New Font("IPAGothic", item.FontSize * sngFontScale, If(item.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Point), _
                              fmt As New StringFormat With {.Alignment = item.Align, .LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
                            g.DrawString(item.Text, fnt, Brushes.Black, rect, fmt)
                        End Using
                End Select
            Next
        End Sub
    End Class

    Public Class Document
        Public ReadOnly Pages As New List(Of Page)
        Public PageSize As New SizeF(1169, 827)

        ''' <summary>Puts the page number and the page count in place of {PAGE} and {PAGES}.</summary>
        Friend Sub subPages_Number()
            For i As Integer = 0 To Pages.Count - 1
                For Each item In Pages(i).Items
                    item.Text = item.Text.Replace("{PAGES}", CStr(Pages.Count)).Replace("{PAGE}", CStr(i + 1))
                Next
            Next
        End Sub

        ''' <summary>Prints every page, landscape, to the named printer or the default one.</summary>
        Public Sub Print(ByVal strPrinterName As String)
            Using doc As New PrintDocument
                If strPrinterName <> "" Then doc.PrinterSettings.PrinterName = strPrinterName
                doc.DefaultPageSettings.PaperSize = New PaperSize("Report", CInt(PageSize.Width), CInt(PageSize.Height))
                doc.DocumentName = "SK3002"
                Dim intPage As Integer = 0
                AddHandler doc.PrintPage, Sub(s, e)
                                              ' Each page goes to the printer as a picture at 200 dots an inch.
                                              Using bmp As New Bitmap(CInt(PageSize.Width * 2), CInt(PageSize.Height * 2)), g As Graphics = Graphics.FromImage(bmp)
                                                  g.Clear(Color.White)
                                                  Pages(intPage).Draw(g, 2, 200 / g.DpiY)
                                                  e.Graphics.PageUnit = GraphicsUnit.Display
                                                  e.Graphics.DrawImage(bmp, New RectangleF(0, 0, PageSize.Width, PageSize.Height))
                                              End Using
                                              intPage += 1
                                              e.HasMorePages = intPage < Pages.Count
                                          End Sub
                doc.Print()
            End Using
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>
    ''' Writes each page's text, lines and fills to a plain PDF file (Japanese text in a CID font). ASCII
    ''' (CIDs 1 to 97 through UniJIS-UCS2-H) and half-width kana (CIDs 327 to 389) are half as wide as
    ''' the other characters, both where the texts are placed and in the widths the font declares.
    ''' </summary>
    Public Class PdfExport
        Public Sub Export(ByVal doc As Document.Document, ByVal strFile As String)
            Dim lstObject As New List(Of String)
            Dim lstPageRef As New List(Of String)
            Dim sngH As Single = doc.PageSize.Height * 0.72F
            Dim fnc As Func(Of Single, String) = Function(v) v.ToString("0.##", CultureInfo.InvariantCulture)
            ' Objects 1 catalog, 2 pages, 3 font; each page takes two objects after them.
            For i As Integer = 0 To doc.Pages.Count - 1
                Dim sb As New Text.StringBuilder
                For Each item In doc.Pages(i).Items
                    Dim x As Single = item.Bounds.X * 0.72F, y As Single = sngH - item.Bounds.Y * 0.72F
                    Select Case item.Kind
                        Case "Fill"
                            sb.AppendFormat("{0} {1} {2} rg {3} {4} {5} {6} re f 0 g" & vbLf, fnc(item.Color.R / 255.0F), fnc(item.Color.G / 255.0F), fnc(item.Color.B / 255.0F), fnc(x), fnc(y - item.Bounds.Height * 0.72F), fnc(item.Bounds.Width * 0.72F), fnc(item.Bounds.Height * 0.72F))
                        Case "Line"
                            sb.AppendFormat("{0} {1} m {2} {3} l S" & vbLf, fnc(x), fnc(y), fnc(item.Bounds.Right * 0.72F), fnc(sngH - item.Bounds.Bottom * 0.72F))
                        Case "Text"
                            Dim sngSize As Single = item.FontSize
                            Dim sngWidth As Single = Document.PageItem.fncEms(item.Text) * sngSize
                            If item.Align = StringAlignment.Far Then x = item.Bounds.Right * 0.72F - sngWidth
                            If item.Align = StringAlignment.Center Then x += (item.Bounds.Width * 0.72F - sngWidth) / 2
                            Dim strHex As String = String.Concat(item.Text.Select(Function(c) AscW(c).ToString("X4")))
                            sb.AppendFormat("BT /F1 {0} Tf {1} {2} Td <{3}> Tj ET" & vbLf, fnc(sngSize), fnc(x), fnc(y - item.Bounds.Height * 0.36F - sngSize / 3), strHex)
                    End Select
                Next
                Dim intPageObj As Integer = 4 + i * 2
                lstPageRef.Add(intPageObj & " 0 R")
                lstObject.Add(String.Format("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0} {1}] /Resources << /Font << /F1 3 0 R >> >> /Contents {2} 0 R >>", fnc(doc.PageSize.Width * 0.72F), fnc(sngH), intPageObj + 1))
                lstObject.Add("<< /Length " & Text.Encoding.ASCII.GetByteCount(sb.ToString()) & " >>" & vbLf & "stream" & vbLf & sb.ToString() & "endstream")
            Next
            lstObject.InsertRange(0, {"<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" & String.Join(" ", lstPageRef) & "] /Count " & doc.Pages.Count & " >>",
                "<< /Type /Font /Subtype /Type0 /BaseFont /HeiseiKakuGo-W5 /Encoding /UniJIS-UCS2-H /DescendantFonts [<< /Type /Font /Subtype /CIDFontType0 /BaseFont /HeiseiKakuGo-W5 /CIDSystemInfo << /Registry (Adobe) /Ordering (Japan1) /Supplement 2 >> /DW 1000 /W [1 97 500 327 389 500] >>] >>"})
            Dim sbPdf As New Text.StringBuilder("%PDF-1.4" & vbLf)
            Dim lstOffset As New List(Of Integer)
            For i As Integer = 0 To lstObject.Count - 1
                lstOffset.Add(sbPdf.Length)
                sbPdf.Append(i + 1 & " 0 obj" & vbLf & lstObject(i) & vbLf & "endobj" & vbLf)
            Next
            Dim intXref As Integer = sbPdf.Length
            sbPdf.Append("xref" & vbLf & "0 " & lstObject.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
            For Each intOffset In lstOffset
                sbPdf.Append(intOffset.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            sbPdf.Append("trailer" & vbLf & "<< /Size " & lstObject.Count + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & intXref & vbLf & "%%EOF" & vbLf)
            IO.File.WriteAllText(strFile, sbPdf.ToString(), Text.Encoding.ASCII)
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Viewer

    ''' <summary>Shows the pages of a document one at a time; PageUp and PageDown turn them.</summary>
    Public Class Viewer
        Inherits Panel

        Private mdoc As Document.Document
        Public intPage As Integer

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.Gray
            TabStop = True
        End Sub

        Public Property Document As Document.Document
            Get
                Return mdoc
            End Get
            Set(ByVal doc As Document.Document)
                mdoc = doc
                intPage = 0
                Invalidate()
            End Set
        End Property

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return keyData = Keys.PageUp Or keyData = Keys.PageDown Or MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If mdoc Is Nothing Then Return
            If e.KeyCode = Keys.PageDown Then intPage = Math.Min(intPage + 1, mdoc.Pages.Count - 1)
            If e.KeyCode = Keys.PageUp Then intPage = Math.Max(intPage - 1, 0)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mdoc Is Nothing OrElse mdoc.Pages.Count = 0 Then Return
            Dim sngScale As Single = Math.Min((ClientSize.Width - 20) / mdoc.PageSize.Width, (ClientSize.Height - 30) / mdoc.PageSize.Height)
            e.Graphics.TranslateTransform(10, 10)
            e.Graphics.FillRectangle(Brushes.White, 0, 0, mdoc.PageSize.Width * sngScale, mdoc.PageSize.Height * sngScale)
            mdoc.Pages(intPage).Draw(e.Graphics, sngScale, sngScale * 100 / e.Graphics.DpiY)
            e.Graphics.ResetTransform()
            e.Graphics.DrawString((intPage + 1) & " / " & mdoc.Pages.Count, Font, Brushes.White, 12, ClientSize.Height - 18)
        End Sub
    End Class

End Namespace
