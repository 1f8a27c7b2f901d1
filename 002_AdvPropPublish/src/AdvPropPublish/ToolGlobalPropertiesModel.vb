Imports System.ComponentModel

Imports VALRETIA
Imports VALRETIA.Log
Imports VALRETIA.SolidEdgeCommon
Imports SolidEdgeCommunity
Imports SolidEdgeCommunity.Addin

Imports AMS.Profile

Imports AdvPropPublish.ToolOptionsValues


Namespace AdvPropPublish
    ''' <summary>
    ''' Plain holder for the add-in's settings. Apart from ThicknessUnit, SumSurfaceMode and
    ''' SumErrorMode, every setter stores the value exactly as given, Nothing included. The
    ''' Category, Description and DisplayName attributes supply the grouping and help text that a
    ''' Windows Forms PropertyGrid shows for each entry.
    ''' </summary>
    <DefaultProperty("DataSourceForGeneralData")>
    <Category("VALRETIAToolGlobalPreferences")>
    <DisplayName("Preferences Model")>
    Public Class ToolGlobalPropertiesModel
#Region "Consts"
#End Region

        ''' <summary>
        ''' Backing fields. The constructor sets every one of them, so after construction none of
        ''' the string settings is Nothing until a caller stores Nothing through a setter.
        ''' </summary>
        Private _MassPropertyName As String
        Private _MassPropertyNumberName As String
        Private _MassPropertyUnitName As String
        Private _VolumePropertyName As String
        Private _VolumePropertyNumberName As String
        Private _VolumePropertyUnitName As String
        ''' <summary>
        ''' Surface has a variable-name field next to its property-name field, which mass and volume
        ''' lack. The constructor gives both "Surface", but each setter writes only its own field,
        ''' so changing one leaves the other as it was.
        ''' </summary>
        Private _SurfaceVariableName As String
        Private _SurfacePropertyName As String
        Private _SurfacePropertyNumberName As String
        Private _SurfacePropertyUnitName As String
        ''' <summary>
        ''' The bends group has variable, property and number name fields but no unit-name field.
        ''' Each later length group (max bend length, cut length) has all four.
        ''' </summary>
        Private _BendsVariableName As String
        Private _BendsPropertyName As String
        Private _BendsPropertyNumberName As String
        Private _MaxBendLengthVariableName As String
        Private _MaxBendLengthPropertyName As String
        Private _MaxBendLengthPropertyNumberName As String
        Private _MaxBendLengthPropertyUnitName As String
        ''' <summary>
        ''' Cut length has the full set of four name fields. Its variable name also appears as plain
        ''' text inside the default cut-time formula, so the two are tied only by matching strings.
        ''' </summary>
        Private _CutLengthVariableName As String
        Private _CutLengthPropertyName As String
        Private _CutLengthPropertyNumberName As String
        Private _CutLengthPropertyUnitName As String
        Private _CutVelocityVariableName As String
        Private _CutVelocityPropertyName As String
        ''' <summary>
        ''' The two formula fields hold expression text rather than names. Nothing in this class
        ''' parses, checks or evaluates them.
        ''' </summary>
        Private _CutVelocityFormula As String
        Private _CutVelocityPropertyNumberName As String
        Private _CutVelocityPropertyUnitName As String
        Private _CutTimeVariableName As String
        Private _CutTimePropertyName As String
        Private _CutTimeFormula As String
        Private _CutTimePropertyNumberName As String
        Private _CutTimePropertyUnitName As String
        ''' <summary>
        ''' This is the only string field whose setter filters its input. Every other string field
        ''' takes whatever the setter is given.
        ''' </summary>
        Private _ThicknessUnit As String
        Private _EnableSheetMetalPublishFlatDimension As Boolean
        Private _ThicknessPropertyName As String
        Private _BendRadiusPropertyName As String
        Private _ThicknessPropertyNumberName As String
        Private _ThicknessPropertyUnitName As String
        Private _BendRadiusPropertyNumberName As String
        Private _BendRadiusPropertyUnitName As String
        ''' <summary>
        ''' Flat X and Y have property and number name fields but no unit-name field, unlike
        ''' thickness and bend radius just above.
        ''' </summary>
        Private _FlatXPropertyName As String
        Private _FlatYPropertyName As String
        Private _FlatXPropertyNumberName As String
        Private _FlatYPropertyNumberName As String
        ''' <summary>
        ''' Both mode fields are enum-typed. Their setters let through only named members, so a
        ''' value with no named member never reaches these fields by way of the properties.
        ''' </summary>
        Private _SumSurfaceMode As AsmSumSurfaceMode
        Private _SumErrorMode As AsmSumErrorMode
        ''' <summary>
        ''' These are Boolean switches for assembly handling. The constructor sets all three, and
        ''' only SumMassMode starts True.
        ''' </summary>
        Private _RecalculationDialog As Boolean
        Private _SumMassMode As Boolean
        Private _SumVolumeMode As Boolean
        ''' <summary>
        ''' These two strings form a name-and-value pair that identifies parts and sheet metals to
        ''' skip during recalculation. Neither setter looks at the other field.
        ''' </summary>
        Private _SkipRecalculateParProp As String
        Private _SkipRecalculateParPropValue As String
        ''' <summary>
        ''' The draft main scale has one variable name and two property names, one for the number
        ''' and one for the text form of the scale.
        ''' </summary>
        Private _DraftMainScaleVariableName As String
        Private _DraftMainScalePropertyNumName As String
        Private _DraftMainScalePropertyName As String
        Private _DraftSheetSizePropertyName As String
        Private _DraftSheetCountPropertyName As String
        Private _DraftScaleListPropertyName As String


        ''' <summary>
        ''' Default names for the variables and properties. For each quantity the default variable
        ''' name and the default published property name are the same string, for example
        ''' "CutLength" for both.
        ''' </summary>
        Public Sub New()
            ' Except for three fields written directly below, each default goes through the public
            ' setter. For the plain string and Boolean properties that is the same as writing the
            ' field, and no setter reads another property, so the order of these lines does not
            ' change the result.
            MassPropertyName = "Mass"
            MassPropertyNumberName = "MassNumber"
            MassPropertyUnitName = "MassUnit"

            ' Volume gets no variable-name default because the class has no volume variable-name
            ' property.
            VolumePropertyName = "Volume"
            VolumePropertyNumberName = "VolumeNumber"
            VolumePropertyUnitName = "VolumeUnit"

            ' Surface is the first group here with a variable name. SumSurfaceMode's description
            ' says sub-assembly sums are saved in the variable named here.
            SurfaceVariableName = "Surface"
            SurfacePropertyName = "Surface"
            SurfacePropertyNumberName = "SurfaceNumber"
            SurfacePropertyUnitName = "SurfaceUnit"

            ' Bends gets only three defaults, because the group has no unit-name property.
            BendsVariableName = "Bends"
            BendsPropertyName = "Bends"
            BendsPropertyNumberName = "BendsNumber"

            ' The max bend length defaults follow the same pattern as the other groups. The
            ' variable and published property share the name, and "Number" and "Unit" are appended
            ' for the two custom properties.
            MaxBendLengthVariableName = "MaxBendLength"
            MaxBendLengthPropertyName = "MaxBendLength"
            MaxBendLengthPropertyNumberName = "MaxBendLengthNumber"
            MaxBendLengthPropertyUnitName = "MaxBendLengthUnit"

            ' "CutLength" here is the same text that the default CutTimeFormula uses for the cut
            ' length, so renaming this variable alone makes that formula refer to a name this
            ' class no longer sets.
            CutLengthVariableName = "CutLength"
            CutLengthPropertyName = "CutLength"
            CutLengthPropertyNumberName = "CutLengthNumber"
            CutLengthPropertyUnitName = "CutLengthUnit"

            ' The velocity variable's default name, "CutVelocity", is the divisor name in the
            ' default CutTimeFormula. The velocity formula itself reads Materialstärke, a name
            ' that no property of this class sets.
            CutVelocityVariableName = "CutVelocity"
            CutVelocityPropertyName = "CutVelocity"
            ' This formula is plain text. With the default, a value of 2 for Materialstärke gives
            ' 2 * 5.8 = 11.6.
            CutVelocityFormula = "Materialstärke * 5.8"
            CutVelocityPropertyNumberName = "CutVelocityNumber"
            CutVelocityPropertyUnitName = "CutVelocityUnit"

            CutTimeVariableName = "CutTime"
            CutTimePropertyName = "CutTime"
            ' The default formula refers to the variables by name, using the same strings as the
            ' default CutLengthVariableName and CutVelocityVariableName. The text is not updated
            ' when those properties change, so renaming either variable means editing this formula
            ' too. Example: CutLength 1160 and CutVelocity 11.6 give 1160 / 11.6 = 100.
            CutTimeFormula = "CutLength / CutVelocity"
            CutTimePropertyNumberName = "CutTimeNumber"
            CutTimePropertyUnitName = "CutTimeUnit"

            ' This assigns the field directly and skips the validating setter. "mm" is also the
            ' setter's fallback value, so the default and the fallback agree.
            _ThicknessUnit = "mm"
            ' Flat-dimension publishing starts switched off. The FlatX and FlatY name defaults
            ' further down are filled in regardless of this switch.
            EnableSheetMetalPublishFlatDimension = False
            ' Thickness and bend radius get only published and custom property names. This class
            ' has no variable-name property for either of them.
            ThicknessPropertyName = "Thickness"
            BendRadiusPropertyName = "BendRadius"

            ' Thickness and bend radius each get number and unit property names, built by
            ' appending "Number" and "Unit" to the base name.
            ThicknessPropertyNumberName = "ThicknessNumber"
            ThicknessPropertyUnitName = "ThicknessUnit"
            BendRadiusPropertyNumberName = "BendRadiusNumber"
            BendRadiusPropertyUnitName = "BendRadiusUnit"

            ' Flat X and Y get a published name and a number name each, but no unit name, because
            ' the class has no such property.
            FlatXPropertyName = "FlatX"
            FlatYPropertyName = "FlatY"
            FlatXPropertyNumberName = "FlatXNumber"
            FlatYPropertyNumberName = "FLatYNumber"

            ' This writes the field directly. NoSurfaceSum is also the value the SumSurfaceMode
            ' setter falls back to, so the default matches an invalid assignment.
            _SumSurfaceMode = AsmSumSurfaceMode.NoSurfaceSum 'For backward compatibility with AdvPropPubish v 106 or less (Publish surface property is true)
            ' OnlyFirstError is also the SumErrorMode setter's fallback, so the default and the
            ' invalid-value case give the same mode.
            _SumErrorMode = AsmSumErrorMode.OnlyFirstError
            ' Of the three assembly switches, only the mass sum starts on. The recalculation
            ' dialog and the volume sum start off.
            RecalculationDialog = False
            SumMassMode = True
            SumVolumeMode = False

            ' These two defaults form a pair. An element is skipped only when the named property
            ' holds the given value, so changing one without the other changes which parts and
            ' sheet metals are skipped.
            SkipRecalculateParProp = "Teamcenter-Elementtyp"
            SkipRecalculateParPropValue = "Standard"
            ' The variable name and DraftMainScalePropertyName, set two lines below, both default
            ' to "MainScale". They are still separate settings with separate setters.
            DraftMainScaleVariableName = "MainScale"
            ' The default is a single space, not an empty string. String.IsNullOrEmpty reports it
            ' as set, while String.IsNullOrWhiteSpace reports it as blank.
            DraftMainScalePropertyNumName = " "
            DraftMainScalePropertyName = "MainScale"
            ' The sheet size, sheet count and scale list names are independent strings, and each
            ' setter stores its value unchanged.
            DraftSheetSizePropertyName = "SheetSize"
            DraftSheetCountPropertyName = "SheetCount"
            DraftScaleListPropertyName = "ScaleList"
        End Sub

        ''' <summary>
        ''' The setter does no trimming or checking. Nothing, "" and blank text are all stored as
        ''' given, so whether a value counts as empty, as the description puts it, depends on how
        ''' the reading code tests it.
        ''' </summary>
        <Description("Name of published property of Mass variable, if empty: no property is published.")>
        <Category("PhysicalOptions")>
        Public Property MassPropertyName As String
            Get
                ' The getter returns the stored reference as is. Strings are immutable, so a
                ' caller cannot change the setting through the returned value.
                Return _MassPropertyName
            End Get
            Set(value As String)
                _MassPropertyName = value
            End Set
        End Property

        ''' <summary>
        ''' The setter keeps a leading '!' as part of the stored text. This class neither strips it
        ''' nor acts on it; the delete behaviour belongs to whatever code reads these names.
        ''' </summary>
        <Category("PhysicalOptions")>
        <Description("Name of custom property for number value of Mass, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property MassPropertyNumberName As String
            Get
                Return _MassPropertyNumberName
            End Get
            Set(value As String)
                _MassPropertyNumberName = value
            End Set
        End Property

        ''' <summary>
        ''' The unit name is independent of the number name above. Clearing one leaves the other, so
        ''' the number can be published without its unit or the other way round.
        ''' </summary>
        <Category("PhysicalOptions")>
        <Description("Name of custom property for UOM value of Mass, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property MassPropertyUnitName As String
            Get
                Return _MassPropertyUnitName
            End Get
            Set(value As String)
                _MassPropertyUnitName = value
            End Set
        End Property

        ''' <summary>
        ''' Volume follows the mass pattern exactly: a published name plus number and unit custom
        ''' property names, with no variable name of its own.
        ''' </summary>
        <Category("PhysicalOptions")>
        <Description("Name of published property of Volume variable, if empty: no property is published.")>
        Public Property VolumePropertyName As String
            Get
                Return _VolumePropertyName
            End Get
            Set(value As String)
                _VolumePropertyName = value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the value unchanged, '!' prefix included, just like the mass number
        ''' name.
        ''' </summary>
        <Description("Name of custom property for number value of Volume, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        <Category("PhysicalOptions")>
        Public Property VolumePropertyNumberName As String
            Get
                Return _VolumePropertyNumberName
            End Get
            Set(value As String)
                _VolumePropertyNumberName = value
            End Set
        End Property

        ''' <summary>
        ''' The volume unit name is stored independently of the number name. Its default,
        ''' "VolumeUnit", comes from the constructor.
        ''' </summary>
        <Description("Name of custom property for UOM value of Volume, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        <Category("PhysicalOptions")>
        Public Property VolumePropertyUnitName As String
            Get
                Return _VolumePropertyUnitName
            End Get
            Set(value As String)
                _VolumePropertyUnitName = value
            End Set
        End Property

        ''' <summary>
        ''' The SumSurfaceMode description says this variable must be defined for sub-assembly sums.
        ''' This setter does not check that, so it accepts an empty name even while a surface sum
        ''' mode other than NoSurfaceSum is set.
        ''' </summary>
        <Category("PhysicalOptions")>
        <Description("Name of variable for Surface, use only if Assembly Sum of Surface is desired! Use '!xyz' to delete variable xyz (only ASM).")>
        Public Property SurfaceVariableName As String
            Get
                Return _SurfaceVariableName
            End Get
            Set(value As String)
                _SurfaceVariableName = value
            End Set
        End Property

        ''' <summary>
        ''' The published surface property name is separate from the surface variable name. Changing
        ''' this one does not rename the variable.
        ''' </summary>
        <Description("Name of published property of Surface variable, if empty: no property is published.")>
        <Category("PhysicalOptions")>
        Public Property SurfacePropertyName As String
            Get
                Return _SurfacePropertyName
            End Get
            Set(value As String)
                _SurfacePropertyName = value
            End Set
        End Property

        ''' <summary>
        ''' The surface number and unit names follow the same unchecked store as the mass and volume
        ''' ones.
        ''' </summary>
        <Description("Name of custom property for number value of Surface, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        <Category("PhysicalOptions")>
        Public Property SurfacePropertyNumberName As String
            Get
                Return _SurfacePropertyNumberName
            End Get
            Set(value As String)
                _SurfacePropertyNumberName = value
            End Set
        End Property

        <Description("Name of custom property for UOM value of Surface, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        <Category("PhysicalOptions")>
        Public Property SurfacePropertyUnitName As String
            Get
                Return _SurfacePropertyUnitName
            End Get
            Set(value As String)
                _SurfacePropertyUnitName = value
            End Set
        End Property

        ''' <summary>
        ''' The Category string "SheetMetalExtraOptions" groups this and the following cut and bend
        ''' settings in the PropertyGrid. The text must match exactly for entries to share a group.
        ''' </summary>
        <Description("Name of variable for Number of SheetMetal bends. If empty: no variable is created, use '!xyz' to delete variable xyz. ")>
        <Category("SheetMetalExtraOptions")>
        Public Property BendsVariableName As String
            Get
                Return _BendsVariableName
            End Get
            Set(value As String)
                _BendsVariableName = value
            End Set
        End Property

        ''' <summary>
        ''' This published property name is stored separately from BendsVariableName, even though
        ''' both default to "Bends".
        ''' </summary>
        <Category("SheetMetalExtraOptions")>
        <Description("Name of published property of BendsVariableName variable, if empty: no property is published")>
        Public Property BendsPropertyName As String
            Get
                Return _BendsPropertyName
            End Get
            Set(value As String)
                _BendsPropertyName = value
            End Set
        End Property

        <Description("Name of custom property for number value of SheetMetal bends, if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        <Category("SheetMetalExtraOptions")>
        Public Property BendsPropertyNumberName As String
            Get
                Return _BendsPropertyNumberName
            End Get
            Set(value As String)
                _BendsPropertyNumberName = value
            End Set
        End Property

        ''' <summary>
        ''' The description requires a flat part, but the setter does not check that. It only stores
        ''' the name.
        ''' </summary>
        <Description("Name of variable for maximal bend length of SheetMetal (requires flat part). If empty: no variable is created, use '!xyz' to delete variable xyz. ")>
        <Category("SheetMetalExtraOptions")>
        Public Property MaxBendLengthVariableName As String
            Get
                Return _MaxBendLengthVariableName
            End Get
            Set(value As String)
                _MaxBendLengthVariableName = value
            End Set
        End Property

        ''' <summary>
        ''' This published name and the variable name share the default "MaxBendLength" but have
        ''' separate setters.
        ''' </summary>
        <Category("SheetMetalExtraOptions")>
        <Description("Name of published property of MaxBendLengthVariableName variable, if empty: no property is published")>
        Public Property MaxBendLengthPropertyName As String
            Get
                Return _MaxBendLengthPropertyName
            End Get
            Set(value As String)
                _MaxBendLengthPropertyName = value
            End Set
        End Property

        <Category("SheetMetalExtraOptions")>
        <Description("Name of custom property for number value for maximal bend length of SheetMetal (requires flat part), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property MaxBendLengthPropertyNumberName As String
            Get
                Return _MaxBendLengthPropertyNumberName
            End Get
            Set(value As String)
                _MaxBendLengthPropertyNumberName = value
            End Set
        End Property

        <Category("SheetMetalExtraOptions")>
        <Description("Name of custom property for UOM value  for maximal bend length of SheetMetal (requires flat part), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property MaxBendLengthPropertyUnitName As String
            Get
                Return _MaxBendLengthPropertyUnitName
            End Get
            Set(value As String)
                _MaxBendLengthPropertyUnitName = value
            End Set
        End Property

        ''' <summary>
        ''' The setter does not update CutTimeFormula. If this name changes, the default formula
        ''' text still says CutLength.
        ''' </summary>
        <Category("SheetMetalExtraOptions")>
        <Description("Name of variable for total cut length of SheetMetal (requires flat part) . If empty: no variable is created, use '!xyz' to delete variable xyz ")>
        Public Property CutLengthVariableName As String
            Get
                Return _CutLengthVariableName
            End Get
            Set(value As String)
                _CutLengthVariableName = value
            End Set
        End Property

        <Category("SheetMetalExtraOptions")>
        <Description("Name of published property of CutLengthVariableName variable, if empty: no property is published")>
        Public Property CutLengthPropertyName As String
            Get
                Return _CutLengthPropertyName
            End Get
            Set(value As String)
                _CutLengthPropertyName = value
            End Set
        End Property

        <Description("Name of custom property of number value for  total cut length of SheetMetal (requires flat part), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        <Category("SheetMetalExtraOptions")>
        Public Property CutLengthPropertyNumberName As String
            Get
                Return _CutLengthPropertyNumberName
            End Get
            Set(value As String)
                _CutLengthPropertyNumberName = value
            End Set
        End Property

        <Description("Name of custom property of UOM value for total cut length of SheetMetal (requires flat part), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        <Category("SheetMetalExtraOptions")>
        Public Property CutLengthPropertyUnitName As String
            Get
                Return _CutLengthPropertyUnitName
            End Get
            Set(value As String)
                _CutLengthPropertyUnitName = value
            End Set
        End Property

        ''' <summary>
        ''' Storing a new name does not touch CutVelocityFormula or CutTimeFormula. Both keep their
        ''' text until set on their own.
        ''' </summary>
        <Category("SheetMetalExtraOptions")>
        <Description("Name of variable cut velocity for SheetMetal (see CutVelocityFormula) . If empty: no variable is created, use '!xyz' if variable xyz will be deleted. ")>
        Public Property CutVelocityVariableName As String
            Get
                Return _CutVelocityVariableName
            End Get
            Set(value As String)
                _CutVelocityVariableName = value
            End Set
        End Property

        <Description("Name of published property of CutVelocityVariableName variable, if empty: no property is published")>
        <Category("SheetMetalExtraOptions")>
        Public Property CutVelocityPropertyName As String
            Get
                Return _CutVelocityPropertyName
            End Get
            Set(value As String)
                _CutVelocityPropertyName = value
            End Set
        End Property

        ''' <summary>
        ''' The formula is kept as plain text with no syntax check here, so an invalid expression is
        ''' stored just like a valid one.
        ''' </summary>
        <Description("Formula to be used to get the cut velocity from other variables (Ex. Materialstärke * 5.8)")>
        <Category("SheetMetalExtraOptions")>
        Public Property CutVelocityFormula As String
            Get
                Return _CutVelocityFormula
            End Get
            Set(value As String)
                _CutVelocityFormula = value
            End Set
        End Property

        <Category("SheetMetalExtraOptions")>
        <Description("Name of custom property of number value for cut velocity of SheetMetal (requires defined variable name), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property CutVelocityPropertyNumberName As String
            Get
                Return _CutVelocityPropertyNumberName
            End Get
            Set(value As String)
                _CutVelocityPropertyNumberName = value
            End Set
        End Property

        <Category("SheetMetalExtraOptions")>
        <Description("Name of custom property of UOM value for cut velocity of SheetMetal (requires defined variable name), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property CutVelocityPropertyUnitName As String
            Get
                Return _CutVelocityPropertyUnitName
            End Get
            Set(value As String)
                _CutVelocityPropertyUnitName = value
            End Set
        End Property

        ''' <summary>
        ''' The cut time name is independent of CutTimeFormula. The formula sets how the value is
        ''' computed, and this sets the variable's name.
        ''' </summary>
        <Category("SheetMetalExtraOptions")>
        <Description("Name of variable cut time for SheetMetal (see CutTimeFormula). If empty: no variable is created, use '!xyz' if variable xyz will be deleted. ")>
        Public Property CutTimeVariableName As String
            Get
                Return _CutTimeVariableName
            End Get
            Set(value As String)
                _CutTimeVariableName = value
            End Set
        End Property

        <Category("SheetMetalExtraOptions")>
        <Description("Name of published property of CutTimeVariableName variable, if empty: no property is published")>
        Public Property CutTimePropertyName As String
            Get
                Return _CutTimePropertyName
            End Get
            Set(value As String)
                _CutTimePropertyName = value
            End Set
        End Property

        ''' <summary>
        ''' With the defaults, cut time is cut length divided by cut velocity. For example,
        ''' CutLength 2000 and CutVelocity 10 give 2000 / 10 = 200.
        ''' </summary>
        <Description("Formula to be used to get the cut time from other variables (Ex. CutLength / CutVelocity")>
        <Category("SheetMetalExtraOptions")>
        Public Property CutTimeFormula As String
            Get
                Return _CutTimeFormula
            End Get
            Set(value As String)
                _CutTimeFormula = value
            End Set
        End Property

        <Description("Name of custom property of number value for cut time of SheetMetal (requires defined variable name), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        <Category("SheetMetalExtraOptions")>
        Public Property CutTimePropertyNumberName As String
            Get
                Return _CutTimePropertyNumberName
            End Get
            Set(value As String)
                _CutTimePropertyNumberName = value
            End Set
        End Property

        <Description("Name of custom property of UOM value for cut time of SheetMetal (requires defined variable name), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        <Category("SheetMetalExtraOptions")>
        Public Property CutTimePropertyUnitName As String
            Get
                Return _CutTimePropertyUnitName
            End Get
            Set(value As String)
                _CutTimePropertyUnitName = value
            End Set
        End Property

        ''' <summary>
        ''' The description lists mm, cm and m, but the setter accepts whatever texts
        ''' HasEnumDescription finds for LengthUnits. The description text has to be kept in step
        ''' with that enum by hand.
        ''' </summary>
        <Category("SheetMetalOptions")>
        <Description("Unit for Sheet Metal thickness and bend radius properties, possible values: mm, cm or m ")>
        Public Property ThicknessUnit As String
            Get
                ' The getter never returns a value the setter rejected. It returns either the
                ' constructor's "mm" or a value that passed the check.
                Return _ThicknessUnit
            End Get
            Set(value As String)
                ' Declared but never assigned, so it passes the default value of LengthUnits. Its
                ' role here is to name the enum whose descriptions the unit is checked against.
                Dim lengthUnit As LengthUnits
                ' Only a unit text that HasEnumDescription accepts for LengthUnits is kept. Any
                ' other text is replaced by "mm" instead of raising an error, so a rejected value
                ' silently becomes "mm".
                If ExtensionsEnum.HasEnumDescription(lengthUnit, value) Then
                    ' Example: "cm" is kept only if HasEnumDescription accepts it for LengthUnits.
                    ' A text it rejects, such as "inch" when no LengthUnits description matches,
                    ' is stored as "mm".
                    _ThicknessUnit = value
                Else
                    _ThicknessUnit = "mm"
                End If
            End Set
        End Property

        ''' <summary>
        ''' The flag is stored as given. The FlatX and FlatY name settings below keep their values
        ''' whether this is True or False.
        ''' </summary>
        <Description("If True then publish variables Abwicklung_x_Schnittgröße und Abwicklung_y_Schnittgröße")>
        <Category("SheetMetalOptions")>
        Public Property EnableSheetMetalPublishFlatDimension As Boolean
            Get
                Return _EnableSheetMetalPublishFlatDimension
            End Get
            Set(value As Boolean)
                _EnableSheetMetalPublishFlatDimension = value
            End Set
        End Property

        ''' <summary>
        ''' The thickness published name has no paired variable-name property in this class, and the
        ''' setter stores it unchanged.
        ''' </summary>
        <Description("Name of published property of material thickness variable, if empty: no property is published")>
        <Category("SheetMetalOptions")>
        Public Property ThicknessPropertyName As String
            Get
                Return _ThicknessPropertyName
            End Get
            Set(value As String)
                _ThicknessPropertyName = value
            End Set
        End Property

        <Category("SheetMetalOptions")>
        <Description("Name of published property of bend radius variable, if empty: no property is published.")>
        Public Property BendRadiusPropertyName As String
            Get
                Return _BendRadiusPropertyName
            End Get
            Set(value As String)
                _BendRadiusPropertyName = value
            End Set
        End Property

        ''' <summary>
        ''' The thickness number and unit names share ThicknessUnit as their unit setting in the
        ''' sense of the ThicknessUnit description, but this setter does not read ThicknessUnit.
        ''' </summary>
        <Category("SheetMetalOptions")>
        <Description("Name of custom property for number value of material thickness, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property ThicknessPropertyNumberName As String
            Get
                Return _ThicknessPropertyNumberName
            End Get
            Set(value As String)
                _ThicknessPropertyNumberName = value
            End Set
        End Property

        <Category("SheetMetalOptions")>
        <Description("Name of custom property for UOM value of material thickness, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property ThicknessPropertyUnitName As String
            Get
                Return _ThicknessPropertyUnitName
            End Get
            Set(value As String)
                _ThicknessPropertyUnitName = value
            End Set
        End Property

        ''' <summary>
        ''' The setter writes only the bend radius number field. The thickness fields are separate.
        ''' </summary>
        <Category("SheetMetalOptions")>
        <Description("Name of custom property for number value of Material thickness, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property BendRadiusPropertyNumberName As String
            Get
                Return _BendRadiusPropertyNumberName
            End Get
            Set(value As String)
                _BendRadiusPropertyNumberName = value
            End Set
        End Property

        ''' <summary>
        ''' The bend radius unit name is stored independently of the bend radius number name above.
        ''' </summary>
        <Description("Name of custom property for UOM value of bend radius, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        <Category("SheetMetalOptions")>
        Public Property BendRadiusPropertyUnitName As String
            Get
                Return _BendRadiusPropertyUnitName
            End Get
            Set(value As String)
                _BendRadiusPropertyUnitName = value
            End Set
        End Property

        ''' <summary>
        ''' The X and Y names are separate fields, so setting one leaves the other at its
        ''' constructor default.
        ''' </summary>
        <Category("SheetMetalOptions")>
        <Description("Name of published property of Flat x length variable, if empty: no property is published.")>
        Public Property FlatXPropertyName As String
            Get
                Return _FlatXPropertyName
            End Get
            Set(value As String)
                _FlatXPropertyName = value
            End Set
        End Property

        <Description("Name of published property of Flat y length variable, if empty: no property is published.")>
        <Category("SheetMetalOptions")>
        Public Property FlatYPropertyName As String
            Get
                Return _FlatYPropertyName
            End Get
            Set(value As String)
                _FlatYPropertyName = value
            End Set
        End Property

        ''' <summary>
        ''' Flat X has a number name but no unit name in this class.
        ''' </summary>
        <Description("Name of custom property for number value of Flat x length, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        <Category("SheetMetalOptions")>
        Public Property FlatXPropertyNumberName As String
            Get
                Return _FlatXPropertyNumberName
            End Get
            Set(value As String)
                _FlatXPropertyNumberName = value
            End Set
        End Property

        <Category("SheetMetalOptions")>
        <Description("Name of custom property for number value of Flat y length, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property FlatYPropertyNumberName As String
            Get
                Return _FlatYPropertyNumberName
            End Get
            Set(value As String)
                _FlatYPropertyNumberName = value
            End Set
        End Property

        ''' <summary>
        ''' The flag is stored as given. The constructor starts it False.
        ''' </summary>
        <Description("If True, show a dialog to ask for assembly recalculation.")>
        <Category("AssemblyOptions")>
        Public Property RecalculationDialog As Boolean
            Get
                Return _RecalculationDialog
            End Get
            Set(value As Boolean)
                _RecalculationDialog = value
            End Set
        End Property

        ''' <summary>
        ''' The mass sum is the only assembly sum switched on by default. Setting False turns it
        ''' off, and SumVolumeMode is not affected.
        ''' </summary>
        <Category("AssemblyOptions")>
        <Description("If True, set property for assembly sum of mass.")>
        Public Property SumMassMode As Boolean
            Get
                Return _SumMassMode
            End Get
            Set(value As Boolean)
                _SumMassMode = value
            End Set
        End Property

        ''' <summary>
        ''' The volume sum is independent of the mass sum. Both, either or neither may be True.
        ''' </summary>
        <Description("If True, set property for assembly sum of volume.")>
        <Category("AssemblyOptions")>
        Public Property SumVolumeMode As Boolean
            Get
                Return _SumVolumeMode
            End Get
            Set(value As Boolean)
                _SumVolumeMode = value
            End Set
        End Property

        ''' <summary>
        ''' The description names four values, but the setter accepts any named member of
        ''' AsmSumSurfaceMode. A member added to the enum is therefore accepted without any change
        ''' here.
        ''' </summary>
        <Category("AssemblyOptions")>
        <Description("Set property for sum of surface of parts and/or sheet metals." & vbCrLf & "Possible values: NoSurfaceSum, SurfaceSumPSM, SurfaceSumPAR or SurfaceSumAll." & vbCrLf & "Sum of sub assemblies is saved in variable, see 'PhysicalOptions / SurfaceVariableName' (must be defined).")>
        Public Property SumSurfaceMode As AsmSumSurfaceMode
            Get
                Return _SumSurfaceMode
            End Get
            Set(value As AsmSumSurfaceMode)
                ' Enum.IsDefined accepts only values that match a named member. An integer cast to
                ' AsmSumSurfaceMode with no named member is stored as NoSurfaceSum instead of
                ' being kept or raising an error.
                If [Enum].IsDefined(GetType(AsmSumSurfaceMode), value) Then
                    ' A combined or cast value is accepted only when it equals a named member.
                    ' CType of an integer that matches no member ends up as NoSurfaceSum.
                    _SumSurfaceMode = value
                Else
                    _SumSurfaceMode = AsmSumSurfaceMode.NoSurfaceSum
                End If
            End Set
        End Property

        ''' <summary>
        ''' The description lists NoErrors, OnlyFirstError and AllErrors. The setter's check follows
        ''' the enum's named members, not this text.
        ''' </summary>
        <Description("Error mode for sum calculations: possible values NoErrors OnlyFirstError or AllErrors.")>
        <Category("AssemblyOptions")>
        Public Property SumErrorMode As AsmSumErrorMode
            Get
                Return _SumErrorMode
            End Get
            Set(value As AsmSumErrorMode)
                ' Same guard as SumSurfaceMode. An AsmSumErrorMode value with no named member is
                ' replaced by OnlyFirstError, which is also the constructor default.
                If [Enum].IsDefined(GetType(AsmSumErrorMode), value) Then
                    ' Example: assigning AllErrors keeps AllErrors, while a cast integer with no
                    ' named member is stored as OnlyFirstError.
                    _SumErrorMode = value
                Else
                    _SumErrorMode = AsmSumErrorMode.OnlyFirstError
                End If
            End Set
        End Property

        ''' <summary>
        ''' The name is stored without checks. Empty or Nothing is stored like any other text, and
        ''' SkipRecalculateParPropValue is left as it was.
        ''' </summary>
        <Category("AssemblyOptions")>
        <Description("Skip PAR or PSM elements with this property (value see 'SkipRecalculateParPropValue').")>
        Public Property SkipRecalculateParProp As String
            Get
                Return _SkipRecalculateParProp
            End Get
            Set(value As String)
                _SkipRecalculateParProp = value
            End Set
        End Property

        ''' <summary>
        ''' The value is stored without reference to SkipRecalculateParProp. The pairing described
        ''' in the constructor is kept only by setting both.
        ''' </summary>
        <Category("AssemblyOptions")>
        <Description("Skip PAR or PSM elements with this property value (property name see 'SkipRecalculateParProp').")>
        Public Property SkipRecalculateParPropValue As String
            Get
                Return _SkipRecalculateParPropValue
            End Get
            Set(value As String)
                _SkipRecalculateParPropValue = value
            End Set
        End Property

        ''' <summary>
        ''' This variable name is separate from the two main scale property names below, though its
        ''' default matches DraftMainScalePropertyName.
        ''' </summary>
        <Description("Name of variable for main scale (scale of first drawing view).")>
        <Category("DraftOptions")>
        Public Property DraftMainScaleVariableName As String
            Get
                Return _DraftMainScaleVariableName
            End Get
            Set(value As String)
                _DraftMainScaleVariableName = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the physical and sheet metal options, this description gives no empty or '!'
        ''' rule. The setter stores the value exactly as given, just as the others do.
        ''' </summary>
        <Category("DraftOptions")>
        <Description("Name of custom property for main scale number.")>
        Public Property DraftMainScalePropertyNumName As String
            Get
                Return _DraftMainScalePropertyNumName
            End Get
            Set(value As String)
                _DraftMainScalePropertyNumName = value
            End Set
        End Property

        ''' <summary>
        ''' The text and number property names for the main scale are separate fields. Setting one
        ''' leaves the other unchanged.
        ''' </summary>
        <Description("Name of custom property for main scale text (e.g. 1:5).")>
        <Category("DraftOptions")>
        Public Property DraftMainScalePropertyName As String
            Get
                Return _DraftMainScalePropertyName
            End Get
            Set(value As String)
                _DraftMainScalePropertyName = value
            End Set
        End Property

        ''' <summary>
        ''' The sheet size name is stored as given and is independent of the other draft settings.
        ''' </summary>
        <Category("DraftOptions")>
        <Description("Name of custom property for sheet size name (A1, A4, Legal ...).")>
        Public Property DraftSheetSizePropertyName As String
            Get
                Return _DraftSheetSizePropertyName
            End Get
            Set(value As String)
                _DraftSheetSizePropertyName = value
            End Set
        End Property

        ''' <summary>
        ''' The sheet count name is stored as given. Its constructor default is "SheetCount".
        ''' </summary>
        <Description("Name of custom property for the number of drawing sheets.")>
        <Category("DraftOptions")>
        Public Property DraftSheetCountPropertyName As String
            Get
                Return _DraftSheetCountPropertyName
            End Get
            Set(value As String)
                _DraftSheetCountPropertyName = value
            End Set
        End Property

        ''' <summary>
        ''' The scale list name is the last draft setting. Like the others, its setter only stores
        ''' the string.
        ''' </summary>
        <Category("DraftOptions")>
        <Description("Name of custom property for scale list, e.g. '1:5 (1:1 ; 5:1)'")>
        Public Property DraftScaleListPropertyName As String
            Get
                Return _DraftScaleListPropertyName
            End Get
            Set(value As String)
                _DraftScaleListPropertyName = value
            End Set
        End Property

    End Class
End Namespace
