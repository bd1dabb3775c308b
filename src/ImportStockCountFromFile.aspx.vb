Imports System.IO
Imports System.Data.SqlClient
Imports POSMySQL.POSControl
Imports POSInventoryPOROModule

Partial Class Inventory_ImportStockCountFromFile
    Inherits System.Web.UI.Page

    Private objDB As New CDBUtil
    ''' <summary>
    ''' Opened in Page_Load and closed in Page_Unload, so it is open for every handler of one
    ''' request.
    ''' </summary>
    Private objCnn As New MySql.Data.MySqlClient.MySqlConnection
    Private docData As POSInventoryPOROModule.Document_Data
    Private docDataTemplate As POSInventoryPOROModule.DocumentTemplate_Data
    ''' <summary>
    ''' Built in Page_Load from the connection and the staff, inventory and language values parsed
    ''' there. The handlers in this class call the module's shared methods rather than this
    ''' instance.
    ''' </summary>
    Private objInv As POSInventoryPOROModule.POSInventoryPOROModule
    Private ListLangData As New List(Of pRoMiSeLanguage.Language_Data)
    ''' <summary>
    ''' These defaults apply when the query string lacks the matching key: inventory 1, language 2,
    ''' staff 2, staff role 2.
    ''' </summary>
    Private InvId As Integer = 1
    Private langID As Integer = 2
    Private staffID As Integer = 2
    Private staffRoleID As Integer = 2
    ''' <summary>
    ''' Document and shop stay 0 unless the query string gives numeric values. btnImport_Click
    ''' refuses to import while either is 0.
    ''' </summary>
    Private documentID As Integer = 0
    Private documentShopID As Integer = 0
    Private documentTypeID As Integer = 0
    ''' <summary>
    ''' Base name of the page that opened this one. btnImport_Click appends ".aspx" to it to build
    ''' the address it sends the opener back to.
    ''' </summary>
    Private requestFormID As String
    ''' <summary>
    ''' Query-string suffix that starts with "&amp;", so it can follow a "?" plus a first parameter,
    ''' e.g. "X.aspx?Action=1&amp;LangID=2&amp;StaffID=2...".
    ''' </summary>
    Private pms_url As String = ""
    Private IPServer As String = ""
    Private DBName As String = ""


    Private msgSave As String = ""
    Private msgApprove As String = ""
    Private msgCancel As String = ""
    Private msgDelete As String = ""
    Private msgCheckHQ As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs before any button handler, because ASP.NET raises Load ahead of control events. The
        ' handlers can therefore rely on the parsed IDs and on objInv.
        objCnn = objDB.EstablishConnection()

        Dim function_id As String = ""

        If (Request.QueryString("LangID") IsNot Nothing) Then
            ' CInt is applied without a numeric check here. The IDs below use IsNumeric and keep
            ' their defaults when the value is not a number.
            langID = CInt(Request.QueryString("LangID"))
        End If

        If (Request.QueryString("StaffID") IsNot Nothing) Then
            staffID = CInt(Request.QueryString("StaffID"))
        End If

        If (Request.QueryString("StaffRoleID") IsNot Nothing) Then
            staffRoleID = CInt(Request.QueryString("StaffRoleID"))
        End If

        If (IsNumeric(Request.QueryString("InventoryID"))) Then
            InvId = Request.QueryString("InventoryID")
        End If

        If (IsNumeric(Request.QueryString("documentTypeID"))) Then
            documentTypeID = Request.QueryString("documentTypeID")
        End If

        If (IsNumeric(Request.QueryString("DocumentShopID"))) Then
            documentShopID = Request.QueryString("DocumentShopID")
        End If

        If (IsNumeric(Request.QueryString("DocumentID"))) Then
            documentID = Request.QueryString("DocumentID")
        End If

        requestFormID = Request.QueryString("requestFormID")

        ' The inventory arrives as "InventoryID" but is passed on as "InvenID", so the receiving
        ' page reads it under that name.
        Me.pms_url = "&LangID=" & langID & "&StaffID=" & staffID & "&StaffRoleID=" & staffRoleID & "&DocumentTypeID=" & documentTypeID & "&InvenID=" & InvId & "&DocumentID=" & documentID & "&DocumentShopID=" & documentShopID

        ' "from" is forwarded as-is, only when present.
        If (Request.QueryString("from") IsNot Nothing) Then
            Me.pms_url = Me.pms_url & "&from=" & Request.QueryString("from")
        End If

        objInv = New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, staffID, InvId, langID)
        ' Client-side confirmation: cancelling the dialog returns false, so the postback never
        ' reaches btnImport_Click.
        btnImport.Attributes("onclick") = "if (! confirm('คุณต้องการ Import File Stock Count Material นี้ใช่หรือไม่.')) return false;"
        ' Disabled on every request; only ShowReport turns it back on, when the shown rows are all
        ' importable.
        btnImport.Enabled = False

        If (Not Page.IsPostBack) Then
            chkDisplayOnlyCanNotImport.Visible = False
            ' First visit renders an empty table and resets the stored list to an empty one.
            Call ShowReport(New List(Of ImportCountStockMaterial_Data), 0, False)
        Else
            ' The page selector is plain HTML written by ShowReport, not a server control, so its
            ' value is read straight from the posted form. The query string is checked only when
            ' the form field exists but is not numeric.
            Dim currentPageNo As Integer = -1
            If (Not Request.Form("ddlDisplay") Is Nothing) Then
                If (IsNumeric(Request.Form("ddlDisplay"))) Then
                    currentPageNo = CInt(Request.Form("ddlDisplay"))
                ElseIf (IsNumeric(Request.QueryString("ddlDisplay"))) Then
                    currentPageNo = CInt(Request.QueryString("ddlDisplay"))
                End If
            End If

            ' A postback from the page selector, or any postback that still carries the selector,
            ' re-renders the stored list at the chosen page. This happens before the button
            ' handlers, which may render again.
            If (currentPageNo >= 1) Then
                Dim stockCountList As List(Of ImportCountStockMaterial_Data) = Session("StockCountDataFromFile")

                If (Not stockCountList Is Nothing) Then
                    Call ShowReport(stockCountList, currentPageNo, False)
                End If
            Else
                ' No selector value means there is no previously rendered table. The button
                ' handlers are left to produce the output.
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Renders one page of the list as an HTML table into responseText and sets the state of the
    ''' import button and filter checkbox. It then saves the list to Session so paging and
    ''' btnImport_Click can reuse it. displayErrorMessage only controls whether an alert is raised
    ''' when a shown row cannot be imported.
    ''' </summary>
    Public Sub ShowReport(ByVal stockCountList As List(Of ImportCountStockMaterial_Data), ByVal pageNo As Integer, ByVal displayErrorMessage As Boolean)

        Dim url_link As String = ""
        Dim tmp_url As String = ""

        Dim displayOnlyCanNotImport As Boolean

        Dim i As Integer
        Dim p As Integer
        Dim lnCount As Integer

        Dim url As String

        Dim iStartRow As Integer = 0
        Dim iEndRow As Integer = 0
        Dim reNoStart As Integer = 0
        Dim reNoEnd As Integer = 0
        Dim no As Integer = 0

        Dim strRow As Integer = 0
        Dim endRow As Integer = 0


        ' Rows per page; MaxPage and the row window are derived from it.
        Dim pageSize As Integer = 2000
        Dim MaxPage As Integer = 0
        Dim RecordCount As Integer

        Dim dbpageCurrentRow As Integer = 0
        Dim dbpageEndRow As Integer = 0

        ' The filter counts only while the checkbox is visible, and ShowReport shows it only after
        ' rendering a row that cannot be imported.
        If (chkDisplayOnlyCanNotImport.Visible And chkDisplayOnlyCanNotImport.Checked = True) Then
            displayOnlyCanNotImport = True
        Else
            displayOnlyCanNotImport = False
        End If

        url_link = requestFormID & ".aspx?" & pms_url

        url = ""

        Dim rowClass As Integer = 0
        Dim strHTML As New System.Text.StringBuilder()
        Dim canImport As Boolean

        strHTML.Append("<table class=""adminlist"" cellspacing=""1"">")
        strHTML.Append("<thead>")
        strHTML.Append("<tr style=""height:30px;"">")
        strHTML.Append("<th style=""width:5%;"">#</th>")
        strHTML.Append("<th nowrap=""nowrap"" style=""width:10%;"">MaterialCode</th>")
        strHTML.Append(" <th nowrap=""nowrap"">MaterialName</th>")
        strHTML.Append(" <th nowrap=""nowrap"">Count Amount</th>")
        strHTML.Append(" <th nowrap=""nowrap"">Unit</th>")
        strHTML.Append(" <th nowrap=""nowrap"">Msg</th>")

        strHTML.Append("</tr>")
        strHTML.Append("</thead>")

        strHTML.Append("<tbody>")

        ' Cleared by any rendered row whose CanInsertData is False. Only rows inside the current
        ' page window are examined.
        canImport = True

        ' Page numbers start at 1; zero or negative input is treated as the first page.
        If (pageNo <= 0) Then pageNo = 1

        If (stockCountList.Count > 0) Then

            ' In filter mode the paging is computed over failing rows only, so the count must
            ' exclude importable rows.
            If (displayOnlyCanNotImport) Then
                Dim totalCanNotInsertedData As Integer = 0
                Dim idx As Integer

                For idx = 0 To stockCountList.Count - 1
                    If (stockCountList.Item(idx).CanInsertData = False) Then
                        totalCanNotInsertedData = totalCanNotInsertedData + 1
                    End If
                Next

                RecordCount = totalCanNotInsertedData
            Else
                RecordCount = stockCountList.Count
            End If

            ' E.g. 4,500 records give Ceiling(2.25) = 3 pages.
            MaxPage = CInt(Math.Ceiling(RecordCount / pageSize))

            ' A page past the end is clamped to the last one: asking for page 5 of 3 shows rows
            ' 4000–4499 (zero-based).
            If (pageNo > MaxPage) Then
                pageNo = MaxPage
                dbpageCurrentRow = (MaxPage - 1) * pageSize
            Else
                dbpageCurrentRow = (pageNo - 1) * pageSize
            End If

            ' The last page ends at the final record (4499 for 4,500 records); other pages end
            ' pageSize - 1 rows after their start (0–1999 for page 1).
            If (pageNo = MaxPage) Then
                dbpageEndRow = RecordCount - 1
            Else
                dbpageEndRow = dbpageCurrentRow + (pageSize - 1)
            End If

            Dim style_row As String = ""

            If (displayOnlyCanNotImport = False) Then

                ' Unfiltered mode: the window indexes the list directly, so the "#" column shows
                ' the list position plus one.
                For i = dbpageCurrentRow To dbpageEndRow
                    If (rowClass = 0) Then
                        strHTML.Append("<tr class=""row1"" >")
                        rowClass = 1
                    Else
                        strHTML.Append("<tr class=""row0"" >")
                        rowClass = 0
                    End If

                    ' Rows flagged as not insertable are drawn in red, and the import button stays
                    ' disabled.
                    If (stockCountList.Item(i).CanInsertData = False) Then
                        style_row = "color: Red;"
                        canImport = False
                    Else
                        style_row = ""
                    End If

                    strHTML.Append("<td style=""text-align:center;" & style_row & """>" & CStr(i + 1) & "</td>")
                    ' Every value taken from the file is HTML-encoded before it is placed in the
                    ' markup.
                    strHTML.Append("<td style=""text-align:left;" & style_row & """>" & System.Web.HttpUtility.HtmlEncode(stockCountList.Item(i).CountStockMaterial.MaterialCode.ToString()) & "</td>")
                    strHTML.Append("<td style=""text-align:left;" & style_row & """>" & System.Web.HttpUtility.HtmlEncode(stockCountList.Item(i).CountStockMaterial.MaterialName.ToString()) & "</td>")
                    strHTML.Append("<td style=""text-align:left;" & style_row & """>" & System.Web.HttpUtility.HtmlEncode(stockCountList.Item(i).CountStockMaterial.DisplayAmount.ToString()) & "</td>")
                    strHTML.Append("<td style=""text-align:center;" & style_row & """>" & System.Web.HttpUtility.HtmlEncode(stockCountList.Item(i).CountStockMaterial.UnitName.ToString()) & "</td>")
                    strHTML.Append("<td style=""text-align:center;" & style_row & """>" & System.Web.HttpUtility.HtmlEncode(stockCountList.Item(i).ErrorText.ToString()) & "</td>")
                    strHTML.Append("</tr>")
                Next
            Else

                ' Position among failing rows only; it is matched against the page window and
                ' printed as the "#" number.
                Dim row_number As Integer = 0

                For i = 0 To stockCountList.Count - 1
                    If (stockCountList.Item(i).CanInsertData = False) Then

                        ' Failing rows before the window are counted but not rendered, so a later
                        ' page skips the earlier failing rows.
                        If (row_number >= dbpageCurrentRow And row_number <= dbpageEndRow) Then

                            If (rowClass = 0) Then
                                strHTML.Append("<tr class=""row1"" >")
                                rowClass = 1
                            Else
                                strHTML.Append("<tr class=""row0"" >")
                                rowClass = 0
                            End If


                            ' Always true inside this branch, because the outer test already
                            ' requires CanInsertData = False.
                            If (stockCountList.Item(i).CanInsertData = False) Then
                                style_row = "color: Red;"
                                canImport = False
                            Else
                                style_row = ""
                            End If

                            strHTML.Append("<td style=""text-align:center;" & style_row & """>" & CStr(row_number + 1) & "</td>")
                            strHTML.Append("<td style=""text-align:left;" & style_row & """>" & System.Web.HttpUtility.HtmlEncode(stockCountList.Item(i).CountStockMaterial.MaterialCode.ToString()) & "</td>")
                            strHTML.Append("<td style=""text-align:left;" & style_row & """>" & System.Web.HttpUtility.HtmlEncode(stockCountList.Item(i).CountStockMaterial.MaterialName.ToString()) & "</td>")
                            strHTML.Append("<td style=""text-align:left;" & style_row & """>" & System.Web.HttpUtility.HtmlEncode(stockCountList.Item(i).CountStockMaterial.DisplayAmount.ToString()) & "</td>")
                            strHTML.Append("<td style=""text-align:center;" & style_row & """>" & System.Web.HttpUtility.HtmlEncode(stockCountList.Item(i).CountStockMaterial.UnitName.ToString()) & "</td>")
                            strHTML.Append("<td style=""text-align:center;" & style_row & """>" & System.Web.HttpUtility.HtmlEncode(stockCountList.Item(i).ErrorText.ToString()) & "</td>")
                            strHTML.Append("</tr>")

                        End If

                        row_number = row_number + 1

                        ' Stops scanning once the window is filled instead of walking the rest of
                        ' the list.
                        If (row_number > dbpageEndRow) Then Exit For
                    End If
                Next
            End If

        End If

        strHTML.Append("</tbody>")

        'Page Navigator

        strHTML.Append("<tfoot>")
        strHTML.Append("<tr>")
        strHTML.Append("<td colspan=""11"">")
        strHTML.Append("<div class=""pagination"">")
        ' Min caps both ends at the record count. An empty list yields "View 0-0 of 0" because
        ' both Min calls return 0.
        strHTML.Append("<span>View  " & Math.Min(dbpageCurrentRow + 1, RecordCount) & "-" & Math.Min(dbpageEndRow + 1, RecordCount) & " of " & Format(RecordCount, "#,##0") & "</span>  ")

        strHTML.Append("<span>  Page</span>")
        ' Changing the page submits the form, and Page_Load picks the value up as "ddlDisplay".
        strHTML.Append("<select name=""ddlDisplay"" id=""ddlDisplay"" style=""width:50px;"" onchange=""submit()"">")

        Dim c As Integer = 1
        ' One option per page; with no records MaxPage is 0, so the list is empty.
        While c <= MaxPage

            If c = pageNo Then
                strHTML.Append("<option value=""" & c & """ selected=""selected"">" & c & "</option>")
            Else
                strHTML.Append("<option value=""" & c & """>" & c & "</option>")
            End If

            c = c + 1
        End While

        strHTML.Append("</select>")
        strHTML.Append("</div>")

        strHTML.Append("</td>")
        strHTML.Append("</tr>")
        strHTML.Append("</tfoot>")
        strHTML.Append("</table>")

        responseText.InnerHtml = strHTML.ToString()

        ' Any failing row on this page disables import and reveals the filter checkbox.
        If (Not canImport) Then
            btnImport.Enabled = False

            If (displayErrorMessage = True) Then
                Page.ClientScript.RegisterStartupScript(Me.GetType(), "myalert", "alert('!เกิดข้อผิลพลาดในการ Import File ตรวจสอบ file ที่ใช้ในการ Import อีกครั้ง');", True)
            End If

            chkDisplayOnlyCanNotImport.Visible = True
        Else
            ' An empty list keeps import disabled. A list with every shown row valid enables it
            ' and hides the filter.
            If (stockCountList.Count = 0) Then
                btnImport.Enabled = False
                chkDisplayOnlyCanNotImport.Visible = False
            Else
                btnImport.Enabled = True
                chkDisplayOnlyCanNotImport.Visible = False
            End If
        End If

        ' Stored even when empty, which clears a previously uploaded list.
        Session("StockCountDataFromFile") = stockCountList
    End Sub

    Protected Sub Page_Unload(sender As Object, e As System.EventArgs) Handles Me.Unload
        ' Closes the connection opened in Page_Load.
        objCnn.Close()
    End Sub

    ''' <summary>
    ''' Saves the posted file under a random name, parses it into a stock-count list through the
    ''' inventory module, and shows the result on page 1. The temporary file is removed in Finally
    ''' whether parsing succeeds, fails or throws.
    ''' </summary>
    Protected Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click
        Dim connStr As String = ""
        Dim FilePath As String = ""
        Try
            If FileUpload1.HasFile Then
                Dim Extension As String = Path.GetExtension(FileUpload1.PostedFile.FileName)
                ' A GUID in "N" format plus the original extension gives a unique name, so
                ' concurrent uploads do not overwrite each other.
                Dim FileName As String = Guid.NewGuid().ToString("N") & Extension

                FilePath = Server.MapPath("~/App_Data/" + FileName)
                FileUpload1.SaveAs(FilePath)

                Dim isExcel As Boolean = False

                ' Extensions other than the three listed end the request with a plain message;
                ' Finally still deletes the saved file.
                Select Case Extension
                    Case ".csv"
                        isExcel = False
                    Case ".xls"
                        connStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FilePath & ";Extended Properties=""Excel 8.0;HDR=Yes;IMEX=2"""
                        isExcel = True
                    Case ".xlsx"
                        connStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & FilePath & ";Extended Properties=""Excel 12.0;HDR=Yes;IMEX=2"""
                        isExcel = True

                    Case Else
                        Response.Write("Invalid file type.")
                        Return
                End Select

                isExcel = False

                If (isExcel = True) Then
                    Dim excelConn As New System.Data.OleDb.OleDbConnection(connStr)
                    Dim ExcelCmd As New System.Data.OleDb.OleDbCommand()

                    ExcelCmd.CommandType = CommandType.Text
                    ExcelCmd.Connection = excelConn
                    Dim ExcelDataAdpter As New System.Data.OleDb.OleDbDataAdapter(ExcelCmd)
                    Dim DtaTbl As New Data.DataTable
                    excelConn.Open()
                    Dim ExcelschemaTable As DataTable = excelConn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, Nothing)

                    Dim ExcelSheetName As String = ExcelschemaTable.Rows(0)("Table_Name").ToString()

                    ExcelCmd.CommandText = "SELECT * FROM [" & ExcelSheetName & "]"
                    ExcelDataAdpter.SelectCommand = ExcelCmd
                    ExcelDataAdpter.Fill(DtaTbl)
                    excelConn.Close()
                    Session("dtExcelData") = DtaTbl
                Else

                    Dim errorText As String = ""
                    Dim stockCountList As New List(Of ImportCountStockMaterial_Data)

                    ' The loader fills stockCountList and errorText itself. On a False result
                    ' nothing is rendered and the stored list is left unchanged.
                    If (Not POSInventoryPOROModule.POSInventoryPOROModule.StockCount_LoadStockCountFromCSVToList(objDB, objCnn, FilePath, stockCountList, errorText)) Then
                        Page.ClientScript.RegisterStartupScript(Me.GetType(), "myalert", "alert('!เกิดข้อผิลพลาดในการ  Upload File :" & System.Web.HttpUtility.JavaScriptStringEncode(errorText) & "');", True)

                        Exit Sub
                    End If

                    ' True makes ShowReport alert the user when any shown row cannot be imported.
                    Call ShowReport(stockCountList, 1, True)

                End If

            Else
                ' No file chosen: alert, then reset the table and the stored list to empty.
                Page.ClientScript.RegisterStartupScript(Me.GetType(), "myalert", "alert('กรุณาเลือก file ที่ต้องการจะ import ก่อน');", True)
                Call ShowReport(New List(Of ImportCountStockMaterial_Data), 0, False)
            End If

        Catch ex As Exception
            ' On an exception the table is cleared, but the Session list from an earlier render is
            ' not touched.
            Page.ClientScript.RegisterStartupScript(Me.GetType(), "myalert", "alert('!เกิดข้อผิลพลาดในการ  Upload File :" & System.Web.HttpUtility.JavaScriptStringEncode(ex.Message.ToString()) & "');", True)
            responseText.InnerHtml = ""
        Finally
            ' FilePath is still empty if no file was saved; File.Exists then returns False and
            ' nothing is deleted.
            If (File.Exists(FilePath)) Then File.Delete(FilePath)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the list held in Session into the stock-count document named by the query string,
    ''' then reloads the opener and closes this window. The list must have come through ShowReport
    ''' first.
    ''' </summary>
    Protected Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click

        Dim errorText As String = ""
        Dim dtDDL As New DataTable()
        Dim stockCountList As List(Of ImportCountStockMaterial_Data)

        ' Session is the only source, so the rows imported are the ones last rendered or paged,
        ' not a fresh parse.
        stockCountList = Session("StockCountDataFromFile")

        If (stockCountList Is Nothing) Then
            Page.ClientScript.RegisterStartupScript(Me.GetType(), "myalert", "alert('!เกิดข้อผิลพลาดในการ Import File ไม่พบข้อมูลในการ import file');", True)
            Call ShowReport(New List(Of ImportCountStockMaterial_Data), 0, False)

            Exit Sub
        ElseIf (stockCountList.Count = 0) Then
            Page.ClientScript.RegisterStartupScript(Me.GetType(), "myalert", "alert('!เกิดข้อผิลพลาดในการ Import File ไม่พบข้อมูลในการ import file');", True)
            Call ShowReport(New List(Of ImportCountStockMaterial_Data), 0, False)

            Exit Sub
        ElseIf (documentID = 0 Or documentShopID = 0) Then
            ' Both IDs come only from the query string, so a page opened without them cannot
            ' import even with a valid list.
            Page.ClientScript.RegisterStartupScript(Me.GetType(), "myalert", "alert('!เกิดข้อผิลพลาดในการ Import File ไม่พบข้อมูลเอกสารการนับสต๊อกที่ต้องการ import');", True)

            Exit Sub
        End If

        Try
            ' The module performs the insert and reports failure through its return value and
            ' errorText. Thrown errors are shown by the Catch below.
            If (POSInventoryPOROModule.POSInventoryPOROModule.StockCount_AddDocDetailFromStockCountList(objDB, objCnn, documentID, documentShopID, stockCountList, errorText)) Then

                ' The base name is URL-encoded, and Action=1 is followed by the shared pms_url
                ' suffix, e.g. "X.aspx?Action=1&LangID=2&StaffID=2...".
                Dim openerUrl As String = System.Web.HttpUtility.UrlEncode(requestFormID) & ".aspx?Action=1" & pms_url
                ' The address is JavaScript-string-encoded so it can sit inside the single-quoted
                ' literal. The script sends the opener's document to it and then closes this
                ' window.
                Dim js As String = "window.parent.opener.document.location.href='" & System.Web.HttpUtility.JavaScriptStringEncode(openerUrl) & "';window.close();"
                Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "KEY", js, True)
            Else
                Page.ClientScript.RegisterStartupScript(Me.GetType(), "myalert", "alert('!เกิดข้อผิลพลาดในการ Import File : " & System.Web.HttpUtility.JavaScriptStringEncode(errorText) & "');", True)
            End If
        Catch ex As Exception
            Page.ClientScript.RegisterStartupScript(Me.GetType(), "myalert", "alert('!เกิดข้อผิลพลาดในการ Import File : " & System.Web.HttpUtility.JavaScriptStringEncode(ex.Message.ToString()) & "');", True)
        End Try

    End Sub
End Class
