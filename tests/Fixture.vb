Imports System.Configuration
Imports System.ServiceModel

' Runs what the services reach on this machine: the order-status receiver, and GetEPartPriceAvail
' hosted for its generated client. All tests share the ERP stand-in's one store, so they run in turn.
Public Class Hosts
    Implements IDisposable

    Public ReadOnly Receiver As New OrderStatusReceiver.OrderStatusReceiver(CInt(ConfigurationManager.AppSettings("ReceiverPort")), "ecomuser", "ecompass")
    Public ReadOnly PriceAvail As New ServiceHost(GetType(GetEPartPriceAvail))

    Public Sub New()
        InitialiseService.AppInitialize()
        Receiver.Start()
        PriceAvail.AddServiceEndpoint(GetType(MI_IE40_PartPriceAvail_IN), New BasicHttpBinding(), ConfigurationManager.AppSettings("PriceAvailAddress"))
        PriceAvail.Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        PriceAvail.Close()
        Receiver.Stop()
    End Sub
End Class

<CollectionDefinition("Store")>
Public Class StoreCollection
    Implements ICollectionFixture(Of Hosts)
End Class
