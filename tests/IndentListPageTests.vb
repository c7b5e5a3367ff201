''' <summary>IndentList.aspx through the web host, for users at each data access level.</summary>
Public Class IndentListPageTests
    ''' <summary>
    ''' Users il0 to il3 get their level as the third argument and Level Mod 2 as the fourth. Levels
    ''' 1 and 3 get 1 and levels 0 and 2 get 0, the same pattern as CanExport in the theory below.
    ''' ilnostore points at store 2999, which no call adds.
    ''' </summary>
    Shared Sub New()
        Db.AddStore(2001, "IL Warehouse", 21, 21, True)
        Db.AddStore(2002, "IL Store", 21, 21, False, 2001, 21, 21, 21)
        For Level As Integer = 0 To 3
            Db.AddUser("il" & Level, 2002, Level, Level Mod 2)
        Next
        Db.AddUser("ilnostore", 2999)
    End Sub

    <Fact>
    Public Sub WithoutSessionWritesOnlyTheInvalidSessionMessage()
        ' Without the User query there is no session, and the page writes nothing but the message.
        Assert.Equal(Fennoren.Web.Help.Helper.Message4InvalidSession, New Browser().GetText("IndentList.aspx").Trim())
    End Sub

    <Theory>
    <InlineData(0, "", "", "", "0")>
    <InlineData(1, "disabled", "", "", "1")>
    <InlineData(2, "disabled", "disabled", "", "0")>
    <InlineData(3, "disabled", "disabled", "disabled", "1")>
    Public Sub FirstLoadPresetsAndLocksFiltersByAccessLevel(ByVal Level As Integer, ByVal Zone As String, ByVal Region As String, ByVal Store As String, ByVal CanExport As String)
        ' Each level locks one more filter: level 1 the zone, level 2 the region as well, level 3
        ' the store too. The type and brand boxes are locked at every level.
        Dim Html = New Browser().GetText("IndentList.aspx?User=il" & Level)
        Assert.Equal("", Browser.InputValue(Html, "hdnMessage"))
        Assert.Equal(Zone <> "", Html.Contains("id=""ASBZone"" name=""ASBZone"" value=""Zone 21"" disabled"))
        Assert.Equal(Region <> "", Html.Contains("value=""Region 21"" disabled"))
        Assert.Equal(Store <> "", Html.Contains("value=""IL Store"" disabled"))
        Assert.Equal(Zone <> "", Html.Contains("id=""chkAllZones"" type=""checkbox"" disabled"))
        Assert.Contains("value=""Type 21"" disabled", Html)
        Assert.Contains("id=""chkAllStoreBrands"" type=""checkbox"" disabled", Html)
        ' Level 3 writes "3S"; the other levels write just their number.
        Assert.Contains("var g_ReportRights='" & Level & If(Level = 3, "S", "") & "';", Html)
        Assert.Equal("il" & Level, Browser.InputValue(Html, "hdnUserName"))
        Assert.Equal("2002", Browser.InputValue(Html, "hdnLoggedUser"))
        Assert.Equal("False", Browser.InputValue(Html, "hdnIsWarehouse"))
        Assert.Equal("0", Browser.InputValue(Html, "hdnIsEnableJavaDownload"))
        Assert.Equal(CanExport, Browser.InputValue(Html, "hdnCanExport"))
    End Sub

    <Fact>
    Public Sub SessionValueZeroTicksTheAllBox()
        ' Store 2003 is added without the extra arguments that store 2002 gets.
        Db.AddStore(2003, "IL Plain", 21, 21)
        Db.AddUser("ilplain", 2003)
        Dim Html = New Browser().GetText("IndentList.aspx?User=ilplain")
        Assert.Contains("id=""chkAllStoreTypes"" type=""checkbox"" checked=""checked""", Html)
        ' The box is ticked but not disabled.
        Assert.DoesNotContain("id=""chkAllStoreTypes"" type=""checkbox"" checked=""checked"" disabled", Html)
    End Sub

    <Fact>
    Public Sub ErrorOnFirstLoadShowsInHdnMessage()
        Dim Html = New Browser().GetText("IndentList.aspx?User=ilnostore")
        ' After the error the page still renders its hidden fields.
        Assert.NotEqual("", Browser.InputValue(Html, "hdnMessage"))
        Assert.Contains("id=""hdnUserName""", Html)
    End Sub
End Class
