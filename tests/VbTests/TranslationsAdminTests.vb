Imports System.IO
Imports TranslationsAdmin
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The editor on a copy of the sample Preferences\Translations.xml in a folder of its own.</summary>
Public Class TranslationsAdminTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets a new temp folder named with a GUID in "N" format (32 hex digits, no
    ''' dashes), and xUnit builds a new instance for every test, so each test edits its own copy of
    ''' the sample and never sees another test's changes.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "TransAdmin" & Guid.NewGuid().ToString("N"))
    Private ReadOnly SampleFile As String = Path.Combine(Folder, "Preferences", "Translations.xml")
    ''' <summary>
    ''' OpenForm changes the process-wide current directory, so the starting one is kept here for
    ''' Dispose to restore; test parallelization is switched off for the assembly, so no two tests
    ''' change it at the same time.
    ''' </summary>
    Private ReadOnly StartFolder As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "Preferences"))
        ' The sample comes from the Preferences folder beside the test binaries; File.Copy fails
        ' if the target exists, and the folder has just been created.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Preferences", "Translations.xml"), SampleFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The working directory is restored before the recursive delete removes the folder and
        ' everything a test wrote into it: exports, moved files, the viewer script.
        Environment.CurrentDirectory = StartFolder
        Directory.Delete(Folder, True)
    End Sub

    Private Function OpenForm() As FormTransAdmin
        ' The form is created only after the current directory points at the temp folder, so its
        ' relative Preferences lookup resolves to the copy; Show makes it load as it would on
        ' screen, and callers dispose it with Using.
        Environment.CurrentDirectory = Folder
        Dim form As New FormTransAdmin()
        form.Show()
        Return form
    End Function

    Private Function NewDialog(Trans As LangTranslationsEdit, Method As NewValuesForm.ValidateType, Value As String) As NewValuesForm
        ' The dialog is never shown here, and its category is fixed to "General", so key checks
        ' run against General's keys; CheckValues returns "" for a valid value and a non-empty
        ' message otherwise.
        Dim dialog As New NewValuesForm With {.TransEdit = Trans, .CurrentCategory = "General", .ValidateMethod = Method}
        dialog.TBoxValue1.Text = Value
        Return dialog
    End Function

    <Fact>
    Public Sub StartShowsTheSampleAndKeepsTheFirstCategory()
        Using form = OpenForm()
            Assert.Equal(3, form.CboCategory.Items.Count)
            Assert.Equal(3, form.CboLang.Items.Count)
            Assert.Equal({"Btn.OK", "Btn.Cancel"}, form.LangKeyList.Items.Cast(Of System.Windows.Forms.ListViewItem).Select(Function(i) i.Text))
            Assert.Contains("3 Kategorien", form.LblInfo.Text)
            ' With the first category selected, category deletion and the right-click menu are
            ' expected to be off; selecting index 1 turns both on.
            Assert.False(form.MenuDeleteCat.Enabled)
            Assert.Null(form.DecideRightClickMenu(Nothing, Nothing))
            form.CboCategory.SelectedIndex = 1
            Assert.True(form.MenuDeleteCat.Enabled)
            Assert.Same(form.ContextMenuKey, form.DecideRightClickMenu(Nothing, Nothing))
            ' With no key clicked, item 1 of the key menu stays disabled; deleting a key's text
            ' for one language is allowed only once a language other than index 0 is chosen.
            Assert.False(form.ContextMenuKey.Items(1).Enabled)
            Dim key As Object = CType(form.LangKeyList.Items(0), BrightIdeasSoftware.OLVListItem).RowObject
            form.DecideRightClickMenu(key, Nothing)
            Assert.False(form.MenuDeleteKeyLang.Enabled)
            form.CboLang.SelectedIndex = 1
            form.DecideRightClickMenu(key, Nothing)
            Assert.True(form.MenuDeleteKeyLang.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutPreferencesFolderTheRegistryPathIsOpened()
        Dim globalFolder As String = Path.Combine(Folder, "Global")
        Directory.CreateDirectory(globalFolder)
        ' Only the translation file is moved away; the Preferences folder stays, empty.
        File.Move(SampleFile, Path.Combine(globalFolder, "Translations.xml"))
        Dim key As String = FormTransAdmin.ToolsRegistryPath(False, "108")
        ' Registry.SetValue takes the full key path including its root name.
        Microsoft.Win32.Registry.SetValue(key, "GlobalPreferencesPath", globalFolder)
        Try
            Using form = OpenForm()
                Assert.Equal(Path.Combine(globalFolder, "Translations.xml"), form.Translations.SourceFile)
                Assert.Equal(3, form.CboCategory.Items.Count)
            End Using
        Finally
            ' The root part before the first backslash is cut off so the rest can be opened under
            ' LocalMachine, which assumes the path ToolsRegistryPath returns starts there; cleanup
            ' runs in Finally so the value goes even if an assertion fails.
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key.Substring(key.IndexOf("\"c) + 1), True).DeleteValue("GlobalPreferencesPath")
        End Try
    End Sub

    <Fact>
    Public Sub BrowseCategoriesLanguagesKeysAndTranslations()
        Dim trans As New LangTranslationsEdit(SampleFile)
        Assert.Equal({"EN", "DE", "FR"}, trans.GetLanguages())
        ' Language indices start at 1 and 0 means not found: EN=1, DE=2, FR=3, a new IT becomes 4
        ' and a deleted DE gives 0. Here "de" in lower case still finds index 2, and the default
        ' indexer gives its name.
        Assert.Equal("German", trans(trans.LanguageIndex("de")))
        ' Only two categories come back for DE, since CamModeller has no German name.
        Assert.Equal({"Allgemein", "Makro-Starter"}, trans.GetTranslatedCategories(2).Select(Function(c) c.Translation))
        Assert.Equal({"General", "MacroRunner", "CamModeller"}, trans.GetCategories().Select(Function(c) c.CatName))
        Dim info = trans.GetTranslationKeyInfo(0, "General")
        Assert.Equal("Cancel", info(1).Translation)
        Assert.Equal(2, info(1).LangCount)
        Dim list = trans.GetTranslationList(1, 2, "MacroRunner")
        Assert.Equal("ToolDesc", list(1).Key)
        Assert.Equal("Start configured macros", list(1).Primary)
        ' The list pairs the EN text (index 1) with the DE text (index 2); ToolDesc has no German
        ' text, so Secondary is "".
        Assert.Equal("", list(1).Secondary)
    End Sub

    <Fact>
    Public Sub EditedTranslationIsSavedInTheFile()
        Using form = OpenForm()
            form.CboLang.SelectedIndex = 1
            Dim row = CType(form.TranslationList.Items(1), BrightIdeasSoftware.OLVListItem)
            ' Row 1 is Btn.Cancel and column 2 is the secondary-language column; the check after
            ' the save shows that with CboLang at index 1 the edit lands in DE.
            form.TranslationList.StartCellEdit(row, 2)
            form.TranslationList.CellEditor.Text = "Zurück"
            form.TranslationList.FinishCellEdit()
            Assert.Equal("Zurück", CType(row.RowObject, LangTranslationsEdit.TranslationPrimSec).Secondary)
            Assert.True(form.BtnSave.Enabled)
            form.BtnSave.PerformClick()
        End Using
        ' Reading a fresh instance from disk shows that the save wrote the file and did not just
        ' change memory.
        Assert.Equal("Zurück", New LangTranslationsEdit(SampleFile).GetTranslation("General", "DE", "Btn.Cancel"))
    End Sub

    <Fact>
    Public Sub ExportOneCategoryAndEverything()
        Dim trans As New LangTranslationsEdit(SampleFile)
        Dim one As String = Path.Combine(Folder, "one.xlsx")
        Dim all As String = Path.Combine(Folder, "all.xlsx")
        ImportExport.SaveDatasetToExcelFile(trans.GetTranslationDataSet("MacroRunner", trans.GetLanguages()), one)
        ImportExport.SaveDatasetToExcelFile(trans.GetTranslationDataSet("", trans.GetLanguagesSorted()), all)

        Dim oneBack As DataSet = ImportExport.ImportExcelFileToDataset(one, 1, 2)
        Assert.Equal("MacroRunner", oneBack.Tables.Cast(Of DataTable).Single().TableName)
        Assert.Equal({"Key", "EN", "DE", "FR"}, oneBack.Tables(0).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        ' An empty FR cell comes back from the workbook as "", not as DBNull.
        Assert.Equal({"ToolName", "Macro Runner", "Makro-Starter", ""}, oneBack.Tables(0).Rows(0).ItemArray)
        Dim allBack As DataSet = ImportExport.ImportExcelFileToDataset(all, 1, 2)
        Assert.Equal({"General", "MacroRunner", "CamModeller"}, allBack.Tables.Cast(Of DataTable).Select(Function(t) t.TableName))
        Assert.Equal({"Key", "DE", "EN", "FR"}, allBack.Tables(2).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
    End Sub

    <Fact>
    Public Sub ImportedChangeIsMergedAndEqualDataChangesNothing()
        Dim trans As New LangTranslationsEdit(SampleFile)
        Dim file As String = Path.Combine(Folder, "all.xlsx")
        Dim ds As DataSet = trans.GetTranslationDataSet("", trans.GetLanguages())
        ImportExport.SaveDatasetToExcelFile(ds, file)
        ' Merging an unchanged round trip returns False and leaves DataChanged off, so only real
        ' differences count as changes.
        Assert.False(ImportExport.MergeImportToTranslations(trans, ImportExport.ImportExcelFileToDataset(file, 1, 2), True))
        Assert.False(trans.DataChanged)

        ' Row 1 of CamModeller is Cmd.Mean and row 0 of General is Btn.OK, as the assertions after
        ' the merge confirm.
        ds.Tables("CamModeller").Rows(1)("FR") = "Moyenne"
        ds.Tables("General").Rows(0)("DE") = "Gut"
        ImportExport.SaveDatasetToExcelFile(ds, file)
        Assert.True(ImportExport.MergeImportToTranslations(trans, ImportExport.ImportExcelFileToDataset(file, 1, 2), True))
        Assert.Equal("Moyenne", trans.GetTranslation("CamModeller", "FR", "Cmd.Mean"))
        Assert.Equal("Gut", trans.GetTranslation("General", "DE", "Btn.OK"))
        Assert.True(trans.DataChanged)
    End Sub

    <Fact>
    Public Sub KeysAreAddedEditedAndDeleted()
        Dim trans As New LangTranslationsEdit(SampleFile)
        Assert.Equal("", NewDialog(trans, NewValuesForm.ValidateType.ValidateKey, "Btn.Help").CheckValues())
        trans.AddKey("General", "EN", "Btn.Help", "Help")
        trans.AddTranslation("General", "DE", "Btn.Help", "Hilfe", True)
        ' Renaming a key carries its texts in other languages along: the DE text "Hilfe" is still
        ' found under Btn.Info.
        trans.ChangeKey("General", "EN", "Btn.Help", "Help", "Btn.Info", "Info")
        Assert.Equal("Info", trans.GetTranslation("General", "EN", "Btn.Info"))
        Assert.Equal("Hilfe", trans.GetTranslation("General", "DE", "Btn.Info"))
        ' A language given to DelKey removes only that language's text, leaving LangCount 1; an
        ' empty language removes the key entirely.
        trans.DelKey("General", "DE", "Btn.Info")
        Assert.Equal(1, trans.GetTranslationKeyInfo(0, "General").Single(Function(k) k.Key = "Btn.Info").LangCount)
        trans.DelKey("General", "", "Btn.Info")
        Assert.Equal({"Btn.OK", "Btn.Cancel"}, trans.GetTranslationKeyInfo(0, "General").Select(Function(k) k.Key))
    End Sub

    <Fact>
    Public Sub KeyDialogRefusesEmptyAndExistingKeysButKeepsTheEditedOne()
        Dim trans As New LangTranslationsEdit(SampleFile)
        ' A value made only of blanks is refused, and so is an existing key while the dialog has
        ' not been shown.
        Assert.NotEqual("", NewDialog(trans, NewValuesForm.ValidateType.ValidateKey, " ").CheckValues())
        Assert.NotEqual("", NewDialog(trans, NewValuesForm.ValidateType.ValidateKey, "Btn.OK").CheckValues())
        Using dialog = NewDialog(trans, NewValuesForm.ValidateType.ValidateKey, "Btn.OK")
            ' Once the dialog is shown, the key it was opened with counts as the key being edited
            ' and passes, while a different existing key is still refused.
            dialog.Show()
            Assert.Equal("", dialog.CheckValues())
            dialog.TBoxValue1.Text = "Btn.Cancel"
            Assert.NotEqual("", dialog.CheckValues())
        End Using
    End Sub

    <Fact>
    Public Sub LanguagesAreAddedAndDeletedWithTheirTexts()
        Dim trans As New LangTranslationsEdit(SampleFile)
        Assert.Equal("", NewDialog(trans, NewValuesForm.ValidateType.ValidateLanguage, "it").CheckValues())
        Assert.NotEqual("", NewDialog(trans, NewValuesForm.ValidateType.ValidateLanguage, "xx-unknown").CheckValues())
        ' "de" is refused because DE already exists, so the language check ignores case;
        ' "xx-unknown" is refused as an unknown language.
        Assert.NotEqual("", NewDialog(trans, NewValuesForm.ValidateType.ValidateLanguage, "de").CheckValues())
        trans.AddLanguage("IT", "Italian")
        Assert.Equal(4, trans.LanguageIndex("IT"))
        Dim before As Integer = trans.TranslationCount
        ' Texts go first and then the language; the sample holds four DE texts, hence before - 4.
        trans.DeleteAllTranslationsForLanguage("DE")
        trans.DelLanguage("DE")
        Assert.Equal(0, trans.LanguageIndex("DE"))
        Assert.Equal(0, trans.TranslationCountByLanguage("DE"))
        Assert.Equal(before - 4, trans.TranslationCount)
        ' Saving clears DataChanged, and the written XML no longer has any DE entries.
        trans.SaveToXMLFile(True)
        Assert.DoesNotContain("Lang=""DE""", File.ReadAllText(SampleFile))
        Assert.False(trans.DataChanged)
    End Sub

    <Fact>
    Public Sub CategoriesAreAddedAndDeleted()
        Dim trans As New LangTranslationsEdit(SampleFile)
        Assert.Equal("", NewDialog(trans, NewValuesForm.ValidateType.ValidateCategory, "Tool11").CheckValues())
        Assert.NotEqual("", NewDialog(trans, NewValuesForm.ValidateType.ValidateCategory, "CamModeller").CheckValues())
        trans.AddCategory("Tool11")
        trans.AddCategoryTranslation("Tool11", "EN", "Surface symbols")
        ' Names for EN (index 1) list the new category last.
        Assert.Equal("Surface symbols", trans.GetTranslatedCategories(1).Last().Translation)
        Assert.Equal(3, trans.TranslationCountByCategory("CamModeller"))
        ' CamModeller's three texts are removed before the category itself; the remaining order
        ' keeps Tool11 at the end.
        trans.DeleteAllTranslationsForCategory("CamModeller")
        trans.DelCategory("CamModeller")
        Assert.Equal({"General", "MacroRunner", "Tool11"}, trans.GetCategories().Select(Function(c) c.CatName))
    End Sub

    <Fact>
    Public Sub HelpButtonOpensTheHelpPage()
        Dim viewer As String = Path.Combine(Folder, "viewer.sh")
        Dim opened As String = Path.Combine(Folder, "opened.txt")
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & opened & """" & vbLf)
        Process.Start("chmod", "+x """ & viewer & """").WaitForExit()
        Directory.CreateDirectory(Path.Combine(Folder, "Docs"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Docs", "hilfe.html"), Path.Combine(Folder, "Docs", "hilfe.html"))
        ' The test expects the help button to start the program named in MONO_HELP_VIEWER, passing
        ' the help page.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Using form = OpenForm()
            form.BtnHelp.PerformClick()
        End Using
        Dim waited As Integer = 0
        ' The viewer runs as a separate process, so the loop polls for its output for at most 100
        ' × 100 ms, about 10 seconds.
        While Not File.Exists(opened) AndAlso waited < 100
            Threading.Thread.Sleep(100)
            waited += 1
        End While
        Dim page As String = File.ReadAllText(opened).Trim()
        ' The argument written is a path relative to the temp folder, and the page it names must
        ' be the copied help file.
        Assert.Contains("Translation Admin Editor", File.ReadAllText(Path.Combine(Folder, page)))
    End Sub
End Class
