' Holds the tool's global settings as one object that XmlSerializer reads and writes and a
' PropertyGrid edits. The Category attributes group the settings into main options, value lists,
' filters, text format and per-sheet start positions. Each setting sits in a private field whose
' initializer is its default, so a new object, or one read from a file that lacks an element,
' keeps that default. UpgradeFromPreviousVersion fills the settings from a ToolGlobalPreferences0
' object, moves its six pairs of X/Y positions into matching StartPos entries, and sets
' FilePrefsVersion to 1 as its last step. The nested PaperSize enum supplies the keys that
' identify StartPos entries.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.Design

Imports VALRETIA
Imports VALRETIA.Draw
Imports VALRETIA.Symbol
Imports VALRETIA.BloB
Imports System.Collections.Generic

''' <summary>
''' DefaultProperty makes DataSourceForGeneralData the property selected first in a PropertyGrid.
''' XmlRoot fixes the root element name, so a file is only read back into this class if its root
''' element carries that exact name.
''' </summary>
<DisplayName("Preferences")> _
<DefaultPropertyAttribute("DataSourceForGeneralData")> _
<CategoryAttribute("VALRETIAToolGlobalPreferences")> _
<XmlRoot("SymbColectionProperties1")> _
Public Class ToolGlobalPreferences
    ''Per Use Case (or User) (??)
    ''Version in case we want to improve these settings to check the assembly settings with the file settings in the future
    Dim _ToolPrefsVersion As Integer = 1

    ''Preferences File Version
    ''Default = 0
    ''If 1 means all settings have been written into the file (and are not the property defaults)
    Dim _FilePrefsVersion As Integer = 0

    ''' <summary>
    ''' XmlSerializer leaves out a property whose value equals its DefaultValue, so 0 is never
    ''' written. A file without the element therefore reads back as 0, and only a value such as 1
    ''' appears in the file. The setter accepts any integer without a check.
    ''' </summary>
    <System.ComponentModel.DefaultValue(0)> _
    <Description("Version of these preferences = 1, do NOT change"), _
    Category("Class"), _
    DisplayName("FilePrefsVersion")> _
    Public Property FilePrefsVersion As Integer
        Get
            Return _FilePrefsVersion
        End Get
        Set(value As Integer)
            _FilePrefsVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Being read-only, this is not written by XmlSerializer, and Browsable(False) hides it in the
    ''' grid. It always returns 1, because nothing in the class assigns _ToolPrefsVersion after its
    ''' initializer.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property ToolPrefsVersion As Integer
        Get
            Return _ToolPrefsVersion
        End Get
    End Property

