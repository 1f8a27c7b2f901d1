Imports MiniExcelLibs

''' <summary>Export of the translations to .xlsx files and their import back.</summary>
Public Module ImportExport
    ''' <summary>Writes one sheet per table of the data set, named as the table.</summary>
    Public Sub SaveDatasetToExcelFile(DS As DataSet, FileName As String)
        Dim sheets As New Dictionary(Of String, Object)
        For Each table As DataTable In DS.Tables
            sheets.Add(table.TableName, table)
        Next
        MiniExcel.SaveAs(FileName, sheets, overwriteFile:=True)
    End Sub

    ''' <summary>
    ''' One table per sheet, named as the sheet. The row HeaderRow (from 1) names the columns, the data
    ''' starts at the row FirstDataRow.
    ''' </summary>
    Public Function ImportExcelFileToDataset(FileName As String, HeaderRow As Integer, FirstDataRow As Integer) As DataSet
        Dim ds As New DataSet()
        For Each sheet As String In MiniExcel.GetSheetNames(FileName)
            Dim rows As List(Of IDictionary(Of String, Object)) = MiniExcel.Query(FileName, sheetName:=sheet).Cast(Of IDictionary(Of String, Object)).ToList()
            Dim table As DataTable = ds.Tables.Add(sheet)
            If rows.Count < HeaderRow Then Continue For
            Dim cells As List(Of String) = rows(HeaderRow - 1).Keys.ToList()
            For Each cell In cells
                table.Columns.Add(Convert.ToString(rows(HeaderRow - 1)(cell)))
            Next
            For r As Integer = FirstDataRow - 1 To rows.Count - 1
                table.Rows.Add(cells.Select(Function(c) CObj(Convert.ToString(rows(r)(c)))).ToArray())
            Next
        Next
        Return ds
    End Function

    ''' <summary>
    ''' Takes the texts of each table (a category; the column Key, then language codes) into the
    ''' translations. Empty texts, unknown categories and unknown languages are passed over; an
    ''' existing text is replaced only with Overwrite. True when something changed.
    ''' </summary>
    Public Function MergeImportToTranslations(Trans As LangTranslationsEdit, DS As DataSet, Overwrite As Boolean) As Boolean
        Dim changed As Boolean = False
        For Each table As DataTable In DS.Tables
            If Not table.Columns.Contains("Key") OrElse Not Trans.GetCategories().Exists(Function(c) c.CatName = table.TableName) Then Continue For
            For Each row As DataRow In table.Rows
                Dim key As String = Convert.ToString(row("Key"))
                If key = "" Then Continue For
                For Each column As DataColumn In table.Columns
                    Dim text As String = Convert.ToString(row(column))
                    If column.ColumnName = "Key" OrElse text = "" OrElse Trans.LanguageIndex(column.ColumnName) = 0 Then Continue For
                    Dim current As String = Trans.GetTranslation(table.TableName, column.ColumnName, key)
                    If text <> current AndAlso (current = "" OrElse Overwrite) Then
                        Trans.AddTranslation(table.TableName, column.ColumnName, key, text, Overwrite)
                        changed = True
                    End If
                Next
            Next
        Next
        Return changed
    End Function
End Module
