Imports System.IO
Imports VALRETIA.SETool.MacroTool
Imports Xunit

Public Class MacroToolTests
    <Fact>
    Public Sub ToolInfoNamesTheMacroRunner()
        Dim info As New VALRETIAToolInfo()
        Assert.Equal("MacRun", info.GetToolShortName())
        Assert.Equal("Macro Runner Tool", info.GetToolName())
        Assert.Equal("Start configured Macros/Programs from VALRETIA SE Tool Addin", info.GetToolDescription())
        ' A new info object reports index 0, key "" and version 0.
        Assert.Equal(0, info.GetToolIndex())
        Assert.Equal("", info.GetToolKey())
        Assert.Equal(0, info.GetToolSEVersion())
    End Sub

    <Fact>
    Public Sub LanguageFilesGiveNameAndDescription()
        ' The first pair is what GetLanguage and GetToolName return before SetLanguage. The en-US
        ' description differs from the built-in text checked above, so it comes from a language
        ' file and not from the code.
        Assert.Equal({"de-DE", "Makro-Starter", "en-US", "Macro Runner", "Start configured macros/programs from the VALRETIA SE Tool Addin"},
                     ToolInfoInHost.Run("en-US"))
    End Sub

    <Fact>
    Public Sub PreferencesLanguageFileComesFirstAndMissingKeyKeepsBuiltInText()
        ' This folder under the test base directory is created here and deleted in Finally, so no
        ' other test sees the fr-FR file.
        Dim languages As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Preferences", "Languages")
        Directory.CreateDirectory(languages)
        Try
            ' The file defines only the ToolName key, so the description must fall back to the
            ' built-in text.
            File.WriteAllText(Path.Combine(languages, "MacRun_fr-FR.xml"),
                "<Language><Text Key=""VALRETIATool.ToolName"">Lanceur de macros</Text></Language>")
            ' Skip(2) drops the language and name read before SetLanguage.
            Assert.Equal({"fr-FR", "Lanceur de macros", "Start configured Macros/Programs from VALRETIA SE Tool Addin"},
                         ToolInfoInHost.Run("fr-FR").Skip(2))
        Finally
            Directory.Delete(languages, True)
        End Try
    End Sub

    <Fact>
    Public Sub GlobalPropertiesDefaultsAndEnvironmentList()
        Dim props As New ToolGlobalProperties()
        Assert.Equal({"Cmd1", "Cmd2"}, props.ListCommandID)
        Assert.Equal({"SEDraft,Cmd1,Cmd2", "SEPart,Cmd2", "SEAssembly,Cmd1"}, props.ListCommandEnv)
        Dim env As Guid
        ' GetEnvList returns the ListCommandID indices of the commands named after the environment
        ' (Cmd1 gives 0, Cmd2 gives 1). It writes the environment's Guid into env by reference.
        Assert.Equal({0, 1}, props.GetEnvList("SEDraft,Cmd1,Cmd2", env))
        Assert.Equal(New Guid("08244193-B78D-11D2-9216-00C04F79BE98"), env)
        Assert.Equal({0}, props.GetEnvList("SEAssembly,Cmd1", env))
        Assert.Equal(New Guid("26618395-09D6-11d1-BA07-080036230602"), env)
    End Sub

    <Fact>
    Public Sub EnvironmentListRefusesBadEntriesAndSkipsUnknownCommands()
        Dim props As New ToolGlobalProperties()
        Dim env As Guid = VALRETIA.SolidEdge.Basic.CategoryIDs.SEPart
        ' An entry with no commands gives Nothing. The lower-case "separt" is refused too, and env
        ' is reset to Guid.Empty.
        Assert.Null(props.GetEnvList("SEPart", env))
        Assert.Null(props.GetEnvList("separt,Cmd1", env))
        Assert.Equal(Guid.Empty, env)
        ' Spaces around the parts are trimmed. The unknown Cmd9 is skipped, leaving only Cmd2 at
        ' index 1.
        Assert.Equal({1}, props.GetEnvList(" SEPart , Cmd9, Cmd2", env))
        Assert.Equal(New Guid("26618396-09D6-11d1-BA07-080036230602"), env)
    End Sub
End Class

''' <summary>
''' Runs the tool info as the native host does: in an application domain with no entry assembly,
''' so the plug-in's own folder is the one the tool takes its language files from.
''' </summary>
Public Class ToolInfoInHost
    Inherits MarshalByRefObject

    ''' <summary>Language and name after GetLanguage, then language, name and description after SetLanguage(Culture).</summary>
    Public Shared Function Run(Culture As String) As String()
        ' The new domain gets the same base directory, so it loads the same assemblies and
        ' language folders. Finally unloads it even when a call fails.
        Dim domain As AppDomain = AppDomain.CreateDomain("host", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory})
        Try
            ' Because the class inherits MarshalByRefObject, the caller receives a proxy, and
            ' Names runs inside the new domain.
            Dim runner = CType(domain.CreateInstanceAndUnwrap(GetType(ToolInfoInHost).Assembly.FullName, GetType(ToolInfoInHost).FullName), ToolInfoInHost)
            Return runner.Names(Culture)
        Finally
            AppDomain.Unload(domain)
        End Try
    End Function

    Public Function Names(Culture As String) As String()
        Dim info As New VALRETIAToolInfo()
        ' These values are read before SetLanguage, so they show the language the tool picks on
        ' its own.
        Dim first As String = info.GetLanguage()
        Dim firstName As String = info.GetToolName()
        info.SetLanguage(Culture)
        Return {first, firstName, info.GetLanguage(), info.GetToolName(), info.GetToolDescription()}
    End Function
End Class
