' Stands in for FieldSoftware.PrinterCE_NetCF (PrinterCE for the .NET Compact Framework, the device's
' printing library): the members CaldeRo's report calls. Each page is drawn with System.Drawing on a
' US Letter sheet (612 x 792 points) inside the margins; EndDoc writes the pages as PNG files into
' the folder named by the setting PRINTERCE_OUT, which stands for the printer. No licence key is
' checked.
Namespace FieldSoftware.PrinterCE_NetCF

    Public Class PrinterCEException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PrinterCE_Base
        Public Enum ORIENTATION
            ORIENT_PORTRAIT
        End Enum
        Public Enum MEASUREMENT_UNITS
            SCALE_POINTS
            SCALE_PIXELS
        End Enum
        Public Enum JUSTIFY_HORIZ
            JUST_HORIZ_LEFT
            JUST_HORIZ_RIGHT
        End Enum
        Public Enum JUSTIFY_VERT
            JUST_VERT_TOP
        End Enum
        Public Enum FILL_STYLE
            FS_SOLID
        End Enum
    End Class

    Public Class PrinterCE
        Inherits PrinterCE_Base

        ' Printer resolution: 144 dots per inch, two dots a point.
        Private Const DPI As Integer = 144
        Private Const PAGE_WIDTH As Double = 612
        Private Const PAGE_HEIGHT As Double = 792

        Public PrOrientation As ORIENTATION = ORIENTATION.ORIENT_PORTRAIT
        Public ScaleMode As MEASUREMENT_UNITS = MEASUREMENT_UNITS.SCALE_POINTS
        Public DrawWidth As Double = 1
        Public PrLeftMargin As Double
        Public PrTopMargin As Double
        Public PrRightMargin As Double
        Public PrBottomMargin As Double
        Public FillColor As Color = Color.White
        Public FillStyle As FILL_STYLE = FILL_STYLE.FS_SOLID
        Public FontSize As Double = 10
        Public FontBold As Boolean
        Public ForeColor As Color = Color.Black
        Public JustifyHoriz As JUSTIFY_HORIZ = JUSTIFY_HORIZ.JUST_HORIZ_LEFT
        Public JustifyVert As JUSTIFY_VERT = JUSTIFY_VERT.JUST_VERT_TOP

        Private outFolder As String
        Private pages As New List(Of Bitmap)
        Private page As Graphics

        Public Sub New(ByVal licenseKey As String)
        End Sub

        ' The printer is the folder named by PRINTERCE_OUT; without it there is none to select.
        Public Sub SelectPrinter(ByVal showDialog As Boolean)
            outFolder = Environment.GetEnvironmentVariable("PRINTERCE_OUT")
            If String.IsNullOrEmpty(outFolder) Then Throw New PrinterCEException("No printer selected (PRINTERCE_OUT is not set).")
            Directory.CreateDirectory(outFolder)
        End Sub

        Public Function ConvertCoord(ByVal value As Double, ByVal fromUnits As MEASUREMENT_UNITS, ByVal toUnits As MEASUREMENT_UNITS) As Double
            Return value * PointsPer(fromUnits) / PointsPer(toUnits)
        End Function

        Private Shared Function PointsPer(ByVal units As MEASUREMENT_UNITS) As Double
            If units = MEASUREMENT_UNITS.SCALE_PIXELS Then Return 72.0 / DPI
            Return 1
        End Function

        ' The page being drawn, in points, with its origin at the top-left margin and clipped to the margins.
        Private Function CurrentPage() As Graphics
            If outFolder Is Nothing Then Throw New PrinterCEException("No printer selected.")
            If page Is Nothing Then
                Dim sheet As New Bitmap(CInt(PAGE_WIDTH * DPI / 72), CInt(PAGE_HEIGHT * DPI / 72))
                sheet.SetResolution(DPI, DPI)
                pages.Add(sheet)
                page = Graphics.FromImage(sheet)
                page.Clear(Color.White)
            End If
            Dim k As Single = CSng(DPI / 72.0)
            page.ResetTransform()
            page.ResetClip()
            page.ScaleTransform(k, k)
            page.TranslateTransform(CSng(PrLeftMargin), CSng(PrTopMargin))
            page.SetClip(New RectangleF(0, 0, CSng(PAGE_WIDTH - PrLeftMargin - PrRightMargin), CSng(PAGE_HEIGHT - PrTopMargin - PrBottomMargin)))
            Return page
        End Function

        Private Function Pt(ByVal value As Double) As Single
            Return CSng(value * PointsPer(ScaleMode))
        End Function

        Public Sub DrawRect(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal lineColor As Color)
            Dim g As Graphics = CurrentPage()
            Dim r As New RectangleF(Pt(Math.Min(x1, x2)), Pt(Math.Min(y1, y2)), Pt(Math.Abs(x2 - x1)), Pt(Math.Abs(y2 - y1)))
            If FillStyle = FILL_STYLE.FS_SOLID Then g.FillRectangle(New SolidBrush(FillColor), r)
            g.DrawRectangle(New Pen(lineColor, Pt(DrawWidth)), r.X, r.Y, r.Width, r.Height)
        End Sub

        Public Sub DrawLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal lineColor As Color)
            CurrentPage().DrawLine(New Pen(lineColor, Pt(DrawWidth)), Pt(x1), Pt(y1), Pt(x2), Pt(y2))
        End Sub

        ' FontSize is in points; a negative size gives the character height rather than the cell.
        Public Sub DrawText(ByVal text As String, ByVal x As Double, ByVal y As Double)
            Dim g As Graphics = CurrentPage()
            If text Is Nothing Then Return
            Dim font As New Font(FontFamily.GenericSansSerif, CSng(Math.Abs(FontSize)), If(FontBold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
            Dim left As Single = Pt(x)
            If JustifyHoriz = JUSTIFY_HORIZ.JUST_HORIZ_RIGHT Then left -= g.MeasureString(text, font).Width
            g.DrawString(text, font, New SolidBrush(ForeColor), left, Pt(y))
        End Sub

        ' Draws the picture file into the box; keepAspect fits it inside the box without stretching.
        ' A file that is missing or no picture is reported as the library reports its errors.
        Public Sub DrawPicture(ByVal fileName As String, ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double, ByVal keepAspect As Boolean)
            Dim g As Graphics = CurrentPage()
            Dim picture As Bitmap
            Try
                picture = New Bitmap(New MemoryStream(File.ReadAllBytes(fileName)))
            Catch ex As Exception
                Throw New PrinterCEException("Cannot load picture " & fileName & ": " & ex.Message)
            End Try
            Dim w As Single = Pt(width), h As Single = Pt(height)
            Dim left As Single = Pt(x), top As Single = Pt(y)
            If keepAspect Then
                Dim s As Single = Math.Min(w / picture.Width, h / picture.Height)
                left += (w - picture.Width * s) / 2
                top += (h - picture.Height * s) / 2
                w = picture.Width * s
                h = picture.Height * s
            End If
            g.DrawImage(picture, left, top, w, h)
            picture.Dispose()
        End Sub

        Public Sub NewPage()
            CurrentPage()
            page.Dispose()
            page = Nothing
            CurrentPage()
        End Sub

        ' Sends the document to the printer: each page becomes pageNNNN.png after the last one there.
        Public Sub EndDoc()
            If page IsNot Nothing Then page.Dispose()
            page = Nothing
            Dim n As Integer = 0
            For Each f As String In Directory.GetFiles(outFolder, "page*.png")
                Dim number As Integer
                If Integer.TryParse(Path.GetFileNameWithoutExtension(f).Substring(4), number) Then n = Math.Max(n, number)
            Next
            For Each sheet As Bitmap In pages
                n += 1
                sheet.Save(Path.Combine(outFolder, "page" & n.ToString("0000") & ".png"), Imaging.ImageFormat.Png)
                sheet.Dispose()
            Next
            pages.Clear()
        End Sub

        ' Ends the session; pages not sent with EndDoc are dropped, as on the device.
        Public Sub ShutDown()
            If page IsNot Nothing Then page.Dispose()
            page = Nothing
            For Each sheet As Bitmap In pages
                sheet.Dispose()
            Next
            pages.Clear()
        End Sub
    End Class
End Namespace
