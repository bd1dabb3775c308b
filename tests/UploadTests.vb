Imports System.Text
Imports Xunit

Public Class UploadTests
    ''' <summary>
    ''' Other tests Replace "DocumentID=1&amp;" and "requestFormID=StockCount" in this text, so
    ''' those parts must stay exactly as written.
    ''' </summary>
    Public Const Query As String = "LangID=2&StaffID=2&StaffRoleID=2&InventoryID=1&DocumentTypeID=1&DocumentID=1&DocumentShopID=1&requestFormID=StockCount"
    ''' <summary>
    ''' The loader skips this line as the header.
    ''' </summary>
    Public Const Header As String = "MaterialCode,CountAmount,Unit" & vbLf

    <Fact>
    Public Sub OpeningThePageShowsAnEmptyReport()
        ' A fresh page shows the header but no rows, a disabled import and no filter checkbox.
        Dim page As New PageBrowser(Query)

        Assert.Contains("<th nowrap=""nowrap"" style=""width:10%;"">MaterialCode</th>", page.Html)
        Assert.Empty(page.Rows())
        Assert.False(page.ImportEnabled())
        Assert.False(page.CheckboxShown())
    End Sub

    <Fact>
    Public Sub AValidFileListsItsRowsWithTheirNames()
        Dim page As New PageBrowser(Query)
        ' The blank line is skipped, so the rows are numbered 1 and 2; an empty last cell means no
        ' error.
        page.Upload("count.csv", Header & "M001,12.5,kg" & vbLf & vbLf & "M002,30,pcs" & vbLf)

        Dim rows As List(Of String()) = page.Rows()
        Assert.Equal(2, rows.Count)
        Assert.Equal({"1", "M001", "Jasmine rice", "12.5", "kg", ""}, rows(0))
        Assert.Equal({"2", "M002", "Chicken egg", "30", "pcs", ""}, rows(1))
        Assert.Equal(0, page.RedRowCount())
        Assert.True(page.ImportEnabled())
        Assert.False(page.CheckboxShown())
    End Sub

    <Fact>
    Public Sub BadRowsAreRedWithTheirMessagesAndCanBeListedAlone()
        Dim page As New PageBrowser(Query)
        ' Five rows: one valid, then an unknown code, a non-number, a wrong unit and a single
        ' field. The messages follow the file's order.
        page.Upload("count.csv", Header & "M001,1,kg" & vbLf & "M999,1,kg" & vbLf & "M003,abc,bottle" & vbLf & "M001,2,pcs" & vbLf & "M002" & vbLf)

        Assert.Equal(5, page.Rows().Count)
        Assert.Equal(4, page.RedRowCount())
        Assert.Equal({"Material code not found", "Count amount is not a number", "Unit does not match the material", "Row does not have three fields"},
                     page.Rows().Skip(1).Select(Function(row) row(5)))
        ' Any bad row raises the alert, disables the import and shows the checkbox.
        Assert.Contains("alert('!เกิดข้อผิลพลาดในการ Import File ตรวจสอบ file", page.Html)
        Assert.False(page.ImportEnabled())
        Assert.True(page.CheckboxShown())

        ' Ticking the checkbox posts back and leaves only the four bad rows, all still red.
        page.Post(Nothing, Nothing, "__EVENTTARGET=chkDisplayOnlyCanNotImport", "chkDisplayOnlyCanNotImport=on", "ddlDisplay=1")
        Assert.Equal({"M999", "M003", "M001", "M002"}, page.Rows().Select(Function(row) row(1)))
        Assert.Equal(4, page.RedRowCount())
    End Sub

    <Fact>
    Public Sub ALongReportIsPaged()
        Dim file As New StringBuilder(Header)
        ' 2001 rows exceed one page of 2000, so page 2 holds the last row alone.
        For i As Integer = 1 To 2001
            file.Append("M001," & i & ",kg" & vbLf)
        Next
        Dim page As New PageBrowser(Query)
        page.Upload("count.csv", file.ToString())

        Assert.Equal(2000, page.Rows().Count)
        Assert.Equal("2000", page.Rows().Last()(3))
        Assert.Contains("<option value=""2"">2</option>", page.Html)

        page.Post(Nothing, Nothing, "ddlDisplay=2")
        Assert.Equal({"2001", "M001", "Jasmine rice", "2001", "kg", ""}, page.Rows().Single())
    End Sub

    <Fact>
    Public Sub UploadsThatCanNotBeReadAreRefused()
        Dim page As New PageBrowser(Query)
        ' Posting Upload without a file gives the select-a-file alert.
        page.Post(Nothing, Nothing, "btnUpload=Upload")
        Assert.Contains("alert('กรุณาเลือก file ที่ต้องการจะ import ก่อน');", page.Html)

        ' A .txt file is refused before it is read.
        Assert.StartsWith("Invalid file type.", page.Upload("count.txt", Header & "M001,1,kg" & vbLf))

        page = New PageBrowser(Query)
        ' A header-only file gives the loader no data row, so the upload fails and no rows are
        ' shown.
        page.Upload("count.csv", Header & vbLf)
        Assert.Contains("alert('!เกิดข้อผิลพลาดในการ  Upload File :", page.Html)
        Assert.Empty(page.Rows())
    End Sub
End Class
