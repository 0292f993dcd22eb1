''' <summary>
''' Defines the value types that mirror the shipping API's request, response and stored record JSON,
''' whose field names match the JSON keys read and written by the serializer. APIRecord bundles a
''' request, a response and an error with status data, and fills them from JSON strings. The New
''' functions return zeroed structures whose lists are created up front.
''' </summary>
Module Structures

#Region "Structures"
    ''' <summary>
    ''' Characters trimmed from the end of Name, so blank address parts leave no dangling separator.
    ''' </summary>
    Private EndChrs() As Char = {",", " "}

    Structure Request
        Dim index As Integer
        Dim request_id As Integer

        Dim format_address_default As Boolean
        Dim shipment As Shipment
    End Structure

    ''' <summary>
    ''' One stored record; WriteRecord names its file from Guid and Status.
    ''' </summary>
    Structure APIRecord
        Dim Guid As String
        Dim Stored As Date
        Dim Status As String
        Dim Message As String

        Dim Request As Request
        Dim Response As Response
        ''' <summary>
        ''' Holds the untyped error JSON; the general deserializer yields a dictionary for a JSON
        ''' object.
        ''' </summary>
        Dim [Error] As Dictionary(Of String, Object)
        Sub AddRequest(Json As String)
            Request = DeSerialize(Of Request)(Json)
        End Sub
        Sub AddResponse(Json As String)
            Response = DeSerialize(Of Response)(Json)
        End Sub
        Sub AddError(Json As String)
            [Error] = DeSerialize(Json)
        End Sub

        ReadOnly Property Name As String
            Get
                ' Example: address_1 "1 Mill Lane" with an empty postcode gives "1 Mill Lane, ",
                ' which is trimmed to "1 Mill Lane"; when both are empty the name is empty.
                Return $"{Request.shipment.ship_to.address_1}, {Request.shipment.ship_to.postcode}".TrimEnd(EndChrs)
            End Get
        End Property
    End Structure

    Structure Response
        Dim uri As String
        Dim key As String
        Dim type As String
        Dim request_id As String
        Dim tracking_codes() As String
        Dim pngs() As String

    End Structure

    Structure Shipment
        Dim label_size As String
        Dim label_format As String
        Dim generate_invoice As Boolean
        Dim generate_packing_slip As Boolean
        Dim collection_date As String
        Dim reference As String
        Dim delivery_instructions As String
        Dim smart_shipping_group As String
        Dim shipping_charge As Double
        Dim requested_shipping_service As String
        Dim ship_from As ShipFrom
        Dim ship_to As ShipTo
        ''' <summary>
        ''' Structures copy by value, but this list is a reference, so a copied Shipment shares its
        ''' parcels with the original.
        ''' </summary>
        Dim parcels As List(Of Parcel)
    End Structure

    Structure ShipFrom
        Dim name As String
        Dim phone As String
        Dim email As String
        Dim company_name As String
        Dim address_1 As String
        Dim address_2 As String
        Dim address_3 As String
        Dim city As String
        Dim postcode As String
        Dim county As String
        Dim country_iso As String
        Dim company_id As String
        Dim tax_id As String
        Dim eori_id As String
        Dim ioss_number As String
    End Structure

    Structure ShipTo
        Dim name As String
        Dim phone As String
        Dim email As String
        Dim company_name As String
        Dim address_1 As String
        Dim address_2 As String
        Dim address_3 As String
        Dim address_keywords As String
        Dim city As String
        Dim county As String
        Dim postcode As String
        Dim country_iso As String
    End Structure

    Structure Parcel
        Dim index As Integer
        Dim dim_width As Integer
        Dim dim_height As Integer
        Dim dim_length As Integer
        Dim dim_unit As String
        Dim items As List(Of Item)
    End Structure

    Structure Item
        Dim index As Integer
        Dim description As String
        Dim origin_country As String
        Dim quantity As Integer
        Dim value As Integer
        Dim value_currency As String
        Dim weight As Double
        Dim weight_unit As String
        Dim sku As String
        Dim hs_code As String
    End Structure

    ''' <summary>
    ''' Starts a request with the default collection date and an empty parcel list, so parcels can
    ''' be added without a null check; all other fields are zero or Nothing.
    ''' </summary>
    Function NewRequest() As Request
        NewRequest = Nothing
        NewRequest.shipment.collection_date = DefaultCollect
        NewRequest.shipment.parcels = New List(Of Parcel)
    End Function

    ''' <summary>
    ''' Creates an empty item list for the same reason.
    ''' </summary>
    Function NewParcel() As Parcel
        NewParcel = Nothing
        NewParcel.items = New List(Of Item)
    End Function

    Function NewItem() As Item
        NewItem = Nothing
    End Function

#End Region

End Module
