Imports System.Xml.Linq

''' <summary>
''' The translations of Translations.xml: languages (code and name, indexed from 1, the primary
''' language first) and categories, each with its names in the languages and its texts by key and
''' language.
''' </summary>
Public Class LangTranslations
    Protected Class LanguageEntry
        Public Code As String
        Public Name As String
    End Class

    Protected Class KeyEntry
        Public Key As String
        Public Texts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    End Class

    Protected Class CategoryEntry
        Public Name As String
        Public Names As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public Keys As New List(Of KeyEntry)
    End Class

    Protected Languages As New List(Of LanguageEntry)
    Protected Categories As New List(Of CategoryEntry)

    Public ReadOnly Property SourceFile As String

    Public Sub New(FileName As String)
        SourceFile = FileName
        Dim root As XElement = XDocument.Load(FileName).Root
        For Each lang In root.<Languages>.<Language>
            Languages.Add(New LanguageEntry With {.Code = lang.@Code, .Name = lang.@Name})
        Next
        For Each cat In root.<Categories>.<Category>
            Dim entry As New CategoryEntry With {.Name = cat.@Name}
            For Each catName In cat.<Name>
                entry.Names(catName.@Lang) = catName.Value
            Next
            For Each key In cat.<Key>
                Dim keyEntry As New KeyEntry With {.Key = key.@Name}
                For Each t In key.<Text>
                    keyEntry.Texts(t.@Lang) = t.Value
                Next
                entry.Keys.Add(keyEntry)
            Next
            Categories.Add(entry)
        Next
    End Sub

    Public ReadOnly Property LanguageCount As Integer
        Get
            Return Languages.Count
        End Get
    End Property

    ''' <summary>The language code at Index (from 1), "" outside the list.</summary>
    Public ReadOnly Property Language(Index As Integer) As String
        Get
            Return If(Index >= 1 AndAlso Index <= Languages.Count, Languages(Index - 1).Code, "")
        End Get
    End Property

    ''' <summary>The language name at Index (from 1), "" outside the list.</summary>
    Default Public ReadOnly Property Item(Index As Integer) As String
        Get
            Return If(Index >= 1 AndAlso Index <= Languages.Count, Languages(Index - 1).Name, "")
        End Get
    End Property
End Class
