' A Windows Forms editor for a translation file, organised by category, key and language. It loads
' the file through a LangTranslationsEdit model, fills a category combo and a language combo, and
' shows two lists: keys of the selected category, and a grid comparing the primary language (EN)
' with the chosen second language. Every edit goes into the model first. Structural changes then
' call InitTablesAndCombos, which rebinds the combos, and their selection handlers reload both
' lists using the shared PrimLang and SecLang indexes. Translations must be loaded before any
' rebuild, and SecLang takes its real value only once the language combo raises its selection
' event.
Imports BrightIdeasSoftware
Imports System.Text
Imports System.IO
Imports System.Globalization
Imports Microsoft.Win32
Public Class FormTransAdmin
    ''' <summary>
    ''' The single editing model shared by every handler; the lists, combos and menus all read from
    ''' it, and every change is written to it.
    ''' </summary>
    Friend Translations As LangTranslationsEdit
    ''' <summary>
    ''' Lowest language index offered in the language combo, so the model's language indexes are
    ''' treated as 1-based.
    ''' </summary>
    Const PrimLangConst As Integer = 1
    Dim PrimLang As Integer ' index of main language (EN=1)
    Dim DisplLang As Integer ' index of displayed language (German=x)
    Dim SecLang As Integer = 0 ' index of second language
    Dim EnableEdit As Boolean = True ' enables edit of second language
    Dim CellChanged As Boolean = False
    ''' <summary>
    ''' Inserted into the "Version {0}" registry subkey name when the global preferences path is
    ''' looked up.
    ''' </summary>
    Private Const SE_VERSION As String = "108"
    Private Const USER_ROOT As String = "HKEY_CURRENT_USER"
    Private Const MACHINE_ROOT As String = "HKEY_LOCAL_MACHINE"
    Private Const REG_KEY_TOOLS_VERSION As String = "Version {0}"
    Private Const REG_KEY_TOOLS_BASE As String = "Software\VALRETIA\SE Tools"
    Private Const REG_VAL_GLOB_PREF_PATH As String = "GlobalPreferencesPath"

    ''' <summary>
    ''' Looks first for Preferences\Translations.xml relative to the working directory, then in the
    ''' folder stored in the registry. If neither file exists, the full path is shown and End
    ''' terminates the whole application.
    ''' </summary>
    Private Sub FormTransAdmin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LangKeyList.FullRowSelect = True
        LangKeyList.UseTranslucentSelection = True
        BtnSave.Enabled = False
        Dim FileName As String = IO.Path.Combine("Preferences", "Translations.xml")
        If Not IO.File.Exists(FileName) Then
            FileName = IO.Path.Combine(GetToolsGlobalPath, "Translations.xml")
            If Not IO.File.Exists(FileName) Then
                MsgBox(String.Format("File not found: {0}", IO.Path.GetFullPath(FileName)))
                End
            End If
        End If
        Translations = New LangTranslationsEdit(FileName)
        InitTablesAndCombos()
        For Each lang In Translations.GetLanguages
        Next
    End Sub

    Sub InitTablesAndCombos()
        ' Rebuilt on every refresh, so the file name and the counts of categories, languages and
        ' translations always match the model's current state.
        LblInfo.Text = String.Format("Datei: {0}" & vbCrLf & "{1} Kategorien" & vbCrLf & "{2} Sprachen" & vbCrLf & "{3} Übersetzungen", Translations.SourceFile, Translations.CategoryCount, Translations.LanguageCount, Translations.TranslationCount)
        PrimLang = PrimLangConst
        ' The constant assigned on the line before is overwritten unconditionally, so the primary
        ' language is the index the model reports for "EN".
        PrimLang = Translations.LanguageIndex("EN") ' main language
        DisplLang = Translations.LanguageIndex("DE")  ' displayed in combobox
        ' Category names are shown in German (DisplLang). Rebinding the combo can raise
        ' CboCategory_SelectedIndexChanged, which reloads both lists using the current PrimLang
        ' and SecLang.
        SetCategoriesCombo(Translations, DisplLang, CboCategory)
        SetLanguagesCombo(Translations, PrimLang, CboLang)
        SetLangKeyListColumns()
        SetTranslationListColumns(PrimLang, SecLang)
        ' Follows the model's change flag, so after an import or structural edit the button shows
        ' whether the model holds unsaved data.
        BtnSave.Enabled = Translations.DataChanged
    End Sub

    ''' <summary>
    ''' Get translated categories from LangTranslations, or non translated categories, and mix with translated categories 
    ''' </summary>
    ''' <param name="TheTrans"></param>
    ''' <param name="DisplayLanguage"></param>
    ''' <param name="cbo"></param>
    Sub SetCategoriesCombo(TheTrans As LangTranslationsEdit, DisplayLanguage As Integer, ByRef cbo As ComboBox)

        ' The full translated list is used only if it is non-empty and has at least as many
        ' entries as there are categories. Otherwise the plain category list is used, and any
        ' translations that exist are copied onto it.
        Dim TranslatedCats As List(Of LangTranslationsEdit.CategoryTranslated) = TheTrans.GetTranslatedCategories(DisplayLanguage)
        If TranslatedCats.Count > 0 And TranslatedCats.Count >= TheTrans.CategoryCount Then
            cbo.DataSource = TheTrans.GetTranslatedCategories(DisplayLanguage)
            cbo.DisplayMember = "Translation"
            cbo.ValueMember = "CatID"
            Return
        End If

        ' if there are no translations or not translated complete we also add non translated categories
        Dim NoTransCatNames As List(Of LangTranslationsEdit.CategoryTranslated) = TheTrans.GetCategories

        ' if there are local translated categories take them....
        If TranslatedCats.Count > 0 Then
            ' Matching is by CatID. Example: with 5 categories and 3 German translations, those 3
            ' entries get German text, and the other 2 keep the Translation value GetCategories
            ' gave them.
            For i = 0 To NoTransCatNames.Count - 1
                For Each NewCat In TranslatedCats
                    If NewCat.CatID = NoTransCatNames.Item(i).CatID Then
                        NoTransCatNames.Item(i).Translation = NewCat.Translation
                    End If
                Next
            Next
        End If
        cbo.DataSource = NoTransCatNames
        cbo.DisplayMember = "Translation"
        cbo.ValueMember = "CatID"
    End Sub

    Sub SetLanguagesCombo(TheTrans As LangTranslations, PrimLang As Integer, ByRef cbo As ComboBox)
        cbo.Items.Clear()
        ' Items hold the language name and its model index. With 4 languages the combo positions
        ' 0..3 map to indexes 1..4.
        For i = PrimLangConst To TheTrans.LanguageCount
            cbo.Items.Add(New With {.Name = TheTrans.Language(i), .Index = i})
        Next

        cbo.DisplayMember = "Name"
        cbo.ValueMember = "Index"
        ' Selecting the first entry (index 1) raises CboLang_SelectedIndexChanged, which is where
        ' SecLang gets its value.
        cbo.SelectedIndex = 0
    End Sub

    Sub PrintDataset(DSin As DataSet)
        Dim sb As New StringBuilder
        ' Each row's values are appended as 'value'/ after a "Row: " prefix, and the builder is
        ' cleared per row, so it holds one row at a time.
        For i = 0 To DSin.Tables.Count - 1
            For Each Row As DataRow In DSin.Tables.Item(i).Rows
                sb.Clear()
                sb.Append("Row: ")
                Dim value As Object
                For Each value In Row.ItemArray
                    sb.AppendFormat("'{0}'/", value.ToString)
                Next
            Next
        Next
    End Sub

    Private Sub SetLangKeyListColumns()
        LangKeyList.AllColumns.Clear()
        ' The second constructor argument is the aspect name, so these columns bind to the Key,
        ' Translation and LangCount properties of the objects from GetTranslationKeyInfo.
        Dim newcolumn As New OLVColumn("Schlüssel", "Key")
        newcolumn.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        newcolumn.MinimumWidth = 50
        LangKeyList.AllColumns.Add(newcolumn)
        newcolumn = New OLVColumn("Übersetzung", "Translation")
        newcolumn.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        newcolumn.MinimumWidth = 80
        LangKeyList.AllColumns.Add(newcolumn)
        newcolumn = New OLVColumn("Sprachen", "LangCount")
        newcolumn.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        newcolumn.MinimumWidth = 50
        LangKeyList.AllColumns.Add(newcolumn)
        ' ObjectListView only shows columns from AllColumns after RebuildColumns, so this call
        ' must come after all the Add calls.
        LangKeyList.RebuildColumns()
    End Sub


    Private Sub SetTranslationListColumns(PrimLang As Integer, SecLang As Integer)
        Try
            TranslationList.FullRowSelect = True
            TranslationList.CellEditUseWholeCell = True
            TranslationList.UseExplorerTheme = True

            ' Expects three columns already defined on the list: key, primary-language text and
            ' second-language text. Only the third can be edited, and only with EnableEdit.
            TranslationList.AllColumns(0).Text = "Schlüssel"
            TranslationList.AllColumns(0).IsEditable = False
            TranslationList.AllColumns(1).Text = Translations.Language(PrimLang)
            TranslationList.AllColumns(1).ToolTipText = Translations(PrimLang)
            TranslationList.AllColumns(1).IsEditable = False
            TranslationList.AllColumns(2).Text = Translations.Language(SecLang)
            TranslationList.AllColumns(2).ToolTipText = Translations(SecLang)
            TranslationList.AllColumns(2).HeaderImageKey = "Edit"
            If EnableEdit Then
                TranslationList.CellEditActivation = ObjectListView.CellEditActivateMode.SingleClick
                TranslationList.AllColumns(2).IsEditable = True
            Else
                TranslationList.CellEditActivation = ObjectListView.CellEditActivateMode.None
            End If

        Catch ex As Exception

        End Try
        TranslationList.RebuildColumns()
    End Sub

    Private Sub ExportCategory_Click(sender As Object, e As EventArgs) Handles ExportCategory.Click
        SaveFileDialog1.Filter = "Excel Dateien (*.xlsx)|*.xlsx"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.RestoreDirectory = True

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            ' Exports by the category's CatName rather than its displayed translation, with the
            ' languages in the order GetLanguages returns them.
            Dim DS As DataSet = Translations.GetTranslationDataSet(CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName, Translations.GetLanguages)
            ImportExport.SaveDatasetToExcelFile(DS, SaveFileDialog1.FileName)
        End If

    End Sub

    Private Sub ExportAll_Click(sender As Object, e As EventArgs) Handles ExportAll.Click
        SaveFileDialog1.Filter = "Excel Dateien (*.xlsx)|*.xlsx"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.RestoreDirectory = True

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            ' Unlike the category export, this one uses the sorted language list.
            Dim DS As DataSet = Translations.GetTranslationDataSet("", Translations.GetLanguagesSorted)
            ImportExport.SaveDatasetToExcelFile(DS, SaveFileDialog1.FileName)
        End If

    End Sub

    Private Sub ImportExcel_Click(sender As Object, e As EventArgs) Handles ImportExcel.Click
        OpenFileDialog1.InitialDirectory = "c:\"
        OpenFileDialog1.Filter = "Excel Dateien (*.xlsx)|*.xlsx"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                Dim DS As DataSet = ImportExport.ImportExcelFileToDataset(OpenFileDialog1.FileName, 1, 2)
                ' The import is merged into the in-memory model only. The file on disk changes
                ' only after BtnSave; the rebuild below enables that button through the model's
                ' change flag.
                If ImportExport.MergeImportToTranslations(Translations, DS, True) Then
                    CellChanged = True
                End If
                InitTablesAndCombos()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        Translations.SaveToXMLFile(True)

    End Sub

    Private Sub CboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboCategory.SelectedIndexChanged
        ' Both lists are reloaded for the newly selected category, using its CatName as the
        ' lookup.
        LangKeyList.DataSource = Translations.GetTranslationKeyInfo(0, CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName)
        ' The first category can't be deleted; DecideRightClickMenu also gives it no context menu.
        MenuDeleteCat.Enabled = CboCategory.SelectedIndex > 0
        For Each col As OLVColumn In LangKeyList.AllColumns
            col.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        Next
        TranslationList.DataSource = Translations.GetTranslationList(PrimLang, SecLang, CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName)
        For Each olvcol As OLVColumn In TranslationList.AllColumns
            If olvcol.Index = 0 Then
                olvcol.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                olvcol.MinimumWidth = 50
            Else
                ' Key column sizes to its header; the two language columns size to their content,
                ' with a 100-pixel floor so empty columns stay usable.
                olvcol.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                olvcol.MinimumWidth = 100

            End If

        Next
    End Sub

    Private Sub CboLang_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboLang.SelectedIndexChanged
        ' Late-bound read of the Index property of the item built in SetLanguagesCombo.
        SecLang = CboLang.SelectedItem.Index
        TranslationList.DataSource = Translations.GetTranslationList(PrimLang, SecLang, CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName)
        TranslationList.AllColumns(2).Text = Translations.Language(SecLang)
        TranslationList.AllColumns(2).ToolTipText = Translations(SecLang)
        ' When the second language is the primary one, deleting that language, or a key only for
        ' it, is blocked, so the primary language can't be removed here.
        MenuDeleteLang.Enabled = SecLang <> PrimLang
        MenuDeleteKeyLang.Enabled = SecLang <> PrimLang
    End Sub

    Private Sub TranslationList_CellEditFinished(sender As Object, e As CellEditEventArgs) Handles TranslationList.CellEditFinished
        ' Only a real change is stored, so opening and leaving a cell without typing doesn't mark
        ' the data as changed.
        If Not e.Value = e.NewValue Then
            CellChanged = True
            ' The row's text is the first column, the key, and the language code comes from the
            ' Name of the selected language item.
            Translations.AddTranslation(CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName, CboLang.SelectedItem.Name, e.ListViewItem.Text, e.NewValue, True)
            BtnSave.Enabled = True
        End If

    End Sub

    Private Sub LangKeyList_CellRightClick(sender As Object, e As CellRightClickEventArgs) Handles LangKeyList.CellRightClick
        ' A Nothing result means no menu is shown.
        e.MenuStrip = DecideRightClickMenu(e.Model, e.Column)
    End Sub

    Private Sub BtnHelp_Click(sender As Object, e As EventArgs) Handles BtnHelp.Click
        ' Relative path, resolved against the current working directory.
        Help.ShowHelp(Me, ".\Docs\hilfe.html")
    End Sub

    Private Sub MenuDeleteKey_Click(sender As Object, e As EventArgs) Handles MenuDeleteKey.Click
        ' Removes the key of the selected row in the selected category without naming a language,
        ' then rebuilds the view.
        Translations.DelKey(CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName, "", CType(LangKeyList.SelectedItem.RowObject, LangTranslationsEdit.TranslationInfo).Key)
        InitTablesAndCombos()
    End Sub

    Private Sub MenuDeleteKeyLang_Click(sender As Object, e As EventArgs) Handles MenuDeleteKeyLang.Click
        ' Same as MenuDeleteKey, but limited to the language selected in CboLang.
        Translations.DelKey(CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName, CboLang.SelectedItem.Name, CType(LangKeyList.SelectedItem.RowObject, LangTranslationsEdit.TranslationInfo).Key)
        InitTablesAndCombos()
    End Sub

    Private Sub MenuAddKey_Click(sender As Object, e As EventArgs) Handles MenuAddKey.Click
        Dim result As DialogResult
        Dim newKey As String = ""
        Dim newText As String = ""
        ' The dialog gets the model and the category so its ValidateKey mode can check the new key
        ' against existing data before returning OK.
        Dim msgdlg As New NewValuesForm
        msgdlg.LabelInfo.Text = "Bitte neuen Schlüssel und Text für ""EN"" eingeben"
        msgdlg.LblValue1.Text = "Schlüssel"
        msgdlg.LblValue2.Text = "Text (EN)"
        msgdlg.TransEdit = Translations
        msgdlg.CurrentCategory = CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName
        msgdlg.ValidateMethod = NewValuesForm.ValidateType.ValidateKey
        result = msgdlg.ShowDialog
        If result = DialogResult.OK Then
            newKey = msgdlg.TBoxValue1.Text.Trim
            newText = msgdlg.TBoxValue2.Text.Trim
            ' The warning appears only when both fields are empty. If either one has text, AddKey
            ' runs, so a key with empty text is added.
            If Not (String.IsNullOrEmpty(newKey) And String.IsNullOrEmpty(newText)) Then
                ' New keys are always created with text in the primary language.
                Translations.AddKey(CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName, Translations.Language(PrimLang), newKey, newText)
            Else
                MsgBox("Bitte Werte eingeben")
            End If
            InitTablesAndCombos()
        End If
    End Sub
    Private Sub MenuEditKey_Click(sender As Object, e As EventArgs) Handles MenuEditKey.Click
        Dim result As DialogResult
        Dim newKey As String = ""
        Dim newText As String = ""
        Dim msgdlg As New NewValuesForm
        msgdlg.LabelInfo.Text = "Ändern Sie dem Schlüssel und Text für ""EN"" "
        msgdlg.LblValue1.Text = "Schlüssel"
        msgdlg.LblValue2.Text = "Text (EN)"
        msgdlg.TransEdit = Translations
        msgdlg.CurrentCategory = CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName
        Dim CurrentKey As String = CType(LangKeyList.SelectedItem.RowObject, LangTranslationsEdit.TranslationInfo).Key
        ' The current EN text is read so the dialog can be prefilled and ChangeKey can receive
        ' both the old and the new key and text.
        Dim currText As String = Translations.GetTranslation(msgdlg.CurrentCategory, Translations.Language(PrimLang), CurrentKey)
        msgdlg.TBoxValue1.Text = CurrentKey
        msgdlg.TBoxValue2.Text = currText
        msgdlg.ValidateMethod = NewValuesForm.ValidateType.ValidateKey
        result = msgdlg.ShowDialog
        If result = DialogResult.OK Then
            newKey = msgdlg.TBoxValue1.Text.Trim
            newText = msgdlg.TBoxValue2.Text.Trim
            If Not (String.IsNullOrEmpty(newKey) And String.IsNullOrEmpty(newText)) Then
                Translations.ChangeKey(msgdlg.CurrentCategory, Translations.Language(PrimLang), CurrentKey, currText, newKey, newText)
            Else
                MsgBox("Bitte Werte eingeben")
            End If
            InitTablesAndCombos()
        End If
    End Sub

    Private Sub MenuDeleteLang_Click(sender As Object, e As EventArgs) Handles MenuDeleteLang.Click
        Dim result As DialogResult
        Dim LangName As String = CboLang.SelectedItem.Name
        Dim TransCount As Integer = Translations.TranslationCountByLanguage(LangName)
        ' A language with no translations gets no prompt and is not deleted.
        If TransCount > 0 Then
            ' DefaultButton2 makes "No" the default answer for this deletion across all
            ' categories.
            result = MsgBox(String.Format("Sollen die Übersetzungen für ""{0}"" in allen Kategorien gelöscht werden ({1} Übersetzungen gefunden)?", Translations.LanguageNameByCode(LangName), TransCount), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)
            If result = DialogResult.Yes Then
                Translations.DeleteAllTranslationsForLanguage(LangName)
                ' The language's translations are removed first, then the language entry itself.
                Translations.DelLanguage(LangName)
                InitTablesAndCombos()
            End If
        End If
    End Sub

    Private Sub MenuAddLang_Click(sender As Object, e As EventArgs) Handles MenuAddLang.Click
        Dim result As DialogResult
        Dim newLang As String = ""
        Dim newText As String = ""
        Dim msgdlg As New NewValuesForm
        msgdlg.LabelInfo.Text = "Bitte neue Sprache eingeben"
        msgdlg.LblValue1.Text = "Sprache (ISO-639)"
        msgdlg.LblValue2.Text = "Sprachname"
        msgdlg.TBoxValue2.Enabled = False
        msgdlg.TransEdit = Translations
        msgdlg.ValidateMethod = NewValuesForm.ValidateType.ValidateLanguage
        result = msgdlg.ShowDialog
        If result = DialogResult.OK Then
            newLang = msgdlg.TBoxValue1.Text.Trim
            Try
                ' CultureInfo throws for unknown culture names. The language is then not added,
                ' and the reason is shown.
                Dim ci As New CultureInfo(newLang)
                ' The stored name is the culture's English name. For example, "de" is added as
                ' "German", so only the code is typed into the dialog.
                Translations.AddLanguage(newLang, ci.EnglishName)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try

            InitTablesAndCombos()
        End If
    End Sub

    Private Sub MenuDeleteCat_Click(sender As Object, e As EventArgs) Handles MenuDeleteCat.Click
        Dim result As DialogResult
        Dim CatName As String = CType(CboCategory.SelectedItem, LangTranslationsEdit.CategoryTranslated).CatName
        Dim TransCount As Integer = Translations.TranslationCountByCategory(CatName)
        ' As with languages, a category with no translations gets no prompt and is not deleted.
        If TransCount > 0 Then
            result = MsgBox(String.Format("Sollen die Übersetzungen für ""{0}"" in allen Sprachen gelöscht werden ({1} Übersetzungen gefunden)?", CatName, TransCount), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)
            If result = DialogResult.Yes Then
                Translations.DeleteAllTranslationsForCategory(CatName)
                Translations.DelCategory(CatName)
                InitTablesAndCombos()
            End If
        End If

    End Sub

    Private Sub MenuAddCat_Click(sender As Object, e As EventArgs) Handles MenuAddCat.Click
        Dim result As DialogResult
        Dim newCat As String = ""
        Dim newText As String = ""
        Dim msgdlg As New NewValuesForm
        msgdlg.LabelInfo.Text = "Bitte neue Kategorie eingeben"
        msgdlg.LblValue1.Text = "Kategorie-Schlüssel"
        msgdlg.LblValue2.Text = "Kategoriename (EN)"
        msgdlg.TransEdit = Translations
        msgdlg.CurrentCategory = ""
        msgdlg.ValidateMethod = NewValuesForm.ValidateType.ValidateCategory
        result = msgdlg.ShowDialog
        If result = DialogResult.OK Then
            newCat = msgdlg.TBoxValue1.Text.Trim
            newText = msgdlg.TBoxValue2.Text.Trim
            ' A category key is required. The English name is optional and is added as an "EN"
            ' translation only when given.
            If Not String.IsNullOrEmpty(newCat) Then
                Translations.AddCategory(newCat)
                If Not String.IsNullOrEmpty(newText) Then
                    Translations.AddCategoryTranslation(newCat, "EN", newText)
                End If
            Else
                MsgBox("Bitte neue Kategorie eingeben")
            End If
            InitTablesAndCombos()
        End If

    End Sub

    Private Function GetToolsGlobalPath() As String
        Dim globalpath As String = ""
        ' Reads from the machine-wide (HKEY_LOCAL_MACHINE) key for version 108.
        Dim regpath As String = ToolsRegistryPath(False, SE_VERSION)
        Try
            ' Registry.GetValue returns Nothing when the key is missing, so ToString throws. The
            ' catch then leaves the empty default.
            globalpath = Registry.GetValue(regpath, REG_VAL_GLOB_PREF_PATH, "").ToString
        Catch ex As Exception
            ' registry key not found, ignore errors
        End Try
        Return globalpath
    End Function

    Friend Shared Function ToolsRegistryPath(FromUser As Boolean, CurrentSEVersion As String) As String
        Dim RootPath As String = If(FromUser, USER_ROOT, MACHINE_ROOT)
        ' The string is compared numerically. "108" gives HKEY_LOCAL_MACHINE, the tools base key
        ' and then "\Version 108". A version of "0" returns the base key with no version subkey.
        If CurrentSEVersion = 0 Then
            Return RootPath & "\" & REG_KEY_TOOLS_BASE
        End If
        Return RootPath & "\" & REG_KEY_TOOLS_BASE & "\" & String.Format(REG_KEY_TOOLS_VERSION, CurrentSEVersion)
    End Function

    Sub SaveEditedValues()
        For Each TranPrimSec As LangTranslationsEdit.TranslationPrimSec In TranslationList.Objects

        Next
    End Sub

    ''' <summary>
    ''' Picks the context menu for the key list. Edit and both delete items are disabled when the
    ''' click lands below the last entry, and language-specific deletion needs a second language
    ''' other than the primary one.
    ''' </summary>
    Function DecideRightClickMenu(Model As Object, Column As BrightIdeasSoftware.OLVColumn) As System.Windows.Forms.ContextMenuStrip
        If CboCategory.SelectedIndex = 0 Then Return Nothing ' items primary only from source language
        If Model Is Nothing Then
            ' right click on free space below last entry inside of listview
            ContextMenuKey.Items(1).Enabled = False ' edit
            ContextMenuKey.Items(2).Enabled = False ' delete all
            ContextMenuKey.Items(3).Enabled = False ' delete for specified language
            Return ContextMenuKey
        Else
            ContextMenuKey.Items(1).Enabled = True ' edit
            ContextMenuKey.Items(2).Enabled = True ' delete all
            ContextMenuKey.Items(3).Enabled = SecLang <> PrimLang ' delete for specified language
            Return ContextMenuKey
        End If
    End Function

End Class
