Imports MySql.Data.MySqlClient
Imports Xunit

Public Class ImportTests
    ''' <summary>
    ''' Both rows match their units, so each is valid.
    ''' </summary>
    Private Const ValidFile As String = UploadTests.Header & "M001,12.5,kg" & vbLf & "M003,4,bottle" & vbLf

    ' The page's own connection setting, read from its Web.config.
    Private Shared Function Query(ByVal sql As String) As List(Of String)
        ' Uses the first add element under connectionStrings in the Web.config beside the test
        ' binaries, returning each row as its values joined by commas.
        Dim config As XDocument = XDocument.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Web.config"))
        Using cnn As New MySqlConnection(config.<configuration>.<connectionStrings>.<add>.@connectionString)
            cnn.Open()
            Dim result As New List(Of String)
            Using reader As MySqlDataReader = New MySqlCommand(sql, cnn).ExecuteReader()
                While reader.Read()
                    ' ToString is why an amount comes back as, for example, 12.5000.
                    result.Add(String.Join(",", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetValue(i).ToString())))
                End While
            End Using
            Return result
        End Using
    End Function

    <Fact>
    Public Sub ImportWritesTheRowsIntoTheDocument()
        ' COALESCE gives 0 on an empty table, and rows above this ID are then only the ones this
        ' import added.
        Dim lastID As String = Query("SELECT COALESCE(MAX(DocDetailID), 0) FROM docdetail").Single()
        Dim page As New PageBrowser(UploadTests.Query)
        page.Upload("count.csv", ValidFile)
        ' The upload fills the report first; the import post then writes it.
        page.Post(Nothing, Nothing, "btnImport=Import", "ddlDisplay=1")

        Assert.Contains("window.parent.opener.document.location.href='StockCount.aspx?Action=1&LangID=2", page.Html)
        ' Document 1 and shop 1 come from the query string; materials 1 and 3 keep their own
        ' units; 12.5 and 4 are the file's amounts.
        Assert.Equal({"1,1,1,1,12.5000", "1,1,3,3,4.0000"},
                     Query("SELECT DocumentID, ShopID, MaterialID, UnitID, Amount FROM docdetail WHERE DocDetailID > " & lastID & " ORDER BY DocDetailID"))
    End Sub

    <Fact>
    Public Sub ImportSendsTheOpenerOnlyToAPageBesideThisOne()
        ' A full URL as requestFormID comes back URL-encoded, so the opener is sent to a relative
        ' path and not to that host.
        Dim page As New PageBrowser(UploadTests.Query.Replace("requestFormID=StockCount", "requestFormID=http://localhost/StockCount"))
        page.Upload("count.csv", ValidFile)
        page.Post(Nothing, Nothing, "btnImport=Import", "ddlDisplay=1")

        Assert.Contains("window.parent.opener.document.location.href='http%3a%2f%2flocalhost%2fStockCount.aspx?Action=1", page.Html)
    End Sub

    <Fact>
    Public Sub ImportIntoAMissingDocumentWritesNothing()
        ' Comparing totals before and after shows the failed import was rolled back.
        Dim count As String = Query("SELECT COUNT(*) FROM docdetail").Single()
        Dim page As New PageBrowser(UploadTests.Query.Replace("DocumentID=1&", "DocumentID=999&"))
        page.Upload("count.csv", ValidFile)
        page.Post(Nothing, Nothing, "btnImport=Import", "ddlDisplay=1")

        Assert.Contains("alert('!เกิดข้อผิลพลาดในการ Import File : ", page.Html)
        Assert.Equal(count, Query("SELECT COUNT(*) FROM docdetail").Single())
    End Sub

    <Fact>
    Public Sub ImportWithoutADocumentIsRefused()
        ' Without DocumentID the import is refused with the page's message.
        Dim page As New PageBrowser(UploadTests.Query.Replace("DocumentID=1&", ""))
        page.Upload("count.csv", ValidFile)
        page.Post(Nothing, Nothing, "btnImport=Import", "ddlDisplay=1")

        Assert.Contains("ไม่พบข้อมูลเอกสารการนับสต๊อกที่ต้องการ import", page.Html)
    End Sub
End Class
