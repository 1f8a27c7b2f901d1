' Shared helpers for the Macro Runner tool: identity constants, docking and positioning of tool
' forms inside or outside the host application's main window, small wrappers around the
' application object, and folder lookups for language and preference files. SetFormMode places a
' form through SetParent and checks remembered coordinates against the screens or the application
' window. It stores the offsets it observes in module-level TopDelta and LeftDelta, and
' GetCurrentLocation uses them so the positions it reports can be fed back to SetFormMode. Logging
' goes through g_logging, whose methods do nothing.
Imports System.Runtime.InteropServices
Imports System.IO

Module ToolBase

    Public Const MY_SE_VERSION As Integer = 0  'VERSION_LATEST
    Public Const MY_TOOL_INDEX As Integer = 0
    Public Const MY_SHORT_NAME As String = "MacRun"
    Public Const MY_NAME As String = "Macro Runner Tool"
    Public Const MY_DESC As String = "Start configured Macros/Programs from VALRETIA SE Tool Addin"
    Public Const MY_TOOL_UID As String = ""
    Public Const MY_TOOL_DEFAULT_LANGUAGE As String = "de-DE"

    Public Const LOG_FILE_NAME As String = "MacRun.log"

    Private Const PRIVATE_CONFIG_FILE_SUB_PATH As String = "VALRETIA\VALRETIA_Tools"

    ''' <summary>
    ''' Calls made through this logger have no effect.
    ''' </summary>
    Friend g_logging As New DummyLogging


#Region "Forms"

    <StructLayout(LayoutKind.Sequential)>
    Public Structure RECT
        Public Left As Integer                 'x position of upper-left corner
        Public Top As Integer                  'y position of upper-left corner
        Public Right As Integer                'x position of lower-right corner
        Public Bottom As Integer               'y position of lower-right corner
    End Structure

    Public Const FORM_DEF_X As Integer = 10
    Public Const FORM_DEF_Y As Integer = 120
    ''' <summary>
    ''' Offsets between the requested and the actual docked position, recorded by SetFormMode and
    ''' added back by GetCurrentLocation. One pair serves every form that uses these helpers.
    ''' </summary>
    Private TopDelta As Integer
    Private LeftDelta As Integer

    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Function SetParent(ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    End Function


    <DllImport("user32.dll", SetLastError:=True)>
    Private Function GetWindowRect(ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    End Function

    ''' <summary>
    ''' Change True means the form is switching modes, so its current Left/Top are taken as the
    ''' position. False means FrmLeft/FrmTop are remembered values to restore. FrmLeft/FrmTop are
    ''' ByRef and return the position actually applied.
    ''' </summary>
    Public Sub SetFormMode(ByRef ThisForm As Windows.Forms.Form, ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application, Change As Boolean, FrmFloating As Boolean, ByRef FrmLeft As Integer, ByRef FrmTop As Integer)
        If FrmFloating = True Then
            If Change = True Then
                FrmLeft = ThisForm.Left
                FrmTop = ThisForm.Top
            End If
            ' A parent handle of 0 detaches the form, so it floats as a top-level window in screen
            ' coordinates.
            SetParent(ThisForm.Handle, 0)
            GetFormScreenPosition(FrmLeft, FrmTop)
            ' GetFormScreenPosition signals an off-screen point with 0,0, and 0,0 is in turn
            ' treated as no position. For example, a saved point left over from a removed monitor
            ' comes back as 10,120.
            If FrmLeft = 0 And FrmTop = 0 Then
                FrmLeft = FORM_DEF_X
                FrmTop = FORM_DEF_Y
            End If
            ThisForm.Top = FrmTop
            ThisForm.Left = FrmLeft
        Else
            ' With no application object the docked branch does nothing and the form keeps its
            ' place.
            If SEAppl IsNot Nothing Then
                If Change = True Then
                    FrmLeft = ThisForm.Left
                    FrmTop = ThisForm.Top
                End If
                ' Once the form is parented to the host's main window, Left/Top are relative to
                ' that window.
                SetParent(ThisForm.Handle, SEAppl.hWnd)
                If Change = False Then
                    ' Only a restored position is checked here; when switching modes, the check
                    ' runs on the adjusted position below.
                    GetFormAppPosition(SEAppl, FrmLeft, FrmTop)
                    If FrmLeft = 0 And FrmTop = 0 Then
                        FrmLeft = FORM_DEF_X
                        FrmTop = FORM_DEF_Y
                    End If
                End If
                ThisForm.Top = FrmTop
                ThisForm.Left = FrmLeft
                ' These are read back right after assignment, so the deltas hold any shift between
                ' the requested and the actual position. If the form takes the values unchanged,
                ' both are 0.
                TopDelta = FrmTop - ThisForm.Top
                LeftDelta = FrmLeft - ThisForm.Left
                If Change = True Then
                    ' Adds the observed shift in advance so the form lands where the captured
                    ' position asked, then checks the result against the host window again.
                    Dim NewTop As Integer = FrmTop + TopDelta
                    Dim NewLeft As Integer = FrmLeft + LeftDelta
                    GetFormAppPosition(SEAppl, NewLeft, NewTop)
                    If NewLeft = 0 And NewTop = 0 Then
                        NewLeft = FORM_DEF_X
                        NewTop = FORM_DEF_Y
                    End If
                    ThisForm.Top = NewTop
                    ThisForm.Left = NewLeft
                    ' The final docked position is handed back to the caller.
                    FrmLeft = ThisForm.Left
                    FrmTop = ThisForm.Top
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' In docked mode the deltas are added so the reported position is in the same terms
    ''' SetFormMode was given.
    ''' </summary>
    Public Sub GetCurrentLocation(ByRef ThisForm As Windows.Forms.Form, FrmFloating As Boolean, ByRef FrmLeft As Integer, ByRef FrmTop As Integer)
        If FrmFloating = True Then
            FrmTop = ThisForm.Top
            FrmLeft = ThisForm.Left
        Else
            FrmTop = ThisForm.Top + TopDelta
            FrmLeft = ThisForm.Left + LeftDelta
        End If
    End Sub


    ''' <summary>
    ''' If GetWindowRect fails, the result is the default empty Rectangle, and GetFormAppPosition
    ''' treats its zero width and height as no window.
    ''' </summary>
    Public Function GetWindowRectangle(WinHandle As Integer) As Drawing.Rectangle
        Dim WinPos As RECT

        If GetWindowRect(WinHandle, WinPos) = 0 Then
            Return Nothing
        Else : Return New Drawing.Rectangle(WinPos.Left, WinPos.Top, WinPos.Right - WinPos.Left, WinPos.Bottom - WinPos.Top)
        End If
    End Function

    ''' <summary>
    ''' Leaves the point as it is when any screen's bounds contain it; otherwise both coordinates
    ''' are zeroed.
    ''' </summary>
    Private Sub GetFormScreenPosition(ByRef xPos As Integer, ByRef yPos As Integer)
        Dim ResultPoint As Drawing.Point = New Drawing.Point(xPos, yPos)
        Dim FoundPoint As Boolean = False
        For Each scrn As Windows.Forms.Screen In Windows.Forms.Screen.AllScreens
            If scrn.Bounds.Contains(ResultPoint) Then FoundPoint = True
        Next

        If FoundPoint = False Then
            xPos = 0
            yPos = 0
        End If
    End Sub

    ''' <summary>
    ''' Zeroes the position unless it falls inside the host window. The point is offset by 4 and 65
    ''' pixels and by the window's screen origin. The rectangle is trimmed by 10 pixels (FORM_DEF_X,
    ''' used for both sides) at its right and bottom. Example: a window at 100,50 of 800x600 becomes
    ''' 790x590; xPos 10 and yPos 120 give point 114,235, which is inside, so the position is kept.
    ''' </summary>
    Private Sub GetFormAppPosition(ByRef oApp As SolidEdgeFramework_VALRETIA.Application, ByRef xPos As Integer, ByRef yPos As Integer)
        Dim WinPos As Drawing.Rectangle
        Dim ResultPoint As Drawing.Point

        WinPos = GetWindowRectangle(oApp.hWnd)

        ResultPoint = New Drawing.Point(xPos + 4 + WinPos.Left, yPos + 65 + WinPos.Top)
        If WinPos.Width = 0 And WinPos.Height = 0 Then
            xPos = 0
            yPos = 0
        Else
            If WinPos.Width > FORM_DEF_X Then WinPos.Width = WinPos.Width - FORM_DEF_X
            If WinPos.Height > FORM_DEF_X Then WinPos.Height = WinPos.Height - FORM_DEF_X

            If WinPos.Contains(ResultPoint) = False Then
                xPos = 0
                yPos = 0
            End If
        End If
        WinPos = Nothing
        ResultPoint = Nothing
    End Sub

