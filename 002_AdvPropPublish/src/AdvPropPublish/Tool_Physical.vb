' Keeps the shared settings and state used while writing physical, sheet-metal, assembly and
' drawing properties into Solid Edge documents, plus a logging wrapper and helpers for part files
' that hold several bodies. GetToolConfiguration must run first: it stores the program options,
' copies the global flags and hands the same options to each calculation module.
' SetPropertiesAndVariablesDoc then dispatches on the document type, runs the enabled
' calculations, records the geometric version in the custom property "__PAP_Phys_Version" after a
' recalculation, and finishes with user properties and either the property dialog or property
' mapping. An active drawing sets a filename-keyed lock that stops parts and assemblies below it
' from being recalculated until UnlockSubstructureCalculation is called with the same document.
' Log_Helper keeps module name, level and indent in fields that carry over from one WriteLog call
' to the next.
Imports SolidEdgeFramework_VALRETIA
Imports SolidEdgePart_VALRETIA
Imports SolidEdgeGeometry_VALRETIA
Imports SolidEdgeFrameworkSupport_VALRETIA
Imports System.Collections.Generic
Imports System
Imports System.Runtime.InteropServices.Marshal
Imports System.Math
Imports AdvPropPublish

Namespace AdvPropPublish
    Module Tool_Commons

        Private logger As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

        ''' <summary>
        ''' Fixed names for the mass, volume and surface-area variables, so every module in this
        ''' namespace that uses them shares one spelling.
        ''' </summary>
        Public Const MASS_VAR_NAME As String = "Mass"
        Public Const VOLUME_VAR_NAME As String = "Volume"
        Public Const SURFACE_VAR_NAME As String = "Surface_Area"


        ''' <summary>
        ''' Fixed names for the material thickness, bend radius and flat-pattern cut-size variables
        ''' used by the sheet-metal side.
        ''' </summary>
        Public Const CONF_THICKNESS_SYS_NAME As String = "MaterialThickness"
        Public Const CONF_BENDRADIUS_SYS_NAME As String = "BendRadius"
        Public Const CONF_FLAT_X_VAR_SYS_NAME As String = "Flat_Pattern_Model_CutSizeX"
        Public Const CONF_FLAT_Y_VAR_SYS_NAME As String = "Flat_Pattern_Model_CutSizeY"

        ''' <summary>
        ''' Shared logger. It must be assigned before GetToolConfiguration runs, because that method
        ''' sets its level on its first lines.
        ''' </summary>
        Public g_Logging As Log_Helper

        ' Das Solid Edge Application Objekt
        ' geööfnete KOnfiguration
        Private _ProgOptions As MyProgramOptions
        Public g_SEApp As SolidEdgeFramework_VALRETIA.Application

        ''' <summary>
        ''' Both flags are copied from the global configuration in GetToolConfiguration and keep
        ''' their last value when the license check fails.
        ''' </summary>
        Public g_UseSolidEdgeUnits As Boolean
        Public g_SplitValues As Boolean

        ''' <summary>
        ''' Checked together with EnableDialog in SetPropertiesAndVariablesDoc; when both are True
        ''' the dialog branch is taken and property mapping is skipped for that call.
        ''' </summary>
        Public DoDialog As Boolean

        ''' <summary>
        ''' Checked together with EnablePropertyMapping, and only reached when the dialog branch was
        ''' not taken.
        ''' </summary>
        Public DoPropMapping As Boolean

        ''' <summary>
        ''' Either flag lets the dialog appear for a document that is not the active one.
        ''' ShowDialogBeforeDocSave is cleared each time the dialog is shown, so it acts once;
        ''' ShowDialogAfterDocOpen is not cleared here.
        ''' </summary>
        Public ShowDialogAfterDocOpen As Boolean
        Public ShowDialogBeforeDocSave As Boolean

        ''' <summary>
        ''' Reset to False by GetToolConfiguration whether or not the license check passes.
        ''' </summary>
        Public IsFirstSave As Boolean

        Public LastFilename As String


        ''' <summary>
        ''' Lock state for substructure calculation. The flag and the stored full name are set
        ''' together in LockSubstructureCalculation and cleared together in
        ''' UnlockSubstructureCalculation.
        ''' </summary>
        Private m_LockSubstructureCalculation As Boolean
        Private m_LockedFilename As String

        '===============================================================
        ' Für die pyhsikalischen Eigenschaften
        '===============================================================
        Public Function SetPropertiesAndVariables(ByVal oApp As SolidEdgeFramework_VALRETIA.Application, ByVal ForceRecalculation As Boolean) As Boolean
            ' TryCast yields Nothing when the active document is not a SolidEdgeDocument, and the
            ' function then reports False without touching any document.
            Dim oDoc As SolidEdgeFramework_VALRETIA.SolidEdgeDocument = TryCast(oApp.ActiveDocument, SolidEdgeFramework_VALRETIA.SolidEdgeDocument)
            If oDoc IsNot Nothing Then
                Return SetPropertiesAndVariablesDoc(oDoc, ForceRecalculation)
            Else
                Return False
            End If
        End Function


        ''' <summary>
        ''' A negative place count returns the value unchanged. Otherwise Math.Round rounds halves
        ''' to even, so CalcRound(2.5, 0) gives 2 and CalcRound(3.5, 0) gives 4. nDecPlaces is
        ''' passed ByRef but is not changed.
        ''' </summary>
        Public Function CalcRound(ByVal Value As Double, ByRef nDecPlaces As Integer) As Double

            If nDecPlaces < 0 Then
                Return (Value)
            End If
            Return (Round(Value, nDecPlaces))

        End Function

        ''' <summary>
        ''' Stores the options for later calls and configures the other modules. The lock, unit and
        ''' split settings are only reset when the license error string is empty; otherwise just the
        ''' error is logged and the modules keep their earlier configuration.
        ''' </summary>
        Public Sub GetToolConfiguration(ByVal MyOptions As MyProgramOptions, ByVal LicenseErr As String)

            _ProgOptions = MyOptions
            g_Logging.LoggingLevelMax = _ProgOptions.GlobalConfigMain.LoggingLevel

            ' These three flags are reset before the license check, so they are cleared even when
            ' configuration is refused.
            IsFirstSave = False
            ShowDialogAfterDocOpen = False
            ShowDialogBeforeDocSave = False

            If LicenseErr = "" Then
                Call g_Logging.WriteLog("CONF", 0, 0, "Config file " + _ProgOptions.GlobalFilename)
                If _ProgOptions.HasGlobalPrefs = True Then
                    Call g_Logging.WriteLog("CONF", 0, 0, "File found")
                Else
                    Call g_Logging.WriteLog("CONF", 0, 0, "File not found")
                End If
                ' Any lock left from an earlier run is dropped when a new configuration is loaded.
                m_LockSubstructureCalculation = False

                g_SplitValues = _ProgOptions.GlobalConfigMain.SplitNumberAndUnit
                g_UseSolidEdgeUnits = _ProgOptions.GlobalConfigMain.UseSolidEdgeUnits

                Call g_Logging.WriteLog("CONF", 0, 0, "SE units: " & g_UseSolidEdgeUnits & ", Split values: " & g_SplitValues)

                ' Each module receives the same options object; SplitValueProperties is
                ' initialised last, after the calculation modules.
                SE_Physikalisch.GetConfiguration(_ProgOptions)
                SE_SheetMetal.GetConfiguration(_ProgOptions)
                SE_Asm.GetConfiguration(_ProgOptions)
                SE_Draft.GetConfiguration(_ProgOptions)
                SE_Additional_Vars.GetConfiguration(_ProgOptions)
                SE_AskProperties.GetConfiguration(_ProgOptions)
                SE_PropMapping.GetConfiguration(_ProgOptions)
                SplitValueProperties.InitConfiguration(_ProgOptions)
            Else
                Call g_Logging.WriteLog("AdvPropPubl", 0, 0, "Error: " & LicenseErr)
            End If
        End Sub


        ''' <summary>
        ''' The typed overloads only widen the document to SolidEdgeDocument and forward to the
        ''' general version, so all checks and creation happen in one place. If the cast fails the
        ''' general version gets Nothing and returns Nothing.
        ''' </summary>
        Public Function ToolCreateVariable(ByVal oDoc As SolidEdgePart_VALRETIA.PartDocument, _
                                           ByVal VSplit As VarSplitElement, _
                                           ByVal Comment As String, _
                                           ByVal DoCreate As Boolean) As SolidEdgeFramework_VALRETIA.variable

            Return ToolCreateVariable(TryCast(oDoc, SolidEdgeFramework_VALRETIA.SolidEdgeDocument), _
                                      VSplit, Comment, DoCreate)

        End Function

        Public Function ToolCreateVariable(ByVal oDoc As SolidEdgePart_VALRETIA.SheetMetalDocument, _
                                           ByVal VSplit As VarSplitElement, _
                                           ByVal Comment As String, _
                                           ByVal DoCreate As Boolean) As SolidEdgeFramework_VALRETIA.variable

            Return ToolCreateVariable(TryCast(oDoc, SolidEdgeFramework_VALRETIA.SolidEdgeDocument), _
                                      VSplit, Comment, DoCreate)

        End Function
        Public Function ToolCreateVariable(ByVal oDoc As SolidEdgeAssembly_VALRETIA.AssemblyDocument, _
                                           ByVal VSplit As VarSplitElement, _
                                           ByVal Comment As String, _
                                           ByVal DoCreate As Boolean) As SolidEdgeFramework_VALRETIA.variable

            Return ToolCreateVariable(TryCast(oDoc, SolidEdgeFramework_VALRETIA.SolidEdgeDocument), _
                                      VSplit, Comment, DoCreate)

        End Function

        Public Function ToolCreateVariable(ByVal oDoc As SolidEdgeDraft_VALRETIA.DraftDocument, _
                           ByVal VSplit As VarSplitElement, _
                           ByVal Comment As String, _
                           ByVal DoCreate As Boolean) As SolidEdgeFramework_VALRETIA.variable

            Return ToolCreateVariable(TryCast(oDoc, SolidEdgeFramework_VALRETIA.SolidEdgeDocument), _
                                      VSplit, Comment, DoCreate)

        End Function

        ''' <summary>
        ''' Returns Nothing without creating anything when the document or split element is missing
        ''' or the real variable name is empty. Otherwise it asks SEVariables.CreateVariable for a
        ''' variable named VariableName, with the element's unit type; DoCreate is passed through
        ''' unchanged.
        ''' </summary>
        Public Function ToolCreateVariable(ByVal oDoc As SolidEdgeFramework_VALRETIA.SolidEdgeDocument, _
                                           ByVal VSplit As VarSplitElement, _
                                           ByVal Comment As String, _
                                           ByVal DoCreate As Boolean) As SolidEdgeFramework_VALRETIA.variable

            If oDoc Is Nothing Then
                Return Nothing
            End If
            ' All three early exits return Nothing, so a caller cannot tell a missing document
            ' from a badly configured element.
            If VSplit Is Nothing Then 'use 3 stage procedure for invalid coding
                Return Nothing '3-stage-procedure
            End If
            ' The check uses VariableRealName, while the name handed on for creation is
            ' VariableName.
            If VSplit.VariableRealName = "" Then
                Return Nothing '3-stage-procedure
            End If

            Dim Vname As String
            Dim Vpublish As String

            Vname = VSplit.VariableName
            Vpublish = VSplit.VariablePublishName

            ' With publishing disabled the publish name is passed as an empty string, even when
            ' the element carries a publish name.
            If Not VSplit.VariablePublishEnabled Then
                Vpublish = ""
            End If
            Return VALRETIA.SolidEdge.Model.SEVariables.CreateVariable(oDoc,
                                                                  Vname, VSplit.UnitType, Vpublish, Comment, DoCreate)

        End Function


        ''' <summary>
        ''' Records the document's full name as the lock owner. A second call replaces the stored
        ''' name, so only the most recent document can later unlock.
        ''' </summary>
        Public Sub LockSubstructureCalculation(ByVal oDoc As SolidEdgeFramework_VALRETIA.SolidEdgeDocument)

            g_Logging.IndentLog()
            m_LockSubstructureCalculation = True
            m_LockedFilename = oDoc.FullName
            Call g_Logging.WriteLog("APP ", 2, "Lock calculation of sub parts: " & oDoc.FullName)
            g_Logging.UnindentLog()

        End Sub

        ''' <summary>
        ''' Clears the lock only when a lock is set and the given document's full name matches the
        ''' stored one exactly; this comparison is case-sensitive, unlike IsCurrentDocument. A
        ''' Nothing document returns before the log is indented, which keeps IndentLog and
        ''' UnindentLog paired.
        ''' </summary>
        Public Sub UnlockSubstructureCalculation(ByRef oDoc As SolidEdgeFramework_VALRETIA.SolidEdgeDocument)

            If oDoc Is Nothing Then
                Exit Sub
            End If
            g_Logging.IndentLog()
            If m_LockSubstructureCalculation And m_LockedFilename = oDoc.FullName Then
                m_LockSubstructureCalculation = False
                m_LockedFilename = ""
                Call g_Logging.WriteLog("APP ", 2, "Unlock calculation of sub parts: " & oDoc.FullName)
            End If
            g_Logging.UnindentLog()

        End Sub

        ''' <summary>
        ''' Runs the calculations for one document and then the user-property, dialog and mapping
        ''' steps. In the shown code retVal is set to True and never changed, so every document that
        ''' reaches the end gets True back.
        ''' </summary>
        Public Function SetPropertiesAndVariablesDoc(ByVal oDoc As SolidEdgeFramework_VALRETIA.SolidEdgeDocument, ByVal ForceRecalculation As Boolean) As Boolean
            Dim retVal As Boolean

            ' DoPhysical and DoSheetMetal record whether a calculation reported a change; they
            ' decide whether the geometric version is written back.
            Dim DoPhysical As Boolean = False
            Dim DoSheetMetal As Boolean = False
            g_Logging.IndentLog()
            Call g_Logging.WriteLog("APP ", 0, "Begin Set Properties for " & oDoc.FullName)
            Dim oApp As SolidEdgeFramework_VALRETIA.Application
            retVal = True
            oApp = oDoc.Application
            ' Synchronous and ordered variants of the same document kind take the same branch.
            Select Case oDoc.Type
                Case SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igPartDocument, SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncPartDocument
                    ' A part is calculated when it is the active document or when no lock is set.
                    ' Example: while an active drawing holds the lock, a part opened beneath it is
                    ' not active and is skipped, but opening that part itself makes it active and
                    ' it is calculated.
                    If IsCurrentDocument(oDoc) Or Not m_LockSubstructureCalculation Then
                        Dim oPartDoc As SolidEdgePart_VALRETIA.PartDocument = oDoc
                        If _ProgOptions.GlobalConfigMain.EnablePhysical Then
                            Call g_Logging.WriteLog("APP ", 2, "Calculate Part Physical: " + oDoc.Name + IIf(oDoc.ReadOnly, ", is read only", ", is writable").ToString)
                            Call SetStatusBar(oApp, 1, oDoc.Name.ToString())
                            ' The physical result is passed on to the sheet-metal step below, so
                            ' that step knows whether physical values were just rewritten.
                            DoPhysical = SE_Physikalisch.SetPartPhysicalAttributes(oPartDoc, ForceRecalculation)

                        End If

                        If _ProgOptions.GlobalConfigMain.EnableSheetMetal Then
                            Call g_Logging.WriteLog("APP ", 2, "Calculate SheetMetal Properties in Part: " + oDoc.Name)
                            Call SetStatusBar(oApp, 3, oDoc.Name.ToString())
                            DoSheetMetal = SE_SheetMetal.SetSheetMetalAttributes(oDoc, DoPhysical)
                        End If

                        ' Stores the new geometric version after any change so
                        ' IsDocumentGeoChanged can later compare against it. Example: version 17
                        ' is written as "17".
                        If DoPhysical Or DoSheetMetal Then
                            Call g_Logging.WriteLog(3, "New Geo.Version: " & oPartDoc.GeometricVersion)
                            VALRETIA.SolidEdge.Basic.SEProperties.SetDocCustomProperty(oDoc, "__PAP_Phys_Version", CStr(oPartDoc.GeometricVersion))

                        End If

                    Else
                        Call g_Logging.WriteLog("APP ", 2, "No Calculation in ASM: " & oDoc.Name)

                    End If

                ' Sheet-metal documents follow the same steps as parts, with status code 2 for the
                ' physical step.
                Case SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSheetMetalDocument, SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncSheetMetalDocument
                    If IsCurrentDocument(oDoc) Or Not m_LockSubstructureCalculation Then
                        Dim oSheetMetalDoc As SolidEdgePart_VALRETIA.SheetMetalDocument = oDoc
                        If _ProgOptions.GlobalConfigMain.EnablePhysical Then
                            Call g_Logging.WriteLog("APP ", 2, "Calculate SheetMetal Physical: " + oDoc.Name + IIf(oDoc.ReadOnly, ", is read only", ", is writable").ToString)
                            Call SetStatusBar(oApp, 2, oDoc.Name.ToString())
                            DoPhysical = SE_Physikalisch.SetPartPhysicalAttributes(oSheetMetalDoc, ForceRecalculation)
                        End If

                        If _ProgOptions.GlobalConfigMain.EnableSheetMetal Then
                            Call g_Logging.WriteLog("APP ", 2, "Calculate SheetMetal Properties: " + oDoc.Name)
                            Call SetStatusBar(oApp, 3, oDoc.Name.ToString())
                            DoSheetMetal = SE_SheetMetal.SetSheetMetalAttributes(oDoc, DoPhysical)
                        End If

                        If DoPhysical Or DoSheetMetal Then
                            Call g_Logging.WriteLog(3, "New Geo.Version: " & oSheetMetalDoc.GeometricVersion)
                            VALRETIA.SolidEdge.Basic.SEProperties.SetDocCustomProperty(oDoc, "__PAP_Phys_Version", CStr(oSheetMetalDoc.GeometricVersion))
                        End If
                    Else
                        Call g_Logging.WriteLog("APP ", 2, "No Calculation in ASM: " & oDoc.Name)

                    End If

                ' Unlike parts, an assembly is skipped whenever the lock is set, even if it is the
                ' active document.
                Case SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igAssemblyDocument, SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncAssemblyDocument
                    If Not m_LockSubstructureCalculation Then
                        Dim oAsmDoc As SolidEdgeAssembly_VALRETIA.AssemblyDocument = oDoc

                        If _ProgOptions.GlobalConfigMain.EnableAssembly Then
                            Call g_Logging.WriteLog("APP ", 2, "Calculate Asm Properties: " + oDoc.Name + IIf(oDoc.ReadOnly, ", is read only", ", is writable").ToString)
                            Call SetStatusBar(oApp, 4, oDoc.Name.ToString())
                            ' Only the physical calculation runs for assemblies, and the version
                            ' is stored only when it reports a change.
                            DoPhysical = SE_Asm.SetAsmPhysicalAttributes(oAsmDoc, ForceRecalculation)
                            If DoPhysical = True Then
                                Call g_Logging.WriteLog(3, "New Geo.Version: " & oAsmDoc.GeometricVersion)
                                VALRETIA.SolidEdge.Basic.SEProperties.SetDocCustomProperty(oDoc, "__PAP_Phys_Version", CStr(oAsmDoc.GeometricVersion))
                            End If

                        End If
                    Else
                        Call g_Logging.WriteLog("APP ", 2, "No Calculation in ASM: " & oDoc.Name)
                    End If

                ' An active drawing sets the lock before its own variables are written. The lock
                ' stays set after this method returns and is cleared only by
                ' UnlockSubstructureCalculation with the same document.
                Case SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igDraftDocument
                    If IsCurrentDocument(oDoc) Then
                        Call LockSubstructureCalculation(oDoc)
                    End If
                    ' The drawing variables are written whether or not this drawing set the lock.
                    If _ProgOptions.GlobalConfigMain.EnableDraft Then
                        Dim oDraftDoc As SolidEdgeDraft_VALRETIA.DraftDocument = oDoc
                        Call g_Logging.WriteLog("APP ", 2, "Calculate Draft Properties: " & oDoc.Name)
                        Call SE_Draft.SetDraftVariables(oDraftDoc)
                    End If

                ' Any other document type skips the calculations but still gets the common steps
                ' below.
                Case Else

            End Select
            ' User properties are set for every document type, including documents whose
            ' calculation was skipped because of the lock.
            Call g_Logging.WriteLog("APP ", 2, "Set User Properties: " & oDoc.Name)
            Call SE_Additional_Vars.SetUserProperties(oDoc)

            ' The dialog is shown for the active document, or for any document while one of the
            ' two show flags is set. Mapping is only reached when the dialog branch is not taken,
            ' so with the dialog enabled a non-active document gets neither step.
            If _ProgOptions.GlobalConfigMain.EnableDialog And DoDialog Then
                If IsCurrentDocument(oDoc) Or ShowDialogAfterDocOpen Or ShowDialogBeforeDocSave Then
                    Call g_Logging.WriteLog("APP ", 2, "ShowDialog: " & oDoc.Name)
                    ShowDialogBeforeDocSave = False
                    Call SE_AskProperties.ShowPropertyDialog(oDoc)
                End If
            Else
                If _ProgOptions.GlobalConfigMain.EnablePropertyMapping And DoPropMapping Then
                    Call g_Logging.WriteLog("APP ", 2, "PropertyMapping: " & oDoc.Name)
                    Call SE_PropMapping.SetMappedProperties(oDoc)
                End If
            End If

            Call g_Logging.WriteLog("APP ", 2, "End Set User Properties: " & oDoc.Name)


            ' Code 0 clears the status bar text set by the calculation steps.
            Call SetStatusBar(oApp, 0, "")
            Call g_Logging.WriteLog("APP ", 0, "End Set Properties")
            oApp = Nothing
            g_Logging.UnindentLog()
            Return retVal
        End Function

        ''' <summary>
        ''' Compares the full names of this document and the application's active document
        ''' case-insensitively, so the same path in different letter case counts as current.
        ''' </summary>
        Public Function IsCurrentDocument(ByVal thisDocument As SolidEdgeFramework_VALRETIA.SolidEdgeDocument) As Boolean

            Dim ThisDocFN As String
            Dim ActDocFN As String

            ThisDocFN = thisDocument.FullName.ToLower
            ActDocFN = CType(thisDocument.Application.ActiveDocument, SolidEdgeFramework_VALRETIA.SolidEdgeDocument).FullName.ToLower

            Return (ThisDocFN = ActDocFN)
        End Function

        ''' <summary>
        ''' Returns True when the stored version text differs from the current geometric version.
        ''' Part, sheet-metal and assembly documents, synchronous ones included, are read. Any other
        ''' type compares against "0". An exception is swallowed and the function returns False.
        ''' </summary>
        Public Function IsDocumentGeoChanged(ByVal thisDocument As SolidEdgeFramework_VALRETIA.SolidEdgeDocument) As Boolean

            ' The function name holds the result, so any exception before the comparison leaves it
            ' at its default of False. Example: stored "17" and current version 18 gives True;
            ' stored "18" and current 18 gives False.
            Dim OldVersion As String
            Dim NewVersion As Integer
            g_Logging.IndentLog()
            ' Fixes the module name for the log lines below, which use the overload that also sets
            ' it.
            g_Logging.LoggingModule = "APP "
            Try
                OldVersion = VALRETIA.SolidEdge.Basic.SEProperties.GetDocCustomProperty(thisDocument, "__PAP_Phys_Version")
                NewVersion = 0
                Select Case thisDocument.Type
                    Case SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igPartDocument, SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncPartDocument
                        NewVersion = TryCast(thisDocument, SolidEdgePart_VALRETIA.PartDocument).GeometricVersion
                    Case SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSheetMetalDocument, SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncSheetMetalDocument
                        NewVersion = TryCast(thisDocument, SolidEdgePart_VALRETIA.SheetMetalDocument).GeometricVersion
                    Case SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igAssemblyDocument, SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncAssemblyDocument
                        NewVersion = TryCast(thisDocument, SolidEdgeAssembly_VALRETIA.AssemblyDocument).GeometricVersion

                End Select

                IsDocumentGeoChanged = (OldVersion <> CStr(NewVersion))
                If IsDocumentGeoChanged Then
                    g_Logging.WriteLog("APP ", 2, thisDocument.Name & " Geometry changed, " & OldVersion & "-->" & NewVersion.ToString)

                Else
                    g_Logging.WriteLog("APP ", 2, thisDocument.Name & " Geometry not changed")

                End If

            Catch ex As Exception
            End Try
            ' The log is unindented after the Try block, so an exception still leaves the indent
            ' balanced.
            g_Logging.UnindentLog()

        End Function


        '###########################################################
        '## Zurücksetzen der Statusleiste
        '###########################################################
        Public Sub SetStatusBar(ByVal oApp As SolidEdgeFramework_VALRETIA.Application, ByVal ThisFunction As Integer, ByVal Filename As String)

            Dim tmpStatusBarCode As Integer = 0
            tmpStatusBarCode = oApp.ActiveStatusBarPart
            If tmpStatusBarCode <> 1 Then
                oApp.ActiveStatusBarPart = 1
            End If
            Select Case ThisFunction
                Case 0
                    oApp.StatusBar = ""
                Case 1
                    oApp.StatusBar = "Berechne Physikalische Eigenschaften PAR: " & Filename
                Case 2
                    oApp.StatusBar = "Berechne Physikalische Eigenschaften PSM: " & Filename
                Case 3
                    oApp.StatusBar = "Berechne SheetMetal Eigenschaften: " & Filename
                Case 4
                    oApp.StatusBar = "Berechne Physikalische Eigenschaften ASM: " & Filename
            End Select
            If tmpStatusBarCode > 0 Then
                oApp.ActiveStatusBarPart = tmpStatusBarCode
            End If

        End Sub


    End Module

    ''' <summary>
    ''' Thin wrapper over a log4net logger. The module name, level and indent set by one WriteLog
    ''' overload stay in effect for later calls that do not pass them.
    ''' </summary>
    Class Log_Helper
        Dim _logger As log4net.ILog
        Dim _Indent As Integer = 0
        Dim _Level As Integer = 0

        Dim _LoggingModule As String
        ''' <summary>
        ''' Levels above this maximum are dropped, except level 0, which is always written.
        ''' GetToolConfiguration replaces the default of 10 with the configured value.
        ''' </summary>
        Dim _LoggingLevelMax As Integer = 10
        Dim _LoggingFilename As String
        Public Property LoggingModule() As String
            Get
                Return _LoggingModule
            End Get
            Set(ByVal value As String)
                _LoggingModule = value
            End Set
        End Property

        Public Property LoggingLevelMax() As Integer
            Get
                Return _LoggingLevelMax
            End Get
            Set(ByVal value As Integer)
                _LoggingLevelMax = value
            End Set
        End Property

        Public Property LoggingFilename() As String
            Get
                Return _LoggingFilename
            End Get
            Set(ByVal value As String)
                _LoggingFilename = value
            End Set
        End Property


        ''' <summary>
        ''' The logger is stored as given; every write goes through it.
        ''' </summary>
        Public Sub New(logger As log4net.ILog)
            _logger = logger
        End Sub


        ''' <summary>
        ''' Resets module, indent and level, then writes a separator line and the message at level 0
        ''' so the start is always logged.
        ''' </summary>
        Public Sub StartLog(ByVal message As String)
            _LoggingModule = ""
            _Indent = 0
            _Level = 0
            _logger.[Info]("===================================")
            WriteLog(message)
        End Sub

        Public Sub KillLog()

        End Sub

        ''' <summary>
        ''' Sets the stored indent without passing it to the shared indent converter; only IndentLog
        ''' and UnindentLog update the converter, and the next IndentLog counts up from the value
        ''' set here.
        ''' </summary>
        Public Sub WriteLog(ByVal ModName As String, ByVal Level As Integer, ByVal Indent As Integer, ByVal Message As String)
            _LoggingModule = ModName
            _Level = Level
            _Indent = Indent
            WriteLog(Message)
        End Sub

        Public Sub WriteLog(ByVal ModName As String, ByVal Level As Integer, ByVal Message As String)
            _LoggingModule = ModName
            _Level = Level
            WriteLog(Message)
        End Sub

        Public Sub WriteLog(ByVal Level As Integer, ByVal Message As String)
            _Level = Level
            WriteLog(Message)
        End Sub
        ''' <summary>
        ''' Level 0 goes to Info. Levels up to the maximum go to Debug when 1 or lower and to Trace
        ''' when above 1. Example: with a maximum of 2, level 2 is written as Trace and level 3 is
        ''' dropped.
        ''' </summary>
        Public Sub WriteLog(ByVal Message As String)
            If _Level = 0 Then
                _logger.InfoFormat("({0}[{1}]) {2}", _LoggingModule, _Level, Message)
            ElseIf _Level <= _LoggingLevelMax Then
                If _Level > 1 Then
                    ' log4net has no TraceFormat shortcut, so the line is built here and logged at
                    ' Trace level through the underlying logger, with this class's type passed as
                    ' the caller boundary.
                    _logger.Logger.Log(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType, log4net.Core.Level.Trace, String.Format("({0}[{1}]) {2}", _LoggingModule, _Level, Message), Nothing)
                Else
                    _logger.DebugFormat("({0}[{1}]) {2}", _LoggingModule, _Level, Message)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Each indent step is pushed to the shared converter, which applies it to later log lines;
        ''' calls must be paired with UnindentLog.
        ''' </summary>
        Public Sub IndentLog()
            _Indent += 1
            VALRETIA.Framework.IO.VALRETIAIndentConverter.Indent = CUInt(_Indent)
        End Sub
        ''' <summary>
        ''' Unindenting at zero changes nothing, so an extra call cannot drive the count negative.
        ''' </summary>
        Public Sub UnindentLog()
            If _Indent > 0 Then
                _Indent -= 1
                VALRETIA.Framework.IO.VALRETIAIndentConverter.Indent = CUInt(_Indent)
            Else
                _Indent = 0
            End If
        End Sub


    End Class


    ''' <summary>
    ''' Shared helpers that read the models and flat patterns of part and sheet-metal documents.
    ''' </summary>
    Class Multibody

        ' Ermittel die Anzahl an Ebenen, in denen Geometrie-K?rper gespeichert sind
        ' Maximaler Wert ist 1,Standard außer bei Ebenen
        Friend Shared Function IsMultiBody(ByVal Doc As SolidEdgeFramework_VALRETIA.SolidEdgeDocument, _
                                    ByRef PartModelCount As Integer, _
                                    ByRef SheetMetalModelCount As Integer, _
                                    ByRef ConstrModelCount As Integer, _
                                    ByRef FlatPatternModelCount As Integer, _
                                    ByRef IsDesignModelActive As Boolean) As Boolean

            Dim Models As SolidEdgePart_VALRETIA.Models = Nothing
            Dim Constr As SolidEdgePart_VALRETIA.Constructions = Nothing
            Dim FlatPatterns As SolidEdgePart_VALRETIA.FlatPatternModels = Nothing

            PartModelCount = 0
            SheetMetalModelCount = 0
            ConstrModelCount = 0
            FlatPatternModelCount = 0
            IsDesignModelActive = False

            Try
                ' An exception while reading the collections is swallowed and leaves them Nothing,
                ' which leads to a False result below.
                If Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igPartDocument _
                    Or Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncPartDocument Then

                    Models = CType(Doc, SolidEdgePart_VALRETIA.PartDocument).Models
                    Constr = CType(Doc, SolidEdgePart_VALRETIA.PartDocument).Constructions
                    FlatPatterns = CType(Doc, SolidEdgePart_VALRETIA.PartDocument).FlatPatternModels
                ElseIf Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSheetMetalDocument _
                    Or Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncSheetMetalDocument Then
                    Models = CType(Doc, SolidEdgePart_VALRETIA.SheetMetalDocument).Models
                    Constr = CType(Doc, SolidEdgePart_VALRETIA.SheetMetalDocument).Constructions
                    FlatPatterns = CType(Doc, SolidEdgePart_VALRETIA.SheetMetalDocument).FlatPatternModels
                Else
                    Return False
                End If
            Catch ex As Exception
            End Try

            ' Anwendung bezieht Konstruktionsebenen auch in die Zählung ein
            If Not Constr Is Nothing Then ConstrModelCount = Constr.Count

            If Not (Models Is Nothing OrElse Models.Count <= 0) Then
                Dim ThisModel As SolidEdgePart_VALRETIA.Model
                ' A model that throws while being read is skipped and does not add to any count.
                For Each ThisModel In Models
                    Try
                        If ThisModel.IsModelActive Then
                            IsDesignModelActive = True
                        End If
                        If ThisModel.BodyType = SolidEdgePart_VALRETIA.AddBodyTypeConstants.igPart Then
                            PartModelCount += 1
                        ElseIf ThisModel.BodyType = SolidEdgePart_VALRETIA.AddBodyTypeConstants.igSheetMetal Then
                            SheetMetalModelCount += 1
                        Else
                            Return False
                        End If
                    Catch
                    End Try
                Next
                ' Flat patterns are counted only when design models exist.
                If Not FlatPatterns Is Nothing AndAlso FlatPatterns.Count > 0 Then
                    ' Wenn das aktive Model ein Design-Modell ist, muss es zuerst aktiviert
                    ' werden, dann kann nur noch ein Flat Model aktiv sein
                    If Not IsDesignModelActive Then
                        FlatPatternModelCount = FlatPatterns.Count
                    Else
                        FlatPatternModelCount = 1
                    End If
                End If
                Return (PartModelCount + SheetMetalModelCount > 1)
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Returns the model collection of a part or sheet-metal document, and Nothing for any
        ''' other type.
        ''' </summary>
        Friend Shared Function GetDesignModels(ByVal Doc As SolidEdgeFramework_VALRETIA.SolidEdgeDocument) As SolidEdgePart_VALRETIA.Models

            Dim ListOfModels As New List(Of SolidEdgePart_VALRETIA.Model)
            If Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igPartDocument _
                                                Or Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncPartDocument Then
                Return CType(Doc, SolidEdgePart_VALRETIA.PartDocument).Models
            ElseIf Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSheetMetalDocument _
                                                Or Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncSheetMetalDocument Then
                Return CType(Doc, SolidEdgePart_VALRETIA.SheetMetalDocument).Models
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Chooses the flat pattern with the most features. Only a strictly higher count replaces
        ''' the current choice, so the first of equal patterns wins; example: feature counts 3, 5, 5
        ''' select item 2. A pattern with no features is never chosen, so if all have none the
        ''' result is Nothing.
        ''' </summary>
        Friend Shared Function GetSheetMeltalFlatModel(ByVal Doc As SolidEdgeFramework_VALRETIA.SolidEdgeDocument) As SolidEdgePart_VALRETIA.FlatPatternModel

            Dim RetVal As SolidEdgePart_VALRETIA.FlatPatternModel = Nothing
            Dim Models As SolidEdgePart_VALRETIA.Models = Nothing
            Dim FlatPatterns As SolidEdgePart_VALRETIA.FlatPatternModels = Nothing
            Dim FeatureMax As Boolean = False
            If Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igPartDocument _
            Or Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncPartDocument Then
                Models = CType(Doc, SolidEdgePart_VALRETIA.PartDocument).Models
                FlatPatterns = CType(Doc, SolidEdgePart_VALRETIA.PartDocument).FlatPatternModels
            ElseIf Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSheetMetalDocument _
                Or Doc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igSyncSheetMetalDocument Then
                Models = CType(Doc, SolidEdgePart_VALRETIA.SheetMetalDocument).Models
                FlatPatterns = CType(Doc, SolidEdgePart_VALRETIA.SheetMetalDocument).FlatPatternModels
            Else
                Return Nothing
            End If

            ' MaxIndex stays 0 when no pattern was chosen, which skips the logging below. Items
            ' are addressed from 1.
            Dim FMax As Integer = 0
            Dim MaxIndex As Integer = 0

            If Not (Models Is Nothing OrElse Models.Count <= 0) _
               And Not FlatPatterns Is Nothing _
               AndAlso FlatPatterns.Count > 0 Then

                ' A pattern whose features cannot be read is skipped and keeps the earlier choice.
                For I As Integer = 1 To FlatPatterns.Count
                    Try
                        If FlatPatterns.Item(I).Features.Count > FMax Then
                            RetVal = FlatPatterns.Item(I)
                            FMax = RetVal.Features.Count
                            MaxIndex = I
                        End If
                    Catch
                    End Try
                Next
                If MaxIndex > 0 Then
                    If FlatPatterns.Count >= MaxIndex Then
                        RetVal = FlatPatterns.Item(MaxIndex)
                        ' The body name is taken from the design model with the same index as the
                        ' chosen flat pattern, or from the last one when there are fewer design models.
                        g_Logging.WriteLog(4, "Found Flat model from  : " & Models.Item(Math.Min(MaxIndex, Models.Count)).BodyName)
                    Else
                        g_Logging.WriteLog(4, "No Flat model found")
                    End If
                End If
            End If
            Return RetVal
        End Function

    End Class

End Namespace
