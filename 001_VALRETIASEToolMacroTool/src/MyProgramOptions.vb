' Wraps a ProgramOptions instance named "MacRun" for the tool. The constructor fixes where the
' options are kept and then loads them: per-user settings come from roaming application data, and
' a shared MacRun.xml under the given global folder, when present, fills a ToolGlobalProperties
' object. Callers read the result through HasGlobalPrefs and GlobalConfig, and pass user changes
' through ReadMyUserChanges and SaveMyUserChanges.
Imports VALRETIA.Framework.Config

Class MyProgramOptions
    Friend options As ProgramOptions
    Private _globalConfig As ToolGlobalProperties
    Private _GlobalPrefFound As Boolean

    Private _GlobalPath As String
    Friend Property GlobalPath() As String
        Get
            Return Me._GlobalPath
        End Get
        Set(ByVal value As String)
            Me._GlobalPath = value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing unless the global file existed when the object was built, so check
    ''' HasGlobalPrefs first.
    ''' </summary>
    Friend ReadOnly Property GlobalConfig() As ToolGlobalProperties
        Get
            Return Me._globalConfig
        End Get
    End Property

    Friend ReadOnly Property HasGlobalPrefs() As Boolean
        Get
            Return Me._GlobalPrefFound
        End Get
    End Property

    Private Const MY_NAME As String = "MacRun"

    Friend Const GLOBAL_CONFIG_FILE_Name As String = MY_NAME & ".xml"

    Private Const PRIVATE_CONFIG_FILE_SUB_PATH As String = "VALRETIA\VALRETIA_Tools"
    Private Const PRIVATE_CONFIG_FILE_NAME As String = "MacRun.xml"
    Private Const ATTR_LIST_NAME As String = "PBUSEToolsSym"

    Private Const ATTR_NAME_TOL_TAB As String = "SymColAttributes"

    Public Sub New(ByVal GPath As String)
        Me.options = New ProgramOptions(MY_NAME)
        Me._GlobalPrefFound = False

        ' These are set before InitProfiles so they are in place when the private and global
        ' options are initialized.
        Me.options.GlobalOptType = ProgramOptions.OptTypeGlobal.OptTypeAllUsers
        Me.options.PrivateOptType = ProgramOptions.OptTypePrivate.OptTypeRoaming

        ' InitProfiles reads GlobalPath only here, so assigning GlobalPath later does not reload
        ' anything.
        Me.GlobalPath = GPath

        InitProfiles()

    End Sub

    Private Sub InitProfiles()

        options.PrivatePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & PRIVATE_CONFIG_FILE_SUB_PATH
        options.InitializePrivate()

        ' An empty global path skips the shared file entirely and leaves HasGlobalPrefs False.
        If Me.GlobalPath <> "" Then
            options.GlobalFileName = Me.GlobalPath & "\" & GLOBAL_CONFIG_FILE_Name

            If System.IO.File.Exists(Me.options.GlobalFileName) Then

                ' The properties object is registered before InitializeGlobal so the global
                ' initialization has it to work with. HasGlobalPrefs then mirrors whether that
                ' initialization succeeded.
                Me._globalConfig = New ToolGlobalProperties()
                Me.options.AddGlobalOption(Me._globalConfig)

                Me.options.InitializeGlobal(False)

                Me._GlobalPrefFound = Me.options.GlobalInitialized
            End If
        End If


    End Sub

    Public Sub ReadMyUserChanges()
        options.ReadUserChanges()
    End Sub

    Public Sub SaveMyUserChanges()
        options.SaveUserChanges()
    End Sub


End Class
