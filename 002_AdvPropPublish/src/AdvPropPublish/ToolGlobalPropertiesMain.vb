Imports System.ComponentModel
Imports log4net
Imports System.Windows.Forms
Imports VALRETIA
Imports VALRETIA_Framework


Namespace AdvPropPublish

''' <summary>
''' holder for global properites, loaded from file via XMLHandler
''' </summary>
''' <remarks>Don't change names and or type of properties, there must be matching properties in the xml file</remarks>
<DisplayName("Preferences Main")>
<DefaultProperty("DataSourceForGeneralData")> _
<Category("VALRETIAToolGlobalPreferences")> _
Public Class ToolGlobalPropertiesMain

  ''' <summary>
  ''' Backing fields exist so the unit setters below can check values before storing them. Every
  ''' assignment through a unit property either keeps an accepted name or falls back to the default.
  ''' </summary>
  Private _LengthUnit As String
  Private _MassUnit As String
  Private _VolumeUnit As String
  Private _SurfaceUnit As String
  Private _VelocityUnit As String
  Private _TimeUnit As String

  ''' <summary>
  ''' Version of xml-file defined here.
  ''' If there is no XML-file : the file will be created with default preferences.
  ''' If there is an existing XML-file AND a change in the [FilePrefsVersion] then => existing file will be overwritten with default values.
  ''' If there is an existing XML-file AND NO change in the [FilePrefsVersion] then => file will NOT be changed => user settings are saved.
  ''' </summary>
  ''' <value>integer value, initial=0</value>
  ''' <returns>Version (integer) of the content of the xml-file</returns>
  <Description("Version of these preferences = 0, do NOT change")>
  <Category("Class")>
  <DisplayName("FilePrefsVersion")>
  Public Property FilePrefsVersion() As Integer = 0
  ''' <summary>
  ''' Never assigned in this class, so ToolPrefsVersion always returns this initial 0. It has no
  ''' setter and is hidden from the property grid.
  ''' </summary>
  Private _ToolPrefsVersion As Integer = 0
  ''' <summary>
  ''' Version of properies contained in this class
  ''' </summary>
  ''' <remarks>readonly property</remarks>
  <Browsable(False)>
  Public ReadOnly Property ToolPrefsVersion() As Integer
    Get
      Return _ToolPrefsVersion
    End Get
  End Property

  ''' <summary>
  ''' Initialize the values of this object
  ''' </summary>
  Public Sub New()

    ' These start values match the DefaultValue attributes on the properties. If one changes,
    ' change the other too, or the grid marks the value as changed and Reset restores a different
    ' value.
    LoggingLevel = 0
    EnablePhysical = True
    EnableSheetMetal = False
    EnableAssembly = False
    EnableDraft = False
    EnableVariables = False
    EnablePropertyMapping = False
    EnableDialog = False
    UseSolidEdgeUnits = False 'default = False, use units from settings in this file
    SplitNumberAndUnit = True
    ' -1 turns rounding off. Any other value is the number of decimal places, so 6 turns
    ' 1.23456789 into 1.234568.
    RoundNumbers = 6 ' general rounding value, no rounding on -1

    ' Fields are set directly here, so these strings skip the setter check. Each must be an
    ' accepted name and should equal the fallback used in its setter.
    _LengthUnit = "m"
    _MassUnit = "kg"
    _VolumeUnit = "mm^3"
    _SurfaceUnit = "mm^2"
    _VelocityUnit = "mm/s"
    _TimeUnit = "s"

  End Sub

  ''' <summary>
  ''' Level of logging detail (EnableLogging in [BaseToolOptions] changes it to 0)
  ''' </summary>
  <DisplayName("EnableLogging")>
  <Description("Level of logging output (0=minimum .. 4=maximum")>
  <Category("Main")>
  <DefaultValue(0)>
  Public Property LoggingLevel As Integer

  ''' <summary>
  ''' activate Physical Calculations - NOT used for Sheet Metal and Cylinder
  ''' </summary>
  ''' <remarks>FALSE => switch [PhysicalOptions] to false, no calculations in Part files</remarks>
  <DisplayName("EnablePhysicalCalculation")>
  <Category("Main")>
  <DefaultValue(True)>
  <Description("Process Variables and create properties for mass, volume und surface." & vbCrLf & "See [PhysicalOptions]")>
  Public Property EnablePhysical As Boolean

  ''' <summary>
  ''' Activate creation of extra properties like unfolded dimensions/surface for sheet metal parts
  ''' </summary>
  ''' <value>FALSE => switch [SheetMetalOptions] to false, no calculations in SheetMetal parts</value>
  <DisplayName("EnableSheetMetalCalculation")>
  <DefaultValue(False)>
  <Description("Create extra variables and properties in Sheet Metal. Some of the values need a flat pattern model." & vbCrLf & "See [SheetMetalOptions] and [SheetMetalExtraOptions]")>
  <Category("Main")>
  Public Property EnableSheetMetal As Boolean

  ''' <summary>
  ''' Activate calculation of mass/surface for Assembly 
  ''' </summary>
  ''' <value>True/False</value>
  ''' <returns>True/False</returns>
  ''' <remarks>[AssemblyOptions]</remarks>
  <DefaultValue(False)>
  <DisplayName("EnableAssemblyCalculation")>
  <Description("Create  variables and properties in Asm files for mass, volume and surface." & vbCrLf & "See [AssemblyOptions]")>
  <Category("Main")>
  Public Property EnableAssembly As Boolean

  ''' <summary>
  ''' Activate special dimensions in Draft
  ''' </summary>
  ''' <value>True/False</value>
  ''' <returns> True/False</returns>
  ''' <remarks>[DraftOptions]</remarks>
  <Category("Main")>
  <DisplayName("EnableDraftCalculation")>
  <Description("Create extra variables and properties in Draft files." & vbCrLf & "See [DraftOptions]")>
  <DefaultValue(False)>
  Public Property EnableDraft As Boolean

  ''' <summary>
  ''' Activate Number/Text Properties, produced from only simple Solid Edge-Variables and/or Assembly Document-Variables
  ''' </summary>
  ''' <value>True/False</value>
  ''' <returns> True/False</returns>
  ''' <remarks>[UserVarOptions]</remarks>
  <DefaultValue(False)>
  <Category("Main")>
  <DisplayName("EnableVariablePublish")>
  <Description("Create properties from existing Variables/Dimensions to Number (real number) and Unit (text) Properties, Variable can also be published." & vbCrLf & "Process for all document types." & vbCrLf & "See [UserVarOptions]")>
  Public Property EnableVariables As Boolean


  ''' <summary>
  ''' Activate property mapping (some property values contain other property names). Process after any creation of properties.
  ''' </summary>
  ''' <value>True/False</value>
  ''' <returns> True/False</returns>
  ''' <remarks>[MappingOptions]</remarks>
  <Description("Mapping (combining of property values)." & vbCrLf & "See [MappingOptions]")>
  <Category("Main")>
  <DisplayName("EnablePropertyMapping")>
  <DefaultValue(False)>
  Public Property EnablePropertyMapping As Boolean


  ''' <summary>
  ''' Activate the property dialog in any process 
  ''' </summary>
  ''' <value>True/False</value>
  ''' <returns> True/False</returns>
  ''' <remarks>[UserDialogOptions]</remarks>
  <Description("Show property dialog before file save." & vbCrLf & "See [PropDialogOptions],[User Translations]")>
  <DisplayName("EnablePropertyDialog")>
  <DefaultValue(False)>
  <Category("Main")>
  Public Property EnableDialog() As Boolean


  ''' <summary>
  ''' Use units from Solid Edge files instead of [units] for output to properties 
  ''' </summary>
  ''' <value>True => units from Solid Edge files</value>
  ''' <remarks> False =>units defined here in [units] ([GlobalUnits] replace this, version >=103)</remarks>
  <DefaultValue(False)>
  <Description("=False" & vbNewLine & "  use Units defined here. Units are the same for all files." & vbNewLine & _
               "  only useful with SplitNumberAndUnit = True" & vbNewLine & _
               "=True " & vbNewLine & "  use units of measure (UOM) from Solid Edge file - units of measure can vary from file to file")>
  <Category("Main")>
  Public Property UseSolidEdgeUnits As Boolean

  ''' <summary>
  ''' Activate an extra Property for value and unit. Parameter names can be changed in [GlobalUnits]
  ''' </summary>
  ''' <value>True/False</value>
  ''' <remarks>False => do NOT create extra properties</remarks>
  <DefaultValue(True)>
  <Description("= True" & vbNewLine & "  values will be written to custom properties for number and for unit of measure (UOM)" & vbNewLine & "  both names can be defined, look for ..NumberName und ...UnitName" & vbNewLine & "= False, no properties will be created.")>
  <Category("Main")>
  Public Property SplitNumberAndUnit() As Boolean


  ''' <summary>
  ''' Round to a value between 0 and number of decimals, on -1 no rounding, general rounding output, replaces [RoundOptions], individual values can be defined in userVars.xml
  ''' </summary>
  ''' <value>-1 =no rounding, 0..6 Number of decimal places, general rounding for output values defined in userVars.xml</value>
  <Category("Main")>
  <Description("General rounding of values written to Properties" & vbNewLine & "=-1 no rounding, =1-10 number of decimal places, rounded")>
  <DefaultValue(6)>
  Public Property RoundNumbers() As Integer


  ''' <summary>
  '''  values for Length preference
  ''' </summary>
  ''' <value>m =meter</value>
  ''' <remarks>if not [LengthUnits], then defaulted to m</remarks>
  <Category("Units")>
  <Description("Possible length values: mm, cm, m")>
  Public Property LengthUnit As String
    Get
      Return _LengthUnit
    End Get
    Set(value As String)
      ' units is declared only so its enum type can be passed. Its value is never set and stays the
      ' enum's zero value.
      Dim units As ToolOptionsValues.LengthUnits
      ' value must match a description of a LengthUnits member, for example "mm". Anything else is
      ' replaced, not rejected, so a bad entry never raises an error.
      If ExtensionsEnum.HasEnumDescription(units, value) Then
        _LengthUnit = value
      Else
        ' Same fallback as the constructor default.
        _LengthUnit = "m"
      End If
    End Set
  End Property
  ''' <summary>
  '''  values for Mass preference
  ''' </summary>
  ''' <value>kg = kilogramm</value>
  ''' <remarks>if not [MassUnits], then defaulted to kg</remarks>
  <Category("Units")>
  <Description("Possible mass values: kg, g ")>
  Public Property MassUnit As String
    Get
      Return _MassUnit
    End Get
    Set(value As String)
      ' Only the type of units matters; unknown mass names become "kg".
      Dim units As ToolOptionsValues.MassUnits
      If ExtensionsEnum.HasEnumDescription(units, value) Then
        _MassUnit = value
      Else
        ' Same fallback as the constructor default.
        _MassUnit = "kg"
      End If
    End Set
  End Property

  ''' <summary>
  '''  values for Volume preference
  ''' </summary>
  ''' <value>mm^3 = cubic millimeter</value>
  ''' <remarks>if not [VolumeUnits], then defaulted to mm^3</remarks>
  <Category("Units")>
  <Description("Possible volume values: mm^3, cm^3, dm^3, m^3")>
  Public Property VolumeUnit As String
    Get
      Return _VolumeUnit
    End Get
    Set(value As String)
      ' Only the type of units matters; a name not found among the VolumeUnits descriptions is
      ' replaced.
      Dim units As ToolOptionsValues.VolumeUnits
      If ExtensionsEnum.HasEnumDescription(units, value) Then
        _VolumeUnit = value
      Else
        ' Same fallback as the constructor default.
        _VolumeUnit = "mm^3"
      End If
    End Set
  End Property

  ''' <summary>
  '''  values for Area preference
  ''' </summary>
  ''' <value>mm^2 = mm *mm  </value>
  ''' <remarks>if not [SurfaceUnits], then defaulted to mm^2</remarks>
  <Description("Possible area values: mm^2, cm^2, m^2")>
  <Category("Units")>
  Public Property SurfaceUnit As String
    Get
      Return _SurfaceUnit
    End Get
    Set(value As String)
      ' Only the type of units matters; a name not found among the SurfaceUnits descriptions is
      ' replaced.
      Dim units As ToolOptionsValues.SurfaceUnits
      If ExtensionsEnum.HasEnumDescription(units, value) Then
        _SurfaceUnit = value
      Else
        ' Same fallback as the constructor default.
        _SurfaceUnit = "mm^2"
      End If
    End Set
  End Property

  ''' <summary>
  '''  values for Velocity preference (only variables)
  ''' </summary>
  ''' <value>mm/s </value>
  ''' <remarks>if not [VelocityUnits], then defaulted to 'mm/s'</remarks>
  <Description("Possible velocity values:  mm/s, mm/min, m/s, m/min")>
  <Category("Units")>
  Public Property VelocityUnit As String
    Get
      Return _VelocityUnit
    End Get
    Set(value As String)
      ' Only the type of units matters; a name not found among the VelocityUnits descriptions is
      ' replaced.
      Dim units As ToolOptionsValues.VelocityUnits
      If ExtensionsEnum.HasEnumDescription(units, value) Then
        _VelocityUnit = value
      Else
        ' Same fallback as the constructor default.
        _VelocityUnit = "mm/s"
      End If
    End Set
  End Property

  ''' <summary>
  '''  values for time preference </summary>
  ''' <value>s</value>
  ''' <remarks>if not [TimeUnits], then defaulted to 's' (seconds)</remarks>
  <Description("Possible time values: s, min")>
  <Category("Units")>
  Public Property TimeUnit As String
    Get
      Return _TimeUnit
    End Get
    Set(value As String)
      ' Only the type of units matters; a name not found among the TimeUnits descriptions becomes "s".
      Dim units As ToolOptionsValues.TimeUnits
      If ExtensionsEnum.HasEnumDescription(units, value) Then
        _TimeUnit = value
      Else
        ' Same fallback as the constructor default.
        _TimeUnit = "s"
      End If
    End Set
  End Property
End Class

End Namespace
