Imports Fennoren.Web.eShopaidIndentPrintUtil

''' <summary>IndentHelper.GetGridTitle: the zone setting, all or one region and store, brand or client name.</summary>
Public Class GridTitleTests
    ''' <summary>
    ''' Checks the HTML heading that IndentHelper.GetGridTitle builds: a brand or client name, then
    ''' the caption it is given, then zone, region and store parts joined by three non-breaking
    ''' spaces. The arguments are zone, region and store as code and name pairs, followed by one of
    ''' the two stores seeded here.
    ''' </summary>
    Private Const Nbsp3 As String = "&nbsp;&nbsp;&nbsp;"

    Shared Sub New()
        Db.AddStore(2101, "GT Branded", 22, 22, BrandCode:=22)
        Db.AddStore(2102, "GT Plain", 22, 22)
        Db.Exec("INSERT INTO WebSettings VALUES ('UseZone', 2101, '0')")
    End Sub

    Private Shared Function Title(ParamArray Args As Object()) As String
        Using Con = Db.Open()
            Return IndentHelper.GetGridTitle(Con, "<br/>T", Args(0), Args(1), Args(2), Args(3), Args(4), Args(5), Args(6))
        End Using
    End Function

    Private Shared Function Client() As String
        Return CStr(Db.Scalar("SELECT Information FROM Setup WHERE SetupID = 1"))
    End Function

    <Fact>
    Public Sub WithoutZonesShowsRegionAndStoreUnderTheBrandName()
        Assert.Equal("Brand 22<br/>T<br/>Region : ALL" & Nbsp3 & "Store : GT Branded", Title(Nothing, "", DBNull.Value, "", 2101, "GT Branded", 2101))
        ' A DBNull store code ignores the name passed with it and shows ALL. The client name then
        ' replaces the brand, even though the last argument is branded store 2101.
        Assert.Equal(Client() & "<br/>T<br/>Region : R1" & Nbsp3 & "Store : ALL", Title(Nothing, "", 1, "R1", DBNull.Value, "GT Branded", 2101))
        ' Nothing as the region code drops the region part, while DBNull shows ALL.
        Assert.Equal("Brand 22<br/>T<br/>Store : GT Branded", Title(Nothing, "", Nothing, "", 2101, "GT Branded", 2101))
    End Sub

    <Fact>
    Public Sub WithZonesShowsZoneRegionAndStore()
        Assert.Equal(Client() & "<br/>T<br/>Zone : Z" & Nbsp3 & "Region : R" & Nbsp3 & "Store : ALL", Title(1, "Z", 5, "R", DBNull.Value, "All", 2102))
        Assert.Equal(Client() & "<br/>T<br/>Region : ALL" & Nbsp3 & "Store : GT Plain", Title(Nothing, "", DBNull.Value, "", 2102, "GT Plain", 2102))
        ' With zone, region and store all DBNull, only 'All Zones' follows the caption.
        Assert.Equal(Client() & "<br/>T<br/>All&nbsp;&nbsp;Zones", Title(DBNull.Value, "", DBNull.Value, "", DBNull.Value, "All", 2102))
    End Sub
End Class
