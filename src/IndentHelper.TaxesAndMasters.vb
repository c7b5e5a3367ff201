' Shared IndentHelper routines that read tax, state tax, excise duty, unit-of-measure,
' product-group, product-code and setup data over a connection the caller supplies, plus a
' grid-title builder and an SMS trigger. Each XML reader runs one stored procedure, reads the rows
' forward once and turns each row into a child element of a fixed root, returning the document's
' OuterXml, or a fixed sentinel string when there are no rows. The caller owns the connection and
' any transaction. These methods only create commands and readers and release them in their
' Finally blocks, so the connection stays open for the next call. GetGridTitle joins a store or
' client title with zone, region and store labels into HTML for display above a grid.
Imports System.Data.Common
Imports System.Xml
Imports Fennoren.Shopaid.Common

Imports Fennoren.Shopaid.Data4Sql
Imports Fennoren.Shopaid.Interfaces
Imports Fennoren.Web.Help
Imports System.Web
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPivotGrid
Imports DevExpress.Printing.Core
Imports DevExpress.Web.ASPxPivotGrid

Partial Public Class IndentHelper

    ''' <summary>
    ''' Returns every tax row from ssp_GetTaxes as a Taxes/Tax XML string, or the sentinel "-No
    ''' Tax-" when the procedure returns no rows, so callers must test for the sentinel before
    ''' parsing the result as XML.
    ''' </summary>
    Public Shared Function GetTaxXML(ByVal Con As DbConnection, Optional ByVal Trans As DbTransaction = Nothing) As String

        ' Declared without a value, so these are Nothing until assigned, which lets the Finally
        ' block tell whether the command or reader was ever created.
        Dim Cmd As DbCommand
        Dim Rdr As DbDataReader
        Dim thisElement As XmlElement

        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                ' Trans may be Nothing; passing the caller's transaction lets the read run on a
                ' connection that already has a transaction open and see that transaction's
                ' uncommitted rows.
                .Transaction = Trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_GetTaxes"
            End With

            ' ExecuteReader needs the connection to be open already; nothing here opens it.
            Rdr = Cmd.ExecuteReader
            ' An empty result gives the sentinel rather than an empty "<Taxes/>" document.
            If Rdr.HasRows Then
                Dim thisDoc As New Xml.XmlDocument
                thisDoc.LoadXml("<Taxes></Taxes>")

                While Rdr.Read

                    thisElement = thisDoc.CreateElement("Tax")
                    ' Each column is found by name through GetOrdinal, so a result set lacking any
                    ' of these columns throws. A NULL column leaves its attribute off entirely, so
                    ' consumers must treat a missing attribute as no value rather than as zero.
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("TaxCode")) Then thisElement.SetAttribute("TaxCode", Rdr.GetValue(Rdr.GetOrdinal("TaxCode")))
                    ' Several attributes are renamed from their columns (Description becomes Desc,
                    ' CentralSalesTax becomes CST, LocalSalesTax becomes LST), so XML consumers
                    ' must use the attribute names, not the column names.
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("Description")) Then thisElement.SetAttribute("Desc", Rdr.GetValue(Rdr.GetOrdinal("Description")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("CentralSalesTax")) Then thisElement.SetAttribute("CST", Rdr.GetValue(Rdr.GetOrdinal("CentralSalesTax")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("LocalSalesTax")) Then thisElement.SetAttribute("LST", Rdr.GetValue(Rdr.GetOrdinal("LocalSalesTax")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("TaxonMRP")) Then thisElement.SetAttribute("TaxonMRP", Rdr.GetValue(Rdr.GetOrdinal("TaxonMRP")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("TCS")) Then thisElement.SetAttribute("TCS", Rdr.GetValue(Rdr.GetOrdinal("TCS")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("SurchargeOnTCS")) Then thisElement.SetAttribute("SurchargeOnTCS", Rdr.GetValue(Rdr.GetOrdinal("SurchargeOnTCS")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("CESS")) Then thisElement.SetAttribute("CESS", Rdr.GetValue(Rdr.GetOrdinal("CESS")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("ServiceTax")) Then thisElement.SetAttribute("ServiceTax", Rdr.GetValue(Rdr.GetOrdinal("ServiceTax")))

                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("MRPInclusive")) Then thisElement.SetAttribute("MRPInclusive", Rdr.GetValue(Rdr.GetOrdinal("MRPInclusive")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("EffectiveTaxPercentage")) Then thisElement.SetAttribute("EffectiveTaxPercentage", Rdr.GetValue(Rdr.GetOrdinal("EffectiveTaxPercentage")))


                    thisDoc.DocumentElement.AppendChild(thisElement)

                End While
                ' For example, a single row with TaxCode 3, Description "VAT" and every other
                ' column NULL yields "<Taxes><Tax TaxCode="3" Desc="VAT" /></Taxes>".
                GetTaxXML = thisDoc.OuterXml
                thisDoc = Nothing
            Else
                GetTaxXML = "-No Tax-"
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' The reader is closed before the command is disposed, and both run whether the read
            ' succeeded or threw.
            If Not Rdr Is Nothing Then Rdr.Close()
            If Not Cmd Is Nothing Then Cmd.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Same as GetTaxXML but filtered by state through ssp_GetStateSpecificTaxes, and it produces
    ''' the same element and attribute names and the same "-No Tax-" sentinel, so one parser serves
    ''' both.
    ''' </summary>
    Public Shared Function GetStateSpecificTaxXML(ByVal StateCode As Integer, ByVal Con As DbConnection, Optional ByVal Trans As DbTransaction = Nothing) As String

        Dim Cmd As DbCommand
        Dim Rdr As DbDataReader
        Dim thisElement As XmlElement
        Dim sParameter As DbParameter

        Try
            Cmd = Factory.CreateCommand(Con)
            ' The procedure parameter is named StatCode; the name must match the stored
            ' procedure's parameter as written.
            sParameter = Factory.CreateParameter(Con, "StatCode", StateCode)

            With Cmd
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_GetStateSpecificTaxes"
                .Parameters.Add(sParameter)
            End With

            Rdr = Cmd.ExecuteReader
            If Rdr.HasRows Then
                Dim thisDoc As New Xml.XmlDocument
                thisDoc.LoadXml("<Taxes></Taxes>")

                While Rdr.Read

                    thisElement = thisDoc.CreateElement("Tax")
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("TaxCode")) Then thisElement.SetAttribute("TaxCode", Rdr.GetValue(Rdr.GetOrdinal("TaxCode")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("Description")) Then thisElement.SetAttribute("Desc", Rdr.GetValue(Rdr.GetOrdinal("Description")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("CentralSalesTax")) Then thisElement.SetAttribute("CST", Rdr.GetValue(Rdr.GetOrdinal("CentralSalesTax")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("LocalSalesTax")) Then thisElement.SetAttribute("LST", Rdr.GetValue(Rdr.GetOrdinal("LocalSalesTax")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("TaxonMRP")) Then thisElement.SetAttribute("TaxonMRP", Rdr.GetValue(Rdr.GetOrdinal("TaxonMRP")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("TCS")) Then thisElement.SetAttribute("TCS", Rdr.GetValue(Rdr.GetOrdinal("TCS")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("SurchargeOnTCS")) Then thisElement.SetAttribute("SurchargeOnTCS", Rdr.GetValue(Rdr.GetOrdinal("SurchargeOnTCS")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("CESS")) Then thisElement.SetAttribute("CESS", Rdr.GetValue(Rdr.GetOrdinal("CESS")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("ServiceTax")) Then thisElement.SetAttribute("ServiceTax", Rdr.GetValue(Rdr.GetOrdinal("ServiceTax")))


                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("MRPInclusive")) Then thisElement.SetAttribute("MRPInclusive", Rdr.GetValue(Rdr.GetOrdinal("MRPInclusive")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("EffectiveTaxPercentage")) Then thisElement.SetAttribute("EffectiveTaxPercentage", Rdr.GetValue(Rdr.GetOrdinal("EffectiveTaxPercentage")))


                    thisDoc.DocumentElement.AppendChild(thisElement)

                End While
                GetStateSpecificTaxXML = thisDoc.OuterXml
                thisDoc = Nothing
            Else
                GetStateSpecificTaxXML = "-No Tax-"
            End If

        Catch ex As Exception
            Throw ex
        Finally
            If Not Rdr Is Nothing Then Rdr.Close()
            If Not Cmd Is Nothing Then Cmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns a DataSet with one table of indent product group codes and names read by a plain
    ''' SELECT.
    ''' </summary>
    Public Shared Function GetIndentGroup(ByVal Con As DbConnection) As DataSet

        Dim cmd As DbCommand
        Dim da As DbDataAdapter
        Dim ds As New DataSet

        Try
            cmd = Factory.CreateCommand(Con)
            With cmd
                .Connection = Con
                .CommandType = CommandType.Text
                .CommandText = "SELECT IndentProductGroupCode,IndentProductGroupName FROM IndentProductGroup"
            End With

            ' Fill opens a closed connection itself and closes it again afterwards, so unlike the
            ' reader-based methods this one also works on a connection that is not yet open.
            da = Factory.CreateAdapter(cmd)
            da.Fill(ds)

        Catch ex As Exception
            Throw ex
        Finally
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Returns the Information column of the Setup row whose SetupID is 1.
    ''' </summary>
    Public Shared Function GetClientName(ByVal Con As DbConnection) As String
        Dim Cmd As DbCommand
        Dim Rdr As DbDataReader

        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .CommandType = CommandType.Text
                .CommandText = "SELECT * FROM Setup WHERE SetupID=1"
            End With
            Rdr = Cmd.ExecuteReader
            ' When no such row exists, Read returns False and the next GetString throws; that
            ' exception reaches the caller.
            Rdr.Read()
            ' GetString needs a non-NULL string value; a NULL Information column also ends in an
            ' exception.
            Return Rdr.GetString(Rdr.GetOrdinal("Information"))
        Catch ex As Exception
            Throw ex
        Finally
            ' The Return inside Try has already captured the string, and this Finally runs before
            ' the value is handed back.
            If Not Cmd Is Nothing Then Cmd.Dispose()
            If Not Rdr Is Nothing Then Rdr.Close()

        End Try

    End Function

    ''' <summary>
    ''' Builds an HTML heading: a store brand name or client name followed by TitleName, then
    ''' "&lt;br/&gt;" and zone, region and store labels. For a region or store argument, Nothing
    ''' leaves that label out and DBNull.Value prints it as ALL. The UseZone web setting picks the
    ''' layout.
    ''' </summary>
    Public Shared Function GetGridTitle(ByVal Con As DbConnection, ByVal TitleName As String, Optional ByVal ZoneCode As Object = Nothing, Optional ByVal ZoneName As String = "", Optional ByVal RegionCode As Object = Nothing, Optional ByVal RegionName As String = "", Optional ByVal StoreCode As Object = Nothing, Optional ByVal StoreName As String = "", Optional ByVal LoggedUser As Object = Nothing) As String
        Dim thisTitle As String = ""
        Dim thisHeader As String = ""
        Dim OrgSts As String = ""
        Try
            ' OrgSts becomes "NotZone" for 0. For 1 it becomes "Zone", or "All Zones" when
            ' ZoneCode is DBNull. Any other value leaves OrgSts empty, no branch below matches,
            ' and the result is "".
            If Helper.GetWebSettingsOptionValue("UseZone", LoggedUser, Con, Nothing) = 0 Then
                OrgSts += "NotZone"
            ElseIf Helper.GetWebSettingsOptionValue("UseZone", LoggedUser, Con, Nothing) = 1 Then
                ' ZoneCode left at its default of Nothing is not DBNull, so it still selects the
                ' "Zone" layout.
                If ZoneCode IsNot System.DBNull.Value Then
                    OrgSts += "Zone"
                Else
                    OrgSts = "All Zones"
                End If
            End If

            ' The literal "All" skips the store lookup. Any other StoreName, including the default
            ' "", loads the store by StoreCode.
            If StoreName = "All" Then
                thisTitle = Setup.GetClientName(Con)
            Else
                Try
                    ' The store is found from a text filter built by concatenating StoreCode, so a
                    ' Nothing or DBNull StoreCode produces a filter with no value. The resulting
                    ' exception is caught just below.
                    Dim objStore As New Shopaid.Data4Sql.Store("StoreCode =" & StoreCode, Con)
                    ' A store with an empty brand name falls back to the client name as the title.
                    If objStore.StoreBrandName <> "" Then
                        thisTitle = objStore.StoreBrandName
                    Else
                        thisTitle = Setup.GetClientName(Con)
                    End If
                Catch ex As Exception
                    thisTitle = Setup.GetClientName(Con)
                End Try
            End If

            ' For example, title "Acme", TitleName " Sales" gives "Acme
            ' Sales<br/>All&nbsp;&nbsp;Zones"; region and store arguments are ignored on this
            ' path.
            If OrgSts = "All Zones" Then
                thisHeader = thisTitle & TitleName
                thisHeader += "<br/>All&nbsp;&nbsp;Zones"
            ElseIf OrgSts = "NotZone" Then
                ' Example: RegionCode DBNull, StoreCode 5, StoreName "Main" gives title &
                ' TitleName & "<br/>Region : ALL&nbsp;&nbsp;&nbsp;Store : Main". The result is
                ' HTML markup and must be rendered as HTML.
                thisHeader = thisTitle & TitleName

                ' On this path the store label is appended after the region label only when
                ' RegionCode is supplied; otherwise the block below starts the store label on its
                ' own line.
                If RegionCode IsNot Nothing Then
                    If RegionCode IsNot System.DBNull.Value Then
                        thisHeader = thisHeader & "<br/>Region : " & RegionName
                    Else
                        thisHeader += "<br/>Region : ALL"
                    End If

                    If StoreCode IsNot Nothing Then
                        If StoreCode IsNot System.DBNull.Value Then
                            thisHeader = thisHeader & "&nbsp;&nbsp;&nbsp;Store : " & StoreName
                        Else
                            thisHeader += "&nbsp;&nbsp;&nbsp;Store : ALL"
                        End If
                    End If

                End If

                If RegionCode Is Nothing Then
                    If StoreCode IsNot Nothing Then
                        If StoreCode IsNot System.DBNull.Value Then
                            thisHeader = thisHeader & "<br/>Store : " & StoreName
                        Else
                            thisHeader += "<br/>Store : ALL"
                        End If
                    End If
                End If

            ElseIf OrgSts = "Zone" Then
                ' For example, ZoneName "North", RegionCode DBNull and StoreCode Nothing give
                ' title & TitleName & "<br/>Zone : North&nbsp;&nbsp;&nbsp;Region : ALL", with no
                ' store label.
                If ZoneCode IsNot Nothing Then
                    thisHeader = thisTitle & TitleName
                    thisHeader = thisHeader & "<br/>Zone : " & ZoneName
                    If RegionCode IsNot Nothing Then
                        If RegionCode IsNot System.DBNull.Value Then
                            thisHeader = thisHeader & "&nbsp;&nbsp;&nbsp;Region : " & RegionName
                        Else
                            thisHeader += "&nbsp;&nbsp;&nbsp;Region : ALL"
                        End If
                    End If

                    If StoreCode IsNot Nothing Then
                        If StoreCode IsNot System.DBNull.Value Then
                            thisHeader = thisHeader & "&nbsp;&nbsp;&nbsp;Store : " & StoreName
                        Else
                            thisHeader += "&nbsp;&nbsp;&nbsp;Store : ALL"
                        End If
                    End If
                Else
                    ' With no zone, the first label present (region, else store) starts the new
                    ' line after "<br/>", and later labels follow on the same line separated by
                    ' non-breaking spaces.
                    If RegionCode IsNot Nothing Then
                        thisHeader = thisTitle & TitleName
                        If RegionCode IsNot System.DBNull.Value Then
                            thisHeader = thisHeader & "<br/>Region : " & RegionName
                        Else
                            thisHeader += "<br/>Region : ALL"
                        End If
                        If StoreCode IsNot Nothing Then
                            If StoreCode IsNot System.DBNull.Value Then
                                thisHeader = thisHeader & "&nbsp;&nbsp;&nbsp;Store : " & StoreName
                            Else
                                thisHeader += "&nbsp;&nbsp;&nbsp;Store : ALL"
                            End If
                        End If
                    Else
                        If StoreCode IsNot Nothing Then
                            thisHeader = thisTitle & TitleName
                            If StoreCode IsNot System.DBNull.Value Then
                                thisHeader = thisHeader & "<br/>Store : " & StoreName
                            Else
                                thisHeader += "<br/>Store : ALL"
                            End If
                        Else
                            ' With zone, region and store all Nothing, the heading is just the
                            ' title and TitleName.
                            thisHeader = thisTitle & TitleName
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception here is swallowed. Only thisTitle is reset, so the returned heading is
            ' whatever thisHeader held when the error occurred, possibly "".
            thisTitle = Setup.GetClientName(Con)
        Finally
            ' Assigning the result in Finally means a value is returned on every path, including
            ' after the Catch.
            GetGridTitle = thisHeader
        End Try

    End Function


    ''' <summary>
    ''' Looks up a product code through ssp_GetProductCode from a code value, a store code and a
    ''' code type, returning 0 when no row comes back or the ProductCode column is NULL.
    ''' </summary>
    Public Shared Function GetProductCode(ByVal Code As Object, ByVal SCode As Integer, ByVal Codetype As Integer, ByRef Con As DbConnection, Optional ByVal Trans As DbTransaction = Nothing) As Integer
        Dim cmd As DbCommand
        Dim Rdr As DbDataReader

        Try
            cmd = Factory.CreateCommand(Con)
            With cmd
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_GetProductCode"
                ' Code is passed as Object, so the parameter takes whatever type the caller
                ' supplies.
                .Parameters.Add(Factory.CreateParameter(Con, "Code", Code))
                .Parameters.Add(Factory.CreateParameter(Con, "SCode", SCode))
                .Parameters.Add(Factory.CreateParameter(Con, "CodeType", Codetype))
                Rdr = .ExecuteReader
            End With

            If Rdr.HasRows Then
                Rdr.Read()
                ' IIf evaluates both branches before choosing, so GetValue is called even when the
                ' column is NULL. The chosen Object is then converted to Integer implicitly, so a
                ' value that is not numeric or that exceeds the Integer range throws.
                GetProductCode = IIf(Rdr.IsDBNull(Rdr.GetOrdinal("ProductCode")), 0, Rdr.GetValue(Rdr.GetOrdinal("ProductCode")))
            Else
                GetProductCode = 0
            End If
            ' The reader is closed here on success, and the Finally block closes it again on every
            ' path.
            Rdr.Close()
        Catch ex As Exception
            Throw ex
        Finally
            If Not cmd Is Nothing Then cmd.Dispose()
            If Not Rdr Is Nothing Then Rdr.Close()

        End Try
    End Function

    ''' <summary>
    ''' Fills a transaction SMS object, chosen by SMSFactory from the format text, with the indent's
    ''' store, terminal, date, series and number, then calls SendSMS. Nothing is returned, and any
    ''' failure is thrown to the caller.
    ''' </summary>
    Public Shared Sub SendSMS4Indent(ByVal SmsFormatText As String, ByVal SCode As Integer, ByVal IndentDate As String, ByVal IndentSeries As String, ByVal IndentNumber As Integer, ByVal TerminalNumber As Integer)
        Try
            ' PlugSMS receives the format text; which ITransactionSMS implementation it returns is
            ' decided by SMSFactory.
            Dim objsms As ITransactionSMS = SMSFactory.PlugSMS(SmsFormatText)

            With objsms
                .TerminalNumber = TerminalNumber
                .TransactionDate = IndentDate
                .StoreCode = SCode
                .TransactionNumber = IndentNumber
                .TransactionSeries = IndentSeries
                ' SendSMS is called only after all five transaction fields are assigned, so the
                ' message can refer to them.
                .SendSMS()
            End With

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the excise duty rows from ssp_GetExciseDuty as an ExciseDuty/Duty XML string, or the
    ''' sentinel "-No ExciseDuty-" when there are no rows.
    ''' </summary>
    Public Shared Function GetExciseDutyXML(ByVal Con As DbConnection, Optional ByVal Trans As DbTransaction = Nothing) As String

        Dim Cmd As DbCommand
        Dim Rdr As DbDataReader
        Dim thisElement As XmlElement

        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_GetExciseDuty"
            End With

            Rdr = Cmd.ExecuteReader
            If Rdr.HasRows Then
                Dim thisDoc As New Xml.XmlDocument
                thisDoc.LoadXml("<ExciseDuty></ExciseDuty>")

                While Rdr.Read

                    thisElement = thisDoc.CreateElement("Duty")
                    ' ExciseDutyCode is exposed as DutyCode and ExciseDutyDescription as Desc. As
                    ' in the tax readers, a NULL column omits its attribute.
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("ExciseDutyCode")) Then thisElement.SetAttribute("DutyCode", Rdr.GetValue(Rdr.GetOrdinal("ExciseDutyCode")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("ExciseDutyDescription")) Then thisElement.SetAttribute("Desc", Rdr.GetValue(Rdr.GetOrdinal("ExciseDutyDescription")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("Abatement")) Then thisElement.SetAttribute("Abatement", Rdr.GetValue(Rdr.GetOrdinal("Abatement")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("Cenvat")) Then thisElement.SetAttribute("Cenvat", Rdr.GetValue(Rdr.GetOrdinal("Cenvat")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("EduCess")) Then thisElement.SetAttribute("EduCess", Rdr.GetValue(Rdr.GetOrdinal("EduCess")))
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("ShEduCess")) Then thisElement.SetAttribute("ShEduCess", Rdr.GetValue(Rdr.GetOrdinal("ShEduCess")))

                    thisDoc.DocumentElement.AppendChild(thisElement)

                End While
                GetExciseDutyXML = thisDoc.OuterXml
                thisDoc = Nothing
            Else
                GetExciseDutyXML = "-No ExciseDuty-"
            End If
        Catch ex As Exception
            Throw ex
        Finally
            If Not Rdr Is Nothing Then Rdr.Close()
            If Not Cmd Is Nothing Then Cmd.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Returns the units of measure for one product from SSP_GetUomDetail as a UOMDetails/UOMDetail
    ''' XML string, or "No Records" when there are no rows. This sentinel differs from the other
    ''' methods' dash-wrapped ones.
    ''' </summary>
    Public Shared Function GetUOMDetail(ByVal PCode As Integer, ByVal Con As DbConnection) As String

        Dim Cmd As DbCommand
        Dim Rdr As DbDataReader
        Dim thisElement As XmlElement
        Dim pProductCode As DbParameter

        Try
            Cmd = Factory.CreateCommand(Con)
            pProductCode = Factory.CreateParameter(Con, "ProductCode", PCode)

            With Cmd
                ' No transaction is assigned, so this command runs outside any transaction the
                ' caller may have open on the connection.
                .Connection = Con
                .CommandType = CommandType.StoredProcedure
                .CommandText = "SSP_GetUomDetail"
                .Parameters.Add(pProductCode)
            End With

            Rdr = Cmd.ExecuteReader
            If Rdr.HasRows Then
                Dim thisUOMDoc As New Xml.XmlDocument
                thisUOMDoc.LoadXml("<UOMDetails></UOMDetails>")


                While Rdr.Read

                    thisElement = thisUOMDoc.CreateElement("UOMDetail")
                    ' Unlike the tax and duty readers, every attribute is always written, with
                    ' NULLs replaced by defaults. For example, UOMCode NULL and BaseUOMQty 12 give
                    ' UOMCode="0" BaseUOMQty="12".
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("UOMCode")) Then
                        thisElement.SetAttribute("UOMCode", Rdr.GetValue(Rdr.GetOrdinal("UOMCode")))
                    Else
                        thisElement.SetAttribute("UOMCode", 0)
                    End If

                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("UOMDescription")) Then
                        thisElement.SetAttribute("UOMDescription", Rdr.GetValue(Rdr.GetOrdinal("UOMDescription")))
                    Else
                        thisElement.SetAttribute("UOMDescription", "")
                    End If

                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("UOMAbbreviation")) Then
                        thisElement.SetAttribute("UOMAbbreviation", Rdr.GetValue(Rdr.GetOrdinal("UOMAbbreviation")))
                    Else
                        thisElement.SetAttribute("UOMAbbreviation", "")
                    End If

                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("BaseUOMQty")) Then
                        thisElement.SetAttribute("BaseUOMQty", Rdr.GetValue(Rdr.GetOrdinal("BaseUOMQty")))
                    Else
                        thisElement.SetAttribute("BaseUOMQty", 0)
                    End If

                    ' The Selected column is published under the attribute name DefaultUOMCode,
                    ' with "" when it is NULL.
                    If Not Rdr.IsDBNull(Rdr.GetOrdinal("Selected")) Then
                        thisElement.SetAttribute("DefaultUOMCode", Rdr.GetValue(Rdr.GetOrdinal("Selected")))
                    Else
                        thisElement.SetAttribute("DefaultUOMCode", "")
                    End If

                    thisUOMDoc.DocumentElement.AppendChild(thisElement)

                End While
                GetUOMDetail = thisUOMDoc.OuterXml
                thisUOMDoc = Nothing
            Else
                GetUOMDetail = "No Records"
            End If

        Catch ex As Exception
            Throw ex
        Finally
            If Not Rdr Is Nothing Then Rdr.Close()
            If Not Cmd Is Nothing Then Cmd.Dispose()
        End Try

    End Function
End Class
