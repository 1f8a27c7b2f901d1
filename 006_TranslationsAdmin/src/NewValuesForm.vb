Imports System.Globalization

''' <summary>
''' Input dialog of the menus: two values, checked by ValidateMethod before OK closes it.
''' </summary>
Public Class NewValuesForm
    Public Enum ValidateType
        ValidateKey
        ValidateLanguage
        ValidateCategory
    End Enum

    Friend TransEdit As LangTranslationsEdit
    Friend CurrentCategory As String = ""
    Friend ValidateMethod As ValidateType
    ''' <summary>The key that the dialog opened with; editing may keep it.</summary>
    Private StartKey As String = ""

    Private Sub NewValuesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartKey = TBoxValue1.Text.Trim
    End Sub

    ''' <summary>
    ''' "" when the entry may be taken, else the reason: an empty or existing key, an unknown or
    ''' existing language code, an existing category.
    ''' </summary>
    Friend Function CheckValues() As String
        Dim value As String = TBoxValue1.Text.Trim
        Select Case ValidateMethod
            Case ValidateType.ValidateKey
                If value = "" Then Return "Bitte einen Schlüssel eingeben"
                If value <> StartKey AndAlso TransEdit.GetTranslationKeyInfo(0, CurrentCategory).Exists(Function(k) k.Key = value) Then
                    Return String.Format("Der Schlüssel ""{0}"" ist schon vorhanden", value)
                End If
            Case ValidateType.ValidateLanguage
                If Not CultureInfo.GetCultures(CultureTypes.AllCultures).Any(Function(c) value <> "" AndAlso String.Equals(c.Name, value, StringComparison.OrdinalIgnoreCase)) Then
                    Return String.Format("Unbekannte Sprache ""{0}""", value)
                End If
                If TransEdit.LanguageIndex(value) > 0 Then Return String.Format("Die Sprache ""{0}"" ist schon vorhanden", value)
            Case ValidateType.ValidateCategory
                If TransEdit.GetCategories().Exists(Function(c) c.CatName = value) Then
                    Return String.Format("Die Kategorie ""{0}"" ist schon vorhanden", value)
                End If
        End Select
        Return ""
    End Function

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Dim problem As String = CheckValues()
        If problem = "" Then
            DialogResult = DialogResult.OK
        Else
            MsgBox(problem, MsgBoxStyle.Exclamation)
        End If
    End Sub
End Class