#End Region

    Friend Function GetSEMPVersion(Appl As SolidEdgeFramework_VALRETIA.Application) As Integer
        ' Takes the third dot-separated part of the version string, so "x.y.7" gives 7. Fewer than
        ' three parts, or a non-numeric third part, gives -1.
        Dim VersionParts As String() = Appl.Version.Split("."c)
        If VersionParts.Length >= 3 Then
            Try
                Return CInt(VersionParts(2))
            Catch ex As Exception
                Return -1
            End Try
        Else : Return -1
        End If
    End Function

    Friend Sub SetStatusBar(ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application, text As String)
        ' Exceptions are swallowed, so a failing status bar does not interrupt the caller.
        Try : SEAppl.StatusBar = text
        Catch ex As Exception
        End Try
    End Sub

    Friend Function GetStatusBar(ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application) As String
        Dim text As String = ""
        ' Returns "" when reading the status bar throws.
        Try : text = SEAppl.StatusBar
        Catch ex As Exception
        End Try
        Return text
    End Function

#Region "Resources"

    ''' <summary>
    ''' A start path whose last folder is named tools, in any letter case, is replaced by its
    ''' parent, so X\Tools and X both give X\Languages.
    ''' </summary>
    Friend Function GetLanguageSource(Startpath As String) As String
        Dim HomeFolder As String = ""
        Dim CurrentFolder As DirectoryInfo = New DirectoryInfo(Startpath)
        If CurrentFolder.Name.ToLower() = "tools" Then
            HomeFolder = CurrentFolder.Parent.FullName
        Else
            HomeFolder = CurrentFolder.FullName
        End If
        HomeFolder = IO.Path.Combine(HomeFolder, "Languages")
        CurrentFolder = Nothing
        Return HomeFolder
    End Function

    ''' <summary>
    ''' Prefers GlobalPath\Languages when a global path is given, but falls back to the start-path
    ''' result if that folder does not exist. The fallback folder itself is not checked.
    ''' </summary>
    Friend Function GetLanguageSourceGlobal(Startpath As String, GlobalPath As String) As String
        Dim LngPath As String = ""
        If GlobalPath = "" Then
            LngPath = GetLanguageSource(Startpath)
        Else : LngPath = IO.Path.Combine(GlobalPath, "Languages")
        End If

        If Directory.Exists(LngPath) = False Then
            LngPath = GetLanguageSource(Startpath)
        End If

        Return LngPath
    End Function

    ''' <summary>
    ''' Uses the same tools-folder rule as GetLanguageSource but ends in Preferences.
    ''' </summary>
    Friend Function GetInstalledPrefsPath(Startpath As String) As String
        Dim PrefPath As String = ""
        Dim CurrentFolder As DirectoryInfo = New DirectoryInfo(Startpath)
        If CurrentFolder.Name.ToLower() = "tools" Then
            PrefPath = CurrentFolder.Parent.FullName
        Else
            PrefPath = CurrentFolder.FullName
        End If
        PrefPath = IO.Path.Combine(PrefPath, "Preferences")
        CurrentFolder = Nothing
        Return PrefPath
    End Function

    ''' <summary>
    ''' True only when the file named by the NLS object's path and file name exists.
    ''' </summary>
    Friend Function LanguageFileExists(lan As VALRETIA.Framework.Text.NLS) As Boolean
        Return File.Exists(IO.Path.Combine(lan.LangFilePath, lan.LangFileName))
    End Function

