' Shared helpers: folder paths under My Documents, the JSON serializer, record storage, daily
' logging, hashing, registry reads and calls into the main form. WriteRecord and ReadRecord keep
' one JSON file per record. HandleException logs an error and keeps it in a shared field.
Imports System.Security.Cryptography
Imports System.Web.Script.Serialization
Imports System.IO
Imports System.Text

Imports Microsoft.Win32


Module Support

    Friend Exception As Exception
    Friend BaseFolder As String = $"{My.Computer.FileSystem.SpecialDirectories.MyDocuments}\MelteRio\"
    Friend ParseFolder As String = $"{BaseFolder}Parsed CSV\"
    Friend FailFolder As String = $"{BaseFolder}Failed CSV\"
    Friend OrderFolder As String = $"{BaseFolder}Records\"
    Friend LogFolder As String = $"{BaseFolder}Logs\"

    Friend PrinterName As String

    Private Serializer As New JavaScriptSerializer()
    Private MD5Crypt As New MD5CryptoServiceProvider

    ReadOnly Property Mainform As MainFrm
        Get
            ' Assumes the first open form is the MainFrm; it is cast on return.
            Return Application.OpenForms(0)
        End Get
    End Property

    Function ToTitle(Text As String) As String
        ' Text needs at least one character; only the first is upper-cased and the rest is kept.
        Return Text.Substring(0, 1).ToUpper + Text.Substring(1)
    End Function

    Function RegValue(Name As String) As String
        ' CreateSubKey opens the key or creates it; a missing value comes back as Nothing.
        Using key = My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\MelteRio")
            Return CType(key.GetValue(Name), String)
        End Using
    End Function

    Sub WriteRecord(Record As APIRecord)
        ' Every earlier file for this Guid, whatever its status, is removed, so one file per
        ' record remains.
        For Each File In Directory.GetFiles(OrderFolder, $"*{Record.Guid}.*.json")
            System.IO.File.Delete(File)
        Next
        Dim recordFile As String = $"{OrderFolder}{Record.Guid}.{Record.Status}.json"
        ' Stored is set to local time plus one hour while daylight saving is in effect, otherwise
        ' to local time.
        If Now.IsDaylightSavingTime Then
            Record.Stored = Now.AddHours(1)
        Else
            Record.Stored = Now
        End If
        System.IO.File.WriteAllText(recordFile, Serialize(Record))
    End Sub

    Function ReadRecord(Path As String) As APIRecord
        Try
            Return DeSerialize(Of APIRecord)(System.IO.File.ReadAllText(Path))
        Catch ex As Exception
            ' Any read or parse failure yields a default record with all fields zero or Nothing.
            Return Nothing
        End Try
    End Function

    Sub LogEvent(Type As String, Text As String)
        Try
            ' One log file per day; failures are ignored so logging cannot interrupt the caller.
            System.IO.File.AppendAllText($"{LogFolder}{Today.ToString("dd MM yyyy")}.log", $"{Now}{vbTab}{Type}{vbTab}{Text}{vbNewLine}")
            UpdateUIView()
        Catch
        End Try
    End Sub

    Sub UpdateUIStatus(Status As String, Optional Notify As Boolean = False)
        Mainform.ShowStatus(Status, Notify)
    End Sub

    Sub UpdateUIView()
        Mainform.ShowActiveView
    End Sub

    Function ShowMessage(Message As String, Optional OKOnly As Boolean = True) As Boolean
        Return Mainform.ShowMessageBox(Message, OKOnly)
    End Function
    Function MD5(Text As String, Optional Upper As Boolean = False) As String
        Dim result As String = ""
        Dim format As String = If(Upper, "X2", "x2")
        ' Each hash byte becomes two hex digits, giving 32 characters; byte 171 becomes "ab", or
        ' "AB" when Upper is set.
        For Each byteValue As Byte In MD5Crypt.ComputeHash(Encoding.ASCII.GetBytes(Text))
            result &= byteValue.ToString(format)
        Next
        Return result
    End Function

    Function DeSerialize(Of T)(Json As String) As T
        Return Serializer.Deserialize(Of T)(Json)
    End Function

    Function DeSerialize(Json As String) As Object
        Return Serializer.Deserialize(Of Object)(Json)
    End Function

    Function Serialize(Data As Object) As String
        Return Serializer.Serialize(Data)
    End Function

    Sub HandleException(Name As String, Ex As Exception)
        ' Line breaks are replaced so each log entry stays on one line.
        LogEvent(Name, Ex.Message.Replace(vbCrLf, " "))
        Exception = Ex
    End Sub

    Friend Function LabelRectangle() As Drawing.Rectangle
        ' "8x4" gives 394 by 787 and "4x4" gives 394 by 394; any other value, including an unset
        ' size, gives 394 by 591.
        Select Case LabelSize
            Case "8x4"
                LabelRectangle = New Drawing.Rectangle(0, 0, 394, 787)
            Case "4x4"
                LabelRectangle = New Drawing.Rectangle(0, 0, 394, 394)
            Case Else
                LabelRectangle = New Drawing.Rectangle(0, 0, 394, 591)
        End Select
    End Function

End Module
