Imports System.Xml.Linq

''' <summary>
''' The translations as the editor changes them. DataChanged is set by every change and cleared by
''' SaveToXMLFile(True).
''' </summary>
Public Class LangTranslationsEdit
    Inherits LangTranslations

    ''' <summary>
    ''' CatID is the category's position in Categories at the time the list was built.
    ''' GetTranslatedCategories uses it to index straight back into Categories, so it stops being
    ''' valid once a category is added or removed.
    ''' </summary>
    Public Class CategoryTranslated
        Public Property CatID As Integer
        Public Property CatName As String
        Public Property Translation As String
    End Class

    ''' <summary>
    ''' LangCount is the number of texts the key holds, one per language code it has a text for.
    ''' </summary>
    Public Class TranslationInfo
        Public Property Key As String
        Public Property Translation As String
        Public Property LangCount As Integer
    End Class

    ''' <summary>One key with its text in the primary and in the second language.</summary>
    Public Class TranslationPrimSec
        Public Property Key As String
        Public Property Primary As String
        Public Property Secondary As String
    End Class

    ''' <summary>
    ''' Calls that change nothing leave DataChanged as it was. Examples are adding an existing
    ''' language or category, or asking for an unknown category or key.
    ''' </summary>
    Public Property DataChanged As Boolean

    Public Sub New(FileName As String)
        MyBase.New(FileName)
    End Sub

    Public ReadOnly Property CategoryCount As Integer
        Get
            Return Categories.Count
        End Get
    End Property

    Public ReadOnly Property TranslationCount As Integer
        Get
            ' This counts texts, not keys: a key with texts in de-DE, en-US and fr-FR adds 3.
            Return Categories.Sum(Function(c) c.Keys.Sum(Function(k) k.Texts.Count))
        End Get
    End Property

    ''' <summary>Index (from 1) of the language code, 0 when the file has no such language.</summary>
    Public Function LanguageIndex(Code As String) As Integer
        ' FindIndex gives -1 for a code it does not find, so the +1 maps "missing" to 0 and the
        ' first language to 1, matching the 1-based Language and Item. Case is ignored, so "de-de"
        ' finds "de-DE".
        Return Languages.FindIndex(Function(l) String.Equals(l.Code, Code, StringComparison.OrdinalIgnoreCase)) + 1
    End Function

    Public Function LanguageNameByCode(Code As String) As String
        ' An unknown code gives index 0, which Item turns into "".
        Return Item(LanguageIndex(Code))
    End Function

    Public Function GetLanguages() As List(Of String)
        Return Languages.Select(Function(l) l.Code).ToList()
    End Function

    Public Function GetLanguagesSorted() As List(Of String)
        ' This order is only for display; LanguageIndex still follows the order of the file.
        Return GetLanguages().OrderBy(Function(c) c, StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    Private Function FindCategory(CatName As String) As CategoryEntry
        ' When several categories match, the first one wins. AddCategory refuses a name that
        ' already exists.
        Return Categories.Find(Function(c) c.Name = CatName)
    End Function

    Private Function FindKey(CatName As String, Key As String) As KeyEntry
        Dim cat As CategoryEntry = FindCategory(CatName)
        ' Returns Nothing when the category or the key is missing.
        Return If(cat Is Nothing, Nothing, cat.Keys.Find(Function(k) k.Key = Key))
    End Function

    ''' <summary>Every category, its name as the translation.</summary>
    Public Function GetCategories() As List(Of CategoryTranslated)
        ' The index overload of Select numbers the categories from 0 in list order. In this list,
        ' Translation is just the internal name.
        Return Categories.Select(Function(c, i) New CategoryTranslated With {.CatID = i, .CatName = c.Name, .Translation = c.Name}).ToList()
    End Function

    ''' <summary>The categories that have a name in the language at LangIndex, with that name.</summary>
    Public Function GetTranslatedCategories(LangIndex As Integer) As List(Of CategoryTranslated)
        Dim code As String = Language(LangIndex)
        ' After filtering, each CatID still refers to the full Categories list, not to the
        ' filtered result. The second pass then replaces Translation with the name in that
        ' language.
        Dim translated As List(Of CategoryTranslated) = GetCategories().Where(Function(c) Categories(c.CatID).Names.ContainsKey(code)).ToList()
        translated.ForEach(Sub(c) c.Translation = Categories(c.CatID).Names(code))
        Return translated
    End Function

    ''' <summary>The keys of a category with their text in the language at LangIndex (the primary language for 0) and their number of languages.</summary>
    Public Function GetTranslationKeyInfo(LangIndex As Integer, CatName As String) As List(Of TranslationInfo)
        ' Indices below 1 fall back to the primary language at index 1.
        Dim code As String = Language(If(LangIndex < 1, 1, LangIndex))
        Dim cat As CategoryEntry = FindCategory(CatName)
        ' An unknown category gives an empty list, not Nothing, so callers such as
        ' NewValuesForm.CheckValues can call Exists on it directly.
        If cat Is Nothing Then Return New List(Of TranslationInfo)
        Return cat.Keys.Select(Function(k) New TranslationInfo With {.Key = k.Key, .Translation = TextOf(k, code), .LangCount = k.Texts.Count}).ToList()
    End Function

    Public Function GetTranslationList(PrimLang As Integer, SecLang As Integer, CatName As String) As List(Of TranslationPrimSec)
        Dim cat As CategoryEntry = FindCategory(CatName)
        If cat Is Nothing Then Return New List(Of TranslationPrimSec)
        ' Both texts go through TextOf, so a key without a text in either language shows "" there.
        Return cat.Keys.Select(Function(k) New TranslationPrimSec With {.Key = k.Key, .Primary = TextOf(k, Language(PrimLang)), .Secondary = TextOf(k, Language(SecLang))}).ToList()
    End Function

    Private Shared Function TextOf(Key As KeyEntry, Code As String) As String
        Dim text As String = ""
        ' TryGetValue sets text to Nothing when the code is missing, which overwrites the "" start
        ' value. The If brings back "", and it does the same for a stored Nothing.
        Key.Texts.TryGetValue(Code, text)
        Return If(text, "")
    End Function

    Public Function GetTranslation(CatName As String, Lang As String, Key As String) As String
        Dim entry As KeyEntry = FindKey(CatName, Key)
        ' Lang is matched ignoring case, because Texts uses OrdinalIgnoreCase.
        Return If(entry Is Nothing, "", TextOf(entry, Lang))
    End Function

    ''' <summary>Adds the key to the category when it is missing; an existing text is replaced only with Overwrite.</summary>
    Public Sub AddTranslation(CatName As String, Lang As String, Key As String, Text As String, Overwrite As Boolean)
        Dim cat As CategoryEntry = FindCategory(CatName)
        If cat Is Nothing Then Return
        Dim entry As KeyEntry = cat.Keys.Find(Function(k) k.Key = Key)
        If entry Is Nothing Then
            entry = New KeyEntry With {.Key = Key}
            cat.Keys.Add(entry)
        ElseIf entry.Texts.ContainsKey(Lang) AndAlso Not Overwrite Then
            Return
        End If
        entry.Texts(Lang) = Text
        ' DataChanged is set even when the new text equals the old one.
        DataChanged = True
    End Sub

    Public Sub AddKey(CatName As String, Lang As String, Key As String, Text As String)
        AddTranslation(CatName, Lang, Key, Text, True)
    End Sub

    ''' <summary>Renames the key (its other languages stay) and sets its text in Lang.</summary>
    Public Sub ChangeKey(CatName As String, Lang As String, OldKey As String, OldText As String, NewKey As String, NewText As String)
        Dim entry As KeyEntry = FindKey(CatName, OldKey)
        If entry Is Nothing Then Return
        ' The entry keeps its place in Keys and its texts in other languages. Duplicate keys are
        ' refused by NewValuesForm.CheckValues, not here.
        entry.Key = NewKey
        entry.Texts(Lang) = NewText
        DataChanged = True
    End Sub

    ''' <summary>Deletes the key, or with a language only the key's text in that language.</summary>
    Public Sub DelKey(CatName As String, Lang As String, Key As String)
        Dim entry As KeyEntry = FindKey(CatName, Key)
        If entry Is Nothing Then Return
        ' A language of Nothing or "" deletes the whole key.
        If String.IsNullOrEmpty(Lang) Then
            ' FindCategory cannot return Nothing here, because FindKey has just found the key
            ' inside this category.
            FindCategory(CatName).Keys.Remove(entry)
        Else
            ' Removing a language the key has no text for changes nothing, but DataChanged is
            ' still set.
            entry.Texts.Remove(Lang)
        End If
        DataChanged = True
    End Sub

    Public Sub AddLanguage(Code As String, Name As String)
        ' Codes are compared ignoring case, so "DE-de" is refused when "de-DE" exists.
        If LanguageIndex(Code) > 0 Then Return
        Languages.Add(New LanguageEntry With {.Code = Code, .Name = Name})
        DataChanged = True
    End Sub

    ''' <summary>Removes the language with its texts and category names.</summary>
    Public Sub DelLanguage(Code As String)
        Dim index As Integer = LanguageIndex(Code)
        If index = 0 Then Return
        DeleteAllTranslationsForLanguage(Code)
        For Each cat In Categories
            cat.Names.Remove(Code)
        Next
        ' After RemoveAt, every later language moves down one index, so any index taken earlier
        ' from LanguageIndex must be looked up again.
        Languages.RemoveAt(index - 1)
        DataChanged = True
    End Sub

    Public Function TranslationCountByLanguage(Code As String) As Integer
        Return Categories.Sum(Function(c) c.Keys.Where(Function(k) k.Texts.ContainsKey(Code)).Count())
    End Function

    Public Sub DeleteAllTranslationsForLanguage(Code As String)
        For Each cat In Categories
            For Each key In cat.Keys
                ' Remove returns True only for a text that existed, so a language with no texts
                ' leaves DataChanged as it was.
                If key.Texts.Remove(Code) Then DataChanged = True
            Next
        Next
    End Sub

    Public Sub AddCategory(CatName As String)
        If FindCategory(CatName) IsNot Nothing Then Return
        Categories.Add(New CategoryEntry With {.Name = CatName})
        DataChanged = True
    End Sub

    Public Sub AddCategoryTranslation(CatName As String, Lang As String, Text As String)
        Dim cat As CategoryEntry = FindCategory(CatName)
        If cat Is Nothing Then Return
        cat.Names(Lang) = Text
        DataChanged = True
    End Sub

    Public Sub DelCategory(CatName As String)
        ' RemoveAll drops every category with this name. CatIDs from earlier GetCategories calls
        ' no longer match.
        If Categories.RemoveAll(Function(c) c.Name = CatName) > 0 Then DataChanged = True
    End Sub

    Public Function TranslationCountByCategory(CatName As String) As Integer
        Dim cat As CategoryEntry = FindCategory(CatName)
        Return If(cat Is Nothing, 0, cat.Keys.Sum(Function(k) k.Texts.Count))
    End Function

    Public Sub DeleteAllTranslationsForCategory(CatName As String)
        Dim cat As CategoryEntry = FindCategory(CatName)
        ' Only the keys go; the category and its names in the languages stay. An already empty
        ' category leaves DataChanged as it was.
        If cat Is Nothing OrElse cat.Keys.Count = 0 Then Return
        cat.Keys.Clear()
        DataChanged = True
    End Sub

    ''' <summary>One table per category (all of them for ""), named as the category: the column Key, then one column per language code.</summary>
    Public Function GetTranslationDataSet(CatName As String, Langs As List(Of String)) As DataSet
        Dim ds As New DataSet("Translations")
        ' A CatName of "" selects every category.
        For Each cat In Categories.Where(Function(c) CatName = "" OrElse c.Name = CatName)
            Dim table As DataTable = ds.Tables.Add(cat.Name)
            table.Columns.Add("Key")
            ' Langs sets the order of the columns. DataTable column names must be distinct, so a
            ' code listed twice makes Columns.Add fail.
            For Each code In Langs
                table.Columns.Add(code)
            Next
            For Each key In cat.Keys
                Dim row As DataRow = table.NewRow()
                row("Key") = key.Key
                For Each code In Langs
                    ' A missing text becomes a "" cell. MergeImportToTranslations skips "" cells,
                    ' so exporting and importing again does not blank texts.
                    row(code) = TextOf(key, code)
                Next
                table.Rows.Add(row)
            Next
        Next
        Return ds
    End Function

    ''' <summary>Writes the file back to SourceFile; with ResetChanged, DataChanged is cleared.</summary>
    Public Sub SaveToXMLFile(ResetChanged As Boolean)
        ' The XML literal rebuilds the whole document in the shape the LangTranslations
        ' constructor reads: Language elements with Code and Name, then each Category with its
        ' Name and Key children. The order is the order of the lists.
        Dim doc = <?xml version="1.0" encoding="utf-8"?>
                  <Translations>
                      <Languages>
                          <%= From l In Languages Select <Language Code=<%= l.Code %> Name=<%= l.Name %>/> %>
                      </Languages>
                      <Categories>
                          <%= From c In Categories Select
                              <Category Name=<%= c.Name %>>
                                  <%= From n In c.Names Select <Name Lang=<%= n.Key %>><%= n.Value %></Name> %>
                                  <%= From k In c.Keys Select
                                      <Key Name=<%= k.Key %>>
                                          <%= From t In k.Texts Select <Text Lang=<%= t.Key %>><%= t.Value %></Text> %>
                                      </Key> %>
                              </Category> %>
                      </Categories>
                  </Translations>
        ' SourceFile is overwritten. With ResetChanged False, DataChanged stays set after the
        ' write.
        doc.Save(SourceFile)
        If ResetChanged Then DataChanged = False
    End Sub
End Class
