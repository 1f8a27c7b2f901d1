' Holds the user-editable settings that decide under which names physical, sheet-metal, assembly
' and drawing values are published as variables and custom properties. Each setting is a property
' whose initializer or backing field gives its default. Its Category and Description attributes
' from System.ComponentModel group and label it in a property-grid style editor. A quantity is
' described by up to four names: a variable, a published property of that variable, and custom
' properties for its number and its unit. Three setters guard their input: the thickness unit and
' the two assembly-sum modes fall back to a fixed default when given an unrecognised value, while
' the boolean setters store whatever they receive. The enum types used come from
' ToolOptionsValues.
Imports System
Imports System.ComponentModel

Namespace PropPublisher
    ''' <summary>
    ''' This class defines all values which are used for the global preferences.
    ''' </summary>
    <DefaultPropertyAttribute("DataSourceForGeneralData"),
    DisplayName("Preferences Model"),
    Category("VALRETIAToolGlobalPreferences")>
    Public Class ToolGlobalPropertiesModel


#Region "PhysicalOptions"

        ''' <summary>
        ''' Property initializers run as part of construction, so each new instance starts with the
        ''' defaults written on the properties and private fields below; nothing else is set here.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Unlike Surface, Mass and Volume have no variable-name setting here; only the published
        ''' name and the number and unit custom-property names can be changed.
        ''' </summary>
        <Category("PhysicalOptions"),
        Description("Name of published property of Mass variable, if empty: no property is published.")>
        Public Property MassPropertyName() As String = "Mass"

        ''' <summary>
        ''' The '!' prefix turns the setting from a name to create into a name to remove, so setting
        ''' this to '!MassNumber' deletes an existing MassNumber property instead of writing one.
        ''' </summary>
        <Category("PhysicalOptions"),
         Description("Name of custom property for number value of Mass, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property MassPropertyNumberName() As String = "MassNumber"

        <Category("PhysicalOptions"),
         Description("Name of custom property for UOM value of Mass, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property MassPropertyUnitName As String = "MassUnit"

        <Category("PhysicalOptions"),
         Description("Name of published property of Volume variable, if empty: no property is published.")>
        Public Property VolumePropertyName() As String = "Volume"

        <Category("PhysicalOptions"),
         Description("Name of custom property for number value of Volume, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property VolumePropertyNumberName() As String = "VolumeNumber"

        <Category("PhysicalOptions"),
         Description("Name of custom property for UOM value of Volume, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property VolumePropertyUnitName() As String = "VolumeUnit"

        ''' <summary>
        ''' SumSurfaceMode's description says assembly surface sums are stored in the variable named
        ''' here, so this name has to stay defined whenever SumSurfaceMode is anything but
        ''' NoSurfaceSum.
        ''' </summary>
        <Category("PhysicalOptions"),
         Description("Name of variable for Surface, use only if Assembly Sum of Surface is desired! Use '!xyz' to delete variable xyz (only ASM).")>
        Public Property SurfaceVariableName() As String = "Surface"

        <Category("PhysicalOptions"),
         Description("Name of published property of Surface variable, if empty: no property is published.")>
        Public Property SurfacePropertyName() As String = "Surface"

        <Category("PhysicalOptions"),
         Description("Name of custom property for number value of Surface, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property SurfacePropertyNumberName() As String = "SurfaceNumber"

        <Category("PhysicalOptions"),
         Description("Name of custom property for UOM value of Surface, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property SurfacePropertyUnitName() As String = "SurfaceUnit"

        ''' <summary>
        ''' These SheetMetalExtraOptions properties sit inside the PhysicalOptions region; the
        ''' Category attribute, not the #Region, decides where they are grouped in the editor,
        ''' because regions only affect source-code folding.
        ''' </summary>
        <Category("SheetMetalExtraOptions"),
        Description("Name of variable for Number of SheetMetal bends. If empty: no variable is created, use '!xyz' to delete variable xyz. ")>
        Public Property BendsVariableName() As String = "Bends"

        ''' <summary>
        ''' Bends has no unit-name setting; only the variable, published-property and number names
        ''' exist for it.
        ''' </summary>
        <Category("SheetMetalExtraOptions"),
         Description("Name of published property of BendsVariableName variable, if empty: no property is published")>
        Public Property BendsPropertyName() As String = "Bends"

        <Category("SheetMetalExtraOptions"),
         Description("Name of custom property for number value of SheetMetal bends, if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property BendsPropertyNumberName() As String = "BendsNumber"

       <Category("SheetMetalExtraOptions"),
       Description("Name of variable for maximal bend length of SheetMetal (requires flat part). If empty: no variable is created, use '!xyz' to delete variable xyz. ")>
        Public Property MaxBendLengthVariableName() As String = "MaxBendLength"

       <Category("SheetMetalExtraOptions"),
        Description("Name of published property of MaxBendLengthVariableName variable, if empty: no property is published")>
        Public Property MaxBendLengthPropertyName() As String = "MaxBendLength"

        <Category("SheetMetalExtraOptions"),
         Description("Name of custom property for number value for maximal bend length of SheetMetal (requires flat part), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property MaxBendLengthPropertyNumberName() As String = "MaxBendLengthNumber"

        <Category("SheetMetalExtraOptions"),
         Description("Name of custom property for UOM value  for maximal bend length of SheetMetal (requires flat part), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property MaxBendLengthPropertyUnitName() As String = "MaxBendLengthUnit"

        <Category("SheetMetalExtraOptions"),
         Description("Name of variable for total cut length of SheetMetal (requires flat part) . If empty: no variable is created, use '!xyz' to delete variable xyz ")>
        Public Property CutLengthVariableName() As String = "CutLength"

        <Category("SheetMetalExtraOptions"),
         Description("Name of published property of CutLengthVariableName variable, if empty: no property is published")>
        Public Property CutLengthPropertyName() As String = "CutLength"

        <Category("SheetMetalExtraOptions"),
         Description("Name of custom property of number value for  total cut length of SheetMetal (requires flat part), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property CutLengthPropertyNumberName() As String = "CutLengthNumber"

        <Category("SheetMetalExtraOptions"),
         Description("Name of custom property of UOM value for total cut length of SheetMetal (requires flat part), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property CutLengthPropertyUnitName() As String = "CutLengthUnit"

        ''' <summary>
        ''' CutVelocity and CutTime are the only quantities here with a formula setting; according
        ''' to their descriptions, their variables are derived from CutVelocityFormula and
        ''' CutTimeFormula rather than read directly.
        ''' </summary>
        <Category("SheetMetalExtraOptions"),
         Description("Name of variable cut velocity for SheetMetal (see CutVelocityFormula) . If empty: no variable is created, use '!xyz' if variable xyz will be deleted. ")>
        Public Property CutVelocityVariableName() As String = "CutVelocity"

        <Category("SheetMetalExtraOptions"),
         Description("Name of published property of CutVelocityVariableName variable, if empty: no property is published")>
        Public Property CutVelocityPropertyName() As String = "CutVelocity"

        ''' <summary>
        ''' The formula is plain text that refers to other variables by name; with the default, a
        ''' Materialstärke value of 2 gives 2 * 5.8 = 11.6. Nothing in this class checks that the
        ''' named variable exists.
        ''' </summary>
        <Category("SheetMetalExtraOptions"),
         Description("Formula to be used to get the cut velocity from other variables (Ex. Materialstärke * 5.8)")>
        Public Property CutVelocityFormula() As String = "Materialstärke * 5.8"

        <Category("SheetMetalExtraOptions"),
         Description("Name of custom property of number value for cut velocity of SheetMetal (requires defined variable name), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property CutVelocityPropertyNumberName() As String = "CutVelocityNumber"

        <Category("SheetMetalExtraOptions"),
         Description("Name of custom property of UOM value for cut velocity of SheetMetal (requires defined variable name), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property CutVelocityPropertyUnitName() As String = "CutVelocityUnit"

        <Category("SheetMetalExtraOptions"),
         Description("Name of variable cut time for SheetMetal (see CutTimeFormula). If empty: no variable is created, use '!xyz' if variable xyz will be deleted. ")>
        Public Property CutTimeVariableName() As String = "CutTime"

        <Category("SheetMetalExtraOptions"),
         Description("Name of published property of CutTimeVariableName variable, if empty: no property is published")>
        Public Property CutTimePropertyName() As String = "CutTime"

        ''' <summary>
        ''' The default text uses the default names of CutLengthVariableName and
        ''' CutVelocityVariableName, e.g. 580 / 11.6 = 50. Renaming either variable does not change
        ''' this string, so the formula has to be edited to match.
        ''' </summary>
        <Category("SheetMetalExtraOptions"),
         Description("Formula to be used to get the cut time from other variables (Ex. CutLength / CutVelocity")>
        Public Property CutTimeFormula() As String = "CutLength / CutVelocity"

        <Category("SheetMetalExtraOptions"),
         Description("Name of custom property of number value for cut time of SheetMetal (requires defined variable name), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property CutTimePropertyNumberName() As String = "CutTimeNumber"

        <Category("SheetMetalExtraOptions"),
         Description("Name of custom property of UOM value for cut time of SheetMetal (requires defined variable name), if empty: no property is created, use = '!xyz' to delete property 'xyz'")>
        Public Property CutTimePropertyUnitName() As String = "CutTimeUnit"

#End Region

#Region "SheetMetalOptions"

        ''' <summary>
        ''' Backing field starts as "mm", which is also the value the setter falls back to.
        ''' </summary>
        Private _ThicknessUnit As String = "mm"
        <Category("SheetMetalOptions"),
         Description("Unit for Sheet Metal thickness and bend radius properties, possible values: mm, cm or m ")>
        Public Property ThicknessUnit() As String
            Get
                ' Returns "mm" until the setter has accepted another value.
                Return _ThicknessUnit
            End Get
            Set(ByVal value As String)
                ' unit is never assigned, so it holds the enum's zero member, mm. It serves only
                ' as the receiver for HasEnumDescription, an extension call on the LengthUnits
                ' type, whose Description texts are mm, cm and m.
                Dim unit As ToolOptionsValues.LengthUnits
                ' When the check returns False, the incoming value is discarded and "mm" is stored
                ' instead. The setter therefore never throws for a bad unit, and the getter always
                ' returns either an accepted string or "mm".
                If unit.HasEnumDescription(value) Then
                    _ThicknessUnit = value
                Else
                    _ThicknessUnit = "mm"
                End If
            End Set
        End Property

        ''' <summary>
        ''' Plain flag, off by default; the setter stores any value unchanged.
        ''' </summary>
        Private _EnableSheetMetalPublishFlatDimension As Boolean = False
        <Category("SheetMetalOptions"),
         Description("If True then publish variables Abwicklung_x_Schnittgröße und Abwicklung_y_Schnittgröße")>
        Public Property EnableSheetMetalPublishFlatDimension() As Boolean
            Get
                Return _EnableSheetMetalPublishFlatDimension
            End Get
            Set(ByVal value As Boolean)
                _EnableSheetMetalPublishFlatDimension = value
            End Set
        End Property

        ''' <summary>
        ''' Per the ThicknessUnit description, thickness and bend radius values are expressed in the
        ''' unit chosen there.
        ''' </summary>
        <Category("SheetMetalOptions"),
        Description("Name of published property of material thickness variable, if empty: no property is published")>
        Public Property ThicknessPropertyName() As String = "Thickness"

        <Category("SheetMetalOptions"),
         Description("Name of published property of bend radius variable, if empty: no property is published.")>
        Public Property BendRadiusPropertyName() As String = "BendRadius"

        ''' <summary>
        ''' Thickness and bend radius have no variable-name setting here, only published-property
        ''' names and number and unit custom-property names.
        ''' </summary>
        <Category("SheetMetalOptions"),
         Description("Name of custom property for number value of material thickness, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property ThicknessPropertyNumberName() As String = "ThicknessNumber"

        <Category("SheetMetalOptions"),
         Description("Name of custom property for UOM value of material thickness, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property ThicknessPropertyUnitName() As String = "ThicknessUnit"

        <Category("SheetMetalOptions"),
         Description("Name of custom property for number value of Material thickness, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property BendRadiusPropertyNumberName() As String = "BendRadiusNumber"

        <Category("SheetMetalOptions"),
         Description("Name of custom property for UOM value of bend radius, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property BendRadiusPropertyUnitName() As String = "BendRadiusUnit"

        ''' <summary>
        ''' FlatX and FlatY have only a published name and a number name; no unit-name setting
        ''' exists for them.
        ''' </summary>
        <Category("SheetMetalOptions"),
        Description("Name of published property of Flat x length variable, if empty: no property is published.")>
        Public Property FlatXPropertyName() As String = "FlatX"

        <Category("SheetMetalOptions"),
         Description("Name of published property of Flat y length variable, if empty: no property is published.")>
        Public Property FlatYPropertyName() As String = "FlatY"

        <Category("SheetMetalOptions"),
         Description("Name of custom property for number value of Flat x length, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property FlatXPropertyNumberName() As String = "FlatXNumber"

        <Category("SheetMetalOptions"),
         Description("Name of custom property for number value of Flat y length, if empty: no property is created, use = '!xyz' to delete property 'xyz'.")>
        Public Property FlatYPropertyNumberName() As String = "FLatYNumber"

#End Region

#Region "AssemblyOptions"

        ''' <summary>
        ''' Starts as NoSurfaceSum, the same member the setter uses as its fallback.
        ''' </summary>
        Private _SumSurfaceMode As ToolOptionsValues.AsmSumSurfaceMode = ToolOptionsValues.AsmSumSurfaceMode.NoSurfaceSum
        <Category("AssemblyOptions"),
         Description("Set property for sum of surface of parts and/or sheet metals." & vbCrLf &
                     "Possible values: NoSurfaceSum, SurfaceSumPSM, SurfaceSumPAR or SurfaceSumAll." & vbCrLf &
                     "Sum of sub assemblies is saved in variable, see 'PhysicalOptions / SurfaceVariableName' (must be defined).")>
        Public Property SumSurfaceMode() As ToolOptionsValues.AsmSumSurfaceMode
            Get
                Return _SumSurfaceMode
            End Get
            Set(ByVal Value As ToolOptionsValues.AsmSumSurfaceMode)
                ' Enum.IsDefined tests whether the numeric value matches a named member. An enum
                ' property can receive any integer through a cast; for example, CType(9,
                ' AsmSumSurfaceMode) is not defined (the members run from 0 to 5) and is replaced
                ' by NoSurfaceSum.
                If [Enum].IsDefined(GetType(ToolOptionsValues.AsmSumSurfaceMode), Value) Then
                    _SumSurfaceMode = Value
                Else
                    _SumSurfaceMode = ToolOptionsValues.AsmSumSurfaceMode.NoSurfaceSum
                End If
            End Set
        End Property

        ''' <summary>
        ''' OnlyFirstError is both the initial value and the fallback, whereas SumSurfaceMode
        ''' defaults to its first member.
        ''' </summary>
        Private _SumErrorMode As ToolOptionsValues.AsmSumErrorMode = ToolOptionsValues.AsmSumErrorMode.OnlyFirstError
        <Category("AssemblyOptions"),
         Description("Error mode for sum calculations: possible values NoErrors OnlyFirstError or AllErrors.")>
        Public Property SumErrorMode() As ToolOptionsValues.AsmSumErrorMode
            Get
                Return _SumErrorMode
            End Get
            Set(ByVal Value As ToolOptionsValues.AsmSumErrorMode)
                ' Members run from 0 to 2, so a cast value of 3 fails this check and
                ' OnlyFirstError is stored. That fallback is not the zero member NoErrors.
                If [Enum].IsDefined(GetType(ToolOptionsValues.AsmSumErrorMode), Value) Then
                    _SumErrorMode = Value
                Else
                    _SumErrorMode = ToolOptionsValues.AsmSumErrorMode.OnlyFirstError
                End If
            End Set
        End Property

        ''' <summary>
        ''' Off by default; the setter stores the flag unchanged with no validation.
        ''' </summary>
        Private _RecalculationDialog As Boolean = False
        <Category("AssemblyOptions"),
         Description("If True, show a dialog to ask for assembly recalculation.")>
        Public Property RecalculationDialog() As Boolean
            Get
                Return _RecalculationDialog
            End Get
            Set(ByVal Value As Boolean)
                _RecalculationDialog = Value
            End Set
        End Property
        ''' <summary>
        ''' Mass summing is the only assembly sum switched on by default; volume starts off and
        ''' surface starts at NoSurfaceSum.
        ''' </summary>
        Private _SumMassMode As Boolean = True
        <Category("AssemblyOptions"),
         Description("If True, set property for assembly sum of mass.")>
        Public Property SumMassMode() As Boolean
            Get
                Return _SumMassMode
            End Get
            Set(ByVal Value As Boolean)
                _SumMassMode = Value
            End Set
        End Property
        Private _SumVolumeMode As Boolean = False
        <Category("AssemblyOptions"),
         Description("If True, set property for assembly sum of volume.")>
        Public Property SumVolumeMode() As Boolean
            Get
                Return _SumVolumeMode
            End Get
            Set(ByVal Value As Boolean)
                _SumVolumeMode = Value
            End Set
        End Property

        ''' <summary>
        ''' Works together with SkipRecalculateParPropValue. According to the two descriptions, an
        ''' element is skipped when it carries the property named here with the value given there.
        ''' </summary>
        <Category("AssemblyOptions"),
         Description("Skip PAR or PSM elements with this property (value see 'SkipRecalculateParPropValue').")>
        Public Property SkipRecalculateParProp() As String = "Teamcenter-Elementtyp"

        <Category("AssemblyOptions"),
         Description("Skip PAR or PSM elements with this property value (property name see 'SkipRecalculateParProp').")>
        Public Property SkipRecalculateParPropValue() As String = "Standard"


#End Region

#Region "DraftOptions"

        ''' <summary>
        ''' According to its description, the main scale is taken from the first drawing view.
        ''' </summary>
        <Category("DraftOptions"),
           Description("Name of variable for main scale (scale of first drawing view).")>
        Public Property DraftMainScaleVariableName() As String = "MainScale"

        ''' <summary>
        ''' The default is a single space character, unlike the readable defaults of the
        ''' neighbouring draft names.
        ''' </summary>
        <Category("DraftOptions"),
         Description("Name of custom property for main scale number.")>
        Public Property DraftMainScalePropertyNumName() As String = " "

        <Category("DraftOptions"),
         Description("Name of custom property for main scale text (e.g. 1:5).")>
        Public Property DraftMainScalePropertyName() As String = "MainScale"

        <Category("DraftOptions"),
         Description("Name of custom property for sheet size name (A1, A4, Legal ...).")>
        Public Property DraftSheetSizePropertyName() As String = "SheetSize"

        <Category("DraftOptions"),
         Description("Name of custom property for the number of drawing sheets.")>
        Public Property DraftSheetCountPropertyName() As String = "SheetCount"

        <Category("DraftOptions"),
         Description("Name of custom property for scale list, e.g. '1:5 (1:1 ; 5:1)'")>
        Public Property DraftScaleListPropertyName() As String = "ScaleList"

#End Region

    End Class
End Namespace
