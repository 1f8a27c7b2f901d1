Imports System.IO
Imports System.Xml.Serialization
Imports VALRETIA.SETool.Tool11
Imports Xunit

''' <summary>
''' The preferences are checked by serializing them to XML with XmlSerializer and reading them back.
''' </summary>
Public Class Tool11PreferencesTests
    <Fact>
    Public Sub DefaultsWriteAndReadBackAsXml()
        Dim prefs As New ToolGlobalPreferences()
        Assert.Equal(ToolGlobalPreferences.GeneralDataSource.Interactive, prefs.DataSourceForGeneralData)
        ' A new object holds six default start points.
        Assert.Equal(6, prefs.StartPos.Count)
        prefs.DataSourceForGeneralData = ToolGlobalPreferences.GeneralDataSource.Model
        prefs.GroupName = "Symbols"
        prefs.ListSurfaceRoughness = New List(Of String) From {"Rz 4"}
        ' LookupByPaperSize returns the list's own entry, so setting StartX here changes the
        ' preferences themselves.
        prefs.StartPos.LookupByPaperSize(ToolGlobalPreferences.PaperSize.IsoA3Wide).StartX = 0.3

        Dim serializer As New XmlSerializer(GetType(ToolGlobalPreferences))
        Dim writer As New StringWriter()
        serializer.Serialize(writer, prefs)
        Dim back = CType(serializer.Deserialize(New StringReader(writer.ToString())), ToolGlobalPreferences)

        ' The serialized root element is named SymbColectionProperties1, not after the class, so
        ' stored files depend on that name.
        Assert.Contains("<SymbColectionProperties1", writer.ToString())
        Assert.Equal(ToolGlobalPreferences.GeneralDataSource.Model, back.DataSourceForGeneralData)
        Assert.Equal("Symbols", back.GroupName)
        Assert.Contains("Rz 4", back.ListSurfaceRoughness)
        Assert.Contains(back.StartPos, Function(p) p.SizeName = ToolGlobalPreferences.PaperSize.IsoA3Wide AndAlso p.StartX = 0.3)
        ' IsoB4Tall has no default entry, so the lookup still gives Nothing after the round trip.
        Assert.Null(back.StartPos.LookupByPaperSize(ToolGlobalPreferences.PaperSize.IsoB4Tall))
    End Sub

    <Fact>
    Public Sub StartPointNamesItsPaperSize()
        Dim point As New ToolGlobalPreferences.PaperSizeStartPoint With {.SizeName = ToolGlobalPreferences.PaperSize.IsoA4Tall, .StartX = 0, .StartY = 0.1}
        ' The expected text is built with String.Format, so its number format follows the current
        ' culture just as ToString does.
        Assert.Equal(String.Format("igIsoA4Tall: x={0}, y={1}", 0.0, 0.1), point.ToString())
    End Sub

    <Fact>
    Public Sub UpgradeTakesOverThePreviousVersion()
        Dim old As New ToolGlobalPreferences0 With {.GroupName = "Old", .DoCommas = True, .Gap1 = 0.002,
            .ListProductionMethod = New List(Of String) From {"gefräst"}, .PosX_A4_L = 0.05, .PosY_A4_L = 0.02, .PosX_A0 = 1.0}
        Dim prefs As New ToolGlobalPreferences()
        ' IsoA1Wide is removed before the upgrade. The count of 5 below shows that the upgrade
        ' does not add back a missing entry.
        prefs.StartPos.RemoveAll(Function(p) p.SizeName = ToolGlobalPreferences.PaperSize.IsoA1Wide)
        prefs.UpgradeFromPreviousVersion(old)
        Assert.Equal(1, prefs.FilePrefsVersion)
        Assert.Equal("Old", prefs.GroupName)
        Assert.True(prefs.DoCommas)
        Assert.Equal(0.002, prefs.Gap1)
        ' The upgrade hands over the list instance itself, not a copy.
        Assert.Same(old.ListProductionMethod, prefs.ListProductionMethod)
        Dim a4 = prefs.StartPos.LookupByPaperSize(ToolGlobalPreferences.PaperSize.IsoA4Wide)
        Assert.Equal(0.05, a4.StartX)
        Assert.Equal(0.02, a4.StartY)
        Assert.Equal(1.0, prefs.StartPos.LookupByPaperSize(ToolGlobalPreferences.PaperSize.IsoA0Wide).StartX)
        Assert.Equal(5, prefs.StartPos.Count)

        Dim serializer As New XmlSerializer(GetType(ToolGlobalPreferences))
        Dim writer As New StringWriter()
        serializer.Serialize(writer, prefs)
        ' FilePrefsVersion, set to 1 by the upgrade, survives serialization.
        Assert.Equal(1, CType(serializer.Deserialize(New StringReader(writer.ToString())), ToolGlobalPreferences).FilePrefsVersion)
    End Sub
End Class
