' Turns a CSV file of shipping requests into queued API records. ParseFile drives the flow.
' GetOrderList opens the file, and GetHeaderMap reads and checks the header row. MapColumns then
' folds each data row into the current Request, starting a new one when the index column rises, so
' one order can span many rows of parcels and items. WriteOrderList serializes each collected
' Request and writes it as a queued record. HeaderMap and OrderList are module-level state that is
' cleared at the start of each file.
Imports ExcelDataReader

Module FileParser

    'Define the parameters for the API - Talvonor's standards are usally fine here
    Friend DefaultCollect As String
    ''' <summary>
    ''' Applied as label_size to every request in WriteOrderList.
    ''' </summary>
    Friend LabelSize As String = "6x4"
    ''' <summary>
    ''' Split with no separator breaks this on whitespace, and every name must appear in the
    ''' lowercased header row or GetHeaderMap throws. collection_date is mapped by MapColumns but is
    ''' not required.
    ''' </summary>
    Private RequiredFields As String = "index request_id format_address_default generate_invoice generate_packing_slip reference delivery_instructions smart_shipping_group shipping_charge requested_shipping_service ship_from.name ship_from.phone ship_from.email ship_from.company_name ship_from.address_1 ship_from.address_2 ship_from.address_3 ship_from.city ship_from.postcode ship_from.county ship_from.country_iso ship_from.company_id ship_from.tax_id ship_from.eori_id ship_from.ioss_number ship_to.name ship_to.phone ship_to.email ship_to.company_name ship_to.address_1 ship_to.address_2 ship_to.address_3 ship_to.address_keywords ship_to.city ship_to.county ship_to.postcode ship_to.country_iso parcel.index parcel.dim_width parcel.dim_height parcel.dim_length parcel.dim_unit item.index item.description item.origin_country item.quantity item.value item.value_currency item.weight item.weight_unit item.sku item.hs_code"
    ''' <summary>
    ''' Entry i holds the lowercased header of column i, so MapColumns finds a cell's field by its
    ''' column position.
    ''' </summary>
    Private HeaderMap As New List(Of String)
    ''' <summary>
    ''' Requests built from the current file; cleared in GetOrderList and read by WriteOrderList and
    ''' by the success log in ParseFile.
    ''' </summary>
    Private OrderList As New List(Of Request)

    ' Create a count of headers and their index in the actual file.
    Private Sub GetHeaderMap(ByVal Reader As IExcelDataReader)
        ' Cleared first so headers from a previously parsed file don't shift the column positions.
        HeaderMap.Clear()
        'Read the frst line and return it as the header line..
        Reader.Read()

        ' Lowercasing makes header matching case-insensitive, so Ship_To.City matches
        ' ship_to.city.
        For i As Integer = 0 To Reader.FieldCount - 1
            ' Create the list header map
            HeaderMap.Add(Reader.GetString(i).ToLower)
        Next
        For Each Field As String In RequiredFields.Split
            ' Checked after the whole row is stored, so extra columns and any column order are
            ' allowed; the first missing name raises the exception that ParseFile catches.
            If Not HeaderMap.Contains(Field) Then Throw New ArgumentException(String.Format("Header field {0} is required", Field))
        Next
    End Sub

    'Piece together the Structures.Request from the various Structures.requests within the file, and also the parcels and items
    Private Sub GetOrderList(ByVal Path As String)
        OrderList.Clear()
        Using FileStream As IO.FileStream = IO.File.OpenRead(Path)
            Using Reader As IExcelDataReader = ExcelReaderFactory.CreateCsvReader(FileStream)
                GetHeaderMap(Reader)
                Dim Order As Request = NewRequest()

                While Reader.Read
                    ' Order is passed ByRef because MapColumns replaces it with a fresh request
                    ' when a new index starts; without ByRef the new request would not reach this
                    ' loop or the final flush.
                    MapColumns(Reader, Order)
                End While
                ' The last order has no following index to flush it, so it is added here. A file
                ' with only a header row gives no request: each data row adds a parcel to its order.
                If Order.shipment.parcels.Count > 0 Then OrderList.Add(Order)
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Current local time with no time zone, used to refresh DefaultCollect.
    ''' </summary>
    Private Function ISODate() As String
        Return Now.ToString("yyyy-MM-ddTHH:mm:ss")
    End Function

    ''' <summary>
    ''' Clamps a parsed date to no earlier than today: a past date becomes today at 00:00:00, and a
    ''' future one keeps its date and time. An unparseable value is logged and also becomes today at
    ''' midnight.
    ''' </summary>
    Private Function ISODate(ByVal Value As String) As String
        Dim Result As Date
        Try
            Result = Date.Parse(Value)
            ' Only the date parts are compared, so an earlier time on today's date is kept as
            ' given.
            If Result.Date < Today Then Result = Today
        Catch ex As Exception
            HandleException("Date parsing error", ex)
            Result = Today
        End Try
        Return Result.ToString("yyyy-MM-ddTHH:mm:ss")
    End Function

    ''' <summary>
    ''' Each call handles one data row. It may close the current order, then copies every non-empty
    ''' cell onto the order, a new Parcel or a new Item, and finally decides whether that parcel and
    ''' item are new or belong to the last ones.
    ''' </summary>
    Private Sub MapColumns(ByVal Reader As IExcelDataReader, ByRef Order As Request)
        Dim Parcel As Parcel = NewParcel()
        Dim Item As Item = NewItem()
        Dim Str As String

        ' Make sure we have an index > 0 before we consider anything
        ' Each time we hit an Structures.Request, add the previous Structures.Request to the Structures.Requestlist and start again.
        ' The index column is read first, so the row's other columns go to the new request wherever it stands.
        Str = Reader.GetString(HeaderMap.IndexOf("index"))
        ' A non-empty index greater than the current order's index closes that order into
        ' OrderList and starts a new request. Order.index > 0 skips this on the first row, where
        ' the index is only set in the loop below. Rows with a blank or equal index continue the
        ' same order, so indexes 1, 1, 2 give one order of two rows and one of a single row.
        If Str > "" AndAlso Order.index > 0 Then If Str > Order.index Then OrderList.Add(Order) : Order = NewRequest()

        For i As Integer = 0 To Reader.FieldCount - 1
            Str = Reader.GetString(i)
            ' Blank cells are skipped, so values set by an earlier row of the same order stay, and
            ' a later non-empty value overwrites them. Headers with no matching Case are ignored.
            If Str > "" Then
                Select Case HeaderMap(i)
                    Case "index"
                        Order.index = Str
                    Case "format_address_default" : Order.format_address_default = Str
                    Case "request_id" : Order.request_id = Str
                    Case "generate_invoice" : Order.shipment.generate_invoice = Str
                    Case "generate_packing_slip" : Order.shipment.generate_packing_slip = Str
                    ' Passed through ISODate, so a past collection date is moved to today.
                    Case "collection_date" : Order.shipment.collection_date = ISODate(Str)
                    Case "reference" : Order.shipment.reference = Str
                    Case "delivery_instructions" : Order.shipment.delivery_instructions = Str
                    Case "smart_shipping_group" : Order.shipment.smart_shipping_group = Str
                    Case "shipping_charge" : Order.shipment.shipping_charge = Str
                    Case "requested_shipping_service" : Order.shipment.requested_shipping_service = Str

                    Case "ship_from.name" : Order.shipment.ship_from.name = Str
                    Case "ship_from.phone" : Order.shipment.ship_from.phone = Str
                    Case "ship_from.email" : Order.shipment.ship_from.email = Str
                    Case "ship_from.company_name" : Order.shipment.ship_from.company_name = Str
                    Case "ship_from.address_1" : Order.shipment.ship_from.address_1 = Str
                    Case "ship_from.address_2" : Order.shipment.ship_from.address_2 = Str
                    Case "ship_from.address_3" : Order.shipment.ship_from.address_3 = Str
                    Case "ship_from.city" : Order.shipment.ship_from.city = Str
                    Case "ship_from.postcode" : Order.shipment.ship_from.postcode = Str
                    Case "ship_from.county" : Order.shipment.ship_from.county = Str
                    Case "ship_from.country_iso" : Order.shipment.ship_from.country_iso = Str
                    Case "ship_from.company_id" : Order.shipment.ship_from.company_id = Str
                    Case "ship_from.tax_id" : Order.shipment.ship_from.tax_id = Str
                    Case "ship_from.eori_id" : Order.shipment.ship_from.eori_id = Str
                    Case "ship_from.ioss_number" : Order.shipment.ship_from.ioss_number = Str

                    Case "ship_to.name" : Order.shipment.ship_to.name = Str
                    Case "ship_to.phone" : Order.shipment.ship_to.phone = Str
                    Case "ship_to.email" : Order.shipment.ship_to.email = Str
                    Case "ship_to.company_name" : Order.shipment.ship_to.company_name = Str
                    Case "ship_to.address_1" : Order.shipment.ship_to.address_1 = Str
                    Case "ship_to.address_2" : Order.shipment.ship_to.address_2 = Str
                    Case "ship_to.address_3" : Order.shipment.ship_to.address_3 = Str
                    Case "ship_to.address_keywords" : Order.shipment.ship_to.address_keywords = Str
                    Case "ship_to.city" : Order.shipment.ship_to.city = Str
                    Case "ship_to.county" : Order.shipment.ship_to.county = Str
                    Case "ship_to.postcode" : Order.shipment.ship_to.postcode = Str
                    Case "ship_to.country_iso" : Order.shipment.ship_to.country_iso = Str

                    Case "parcel.index" : Parcel.index = Str
                    Case "parcel.dim_width" : Parcel.dim_width = Str
                    Case "parcel.dim_height" : Parcel.dim_height = Str
                    Case "parcel.dim_length" : Parcel.dim_length = Str
                    Case "parcel.dim_unit" : Parcel.dim_unit = Str

                    Case "item.index" : Item.index = Str
                    Case "item.description" : Item.description = Str
                    Case "item.origin_country" : Item.origin_country = Str
                    Case "item.quantity" : Item.quantity = Str
                    Case "item.value" : Item.value = Str
                    Case "item.value_currency" : Item.value_currency = Str
                    Case "item.weight" : Item.weight = Str
                    Case "item.weight_unit" : Item.weight_unit = Str
                    Case "item.sku" : Item.sku = Str
                    Case "item.hs_code" : Item.hs_code = Str

                End Select
            End If
        Next
        ' A parcel index above the last parcel's starts a new parcel. Otherwise this row's parcel
        ' columns are dropped and its item goes to the last parcel. For example, parcel.index 1,
        ' 1, 2 gives two parcels, the first fed by two rows.
        If Order.shipment.parcels.Count = 0 OrElse Parcel.index > Order.shipment.parcels.Last.index Then
            Order.shipment.parcels.Add(Parcel)
        End If

        ' The same rule applies to items within the last parcel, which is the one just added when
        ' the parcel was new. An item index not above the last item's discards this row's item
        ' columns.
        If Order.shipment.parcels.Last.items.Count = 0 OrElse Item.index > Order.shipment.parcels.Last.items.Last.index Then
            Order.shipment.parcels.Last.items.Add(Item)
        End If
    End Sub

    Public Sub ParseFile(ByVal Path As String)
        Dim Filename As String = IO.Path.GetFileName(Path)

        Try

            ' Refreshed on every call, so it holds the time this parse started.
            DefaultCollect = ISODate()
            ' Any exception, including a missing header, jumps to the Catch and the file goes to
            ' FailFolder. If it can't be moved there, it stays for a later tick.
            GetOrderList(Path)
            ' Records are written before the file is moved, so an exception from the move below
            ' sends the file to FailFolder after its requests have already been queued.
            WriteOrderList()

            ' ParseFolder and FailFolder are joined to the timestamp and name with no separator
            ' added, so they must end with one.
            IO.File.Move(Path, $"{ParseFolder}{Now:dd-MM-yy hh.mm.ss} {Filename}")
            LogEvent("Parse success", $"Parsed {OrderList.Count} records from {IO.Path.GetFileName(Path)}")

        Catch ex As Exception
            Try
                IO.File.Move(Path, $"{FailFolder}{Now:dd-MM-yy hh.mm.ss} {Filename}")
            Catch MoveEx As Exception
                HandleException("Move error", MoveEx)
            End Try
            ' The move is tried before the parse error is logged, and a move failure is logged
            ' separately, so the original exception is still reported.
            HandleException("Parse error", ex)
        Finally
            ' Runs whether the parse succeeded or failed.
            UpdateUIView()
        End Try
    End Sub

    Private Sub WriteOrderList()
        ' Each request gets the module's LabelSize and the PDF format before serialization, so the
        ' JSON includes them.
        For Each Order As Request In OrderList

            ' Although the format is consistent we leave the option open to specify To and From formatting.
            Order.shipment.label_size = LabelSize
            Order.shipment.label_format = "PDF"

            Dim Json = Support.Serialize(Order)
            Dim Record As New APIRecord

            With Record
                ' The Guid is computed from the serialized JSON, so it depends on the label
                ' settings set just above.
                .Guid = MD5(Json, False)
                .AddRequest(Json)
                .Status = "Queued"
                .Message = "Waiting for label to be created..."
                WriteRecord(Record)
            End With
        Next
    End Sub

End Module
