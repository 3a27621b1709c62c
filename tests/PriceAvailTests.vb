Imports System.ServiceModel
Imports vIBE.UI.Models.Accounting
Imports vIBE.UI.Models.Shared

''' <summary>
''' No constructor takes Hosts, but the collection keeps these tests serial with the others. It also
''' keeps the PriceAvail host open for the generated-client test.
''' </summary>
<Collection("Store")>
Public Class PriceAvailTests

    ''' <summary>
    ''' Wraps the part numbers in one request for customer C1001, in the order given.
    ''' </summary>
    Private Shared Function Request(dealer As String, ParamArray parts() As String) As MI_IE40_PartPriceAvail_INRequest
        Return New MI_IE40_PartPriceAvail_INRequest(New DT_IE40_PART_LIST_REQ_MSG With {
            .Login = New DT_IE40_LOGIN With {.UserId = "web"},
            .PartList = New DT_IE40_PART_LIST_REQ With {.DealerID = dealer, .CustomerID = "C1001",
                .Part = parts.Select(Function(p) New DT_IE40_PART_REQ With {.PartNum = p}).ToArray()}})
    End Function

    ''' <summary>
    ''' Calls the service object in process and unwraps its response message.
    ''' </summary>
    Private Shared Function Ask(dealer As String, ParamArray parts() As String) As DT_IE40_PART_LIST_RES_MSG
        Return New GetEPartPriceAvail().MI_IE40_PartPriceAvail_IN(Request(dealer, parts)).MT_IE40_PART_LIST_RES
    End Function

    <Fact>
    Public Sub PriceAndAvailabilityOfAStockedPart()
        Dim res = Ask("10001", "SPK-400")
        Assert.Equal("0", res.Status.RetCo)
        Dim part = res.PartList.Part.Single()
        Assert.Equal("Iridium spark plug, box of 12", part.PartDescr)
        ' Prices come back as strings with two decimals.
        Assert.Equal("66.00", part.NetPrice)
        Assert.Equal("10", part.AvailQty)
        Assert.Equal("USD", part.Currency)
        Assert.Equal("BX", part.Unit)
        Assert.Equal("12", part.StdPck)
        ' Left Nothing for a found part. An unknown part gets "X".
        Assert.Null(part.isInvalidPart)
    End Sub

    <Fact>
    Public Sub CoreChargeAndSupersedingPart()
        Dim res = Ask("10001", "ALT-200")
        Assert.Equal("35.00", res.PartList.Part(0).CoreCharge)
        Assert.Equal("1", res.PartList.Part(0).StdPck)
        res = Ask("10001", "FLT-300")
        ' With no core charge the field is "0", not "0.00".
        Assert.Equal("0", res.PartList.Part(0).CoreCharge)
        Assert.Equal("FLT-200", res.PartList.Part(0).PartNum_Super)
        Assert.Equal("Oil filter", res.PartList.Part(0).PartDescr_Super)
    End Sub

    <Fact>
    Public Sub UnknownPartAndUnknownDealer()
        Dim part = Ask("10001", "NO-SUCH-PART").PartList.Part.Single()
        Assert.Equal("Part not found", part.PartDescr)
        Assert.Equal("X", part.isInvalidPart)
        ' An unknown dealer sets RetCo 1 and returns an empty part list.
        Dim res = Ask("99999", "BRK-100")
        Assert.Equal("1", res.Status.RetCo)
        Assert.Equal("Branch 99999 invalid.", res.Status.RetMsg)
        Assert.Empty(res.PartList.Part)
    End Sub

    <Fact>
    Public Sub SinglePartFoundBySearchOrImport()
        ' Not a master id: found by the search ignoring case, spaces and dashes.
        Dim part = Ask("10001", "blb55h7").PartList.Part.Single()
        Assert.Equal("Headlamp bulb 55 watt", part.PartDescr)
        ' Only the import catalogue holds it.
        part = Ask("10002", "CAT-777").PartList.Part.Single()
        ' Dealer 10002 is asked, and the part is found only in the import catalogue.
        Assert.Equal("Cabin air filter", part.PartDescr)
        ' The price is still formatted with two decimals.
        Assert.Equal("17.40", part.NetPrice)
    End Sub

    <Fact>
    Public Sub SeveralPartsAreMatchedPartByPart()
        Dim parts = Ask("10001", "brk100", "TRB-800", "NO-SUCH-PART").PartList.Part
        ' Each PartNum echoes the request as typed, so "brk100" stays lower case even though it
        ' matches BRK-100.
        Assert.Equal({"brk100", "TRB-800", "NO-SUCH-PART"}, parts.Select(Function(p) p.PartNum))
        Assert.Equal("Front brake pad set", parts(0).PartDescr)
        ' Stocked only at the other branch: reported with nothing on hand here.
        Assert.Equal("Turbocharger", parts(1).PartDescr)
        ' Stocked only at the other branch, so availability at MAIN is reported as zero.
        Assert.Equal("0", parts(1).AvailQty)
        Assert.Equal("X", parts(2).isInvalidPart)
    End Sub

    <Fact>
    Public Sub DoSearchPasses()
        Dim customer As New CustomerModel(1)
        Dim main As New BranchModel("MAIN")
        ' DoSearch fills found through this variable, and the asserts read it afterwards.
        Dim found As ProductModel = Nothing
        Dim total As Integer

        ' Stocked at the other branch only: taken from there and added to this warehouse.
        Helper.DoSearch(customer, main, Nothing, "TRB-800", found, New ProductSearchModel With {.Description = "TRB-800", .BranchIdSearch = "MAIN"}, total)
        ' The product is copied into MAIN with nothing on hand.
        Assert.Equal("MAIN", found.Branch)
        Assert.Equal(0, found.OnHandAvailableQuantity)
        ' The later quick search finds TRB-800 once at MAIN, which shows the product was really
        ' added to the warehouse.
        Dim rows = ProductSearchModel.GetProductQuickSearchDB(New ProductSearchModel With {.Description = "TRB-800", .BranchIdSearch = "MAIN"}, 0, 1, 499, total, "ProductID", "ASC", True)
        Assert.Equal("MAIN", rows.Single().Branch)

        ' A master part that no branch stocks: added to the warehouse, then loaded.
        found = Nothing
        Helper.DoSearch(customer, main, Nothing, "GSK-900", found, New ProductSearchModel With {.Description = "GSK-900"}, total)
        Assert.Equal("Valve cover gasket", found.Description)
        Assert.Equal("MAIN", ProductSearchModel.GetProductQuickSearchDB(New ProductSearchModel With {.Description = "GSK-900"}, 0, 1, 499, total, "ProductID", "ASC", True).Single().Branch)

        ' Neither in the search, the master nor the catalogue.
        found = Nothing
        Helper.DoSearch(customer, main, Nothing, "NO-SUCH-PART", found, New ProductSearchModel With {.Description = "NO-SUCH-PART"}, total)
        ' found stays Nothing when the part is found nowhere.
        Assert.Null(found)
    End Sub

    <Fact>
    Public Sub GeneratedClientCallsTheHostedService()
        ' Goes over HTTP to the host that Hosts opened at the configured address.
        Dim client As New MI_IE40_PartPriceAvail_INClient(New BasicHttpBinding(), New EndpointAddress(System.Configuration.ConfigurationManager.AppSettings("PriceAvailAddress")))
        Dim res = client.MI_IE40_PartPriceAvail_IN(Request("10001", "BRK-100")).MT_IE40_PART_LIST_RES
        client.Close()
        Assert.Equal("0", res.Status.RetCo)
        ' This is the 45.50 that the in-process calls are expected to give as well.
        Assert.Equal("45.50", res.PartList.Part.Single().NetPrice)
    End Sub

    <Fact>
    Public Sub RequestAndResponseAreLoggedAsXml()
        Dim req = Request("10001", "WPR-500")
        ' Call is needed to invoke a method on a New expression as a statement.
        Call New GetEPartPriceAvail().MI_IE40_PartPriceAvail_IN(req)
        Dim row = vIBE.DataStore.Current.Requests.Last()
        Assert.Equal("MI_IE40_PartPriceAvail_IN", row.MethodName)
        ' The logged request is XML that parses back into the request type.
        Assert.Equal("WPR-500", MI_IE40_PartPriceAvail_INRequest.FromXml(row.Request).MT_IE40_PART_LIST_REQ.PartList.Part(0).PartNum)
        Dim logged = MI_IE40_PartPriceAvail_INResponse.FromXml(row.Response).MT_IE40_PART_LIST_RES
        Assert.Equal("Success", logged.Status.RetMsg)
        ' The logged response also round-trips, keeping WPR-500's price.
        Assert.Equal("14.00", logged.PartList.Part(0).NetPrice)
    End Sub

    ' The service started in a domain of its own, under a connection string that ends with its
    ' catalogue named as Database and no closing semicolon.
    Public Class StartCall
        Inherits MarshalByRefObject

        ''' <summary>
        ''' Runs in the new domain, so the service starts there under that domain's configuration
        ''' file.
        ''' </summary>
        Public Function RetCo() As String
            Return Ask("10001", "BRK-100").Status.RetCo
        End Function
    End Class

    <Fact>
    Public Sub StartsWithTheCatalogueNamedLastAsDatabase()
        Dim config = IO.Path.GetTempFileName()
        ' The temporary configuration holds only this connection string.
        IO.File.WriteAllText(config, "<configuration><connectionStrings><add name=""vibe"" connectionString=""Data Source=SampleData.xml;Database=vibe"" /></connectionStrings></configuration>")
        ' ApplicationBase lets the test assembly load in the new domain, and ConfigurationFile
        ' points the domain at the temporary file.
        Dim domain = AppDomain.CreateDomain("Start", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config})
        Try
            Dim caller = CType(domain.CreateInstanceAndUnwrap(GetType(StartCall).Assembly.FullName, GetType(StartCall).FullName), StartCall)
            ' RetCo "0" shows that the service started and answered under that connection string.
            Assert.Equal("0", caller.RetCo())
        Finally
            ' The domain is unloaded first and the temporary file removed after it, both even when
            ' the assert fails.
            AppDomain.Unload(domain)
            IO.File.Delete(config)
        End Try
    End Sub
End Class
