' Holds option value types as nested enums: two modes with fixed integer values, and unit choices
' whose Description attributes carry each unit's display label.
Option Strict On
Option Explicit On 
Option Infer Off

Imports System.ComponentModel

Namespace AdvPropPublish
Public Class ToolOptionsValues

    ''' <summary>
    ''' Values are set explicitly, so each member's underlying integer stays fixed even if members
    ''' are reordered.
    ''' </summary>
    Public Enum AsmSumSurfaceMode
        NoSurfaceSum = 0
        SurfaceSumPSM = 1
        SurfaceSumPAR = 2
        SurfaceSumAll = 3
    End Enum

    Public Enum AsmSumErrorMode
        NoErrors = -1
        OnlyFirstError = 0
        AllErrors = 1
    End Enum

    ''' <summary>
    ''' Unit enums set no explicit values, so members number from 0 in declaration order, and
    ''' reordering them changes their integers.
    ''' </summary>
    Public Enum VolumeUnits
        <Description("mm^3")> mm3
        <Description("cm^3")> cm3
        <Description("dm^3")> dm3
        <Description("m^3")> m3
    End Enum

    Public Enum VelocityUnits
        <Description("mm/s")> mm_s
        <Description("mm/min")> mm_min
        <Description("m/s")> m_s
        <Description("m/min")> m_min
    End Enum

    Public Enum LengthUnits
        <Description("mm")> mm
        <Description("cm")> cm
        <Description("m")> m
    End Enum

    Public Enum MassUnits
        <Description("kg")> kg
        <Description("g")> g
    End Enum

    Public Enum TimeUnits
        <Description("s")> s
        <Description("min")> min
    End Enum

    Public Enum SurfaceUnits
        <Description("mm^2")> mm2
        <Description("cm^2")> cm2
        <Description("m^2")> m2
    End Enum

End Class
End Namespace
