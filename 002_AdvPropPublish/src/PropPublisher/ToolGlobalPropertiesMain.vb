' Holds the main set of tool preferences as plain properties, with System.ComponentModel
' attributes that group, label, describe and give defaults for them when shown in a property grid.
' The constructor fills the feature switches, logging level and rounding through their setters, so
' a new instance starts with values that match each DefaultValue attribute. Unit properties take
' their start values from field initializers instead. Each unit assignment is checked with
' HasEnumDescription, and rejected text falls back to that same initial value. Two version numbers
' sit apart: a fixed, hidden one and a settable one.
Imports System.ComponentModel
Imports PropPublisher.ToolOptionsValues

Namespace PropPublisher
    ''' <summary>
    ''' These class-level attributes only label the type for designer tooling; they do not change
    ''' how the properties below store their values.
    ''' </summary>
    <Category("VALRETIAToolGlobalPreferences")>
    <DisplayName("Preferences Main")>
    <DefaultProperty("DataSourceForGeneralData")>
    Public Class ToolGlobalPropertiesMain


        ''' <summary>
        ''' This field is never assigned after its initializer, so ToolPrefsVersion reports 0 for
        ''' every instance, while FilePrefsVersion can differ once it is set from outside.
        ''' </summary>
        Private _ToolPrefsVersion As Integer = 0
        ''' <summary>
        ''' This is auto-implemented and settable from outside, unlike ToolPrefsVersion, whose value
        ''' stays fixed at 0.
        ''' </summary>
        <Description("Version of these preferences = 0, do NOT change")>
        <Category("Class")>
        <DisplayName("FilePrefsVersion")>
        Public Property FilePrefsVersion As Integer = 0

        ''' <summary>
        ''' Browsable(False) keeps this read-only value out of the property grid, so only
        ''' FilePrefsVersion is shown to the user.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property ToolPrefsVersion As Integer
            Get
                Return _ToolPrefsVersion
            End Get
        End Property

        ''' <summary>
        ''' DefaultValue attributes assign nothing themselves. These assignments give a fresh object
        ''' the same values the attributes declare, so a grid does not show a new instance as
        ''' changed, and a reset lands on what the constructor set. Unit strings are not touched
        ''' here because their field initializers already hold the defaults.
        ''' </summary>
        Public Sub New()
            LoggingLevel = 0
            EnablePhysical = True
            EnableSheetMetal = False
            EnableAssembly = False
            EnableDraft = False
            EnableVariables = False
            EnablePropertyMapping = False
            EnableDialog = False
            UseSolidEdgeUnits = False
            SplitNumberAndUnit = True
            ' Six decimal places matches DefaultValue(6) on RoundNumbers.
            RoundNumbers = 6

        End Sub


        '========================================================================================
        '[General]
        '========================================================================================
        Private _LoggingLevel As Integer
        ''' <summary>
        ''' Only the description states the 0 to 4 range; the setter stores any integer, so an
        ''' out-of-range value is kept exactly as given.
        ''' </summary>
        <DefaultValue(0)>
        <Description("Level of logging output (0=minimum .. 4=maximum")>
        <Category("Main")>
        <DisplayName("EnableLogging")>
        Public Property LoggingLevel As Integer
            Get
                Return _LoggingLevel
            End Get
            Set(ByVal value As Integer)
                _LoggingLevel = value
            End Set
        End Property

        Private _EnablePhysical As Boolean
        ''' <summary>
        ''' The description strings are joined with &amp; and vbCrLf, which works because attribute
        ''' arguments must be constant expressions. The line break then shows in the grid's help
        ''' area.
        ''' </summary>
        <DefaultValue(True)>
        <Description("Process Variables and create properties for mass, volume und surface." &
                     vbCrLf &
                     "See [PhysicalOptions]")>
        <Category("Main")>
        <DisplayName("EnablePhysicalCalculation")>
        Public Property EnablePhysical As Boolean
            Get
                Return _EnablePhysical
            End Get
            Set(ByVal value As Boolean)
                _EnablePhysical = value
            End Set
        End Property


        Private _EnableSheetMetal As Boolean
        <DefaultValue(False)>
        <Description("Create extra variables and properties in Sheet Metal. Some of the values need a flat pattern model." &
                     vbCrLf &
                     "See [SheetMetalOptions] and [SheetMetalExtraOptions]")>
        <Category("Main")>
        <DisplayName("EnableSheetMetalCalculation")>
        Public Property EnableSheetMetal As Boolean
            Get
                Return _EnableSheetMetal
            End Get
            Set(ByVal value As Boolean)
                _EnableSheetMetal = value
            End Set
        End Property

        Private _EnableAssembly As Boolean
        <DefaultValue(False)>
        <Description("Create  variables and properties in Asm files for mass, volume and surface." &
                     vbCrLf &
                     "See [AssemblyOptions]")>
        <Category("Main")>
        <DisplayName("EnableAssemblyCalculation")>
        Public Property EnableAssembly As Boolean
            Get
                Return _EnableAssembly
            End Get
            Set(ByVal value As Boolean)
                _EnableAssembly = value
            End Set
        End Property

        Private _EnableDraft As Boolean
        <DefaultValue(False)>
        <Description("Create extra variables and properties in Draft files." &
                     vbCrLf &
                     "See [DraftOptions]")>
        <Category("Main")>
        <DisplayName("EnableDraftCalculation")>
        Public Property EnableDraft As Boolean
            Get
                Return _EnableDraft
            End Get
            Set(ByVal value As Boolean)
                _EnableDraft = value
            End Set
        End Property

        Private _EnableVariables As Boolean
        <DefaultValue(False)>
        <Description("Create properties from existing Variables/Dimensions to Number (real number) and Unit (text) Properties, Variable can also be published." &
                     vbCrLf &
                     "Process for all document types." &
                     vbCrLf &
                     "See [UserVarOptions]")>
        <Category("Main")>
        <DisplayName("EnableVariablePublish")>
        Public Property EnableVariables As Boolean
            Get
                Return _EnableVariables
            End Get
            Set(ByVal value As Boolean)
                _EnableVariables = value
            End Set
        End Property

        Private _EnablePropertyMapping As Boolean
        <DefaultValue(False)>
        <Description("Mapping (combining of property values)." &
                    vbCrLf &
                     "See [MappingOptions]")>
        <Category("Main")>
        <DisplayName("EnablePropertyMapping")>
        Public Property EnablePropertyMapping As Boolean
            Get
                Return _EnablePropertyMapping
            End Get
            Set(ByVal value As Boolean)
                _EnablePropertyMapping = value
            End Set
        End Property


        Private _EnableDialog As Boolean
        <DefaultValue(False)>
        <Description("Show property dialog before file save." & vbCrLf &
                     "See [PropDialogOptions],[User Translations]")>
        <Category("Main")>
        <DisplayName("EnablePropertyDialog")>
        Public Property EnableDialog As Boolean
            Get
                Return _EnableDialog
            End Get
            Set(ByVal value As Boolean)
                _EnableDialog = value
            End Set
        End Property

        Private _UseSolidEdgeUnits As Boolean
        ''' <summary>
        ''' Without a DisplayName attribute, the grid lists this entry under its property name. The
        ''' description pairs it with SplitNumberAndUnit = True, but the setter does not check that
        ''' pairing.
        ''' </summary>
        <DefaultValue(False)>
        <Description("=False" & vbCrLf &
                   "  use Units defined here. Units are the same for all files." & vbCrLf &
                   "  only useful with SplitNumberAndUnit = True" & vbCrLf &
                   "=True " & vbCrLf &
                   "  use units of measure (UOM) from Solid Edge file - units of measure can vary from file to file")>
        <Category("Main")>
        Public Property UseSolidEdgeUnits As Boolean
            Get
                Return _UseSolidEdgeUnits
            End Get
            Set(ByVal value As Boolean)
                _UseSolidEdgeUnits = value
            End Set
        End Property

        Private _SplitNumberAndUnit As Boolean
        ''' <summary>
        ''' DefaultValue(True) agrees with the constructor, which sets this to True. Placing this
        ''' attribute after Category makes no difference to how it is read.
        ''' </summary>
        <Description("= True" & vbCrLf &
                     "  values will be written to custom properties for number and for unit of measure (UOM)" & vbCrLf &
                     "  both names can be defined, look for ..NumberName und ...UnitName" & vbCrLf &
                     "= False, no properties will be created.")>
        <Category("Main")>
        <DefaultValue(True)>
        Public Property SplitNumberAndUnit As Boolean
            Get
                Return _SplitNumberAndUnit
            End Get
            Set(ByVal value As Boolean)
                _SplitNumberAndUnit = value
            End Set
        End Property

        Private _RoundNumbers As Integer
        ''' <summary>
        ''' The setter stores any integer, so 0 and values outside the -1 and 1 to 10 given in the
        ''' description are kept unchanged.
        ''' </summary>
        <Description("General rounding of values written to Properties" & vbCrLf &
                     "=-1 no rounding, =1-10 number of decimal places, rounded")>
        <Category("Main")>
        <DefaultValue(6)>
        Public Property RoundNumbers As Integer
            Get
                Return _RoundNumbers
            End Get
            Set(ByVal value As Integer)
                _RoundNumbers = value
            End Set
        End Property

        ''' <summary>
        ''' Each unit field starts at the same text its setter falls back to, so a rejected
        ''' assignment returns the property to its initial value.
        ''' </summary>
        Private _LengthUnit As String = "m"
        <Description("Possible length values: mm, cm, m")>
        <Category("Units")>
        Public Property LengthUnit As String
            Get
                Return _LengthUnit
            End Get
            Set(value As String)
                ' This local is never assigned; it is declared only so that HasEnumDescription is
                ' called for the LengthUnits type. The same check is repeated below for each unit
                ' with its own type.
                Dim units As LengthUnits
                ' As a worked case, assigning "cm" keeps "cm" when HasEnumDescription accepts it,
                ' while a rejected text such as "inch" leaves "m". The previous value is never
                ' kept, so a bad assignment also overwrites an earlier valid choice.
                If units.HasEnumDescription(value) Then
                    _LengthUnit = value
                Else
                    _LengthUnit = "m"
                End If
            End Set
        End Property

        Private _MassUnit As String = "kg"
        <Category("Units")>
        <Description("Possible mass values: kg, g ")>
        Public Property MassUnit As String
            Get
                Return _MassUnit
            End Get
            Set(value As String)
                Dim units As MassUnits
                ' This follows the same pattern as LengthUnit: a rejected text such as "lb" makes
                ' MassUnit "kg" even if it was "g" before.
                If units.HasEnumDescription(value) Then
                    _MassUnit = value
                Else
                    _MassUnit = "kg"
                End If
            End Set
        End Property

        Private _VolumeUnit As String = "mm^3"
        <Description("Possible volume values: mm^3, cm^3, dm^3, m^3")>
        <Category("Units")>
        Public Property VolumeUnit As String
            Get
                Return _VolumeUnit
            End Get
            Set(value As String)
                ' The fallback here is "mm^3", so a rejected volume text does not follow the "m"
                ' default used by LengthUnit.
                Dim units As VolumeUnits
                If units.HasEnumDescription(value) Then
                    _VolumeUnit = value
                Else
                    _VolumeUnit = "mm^3"
                End If
            End Set
        End Property

        Private _SurfaceUnit As String = "mm^2"
        <Category("Units")>
        <Description("Possible area values: mm^2, cm^2, m^2")>
        Public Property SurfaceUnit As String
            Get
                Return _SurfaceUnit
            End Get
            Set(value As String)
                Dim units As SurfaceUnits
                ' Rejected area text resets SurfaceUnit to "mm^2", the same value as its field
                ' initializer.
                If units.HasEnumDescription(value) Then
                    _SurfaceUnit = value
                Else
                    _SurfaceUnit = "mm^2"
                End If
            End Set
        End Property

        Private _VelocityUnit As String = "mm/s"
        <Description("Possible velocity values:  mm/s, mm/min, m/s, m/min")>
        <Category("Units")>
        Public Property VelocityUnit As String
            Get
                Return _VelocityUnit
            End Get
            Set(value As String)
                Dim units As VelocityUnits
                ' Text is checked against VelocityUnits, so "m/min" is kept if accepted, and
                ' anything rejected becomes "mm/s".
                If units.HasEnumDescription(value) Then
                    _VelocityUnit = value
                Else
                    _VelocityUnit = "mm/s"
                End If
            End Set
        End Property

        Private _TimeUnit As String = "s"
        <Description("Possible time values: s, min")>
        <Category("Units")>
        Public Property TimeUnit As String
            Get
                Return _TimeUnit
            End Get
            Set(value As String)
                Dim units As TimeUnits
                ' This is the last unit check: a rejected text such as "h" sets TimeUnit to "s",
                ' its initial value.
                If units.HasEnumDescription(value) Then
                    _TimeUnit = value
                Else
                    _TimeUnit = "s"
                End If
            End Set
        End Property

    End Class


End Namespace
