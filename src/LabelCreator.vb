Imports System.IO
Imports System.Net
Imports System.Text

Module LabelCreator

    Friend APIUser As String
    Friend APIToken As String

    ''' <summary>
    ''' The registry value API, beside User and Token, replaces the service address, so a test
    ''' server can stand in. Either address ends with "/".
    ''' </summary>
    Private ReadOnly Property APIAddress As String
        Get
            Return If(RegValue("API"), "https://api.shipping-labels.example/v1/")
        End Get
    End Property

    ''' <summary>
    ''' The credentials go with the first request as HTTP Basic auth, rather than after a 401
    ''' challenge. Encoding is set because WebClient otherwise uses the ANSI code page on Windows.
    ''' </summary>
    Private Function NewClient() As WebClient
        Dim Client As New WebClient With {.Encoding = Encoding.UTF8}
        Client.Headers(HttpRequestHeader.Authorization) = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes($"{APIUser}:{APIToken}"))
        Return Client
    End Function

    ''' <summary>
    ''' Any HTTP status, 401 included, shows the server is there. Only a failure with no answer,
    ''' such as no network or a refused connection, gives False.
    ''' </summary>
    Function CheckConnection() As Boolean
        Try
            Using Client = NewClient()
                Client.DownloadString($"{APIAddress}account")
            End Using
            Return True
        Catch ex As WebException When ex.Response IsNot Nothing
            Return True
        Catch ex As Exception
            HandleException("Connection error", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' WebClient throws for any status outside 2xx, so only accepted credentials reach True.
    ''' </summary>
    Function TestCredentials() As Boolean
        Try
            Using Client = NewClient()
                Client.DownloadString($"{APIAddress}account")
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each Queued record is sent as it is and rewritten as Created or Error. A refusal from the
    ''' API only fails its own record. Any other failure stops the run and leaves the records not
    ''' yet sent as Queued.
    ''' </summary>
    Sub CreateLabels()
        Try
            UpdateUIStatus("Creating labels...")
            Dim QueuedFiles() As String = Directory.GetFiles(OrderFolder, "*.Queued.json")

            For i As Integer = 0 To QueuedFiles.Count - 1
                UpdateUIStatus($"Creating label {i + 1} of {QueuedFiles.Count}...")
                Dim Record As APIRecord = ReadRecord(QueuedFiles(i))
                Try
                    Using Client = NewClient()
                        Client.Headers(HttpRequestHeader.ContentType) = "application/json"
                        Record.AddResponse(Client.UploadString($"{APIAddress}labels", Serialize(Record.Request)))
                    End Using
                    Record.Status = "Created"
                    Record.Message = "Label created"
                Catch ex As WebException When ex.Response IsNot Nothing
                    ' The API refused the request. Its answer is a JSON object whose first value
                    ' is the message.
                    Using Reader As New StreamReader(ex.Response.GetResponseStream)
                        Record.AddError(Reader.ReadToEnd)
                    End Using
                    Record.Status = "Error"
                    Record.Message = Record.Error.Values(0)
                    LogEvent("Label error", $"{Record.Name}: {Record.Message}")
                End Try

                WriteRecord(Record)
            Next
        Catch ex As Exception
            HandleException("Create label error", ex)
        Finally
            UpdateUIView()
        End Try
    End Sub

End Module
