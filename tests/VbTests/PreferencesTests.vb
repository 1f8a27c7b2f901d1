Imports Xunit

''' <summary>
''' Both unit classes get the same checks. The loops go through Object, so the property calls bind
''' late and one loop body covers two unrelated types.
''' </summary>
Public Class PreferencesTests
    <Fact>
    Public Sub MainPreferencesDefaultsAndUnits()
        Dim adv As New AdvPropPublish.ToolGlobalPropertiesMain()
        Dim pub As New PropPublisher.ToolGlobalPropertiesMain()
        For Each prefs As Object In New Object() {adv, pub}
            Assert.True(prefs.EnablePhysical)
            Assert.True(prefs.SplitNumberAndUnit)
            Assert.Equal(6, prefs.RoundNumbers)
            ' The defaults are: physical properties on, number and unit split, 6 digits of
            ' rounding, and length in "m".
            Assert.Equal("m", prefs.LengthUnit)
            prefs.VolumeUnit = "cm^3"
            Assert.Equal("cm^3", prefs.VolumeUnit)
            prefs.MassUnit = "g"
            Assert.Equal("g", prefs.MassUnit)
        Next
    End Sub

    <Fact>
    Public Sub MainPreferencesUnitsNotNamedByTheEnumFallBack()
        For Each prefs As Object In New Object() {New AdvPropPublish.ToolGlobalPropertiesMain(), New PropPublisher.ToolGlobalPropertiesMain()}
            ' "mm" is accepted first. The invalid "inch" then resets the value to the default "m",
            ' rather than keeping "mm".
            prefs.LengthUnit = "mm"
            prefs.LengthUnit = "inch"
            Assert.Equal("m", prefs.LengthUnit)
            prefs.VolumeUnit = "mm3"
            ' "mm3" comes back as "mm^3", so the setter stores a different spelling than it was
            ' given.
            Assert.Equal("mm^3", prefs.VolumeUnit)
            prefs.TimeUnit = "h"
            ' Each property has its own fallback: an unknown time gives "s", and an area unit
            ' given a volume ("m^3") gives "mm^2".
            Assert.Equal("s", prefs.TimeUnit)
            prefs.VelocityUnit = "m/min"
            Assert.Equal("m/min", prefs.VelocityUnit)
            prefs.SurfaceUnit = "m^3"
            Assert.Equal("mm^2", prefs.SurfaceUnit)
        Next
    End Sub

    <Fact>
    Public Sub ModelPreferencesThicknessUnitAndSumModes()
        Dim adv As New AdvPropPublish.ToolGlobalPropertiesModel()
        ' ThicknessUnit starts as "mm" and falls back to "mm" for a value that is not a length,
        ' such as "kg" or "yard".
        Assert.Equal("mm", adv.ThicknessUnit)
        adv.ThicknessUnit = "cm"
        Assert.Equal("cm", adv.ThicknessUnit)
        adv.ThicknessUnit = "kg"
        Assert.Equal("mm", adv.ThicknessUnit)
        adv.SumSurfaceMode = AdvPropPublish.ToolOptionsValues.AsmSumSurfaceMode.SurfaceSumAll
        Assert.Equal(AdvPropPublish.ToolOptionsValues.AsmSumSurfaceMode.SurfaceSumAll, adv.SumSurfaceMode)
        ' Enum values outside the defined members (9 here, -1 below) fall back to NoSurfaceSum.
        ' Undefined error modes (5, 7) fall back to OnlyFirstError.
        adv.SumSurfaceMode = CType(9, AdvPropPublish.ToolOptionsValues.AsmSumSurfaceMode)
        Assert.Equal(AdvPropPublish.ToolOptionsValues.AsmSumSurfaceMode.NoSurfaceSum, adv.SumSurfaceMode)
        adv.SumErrorMode = CType(5, AdvPropPublish.ToolOptionsValues.AsmSumErrorMode)
        Assert.Equal(AdvPropPublish.ToolOptionsValues.AsmSumErrorMode.OnlyFirstError, adv.SumErrorMode)

        Dim pub As New PropPublisher.ToolGlobalPropertiesModel()
        Assert.Equal("mm", pub.ThicknessUnit)
        pub.ThicknessUnit = "m"
        Assert.Equal("m", pub.ThicknessUnit)
        pub.ThicknessUnit = "yard"
        Assert.Equal("mm", pub.ThicknessUnit)
        pub.SumSurfaceMode = PropPublisher.ToolOptionsValues.AsmSumSurfaceMode.SurfaceSumTreeAll
        Assert.Equal(PropPublisher.ToolOptionsValues.AsmSumSurfaceMode.SurfaceSumTreeAll, pub.SumSurfaceMode)
        pub.SumSurfaceMode = CType(-1, PropPublisher.ToolOptionsValues.AsmSumSurfaceMode)
        Assert.Equal(PropPublisher.ToolOptionsValues.AsmSumSurfaceMode.NoSurfaceSum, pub.SumSurfaceMode)
        pub.SumErrorMode = CType(7, PropPublisher.ToolOptionsValues.AsmSumErrorMode)
        Assert.Equal(PropPublisher.ToolOptionsValues.AsmSumErrorMode.OnlyFirstError, pub.SumErrorMode)
    End Sub
End Class
