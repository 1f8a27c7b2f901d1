Imports System.Collections.Generic

''' <summary>
''' The previous version of the preferences, read by ToolGlobalPreferences.UpgradeFromPreviousVersion.
''' It kept one start position per paper size (metres) instead of the StartPos list.
''' </summary>
Public Class ToolGlobalPreferences0
    ''' <summary>
    ''' An object built in code starts with these defaults: data source Interactive, stop at a model
    ''' error, assembly drawings allowed, Arial as font, and Gap1 twice Gap2.
    ''' </summary>
    Public Property DataSourceForGeneralData As ToolGlobalPreferences.GeneralDataSource = ToolGlobalPreferences.GeneralDataSource.Interactive
    Public Property DataSourceStopAtModelError As Boolean = True
    Public Property AllowAssemblyDrawings As Boolean = True
    ''' <summary>
    ''' Each list starts empty, so a new object never returns Nothing here. The upgrade test asserts
    ''' Assert.Same for ListProductionMethod, so after an upgrade the old and new preferences share
    ''' the same list instance and a change through one shows in the other.
    ''' </summary>
    Public Property ListProductionMethod As New List(Of String)
    Public Property ListSurfaceRoughness As New List(Of String)
    Public Property ListSurfaceRoughnessExcludes As New List(Of String)
    Public Property ListProductionMethodExcludes As New List(Of String)
    Public Property ListPlaceholderDefinitions As New List(Of String)
    Public Property PropertyNameForDefaultSymbol As String = "Surfaces"
    Public Property PropertyNameForPlaceholders As String = "GeneralSymbol"
    Public Property GroupName As String = "Oberflaechensymbole"
    Public Property DoCommas As Boolean
    Public Property Gap1 As Double = 0.001
    Public Property Gap2 As Double = 0.0005
    Public Property Font As String = "Arial"
    Public Property TextSize As Double = 0.0025
    ''' <summary>
    ''' The upgrade test shows how these pairs are used. PosX_A4_L/PosY_A4_L become StartX/StartY of
    ''' the IsoA4Wide entry, and PosX_A0 becomes StartX of IsoA0Wide. A paper size already missing
    ''' from StartPos is not added back. A pair never set stays 0.
    ''' </summary>
    Public Property PosX_A4_L As Double
    Public Property PosY_A4_L As Double
    Public Property PosX_A4_P As Double
    Public Property PosY_A4_P As Double
    Public Property PosX_A3 As Double
    Public Property PosY_A3 As Double
    Public Property PosX_A2 As Double
    Public Property PosY_A2 As Double
    Public Property PosX_A1 As Double
    Public Property PosY_A1 As Double
    Public Property PosX_A0 As Double
    Public Property PosY_A0 As Double
End Class
