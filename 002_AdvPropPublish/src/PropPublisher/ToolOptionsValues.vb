Imports System
Imports System.ComponentModel


Namespace PropPublisher
    ''' <summary>
    ''' This class defines all values which are used for the Options Dialog.
    ''' If you are going to subclass and extend the Dialog you
    ''' can implement its own Values class.
    ''' </summary>
    Public Class ToolOptionsValues

        ''' <summary>
        ''' Each Description text equals its member name. SumSurfaceMode falls back to NoSurfaceSum
        ''' for any value outside this list.
        ''' </summary>
        Public Enum AsmSumSurfaceMode
            <Description("NoSurfaceSum")>
            NoSurfaceSum
            <Description("SurfaceSumPSM")>
            SurfaceSumPSM
            <Description("SurfaceSumPAR")>
            SurfaceSumPAR
            <Description("SurfaceSumAll")>
            SurfaceSumAll
            <Description("SurfaceSumTreeParts")>
            SurfaceSumTreeParts
            <Description("SurfaceSumTreeAll")>
            SurfaceSumTreeAll
        End Enum

        ''' <summary>
        ''' OnlyFirstError is both the default and the fallback for undefined values in
        ''' SumErrorMode.
        ''' </summary>
        Public Enum AsmSumErrorMode
            <Description("NoErrors")>
            NoErrors
            <Description("OnlyFirstError")>
            OnlyFirstError
            <Description("AllErrors")>
            AllErrors
        End Enum

        ''' <summary>
        ''' ThicknessUnit checks its text against this type and stores "mm" when the check fails.
        ''' </summary>
        Public Enum LengthUnits
            <Description("mm")>
            mm
            <Description("cm")>
            cm
            <Description("m")>
            m
        End Enum

    End Class

End Namespace
