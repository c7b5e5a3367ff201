' Stand-in for the maker's data layer (Fennoren.Factory, Fennoren.Shopaid.Data4Sql and
' Fennoren.ShopaidExceptions), which is not available. It talks to MariaDB through MySqlConnector
' and carries only the members that this project calls.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace Fennoren

    ''' <summary>Creates commands, parameters and adapters for a connection.</summary>
    Public Class Factory
        Public Shared Function CreateCommand(ByVal Con As DbConnection) As DbCommand
            Return New DialectCommand(New MySqlCommand() With {.Connection = CType(Con, MySqlConnection)})
        End Function

        Public Shared Function CreateParameter(ByVal Con As DbConnection, ByVal Name As String, ByVal Value As Object) As DbParameter
            Return New MySqlParameter(Name, If(Value Is Nothing, DBNull.Value, Value))
        End Function

        Public Shared Function CreateAdapter(ByVal Cmd As DbCommand) As DbDataAdapter
            Return New DataAdapter With {.SelectCommand = Cmd}
        End Function
    End Class

    ''' <summary>A data adapter that fills from any DbCommand.</summary>
    Public Class DataAdapter
        Inherits DbDataAdapter
    End Class

    ''' <summary>
    ''' A command that turns the T-SQL of text commands into MariaDB's dialect
    ''' (ISNULL(a,b) to IFNULL(a,b), WITH(NOLOCK) dropped) before it runs.
    ''' </summary>
    Public Class DialectCommand
        Inherits DbCommand
        Private ReadOnly Inner As MySqlCommand

        Public Sub New(ByVal Inner As MySqlCommand)
            Me.Inner = Inner
        End Sub

        Private Shared Function ToMariaDb(ByVal Sql As String) As String
            Sql = Regex.Replace(Sql, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
            Return Regex.Replace(Sql, "\bWITH\s*\(\s*NOLOCK\s*\)", "", RegexOptions.IgnoreCase)
        End Function

        Private Function Prepared() As MySqlCommand
            ' The rewrite is stored back into the inner command, so reading CommandText after an
            ' execute returns the MariaDB text, whereas a plain MySqlCommand keeps the text as it
            ' was set; a second execute finds no ISNULL or WITH(NOLOCK) left and changes nothing
            ' more.
            If Inner.CommandType = CommandType.Text Then Inner.CommandText = ToMariaDb(Inner.CommandText)
            Return Inner
        End Function

        Public Overrides Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(value As String)
                Inner.CommandText = value
            End Set
        End Property
        Public Overrides Property CommandTimeout As Integer
            Get
                Return Inner.CommandTimeout
            End Get
            Set(value As Integer)
                Inner.CommandTimeout = value
            End Set
        End Property
        Public Overrides Property CommandType As CommandType
            Get
                Return Inner.CommandType
            End Get
            Set(value As CommandType)
                Inner.CommandType = value
            End Set
        End Property
        Public Overrides Property UpdatedRowSource As UpdateRowSource
            Get
                Return Inner.UpdatedRowSource
            End Get
            Set(value As UpdateRowSource)
                Inner.UpdatedRowSource = value
            End Set
        End Property
        Protected Overrides Property DbConnection As DbConnection
            Get
                Return Inner.Connection
            End Get
            Set(value As DbConnection)
                Inner.Connection = CType(value, MySqlConnection)
            End Set
        End Property
        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property
        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return Inner.Transaction
            End Get
            Set(value As DbTransaction)
                Inner.Transaction = CType(value, MySqlTransaction)
            End Set
        End Property
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Sub Cancel()
            Inner.Cancel()
        End Sub
        ''' <summary>
        ''' The body is empty, so nothing is prepared here, whereas the DbCommand contract has
        ''' Prepare create a prepared version of the command on the data source.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return Inner.CreateParameter()
        End Function
        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return Prepared().ExecuteReader(behavior)
        End Function
        Public Overrides Function ExecuteNonQuery() As Integer
            Return Prepared().ExecuteNonQuery()
        End Function
        Public Overrides Function ExecuteScalar() As Object
            Return Prepared().ExecuteScalar()
        End Function
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace

Namespace Fennoren.ShopaidExceptions
    Public Class ReportSettingsNotFoundException
        Inherits ApplicationException
        Public Sub New(ByVal Message As String)
            MyBase.New(Message)
        End Sub
    End Class
End Namespace

Namespace Fennoren.Shopaid

    Public Enum DBRowLockType
        NoLock
        RowLock
        Read_LockNoWait
    End Enum

End Namespace

Namespace Fennoren.Shopaid.Data4Sql

    ''' <summary>
    ''' Loads the one row of a table that a WHERE condition names; the condition may carry
    ''' parameters (a Hashtable of DbParameter). A row that isn't there throws.
    ''' </summary>
    Public MustInherit Class DataObject
        Protected Row As DataRow

        Protected Shared Function LoadTable(ByVal Sql As String, ByVal Con As DbConnection, ByVal Trans As DbTransaction, ByVal Params As Hashtable) As DataTable
            Dim Cmd As DbCommand = Factory.CreateCommand(Con)
            Dim Table As New DataTable
            Cmd.CommandText = Sql
            Cmd.Transaction = Trans
            If Params IsNot Nothing Then
                For Each P As DbParameter In Params.Values
                    Cmd.Parameters.Add(P)
                Next
            End If
            Factory.CreateAdapter(Cmd).Fill(Table)
            Cmd.Parameters.Clear()
            Return Table
        End Function

        Protected Sub Load(ByVal Sql As String, ByVal Condition As String, ByVal Con As DbConnection, ByVal Trans As DbTransaction, ByVal Params As Hashtable)
            Dim Table As DataTable = LoadTable(Sql & " WHERE " & Condition, Con, Trans, Params)
            If Table.Rows.Count = 0 Then Throw New ApplicationException(Me.GetType().Name & " not found (" & Condition & ")")
            Row = Table.Rows(0)
        End Sub

        Protected Function Value(ByVal Column As String) As Object
            If Row Is Nothing OrElse IsDBNull(Row(Column)) Then Return Nothing
            Return Row(Column)
        End Function
    End Class

    Public Class Store
        Inherits DataObject
        Private Const SelectSql As String = "SELECT s.*, b.StoreBrandName FROM Stores s LEFT JOIN StoreBrands b ON b.StoreBrandCode = s.StoreBrandCode"

        Public Sub New(ByVal Condition As String, ByVal Con As DbConnection)
            Load(SelectSql, Condition, Con, Nothing, Nothing)
        End Sub

        Public Sub New(ByVal Condition As String, ByVal Con As DbConnection, ByVal Trans As DbTransaction, ByVal ForUpdate As Boolean, ByVal LockType As DBRowLockType, ByVal LoadChildren As Boolean, ByVal Params As Hashtable)
            Load(SelectSql, Condition, Con, Trans, Params)
        End Sub

        Public ReadOnly Property StoreName As String
            Get
                Return CStr(Value("StoreName"))
            End Get
        End Property
        Public ReadOnly Property WarehouseCode As Integer
            Get
                Return CInt(Value("WarehouseCode"))
            End Get
        End Property
        Public ReadOnly Property IsWarehouse As Boolean
            Get
                Return CBool(Value("IsWarehouse"))
            End Get
        End Property
        Public ReadOnly Property StoreBrandName As String
            Get
                Return CStr(Value("StoreBrandName"))
            End Get
        End Property
        Public ReadOnly Property Precision As Integer
            Get
                Return CInt(Value("Precision"))
            End Get
        End Property
    End Class

    Public Class Region
        Inherits DataObject
        Private Const SelectSql As String = "SELECT * FROM Regions"

        Public Sub New(ByVal Condition As String, ByVal Con As DbConnection, ByVal Trans As DbTransaction, ByVal ForUpdate As Boolean, ByVal LockType As DBRowLockType, ByVal LoadChildren As Boolean, ByVal Params As Hashtable)
            Load(SelectSql, Condition, Con, Trans, Params)
        End Sub

        Public ReadOnly Property RegionName As String
            Get
                Return CStr(Value("RegionName"))
            End Get
        End Property
    End Class

    Public Class Product
        Inherits DataObject
        Private Const SelectSql As String = "SELECT * FROM Products"

        Public Sub New(ByVal Condition As String, ByVal Con As DbConnection)
            Load(SelectSql, Condition, Con, Nothing, Nothing)
        End Sub

        Public ReadOnly Property ProductCode As Integer
            Get
                Return CInt(Value("ProductCode"))
            End Get
        End Property
    End Class

    Public Class PendingIndentHeader
        Inherits DataObject
        Private Const SelectSql As String = "SELECT * FROM PendingIndentHeader"

        Public Sub New(ByVal Condition As String, ByVal Con As DbConnection)
            Load(SelectSql, Condition, Con, Nothing, Nothing)
        End Sub

        Public ReadOnly Property IndentDate As Date
            Get
                Return CDate(Value("IndentDate"))
            End Get
        End Property
        Public ReadOnly Property IndentSeries As String
            Get
                Return CStr(Value("IndentSeries"))
            End Get
        End Property
        Public ReadOnly Property IndentNumber As Integer
            Get
                Return CInt(Value("IndentNumber"))
            End Get
        End Property
        Public ReadOnly Property StoreCode As Integer
            Get
                Return CInt(Value("StoreCode"))
            End Get
        End Property
    End Class

    Public Class Setup
        Inherits DataObject
        ''' <summary>The Information of Setup row 1.</summary>
        Public Shared Function GetClientName(ByVal Con As DbConnection) As String
            Dim Table As DataTable = LoadTable("SELECT Information FROM Setup WHERE SetupID = 1", Con, Nothing, Nothing)
            If Table.Rows.Count = 0 Then Return ""
            Return CStr(Table.Rows(0)(0))
        End Function
    End Class

    ''' <summary>A user's saved layout of one report (table ReportSettings).</summary>
    Public Class ReportSettings
        Inherits DataObject
        Private ReadOnly Con As DbConnection
        Private Id As Object
        Public ReportName As String
        Public UserName As String
        Public Settings As String

        Public Sub New(ByVal Con As DbConnection)
            Me.Con = Con
        End Sub

        Public Sub New(ByVal Condition As String, ByVal Con As DbConnection)
            Me.Con = Con
            Dim Table As DataTable = LoadTable("SELECT * FROM ReportSettings WHERE " & Condition, Con, Nothing, Nothing)
            If Table.Rows.Count = 0 Then Throw New ShopaidExceptions.ReportSettingsNotFoundException("Report settings not found (" & Condition & ")")
            Row = Table.Rows(0)
            Id = Row("ReportSettingID")
            ReportName = CStr(Row("ReportName"))
            UserName = CStr(Row("UserName"))
            Settings = CStr(Value("Settings"))
        End Sub

        Private Function Run(ByVal Sql As String) As Integer
            Dim Params As New Hashtable
            Params.Add("ReportName", Factory.CreateParameter(Con, "ReportName", ReportName))
            Params.Add("UserName", Factory.CreateParameter(Con, "UserName", UserName))
            Params.Add("Settings", Factory.CreateParameter(Con, "Settings", Settings))
            Params.Add("ID", Factory.CreateParameter(Con, "ID", Id))
            Dim Cmd As DbCommand = Factory.CreateCommand(Con)
            Cmd.CommandText = Sql
            For Each P As DbParameter In Params.Values
                Cmd.Parameters.Add(P)
            Next
            Return Cmd.ExecuteNonQuery()
        End Function

        ''' <summary>Inserts a new row, or updates the row this was loaded from.</summary>
        Public Sub Update()
            If Id Is Nothing Then
                Run("INSERT INTO ReportSettings (ReportName, UserName, Settings) VALUES (@ReportName, @UserName, @Settings)")
                Id = LoadTable("SELECT LAST_INSERT_ID()", Con, Nothing, Nothing).Rows(0)(0)
            Else
                Run("UPDATE ReportSettings SET ReportName = @ReportName, UserName = @UserName, Settings = @Settings WHERE ReportSettingID = @ID")
            End If
        End Sub

        Public Sub Delete()
            Run("DELETE FROM ReportSettings WHERE ReportSettingID = @ID")
            Id = Nothing
        End Sub
    End Class

End Namespace
