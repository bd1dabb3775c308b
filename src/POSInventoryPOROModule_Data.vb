Namespace POSInventoryPOROModule
    Public Class Document_Data
    End Class

    Public Class DocumentTemplate_Data
    End Class

    ''' <summary>
    ''' DisplayAmount keeps the count as written in the file; Amount holds the parsed value, 0 when
    ''' parsing fails.
    ''' </summary>
    Public Class CountStockMaterial_Data
        Public MaterialID As Integer
        Public MaterialCode As String = ""
        Public MaterialName As String = ""
        Public UnitID As Integer
        Public UnitName As String = ""
        Public Amount As Decimal
        Public DisplayAmount As String = ""
    End Class

    ''' <summary>
    ''' ErrorText "" means the row passed every check; the loader then sets CanInsertData True.
    ''' </summary>
    Public Class ImportCountStockMaterial_Data
        Public CanInsertData As Boolean
        Public ErrorText As String = ""
        Public CountStockMaterial As New CountStockMaterial_Data
    End Class
End Namespace
