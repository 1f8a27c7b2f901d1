' Holds the tool's global macro settings: a list of command IDs, a list of macro or program paths,
' and environment entries that each name an environment followed by command IDs. GetEnvList parses
' one such entry. It turns the environment name into a category GUID through a fixed lookup table
' and turns each command ID into its position in ListCommandID. The attributes group the three
' lists under MacroTool for property-grid display.
Imports System.Collections.Generic
Imports System.ComponentModel


Public Class ToolGlobalProperties
    ''' <summary>
    ''' Keys are matched case-sensitively with the default string comparer, and a name not listed
    ''' here makes GetEnvList return Nothing.
    ''' </summary>
    Private AllowedEnvList As Dictionary(Of String, Guid) = New Dictionary(Of String, Guid) From { _
        {"SEPart", VALRETIA.SolidEdge.Basic.CategoryIDs.SEPart}, _
        {"SESheetMetal", VALRETIA.SolidEdge.Basic.CategoryIDs.SESheetMetal}, _
        {"SEAssembly", VALRETIA.SolidEdge.Basic.CategoryIDs.SEAssembly}, _
        {"SESynchPart", VALRETIA.SolidEdge.Basic.CategoryIDs.SESynchPart}, _
        {"SESynchSheetMetal", VALRETIA.SolidEdge.Basic.CategoryIDs.SESynchSheetMetal}, _
        {"SESketch", VALRETIA.SolidEdge.Basic.CategoryIDs.SESketch}, _
        {"SESketch3D", VALRETIA.SolidEdge.Basic.CategoryIDs.SESketch3D}, _
        {"SEDraft", VALRETIA.SolidEdge.Basic.CategoryIDs.SEDraft}, _
        {"SEDrawingViewEdit", VALRETIA.SolidEdge.Basic.CategoryIDs.SEDrawingViewEdit}, _
        {"SE2DModel", VALRETIA.SolidEdge.Basic.CategoryIDs.SE2dModel}, _
        {"SEEditBlockView", VALRETIA.SolidEdge.Basic.CategoryIDs.EditBlockView}, _
        {"SEApplication", VALRETIA.SolidEdge.Basic.CategoryIDs.SEApplication} _
    }

    Private _ListCommandID As List(Of String)

    <Category("MacroTool"), DisplayName("ListCommandIDs"), Description("Command ID List")>
    Public Property ListCommandID() As List(Of String)
        Get
            Return Me._ListCommandID
        End Get
        Set(ByVal value As List(Of String))
            Me._ListCommandID = value
        End Set
    End Property
    Private _ListCommandMacros As List(Of String)

    <Category("MacroTool"), DisplayName("ListCommandMacros"), Description("Command Macro List")>
    Public Property ListCommandMacros() As List(Of String)
        Get
            Return Me._ListCommandMacros
        End Get
        Set(ByVal value As List(Of String))
            Me._ListCommandMacros = value
        End Set
    End Property

    Private _ListCommandEnv As List(Of String)

    <Category("MacroTool"), DisplayName("ListCommandEnvironments"), Description("Command Environment List")>
    Public Property ListCommandEnv() As List(Of String)
        Get
            Return Me._ListCommandEnv
        End Get
        Set(ByVal value As List(Of String))
            Me._ListCommandEnv = value
        End Set
    End Property

    ''' <summary>
    ''' Example: with ListCommandID {"Cmd1","Cmd2"}, "SEDraft, Cmd1, Cmd2" sets Env to the SEDraft
    ''' GUID and returns {0,1}, while "SEPart,Cmd9" returns an empty list because unknown IDs are
    ''' skipped. An entry with no comma or an unknown environment returns Nothing. Env then holds
    ''' Guid.Empty if the lookup ran, or keeps its old value if the split alone failed.
    ''' </summary>
    Friend Function GetEnvList(ByVal OptString As String, ByRef Env As Guid) As List(Of Integer)
        Dim envlist As List(Of Integer) = Nothing
        Dim splitlist As String()
        Dim idx As Integer
        Dim i As Integer

        splitlist = OptString.Split(","c)
        If splitlist.Length > 1 Then
            If (Me.AllowedEnvList.TryGetValue(splitlist(0).Trim(), Env)) Then
                envlist = New List(Of Integer)()
                For i = 1 To splitlist.Length - 1
                    ' IndexOf returns the first match, so a duplicated command ID always maps to
                    ' its earliest index.
                    idx = Me.ListCommandID.IndexOf(splitlist(i).Trim())
                    If (idx >= 0) Then
                        envlist.Add(idx)
                    End If
                Next
            End If
        End If

        Return envlist
    End Function

    ''' <summary>
    ''' The defaults give ID and macro lists of equal length, and the environment entries use the
    ''' format GetEnvList parses.
    ''' </summary>
    Public Sub New()
        Me.ListCommandID = New List(Of String) From {"Cmd1", "Cmd2"}
        Me.ListCommandMacros = New List(Of String) From {"C:\Windows\System32\notepad.exe", "C:\Windows\System32\calc.exe"}
        Me.ListCommandEnv = New List(Of String) From {"SEDraft,Cmd1,Cmd2", "SEPart,Cmd2", "SEAssembly,Cmd1"}
    End Sub
End Class
