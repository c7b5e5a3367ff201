Imports System.Data.Common
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.SessionState
Imports Fennoren.Web.Help

' Mono sometimes fails to load MySqlConnector when test classes start it in parallel.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The database and web host that scripts/test.sh starts (scripts/start.sh): SHOPAID_CONNECTION
''' and BASE_URL name them. Each test makes its own rows with codes of its own.
''' </summary>
Public Module Db
    Public Function Open() As DbConnection
        Dim Con As DbConnection = Helper.GetConnection()
        Con.Open()
        Return Con
    End Function

    ''' <summary>Runs SQL whose @p0, @p1 … take the given values.</summary>
    Public Function Exec(ByVal Sql As String, ParamArray Values As Object()) As Integer
        Using Con As DbConnection = Open()
            Return Command(Con, Sql, Values).ExecuteNonQuery()
        End Using
    End Function

    Public Function Scalar(ByVal Sql As String, ParamArray Values As Object()) As Object
        Using Con As DbConnection = Open()
            Return Command(Con, Sql, Values).ExecuteScalar()
        End Using
    End Function

    Private Function Command(ByVal Con As DbConnection, ByVal Sql As String, ByVal Values As Object()) As DbCommand
        Dim Cmd As DbCommand = Fennoren.Factory.CreateCommand(Con)
        Cmd.CommandText = Sql
        For I As Integer = 0 To Values.Length - 1
            Cmd.Parameters.Add(Fennoren.Factory.CreateParameter(Con, "p" & I, Values(I)))
        Next
        Return Cmd
    End Function

    ''' <summary>A store (and its zone, region, type, cluster and brand rows, made when missing).</summary>
    Public Sub AddStore(ByVal Code As Integer, ByVal Name As String, Optional ByVal RegionCode As Integer = 1, Optional ByVal ZoneCode As Integer = 1, Optional ByVal IsWarehouse As Boolean = False, Optional ByVal WarehouseCode As Integer = 0, Optional ByVal BrandCode As Integer = 0, Optional ByVal TypeCode As Integer = 0, Optional ByVal ClusterCode As Integer = 0)
        Exec("INSERT IGNORE INTO Zones VALUES (@p0, CONCAT('Zone ', @p0))", ZoneCode)
        Exec("INSERT IGNORE INTO Regions VALUES (@p0, CONCAT('Region ', @p0), @p1)", RegionCode, ZoneCode)
        If TypeCode <> 0 Then Exec("INSERT IGNORE INTO StoreTypes VALUES (@p0, CONCAT('Type ', @p0))", TypeCode)
        If ClusterCode <> 0 Then Exec("INSERT IGNORE INTO StoreClusters VALUES (@p0, CONCAT('Cluster ', @p0))", ClusterCode)
        If BrandCode <> 0 Then Exec("INSERT IGNORE INTO StoreBrands VALUES (@p0, CONCAT('Brand ', @p0))", BrandCode)
        Exec("INSERT INTO Stores (StoreCode, StoreName, StoreAbbrevation, RegionCode, StoreTypeCode, StoreClusterCode, StoreBrandCode, IsWarehouse, WarehouseCode, Address1, CityName, Pincode) " &
             "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, 'Addr 1', 'City', '600001')", Code, Name, "S" & Code, RegionCode, TypeCode, ClusterCode, BrandCode, IsWarehouse, WarehouseCode)
    End Sub

    ''' <summary>
    ''' The header of an indent in Kind & "IndentHeader" (Kind Pending or Processed): a manual
    ''' indent (type Manual, TransID 29), or with Auto an auto one (Auto, 35). AddLine adds its lines.
    ''' </summary>
    Public Function AddIndent(ByVal Kind As String, ByVal Store As Integer, ByVal Warehouse As Integer, ByVal IndentDate As Date, ByVal Series As String, ByVal Number As Integer,
                              Optional ByVal Auto As Boolean = False, Optional ByVal Delivery As Date? = Nothing, Optional ByVal Remarks As String = "", Optional ByVal IndentTime As String = Nothing) As Indent
        Exec("INSERT INTO " & Kind & "IndentHeader (StoreCode, IndentDate, IndentSeries, IndentNumber, WarehouseCode, DeliveryDate, IndentType, Remarks, TransID, IndentTime) " &
             "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)", Store, IndentDate, Series, Number, Warehouse, Delivery, If(Auto, "Auto", "Manual"), Remarks, If(Auto, 35, 29), IndentTime)
        Return New Indent With {.Kind = Kind, .Store = Store, .IndentDate = IndentDate, .Series = Series, .Number = Number}
    End Function

    Public Sub AddUser(ByVal Name As String, ByVal StoreCode As Integer, Optional ByVal Level As Integer = 0, Optional ByVal CanExport As Integer = 1)
        Exec("INSERT INTO Users VALUES (@p0, @p1, @p2, @p3)", Name, StoreCode, Level, CanExport)
    End Sub

    ''' <summary>Runs Body inside a fake request whose session holds UserStore.</summary>
    Public Sub InRequest(ByVal UserStore As Object, ByVal Body As Action)
        Dim Context As New HttpContext(New SimpleWorkerRequest("/", Path.GetTempPath(), "x.aspx", "", New StringWriter()))
        SessionStateUtility.AddHttpSessionStateToContext(Context, New HttpSessionStateContainer("t", New SessionStateItemCollection(), New HttpStaticObjectsCollection(), 20, True, HttpCookieMode.UseCookies, SessionStateMode.InProc, False))
        Context.Session("UserStore") = UserStore
        Dim Saved As HttpContext = HttpContext.Current
        HttpContext.Current = Context
        Try
            Body()
        Finally
            HttpContext.Current = Saved
        End Try
    End Sub
End Module

''' <summary>An indent that Db.AddIndent made.</summary>
Public Class Indent
    Public Kind As String, Store As Integer, IndentDate As Date, Series As String, Number As Integer

    ''' <summary>Line SNo of the indent, in Kind & "IndentDetails"; returns the indent for its next line.</summary>
    Public Function AddLine(ByVal SNo As Integer, ByVal Product As Integer, ByVal Qty As Decimal, Optional ByVal Sent As Decimal = 0, Optional ByVal MRP As Decimal = 0, Optional ByVal Remarks As String = "", Optional ByVal Batch As Long? = Nothing) As Indent
        Db.Exec("INSERT INTO " & Kind & "IndentDetails (StoreCode, IndentDate, IndentSeries, IndentNumber, SNo, ProductCode, IndentQuantity, SentQuantity, MRP, Remarks, BatchID) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10)", Store, IndentDate, Series, Number, SNo, Product, Qty, Sent, MRP, Remarks, Batch)
        Return Me
    End Function
End Class

''' <summary>A browser session on the web host that scripts/test.sh started.</summary>
Public Class Browser
    Public ReadOnly Client As HttpClient

    Public Sub New()
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = False})
        Client.BaseAddress = New Uri(If(Environment.GetEnvironmentVariable("BASE_URL"), "http://127.0.0.1:8080/"))
    End Sub

    Public Function [Get](ByVal Url As String) As HttpResponseMessage
        Return Client.GetAsync(Url).Result
    End Function

    Public Function GetText(ByVal Url As String) As String
        Return [Get](Url).Content.ReadAsStringAsync().Result
    End Function

    Public Function Post(ByVal Url As String, ByVal Fields As IDictionary(Of String, String)) As HttpResponseMessage
        Return Client.PostAsync(Url, New FormUrlEncodedContent(Fields)).Result
    End Function

    Public Function PostText(ByVal Url As String, ByVal Fields As IDictionary(Of String, String)) As String
        Return Post(Url, Fields).Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>The value of a hidden or text input in a page.</summary>
    Public Shared Function InputValue(ByVal Html As String, ByVal Id As String) As String
        Dim Attrs As String = "(?:[^""'>]|""[^""]*""|'[^']*')*"
        Dim M = Text.RegularExpressions.Regex.Match(Html, "<input" & Attrs & "id=""" & Id & """" & Attrs & ">")
        If Not M.Success Then Return Nothing
        Dim V = Text.RegularExpressions.Regex.Match(M.Value, "value=""([^""]*)""")
        Return If(V.Success, HttpUtility.HtmlDecode(V.Groups(1).Value), "")
    End Function

    ''' <summary>
    ''' Asserts that an exported file holds each row of the page's table TableId, in order: the
    ''' row's words, with any space, tab or line break between them.
    ''' </summary>
    Public Shared Sub AssertHoldsRows(ByVal File As String, ByVal Html As String, ByVal TableId As String)
        Dim Table As String = Text.RegularExpressions.Regex.Match(Html, "<table[^>]*id=""" & TableId & """.*?</table>", Text.RegularExpressions.RegexOptions.Singleline).Value
        Dim Rows = Text.RegularExpressions.Regex.Matches(Table, "<tr>(.*?)</tr>", Text.RegularExpressions.RegexOptions.Singleline)
        Assert.NotEqual(0, Rows.Count)
        Dim At As Integer = 0
        For Each Row As Text.RegularExpressions.Match In Rows
            Dim Words = Text.RegularExpressions.Regex.Split(HttpUtility.HtmlDecode(Text.RegularExpressions.Regex.Replace(Row.Groups(1).Value, "<[^>]*>", " ")).Trim(), "\s+")
            Dim Found = Text.RegularExpressions.Regex.Match(File.Substring(At), String.Join("\s+", Words.Select(Function(W) Text.RegularExpressions.Regex.Escape(W))))
            Assert.True(Found.Success, "Not in the file (from character " & At & "): " & String.Join(" ", Words))
            At += Found.Index + Found.Length
        Next
    End Sub

    ''' <summary>Posts a page back to itself with its view state, pressing the named button.</summary>
    Public Function PostBack(ByVal Url As String, ByVal Html As String, ByVal Button As String, Optional ByVal Extra As IDictionary(Of String, String) = Nothing) As HttpResponseMessage
        Dim Fields As New Dictionary(Of String, String)
        For Each Name In New String() {"__VIEWSTATE", "__VIEWSTATEGENERATOR", "__EVENTVALIDATION"}
            Dim V = InputValue(Html, Name)
            If V IsNot Nothing Then Fields(Name) = V
        Next
        If Button IsNot Nothing Then Fields(Button) = Button
        If Extra IsNot Nothing Then
            For Each Pair In Extra
                Fields(Pair.Key) = Pair.Value
            Next
        End If
        Return Post(Url, Fields)
    End Function
End Class
