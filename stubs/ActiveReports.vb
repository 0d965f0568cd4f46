' Stand-in for the commercial report engine DataDynamics.ActiveReports: a plain engine that lets
' the report's own code run and lays its sections out on A4 landscape pages. The layout is this
' stand-in's own XML (see LoadLayout); a page is a list of drawn items (texts, lines, fills) that
' the viewer draws to a picture, PdfExport writes with PDFsharp and Document.Print sends to a
' printer. The printer is stood in for too: where none can be used, the job is written as a PDF
' into <program folder>\PRINT\ (see Document.Print).
Imports System.Globalization
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' A control of a section. Position and size are in inches from the section's top left.
    ''' </summary>
    Public MustInherit Class ReportControl
        Public Property Name As String
        Public Property Visible As Boolean = True

        Friend msngLeft As Single
        Friend msngTop As Single
        Friend msngWidth As Single
        Friend msngHeight As Single
        ''' <summary>
        ''' The Field shown; empty for a fixed text.
        ''' </summary>
        Friend mstrDataField As String = ""
        ''' <summary>
        ''' Format applied to a numeric value (VB Format); empty shows the value as it is.
        ''' </summary>
        Friend mstrOutputFormat As String = ""
        ''' <summary>
        ''' "Group": the sum of the field over the group the footer closes; "Page" / "Pages": the
        ''' page number / the page count; empty: the field's value.
        ''' </summary>
        Friend mstrSummary As String = ""
        ''' <summary>
        ''' 0 left, 1 centre, 2 right.
        ''' </summary>
        Friend mintAlign As Integer
        Friend msngFontSize As Single = 9

        ''' <summary>
        ''' The text a bound control shows; Nothing for a line.
        ''' </summary>
        Friend Overridable Property BoundText As String
            Get
                Return Nothing
            End Get
            Set(value As String)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A control that shows a text: Label and TextBox.
    ''' </summary>
    Public MustInherit Class TextControl
        Inherits ReportControl
        Public Property Text As String = ""

        Friend Overrides Property BoundText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    Public Class TextBox
        Inherits TextControl
    End Class

    ''' <summary>
    ''' A line from (X1, Y1) to (X2, Y2). Width is its horizontal extent, X2 − X1; setting it
    ''' moves X2.
    ''' </summary>
    Public Class Line
        Inherits ReportControl
        Public Property X1 As Single
        Public Property X2 As Single
        Public Property Y1 As Single
        Public Property Y2 As Single

        Public Property Width As Single
            Get
                Return X2 - X1
            End Get
            Set(value As Single)
                X2 = X1 + value
            End Set
        End Property
    End Class

    Public Class Section
        Public Property Name As String
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property BackColor As System.Drawing.Color
        Public ReadOnly Controls As New List(Of ReportControl)
        Public Event Format As EventHandler

        ''' <summary>
        ''' Group headers: the Field whose change starts a new group, and whether the group starts
        ''' on a new page.
        ''' </summary>
        Friend mstrDataField As String = ""
        Friend mblnNewPage As Boolean

        ''' <summary>
        ''' Bookmarks are not kept: this stand-in's viewer and PDF have no bookmark list.
        ''' </summary>
        Public Sub AddBookmark(ByVal strBookmark As String)
        End Sub

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Field)

        Protected Overrides Function GetKeyForItem(item As Field) As String
            Return item.Name
        End Function

        Public Overloads Sub Add(ByVal strName As String)
            Add(New Field With {.Name = strName})
        End Sub
    End Class

    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            ''' <summary>
            ''' True ends the data. It starts True on each call, so a handler that hands over a row
            ''' sets it False.
            ''' </summary>
            Public EOF As Boolean
        End Class

        Public Event DataInitialize As EventHandler
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Fields As New FieldCollection
        Public ReadOnly Sections As New System.Collections.Generic.Dictionary(Of String, Section)
        ''' <summary>
        ''' The pages Run lays.
        ''' </summary>
        Public ReadOnly Document As New Document

        '-----A4 横 (inches)-----
        Private Const C_Margin_Left As Single = 0.6
        Private Const C_Margin_Top As Single = 0.4
        Private Const C_Margin_Bottom As Single = 0.4

        ''' <summary>
        ''' The sections in layout order.
        ''' </summary>
        Private ReadOnly mlstSections As New List(Of Section)
        Private mpagCurrent As Page
        Private msngY As Single
        Private mblnBody As Boolean
        ''' <summary>
        ''' Running sums of the footers' "Group" text boxes.
        ''' </summary>
        Private ReadOnly mdicSum As New Dictionary(Of ReportControl, Decimal)

        ''' <summary>
        ''' Reads the layout embedded in typReport's assembly under strResource:
        ''' &lt;Report&gt; holds &lt;Section Name Kind Height [DataField NewPage]&gt; elements in print order
        ''' (Kind ReportHeader, PageHeader, GroupHeader, Detail, GroupFooter, PageFooter,
        ''' ReportFooter); each holds &lt;Label&gt;, &lt;TextBox&gt; (Name Left Top Width Height [Text
        ''' DataField OutputFormat Summary Align FontSize Visible]) and &lt;Line&gt; (Name X1 Y1 X2 Y2
        ''' [Visible]) elements, in inches. Group footers pair with the group headers from the
        ''' inside out: the first footer after Detail closes the last header before it.
        ''' </summary>
        Public Sub LoadLayout(ByVal typReport As Type, ByVal strResource As String)
            Dim xmlDoc As New System.Xml.XmlDocument
            Using stmLayout As System.IO.Stream = typReport.Assembly.GetManifestResourceStream(strResource)
                xmlDoc.Load(stmLayout)
            End Using

            Sections.Clear()
            mlstSections.Clear()
            For Each xmlSection As System.Xml.XmlElement In xmlDoc.DocumentElement.SelectNodes("Section")
                Dim objSection As Section
                Select Case xmlSection.GetAttribute("Kind")
                    Case "ReportHeader" : objSection = New ReportHeader
                    Case "PageHeader" : objSection = New PageHeader
                    Case "GroupHeader" : objSection = New GroupHeader
                    Case "Detail" : objSection = New Detail
                    Case "GroupFooter" : objSection = New GroupFooter
                    Case "PageFooter" : objSection = New PageFooter
                    Case Else : objSection = New ReportFooter
                End Select
                objSection.Name = xmlSection.GetAttribute("Name")
                objSection.Height = fncSingle(xmlSection, "Height")
                objSection.mstrDataField = xmlSection.GetAttribute("DataField")
                objSection.mblnNewPage = (xmlSection.GetAttribute("NewPage") = "True")

                For Each xmlControl As System.Xml.XmlElement In xmlSection.ChildNodes.OfType(Of System.Xml.XmlElement)()
                    Dim objControl As ReportControl
                    Select Case xmlControl.Name
                        Case "Line"
                            Dim objLine As New Line
                            objLine.X1 = fncSingle(xmlControl, "X1")
                            objLine.Y1 = fncSingle(xmlControl, "Y1")
                            objLine.X2 = fncSingle(xmlControl, "X2")
                            objLine.Y2 = fncSingle(xmlControl, "Y2")
                            objControl = objLine
                        Case "Label"
                            objControl = New Label With {.Text = xmlControl.GetAttribute("Text")}
                        Case Else
                            objControl = New TextBox With {.Text = xmlControl.GetAttribute("Text")}
                    End Select
                    objControl.Name = xmlControl.GetAttribute("Name")
                    objControl.Visible = (xmlControl.GetAttribute("Visible") <> "False")
                    objControl.msngLeft = fncSingle(xmlControl, "Left")
                    objControl.msngTop = fncSingle(xmlControl, "Top")
                    objControl.msngWidth = fncSingle(xmlControl, "Width")
                    objControl.msngHeight = fncSingle(xmlControl, "Height")
                    objControl.mstrDataField = xmlControl.GetAttribute("DataField")
                    objControl.mstrOutputFormat = xmlControl.GetAttribute("OutputFormat")
                    objControl.mstrSummary = xmlControl.GetAttribute("Summary")
                    Select Case xmlControl.GetAttribute("Align")
                        Case "Center" : objControl.mintAlign = 1
                        Case "Right" : objControl.mintAlign = 2
                    End Select
                    If xmlControl.HasAttribute("FontSize") Then objControl.msngFontSize = fncSingle(xmlControl, "FontSize")
                    objSection.Controls.Add(objControl)
                Next

                Sections.Add(objSection.Name, objSection)
                mlstSections.Add(objSection)
            Next
        End Sub

        ''' <summary>
        ''' Raises DataInitialize, then FetchData until EOF. Each row breaks the groups whose
        ''' header field changed (footers of the closing groups innermost first, then the headers
        ''' of the new groups), then lays the detail. Every section is bound to the Fields and its
        ''' Format raised before it is laid; footers show the last row of the group they close.
        ''' </summary>
        Public Sub Run()
            Dim lstHeaders As List(Of Section) = mlstSections.Where(Function(s) TypeOf s Is GroupHeader).ToList()
            Dim lstFooters As List(Of Section) = mlstSections.Where(Function(s) TypeOf s Is GroupFooter).ToList()
            Dim secDetail As Section = mlstSections.FirstOrDefault(Function(s) TypeOf s Is Detail)
            Dim objGroupValue(lstHeaders.Count - 1) As Object
            Dim dicLast As Dictionary(Of String, Object) = Nothing
            Dim blnStarted As Boolean = False
            Dim intBreak As Integer
            Dim intI As Integer

            Document.Pages.Clear()
            mdicSum.Clear()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Call subNewPage()

            Do
                Dim eFetch As New FetchEventArgs With {.EOF = True}
                RaiseEvent FetchData(Me, eFetch)
                If eFetch.EOF Then Exit Do

                '-----グループブレイク-----
                intBreak = -1
                If blnStarted = False Then
                    intBreak = 0
                Else
                    For intI = 0 To lstHeaders.Count - 1
                        If Not Object.Equals(fncFieldValue(lstHeaders(intI).mstrDataField), objGroupValue(intI)) Then
                            intBreak = intI
                            Exit For
                        End If
                    Next
                End If
                If intBreak >= 0 Then
                    If blnStarted Then Call subCloseGroups(lstHeaders, lstFooters, intBreak, dicLast)
                    For intI = intBreak To lstHeaders.Count - 1
                        objGroupValue(intI) = fncFieldValue(lstHeaders(intI).mstrDataField)
                        If lstHeaders(intI).mblnNewPage AndAlso mblnBody Then
                            Call subEndPage()
                            Call subNewPage()
                        End If
                        Call subLaySection(lstHeaders(intI), Nothing, True)
                    Next
                    blnStarted = True
                End If

                '-----明細-----
                If secDetail IsNot Nothing Then Call subLaySection(secDetail, Nothing, True)
                For Each secFooter As Section In lstFooters
                    For Each objControl As ReportControl In secFooter.Controls
                        If objControl.mstrSummary = "Group" Then
                            mdicSum(objControl) = fncSum(objControl) + fncDecimal(fncFieldValue(objControl.mstrDataField))
                        End If
                    Next
                Next
                dicLast = Fields.ToDictionary(Function(f) f.Name, Function(f) f.Value)
            Loop

            If blnStarted Then Call subCloseGroups(lstHeaders, lstFooters, 0, dicLast)
            For Each objSection As Section In mlstSections.Where(Function(s) TypeOf s Is ReportFooter)
                Call subLaySection(objSection, Nothing, True)
            Next
            Call subEndPage()

            '-----頁番号-----
            For intI = 0 To Document.Pages.Count - 1
                For Each objItem As PageItem In Document.Pages(intI).Items
                    If objItem.mstrSummary = "Page" Then objItem.mstrText = fncFormat(intI + 1, objItem.mstrFormat)
                    If objItem.mstrSummary = "Pages" Then objItem.mstrText = fncFormat(Document.Pages.Count, objItem.mstrFormat)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Lays the footers of the groups from the innermost down to intLevel, each showing its
        ''' sums and the last row of its group, and starts their sums again.
        ''' </summary>
        Private Sub subCloseGroups(ByVal lstHeaders As List(Of Section), ByVal lstFooters As List(Of Section),
                                   ByVal intLevel As Integer, ByVal dicLast As Dictionary(Of String, Object))
            Dim intI As Integer
            Dim intFooter As Integer
            For intI = lstHeaders.Count - 1 To intLevel Step -1
                intFooter = lstHeaders.Count - 1 - intI
                If intFooter < lstFooters.Count Then
                    Call subLaySection(lstFooters(intFooter), dicLast, True)
                    For Each objControl As ReportControl In lstFooters(intFooter).Controls
                        If objControl.mstrSummary = "Group" Then mdicSum(objControl) = 0
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Binds the section's controls (from dicValues when given, else from Fields), raises
        ''' Format and, when still visible, draws it at the current position; a body section that
        ''' does not fit goes to a new page.
        ''' </summary>
        Private Sub subLaySection(ByVal objSection As Section, ByVal dicValues As Dictionary(Of String, Object), ByVal blnBody As Boolean)
            Dim objValue As Object
            For Each objControl As ReportControl In objSection.Controls
                If objControl.mstrSummary = "Group" Then
                    objControl.BoundText = fncFormat(fncSum(objControl), objControl.mstrOutputFormat)
                ElseIf objControl.mstrDataField <> "" AndAlso Fields.Contains(objControl.mstrDataField) Then
                    If dicValues Is Nothing Then
                        objValue = Fields(objControl.mstrDataField).Value
                    Else
                        objValue = dicValues(objControl.mstrDataField)
                    End If
                    objControl.BoundText = fncFormat(objValue, objControl.mstrOutputFormat)
                End If
            Next

            objSection.RaiseFormat()
            If objSection.Visible = False Then Exit Sub

            If blnBody AndAlso mblnBody AndAlso msngY + objSection.Height > fncBodyBottom() Then
                Call subEndPage()
                Call subNewPage()
            End If
            Call subDrawSection(objSection, msngY)
            msngY = msngY + objSection.Height
            If blnBody Then mblnBody = True
        End Sub

        Private Sub subNewPage()
            mpagCurrent = New Page
            Document.Pages.Add(mpagCurrent)
            msngY = C_Margin_Top
            mblnBody = False
            If Document.Pages.Count = 1 Then
                For Each objSection As Section In mlstSections.Where(Function(s) TypeOf s Is ReportHeader)
                    Call subLaySection(objSection, Nothing, False)
                Next
            End If
            For Each objSection As Section In mlstSections.Where(Function(s) TypeOf s Is PageHeader)
                Call subLaySection(objSection, Nothing, False)
            Next
        End Sub

        ''' <summary>
        ''' Draws the page footer at the foot of the current page.
        ''' </summary>
        Private Sub subEndPage()
            For Each objSection As Section In mlstSections.Where(Function(s) TypeOf s Is PageFooter)
                objSection.RaiseFormat()
                If objSection.Visible Then Call subDrawSection(objSection, Page.C_Height - C_Margin_Bottom - objSection.Height)
            Next
        End Sub

        Private Function fncBodyBottom() As Single
            Dim sngFooter As Single = 0
            For Each objSection As Section In mlstSections.Where(Function(s) TypeOf s Is PageFooter AndAlso s.Visible)
                sngFooter = sngFooter + objSection.Height
            Next
            Return Page.C_Height - C_Margin_Bottom - sngFooter
        End Function

        ''' <summary>
        ''' Adds the section's visible controls to the current page. Controls whose top lies at or
        ''' below the section's height are left out, and lines are cut at that height, so a section
        ''' made lower shows only its upper part.
        ''' </summary>
        Private Sub subDrawSection(ByVal objSection As Section, ByVal sngY As Single)
            Dim sngX As Single = C_Margin_Left
            Dim sngH As Single = objSection.Height

            If Not objSection.BackColor.IsEmpty AndAlso objSection.BackColor.A > 0 Then
                mpagCurrent.Items.Add(New PageItem With {.mintKind = PageItem.C_Fill, .msngX1 = 0, .msngY1 = sngY,
                                      .msngX2 = Page.C_Width, .msngY2 = sngY + sngH, .mcolColor = objSection.BackColor})
            End If
            For Each objControl As ReportControl In objSection.Controls
                If objControl.Visible = False Then Continue For
                If TypeOf objControl Is Line Then
                    Dim objLine As Line = CType(objControl, Line)
                    If Math.Min(objLine.Y1, objLine.Y2) >= sngH AndAlso sngH > 0 Then Continue For
                    mpagCurrent.Items.Add(New PageItem With {.mintKind = PageItem.C_Line,
                                          .msngX1 = sngX + objLine.X1, .msngY1 = sngY + Math.Min(objLine.Y1, sngH),
                                          .msngX2 = sngX + objLine.X2, .msngY2 = sngY + Math.Min(objLine.Y2, sngH)})
                Else
                    If objControl.msngTop >= sngH Then Continue For
                    If String.IsNullOrEmpty(objControl.BoundText) AndAlso objControl.mstrSummary = "" Then Continue For
                    mpagCurrent.Items.Add(New PageItem With {.mintKind = PageItem.C_Text,
                                          .msngX1 = sngX + objControl.msngLeft, .msngY1 = sngY + objControl.msngTop,
                                          .msngX2 = sngX + objControl.msngLeft + objControl.msngWidth,
                                          .msngY2 = sngY + Math.Min(objControl.msngTop + objControl.msngHeight, sngH),
                                          .mstrText = objControl.BoundText, .msngFontSize = objControl.msngFontSize,
                                          .mintAlign = objControl.mintAlign, .mstrSummary = objControl.mstrSummary,
                                          .mstrFormat = objControl.mstrOutputFormat})
                End If
            Next
        End Sub

        Private Function fncFieldValue(ByVal strName As String) As Object
            If strName = "" OrElse Not Fields.Contains(strName) Then Return Nothing
            Return Fields(strName).Value
        End Function

        Private Function fncSum(ByVal objControl As ReportControl) As Decimal
            Dim decSum As Decimal = 0
            mdicSum.TryGetValue(objControl, decSum)
            Return decSum
        End Function

        ''' <summary>
        ''' A Field's value as a number: formatted text such as "1,234" is read back; anything
        ''' that is not a number counts 0.
        ''' </summary>
        Private Shared Function fncDecimal(ByVal objValue As Object) As Decimal
            If objValue Is Nothing OrElse Not IsNumeric(objValue) Then Return 0
            Return CDec(objValue)
        End Function

        Private Shared Function fncFormat(ByVal objValue As Object, ByVal strFormat As String) As String
            If objValue Is Nothing OrElse IsDBNull(objValue) Then Return ""
            If strFormat <> "" AndAlso IsNumeric(objValue) Then Return Microsoft.VisualBasic.Strings.Format(CDec(objValue), strFormat)
            Return CStr(objValue)
        End Function

        Private Shared Function fncSingle(ByVal xmlElement As System.Xml.XmlElement, ByVal strName As String) As Single
            If Not xmlElement.HasAttribute(strName) Then Return 0
            Return Single.Parse(xmlElement.GetAttribute(strName), CultureInfo.InvariantCulture)
        End Function

    End Class

    ''' <summary>
    ''' One drawn thing of a page, in inches from the page's top left: a text in its box, a line,
    ''' or a filled box.
    ''' </summary>
    Friend Class PageItem
        Friend Const C_Text As Integer = 0
        Friend Const C_Line As Integer = 1
        Friend Const C_Fill As Integer = 2

        Friend mintKind As Integer
        Friend msngX1, msngY1, msngX2, msngY2 As Single
        Friend mstrText As String
        Friend msngFontSize As Single
        Friend mintAlign As Integer
        Friend mcolColor As System.Drawing.Color
        Friend mstrSummary As String
        Friend mstrFormat As String
    End Class

    ''' <summary>
    ''' One A4 landscape page.
    ''' </summary>
    Public Class Page
        Friend Const C_Width As Single = 11.69
        Friend Const C_Height As Single = 8.27
        Friend Const C_Font_File As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"

        Friend ReadOnly Items As New List(Of PageItem)

        ''' <summary>
        ''' Draws the page on g, sngScale units of g to the inch (g's page unit is left as it is:
        ''' Mono's drawing loses text under the Inch unit). The text is in the installed IPA Gothic,
        ''' taken by its family name (Mono's drawing does not show a font loaded from a file).
        ''' </summary>
        Friend Sub Draw(ByVal g As System.Drawing.Graphics, ByVal sngScale As Single)
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            Using penLine As New System.Drawing.Pen(System.Drawing.Color.Black, 0.01F * sngScale)
                For Each objItem As PageItem In Items
                    Dim recItem As New System.Drawing.RectangleF(objItem.msngX1 * sngScale, objItem.msngY1 * sngScale,
                                                                 (objItem.msngX2 - objItem.msngX1) * sngScale, (objItem.msngY2 - objItem.msngY1) * sngScale)
                    Select Case objItem.mintKind
                        Case PageItem.C_Fill
                            Using brsFill As New System.Drawing.SolidBrush(objItem.mcolColor)
                                g.FillRectangle(brsFill, recItem)
                            End Using
                        Case PageItem.C_Line
                            g.DrawLine(penLine, recItem.Left, recItem.Top, recItem.Right, recItem.Bottom)
                        Case Else
                            Using fntText As New System.Drawing.Font(Export.Pdf.PdfExport.C_Font_Family, objItem.msngFontSize, System.Drawing.GraphicsUnit.Point),
                                  sfmText As New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.NoWrap)
                                sfmText.LineAlignment = System.Drawing.StringAlignment.Center
                                sfmText.Alignment = CType(objItem.mintAlign, System.Drawing.StringAlignment)
                                g.DrawString(objItem.mstrText, fntText, System.Drawing.Brushes.Black, recItem, sfmText)
                            End Using
                    End Select
                Next
            End Using
        End Sub

        ''' <summary>
        ''' The page as a picture at intDpi dots an inch.
        ''' </summary>
        Friend Function ToBitmap(ByVal intDpi As Integer) As System.Drawing.Bitmap
            Dim bmpPage As New System.Drawing.Bitmap(CInt(C_Width * intDpi), CInt(C_Height * intDpi))
            bmpPage.SetResolution(intDpi, intDpi)
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmpPage)
                g.Clear(System.Drawing.Color.White)
                Draw(g, intDpi)
            End Using
            Return bmpPage
        End Function

        ''' <summary>
        ''' Draws the page on a PDFsharp page (points).
        ''' </summary>
        Friend Sub DrawPdf(ByVal gfx As XGraphics)
            Dim penLine As New XPen(XColors.Black, 0.72)
            For Each objItem As PageItem In Items
                Select Case objItem.mintKind
                    Case PageItem.C_Fill
                        gfx.DrawRectangle(New XSolidBrush(XColor.FromArgb(objItem.mcolColor.A, objItem.mcolColor.R, objItem.mcolColor.G, objItem.mcolColor.B)),
                                          objItem.msngX1 * 72, objItem.msngY1 * 72, (objItem.msngX2 - objItem.msngX1) * 72, (objItem.msngY2 - objItem.msngY1) * 72)
                    Case PageItem.C_Line
                        gfx.DrawLine(penLine, objItem.msngX1 * 72, objItem.msngY1 * 72, objItem.msngX2 * 72, objItem.msngY2 * 72)
                    Case Else
                        Dim fntText As New XFont(Export.Pdf.PdfExport.C_Font_Family, objItem.msngFontSize, XFontStyleEx.Regular,
                                                 New XPdfFontOptions(PdfFontEncoding.Unicode))
                        Dim sfmText As XStringFormat
                        Select Case objItem.mintAlign
                            Case 1 : sfmText = XStringFormats.Center
                            Case 2 : sfmText = XStringFormats.CenterRight
                            Case Else : sfmText = XStringFormats.CenterLeft
                        End Select
                        gfx.DrawString(objItem.mstrText, fntText, XBrushes.Black,
                                       New XRect(objItem.msngX1 * 72, objItem.msngY1 * 72, (objItem.msngX2 - objItem.msngX1) * 72, (objItem.msngY2 - objItem.msngY1) * 72), sfmText)
                End Select
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The laid pages of a run.
    ''' </summary>
    Public Class Document
        Public ReadOnly Pages As New List(Of Page)

        ''' <summary>
        ''' Prints the pages on the printer strPrinterName (blank: the default printer). Stand-in
        ''' for the printer: where the printer cannot be used (no printers, as on this machine,
        ''' where Mono throws InvalidPrinterException), the job is written as a PDF into
        ''' &lt;program folder&gt;\PRINT\&lt;printer or "default"&gt;_&lt;yyyyMMddHHmmssfff&gt;.pdf.
        ''' </summary>
        Public Sub Print(ByVal strPrinterName As String)
            Dim intPage As Integer = 0

            ' Mono fails (NullReferenceException) when given the name of a printer it does not
            ' have, so a printer that is not installed goes to the stand-in at once, as an invalid
            ' printer would.
            If strPrinterName <> "" AndAlso
               Not System.Drawing.Printing.PrinterSettings.InstalledPrinters.Cast(Of String)().Contains(strPrinterName) Then
                Call subPrintToFile(strPrinterName)
                Exit Sub
            End If

            Using objPrint As New System.Drawing.Printing.PrintDocument
                If strPrinterName <> "" Then objPrint.PrinterSettings.PrinterName = strPrinterName
                objPrint.DefaultPageSettings.Landscape = True
                AddHandler objPrint.PrintPage,
                    Sub(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
                        ' The printer's graphics count in hundredths of an inch.
                        Pages(intPage).Draw(e.Graphics, 100)
                        intPage = intPage + 1
                        e.HasMorePages = (intPage < Pages.Count)
                    End Sub
                Try
                    objPrint.Print()
                Catch ex As System.Drawing.Printing.InvalidPrinterException
                    Call subPrintToFile(strPrinterName)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' The printer's stand-in: writes the job as a PDF into &lt;program folder&gt;\PRINT\, named
        ''' after the printer (or "default") and the time.
        ''' </summary>
        Private Sub subPrintToFile(ByVal strPrinterName As String)
            Dim strFolder As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PRINT")
            Dim strName As String = If(strPrinterName = "", "default", strPrinterName)
            For Each chrBad As Char In System.IO.Path.GetInvalidFileNameChars()
                strName = strName.Replace(chrBad, "_"c)
            Next
            System.IO.Directory.CreateDirectory(strFolder)
            Call New Export.Pdf.PdfExport().Export(Me, System.IO.Path.Combine(strFolder, strName & "_" & Format(Now, "yyyyMMddHHmmssfff") & ".pdf"))
        End Sub
    End Class

    ''' <summary>
    ''' Shows a document page by page: the page as a picture, with previous and next buttons.
    ''' </summary>
    Public Class Viewer
        Inherits System.Windows.Forms.UserControl

        Private ReadOnly pnlTool As New System.Windows.Forms.Panel With {.Dock = DockStyle.Top, .Height = 32}
        Private WithEvents btnPrev As New System.Windows.Forms.Button With {.Text = "前頁", .Left = 4, .Top = 4, .Width = 70}
        Private WithEvents btnNext As New System.Windows.Forms.Button With {.Text = "次頁", .Left = 78, .Top = 4, .Width = 70}
        Private ReadOnly lblPage As New System.Windows.Forms.Label With {.Left = 156, .Top = 9, .Width = 120}
        Private ReadOnly pnlPage As New System.Windows.Forms.Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
        Private ReadOnly picPage As New System.Windows.Forms.PictureBox With {.SizeMode = PictureBoxSizeMode.AutoSize, .Left = 8, .Top = 8}

        Private mobjDocument As Document
        Private mintPage As Integer

        Public Sub New()
            pnlTool.Controls.AddRange(New System.Windows.Forms.Control() {btnPrev, btnNext, lblPage})
            pnlPage.Controls.Add(picPage)
            Controls.Add(pnlPage)
            Controls.Add(pnlTool)
        End Sub

        ''' <summary>
        ''' The document shown; setting it shows its first page.
        ''' </summary>
        Public Property Document As Document
            Get
                Return mobjDocument
            End Get
            Set(value As Document)
                mobjDocument = value
                Call subShowPage(0)
            End Set
        End Property

        Private Sub subShowPage(ByVal intPage As Integer)
            mintPage = intPage
            If picPage.Image IsNot Nothing Then picPage.Image.Dispose()
            picPage.Image = Nothing
            If mobjDocument Is Nothing OrElse mobjDocument.Pages.Count = 0 Then
                lblPage.Text = ""
            Else
                picPage.Image = mobjDocument.Pages(intPage).ToBitmap(96)
                lblPage.Text = (intPage + 1) & " / " & mobjDocument.Pages.Count
            End If
            btnPrev.Enabled = (mobjDocument IsNot Nothing AndAlso intPage > 0)
            btnNext.Enabled = (mobjDocument IsNot Nothing AndAlso intPage < mobjDocument.Pages.Count - 1)
        End Sub

        Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
            Call subShowPage(mintPage - 1)
        End Sub

        Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
            Call subShowPage(mintPage + 1)
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>
    ''' Writes a document as PDF with PDFsharp, the text in IPA Gothic (embedded, Unicode, so it
    ''' stays extractable).
    ''' </summary>
    Public Class PdfExport
        Friend Const C_Font_Family As String = "IPAGothic"

        Private Shared ReadOnly mobjFontResolver As New IpaFontResolver

        Public Sub Export(ByVal objDocument As DataDynamics.ActiveReports.Document, ByVal strFileName As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = mobjFontResolver
            Using pdfDoc As New PdfDocument
                For Each objPage As DataDynamics.ActiveReports.Page In objDocument.Pages
                    Dim pdfPage As PdfPage = pdfDoc.AddPage()
                    pdfPage.Width = XUnit.FromInch(DataDynamics.ActiveReports.Page.C_Width)
                    pdfPage.Height = XUnit.FromInch(DataDynamics.ActiveReports.Page.C_Height)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(pdfPage)
                        objPage.DrawPdf(gfx)
                    End Using
                Next
                pdfDoc.Save(strFileName)
            End Using
        End Sub

        ''' <summary>
        ''' Every family resolves to the IPA Gothic file.
        ''' </summary>
        Private Class IpaFontResolver
            Implements IFontResolver

            Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Return New FontResolverInfo(C_Font_Family)
            End Function

            Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
                Return System.IO.File.ReadAllBytes(DataDynamics.ActiveReports.Page.C_Font_File)
            End Function
        End Class
    End Class

End Namespace