#End Region

    Friend Function RegistryPath() As String
        'VALRETIA SE Tools\Tools\<Short Name>
        ' With the current constants, this yields "VALRETIA\SE Tools\Version 0\Tools\MacRun".
        Return "VALRETIA\SE Tools\Version " & MY_SE_VERSION & "\Tools\" & MY_SHORT_NAME
    End Function

    ''' <summary>
    ''' Reads the Type property late-bound through reflection, so any object exposing it works. A
    ''' missing property, a value CInt cannot convert, or Nothing yields 0.
    ''' </summary>
    Friend Function GetSEObjectCOMType(ByRef SEObject As Object) As Integer
        Dim retType As Integer

        Try : retType = CInt(SEObject.GetType.InvokeMember("Type", Reflection.BindingFlags.GetProperty, Nothing, SEObject, Nothing))
        Catch ex As Exception
            retType = 0
        End Try
        Return retType
    End Function

    ''' <summary>
    ''' Releases the runtime-callable wrapper of a COM object and ignores Nothing.
    ''' </summary>
    Friend Sub ReleaseCOM(ByVal this As Object)
        If this IsNot Nothing Then
            Marshal.ReleaseComObject(this)
            this = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Every method has an empty body, so logging calls compile but produce no output.
    ''' </summary>
    Friend Class DummyLogging
        Friend LoggingModule As String

        Friend Sub IndentLog()
        End Sub

        Friend Sub UnindentLog()
        End Sub

        Friend Sub WriteLog(msg As String)
        End Sub

        Friend Sub WriteLog(m As String, l As Integer, msg As String)
        End Sub

        Friend Sub WriteLog(l As Integer, msg As String)
        End Sub
    End Class
End Module
