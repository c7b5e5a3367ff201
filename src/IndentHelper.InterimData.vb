' Runs a stored procedure for the given store code, term number and user name on the caller's
' connection, and returns its result rows as a DataTable.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.OleDb
Imports Fennoren.ShopaidExceptions
Imports Fennoren.Shopaid
Imports Fennoren.Web.eShopaidWebUtil
Imports Fennoren.Shopaid4Sql
#End Region


Partial Public Class IndentHelper


    Public Shared Function GetInterimDataInfo(ByVal StoreCode As Integer, ByVal TermNumber As Integer, ByVal UserName As String, ByVal Con As DbConnection) As DataTable
        Dim Cmd As DbCommand
        Dim Da As DbDataAdapter
        Dim Dt As New DataTable
        Try

            ' Cmd starts as Nothing, so if command creation throws, the Finally check skips
            ' disposal.
            Cmd = Factory.CreateCommand(Con)
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "ssp_GetInterimDataInfo"
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "StoreCode", StoreCode))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "TermNumber", TermNumber))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "UserName", UserName))
            Da = Factory.CreateAdapter(Cmd)
            ' Fill opens the connection if it is closed and restores that state afterwards; with
            ' no rows the table comes back empty rather than Nothing.
            Da.Fill(Dt)

        Catch ex As Exception
            Throw ex

        Finally
            If Cmd IsNot Nothing Then Cmd.Dispose()
        End Try
        Return Dt
    End Function

End Class
