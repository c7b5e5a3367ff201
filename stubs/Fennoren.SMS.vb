' Stand-in for the maker's SMS gateway (Fennoren.Shopaid.Interfaces.SMSFactory), an outside server
' that is not available: each message is recorded in the SMSOutbox table instead of being sent.
Imports System.Data.Common
Imports Fennoren.Web.Help

Namespace Fennoren.Shopaid.Interfaces
    Public Interface ITransactionSMS
        Property TerminalNumber As Integer
        Property TransactionDate As String
        Property StoreCode As Integer
        Property TransactionNumber As Integer
        Property TransactionSeries As String
        Sub SendSMS()
    End Interface

    Public Class SMSFactory
        ''' <summary>An SMS for one transaction with the format text as its text.</summary>
        Public Shared Function PlugSMS(ByVal FormatText As String) As ITransactionSMS
            Return New OutboxSMS With {.FormatText = FormatText}
        End Function
    End Class

    Public Class OutboxSMS
        Implements ITransactionSMS
        Public Property FormatText As String
        Public Property TerminalNumber As Integer Implements ITransactionSMS.TerminalNumber
        Public Property TransactionDate As String Implements ITransactionSMS.TransactionDate
        Public Property StoreCode As Integer Implements ITransactionSMS.StoreCode
        Public Property TransactionNumber As Integer Implements ITransactionSMS.TransactionNumber
        Public Property TransactionSeries As String Implements ITransactionSMS.TransactionSeries

        Public Sub SendSMS() Implements ITransactionSMS.SendSMS
            Using Con As DbConnection = Helper.GetConnection()
                Con.Open()
                Dim Cmd As DbCommand = Factory.CreateCommand(Con)
                Cmd.CommandText = "INSERT INTO SMSOutbox (MessageText, StoreCode, TerminalNumber, TransactionDate, TransactionSeries, TransactionNumber) VALUES (@Text, @StoreCode, @TerminalNumber, @TransactionDate, @TransactionSeries, @TransactionNumber)"
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "Text", FormatText))
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "StoreCode", StoreCode))
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "TerminalNumber", TerminalNumber))
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "TransactionDate", TransactionDate))
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "TransactionSeries", TransactionSeries))
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "TransactionNumber", TransactionNumber))
                Cmd.ExecuteNonQuery()
            End Using
        End Sub
    End Class

End Namespace
