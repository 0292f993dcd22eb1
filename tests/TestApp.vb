Imports System.Reflection
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the program's main window as My.Application does, with the stand-ins of stubs/, and drives
''' it as a user would: the run's HOME is a temporary folder, so BaseFolder lies inside it.
''' </summary>
Friend Module TestApp

    Friend Const APIUser As String = "tester"
    Friend Const APIToken As String = "secret-token"
    Friend Const Port As Integer = 18085

    Private Header As String() = ("index request_id format_address_default generate_invoice generate_packing_slip reference delivery_instructions smart_shipping_group shipping_charge requested_shipping_service collection_date " &
        "ship_from.name ship_from.phone ship_from.email ship_from.company_name ship_from.address_1 ship_from.address_2 ship_from.address_3 ship_from.city ship_from.postcode ship_from.county ship_from.country_iso ship_from.company_id ship_from.tax_id ship_from.eori_id ship_from.ioss_number " &
        "ship_to.name ship_to.phone ship_to.email ship_to.company_name ship_to.address_1 ship_to.address_2 ship_to.address_3 ship_to.address_keywords ship_to.city ship_to.county ship_to.postcode ship_to.country_iso " &
        "parcel.index parcel.dim_width parcel.dim_height parcel.dim_length parcel.dim_unit item.index item.description item.origin_country item.quantity item.value item.value_currency item.weight item.weight_unit item.sku item.hs_code").Split

    ''' <summary>
    ''' Empties the base folder and the stored settings, then shows a new main window with the
    ''' stand-in API's user and token, the "Labels" printer and the 6x4 size stored.
    ''' </summary>
    Function OpenMain() As MainFrm
        Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
        If Directory.Exists(BaseFolder) Then Directory.Delete(BaseFolder, True)
        Using Key = My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\MelteRio")
            Key.SetValue("User", APIUser)
            Key.SetValue("Token", APIToken)
            Key.SetValue("Printer", "Labels")
            Key.SetValue("Size", "6x4")
            Key.SetValue("API", $"http://127.0.0.1:{Port}/")
        End Using
        Dim Form As New MainFrm
        Form.Show()
        WaitFor(Function() Form.BoxView.Items.Count > 0)
        Return Form
    End Function

    ''' <summary>
    ''' Disposes the window, and the tray's balloon windows left open, without the FormClosing of a
    ''' user's close, so that the next window is the first open form again.
    ''' </summary>
    Sub CloseMain(Form As MainFrm)
        Form.Dispose()
        For Each Other In Application.OpenForms.Cast(Of Form).ToList
            Other.Dispose()
        Next
        Application.DoEvents()
    End Sub

    Sub WaitFor(Condition As Func(Of Boolean), Optional Seconds As Integer = 60)
        Dim Limit = Now.AddSeconds(Seconds)
        While Not Condition() AndAlso Now < Limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(Condition(), "Timed out")
    End Sub

    ''' <summary>
    ''' Waits until the timer has shown the end of its work in the status balloon and started again.
    ''' </summary>
    Function AwaitTimer(Form As MainFrm) As String
        Dim Tmr As Timer = Form.GetType.GetProperty("TmrCheck", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form)
        WaitFor(Function() (Form.NotIcon.BalloonTipText.StartsWith("Success") OrElse Form.NotIcon.BalloonTipText.StartsWith("Error")) AndAlso Tmr.Enabled)
        Return Form.NotIcon.BalloonTipText
    End Function

    Function CallPrivate(Target As Object, Name As String, ParamArray Args As Object()) As Object
        Return Target.GetType.GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, Args)
    End Function

    ''' <summary>
    ''' Drops a CSV into the base folder. Each row is "field=value|field=value"; the other fields of
    ''' the header stay blank.
    ''' </summary>
    Function DropCsv(Name As String, ParamArray Rows As String()) As String
        Dim Csv As New StringBuilder(String.Join(",", Header) & vbCrLf)
        For Each Row In Rows
            Dim Values = Row.Split("|"c).ToDictionary(Function(Pair) Pair.Split("="c)(0), Function(Pair) Pair.Split("="c)(1))
            Csv.Append(String.Join(",", Header.Select(Function(Field) If(Values.ContainsKey(Field), Values(Field), ""))) & vbCrLf)
        Next
        Dim Path = $"{BaseFolder}{Name}"
        File.WriteAllText(Path, Csv.ToString)
        Return Path
    End Function

    ''' <summary>
    ''' One order row: its index, reference, ship_to name and address, parcel and item index.
    ''' </summary>
    Function Order(Index As Integer, Name As String, Address As String, Optional Postcode As String = "AB1 2CD", Optional ParcelIndex As Integer = 1, Optional ItemIndex As Integer = 1) As String
        Return $"index={Index}|request_id={Index}|reference=REF{Index}|requested_shipping_service=Express|shipping_charge=4.5|ship_from.name=Warehouse|ship_from.address_1=1 Mill Lane|ship_from.postcode=ZZ9 9ZZ|ship_from.country_iso=GB|" &
            $"ship_to.name={Name}|ship_to.address_1={Address}|ship_to.city=Leeds|ship_to.postcode={Postcode}|ship_to.country_iso=GB|parcel.index={ParcelIndex}|parcel.dim_width=10|item.index={ItemIndex}|item.description=Book|item.quantity=1|item.weight=0.5"
    End Function

    ''' <summary>
    ''' The print jobs that reached the printer stand-in (stubs/printer.sh), one PDF each, once CUPS
    ''' has written every job sent to it, so that no earlier job lands among later ones.
    ''' </summary>
    Function PrinterJobs() As String()
        WaitFor(Function() Process.Start(New ProcessStartInfo("lpstat", "-o") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd = "")
        Return Directory.GetFiles("/var/spool/cups-pdf/Labels", "*.pdf")
    End Function

    Function PrinterPages(Job As String) As Integer
        Dim Info = Process.Start(New ProcessStartInfo("pdfinfo", $"""{Job}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' A job still being written has no page count yet.
        Return Val(Text.RegularExpressions.Regex.Match(Info.StandardOutput.ReadToEnd, "Pages:\s+(\d+)").Groups(1).Value)
    End Function

    Function Records(Optional Pattern As String = "*.json") As List(Of APIRecord)
        Return Directory.GetFiles(OrderFolder, Pattern).Select(Function(Path) ReadRecord(Path)).ToList
    End Function

    ''' <summary>
    ''' Starts a timer that reads and closes the next dialog of type T, so a modal window opened by
    ''' the program doesn't block the test.
    ''' </summary>
    Function AnswerDialog(Of T As Form)(Read As Func(Of T, String), Optional Button As String = "BtnNo") As Func(Of String)
        Dim Result As String = Nothing
        Dim Tmr As New Timer With {.Interval = 50}
        AddHandler Tmr.Tick, Sub()
                                 Dim Dialog = Application.OpenForms.OfType(Of T).FirstOrDefault
                                 If Dialog IsNot Nothing AndAlso Dialog.Visible Then
                                     Tmr.Stop()
                                     Result = Read(Dialog)
                                     Dialog.DialogResult = If(Button = "BtnYes", DialogResult.Yes, DialogResult.No)
                                 End If
                             End Sub
        Tmr.Start()
        Return Function() Result
    End Function

End Module
