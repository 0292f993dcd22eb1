' Runs a tray window that watches the base folder for CSV files and passes each one to the
' parsing, label-creation and printing modules on a background task. It also resends records
' renamed to end in .reprint.json. The timer drives this loop and stops itself while a file is
' handled. Settings live in the current user's registry and are copied into the support modules.
' Results appear in an embedded browser page built from the order JSON files or a chosen log, and
' background code reaches the UI only through methods that marshal with Invoke.
Imports System.IO

Friend Class MainFrm
    ''' <summary>
    ''' Nothing until WebView_DocumentCompleted assigns it, so ShowRecords and the button clicks
    ''' depend on the page having loaded first.
    ''' </summary>
    Private WithEvents WebDoc As HtmlDocument

    'Shared Functions
    Private Sub AddPrinters()
        'System find attched Printers//
        For Each Printer As Object In Printing.PrinterSettings.InstalledPrinters
            BoxPrinter.Items.Add(Printer)
        Next
    End Sub
    ''' <summary>
    ''' The Focused test skips changes made in code, such as UpdateViewList refilling the list, so
    ''' only a user's pick redraws the page.
    ''' </summary>
    Private Sub BoxView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles BoxView.SelectedIndexChanged
        'Only when changed by user//
        If BoxView.Focused Then ShowActiveView()
    End Sub
    Private Sub BtnAccount_Click(sender As Object, e As EventArgs) Handles BtnAccount.Click
        'Open API website//
        Process.Start("https://app.shipping-labels.example/controlpanel/dashboard")
    End Sub
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        'Hide form//
        Hide()
    End Sub
    Private Sub BtnDocs_Click(sender As Object, e As EventArgs) Handles BtnDocs.Click
        'Open help pages//
        BtnDocs.NotifyDefault(False)
        ' BaseFolder is joined straight to a relative path, so it must end with a path separator;
        ' the same holds for every folder value joined to a file name below.
        Process.Start(BaseFolder & "Help\index.html")
    End Sub
    Private Sub BtnFolder_Click(sender As Object, e As EventArgs) Handles BtnFolder.Click
        'Open base folder//
        BtnFolder.NotifyDefault(False)
        Process.Start(BaseFolder)
    End Sub
    Private Sub BtnShow_Click(sender As Object, e As EventArgs) Handles BtnShow.Click
        'Toggle API password//
        If TxtToken.PasswordChar = "•" Then
            ' The current mask character decides the direction: a masked token is revealed,
            ' otherwise the mask is put back.
            TxtToken.PasswordChar = ""
            BtnShow.Image = My.Resources.password_show_20
        Else
            TxtToken.PasswordChar = "•"
            BtnShow.Image = My.Resources.password_hide_20
        End If
    End Sub
    Private Sub BtnTest_Click(sender As Object, e As EventArgs) Handles BtnTest.Click
        'Test API credentials//
        BtnTest.NotifyDefault(False)
        ' Saving first copies the typed, trimmed credentials into LabelCreator, so the test uses
        ' what is on screen.
        SaveSettings()
        Task.Run(Sub()
                     If LabelCreator.TestCredentials() Then
                         ShowMessage("Success: API user credentials are authorised", True)
                     Else
                         ShowMessage("Failed: API user credentials are not authorised", True)
                     End If
                 End Sub)
    End Sub
    Private Sub CheckFolders()
        'Create directories if required//
        Try
            'Default folder//
            CreateFolder(BaseFolder)
            'Order folder//
            CreateFolder(OrderFolder)
            'Parse folder//
            CreateFolder(ParseFolder)
            'Fail folder//
            CreateFolder(FailFolder)
            'Log folder//
            CreateFolder(LogFolder)
        Catch ex As Exception
            ' All five calls share one Try, so a failure stops the remaining folders from being
            ' created.
            HandleException("Creating folders", ex)
        End Try
    End Sub
    Private Sub CreateFolder(Name As String)
        If Not Directory.Exists(Name) Then Directory.CreateDirectory(Name)
    End Sub
    Private Sub MainFrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Save registry//
        SaveSettings()
        'Clean up log files//
        RemoveOldFiles()

        ' A user close only hides the window and cancels, keeping the app in the tray;
        ' Application.Exit in QueryCloseApp carries a different reason and lets the form close.
        ' Settings are saved and old files removed on every attempt, including those that only
        ' hide.
        If e.CloseReason = CloseReason.UserClosing Then
            Hide()
            e.Cancel = True
        End If

    End Sub
    Private Sub MainFrm_Load(sender As Object, e As EventArgs) Handles Me.Load

        'Initialise display folder//
        TxtFolder.Text = BaseFolder
        'Set IE mode for WebView//
        SetIEMode()
        'Check folders exist//
        CheckFolders()
        'Fill printer list//
        AddPrinters()

        'Load stored settings//
        LoadSettings()

        ' The page loads asynchronously; WebView_DocumentCompleted then captures the document and
        ' fills the view list. SetIEMode runs earlier so its registry value exists before
        ' rendering.
        WebView.DocumentText = My.Resources.ui

        'Check for new CSV files//
        TmrCheck.Start()

    End Sub
    Private Sub LblStatus_TextChanged(sender As Object, e As EventArgs) Handles LblStatus.TextChanged
        'Show balloon tip//
        If CBool(LblStatus.Tag) Then
            ' The Tag set by ShowStatus decides whether a balloon appears; TextChanged fires only
            ' when the text differs, so a repeated status shows no second balloon.
            NotIcon.BalloonTipText = LblStatus.Text
            NotIcon.ShowBalloonTip(2000)
        End If
    End Sub
    Private Sub LoadSettings()
        'Load from registry//
        Using Key = My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\MelteRio")
            'API user name//
            TxtUser.Text = Key.GetValue("User", "")
            'API user token//
            TxtToken.Text = Key.GetValue("Token", "")
            'Printer//
            BoxPrinter.Text = Key.GetValue("Printer", "")
            'Label size//
            BoxSize.Text = Key.GetValue("Size", "6x4")

            'Copy to support modules//
            LabelCreator.APIUser = TxtUser.Text
            ' The support modules read these shared values rather than the controls, which is why
            ' both load and save copy them across.
            LabelCreator.APIToken = TxtToken.Text
            FileParser.LabelSize = BoxSize.Text
            PrinterName = BoxPrinter.Text

        End Using
    End Sub
    Private ReadOnly Property LogFileList As IEnumerable(Of FileInfo)
        Get
            'List files//
            Return New DirectoryInfo(LogFolder).GetFiles("*.log").OrderByDescending(Function(File) File.LastWriteTime)
        End Get
    End Property
    Private Sub NotIcon_MouseClick(sender As Object, e As MouseEventArgs) Handles NotIcon.MouseClick
        If e.Button = MouseButtons.Left Then
            'Show form//
            Show()
        Else
            'Query close//
            QueryCloseApp()
        End If
    End Sub
    ''' <summary>
    ''' Runs on a pool thread from the timer. Exception is cleared first so the final status
    ''' reflects only this file: success with PrintCount if nothing set it, otherwise its message.
    ''' </summary>
    Private Sub ParseNewFile(Path As String)

        'Reset error//
        Exception = Nothing

        ' Parse, create and print run in that order; with no connection none of them runs and the
        ' CSV is moved to the fail folder instead.
        If CheckConnection() Then

            'Show status/log start//
            ShowStatus("Reading new CSV file...", True)

            'Make sure folders are set//
            CheckFolders()

            'INI CSV string to JSON//
            ParseFile(Path)

            'Create label data//
            CreateLabels()

            'Auto-print labels//
            PrintLabels.Print()

        Else

            'No connection: copy to fail folder with timestamp//
            Try
                ' The new name is the fail folder, a timestamp and the original file name, so
                ' failures of the same file at different seconds do not collide.
                File.Move(Path, $"{FailFolder}{Now: dd-MM-yy hh.mm.ss} {System.IO.Path.GetFileName(Path)}")
            Catch ex As Exception
                HandleException("Move error", ex)
            End Try

        End If

        'Update status//
        If Exception Is Nothing Then
            ShowStatus($"Success: {PrintCount} labels created and printed", True)
        Else
            ShowStatus($"Error: {Exception.Message}", True)
        End If

    End Sub
    ''' <summary>
    ''' Quits only when ShowMessage returns True; Application.Exit then gets past the hide-on-close
    ''' rule.
    ''' </summary>
    Private Sub QueryCloseApp()
        'Confirm with user//
        If ShowMessage("Close MelteRio?", False) Then
            'Close app//
            Application.Exit()
        End If
    End Sub
    ''' <summary>
    ''' This pattern also matches *.reprint.json files; newest first.
    ''' </summary>
    Private ReadOnly Property RecordList As IEnumerable(Of FileInfo)
        Get
            'List files//
            Return New DirectoryInfo(OrderFolder).GetFiles("*.json").OrderByDescending(Function(File) File.LastWriteTime)
        End Get
    End Property
    Private ReadOnly Property RemoveList As List(Of FileInfo)
        Get
            'List files//
            Dim FileList As New List(Of FileInfo)
            'Orders/PDFs//
            FileList.AddRange(New DirectoryInfo(OrderFolder).GetFiles("*"))
            'Log files//
            FileList.AddRange(New DirectoryInfo(LogFolder).GetFiles("*"))
            Return FileList
        End Get
    End Property
    Private Sub RemoveOldFiles()
        'Cleanup at exit - remove json and log files more than one week old//
        Dim MaxDate = Today.AddDays(-7)
        For Each FileInfo As FileInfo In RemoveList
            ' The cutoff is midnight seven days ago and the test is strict: if today is the 10th,
            ' MaxDate is the 3rd, so a file created on the 2nd is deleted and one from the 3rd is
            ' kept.
            If FileInfo.CreationTime.Date < MaxDate Then FileInfo.Delete()
        Next
    End Sub
    Private Sub ReprintFiles()

        'Reset error//
        Exception = Nothing

        'Print *.reprint.json records again//
        ReprintLabels.Reprint()

        'Update status//
        If Exception Is Nothing Then
            ' Same pattern as ParseNewFile: Exception was cleared before ReprintLabels ran, so the
            ' status reports ReprintCount or that run's error.
            ShowStatus($"Success: {ReprintCount} labels reprinted", True)
        Else
            ShowStatus($"Error: {Exception.Message}", True)
        End If

    End Sub
    Private Sub SaveSettings()
        'Save to registry//
        Using Key = My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\MelteRio")
            'Copy to support modules//
            LabelCreator.APIUser = TxtUser.Text.Trim
            ' Credentials are trimmed before use and storage, dropping stray spaces; printer and
            ' size are saved as shown.
            LabelCreator.APIToken = TxtToken.Text.Trim
            FileParser.LabelSize = BoxSize.Text
            PrinterName = BoxPrinter.Text
            'API user name//
            Key.SetValue("User", LabelCreator.APIUser)
            'API user token//
            Key.SetValue("Token", LabelCreator.APIToken)
            'Printer//
            Key.SetValue("Printer", BoxPrinter.Text)
            'Label size//
            Key.SetValue("Size", BoxSize.Text)
        End Using
    End Sub
    Private Sub SetIEMode()
        ' Writes a value named after this executable's file name under the current user's browser
        ' emulation key, which the embedded WebBrowser control reads.
        Using Key = My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
            Key.SetValue(Path.GetFileName(Application.ExecutablePath), 11001)
        End Using
    End Sub
    'Public Interfaces//
    Friend Sub ShowActiveView()
        ' Invoke runs the redraw on the UI thread so background tasks can call this. Entries
        ' starting with "Log" show that log, anything else the records.
        Invoke(Sub()
                   If BoxView.Text.StartsWith("Log") Then
                       ShowDailyLog()
                   Else
                       ShowRecords()
                   End If
               End Sub)
    End Sub
    Public Sub ShowDailyLog()
        'Show fail log//
        Dim LogFile As String = $"{LogFolder}{BoxView.Text.Substring(4)}.log"
        ' An entry "Log X" made by UpdateViewList maps back to LogFolder & "X.log"; a missing file
        ' leaves the page unchanged.
        If File.Exists(LogFile) Then
            Dim Row As String()
            Dim Html As New System.Text.StringBuilder
            Html.AppendLine("<table>")
            Html.AppendLine("<thead><tr><th width=15%></th><th width=15%></th><th width=70%></th></tr></thead>")
            ' Lines are read in reverse so the latest appear at the top; each non-empty line is
            ' split on tabs into three columns.
            For Each Line As String In File.ReadLines(LogFile).Reverse
                If Line > "" Then
                    Row = Line.Split(vbTab)
                    Html.AppendLine($"<tr><td>{HtmlText(Row(0))}</td><td>{HtmlText(Row(1))}</td><td>{HtmlText(Row(2))}</td></tr>")
                End If
            Next
            Html.AppendLine("</table>")
            WebView.Document.Body.InnerHtml = Html.ToString
        End If

    End Sub
    Public Function ShowMessageBox(Message As String, OKOnly As Boolean) As Boolean
        'Called from multiple threads//
        Dim Result As Boolean
        ' Invoke blocks the calling thread until the dialog closes, so Result is set before it is
        ' returned to a background caller.
        Invoke(Sub()
                   Using Msg As New MessageFrm
                       Msg.LblText.Text = Message
                       If OKOnly Then
                           Msg.BtnNo.Text = "OK"
                           Msg.BtnYes.Visible = False
                       End If
                       Result = Msg.ShowDialog(Me) = DialogResult.Yes
                   End Using
               End Sub)
        Return Result
    End Function
    Public Sub ShowRecords()

        'Show ordered/printed/failed records//
        Dim Html As New System.Text.StringBuilder
        ' Each button's id carries a file path and its text the action, which WebDoc_Click reads
        ' back on a click.
        Html.AppendLine("<table style='width:100%'>")
        Html.AppendLine("<thead><tr><th width=15%></th><th width=10%></th><th width=55%></th><th width=10%></th><th width=10%></th></tr></thead>")

        'Loop through//
        For Each FileInfo As FileInfo In RecordList

            'Get details//
            Dim Rec = ReadRecord(FileInfo.FullName)
            ' The status prefix picks the row: printed records get a PDF button for OrderFolder &
            ' Guid & ".pdf", error records show the first error value, any other status shows
            ' message and name.
            If Rec.Status.StartsWith("Print") Then
                Html.AppendLine($"<tr><td>{HtmlText(Rec.Stored)}</td><td>{HtmlText(Rec.Status)}</td><td>{HtmlText(Rec.Message)}: {HtmlText(Rec.Name)}</td><td><button id='{HtmlText($"{OrderFolder}{Rec.Guid}.pdf")}'>PDF</button></td><td><button id='{HtmlText(FileInfo.FullName)}'>View</button></td></tr>")
            ElseIf Rec.Status.StartsWith("Error") Then
                Html.AppendLine($"<tr><td>{HtmlText(Rec.Stored)}</td><td>{HtmlText(Rec.Status)}</td><td colspan=2>{HtmlText(Rec.Error.Values(0))}</td><td><button id='{HtmlText(FileInfo.FullName)}'>View</button></td></tr>")
            Else
                Html.AppendLine($"<tr><td>{HtmlText(Rec.Stored)}</td><td>{HtmlText(Rec.Status)}</td><td colspan=2>{HtmlText(Rec.Message)}: {HtmlText(Rec.Name)}</td><td><button id='{HtmlText(FileInfo.FullName)}'>View</button></td></tr>")
            End If

        Next

        Html.AppendLine("</table>")
        WebDoc.Body.InnerHtml = Html.ToString

    End Sub
    Private Shared Function HtmlText(Value As Object) As String
        ' Convert.ToString turns Nothing into an empty string, and encoding keeps record text and
        ' paths from being read as markup inside cells and id attributes.
        Return System.Net.WebUtility.HtmlEncode(Convert.ToString(Value))
    End Function
    Private Sub ShowRequestView()
        'Show view form//
        Using View As New ViewFrm
            ' The clicked button's id is the record's full path, so its JSON is read straight from
            ' disk.
            View.JSON = File.ReadAllText(WebDoc.ActiveElement.Id)
            View.ShowDialog(Me)
        End Using
    End Sub
    'Shared Interfaces//
    Public Sub ShowStatus(Status As String, Optional Notify As Boolean = False)
        Invoke(Sub()
                   ' Tag is set before Text so LblStatus_TextChanged sees this status's notify
                   ' flag.
                   LblStatus.Tag = Notify
                   LblStatus.Text = Status
               End Sub)
    End Sub
    Private Sub UpdateViewList()

        'Called from timer//

        'Get current view//
        Dim ActiveView As String = BoxView.Text

        'Freeze display//
        BoxView.BeginUpdate()
        BoxView.Items.Clear()
        BoxView.Items.Add("Processed last 7 days")

        'Add log files//
        For Each File As IO.FileInfo In LogFileList
            BoxView.Items.Add($"Log {System.IO.Path.GetFileNameWithoutExtension(File.Name)}")
        Next

        'Restore current view//
        If ActiveView > "" Then
            ' The previous choice is restored by text; on the first fill there is none, so the
            ' records entry is selected.
            BoxView.Text = ActiveView
        Else
            BoxView.SelectedIndex = 0
        End If
        BoxView.EndUpdate()

    End Sub
    Private Sub WebDoc_Click(sender As Object, e As HtmlElementEventArgs) Handles WebDoc.Click
        If WebDoc.ActiveElement.TagName = "BUTTON" Then
            'Event from buttons in html table only//
            Select Case WebDoc.ActiveElement.InnerText
                Case "View"
                    'Get JSON//
                    ShowRequestView()
                Case "PDF"
                    'Open PDF//
                    Process.Start(WebDoc.ActiveElement.Id)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Runs each time the page finishes loading; WebDoc must be set before the list and table are
    ''' built.
    ''' </summary>
    Private Sub WebView_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebView.DocumentCompleted
        'HTML interface ready//
        WebDoc = WebView.Document
        'Add log files to view list//
        UpdateViewList()
        'Display ordered labels//
        ShowActiveView()
    End Sub
    'Timer//
    Private Async Sub TmrCheck_Tick(sender As Object, e As EventArgs) Handles TmrCheck.Tick
        'Look for new CSV files//
        Dim FileList() As String = Directory.GetFiles(BaseFolder, "*.csv")
        ' Only the first CSV is handled per tick and CSVs take priority over reprints. The timer
        ' stops while work runs so a slow import is not re-entered, and as an Async Sub the code
        ' after Await resumes on the UI thread. The closing waiting status has no notify flag, so
        ' it raises no balloon.
        If FileList.Count > 0 Then
            'Pause timer//
            TmrCheck.Stop()
            'Update registry in case of sudden crash//
            SaveSettings()
            'Import first file found//
            Await Task.Run(Sub() ParseNewFile(FileList.First))
            'New files listed//
            UpdateViewList()
            'Restart timer//
            TmrCheck.Start()
        ElseIf Directory.GetFiles(OrderFolder, "*.reprint.json").Count > 0 Then
            'Pause timer//
            TmrCheck.Stop()
            'Reprint renamed records//
            Await Task.Run(Sub() ReprintFiles())
            'Restart timer//
            TmrCheck.Start()
        End If
        'Update status//
        ShowStatus("Waiting for CSV files...")
    End Sub
End Class
