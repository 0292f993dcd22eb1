''' <summary>
''' The import of a dropped CSV through the timer, the label API stand-in and the printer stand-in,
''' and the reprint, the views and the credential test that rest on it.
''' </summary>
Public Class ImportTests
    Implements IDisposable

    Private Server As New LabelApi.LabelServer
    Private Form As MainFrm

    Public Sub New()
        ' It starts with the port, user and token that OpenMain writes to the registry, so the
        ' window's stored credentials match what this label API accepts.
        Server.Start(Port, APIUser, APIToken)
        Form = OpenMain()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMain(Form)
        Server.Stop()
    End Sub

    ''' <summary>
    ''' Drops the CSV and waits for the timer to report the end of its import.
    ''' </summary>
    Private Function Import(ParamArray Rows As String()) As String
        ' AwaitTimer waits for a balloon text that starts with Success or Error, so clearing it
        ' first keeps an earlier import's message from ending the wait at once.
        Form.NotIcon.BalloonTipText = ""
        DropCsv("orders.csv", Rows)
        Return AwaitTimer(Form)
    End Function

    <Fact>
    Public Sub ImportCreatesAndPrintsALabelPerOrder()
        ' PrinterJobs first waits until lpstat lists no pending jobs, so this snapshot lets the
        ' final check count only the jobs this import sends.
        Dim Jobs = PrinterJobs()
        Assert.Equal("Success: 2 labels created and printed", Import(Order(1, "Ann Archer", "1 Long Road"), Order(2, "Ben Baker", "2 Short Street")))

        Dim Printed = Records("*.Printed.json")
        Assert.Equal(2, Printed.Count)
        Assert.All(Printed, Sub(Record)
                                Assert.StartsWith($"http://127.0.0.1:{Port}/labels/", Record.Response.uri)
                                Assert.Single(Record.Response.tracking_codes)
                                Assert.True(File.Exists($"{OrderFolder}{Record.Guid}.pdf"))
                            End Sub)
        ' The parsed CSV moves to ParseFolder under a prefix before its name, and nothing is left
        ' in BaseFolder to be read again on the next tick.
        Assert.Single(Directory.GetFiles(ParseFolder, "* orders.csv"))
        Assert.Empty(Directory.GetFiles(BaseFolder, "*.csv"))
        Assert.Contains("Parse success", File.ReadAllText($"{LogFolder}{Today:dd MM yyyy}.log"))
        ' PrinterPages gives 0 for a PDF still being written, so WaitFor keeps polling until the
        ' new jobs add up to exactly two pages.
        WaitFor(Function() PrinterJobs.Except(Jobs).Sum(AddressOf PrinterPages) = 2)
    End Sub

    <Fact>
    Public Sub ParseGroupsParcelsAndItemsAndFillsTheRequest()
        ' Three rows share index 1 and form one order: parcel 1 has items 1 and 2, and parcel 2
        ' has item 1, so the expected item counts are {2, 1}.
        DropCsv("orders.csv", Order(1, "Ann Archer", "1 Long Road"), Order(1, "", "", "", 1, 2), Order(1, "", "", "", 2, 1), Order(2, "Ben Baker", "2 Short Street"))
        ' Calling the parser directly skips the timer's sending and printing, so the records stay
        ' Queued.
        FileParser.ParseFile($"{BaseFolder}orders.csv")

        ' Directory.GetFiles gives no set order, so the records are sorted by their request index.
        Dim Queued = Records().OrderBy(Function(Record) Record.Request.index).ToList
        Assert.Equal(2, Queued.Count)
        Dim Shipment = Queued(0).Request.shipment
        Assert.Equal({2, 1}, Shipment.parcels.Select(Function(Parcel) Parcel.items.Count))
        Assert.Equal("Ann Archer", Shipment.ship_to.name)
        Assert.Equal(4.5, Shipment.shipping_charge)
        ' The CSV leaves collection_date blank, yet the request carries a full date and time, so
        ' the parser fills it in.
        Assert.Matches("^\d{4}-\d\d-\d\dT\d\d:\d\d:\d\d$", Shipment.collection_date)
        Assert.Equal("Queued", Queued(1).Status)
        Assert.Single(Queued(1).Request.shipment.parcels)
    End Sub

    <Fact>
    Public Sub IndexColumnAfterTheOthersStillStartsItsOrder()
        Dim Path = DropCsv("orders.csv", Order(1, "Ann Archer", "1 Long Road"), Order(2, "Ben Baker", "2 Short Street"))
        ' This moves the first field of every line, header included, to the end:
        ' "index,request_id,…" becomes "request_id,…,index".
        File.WriteAllLines(Path, File.ReadAllLines(Path).Select(Function(Line) Line.Substring(Line.IndexOf(",") + 1) & "," & Line.Split(","c)(0)))
        FileParser.ParseFile(Path)
        Assert.Equal({"1 Ann Archer", "2 Ben Baker"}, Records().Select(Function(Record) $"{Record.Request.index} {Record.Request.shipment.ship_to.name}").OrderBy(Function(Text) Text))
    End Sub

    <Fact>
    Public Sub CsvWithoutAHeaderFieldGoesToFailedCsv()
        ' The file is written by hand rather than with DropCsv, so its header lacks request_id,
        ' and the timer picks it up.
        File.WriteAllText($"{BaseFolder}bad.csv", "index,reference" & vbCrLf & "1,REF1" & vbCrLf)
        Assert.Equal("Error: Header field request_id is required", AwaitTimer(Form))
        Assert.Single(Directory.GetFiles(FailFolder, "* bad.csv"))
        Assert.Empty(Records())
    End Sub

    <Fact>
    Public Sub RefusedOrderEndsAsAnErrorRecordInTheRecordsView()
        ' The second order has an empty postcode and is refused, yet the run still succeeds and
        ' counts only the one printed label.
        Assert.Equal("Success: 1 labels created and printed", Import(Order(1, "Ann Archer", "1 Long Road"), Order(2, "Ben Baker", "2 Short Street", "")))

        Dim Failed = Records("*.Error.json").Single
        Assert.Equal("ship_to.postcode is required", Failed.Error.Values(0))
        Dim Html = Form.WebView.Document.Body.InnerHtml
        ' Split gives one piece more than there are matches, so 2 means one table row for each of
        ' the two records.
        Assert.Equal(2, Split(Html, "<tr><td>").Length - 1)
        Assert.Contains("ship_to.postcode is required", Html)
        Assert.Contains("Printed</td><td>Label printed: 1 Long Road, AB1 2CD", Html)
        ' Only the printed record gets a PDF button, while both records get a View button.
        Assert.Equal(1, Split(Html, ">PDF</button>").Length - 1)
        Assert.Equal(2, Split(Html, ">View</button>").Length - 1)
    End Sub

    <Fact>
    Public Sub UnreachableApiSendsTheCsvToFailedCsv()
        Server.Stop()
        Assert.StartsWith("Error: ", Import(Order(1, "Ann Archer", "1 Long Road")))
        Assert.Single(Directory.GetFiles(FailFolder, "* orders.csv"))
        Assert.Empty(Records())

        ' A CSV that can't be moved to Failed CSV stays for a later tick, and the timer goes on.
        Directory.Delete(FailFolder, True)
        ' The first CSV was moved away, so a fresh one with the same name is dropped.
        Assert.StartsWith("Error: ", Import(Order(1, "Ann Archer", "1 Long Road")))
        Assert.True(File.Exists($"{BaseFolder}orders.csv"))
    End Sub

    <Fact>
    Public Sub LabelThatCannotBeHadEndsAsError()
        ' A hand-made Created record whose label address names a file that no import produced.
        Dim Record As New APIRecord With {.Guid = "missing", .Status = "Created"}
        Record.Response.uri = $"http://127.0.0.1:{Port}/labels/missing.pdf"
        WriteRecord(Record)
        PrintLabels.Print()
        Assert.Equal(0, PrintCount)
        Assert.Equal("Error", Records().Single.Status)
    End Sub

    <Fact>
    Public Sub RenamedRecordIsReprintedByTheTimer()
        Import(Order(1, "Ann Archer", "1 Long Road"))
        Dim Jobs = PrinterJobs()
        Dim Printed = Directory.GetFiles(OrderFolder, "*.Printed.json").Single
        ' Renaming the status part of the file name to "reprint" is what makes the timer print it
        ' again.
        File.Move(Printed, Printed.Replace(".Printed.json", ".reprint.json"))

        ' AwaitTimer is called directly here, so the balloon is cleared as in Import.
        Form.NotIcon.BalloonTipText = ""
        Assert.Equal("Success: 1 labels reprinted", AwaitTimer(Form))
        Assert.Equal("Reprinted", Records().Single.Status)
        WaitFor(Function() PrinterJobs.Except(Jobs).Sum(AddressOf PrinterPages) = 1)
    End Sub

    <Fact>
    Public Sub TestButtonReportsWhetherTheCredentialsAreAuthorised()
        ' The dialog is modal and PerformClick blocks until it closes, so its answering timer must
        ' already be running.
        Dim Message = AnswerDialog(Of MessageFrm)(Function(Msg) Msg.LblText.Text)
        Form.BtnTest.PerformClick()
        WaitFor(Function() Message() IsNot Nothing)
        Assert.Equal("Success: API user credentials are authorised", Message())

        Form.TxtToken.Text = "wrong"
        ' Each AnswerDialog timer stops after one dialog, so the second dialog needs a new one.
        Message = AnswerDialog(Of MessageFrm)(Function(Msg) Msg.LblText.Text)
        Form.BtnTest.PerformClick()
        WaitFor(Function() Message() IsNot Nothing)
        Assert.StartsWith("Failed: ", Message())
        ' The dialogs disabled the window, which reloads its page under Mono.
        Assert.Contains("<table", Form.WebView.Document.Body.InnerHtml)
    End Sub

    <Fact>
    Public Sub LogViewShowsTheDaysLinesNewestFirst()
        ' One order is refused, so the day's log holds both success and error lines.
        Import(Order(1, "Ann Archer", "1 Long Road"), Order(2, "Ben Baker", "2 Short Street", ""))
        Dim Lines = File.ReadAllLines($"{LogFolder}{Today:dd MM yyyy}.log")
        Form.BoxView.Text = $"Log {Today:dd MM yyyy}"
        Form.ShowActiveView()
        Dim Html = Form.WebView.Document.Body.InnerHtml
        ' The page has one "<tr>" more than the log has lines, besides the extra piece that Split
        ' always gives.
        Assert.Equal(Lines.Length, Split(Html, "<tr>").Length - 2)
        ' The third tab-separated field of the last line appears before that of the first, which
        ' shows the newest entry first.
        Assert.True(Html.IndexOf(Lines.Last.Split(vbTab)(2)) < Html.IndexOf(Lines.First.Split(vbTab)(2)))
    End Sub

    <Fact>
    Public Sub ViewButtonOpensTheRecordsJson()
        Import(Order(1, "Ann Archer", "1 Long Road"))
        ' The View button's element id is the JSON file's full path, so FullName gives the id to
        ' look up.
        Dim Path = New FileInfo(Directory.GetFiles(OrderFolder, "*.Printed.json").Single).FullName
        Dim Copied = AnswerDialog(Of ViewFrm)(Function(View)
                                                  View.BtnCopy.PerformClick()
                                                  Return Clipboard.GetText
                                              End Function)
        Form.WebView.Document.GetElementById(Path).RaiseEvent("onclick")
        WaitFor(Function() Copied() IsNot Nothing)
        Assert.Equal(File.ReadAllText(Path), Copied())
    End Sub

End Class
