Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Stands in for PDFLibNet, the outside Windows library (a .NET wrapper around xpdf) whose
''' PDFWrapper src/PDFImage.vb inherits to turn label PDFs into bitmaps. Only the members PDFImage
''' calls are here. The work is handed to poppler-utils: pdfinfo reads the page count and sizes,
''' pdftoppm renders a page to PNG.
''' </summary>
Public Class PDFWrapper

#Region "Vars"

    Private FileName As String
    ''' <summary>
    ''' Page sizes in points (1/72 inch) as the page is shown, so a page rotated by 90 or 270 has
    ''' width and height swapped. Index 0 is page 1.
    ''' </summary>
    Private PageSizes As New List(Of SizeF)
    Private Page As Bitmap

#End Region

#Region "public Properties"

    Public Property RenderDPI As Double
    Public Property CurrentPage As Integer
    ''' <summary>
    ''' DrawPageHDC draws the rendered page scaled into this rectangle.
    ''' </summary>
    Public Property ClientBounds As Rectangle

    Public ReadOnly Property PageCount As Integer
        Get
            Return PageSizes.Count
        End Get
    End Property

    ''' <summary>
    ''' The current page's width in pixels at RenderDPI.
    ''' </summary>
    Public ReadOnly Property PageWidth As Integer
        Get
            Return Math.Round(PageSizes(CurrentPage - 1).Width * RenderDPI / 72)
        End Get
    End Property

    Public ReadOnly Property PageHeight As Integer
        Get
            Return Math.Round(PageSizes(CurrentPage - 1).Height * RenderDPI / 72)
        End Get
    End Property

#End Region

#Region "public Methods"

    ''' <summary>
    ''' Returns False when pdfinfo cannot read the file, for example when it is not a PDF.
    ''' </summary>
    Public Function LoadPDF(Path As String) As Boolean
        ' The program joins its paths with backslashes, which Mono's MONO_IOMAP maps for Mono's own
        ' file calls only. pdfinfo and pdftoppm need the real path.
        FileName = Path.Replace("\", IO.Path.DirectorySeparatorChar)
        CurrentPage = 1
        PageSizes.Clear()
        ' A last page past the end makes pdfinfo list the size and rotation of every page, each
        ' as "Page    1 size:  288 x 432 pts" followed by "Page    1 rot:  0".
        Using Info As Process = Run("pdfinfo", $"-f 1 -l {Integer.MaxValue} ""{FileName}""")
            Dim Text As String = Info.StandardOutput.ReadToEnd
            Info.WaitForExit()
            For Each Size As Match In Regex.Matches(Text, "size: +([\d.]+) x ([\d.]+) pts.*\n.* rot: +(\d+)")
                Dim Width As Single = Single.Parse(Size.Groups(1).Value, CultureInfo.InvariantCulture)
                Dim Height As Single = Single.Parse(Size.Groups(2).Value, CultureInfo.InvariantCulture)
                If Size.Groups(3).Value Mod 180 = 90 Then
                    PageSizes.Add(New SizeF(Height, Width))
                Else
                    PageSizes.Add(New SizeF(Width, Height))
                End If
            Next
            Return Info.ExitCode = 0
        End Using
    End Function

    ''' <summary>
    ''' Renders the current page at RenderDPI. The window handle is not used.
    ''' </summary>
    Public Sub RenderPage(Handle As IntPtr)
        Using Render As Process = Run("pdftoppm", $"-f {CurrentPage} -l {CurrentPage} -r {RenderDPI.ToString(CultureInfo.InvariantCulture)} -png -singlefile ""{FileName}""")
            ' With no output name pdftoppm writes the PNG to stdout. The stream stays open because
            ' the bitmap reads from it.
            Dim Png As New MemoryStream
            Render.StandardOutput.BaseStream.CopyTo(Png)
            Render.WaitForExit()
            Page?.Dispose()
            Page = New Bitmap(Png)
        End Using
    End Sub

    ''' <summary>
    ''' Draws the page last rendered through the device context, for example one from
    ''' Graphics.GetHdc.
    ''' </summary>
    Public Sub DrawPageHDC(Hdc As IntPtr)
        Using g As Graphics = Graphics.FromHdc(Hdc)
            g.DrawImage(Page, ClientBounds)
        End Using
    End Sub

#End Region

#Region "private Methods"

    Private Function Run(Tool As String, Arguments As String) As Process
        Return Process.Start(New ProcessStartInfo(Tool, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
    End Function

#End Region

End Class
