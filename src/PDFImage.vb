' Renders a record's PDF as one bitmap per page, downloading it once into the order folder under
' the record's Guid. Each page is selected on the inherited wrapper and then drawn through a new
' bitmap's device context.
Imports System.Net
Imports PDFLibNet

Class PDFImage
    Inherits PDFWrapper

#Region "Vars"

    Private Client As New WebClient

#End Region

#Region "public Methods"

    Public Iterator Function Images(Record As Structures.APIRecord) As IEnumerable(Of Image)
        Dim Path As String = $"{Support.OrderFolder}{Record.Guid}.pdf"

        If IO.File.Exists(Path) = False Then
            Client.DownloadFile(Record.Response.uri, Path)
        End If

        ' If the load fails, the iterator yields an empty sequence.
        If LoadPDF(Path) Then
            RenderDPI = 200

            ' Pages are numbered from 1, and because this is an iterator, each page is rendered
            ' only when the caller asks for it.
            For Page As Integer = 1 To PageCount
                CurrentPage = Page
                ClientBounds = New Rectangle(0, 0, PageWidth, PageHeight)
                Dim Printimg As Bitmap = New Bitmap(PageWidth, PageHeight)
                Using g As Graphics = Graphics.FromImage(Printimg)
                    RenderPage(IntPtr.Zero)
                    DrawPageHDC(g.GetHdc)
                    g.ReleaseHdc()
                End Using

                Yield Printimg
            Next
        End If
    End Function

#End Region

End Class
