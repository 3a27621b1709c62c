Imports QuareNex.Framework.DAL.Conventions
Imports QuareNex.Framework.DAL.Repository
Imports QuareNex.Framework.DAL.Mapping
Imports vIBE.UI.Models.Accounting
Imports vIBE.UI.Models.Shared
Imports System.Configuration
Imports VIBE
Public Class InitialiseService

    Public Shared manager As SessionManager
    Public Shared defaultRepo As Repository(Of AaUserLogin, Integer)

    Public Shared Sub AppInitialize()
        Dim conString As String
        conString = ConfigurationManager.ConnectionStrings("vibe").ConnectionString.ToLower()
        Dim defaultSchema = New System.Data.SqlClient.SqlConnectionStringBuilder(conString).InitialCatalog + ".dbo"
        'Framework Standard Modules

        Dim conventions = New QuareNex.Framework.DAL.Conventions.ConventionHelper(vIBE.Conventions.TablePrefix, defaultSchema, True, vIBE.Conventions.UseTablePrefix)

        SessionManager.CacheQueriesDefault = False

        ' assemblies to load
        Dim assems = New List(Of System.Reflection.Assembly) From {
                GetType(AaApplication).Assembly,
                 GetType(vIBE.Accounting.ApEntry).Assembly
        }
        ' each call to configure connection specifies settings for different connection string.
        ' can specify same connection multiple times to make singleton (diff id/settings combo)
        SessionManager.ConfigureConnection(assems.ToArray(),
                                   System.Configuration.ConfigurationManager.ConnectionStrings("vibe").ConnectionString,
                                   conventions, GetType(vIBE.Conventions).Assembly, "web", False, False, True)

    End Sub

End Class
