' Supplies the tool's identity to the host through IPBUToolInfo and loads its language strings.
' GetLanguage and SetLanguage create the NLS object on first use and call SetMyLanguage.
' SetMyLanguage chooses a language folder, applies the culture, falls back to the default culture
' on error, and replaces the tool name and description with translated strings when they are
' found. The other getters return module constants, or the name and description fields, which hold
' the built-in English texts until a language loads.
Imports System.IO
Imports VALRETIATool.VALRETIAToolInterfaces

Public Class VALRETIAToolInfo
    Implements IPBUToolInfo

    Private m_ToolName As String = "Macro Runner Tool"
    Private m_ToolDescription As String = "Start configured Macros/Programs from VALRETIA SE Tool Addin"
    Private m_Nls As VALRETIA.Framework.Text.NLS
    Private m_culture As String

    Public Property Nls() As VALRETIA.Framework.Text.NLS
        Get
            Return Me.m_Nls
        End Get
        Private Set(value As VALRETIA.Framework.Text.NLS)
            Me.m_Nls = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the default language only on the first call; later calls return whatever culture the
    ''' last load set.
    ''' </summary>
    Public Function GetLanguage() As String Implements IPBUToolInfo.GetLanguage
        If Me.m_Nls Is Nothing Then
            Me.m_Nls = New VALRETIA.Framework.Text.NLS()
            m_culture = SetMyLanguage(MY_TOOL_DEFAULT_LANGUAGE)
        End If
        Return m_culture
    End Function

    ''' <summary>
    ''' Unlike GetLanguage, this reloads the language on every call.
    ''' </summary>
    Public Sub SetLanguage(Language As String) Implements IPBUToolInfo.SetLanguage
        If Me.m_Nls Is Nothing Then
            Me.m_Nls = New VALRETIA.Framework.Text.NLS()
        End If
        m_culture = SetMyLanguage(Language)
    End Sub

    Public Function GetToolShortName() As String Implements IPBUToolInfo.GetToolShortName
        Return MY_SHORT_NAME
    End Function

    Public Function GetToolName() As String Implements IPBUToolInfo.GetToolName
        Return Me.m_ToolName
    End Function

    Public Function GetToolDescription() As String Implements IPBUToolInfo.GetToolDescription
        Return Me.m_ToolDescription
    End Function

    Public Function GetToolIndex() As Integer Implements IPBUToolInfo.GetToolIndex
        Return MY_TOOL_INDEX
    End Function

    Public Function GetToolKey() As String Implements IPBUToolInfo.GetToolKey
        Return MY_TOOL_UID
    End Function

    Public Function GetToolSEVersion() As Integer Implements IPBUToolInfo.GetToolSEVersion
        Return MY_SE_VERSION
    End Function

    Private Function SetMyLanguage(Culture As String) As String
        Dim RC As Integer

        m_Nls.LangFilePath = ""
        m_Nls.AppName = MY_SHORT_NAME
        ' The Preferences folder serves as the global path, so the first choice is
        ' Preferences\Languages under the install root, with the install root's own Languages
        ' folder as the fallback. A start folder named Tools is replaced by its parent in both
        ' cases.
        m_Nls.LangFilePath = GetLanguageSourceGlobal(My.Application.Info.DirectoryPath, GetInstalledPrefsPath(My.Application.Info.DirectoryPath))
        m_Nls.Language = Culture


        ' If that folder lacks this tool's file, the install Languages folder is used instead and
        ' the culture is assigned again so it is read from there.
        If LanguageFileExists(m_Nls) = False Then
            Me.m_Nls.LangFilePath = GetLanguageSource(My.Application.Info.DirectoryPath)
            m_Nls.Language = Culture
        End If

        ' The loaded language is returned, or "" when both it and the default fail.
        SetMyLanguage = m_Nls.Language

        ' An error from the requested culture shows a message. For a non-default culture the
        ' default is tried next, and reading LastError again after that assignment decides the
        ' result.
        If Me.m_Nls.LastError <> "" Then
            MsgBox("Language file error: " & Me.m_Nls.LastError, MsgBoxStyle.Exclamation, MY_NAME)
            SetMyLanguage = ""
            If Culture <> MY_TOOL_DEFAULT_LANGUAGE Then
                'if culture <> default, try that before giving up
                m_Nls.Language = MY_TOOL_DEFAULT_LANGUAGE
                If Me.m_Nls.LastError <> "" Then
                    MsgBox("Language file error: " & Me.m_Nls.LastError, MsgBoxStyle.Exclamation, MY_NAME)
                    SetMyLanguage = ""
                Else
                    SetMyLanguage = MY_TOOL_DEFAULT_LANGUAGE
                End If
            End If
        End If

        ' A positive return code means the key was not translated, so the English constant is
        ' kept. This step runs even when loading failed.
        Me.m_ToolName = Me.m_Nls.GetNLString("VALRETIATool.ToolName", RC)
        If RC > 0 Then Me.m_ToolName = MY_NAME

        Me.m_ToolDescription = Me.m_Nls.GetNLString("VALRETIATool.ToolDesc", RC)
        If RC > 0 Then Me.m_ToolDescription = MY_DESC


    End Function
    ''' <summary>
    ''' Maps return codes 1 to 3 to a message naming Tip and shows it. Any nonzero code sets
    ''' FoundError, while 0 leaves it untouched, so several checks can share one flag.
    ''' </summary>
    Private Sub ShowLangFileError(RC As Integer, Tip As String, ByRef FoundError As Boolean)
        Dim ErrMsg As String = ""
        If RC <> 0 Then
            If RC = 1 Then
                ErrMsg = "Key: " & Tip & " not found"
            ElseIf RC = 2 Then
                ErrMsg = "Substitute error: " & Tip
            ElseIf RC = 3 Then
                ErrMsg = "Value error: " & Tip
            End If

            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, MY_NAME)
            FoundError = True
        End If
    End Sub
End Class
