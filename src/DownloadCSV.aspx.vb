Imports System.Data.Common
Imports Fennoren.Shopaid
Imports Fennoren.Shopaid.Data4Sql
Imports Fennoren.Web.Help

Partial Public Class DownloadCSV
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Con is opened in Page_Load and closed in the Finally block, so the connection is released
    ''' whether the export finishes or throws.
    ''' </summary>
    Private Con As DbConnection = Nothing
    Private S As Store
    Private fromDate As String
    Private toDate As String
    Private Type, DateType, StoreCode, regionCode, ZoneCode As Object
    Private AllRegion, AllZones, AllStores As Boolean
    Private Status As String
    Private WarehouseCode, LoggedUser As Object
    Private PageTitle, TitleName As String
    Private StoreName As String
    Private RegionName As String
    Private ZoneName As String
    Private StoreType As Object
    Private StoreCluster As Object
    Private StoreBrand As Object
    Private R As Region
    ''' <summary>
    ''' csv first holds the header line and is then reset before each data row, so each
    ''' Response.Write sends only the text built since the last flush.
    ''' </summary>
    Dim csv As String = ""
    Dim Cmd As DbCommand = Nothing
    Dim Rdr As DbDataReader = Nothing
    Private Params As Hashtable

    ''' <summary>
    ''' Checks the session, opens the connection and reads the posted filter values. Each filter is
    ''' turned into a typed value, or into DBNull when its "All" flag is set. It then runs the
    ''' indent-list stored procedure and streams the result to the client as a CSV attachment, one
    ''' row at a time.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            If Not Helper.IsValidSession(Request, Application, False) Then
                Response.Write(Helper.Message4InvalidSession)
                Response.End()
                Return
            End If

            Con = Helper.GetConnection
            If Con.State <> ConnectionState.Open Then Con.Open()

            ' Posted form values are copied into ViewState only on the first request; on a
            ' postback the filters are read back from ViewState instead of the form.
            If Not IsPostBack Then
                ViewState("fromDate") = Request.Form("fromDate")
                ViewState("toDate") = Request.Form("toDate")
                ViewState("AllRegion") = Request.Form("AllRegion")
                ViewState("AllStores") = Request.Form("AllStores")
                ViewState("RegionCode") = Request.Form("RegionCode")
                ViewState("StoreCode") = Request.Form("StoreCode")
                ViewState("ZoneName") = Request.Form("ZoneName")
                ViewState("RegionName") = Request.Form("RegionName")
                ViewState("StoreName") = Request.Form("StoreName")
                ViewState("UserName") = Request.Form("UserName")
                ViewState("AllZones") = Request.Form("AllZones")
                ViewState("ZoneCode") = Request.Form("ZoneCode")
                ViewState("AllTypes") = Request.Form("AllTypes")
                ViewState("StoreType") = Request.Form("StoreType")
                ViewState("AllClusters") = Request.Form("AllClusters")
                ViewState("StoreCluster") = Request.Form("StoreCluster")
                ViewState("AllBrands") = Request.Form("AllBrands")
                ViewState("StoreBrand") = Request.Form("StoreBrand")
                ViewState("Status") = Request.Form("Status")
                ViewState("Type") = Request.Form("Type")
                ViewState("LoggedUser") = Request.Form("LoggedUser")
                ViewState("DateType") = Request.Form("DateType")
            End If

            fromDate = ViewState("fromDate")
            toDate = ViewState("toDate")
            ' CBool turns the posted "True"/"False" strings into flags, and a field that was not
            ' posted converts to False.
            AllRegion = CBool(ViewState("AllRegion"))
            AllStores = CBool(ViewState("AllStores"))
            AllZones = CBool(ViewState("AllZones"))
            regionCode = ViewState("RegionCode")
            StoreCode = ViewState("StoreCode")
            ZoneName = ViewState("ZoneName")
            RegionName = ViewState("RegionName")
            StoreName = ViewState("StoreName")
            Status = ViewState("Status")
            Type = ViewState("Type")
            LoggedUser = ViewState("LoggedUser")
            DateType = ViewState("DateType")

            ' Each "All" flag makes its filter DBNull.Value, so the stored procedure gets SQL NULL
            ' for that parameter. Otherwise the posted code is converted to an integer, e.g. "7"
            ' becomes 7.
            If AllZones Then
                ZoneCode = DBNull.Value
            Else
                ZoneCode = Convert.ToInt32(ViewState("ZoneCode"))
            End If
            If ViewState("AllTypes") = True Then
                StoreType = DBNull.Value
            Else
                StoreType = Convert.ToInt32(ViewState("StoreType"))
            End If
            If ViewState("AllClusters") = True Then
                StoreCluster = DBNull.Value
            Else
                StoreCluster = Convert.ToInt32(ViewState("StoreCluster"))
            End If
            If ViewState("AllBrands") = True Then
                StoreBrand = DBNull.Value
            Else
                StoreBrand = Convert.ToInt32(ViewState("StoreBrand"))
            End If

            If AllRegion Then regionCode = DBNull.Value
            ' When a single store is chosen, LoggedUser is replaced by that store code, so the
            ' option lookup below reads the setting for the store rather than the posted user
            ' value.
            If AllStores Then
                StoreCode = DBNull.Value
            Else
                LoggedUser = StoreCode
            End If
            ' The Store lookup is used at the IsWarehouse checks further down. Both checks sit
            ' behind conditions that include Not AllStores, which keeps them from running when no
            ' store was loaded.
            If Not AllStores Then
                Params = New Hashtable
                Params.Add("StoreCode", Factory.CreateParameter(Con, "StoreCode", StoreCode))
                S = New Store("StoreCode= @StoreCode", Con, Nothing, False, DBRowLockType.Read_LockNoWait, False, Params)
            End If

            ' Only when zone, region and store are all specific can the store go to the warehouse
            ' parameter. A warehouse code is moved into WarehouseCode and StoreCode becomes NULL,
            ' so the procedure filters by WCode instead of SCode. In every other case WCode is
            ' NULL.
            If Not AllZones AndAlso Not AllRegion AndAlso Not AllStores Then
                If S.IsWarehouse Then
                    WarehouseCode = StoreCode
                    StoreCode = DBNull.Value
                Else
                    WarehouseCode = DBNull.Value
                End If
            Else
                WarehouseCode = DBNull.Value
            End If

            ' For a non-warehouse store, the name from the database record replaces the posted
            ' StoreName before the title is built.
            If Not AllStores AndAlso Not S.IsWarehouse Then StoreName = S.StoreName
            ' When a region is chosen, RegionName comes from the Region record looked up by the
            ' posted code rather than from the form.
            If Not AllRegion Then
                Params = New Hashtable
                Params.Add("RegionCode", Factory.CreateParameter(Con, "RegionCode", regionCode))
                R = New Region("RegionCode= @RegionCode", Con, Nothing, False, DBRowLockType.Read_LockNoWait, False, Params)
                RegionName = R.RegionName
            End If

            TitleName = "<br/>" + "Indent List Report"
            PageTitle = IndentHelper.GetGridTitle(Con, TitleName, ZoneCode, ZoneName, regionCode, RegionName, StoreCode, StoreName)
            ' CDate needs fromDate and toDate to parse as dates in the server culture; both are
            ' then reformatted as day/month/year.
            Me.PageTitle = PageTitle + "<br/>" + "From : " + Format(CDate(fromDate), "dd/MM/yyyy") + "&nbsp;&nbsp;&nbsp;" + "To : " + Format(CDate(toDate), "dd/MM/yyyy")
            ' Turns the HTML title into plain text by replacing line breaks with CRLF and
            ' non-breaking spaces with ordinary spaces.
            PageTitle = PageTitle.Replace("<br/>", vbCrLf)
            PageTitle = PageTitle.Replace("&nbsp;", " ")

            Dim LoadEancode As Integer
            ' Reads the LoadEANCode4CSV option for LoggedUser; a value of 1 switches on the
            ' text-preserving EAN format used in the row loop.
            LoadEancode = CInt(Helper.GetOptionValue4ParamKey("LoadEANCode4CSV", CInt(LoggedUser), Con, Nothing))


            Cmd = Factory.CreateCommand(Con)
            Cmd.Connection = Con
            ' A CommandTimeout of 0 makes the command wait without limit; it is set again after
            ' the procedure name is chosen.
            Cmd.CommandTimeout = 0
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "fDate", fromDate))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "tDate", toDate))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "SCode", StoreCode))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "RCode", regionCode))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "ZCode", ZoneCode))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "SType", StoreType))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "SCluster", StoreCluster))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "SBrand", StoreBrand))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "WCode", WarehouseCode))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "Status", Status))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "Type", Type))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "TransID", 29))
            ' DateType picks the procedure: 1 runs the plain indent list and 2 runs the
            ' delivery-date version. Both take the same parameter set.
            If DateType = 1 Then
                Cmd.CommandText = "ssp_IndentList"
            ElseIf DateType = 2 Then
                Cmd.CommandText = "ssp_IndentList_DeliveryDatewise"
            End If
            Cmd.CommandTimeout = 0
            Rdr = Cmd.ExecuteReader

            ' The attachment headers are sent only when rows exist; otherwise the response is just
            ' a plain message.
            If Rdr.HasRows Then
                Response.ContentType = "application/text"
                Response.AddHeader("Content-Disposition", "attachment; filename=IndentList.csv")

                ' Every column name is followed by a comma, so each line ends with a trailing
                ' comma, e.g. columns A and B give "A,B," then CRLF.
                For Ctr = 0 To Rdr.FieldCount - 1
                    csv += Rdr.GetName(Ctr) + ","c
                Next
                csv += vbCrLf
                Response.Write(csv)
                Response.Flush()

                ' Each row is written and flushed as soon as it is read, so a large export streams
                ' out instead of being built up in memory.
                While Rdr.Read
                    csv = ""
                    For index = 0 To Rdr.FieldCount - 1
                        ' The eancode column is matched case-insensitively. With the option set to
                        ' 1, the value is written as ="0123" so spreadsheet programs keep it as
                        ' text and the leading zero survives.
                        If Rdr.GetName(index).ToLower = "eancode" Then
                            If LoadEancode = 1 Then
                                csv += "=""" + Rdr.GetValue(index).ToString.Replace(",", ";") + ""","
                            Else
                                csv += Rdr.GetValue(index).ToString.Replace(",", ";") + ","c
                            End If
                        Else
                            ' Commas inside values become semicolons so they cannot split a field.
                            ' A value containing a quote, CR or LF is wrapped in quotes with its
                            ' inner quotes doubled, e.g. 5" pipe becomes "5"" pipe".
                            Dim Value As String = Rdr.GetValue(index).ToString.Replace(",", ";")
                            If Value.IndexOfAny(New Char() {""""c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then Value = """" + Value.Replace("""", """""") + """"
                            csv += Value + ","c
                        End If
                    Next
                    csv += vbCrLf

                    Response.Write(csv)
                    Response.Flush()
                End While
            Else
                Response.Write("No records found")
            End If
            ' The reader is closed here, before the Finally block closes its connection.
            Rdr.Close()
        Catch ex As Exception
            ' Any exception is written to the response as an HTML-formatted message rather than
            ' being rethrown.
            Response.Write(Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html))
        Finally
            If Con IsNot Nothing Then Con.Close()
        End Try
        ' Response.End ends the request after the CSV or message, so no page markup is rendered
        ' after the data.
        Response.End()
    End Sub

End Class
