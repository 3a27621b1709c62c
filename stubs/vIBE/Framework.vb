' Stand-in for the dealer ERP's data-access framework and base types, written for this project; not the real one.
Namespace QuareNex.Framework.DAL.Conventions
  Public Class ConventionHelper
    Public Sub New(tablePrefix As String, defaultSchema As String, pluralize As Boolean, useTablePrefix As Boolean)
    End Sub
  End Class
End Namespace

Namespace QuareNex.Framework.DAL.Repository
  Public Class Repository(Of T, TKey)
  End Class
End Namespace

Namespace QuareNex.Framework.DAL.Mapping
  ' Loads the one in-memory store from the XML file named by the connection string's Data Source.
  Public Class SessionManager
    Public Shared Property CacheQueriesDefault As Boolean

    Public Shared Sub ConfigureConnection(assemblies As Assembly(), connectionString As String, conventions As QuareNex.Framework.DAL.Conventions.ConventionHelper,
                        mappingAssembly As Assembly, name As String, a As Boolean, b As Boolean, c As Boolean)
      DataStore.Configure(connectionString)
    End Sub
  End Class
End Namespace

Namespace vIBE
  Public Class Conventions
    Public Shared TablePrefix As String = ""
    Public Shared UseTablePrefix As Boolean = False
  End Class

  Public Class AaApplication
  End Class

  Public Class AaUserLogin
  End Class
End Namespace

Namespace vIBE.Accounting
  Public Class ApEntry
  End Class
End Namespace
