' Stand-in for the shipping-label web API (https://api.shipping-labels.example/v1/) that
' MelteRio's LabelCreator calls, for use where the real service cannot be reached.
' Run as "mono LabelApi.exe PORT USER TOKEN", or in-process with LabelServer.Start.
' It answers on http://127.0.0.1:PORT/ and points MelteRio at itself through the registry value
' API under HKCU\SOFTWARE\MelteRio.
'   GET  account            200 {"user":..,"status":"active"} for good Basic auth credentials
'   POST labels             Request JSON in, 200 {uri,key,type,request_id,tracking_codes,pngs} out
'   GET  labels/{key}.pdf   the label PDF, without credentials
' Errors are a JSON object whose first value is the message: 401 for wrong credentials, 422 for
' a label request that misses a required field, 404 for an unknown address.
Imports System.Globalization
Imports System.Net
Imports System.Text
Imports System.Web.Script.Serialization
Imports Microsoft.Win32
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Module Program

    Sub Main(Args As String())
        Dim Server As New LabelServer
        Server.Start(CInt(Args(0)), Args(1), Args(2))
        Console.WriteLine($"Label API stand-in listening on http://127.0.0.1:{Args(0)}/")
        ' The listener runs on a background thread, so Main only has to stay alive.
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module

''' <summary>
''' Requests are answered one at a time on a single background thread, so the label store needs no
''' locking.
''' </summary>
Public Class LabelServer

    Private Listener As HttpListener
    Private Address As String
    Private Authorization As String
    Private User As String
    Private Labels As New Dictionary(Of String, Byte())
    Private Serializer As New JavaScriptSerializer

    ''' <summary>
    ''' PDFsharp has no fonts of its own off Windows. The resolver can be set only once per process,
    ''' hence the shared constructor.
    ''' </summary>
    Shared Sub New()
        GlobalFontSettings.FontResolver = New DejaVuFonts
    End Sub

    Public Sub Start(Port As Integer, User As String, Token As String)
        Me.User = User
        Address = $"http://127.0.0.1:{Port}/"
        Authorization = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes($"{User}:{Token}"))
        Listener = New HttpListener
        Listener.Prefixes.Add(Address)
        Listener.Start()
        Using Key = Registry.CurrentUser.CreateSubKey("SOFTWARE\MelteRio")
            Key.SetValue("API", Address)
        End Using
        Dim Worker As New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
        Worker.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Close()
    End Sub

    Private Sub Listen()
        Dim Context As HttpListenerContext
        Do
            Try
                Context = Listener.GetContext()
            Catch ex As Exception
                ' Stop closes the listener, which ends the wait with an exception.
                Return
            End Try
            ' An exception left on this thread would end the whole process, a test runner
            ' included, so a fault, even a client that has gone, only ends its own request.
            Try
                Answer(Context)
            Catch ex As Exception
                Try
                    Reply(Context, 500, New With {.message = ex.Message})
                Catch
                End Try
            End Try
        Loop
    End Sub

    Private Sub Answer(Context As HttpListenerContext)
        Dim Path As String = Context.Request.Url.AbsolutePath
        Dim Method As String = Context.Request.HttpMethod

        ' The label PDF is fetched without credentials, as by a plain download.
        If Method = "GET" AndAlso Path.StartsWith("/labels/") AndAlso Path.EndsWith(".pdf") Then
            Dim Pdf As Byte() = Nothing
            If Labels.TryGetValue(Path.Substring(8, Path.Length - 12), Pdf) Then
                Reply(Context, 200, Pdf, "application/pdf")
            Else
                Reply(Context, 404, New With {.message = "Label not found"})
            End If
        ElseIf Context.Request.Headers("Authorization") <> Authorization Then
            Context.Response.AddHeader("WWW-Authenticate", "Basic realm=""labels""")
            Reply(Context, 401, New With {.message = "API user credentials are not authorised"})
        ElseIf Method = "GET" AndAlso Path = "/account" Then
            Reply(Context, 200, New With {.user = User, .status = "active"})
        ElseIf Method = "POST" AndAlso Path = "/labels" Then
            CreateLabel(Context)
        Else
            Reply(Context, 404, New With {.message = $"No such address: {Method} {Path}"})
        End If
    End Sub

    Private Sub CreateLabel(Context As HttpListenerContext)
        Dim Request As Dictionary(Of String, Object)
        Try
            Using Reader As New System.IO.StreamReader(Context.Request.InputStream, Encoding.UTF8)
                Request = Serializer.Deserialize(Of Dictionary(Of String, Object))(Reader.ReadToEnd)
            End Using
        Catch ex As Exception
            Reply(Context, 400, New With {.message = $"Request body is not a JSON object: {ex.Message}"})
            Return
        End Try

        Dim Shipment As Dictionary(Of String, Object) = Field(Request, "shipment")
        Dim Problem As String = Check(Shipment)
        If Problem IsNot Nothing Then
            Reply(Context, 422, New With {.message = Problem})
            Return
        End If

        Dim RequestId As String = Text(Request, "request_id")
        Dim Codes As New List(Of String)
        For i As Integer = 1 To Shipment("parcels").Count
            Codes.Add(TrackingCode(RequestId, Text(Shipment, "reference"), i))
        Next
        Dim Key As String = Guid.NewGuid.ToString("N")
        Labels(Key) = LabelPdf(Shipment, Codes)

        Reply(Context, 200, New With {
            .uri = $"{Address}labels/{Key}.pdf",
            .key = Key,
            .type = "PDF",
            .request_id = RequestId,
            .tracking_codes = Codes,
            .pngs = New String() {}})
    End Sub

    ''' <summary>
    ''' Returns the message for the first problem found, or Nothing when the request can be labelled.
    ''' </summary>
    Private Function Check(Shipment As Dictionary(Of String, Object)) As String
        If Shipment Is Nothing Then Return "shipment is required"
        For Each Name As String In {"address_1", "postcode", "country_iso"}
            If Text(Field(Shipment, "ship_to"), Name) = "" Then Return $"ship_to.{Name} is required"
        Next
        If Not Date.TryParseExact(Text(Shipment, "collection_date"), "yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, Nothing) Then
            Return "shipment.collection_date must be yyyy-MM-ddTHH:mm:ss"
        End If
        If Field(Shipment, "parcels") Is Nothing OrElse Shipment("parcels").Count = 0 Then Return "shipment.parcels needs at least one parcel"
        Return Nothing
    End Function

    ''' <summary>
    ''' The same request always gives the same codes: "SL" and 12 hex digits of an MD5 hash.
    ''' </summary>
    Private Function TrackingCode(RequestId As String, Reference As String, Index As Integer) As String
        Using Hasher = System.Security.Cryptography.MD5.Create()
            Dim Hash As Byte() = Hasher.ComputeHash(Encoding.UTF8.GetBytes($"{RequestId}/{Reference}/{Index}"))
            Return "SL" & BitConverter.ToString(Hash, 0, 6).Replace("-", "")
        End Using
    End Function

    ''' <summary>
    ''' One page per parcel, 4 inches wide. label_size "8x4" and "4x4" set the height, anything else
    ''' gives 6 inches, as Support.LabelRectangle does in MelteRio.
    ''' </summary>
    Private Function LabelPdf(Shipment As Dictionary(Of String, Object), Codes As List(Of String)) As Byte()
        Dim Height As Double
        Select Case Text(Shipment, "label_size")
            Case "8x4" : Height = 8
            Case "4x4" : Height = 4
            Case Else : Height = 6
        End Select

        Dim ShipTo As Dictionary(Of String, Object) = Field(Shipment, "ship_to")
        Dim Address As New List(Of String)
        For Each Name As String In {"name", "company_name", "address_1", "address_2", "address_3", "city", "county", "postcode", "country_iso"}
            If Text(ShipTo, Name) > "" Then Address.Add(Text(ShipTo, Name))
        Next

        Dim Large As New XFont("DejaVu Sans", 14, XFontStyleEx.Bold)
        Dim Small As New XFont("DejaVu Sans", 10)
        Using Document As New PdfDocument
            For i As Integer = 0 To Codes.Count - 1
                Dim Page As PdfPage = Document.AddPage()
                Page.Width = XUnit.FromInch(4)
                Page.Height = XUnit.FromInch(Height)
                Using Graphics As XGraphics = XGraphics.FromPdfPage(Page)
                    Dim Y As Double = 30
                    Graphics.DrawString(Text(Shipment, "requested_shipping_service"), Large, XBrushes.Black, 18, Y)
                    Y += 28
                    Graphics.DrawString("SHIP TO", Small, XBrushes.Black, 18, Y)
                    For Each Line As String In Address
                        Y += 13
                        Graphics.DrawString(Line, Small, XBrushes.Black, 18, Y)
                    Next
                    Y += 26
                    Graphics.DrawString($"Reference: {Text(Shipment, "reference")}", Small, XBrushes.Black, 18, Y)
                    Y += 13
                    Graphics.DrawString($"Parcel {i + 1} of {Codes.Count}", Small, XBrushes.Black, 18, Y)
                    Y += 22
                    Graphics.DrawString(Codes(i), Large, XBrushes.Black, 18, Y)
                End Using
            Next
            Using Stream As New System.IO.MemoryStream
                Document.Save(Stream, False)
                Return Stream.ToArray
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A missing key, a JSON null or a missing parent all give Nothing.
    ''' </summary>
    Private Function Field(Data As Dictionary(Of String, Object), Name As String) As Object
        If Data Is Nothing OrElse Not Data.ContainsKey(Name) Then Return Nothing
        Return Data(Name)
    End Function

    Private Function Text(Data As Dictionary(Of String, Object), Name As String) As String
        Return Convert.ToString(Field(Data, Name), CultureInfo.InvariantCulture).Trim
    End Function

    Private Sub Reply(Context As HttpListenerContext, Status As Integer, Data As Object)
        Reply(Context, Status, Encoding.UTF8.GetBytes(Serializer.Serialize(Data)), "application/json")
    End Sub

    Private Sub Reply(Context As HttpListenerContext, Status As Integer, Body As Byte(), ContentType As String)
        Context.Response.StatusCode = Status
        Context.Response.ContentType = ContentType
        Context.Response.ContentLength64 = Body.Length
        Context.Response.OutputStream.Write(Body, 0, Body.Length)
        Context.Response.Close()
    End Sub

End Class

''' <summary>
''' Every family maps to DejaVu Sans, from Debian's fonts-dejavu-core package.
''' </summary>
Class DejaVuFonts
    Implements IFontResolver

    Public Function ResolveTypeface(FamilyName As String, Bold As Boolean, Italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Return New FontResolverInfo(If(Bold, "DejaVuSans-Bold", "DejaVuSans"))
    End Function

    Public Function GetFont(FaceName As String) As Byte() Implements IFontResolver.GetFont
        Return System.IO.File.ReadAllBytes($"/usr/share/fonts/truetype/dejavu/{FaceName}.ttf")
    End Function

End Class
