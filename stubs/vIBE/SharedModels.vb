' Stand-in for the dealer ERP's model layer (shared models), written for this project; not the real one.
Namespace vIBE.UI.Models.Shared
  Public Class ResultModel
    Public BooleanResult As Boolean
    Public StringResult As String = ""

    Public Shared ReadOnly Property Success As ResultModel
      Get
        Return New ResultModel With {.BooleanResult = True, .StringResult = "Success"}
      End Get
    End Property

    Friend Shared Function Failure(message As String) As ResultModel
      Return New ResultModel With {.BooleanResult = False, .StringResult = message}
    End Function
  End Class

  Public Class CompanyModel
    Friend Id As Integer
    Friend CurrencyId As String = ""

    Public Shared Function GetCurrencyId(companyId As Integer) As String
      Dim c = DataStore.Current.Companies.FirstOrDefault(Function(x) x.Id = companyId)
      Return If(c Is Nothing, "", c.CurrencyId)
    End Function
  End Class

  Public Class UserModel
    Public UserId As Integer
    Public Username As String = ""
    Public Name As String = ""

    Friend Sub New()
    End Sub

    Public Sub New(loginName As String)
      DataStore.CopyFields(DataStore.Current.Users.FirstOrDefault(Function(u) DataStore.Same(u.Username, loginName)), Me)
    End Sub

    Public Sub New(uid As Integer, Optional a As Boolean = False, Optional b As Boolean = False)
      DataStore.CopyFields(DataStore.Current.Users.FirstOrDefault(Function(u) u.UserId = uid), Me)
    End Sub
  End Class

  Public Class TermsModel
    Public Id As String = ""
    Friend Description As String = ""

    Friend Sub New()
    End Sub

    Public Sub New(termsId As String)
      DataStore.CopyFields(DataStore.Current.Terms.FirstOrDefault(Function(t) DataStore.Same(t.Id, termsId)), Me)
    End Sub
  End Class

  Public Class ShipViaModel
    Public Id As String = ""
    Friend Description As String = ""

    Friend Sub New()
    End Sub

    ' By id or by description.
    Public Sub New(idOrDescription As String)
      Dim s = DataStore.Current
      DataStore.CopyFields(If(s.ShipVias.FirstOrDefault(Function(v) DataStore.Same(v.Id, idOrDescription)),
                  s.ShipVias.FirstOrDefault(Function(v) DataStore.Same(v.Description, idOrDescription))), Me)
    End Sub
  End Class

  Public Class CustomerModel
    Public Id As Integer
    Public CustomerId As String = ""
    Friend Name As String = ""
    Public TermsId As String = ""
    Public Terms As TermsModel
    Public PreferredShipTo As String = ""

    Friend Sub New()
    End Sub

    ' A blank customer.
    Public Sub New(a As Boolean, user As UserModel, b As String)
    End Sub

    Public Sub New(sid As Integer)
      Fill(DataStore.Current.Customers.FirstOrDefault(Function(c) c.Id = sid))
    End Sub

    Public Sub New(custId As String)
      Fill(DataStore.Current.Customers.FirstOrDefault(Function(c) DataStore.Same(c.CustomerId, custId)))
    End Sub

    Private Sub Fill(c As CustomerModel)
      DataStore.CopyFields(c, Me)
      If Not String.IsNullOrEmpty(TermsId) Then Terms = New TermsModel(TermsId)
    End Sub

    Public Shared Function GetCustomerSIDByCustID(custId As String) As Integer
      Dim c = DataStore.Current.Customers.FirstOrDefault(Function(x) DataStore.Same(x.CustomerId, custId))
      Return If(c Is Nothing, 0, c.Id)
    End Function
  End Class

  Public Class ShipToModel
    Public Id As Integer
    Public ShipToId As String = ""
    Public CustomerId As String = ""
    Friend Name As String = ""
    Public ShipVia As String = ""
    Public SalesTaxCode As String = ""
    Public SalesTaxLicense As String = ""
    Public SalesTaxRate As Double
    Public SalesRepId As String = ""

    Friend Sub New()
    End Sub

    Public Sub New(shipTo As String)
      DataStore.CopyFields(DataStore.Current.ShipTos.FirstOrDefault(Function(x) DataStore.Same(x.ShipToId, shipTo)), Me)
    End Sub
  End Class

  ' Increasing numbers, one series for each kind.
  Public Class SerialModel
    Public Shared Function GetNextPurchaseOrderReceiptId() As Integer
      Return DataStore.Current.NextId("POReceipt")
    End Function

    Public Shared Function GetNextAPEntryId() As Integer
      Return DataStore.Current.NextId("APEntry")
    End Function

    Public Shared Function GetNextGLEntryId() As Integer
      Return DataStore.Current.NextId("GLEntry")
    End Function
  End Class
End Namespace