#Region "Main"
    '' ''Main Settings ################################################################################################
    ''' <summary>
    ''' Data source precedence
    ''' Interactive or Model
    ''' </summary>
    ''' <remarks></remarks>
    Dim _DataSourceForGeneralData As GeneralDataSource = GeneralDataSource.Interactive
    ''' <summary>
    ''' With DefaultValue set to Interactive, the value is left out of the file while it is
    ''' Interactive and is only written once it is Model. The grid shows the non-default value in
    ''' bold.
    ''' </summary>
    <DefaultValueAttribute(GeneralDataSource.Interactive)> _
    <DisplayName("DataSourceForGeneralData")> _
    <Description("Source for default and placeholder symbols")> _
    <CategoryAttribute("Main")> _
    Public Property DataSourceForGeneralData As GeneralDataSource
        Get
            Return _DataSourceForGeneralData
        End Get
        Set(value As GeneralDataSource)
            _DataSourceForGeneralData = value
        End Set
    End Property


    ''' <summary>
    ''' Stop if the 3D model provides no information
    ''' </summary>
    ''' <remarks></remarks>
    Dim _DataSourceStopAtModelError As Boolean = True
    ''' <summary>
    ''' There is no DefaultValue attribute here, so the value is written to the file even at its
    ''' default of True.
    ''' </summary>
    <CategoryAttribute("Main")> _
    <DisplayName("DataSourceStopAtModelError")> _
    <Description("Stop if no information can be found in 3D Model")> _
    Public Property DataSourceStopAtModelError As Boolean
        Get
            Return _DataSourceStopAtModelError
        End Get
        Set(value As Boolean)
            _DataSourceStopAtModelError = value
        End Set
    End Property

    ''' <summary>
    ''' Allow drwaings of assemblies
    ''' </summary>
    ''' <remarks></remarks>
    Dim _AllowAssemblyDrawings As Boolean = True
    <CategoryAttribute("Main")> _
    <DisplayName("AllowAssemblyDrawings")> _
    <Description("Allow drawings of assemblies")> _
    Public Property AllowAssemblyDrawings As Boolean
        Get
            Return _AllowAssemblyDrawings
        End Get
        Set(value As Boolean)
            _AllowAssemblyDrawings = value
        End Set
    End Property

    ''' <summary>
    ''' Property name for Default surface symbol
    ''' </summary>
    ''' <remarks></remarks>
    Dim _PropertyNameForDefaultSymbol As String = "Surfaces"
    ''' <summary>
    ''' The setter stores whatever string it is given, including an empty string or Nothing, without
    ''' checking it.
    ''' </summary>
    <DisplayName("PropertyNameForDefaultSymbol")> _
    <Description("Name of 3D file property that defines the default symbol (source=model")> _
    <CategoryAttribute("Main")> _
    Public Property PropertyNameForDefaultSymbol As String
        Get
            Return _PropertyNameForDefaultSymbol
        End Get
        Set(value As String)
            _PropertyNameForDefaultSymbol = value
        End Set
    End Property

    ''' <summary>
    ''' Property name for placeholder symbol
    ''' </summary>
    ''' <remarks></remarks>
    Dim _PropertyNameForPlaceholders As String = "GeneralSymbol"
    <DisplayName("PropertyNameForPlaceholders")> _
    <Description("Name of 3D file property that defines the placeholder symbol (source=model)")> _
    <CategoryAttribute("Main")> _
    Public Property PropertyNameForPlaceholders As String
        Get
            Return _PropertyNameForPlaceholders
        End Get
        Set(value As String)
            _PropertyNameForPlaceholders = value
        End Set
    End Property
#End Region

