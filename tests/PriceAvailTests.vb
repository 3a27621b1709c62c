Imports System.ServiceModel

<Collection("Store")>
Public Class PriceAvailTests
    Private ReadOnly hosts As Hosts

    Public Sub New(hosts As Hosts)
        Me.hosts = hosts
    End Sub

    Private Shared Function Request(dealer As String, ParamArray parts() As String) As MI_IE40_PartPriceAvail_INRequest
        Return New MI_IE40_PartPriceAvail_INRequest(New DT_IE40_PART_LIST_REQ_MSG With {
            .Login = New DT_IE40_LOGIN With {.UserId = "web"},
            .PartList = New DT_IE40_PART_LIST_REQ With {.DealerID = dealer, .CustomerID = "C1001",
                .Part = parts.Select(Function(p) New DT_IE40_PART_REQ With {.PartNum = p}).ToArray()}})
    End Function

    <Fact>
    Public Sub PriceAndAvailabilityOfAStockedPart()
        Dim res = New GetEPartPriceAvail().MI_IE40_PartPriceAvail_IN(Request("10001", "BRK-100")).MT_IE40_PART_LIST_RES
        Assert.Equal("0", res.Status.RetCo)
        Dim part = res.PartList.Part.Single()
        Assert.Equal("Front brake pad set", part.PartDescr)
        Assert.Equal("45.50", part.NetPrice)
        Assert.Equal("USD", part.Currency)
        Assert.Equal("EA", part.Unit)
        Assert.Equal("1", part.StdPck)
    End Sub

    <Fact>
    Public Sub GeneratedClientCallsTheHostedService()
        Dim client As New MI_IE40_PartPriceAvail_INClient(New BasicHttpBinding(), New EndpointAddress(System.Configuration.ConfigurationManager.AppSettings("PriceAvailAddress")))
        Dim res = client.MI_IE40_PartPriceAvail_IN(Request("10001", "BRK-100")).MT_IE40_PART_LIST_RES
        client.Close()
        Assert.Equal("0", res.Status.RetCo)
        Assert.Equal("45.50", res.PartList.Part.Single().NetPrice)
    End Sub
End Class
