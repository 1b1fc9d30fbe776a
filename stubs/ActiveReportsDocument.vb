' Stand-in for the DataDynamics ActiveReports engine (a renderer, not rebuilt): the document a
' report run produces (pages of drawn items), drawing with System.Drawing, printing and PDF
' export. This machine has no printer: the stand-in printer writes each print job as a PDF
' file into the folder named by the environment variable YD6001_PRINT_DIR (default: PRINT
' beside the program).
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text

Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' One thing drawn on a page. Kind is "Text", "Line" or "Box" (a section's back colour).
    ''' Section and Name are the layout's section and control names. Positions are in inches
    ''' from the top left of the paper; a Line runs from (Left, Top) to (Left + Width, Top + Height).
    ''' </summary>
    Public Class PageItem
        Public Property Kind As String = "Text"
        Public Property Section As String = ""
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Alignment As StringAlignment = StringAlignment.Near
        Public Property FontSize As Single = 9
        Public Property Bold As Boolean
        Public Property LineWeight As Single = 1
        Public Property Color As Color = Color.Black
        Friend PageSummary As SummaryType = SummaryType.None
        Friend OutputFormat As String = ""

        Friend Function Copy() As PageItem
            Return CType(Me.MemberwiseClone(), PageItem)
        End Function
    End Class

    Public Class Page
        Public Property Width As Single = 11.69F
        Public Property Height As Single = 8.27F
        ''' <summary>
        ''' In drawing order.
        ''' </summary>
        Public ReadOnly Property Items As New List(Of PageItem)

        ''' <summary>
        ''' The text drawn for the named control, or Nothing when it is not on this page (the last
        ''' one when the section is on the page several times).
        ''' </summary>
        Public Function TextOf(ByVal name As String) As String
            Dim itm As PageItem = Items.LastOrDefault(Function(x) x.Kind = "Text" AndAlso x.Name = name)
            Return If(itm Is Nothing, Nothing, itm.Text)
        End Function

        Public Function Render(ByVal dpi As Single) As Bitmap
            Dim bmp As New Bitmap(CInt(Width * dpi), CInt(Height * dpi), PixelFormat.Format24bppRgb)
            bmp.SetResolution(dpi, dpi)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Draw(g, dpi)
            End Using
            Return bmp
        End Function

        ''' <summary>
        ''' Draws the page in pixels at dpi, from the graphics' origin.
        ''' </summary>
        Public Sub Draw(ByVal g As Graphics, ByVal dpi As Single)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each itm As PageItem In Items
                Select Case itm.Kind
                    Case "Box"
                        Using br As New SolidBrush(itm.Color)
                            g.FillRectangle(br, itm.Left * dpi, itm.Top * dpi, itm.Width * dpi, itm.Height * dpi)
                        End Using
                    Case "Line"
                        Using pen As New Pen(itm.Color, Math.Max(1.0F, itm.LineWeight * dpi / 96.0F))
                            g.DrawLine(pen, itm.Left * dpi, itm.Top * dpi, (itm.Left + itm.Width) * dpi, (itm.Top + itm.Height) * dpi)
                        End Using
                    Case Else
                        If itm.Text = "" Then Continue For
                        Using fnt As New Font(FontFamilyOf(), itm.FontSize * dpi / 72.0F, If(itm.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel),
                              sf As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
                            sf.Alignment = itm.Alignment
                            sf.LineAlignment = StringAlignment.Center
                            sf.Trimming = StringTrimming.None
                            Dim rect As New RectangleF(itm.Left * dpi, itm.Top * dpi, itm.Width * dpi, itm.Height * dpi)
                            ' 枠内に切り取る(字の端が欠けないよう少し広く)
                            Dim state As Drawing2D.GraphicsState = g.Save()
                            g.IntersectClip(RectangleF.Inflate(rect, 0.03F * dpi, 0))
                            g.DrawString(itm.Text, fnt, Brushes.Black, rect, sf)
                            g.Restore(state)
                        End Using
                End Select
            Next
        End Sub

        Private Shared mFamily As FontFamily

        Private Shared Function FontFamilyOf() As FontFamily
            If mFamily Is Nothing Then
                Try
                    mFamily = New FontFamily("IPAGothic")
                Catch ex As ArgumentException
                    mFamily = FontFamily.GenericSansSerif
                End Try
            End If
            Return mFamily
        End Function
    End Class

    Public Class Document
        Public Property PageWidth As Single = 11.69F
        Public Property PageHeight As Single = 8.27F
        Public ReadOnly Property Pages As New List(Of Page)

        ''' <summary>
        ''' Prints the document. The stand-in printer writes the job as
        ''' "&lt;printer&gt;_&lt;yyyyMMdd_HHmmss_fff&gt;.pdf" into PrintFolder and returns its path.
        ''' </summary>
        Public Function Print(ByVal printerName As String) As String
            Dim strDir As String = PrintFolder()
            Directory.CreateDirectory(strDir)
            Dim strName As String = If(String.IsNullOrEmpty(printerName), "DefaultPrinter", printerName)
            For Each c As Char In "\/:*?""<>|"
                strName = strName.Replace(c, "_"c)
            Next
            Dim strFile As String = Path.Combine(strDir, strName & "_" & Now.ToString("yyyyMMdd_HHmmss_fff") & ".pdf")
            Dim intNo As Integer = 1
            While File.Exists(strFile)
                intNo += 1
                strFile = Path.Combine(strDir, strName & "_" & Now.ToString("yyyyMMdd_HHmmss_fff") & "_" & intNo & ".pdf")
            End While
            Call New Export.Pdf.PdfExport().Export(Me, strFile)
            Return strFile
        End Function

        ''' <summary>
        ''' YD6001_PRINT_DIR, or the folder PRINT beside the program.
        ''' </summary>
        Public Shared Function PrintFolder() As String
            Dim strDir As String = Environment.GetEnvironmentVariable("YD6001_PRINT_DIR")
            If String.IsNullOrEmpty(strDir) Then strDir = Path.Combine(Application.StartupPath, "PRINT")
            Return strDir
        End Function
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>
    ''' Writes a PDF whose pages are the document's pages drawn as images (one JPEG a page).
    ''' </summary>
    Public Class PdfExport
        Private Const DPI As Single = 200

        Public Sub Export(ByVal document As Global.DataDynamics.ActiveReports.Document, ByVal filePath As String)
            Dim lstPages As New List(Of Global.DataDynamics.ActiveReports.Page)(document.Pages)
            If lstPages.Count = 0 Then lstPages.Add(New Global.DataDynamics.ActiveReports.Page With {.Width = document.PageWidth, .Height = document.PageHeight})

            Dim lstOffsets As New List(Of Long)
            Using stm As New FileStream(filePath, FileMode.Create, FileAccess.Write)
                WriteText(stm, "%PDF-1.4" & vbLf)
                ' 1: catalog, 2: pages, then per page: page, content, image
                Dim sbKids As New StringBuilder
                For intP As Integer = 0 To lstPages.Count - 1
                    sbKids.Append(3 + intP * 3).Append(" 0 R ")
                Next
                BeginObj(stm, lstOffsets, "<< /Type /Catalog /Pages 2 0 R >>")
                BeginObj(stm, lstOffsets, "<< /Type /Pages /Kids [" & sbKids.ToString() & "] /Count " & lstPages.Count & " >>")
                For intP As Integer = 0 To lstPages.Count - 1
                    Dim pg As Global.DataDynamics.ActiveReports.Page = lstPages(intP)
                    Dim intObj As Integer = 3 + intP * 3
                    Dim strW As String = (pg.Width * 72).ToString("0.##", Globalization.CultureInfo.InvariantCulture)
                    Dim strH As String = (pg.Height * 72).ToString("0.##", Globalization.CultureInfo.InvariantCulture)
                    BeginObj(stm, lstOffsets, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & strW & " " & strH & "] " &
                             "/Resources << /XObject << /Im0 " & (intObj + 2) & " 0 R >> >> /Contents " & (intObj + 1) & " 0 R >>")
                    Dim strContent As String = "q " & strW & " 0 0 " & strH & " 0 0 cm /Im0 Do Q"
                    BeginObj(stm, lstOffsets, "<< /Length " & strContent.Length & " >>" & vbLf & "stream" & vbLf & strContent & vbLf & "endstream")
                    Dim bytJpeg As Byte()
                    Dim intW, intH As Integer
                    Using bmp As Bitmap = pg.Render(DPI)
                        intW = bmp.Width
                        intH = bmp.Height
                        bytJpeg = ToJpeg(bmp)
                    End Using
                    lstOffsets.Add(stm.Position)
                    WriteText(stm, lstOffsets.Count & " 0 obj" & vbLf & "<< /Type /XObject /Subtype /Image /Width " & intW & " /Height " & intH &
                              " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & bytJpeg.Length & " >>" & vbLf & "stream" & vbLf)
                    stm.Write(bytJpeg, 0, bytJpeg.Length)
                    WriteText(stm, vbLf & "endstream" & vbLf & "endobj" & vbLf)
                Next
                Dim lngXref As Long = stm.Position
                Dim sbXref As New StringBuilder
                sbXref.Append("xref" & vbLf & "0 " & (lstOffsets.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each lngOff As Long In lstOffsets
                    sbXref.Append(lngOff.ToString("0000000000")).Append(" 00000 n " & vbLf)
                Next
                sbXref.Append("trailer" & vbLf & "<< /Size " & (lstOffsets.Count + 1) & " /Root 1 0 R >>" & vbLf)
                sbXref.Append("startxref" & vbLf & lngXref & vbLf & "%%EOF" & vbLf)
                WriteText(stm, sbXref.ToString())
            End Using
        End Sub

        Private Shared Sub BeginObj(ByVal stm As Stream, ByVal lstOffsets As List(Of Long), ByVal strBody As String)
            lstOffsets.Add(stm.Position)
            WriteText(stm, lstOffsets.Count & " 0 obj" & vbLf & strBody & vbLf & "endobj" & vbLf)
        End Sub

        Private Shared Sub WriteText(ByVal stm As Stream, ByVal strText As String)
            Dim byt As Byte() = Encoding.ASCII.GetBytes(strText)
            stm.Write(byt, 0, byt.Length)
        End Sub

        Private Shared Function ToJpeg(ByVal bmp As Bitmap) As Byte()
            Dim codec As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
            Using ms As New MemoryStream, prm As New EncoderParameters(1)
                prm.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 90L)
                bmp.Save(ms, codec, prm)
                Return ms.ToArray()
            End Using
        End Function
    End Class

End Namespace
