''' <summary>
''' The window's own jobs: start, settings, the token button, hide, and the clean-up on close.
''' </summary>
Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets a fresh window and freshly
    ''' stored settings.
    ''' </summary>
    Private Form As MainFrm = OpenMain()

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMain(Form)
    End Sub

    <Fact>
    Public Sub StartShowsTheWindowWithFoldersPrintersAndViews()
        Assert.Equal("MelteRio (Beta)", Form.Text)
        Assert.True(Form.NotIcon.Visible)
        ' OpenMain deleted BaseFolder, so these folders exist only because the start created them.
        For Each Folder In {OrderFolder, ParseFolder, FailFolder, LogFolder}
            Assert.True(Directory.Exists(Folder), Folder)
        Next
        Assert.Contains("Labels", Form.BoxPrinter.Items.Cast(Of String))
        Assert.Equal("Processed last 7 days", Form.BoxView.Text)
        Assert.Contains("<table", Form.WebView.Document.Body.InnerHtml)
    End Sub

    <Fact>
    Public Sub SettingsAreStoredOnCloseAndShownAtTheNextStart()
        ' The spaces check that the user is stored trimmed, as the registry value asserted later
        ' shows.
        Form.TxtUser.Text = " someone "
        Form.TxtToken.Text = "token-2"
        Form.BoxSize.Text = "4x4"
        ' Close only hides the window, and CloseMain then disposes it, so the new window is the
        ' first open form.
        Form.Close()
        Assert.False(Form.Visible)
        CloseMain(Form)

        Assert.Equal("someone", RegValue("User"))
        ' OpenMain is not used here, as it would overwrite the stored settings under test.
        Form = New MainFrm
        Form.Show()
        Assert.Equal("someone", Form.TxtUser.Text)
        Assert.Equal("token-2", Form.TxtToken.Text)
        Assert.Equal("Labels", Form.BoxPrinter.Text)
        Assert.Equal("4x4", Form.BoxSize.Text)
        Assert.Equal("4x4", LabelSize)
    End Sub

    <Fact>
    Public Sub ShowButtonShowsAndHidesTheToken()
        Dim Hidden = Form.BtnShow.Image
        Form.BtnShow.PerformClick()
        ' ChrW(0) as PasswordChar shows the token in plain text.
        Assert.Equal(ChrW(0), Form.TxtToken.PasswordChar)
        Assert.NotSame(Hidden, Form.BtnShow.Image)
        Form.BtnShow.PerformClick()
        Assert.Equal("•"c, Form.TxtToken.PasswordChar)
    End Sub

    <Fact>
    Public Sub HideKeepsTheProgramWatching()
        Form.BtnClose.PerformClick()
        Assert.False(Form.Visible)
        Form.Show()
        Form.Close()
        Assert.False(Form.Visible)
        Assert.False(Form.IsDisposed)
        ' The row has only an index and no request_id, so an error tells that the timer still runs
        ' while the window is hidden.
        DropCsv("late.csv", "index=1")
        Assert.StartsWith("Error: ", AwaitTimer(Form))
        Assert.Single(Directory.GetFiles(FailFolder, "* late.csv"))
    End Sub

    <Fact>
    Public Sub CloseRemovesOnlyFilesCreatedOverSevenDaysAgo()
        ' Both log names carry old dates, but only the file times differ, so clean-up goes by file
        ' time, not by name.
        Dim Old = {$"{OrderFolder}old.Printed.json", $"{OrderFolder}old.pdf", $"{LogFolder}01 01 2020.log"}
        Dim Recent = {$"{OrderFolder}new.Printed.json", $"{LogFolder}02 01 2020.log"}
        For Each Path In Old.Concat(Recent)
            File.WriteAllText(Path, "{}")
        Next
        For Each Path In Old
            ' Under Mono a file's creation time follows its last write time.
            File.SetCreationTime(Path, Today.AddDays(-8))
            File.SetLastWriteTime(Path, Today.AddDays(-8))
        Next
        ' A file exactly seven days old is kept, so only files older than seven days are removed.
        File.SetCreationTime(Recent(0), Today.AddDays(-7))
        File.SetLastWriteTime(Recent(0), Today.AddDays(-7))
        Form.Close()
        Assert.All(Old, Sub(Path) Assert.False(File.Exists(Path), Path))
        Assert.All(Recent, Sub(Path) Assert.True(File.Exists(Path), Path))
    End Sub

End Class
