' Publishes drawing-sheet data of a Solid Edge draft document as custom properties and a document
' variable. GetConfiguration must run first: it caches the property and variable names from the
' program options and works out which features are enabled. SetDraftVariables then reads the
' active sheet's size, its section's sheet count and its drawing views. GetMainViewScale collects
' the distinct view scales into the shared _ViewScales dictionary, and FormatScaleList reads that
' dictionary. Scales are turned into "1:n" or "n:1" text by FormatScale.
Imports VALRETIA.Microsoft.Office
Imports VALRETIA.SolidEdge.Basic
Imports System.Linq
Imports Cls2

Namespace AdvPropPublish
Module SE_Draft
   Private GConfig As MyProgramOptions
   ''' <summary>
   ''' Describes the main-scale variable and its split value properties; it is filled in
   ''' GetConfiguration and passed to the variable and property helpers.
   ''' </summary>
   Private _MainView As New VarSplitElement
   Private _MainViewPropertyLongName As String
   Private _ScaleListPropertyName As String
   Private _FirstSheetSizePropertyName As String
   Private _SheetCountPropertyName As String
   Private _UpdateSheetScales As Boolean
   Private _ViewScaleEnabled As Boolean
   Private _SheetSizeEnabled As Boolean
   ''' <summary>
   ''' Keyed by each distinct view scale factor with its formatted text; it is rebuilt on every
   ''' GetMainViewScale call.
   ''' </summary>
   Private _ViewScales As Dictionary(Of Double, String)

   Public Sub GetConfiguration(ByVal MyConfig As MyProgramOptions)
      GConfig = MyConfig

      With GConfig.GlobalConfigModel
         _MainView.VariableName = .DraftMainScaleVariableName
         _MainView.UnitType = 58
         _MainView.PropValName = .DraftMainScalePropertyNumName
         _MainViewPropertyLongName = .DraftMainScalePropertyName.Trim
         _ScaleListPropertyName = .DraftScaleListPropertyName.Trim
         ' View-scale publishing is on when at least one of the four target names is non-empty:
         ' the variable's real name, the value property's real name, the long scale property or
         ' the scale list property.
         _ViewScaleEnabled = Not ((String.IsNullOrEmpty(_MainView.VariableRealName) And _
                                   String.IsNullOrEmpty(_MainView.PropValRealName) And _
                                   String.IsNullOrEmpty(_MainViewPropertyLongName) And _
                                   String.IsNullOrEmpty(_ScaleListPropertyName)))
         _UpdateSheetScales = False

         _FirstSheetSizePropertyName = .DraftSheetSizePropertyName.Trim
         ' The sheet-size feature is off only when its trimmed property name is empty.
         _SheetSizeEnabled = (_FirstSheetSizePropertyName <> "")

         _SheetCountPropertyName = .DraftSheetCountPropertyName.Trim

         If GConfig.GlobalConfigMain.EnableDraft Then
            g_Logging.WriteLog("CONF", 0, 0, "::Draft:: ON")
            g_Logging.WriteLog("CONF", 0, 0, "ViewScale : V:<" & _MainView.VariableRealName & "> VP:<" & _MainView.PropValRealName & "> PN:<" & _MainViewPropertyLongName & ">")
            g_Logging.WriteLog("CONF", 0, 0, "Scale List : P:<" & _ScaleListPropertyName & ">")
            g_Logging.WriteLog("CONF", 0, 0, "SheetSize  : P:<" & _FirstSheetSizePropertyName & ">")
            g_Logging.WriteLog("CONF", 0, 0, "SheetCount : P:<" & _SheetCountPropertyName & ">")
         Else
            g_Logging.WriteLog("CONF", 0, 0, "::Draft:: OFF")
         End If

      End With
   End Sub

   Public Sub SetDraftVariables(ByRef oDoc As SolidEdgeDraft_VALRETIA.DraftDocument)
      Dim _MainViewScale As Double

      Dim oSheet As SolidEdgeDraft_VALRETIA.Sheet = Nothing
      Dim oSection As SolidEdgeDraft_VALRETIA.Section = Nothing
      Dim oSetup As SolidEdgeDraft_VALRETIA.SheetSetup = Nothing
      Dim oVariable As SolidEdgeFramework_VALRETIA.Variable = Nothing
      Dim _MainScaleText As String

      ' This return comes before IndentLog, so the IndentLog/UnindentLog pair stays balanced.
      If Not GConfig.GlobalConfigMain.EnableDraft Then Return

      g_Logging.IndentLog()
      g_Logging.WriteLog("DFT ", 2, "Berechne Draft: " & oDoc.Name)

      ' Only an active section type of 0 is processed; any other value writes nothing but still
      ' logs and unindents.
      If oDoc.ActiveSectionType = 0 Then

         oSheet = oDoc.ActiveSheet

         If _SheetSizeEnabled Then
            oSetup = oSheet.SheetSetup
            ' Stores the paper-size label mapped from the sheet setup's size option, for example
            ' "A4" for codes 28 or 29.
            SetDocCustomProperty(oDoc, _FirstSheetSizePropertyName, GetPapersizeName(oSetup.SheetSizeOption))
            ReleaseCOM(oSetup)
         End If

         If Not String.IsNullOrEmpty(_SheetCountPropertyName) Then
            oSection = oSheet.Section
            Dim oSheets As Object = oSection.Sheets
            ' The section's Sheets is read through a late-bound Object, so Count comes from the
            ' COM collection at run time.
            SetDocCustomProperty(oDoc, _SheetCountPropertyName, oSheets.Count)
            ReleaseCOM(oSheets)
            ReleaseCOM(oSection)
         End If

         If _ViewScaleEnabled Then
            ' This call must come before FormatScaleList, because it replaces _ViewScales through
            ' the ByRef argument with the views of this sheet.
            _MainViewScale = GetMainViewScale(oSheet, _ViewScales)
            Dim MainScaleList As String = FormatScaleList(_ViewScales, _MainViewScale)

            ' A main scale of 0 means no qualifying view was found, and the long property then
            ' gets "n.a." rather than "???".
            If _MainViewScale > 0 Then
               _MainScaleText = FormatScale(_MainViewScale)
            Else
               _MainScaleText = "n.a."
            End If

            If _MainView.VariableRealName = "" Then
            Else
               oVariable = ToolCreateVariable(oDoc, _MainView, "VALRETIA AdvPropPublisher, published this variable", True)
               ' The variable is only written when its value differs from the new scale.
               If Not oVariable.Value = _MainViewScale Then
                  oVariable.Value = _MainViewScale
               End If
               ReleaseCOM(oVariable)

            End If

            ' Runs whether or not a variable name is set, using the same numeric scale, which may
            ' be 0.
            SplitValueProperties.SetSplitUnitProperties(_MainView, _MainViewScale, oDoc, Nothing, False, 0)
            If _MainViewPropertyLongName = "" Then
            Else
               SetDocCustomProperty(oDoc, _MainViewPropertyLongName, _MainScaleText)
            End If

            If _ScaleListPropertyName = "" Then
            Else
               SetDocCustomProperty(oDoc, _ScaleListPropertyName, MainScaleList)
            End If

            g_Logging.WriteLog("DFT ", 4, "Act. sheet: " & oSheet.Name & "-> Scale: " & _MainScaleText)
            g_Logging.WriteLog("DFT ", 4, "Scale List: " & MainScaleList)
         End If
         ReleaseCOM(oSheet)

      End If

      g_Logging.UnindentLog()
   End Sub

   ''' <summary>
   ''' The main view is the first view in enumeration order that is neither frame-only nor a detail
   ''' view and whose DisplayScale is false. If no view qualifies, the result is 0.
   ''' </summary>
   Private Function GetMainViewScale(ByVal oSheet As SolidEdgeDraft_VALRETIA.Sheet, ByRef ViewScales As Dictionary(Of Double, String)) As Double
      Dim _MainViewScale As Double = 0
      Dim oDrawingViews As SolidEdgeDraft_VALRETIA.DrawingViews = Nothing
      Dim oDrawingView As SolidEdgeDraft_VALRETIA.DrawingView = Nothing
      Dim _MainViewFound As Boolean = False
      ViewScales = New Dictionary(Of Double, String)

      oDrawingViews = oSheet.DrawingViews

      If oDrawingViews.Count > 0 Then
         ' Any exception during enumeration is swallowed, so the scales collected so far and the
         ' main scale found so far are kept.
         Try
            For Each oDrawingView In oDrawingViews
               If Not ViewScales.ContainsKey(oDrawingView.ScaleFactor) Then
                  ViewScales.Add(oDrawingView.ScaleFactor, FormatScale(oDrawingView.ScaleFactor))
               End If

               If Not _MainViewFound AndAlso (Not (oDrawingView.DrawingViewType = SolidEdgeDraft_VALRETIA.DrawingViewTypeConstants.DrawingViewFrameOnly Or oDrawingView.DrawingViewType = SolidEdgeDraft_VALRETIA.DrawingViewTypeConstants.DrawingViewDetail) And Not oDrawingView.DisplayScale) Then
                  _MainViewFound = True
                  _MainViewScale = oDrawingView.ScaleFactor
               End If
            Next
         Catch ex As Exception
         End Try
      End If

      ' Only the last view from the loop is still referenced here; earlier loop items are not
      ' released individually.
      ReleaseCOM(oDrawingView)
      ReleaseCOM(oDrawingViews)
      Return _MainViewScale
   End Function

   ''' <summary>
   ''' Enlargements become "n:1" and reductions become "1:n", rounded to 2 decimals. For example,
   ''' 2.5 gives "2.5:1", 0.02 gives 1/0.02 = 50 and so "1:50", and exactly 1 gives "1:1". CStr
   ''' follows the current culture, so the decimal separator can vary.
   ''' </summary>
   Private Function FormatScale(ByRef ScaleFactor As Double) As String
      Dim _ScaleText As String

      If ScaleFactor > 1 Then
         _ScaleText = CStr(Math.Round(ScaleFactor, 2))
         Return _ScaleText & ":1"
      ElseIf ScaleFactor <= 0 Then
         Return "???"
      Else
         _ScaleText = CStr(Math.Round((1 / ScaleFactor), 2))
         Return "1:" & _ScaleText
      End If
   End Function
   ''' <summary>
   ''' Puts the main scale first, then the other distinct scales in ascending order inside
   ''' parentheses. For example, keys {0.5, 0.1, 0.2} with main 0.5 give "1:2 ( 1:10 ; 1:5 )".
   ''' </summary>
   Private Function FormatScaleList(ByVal ViewScales As Dictionary(Of Double, String), ByVal MainScale As Double) As String
      Dim _ScaleList As String = ""
      Dim ScaleValues As List(Of Double)
      ScaleValues = ViewScales.Keys.ToList
      _ScaleList = FormatScale(MainScale)

      ' With a single distinct scale, only the main scale is returned. A main of 0 still lists all
      ' keys after "???".
      If ScaleValues.Count > 1 Then
         Dim Starting As Boolean = True

         ScaleValues.Sort()

         _ScaleList &= " ( "

         For i As Integer = 0 To ScaleValues.Count - 1

            ' An exact Double comparison is enough here, because the main scale was taken from the
            ' same view factors that form the keys.
            If Not ScaleValues(i) = MainScale Then

               ' Starting suppresses the separator before the first entry that is written, which
               ' need not be index 0 when the main scale sorts first.
               If Not Starting Then
                  _ScaleList &= " ; "
               End If

               _ScaleList &= ViewScales(ScaleValues(i))

               Starting = False
            End If

         Next
         _ScaleList &= " )"
      End If

      Return _ScaleList
   End Function
   ''' <summary>
   ''' Each named size is matched by a pair of consecutive codes, -2 maps to "Custom", and any
   ''' unlisted code returns "?".
   ''' </summary>
   Private Function GetPapersizeName(ByVal SizeNumber As Integer) As String

      Select Case SizeNumber
         Case -2
            Return "Custom"
         Case 22, 23
            Return "Arch. D"
         Case 24, 25
            Return "Arch. E"
         Case 12, 13
            Return "A"
         Case 14, 15
            Return "B"
         Case 16, 17
            Return "C"
         Case 18, 19
            Return "D"
         Case 20, 21
            Return "E"
         Case 8, 9
            Return "Com-10"
         Case 4, 5
            Return "Executive"
         Case 0, 1
            Return "Folio"
         Case 2, 3
            Return "Legal"
         Case 10, 11
            Return "Monarch"
         Case 6, 7
            Return "Statement"
         Case 36, 37
            Return "A0"
         Case 34, 35
            Return "A1"
         Case 32, 33
            Return "A2"
         Case 30, 31
            Return "A3"
         Case 28, 29
            Return "A4"
         Case 26, 27
            Return "A5"
         Case 40, 41
            Return "B4"
         Case 38, 39
            Return "B5"
         Case 42, 43
            Return "C5"
         Case 44, 45
            Return "DL"
         Case 46, 47
            Return "Quatro"
         Case Else
            Return "?"
      End Select
   End Function
End Module
End Namespace