#Region "Lists"
    ''' <summary>
    ''' Both languages live in a single entry, as in "geschliffen/ground"; a single-language entry
    ''' such as "hohnen" is also allowed.
    ''' </summary>
    Dim _ListProductionMethod As New List(Of String) From {"geschliffen/ground", "hohnen", "poliert"}
    ''' <summary>
    ''' StringCollectionEditor lets the PropertyGrid edit the list as plain text, one entry per
    ''' line. The full assembly name in the attribute tells the designer where to load that editor
    ''' from.
    ''' </summary>
    <DisplayName("ListProductionMethod")> _
    <Description("List of Production method values, can be dual language (lang1/lang2)")> _
    <CategoryAttribute("ValueLists")> _
    <EditorAttribute("System.Windows.Forms.Design.StringCollectionEditor,System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property ListProductionMethod As List(Of String)
        Get
            Return _ListProductionMethod
        End Get
        Set(value As List(Of String))
            ' The setter keeps the reference it is given without copying it, so later changes made
            ' through that reference also show up here.
            _ListProductionMethod = value
        End Set
    End Property

    '' ''############################################################################
    '' ''## List of Roughnesses
    Dim _ListSurfaceRoughness As New List(Of String) From {"Ra 0,8", "Ra 1,6", "Ra 3,2", "Ra 6,3", "Ra 12,5"}
    ''' <summary>
    ''' Entries are stored as display text, with a comma as the decimal sign, e.g. "Ra 0,8". They
    ''' are not parsed into numbers here.
    ''' </summary>
    <DisplayName("ListSurfaceRoughness")> _
    <Description("List of Surface roughness values (Ra, Rz, Nx ...)")> _
    <CategoryAttribute("ValueLists")> _
    <EditorAttribute("System.Windows.Forms.Design.StringCollectionEditor,System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property ListSurfaceRoughness As List(Of String)
        Get
            Return _ListSurfaceRoughness
        End Get
        Set(value As List(Of String))
            _ListSurfaceRoughness = value
        End Set
    End Property

    '' ''############################################################################
    '' ''## List of placeholder symbol definitions per roughness, one element of the lists Row-(x,y,z..)
    Dim _ListPlaceholderDefinitions As New List(Of String) From {"Rz10", "(x)Ra6.3"}

    ''' <summary>
    ''' The two defaults have different shapes: "Rz10" has no prefix, while "(x)Ra6.3" begins with a
    ''' parenthesised letter.
    ''' </summary>
    <EditorAttribute("System.Windows.Forms.Design.StringCollectionEditor,System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
    <Description("List of Values for placeholder symbols, use for placeholders x,y,z... (list)"), CategoryAttribute("ValueLists")> _
    <DisplayName("ListPlaceholderDefinitions")> _
    Public Property ListPlaceholderDefinitions As List(Of String)
        Get
            Return _ListPlaceholderDefinitions
        End Get
        Set(value As List(Of String))
            _ListPlaceholderDefinitions = value
        End Set
    End Property
#End Region


#Region "Filter"
    ''List  of Surface roughnesses to exclude
    Dim _ListSurfaceRoughnessExcludes As New List(Of String) From {"Bearbeitungszugabe", "WN238", "^manufact[uo]ring\s+allowance$"}
    ''' <summary>
    ''' Of the defaults, only the third pattern is anchored with ^ and $. Read as a regular
    ''' expression, it matches only a whole value such as "manufacturing allowance" or
    ''' "manufactoring allowance", with one or more whitespace characters between the words. The
    ''' first two have no anchors, so as patterns they would match anywhere inside a value.
    ''' </summary>
    <CategoryAttribute("Filter"), _
    EditorAttribute("System.Windows.Forms.Design.StringCollectionEditor,System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("Exclude list of symbols with this roughness, Regular Expressions can be used"), _
    DisplayName("ListSurfaceRoughnessExcludes")> Public Property ListSurfaceRoughnessExcludes As List(Of String)
        Get
            Return _ListSurfaceRoughnessExcludes
        End Get
        Set(value As List(Of String))
            _ListSurfaceRoughnessExcludes = value
        End Set
    End Property


    ''List  of Production methods to exclude
    Dim _ListProductionMethodExcludes As New List(Of String) From {"Lackiert"}
    ''' <summary>
    ''' Holds one default entry. An empty list keeps no production method out of the filter.
    ''' </summary>
    <DisplayName("ListProductionMethodExcludes")> _
    <Description("Exclude symbols with this production method, Regular Expressions can be used")> _
    <CategoryAttribute("Filter")> _
    <EditorAttribute("System.Windows.Forms.Design.StringCollectionEditor,System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property ListProductionMethodExcludes As List(Of String)
        Get
            Return _ListProductionMethodExcludes
        End Get
        Set(value As List(Of String))
            _ListProductionMethodExcludes = value
        End Set
    End Property
#End Region


#Region "Format"
    '' ''Text format of symbol (gaps etc)
    Dim _GroupName As String = "Oberflaechensymbole"
    ''' <summary>
    ''' The default name is plain ASCII, with "ae" written in place of an umlaut.
    ''' </summary>
    <DisplayName("GroupName")> _
    <Description("Name of group for symbol collection")> _
    <CategoryAttribute("Format")> _
    Public Property GroupName As String
        Get
            Return _GroupName
        End Get
        Set(value As String)
            _GroupName = value
        End Set
    End Property

    ''' <summary>
    ''' As an auto-property with no initializer, this starts as False. With no DefaultValue
    ''' attribute, it is always written to the file.
    ''' </summary>
    <DisplayName("Do Commas")> _
    <Description("Show commas")> _
    <CategoryAttribute("Format")> _
    Public Property DoCommas As Boolean


    ''Gap between 1st symbol and parenthesis
    Dim _Gap1 As Double = 1.0E-03
    ''' <summary>
    ''' The value is in metres, so the default 1.0E-03 is 1 mm.
    ''' </summary>
    <DisplayName("Gap 1")> _
    <Description("Gap between 1st symbol and parenthesis (m)")> _
    <CategoryAttribute("Format")> _
    Public Property Gap1 As Double
        Get
            Return _Gap1
        End Get
        Set(value As Double)
            _Gap1 = value
        End Set
    End Property

    ''Gap between elements inside parentheses
    Dim _Gap2 As Double = 5.0E-04
    ''' <summary>
    ''' The default 5.0E-04 m is 0.5 mm, half of Gap1.
    ''' </summary>
    <DisplayName("Gap 2")> _
    <Description("Gap between elements inside parentheses (m)")> _
    <CategoryAttribute("Format")> _
    Public Property Gap2 As Double
        Get
            Return _Gap2
        End Get
        Set(value As Double)
            _Gap2 = value
        End Set
    End Property

    ''Font for symbols
    Dim _Font As String = "Arial"
    ''' <summary>
    ''' The font is kept as a name only and is not checked against the fonts that are installed.
    ''' </summary>
    <DisplayName("Font")> _
    <Description("Font to use in symbols")> _
    <CategoryAttribute("Format")> _
    Public Property Font As String
        Get
            Return _Font
        End Get
        Set(value As String)
            _Font = value
        End Set
    End Property

    ''Text size for Symbols
    Dim _TextSize As Double = 2.5E-3
    ''' <summary>
    ''' The default 2.5E-3 m gives a text height of 2.5 mm.
    ''' </summary>
    <DisplayName("TextSize")> _
    <Description("Text height in symbols (m)")> _
    <CategoryAttribute("Format")> _
    Public Property TextSize As Double
        Get
            Return _TextSize
        End Get
        Set(value As Double)
            _TextSize = value
        End Set
    End Property
#End Region

#Region "Position" 'for future adaption
    ''Position on page for Surface Symbols: PAPERSIZE, USE_GAPS, POSITION_X, POSITION_Y,
    ''Smallest paper size which fits to content bounding box (w/o hole and dim symbols) in use gaps
    ''Wide + Tall at one location => considered as Tall

    ' ''Startposition of first symbol
    <DisplayName("Positions")> _
    <Description("List of start position per paper size of the sheet (Unit is m)")> _
    <CategoryAttribute("Position")> _
    Public Property StartPos As List(Of PaperSizeStartPoint) = New List(Of PaperSizeStartPoint) From { _
                                         New PaperSizeStartPoint With {.SizeName = PaperSize.IsoA0Wide, .StartX = 0.979, .StartY = 0.1}, _
                                         New PaperSizeStartPoint With {.SizeName = PaperSize.IsoA1Wide, .StartX = 0.631, .StartY = 0.1}, _
                                         New PaperSizeStartPoint With {.SizeName = PaperSize.IsoA2Wide, .StartX = 0.384, .StartY = 0.1}, _
                                         New PaperSizeStartPoint With {.SizeName = PaperSize.IsoA3Wide, .StartX = 0.21, .StartY = 0.1}, _
                                         New PaperSizeStartPoint With {.SizeName = PaperSize.IsoA4Wide, .StartX = 0.087, .StartY = 0.1}, _
                                         New PaperSizeStartPoint With {.SizeName = PaperSize.IsoA4Tall, .StartX = 0.0, .StartY = 0.1}}

    ''' <summary>
    ''' Each entry in StartPos pairs a sheet size with X/Y values in metres. The defaults cover A0
    ''' to A4 wide plus A4 tall, all with StartY 0.1, and no other PaperSize has an entry. The
    ''' implicit public parameterless constructor lets XmlSerializer create entries while it reads a
    ''' file.
    ''' </summary>
    Public Class PaperSizeStartPoint
        Public Property SizeName As PaperSize
        Public Property StartX As Double
        Public Property StartY As Double
        Public Overrides Function ToString() As String
            ' String.Format uses the current culture, so the numbers may appear with a comma, e.g.
            ' "x=0,087, y=0,1" for the default A4 wide entry.
            Return String.Format("{0}: x={1}, y={2}", System.Enum.GetName(GetType(SolidEdgeConstants_VALRETIA.PaperSizeConstants), SizeName), StartX, StartY)
        End Function
    End Class

#End Region

    ''' <summary>
    ''' Copies the main, list, filter and format settings one by one from oldCon, then maps its
    ''' fixed per-size X/Y properties onto StartPos entries.
    ''' </summary>
    Friend Sub UpgradeFromPreviousVersion(oldCon As ToolGlobalPreferences0)
        Dim pssp As PaperSizeStartPoint
        With oldCon
            DataSourceForGeneralData = .DataSourceForGeneralData
            DataSourceStopAtModelError = .DataSourceStopAtModelError
            AllowAssemblyDrawings = .AllowAssemblyDrawings
            ' The list properties take whatever list instances oldCon returns, and the setters
            ' here do not copy them.
            ListProductionMethod = .ListProductionMethod
            ListSurfaceRoughness = .ListSurfaceRoughness
            ListSurfaceRoughnessExcludes = .ListSurfaceRoughnessExcludes
            ListProductionMethodExcludes = .ListProductionMethodExcludes
            ListPlaceholderDefinitions = .ListPlaceholderDefinitions
            PropertyNameForDefaultSymbol = .PropertyNameForDefaultSymbol
            PropertyNameForPlaceholders = .PropertyNameForPlaceholders
            GroupName = .GroupName
            DoCommas = .DoCommas
            Gap1 = .Gap1
            Gap2 = .Gap2
            Font = .Font
            TextSize = .TextSize
            ' When a size has no StartPos entry, that size is skipped and oldCon's values for it
            ' are not kept. Names ending in L fill the A4 wide entry, and names ending in P fill
            ' the A4 tall one.
            pssp = StartPos.LookupByPaperSize(PaperSize.IsoA4Wide)
            If pssp IsNot Nothing Then
                pssp.StartX = .PosX_A4_L
                pssp.StartY = .PosY_A4_L
            End If
            pssp = StartPos.LookupByPaperSize(PaperSize.IsoA4Tall)
            If pssp IsNot Nothing Then
                pssp.StartX = .PosX_A4_P
                pssp.StartY = .PosY_A4_P
            End If
            ' The A3 to A0 values have no L/P suffix and go only to the wide entries. The default
            ' entries for the tall A3 to A0 sizes do not exist, so nothing is set for them.
            pssp = StartPos.LookupByPaperSize(PaperSize.IsoA3Wide)
            If pssp IsNot Nothing Then
                pssp.StartX = .PosX_A3
                pssp.StartY = .PosY_A3
            End If
            pssp = StartPos.LookupByPaperSize(PaperSize.IsoA2Wide)
            If pssp IsNot Nothing Then
                pssp.StartX = .PosX_A2
                pssp.StartY = .PosY_A2
            End If
            pssp = StartPos.LookupByPaperSize(PaperSize.IsoA1Wide)
            If pssp IsNot Nothing Then
                pssp.StartX = .PosX_A1
                pssp.StartY = .PosY_A1
            End If
            pssp = StartPos.LookupByPaperSize(PaperSize.IsoA0Wide)
            If pssp IsNot Nothing Then
                pssp.StartX = .PosX_A0
                pssp.StartY = .PosY_A0
            End If
            ' This is set last, once everything has been copied. Because it now differs from
            ' DefaultValue(0), it is written on the next save, which marks the file as holding
            ' explicit values rather than defaults.
            FilePrefsVersion = 1
        End With
    End Sub

#Region "Enums"
    ''' <summary>
    ''' XmlSerializer writes enum values by member name, such as "Interactive", so renaming a member
    ''' stops older files from being read. Changing a number only affects code that converts the
    ''' integer.
    ''' </summary>
    Public Enum GeneralDataSource As Integer
        Interactive = 0
        Model = 1
    End Enum

    ''' <summary>
    ''' Each member takes its number from SolidEdgeConstants_VALRETIA.PaperSizeConstants, and
    ''' ToString looks names up in that type by number. Wide sizes are odd and each tall size is
    ''' one lower, e.g. IsoA4Wide 29 and IsoA4Tall 28.
    ''' </summary>
    Public Enum PaperSize As Integer
        ''' <summary>
        ''' Each value is given explicitly, so the order in which members are declared has no effect
        ''' on their numbers.
        ''' </summary>
        IsoA5Wide = 27
        IsoA4Wide = 29
        IsoA3Wide = 31
        IsoA2Wide = 33
        IsoA1Wide = 35
        IsoA0Wide = 37
        IsoA5Tall = 26
        IsoA4Tall = 28
        IsoA3Tall = 30
        IsoA2Tall = 32
        IsoA1Tall = 34
        IsoA0Tall = 36
        ''' <summary>
        ''' The B, C, DL and Quatro sizes continue the same wide/tall pairing from 38 to 47. None of
        ''' them has a default StartPos entry.
        ''' </summary>
        IsoB4Wide = 41
        IsoB5Wide = 39
        IsoC5Wide = 43
        IsoDLWide = 45
        IsoQuatroWide = 47
        IsoB4Tall = 40
        IsoB5Tall = 38
        IsoC5Tall = 42
        IsoDLTall = 44
        IsoQuatroTall = 46
    End Enum
#End Region

End Class
