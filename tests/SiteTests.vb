' The jobs of the admin pages, each through the started site
Public Class SiteTests
    Implements IClassFixture(Of Site)

    ' View a Company Dictionary record: its values, and the links that the rights allow
    <Fact>
    Public Sub ViewShowsRecordAndTheLinksOfTheRights()
        Dim page = Site.Fetch("CompanyDictionaryview.aspx?DictionaryID=2")
        Assert.Equal(200, page.Status)
        Assert.Contains("<title>Admin</title>", page.Body)
        Assert.Contains("new ew_Page(""CompanyDictionary_view"")", page.Body)
        Assert.Contains("<div>Blue Lagoon Tours</div>", page.Body)
        Assert.Contains("<div>3 Beach Lane</div>", page.Body)
        ' The stored date is shown in the format yyyy/MM/dd HH:mm.
        Assert.Contains("<div>2026/03/01 08:15</div>", page.Body)
        Assert.Contains("href=""CompanyDictionaryadd.aspx""", page.Body)
        Assert.Contains("href=""CompanyDictionarydelete.aspx?DictionaryID=2""", page.Body)
        Assert.Contains("href=""CompanyDictionaryedit.aspx?DictionaryID=2""", page.Body)
        ' The right is changed in the live database, and the next fetch is expected to drop only
        ' the edit link.
        Site.Db("UPDATE TableRights SET CanEdit = 0 WHERE TableName = @p0", "CompanyDictionary")
        Try
            page = Site.Fetch("CompanyDictionaryview.aspx?DictionaryID=2")
            Assert.DoesNotContain("CompanyDictionaryedit.aspx", page.Body)
            Assert.Contains("href=""CompanyDictionaryadd.aspx""", page.Body)
        Finally
            ' Finally restores the right even if an assert fails. The site is shared by every test
            ' in the class.
            Site.Db("UPDATE TableRights SET CanEdit = 1 WHERE TableName = @p0", "CompanyDictionary")
        End Try
    End Sub

    <Fact>
    Public Sub ViewOfAnUnknownKeyGoesBackToTheList()
        Dim page = Site.Fetch("CompanyDictionaryview.aspx?DictionaryID=99")
        Assert.Equal(302, page.Status)
        ' Location holds the path only, with no host.
        Assert.Equal("/admin/CompanyDictionarylist.aspx", page.Headers("Location"))
    End Sub

    <Fact>
    Public Sub ExcelExportHasItsTypeAndNoLinksOrScript()
        ' With export=excel the master page leaves out its script, and the page leaves out its
        ' links.
        Dim page = Site.Fetch("CompanyDictionaryview.aspx?DictionaryID=1&export=excel")
        Assert.Equal("application/vnd.ms-excel", page.Headers("Content-Type"))
        Assert.Equal("attachment; filename=CompanyDictionary.xls", page.Headers("Content-Disposition"))
        Assert.Contains("<div>North Star Travel</div>", page.Body)
        Assert.DoesNotContain("<a ", page.Body)
        Assert.DoesNotContain("<script", page.Body)
    End Sub

    ' Add a Company Terms record
    <Fact>
    Public Sub AddInsertsTheRowAndReturns()
        Assert.Contains("<form name=""fCompanyTermsadd""", Site.Fetch("CompanyTermsadd.aspx").Body)
        ' a_add=A marks the post as a submit. The two x_ApplicationIDs values are expected to be
        ' stored together as "1,3".
        Dim page = Site.Fetch("CompanyTermsadd.aspx", "a_add=A&x_CompanyID=2&x_Name_Unused=Summer+terms&x_ApplicationIDs=1&x_ApplicationIDs=3")
        Assert.Equal(302, page.Status)
        Assert.Equal("/admin/CompanyTermslist.aspx", page.Headers("Location"))
        Assert.Equal(1L, Site.Db("SELECT COUNT(*) FROM CompanyTerms WHERE CompanyID = 2 AND Name_Unused = @p0 AND ApplicationIDs = @p1", "Summer terms", "1,3"))
    End Sub

    <Fact>
    Public Sub AddWithoutARequiredFieldInsertsNothingAndKeepsTheValues()
        ' Name is left empty, so the page must redisplay instead of redirecting.
        Dim page = Site.Fetch("CompanyTermsadd.aspx", "a_add=A&x_CompanyID=2&x_Name_Unused=&x_ApplicationIDs=3")
        Assert.Equal(200, page.Status)
        Assert.Contains("Please enter required field - Name", page.Body)
        Assert.Contains("<option value=""2"" selected=""selected"">", page.Body)
        Assert.Contains("value=""3"" checked=""checked""", page.Body)
        ' No other test inserts ApplicationIDs "3", so the count holds whatever order the tests
        ' run in.
        Assert.Equal(0L, Site.Db("SELECT COUNT(*) FROM CompanyTerms WHERE ApplicationIDs = @p0", "3"))
    End Sub

    ' Add Company Terms with its dictionary rows
    <Fact>
    Public Sub AddWithDetailRowsLinksThemToTheMasterRow()
        ' The add page with showdetail renders a grid with a third row, x3.
        Assert.Contains("name=""x3_Name""", Site.Fetch("CompanyTermsadd.aspx?showdetail=CompanyTermsDictionary").Body)
        ' key_count=3 with row 3 left blank: only the two filled rows may be stored, each with the
        ' new row's CompanyTermsID.
        Site.Fetch("CompanyTermsadd.aspx?showdetail=CompanyTermsDictionary", "a_add=A&x_CompanyID=1&x_Name_Unused=Winter+terms&x_ApplicationIDs=2" &
            "&key_count=3&x1_LanguageID=2&x1_Name=Hiver&x2_LanguageID=3&x2_Name=Invierno&x3_LanguageID=&x3_Name=")
        Dim id = Site.Db("SELECT CompanyTermsID FROM CompanyTerms WHERE Name_Unused = @p0", "Winter terms")
        Assert.Equal(2L, Site.Db("SELECT COUNT(*) FROM CompanyTermsDictionary WHERE CompanyTermsID = @p0 AND Name IN ('Hiver', 'Invierno')", id))
    End Sub

    <Fact>
    Public Sub RefusedMasterRowStoresNothingAndShowsTheDetailRowsAgain()
        ' CompanyID is empty, so the master row is refused. Only row 1 of the three counted rows
        ' is sent.
        Dim page = Site.Fetch("CompanyTermsadd.aspx?showdetail=CompanyTermsDictionary", "a_add=A&x_CompanyID=&x_Name_Unused=Autumn+terms&x_ApplicationIDs=2" &
            "&key_count=3&x1_LanguageID=2&x1_Name=Automne")
        Assert.Contains("Please enter required field - Company", page.Body)
        ' The refused detail value is echoed back into its input.
        Assert.Contains("name=""x1_Name"" id=""x1_Name"" value=""Automne""", page.Body)
        ' Nothing is stored for the detail rows either.
        Assert.Equal(0L, Site.Db("SELECT COUNT(*) FROM CompanyTermsDictionary WHERE Name = @p0", "Automne"))
    End Sub

    <Fact>
    Public Sub DetailGridNeedsTheAddRight()
        ' Without the add right on the detail table, the grid and its key_count field should not
        ' render.
        Site.Db("UPDATE TableRights SET CanAdd = 0 WHERE TableName = @p0", "CompanyTermsDictionary")
        Try
            Assert.DoesNotContain("key_count", Site.Fetch("CompanyTermsadd.aspx?showdetail=CompanyTermsDictionary").Body)
        Finally
            Site.Db("UPDATE TableRights SET CanAdd = 1 WHERE TableName = @p0", "CompanyTermsDictionary")
        End Try
    End Sub

    ' Delete Currency Dictionary records
    <Fact>
    Public Sub DeleteListsTheChosenRowsAndDeletesExactlyThem()
        ' Keys are posted without a_delete, so the page only lists rows 2 and 4 for confirmation.
        Dim page = Site.Fetch("CurrencyDictionarydelete.aspx", "key_m=2&key_m=4")
        Assert.Contains("new ew_Page(""CurrencyDictionary_delete"")", page.Body)
        Assert.Contains("<div>2026/01/06 10:00</div>", page.Body)
        Assert.Contains("<div>2026/01/08 12:00</div>", page.Body)
        Assert.DoesNotContain("<div>2026/01/05 09:30</div>", page.Body)
        Assert.Contains("<input type=""submit"" name=""Action"" id=""Action"" value=""Delete"" />", page.Body)
        ' Adding a_delete=D performs the delete for the same keys.
        page = Site.Fetch("CurrencyDictionarydelete.aspx", "a_delete=D&key_m=2&key_m=4")
        Assert.Equal("/admin/CurrencyDictionarylist.aspx", page.Headers("Location"))
        ' group_concat over the ordered ids leaves exactly "1,3": rows 2 and 4 are gone and the
        ' others remain.
        Assert.Equal("1,3", Site.Db("SELECT group_concat(DictionaryID) FROM (SELECT DictionaryID FROM CurrencyDictionary ORDER BY DictionaryID)"))
    End Sub

    <Fact>
    Public Sub DeleteOfAnUnknownKeyGoesBackToTheList()
        ' A GET for a key that does not exist sends the browser back to the list.
        Dim page = Site.Fetch("CurrencyDictionarydelete.aspx?DictionaryID=99")
        Assert.Equal(302, page.Status)
        Assert.Equal("/admin/CurrencyDictionarylist.aspx", page.Headers("Location"))
    End Sub
End Class
