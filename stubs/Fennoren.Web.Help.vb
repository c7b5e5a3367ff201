' Stand-in for the maker's web helpers (Fennoren.Web.Help.Helper), which are not available:
' connections, options and web settings, precisions, error formatting and the session check.
' Sign-in belongs to the host back office and is not rebuilt: a request carrying User=<name>
' signs that user in from the Users table (see IsValidSession).
Imports System.Configuration
Imports System.Data.Common
Imports System.Web
Imports MySqlConnector

Namespace Fennoren.Web.Help

    Public Enum ErrorMsgFormat
        Html
        HTML_Format
        PlainText
    End Enum

    Public Class Helper

        Public Shared ReadOnly Property Message4InvalidSession As String
            Get
                Return "<Font Style='color:red;font-family:MS Sans Serif;font-size:xx-small;font-weight:bold'><B>Invalid session, please log in again</B></Font>"
            End Get
        End Property

        Public Shared Function IsValidSession() As Boolean
            Return IsValidSession(HttpContext.Current.Request, HttpContext.Current.Application)
        End Function

        ''' <summary>
        ''' A session is valid while LoggedUser is set. A request carrying User=name signs that
        ''' user in first; an unknown user signs nobody in.
        ''' </summary>
        Public Shared Function IsValidSession(ByVal Request As HttpRequest, ByVal Application As HttpApplicationState, Optional ByVal CheckRights As Boolean = False) As Boolean
            Dim Session As SessionState.HttpSessionState = HttpContext.Current.Session
            If Not String.IsNullOrEmpty(Request.QueryString("User")) Then SignIn(Session, Request.QueryString("User"))
            Return Session("LoggedUser") IsNot Nothing
        End Function

        Private Shared Sub SignIn(ByVal Session As SessionState.HttpSessionState, ByVal UserName As String)
            Dim Table As New DataTable
            Using Con As DbConnection = GetConnection()
                Dim Cmd As DbCommand = Factory.CreateCommand(Con)
                Cmd.CommandText = "SELECT u.UserName, u.DataAccessLevel, u.StoreCode, s.StoreName, r.ZoneCode, z.ZoneName, s.RegionCode, r.RegionName, " &
                    "s.StoreTypeCode, t.StoreTypeName, s.StoreClusterCode, c.StoreClusterName, s.StoreBrandCode, b.StoreBrandName " &
                    "FROM Users u LEFT JOIN Stores s ON s.StoreCode = u.StoreCode LEFT JOIN Regions r ON r.RegionCode = s.RegionCode " &
                    "LEFT JOIN Zones z ON z.ZoneCode = r.ZoneCode LEFT JOIN StoreTypes t ON t.StoreTypeCode = s.StoreTypeCode " &
                    "LEFT JOIN StoreClusters c ON c.StoreClusterCode = s.StoreClusterCode LEFT JOIN StoreBrands b ON b.StoreBrandCode = s.StoreBrandCode " &
                    "WHERE u.UserName = @UserName"
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "UserName", UserName))
                Factory.CreateAdapter(Cmd).Fill(Table)
            End Using
            Session.Clear()
            If Table.Rows.Count = 0 Then Return
            Dim Row As DataRow = Table.Rows(0)
            Dim Keys As String() = {"LoggedUser", "DataAccessLevel", "UserStore", "UserStoreName", "UserZone", "UserZoneName", "UserRegion", "UserRegionName",
                "UserStoreType", "UserStoreTypeName", "UserStoreCluster", "UserStoreClusterName", "UserStoreBrand", "UserStoreBrandName"}
            For I As Integer = 0 To Keys.Length - 1
                Session(Keys(I)) = If(IsDBNull(Row(I)), Nothing, Row(I))
            Next
        End Sub

        ''' <summary>A closed connection: SHOPAID_CONNECTION when set, else connection string "Shopaid" of the config.</summary>
        Public Shared Function GetConnection() As DbConnection
            Dim Setting As String = Environment.GetEnvironmentVariable("SHOPAID_CONNECTION")
            If String.IsNullOrEmpty(Setting) Then Setting = ConfigurationManager.ConnectionStrings("Shopaid").ConnectionString
            Return New MySqlConnection(Setting)
        End Function

        Public Shared Function GetCommand() As DbCommand
            Return Factory.CreateCommand(Nothing)
        End Function

        Public Shared Function GetDataAdapter() As DbDataAdapter
            Return New DataAdapter
        End Function

        Public Shared Function FormatErrorMessage(ByVal ex As Exception, Optional ByVal Format As ErrorMsgFormat = ErrorMsgFormat.PlainText) As String
            If Format = ErrorMsgFormat.PlainText Then Return ex.Message
            Return "<Font Style='color:red;font-family:Verdana;font-size:x-small'>" & HttpUtility.HtmlEncode(ex.Message) & "</Font>"
        End Function

        ''' <summary>The rights string of the report filters: the session's access level, and S when store specific.</summary>
        Public Shared Function GetReportRights(ByVal IsStoreSpecific As Boolean) As String
            Return CStr(HttpContext.Current.Session("DataAccessLevel")) & If(IsStoreSpecific, "S", "")
        End Function

        Private Shared Function ReadSetting(ByVal Sql As String, ByVal Key As String, ByVal StoreCode As Object, ByVal Con As DbConnection, ByVal Trans As DbTransaction) As Object
            Dim Code As Integer = 0
            If StoreCode IsNot Nothing AndAlso Not IsDBNull(StoreCode) AndAlso IsNumeric(StoreCode) Then Code = CInt(StoreCode)
            Dim Cmd As DbCommand = Factory.CreateCommand(Con)
            Cmd.CommandText = Sql
            Cmd.Transaction = Trans
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "Key", Key))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "StoreCode", Code))
            Dim Result As Object = Cmd.ExecuteScalar()
            If IsDBNull(Result) Then Return Nothing
            Return Result
        End Function

        ''' <summary>The option's value for the store, else its store-independent default (StoreCode 0).</summary>
        Public Shared Function GetOptionValue4ParamKey(ByVal ParamKey As String, ByVal StoreCode As Object, ByVal Con As DbConnection, ByVal Trans As DbTransaction) As Object
            Return ReadSetting("SELECT ParamValue FROM Options WHERE ParamKey = @Key AND StoreCode IN (0, @StoreCode) ORDER BY StoreCode DESC LIMIT 1", ParamKey, StoreCode, Con, Trans)
        End Function

        ''' <summary>The web setting's value for the store, else its store-independent default (StoreCode 0).</summary>
        Public Shared Function GetWebSettingsOptionValue(ByVal OptionKey As String, ByVal StoreCode As Object, ByVal Con As DbConnection, Optional ByVal Trans As DbTransaction = Nothing) As Object
            Return ReadSetting("SELECT OptionValue FROM WebSettings WHERE OptionKey = @Key AND StoreCode IN (0, @StoreCode) ORDER BY StoreCode DESC LIMIT 1", OptionKey, StoreCode, Con, Trans)
        End Function

        Public Shared Function GetUserRights4Export(ByVal Con As DbConnection, ByVal UserName As String) As Integer
            Dim Cmd As DbCommand = Factory.CreateCommand(Con)
            Cmd.CommandText = "SELECT CanExport FROM Users WHERE UserName = @UserName"
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "UserName", UserName))
            Dim Result As Object = Cmd.ExecuteScalar()
            If Result Is Nothing OrElse IsDBNull(Result) Then Return 0
            Return CInt(Result)
        End Function

        ''' <summary>
        ''' The amount format of one store (when not all stores and a code is given), else of the
        ''' user's store, e.g. "0.00".
        ''' </summary>
        Public Shared Function GetStorePrecision(ByVal Con As DbConnection, Optional ByVal AllStores As Boolean = True, Optional ByVal StoreCode As Object = Nothing, Optional ByVal AllRegions As Boolean = True, Optional ByVal RegionCode As Object = Nothing, Optional ByVal IsWarehouse As Boolean = False, Optional ByVal Trans As DbTransaction = Nothing, Optional ByVal Mode As Integer = 0) As String
            Return GetPrecision4FormatFnc(GetWebSettingsOptionValue("Precision", PrecisionStore(AllStores, StoreCode), Con, Trans))
        End Function

        ''' <summary>The quantity format, chosen as GetStorePrecision chooses the store.</summary>
        Public Shared Function GetPrecision4Qty(ByVal Con As DbConnection, Optional ByVal AllStores As Boolean = True, Optional ByVal StoreCode As Object = Nothing, Optional ByVal AllRegions As Boolean = True, Optional ByVal RegionCode As Object = Nothing, Optional ByVal IsWarehouse As Boolean = False, Optional ByVal Trans As DbTransaction = Nothing, Optional ByVal Mode As Integer = 0) As String
            Return GetPrecision4FormatFnc(GetWebSettingsOptionValue("Precision4Quantity", PrecisionStore(AllStores, StoreCode), Con, Trans))
        End Function

        Private Shared Function PrecisionStore(ByVal AllStores As Boolean, ByVal StoreCode As Object) As Object
            If Not AllStores AndAlso StoreCode IsNot Nothing AndAlso Not IsDBNull(StoreCode) Then Return StoreCode
            If HttpContext.Current Is Nothing OrElse HttpContext.Current.Session Is Nothing Then Return 0
            Return HttpContext.Current.Session("UserStore")
        End Function

        Public Shared Function GetStorePrecision4Pivot(ByVal Decimals As Integer) As String
            Return GetPrecision4FormatFnc(Decimals)
        End Function

        ''' <summary>A number format with the given decimals: 2 gives "0.00", 0 gives "0".</summary>
        Public Shared Function GetPrecision4FormatFnc(ByVal Decimals As Object) As String
            Dim N As Integer = If(Decimals Is Nothing OrElse IsDBNull(Decimals), 0, CInt(Decimals))
            Return If(N > 0, "0." & New String("0"c, N), "0")
        End Function

        ''' <summary>Calls the procedure with the value and returns the text it returns.</summary>
        Public Shared Function GetResult4StoredProcedure(ByVal ProcedureName As String, ByVal Value As Object) As String
            Using Con As DbConnection = GetConnection()
                Con.Open()
                Dim Cmd As DbCommand = Factory.CreateCommand(Con)
                Cmd.CommandText = "CALL " & ProcedureName & "(@Value)"
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "Value", Value))
                Return CStr(Cmd.ExecuteScalar())
            End Using
        End Function
    End Class

End Namespace
