Imports System.IO
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSInventoryPOROModule
    ''' <summary>
    ''' A caller first loads and checks a CSV into a list of ImportCountStockMaterial_Data, then
    ''' passes a list to the second function to write it.
    ''' </summary>
    Public Class POSInventoryPOROModule

        ' The page makes one for each request; the stock count functions it calls are Shared.
        Public Sub New(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer, ByVal invID As Integer, ByVal langID As Integer)
        End Sub

        ' Reads a CSV file (a header row, then MaterialCode,CountAmount,Unit a row) into stockCountList,
        ' checking each row against the materials in the database. False when the file holds no data row.
        Public Shared Function StockCount_LoadStockCountFromCSVToList(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal filePath As String,
                                                                      ByRef stockCountList As List(Of ImportCountStockMaterial_Data), ByRef errorText As String) As Boolean
            ' One command is built once and reused for every row, changing only its parameter
            ' value; the unit join lets the file's unit be compared with the material's own.
            Dim cmd As New MySqlCommand("SELECT m.MaterialID, m.MaterialName, m.UnitID, u.UnitName FROM material m INNER JOIN unit u ON u.UnitID = m.UnitID WHERE m.MaterialCode = @MaterialCode", objCnn)
            cmd.Parameters.Add("@MaterialCode", MySqlDbType.VarChar)
            ' The first non-blank line is skipped as the header whatever it holds, so a blank line
            ' before it does not count.
            Dim headerRead As Boolean = False

            For Each line As String In File.ReadAllLines(filePath)
                If (line.Trim() = "") Then Continue For
                If (Not headerRead) Then
                    headerRead = True
                    Continue For
                End If

                ' Split ignores quoting, so a comma inside a field gives more than three fields,
                ' and "M002" gives one.
                Dim fields() As String = line.Split(","c)
                Dim item As New ImportCountStockMaterial_Data
                Dim material As CountStockMaterial_Data = item.CountStockMaterial
                ' The code is set before the length check, so a malformed row still shows its
                ' code; Split always returns at least one element.
                material.MaterialCode = fields(0).Trim()

                ' A row with the wrong field count skips the lookup and the parse and carries this
                ' single message.
                If (fields.Length <> 3) Then
                    item.ErrorText = "Row does not have three fields"
                Else
                    ' Messages are collected so one row can show several, joined by ", ".
                    Dim errors As New List(Of String)
                    material.DisplayAmount = fields(1).Trim()
                    material.UnitName = fields(2).Trim()

                    cmd.Parameters("@MaterialCode").Value = material.MaterialCode
                    Using reader As MySqlDataReader = cmd.ExecuteReader()
                        ' Only the first match is read; for an unknown code the IDs stay 0.
                        If (Not reader.Read()) Then
                            errors.Add("Material code not found")
                        Else
                            material.MaterialID = reader.GetInt32(0)
                            material.MaterialName = reader.GetString(1)
                            material.UnitID = reader.GetInt32(2)
                            ' The file's unit must equal the material's unit name, so M001,2,pcs
                            ' fails where M001 is kg.
                            If (material.UnitName <> reader.GetString(3)) Then errors.Add("Unit does not match the material")
                        End If
                    End Using

                    ' The invariant culture reads "12.5" as 12.5 on any server; "abc" fails and
                    ' Amount stays 0. Parsing also runs after a failed lookup, so both messages
                    ' can appear.
                    If (Not Decimal.TryParse(material.DisplayAmount, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, material.Amount)) Then
                        errors.Add("Count amount is not a number")
                    End If
                    item.ErrorText = String.Join(", ", errors)
                End If

                ' Joining an empty list gives "", so only a row with no message can be inserted.
                item.CanInsertData = (item.ErrorText = "")
                ' Bad rows are kept too, so the report can number and show every row.
                stockCountList.Add(item)
            Next

            ' The list is appended to, not cleared, so this counts any items it held before. A
            ' header-only file returns False, while a file of only bad rows returns True.
            If (stockCountList.Count = 0) Then
                errorText = "The file holds no data row"
                Return False
            End If
            Return True
        End Function

        ' Writes each row of stockCountList as a detail of the document, all in one transaction.
        Public Shared Function StockCount_AddDocDetailFromStockCountList(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal documentID As Integer, ByVal shopID As Integer,
                                                                         ByVal stockCountList As List(Of ImportCountStockMaterial_Data), ByRef errorText As String) As Boolean
            ' All inserts share this transaction, so they are kept together or not at all.
            Dim transaction As MySqlTransaction = objCnn.BeginTransaction()
            Try
                ' Document and shop are fixed for the call; the other three values change per
                ' item.
                Dim cmd As New MySqlCommand("INSERT INTO docdetail (DocumentID, ShopID, MaterialID, UnitID, Amount) VALUES (@DocumentID, @ShopID, @MaterialID, @UnitID, @Amount)", objCnn, transaction)
                cmd.Parameters.AddWithValue("@DocumentID", documentID)
                cmd.Parameters.AddWithValue("@ShopID", shopID)
                cmd.Parameters.Add("@MaterialID", MySqlDbType.Int32)
                cmd.Parameters.Add("@UnitID", MySqlDbType.Int32)
                cmd.Parameters.Add("@Amount", MySqlDbType.Decimal)

                For Each item As ImportCountStockMaterial_Data In stockCountList
                    cmd.Parameters("@MaterialID").Value = item.CountStockMaterial.MaterialID
                    cmd.Parameters("@UnitID").Value = item.CountStockMaterial.UnitID
                    cmd.Parameters("@Amount").Value = item.CountStockMaterial.Amount
                    cmd.ExecuteNonQuery()
                Next

                ' Commit runs only after every row is inserted; any exception goes to the Catch
                ' first.
                transaction.Commit()
                Return True
            Catch ex As Exception
                ' The rollback undoes this call's earlier inserts, so a failed import into
                ' document 999 leaves the docdetail count unchanged.
                transaction.Rollback()
                errorText = ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
