' Loads each group of settings and shows it on the form's tab pages, then keeps the settings
' objects in step as the user edits. PopulateTabs takes each settings object (m_oDataFrame,
' m_oEditor, m_oRaster and so on) in turn. It calls either RegReadAll or SetDefaults on it and
' copies the resulting values into that tab's indexed control arrays. While it runs,
' m_bDontSetValues is True, so the TextChanged and Validating handlers ignore the text it writes.
' After that, each TextChanged handler uses the sending control's index to pick the matching
' property and store the edited text back into it. Enter handlers pass the box to HiliteText, and
' the tab handler swaps which container panel is visible.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Imports ESRI.ArcGIS.Framework

Imports System.Runtime.InteropServices

Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem


Partial Friend Class frmSettings
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Each group follows the same order: fill any list it needs, load values with RegReadAll when
	''' CallMethod asks for it (otherwise SetDefaults), then push the values into controls. Lists
	''' and selections are linked by index, so a list must be filled before its SelectedIndex is
	''' set.
	''' </summary>
	Private Sub PopulateTabs(ByVal CallMethod As PopulateTabsMethod)
		' Writing to a text box raises TextChanged, and this flag makes those handlers exit so the
		' values being shown are not written back. It is cleared only at the end of the method.
		m_bDontSetValues = True
		
		' Static, so it keeps its value between calls on this form: False on the first call, True
		' after the first call completes. Combo lists are therefore built only once.
		Static bTabsPopulated As Boolean
		
		Dim lIndex As Integer
		Dim lCounter As Integer
		Dim vName As Object 'Name of Spatial Reference object
		Dim colSpatialReferences As Collection
		Dim colSpatialReferenceObjects As Collection
		
		Dim eMaxVerticesType As PrintAndExport.MaxVerticesTypes
		
		Dim colDefaultRampNames As Collection
		Dim colDefaultSchemes As Collection
		Dim colLineFeedbackStyles As Collection
		Dim aColor() As String
		
		Dim eSystemPath As SystemPaths.SystemPathTypes
		
		Dim colLinePatches As Collection
		Dim colAreaPatches As Collection
		
		'Data Frame Tab
		With m_oDataFrame
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			txtDataFrame.Item(TabEnumDataFrame.RefreshRate).Text = .RefreshRate
			txtDataFrame.Item(TabEnumDataFrame.DensificationDistanceInDegrees).Text = .DensificationDistanceInDegrees
			txtDataFrame.Item(TabEnumDataFrame.RotationAlpha).Text = .RotationAlpha
			chkDataFrame.Item(TabEnumDataFrame.RotateWithTransform).CheckState = IIf(.RotateWithTransform, CheckState.Checked, CheckState.Unchecked)
		End With
		
		vName = Nothing
		
		'Linear Referencing
		With m_oLinearReferencing
			' Both decimal-place combos get the same list of precision strings, so the stored
			' IdentifyDecimalPlaces and HatchDefaultPrecision values are used directly as
			' positions in that list.
			If bTabsPopulated = False Then
				colSpatialReferences = .NumberPrecisionStrings()
				
				cboLinearReferencing.Item(TabEnumLinearReferencing.IdentifyDecimalPlaces).Items.Clear()
				cboLinearReferencing.Item(TabEnumLinearReferencing.HatchDefaultPrecision).Items.Clear()
				For Each vName In colSpatialReferences
					cboLinearReferencing.Item(TabEnumLinearReferencing.IdentifyDecimalPlaces).Items.Add((vName))
					cboLinearReferencing.Item(TabEnumLinearReferencing.HatchDefaultPrecision).Items.Add((vName))
				Next vName
				
				colSpatialReferences = Nothing
			End If
			
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			txtLinearReferencing.Item(TabEnumLinearReferencing.RouteField).Text = .RouteField
			txtLinearReferencing.Item(TabEnumLinearReferencing.FromField).Text = .FromField
			txtLinearReferencing.Item(TabEnumLinearReferencing.ToField).Text = .ToField
			txtLinearReferencing.Item(TabEnumLinearReferencing.MField).Text = .MField
			txtLinearReferencing.Item(TabEnumLinearReferencing.OffsetField).Text = .OffsetField
			txtLinearReferencing.Item(TabEnumLinearReferencing.XField).Text = .XField
			txtLinearReferencing.Item(TabEnumLinearReferencing.YField).Text = .YField
			cboLinearReferencing.Item(TabEnumLinearReferencing.IdentifyDecimalPlaces).SelectedIndex = .IdentifyDecimalPlaces
			
			' Exactly one of the Yes/No option buttons is checked, chosen from the Boolean.
			If .ShowIdentifyRouteLabels Then
				optLinearReferencing.Item(TabEnumLinearReferencing.ShowIdentifyRouteLabels_Yes).Checked = True
			Else
				optLinearReferencing.Item(TabEnumLinearReferencing.ShowIdentifyRouteLabels_No).Checked = True
			End If
			
			cboLinearReferencing.Item(TabEnumLinearReferencing.HatchDefaultPrecision).SelectedIndex = .HatchDefaultPrecision
		End With
		
		'Editor
		With m_oEditor
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			chkEditor.Item(TabEnumEditor.EmptyStringIsNull).CheckState = IIf(.EmptyStringIsNull, CheckState.Checked, CheckState.Unchecked)
			chkEditor.Item(TabEnumEditor.WarnOnSubtypeChange).CheckState = IIf(.WarnOnSubtypeChange, CheckState.Checked, CheckState.Unchecked)
			chkEditor.Item(TabEnumEditor.InitDefaultsOnSubtypeChange).CheckState = IIf(.InitDefaultsOnSubtypeChange, CheckState.Checked, CheckState.Unchecked)
			chkEditor.Item(TabEnumEditor.ShowFollowWarning).CheckState = IIf(.ShowFollowWarning, CheckState.Checked, CheckState.Unchecked)
			chkEditor.Item(TabEnumEditor.CreateFeatUsingTemplts).CheckState = IIf(.CreateFeatUsingTemplts, CheckState.Checked, CheckState.Unchecked)
			
			txtEditor.Item(TabEnumEditor.VertexSearchFactor).Text = .VertexSearchFactor
			txtEditor.Item(TabEnumEditor.ZControlWidth).Text = .ZControlWidth
			txtEditor.Item(TabEnumEditor.MaxLocksPerFile).Text = .MaxLocksPerFile
		End With
		
		'Advanced Editing
		With m_oAdvancedEditing
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			txtAdvancedEditing.Item(TabEnumAdvancedEditing.Angle).Text = .Angle
			txtAdvancedEditing.Item(TabEnumAdvancedEditing.Distance).Text = .Distance
			txtAdvancedEditing.Item(TabEnumAdvancedEditing.Radius).Text = .Radius
			txtAdvancedEditing.Item(TabEnumAdvancedEditing.Delta).Text = .Delta
			txtAdvancedEditing.Item(TabEnumAdvancedEditing.Tangent).Text = .Tangent
			txtAdvancedEditing.Item(TabEnumAdvancedEditing.ArcLength).Text = .ArcLength
			txtAdvancedEditing.Item(TabEnumAdvancedEditing.Side).Text = .Side
			chkAdvancedEditing.Item(TabEnumAdvancedEditing.ClearCOGOAttributes).CheckState = IIf(.ClearCOGOAttributes, CheckState.Checked, CheckState.Unchecked)
			chkAdvancedEditing.Item(TabEnumAdvancedEditing.ShowDirtyAreas).CheckState = IIf(.ShowDirtyAreas, CheckState.Checked, CheckState.Unchecked)
			
			txtAdvancedEditing.Item(TabEnumAdvancedEditing.PointErrorZoomFactor).Text = .PointErrorZoomFactor
			txtAdvancedEditing.Item(TabEnumAdvancedEditing.TopologyControlWidth).Text = .TopologyControlWidth
		End With
		
		'Miscellaneous
		With m_oMiscellaneous
			If bTabsPopulated = False Then
				' Filled only on the first call; the stored ProcessingSpatialReference value is
				' later used as a position in this list.
				colSpatialReferenceObjects = .ProcessingSpatialReferences()
				cboMiscellaneous.Item(TabEnumMiscellaneous.ProcessingSpatialReference).Items.Clear()
				For Each vName In colSpatialReferenceObjects
					cboMiscellaneous.Item(TabEnumMiscellaneous.ProcessingSpatialReference).Items.Add((vName))
				Next vName
			End If
			
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			
			txtMiscellaneous.Item(TabEnumMiscellaneous.MonitorHeight).Text = .MonitorHeight
			txtMiscellaneous.Item(TabEnumMiscellaneous.MonitorWidth).Text = .MonitorWidth
			chkMiscellaneous.Item(TabEnumMiscellaneous.HyperlinkBase).CheckState = IIf(.HyperlinkBase, CheckState.Checked, CheckState.Unchecked)
			
			If .MouseWheelScroll Then
				optMiscellaneous.Item(TabEnumMiscellaneous.ScrollUpDown).Checked = True
			Else
				optMiscellaneous.Item(TabEnumMiscellaneous.ZoomInOut).Checked = True
			End If
			
			txtMiscellaneous.Item(TabEnumMiscellaneous.ScrollDelay).Text = .ScrollDelay
			' The comparison ignores case, so "disks" also selects Disks; any other value,
			' including an empty one, selects Rings.
			If StrComp(.RingShapeType, "Disks", CompareMethod.Text) = 0 Then
				optMiscellaneous.Item(TabEnumMiscellaneous.Disks).Checked = True
			Else
				optMiscellaneous.Item(TabEnumMiscellaneous.Rings).Checked = True
			End If
			cboMiscellaneous.Item(TabEnumMiscellaneous.ProcessingSpatialReference).SelectedIndex = .ProcessingSpatialReference
			chkMiscellaneous.Item(TabEnumMiscellaneous.SimplifyShapesDuringProcessing).CheckState = IIf(.SimplifyShapesDuringProcessing, CheckState.Checked, CheckState.Unchecked)
			chkMiscellaneous.Item(TabEnumMiscellaneous.TimeoutWarning).CheckState = IIf(.TimeoutWarning, CheckState.Checked, CheckState.Unchecked)
			' The button to delete customized settings is enabled only when MonitorSettingsExist
			' reports saved monitor settings.
			btnMiscellanous.Item(TabEnumMiscellaneous.DeleteCustomizedSettings).Enabled = .MonitorSettingsExist()
		End With
		
		'Graphs
		With m_oGraphs
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			' These two boxes are addressed by the literal indexes 0 and 1 rather than an enum.
			txtGraphs.Item(0).Text = .BarColumnPieMaxDataPoints
			txtGraphs.Item(1).Text = .MaxDataPoints
			' The palette control fills its lists when a palette is chosen in its combo box, so the
			' first call chooses the palette there. Its change events do not reach m_oGraphs here.
			m_bDontUpdateGraphsColorTableProperty = True
			If bTabsPopulated = False Then DataGraphColorPalette1.cboColorPalette.SelectedIndex = .DefaultPaletteIndex
			' On later calls the palette combo keeps its earlier choice, and only the default
			' index and colour table are passed to the control.
			DataGraphColorPalette1.DefaultPaletteIndex = .DefaultPaletteIndex
			DataGraphColorPalette1.DefaultColorTable = .DefaultColorTable
			m_bDontUpdateGraphsColorTableProperty = False
		End With
		
		'Print and Export
		With m_oPrintAndExport
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			txtPrintAndExport.Item(TabEnumPrintAndExport.OutputSizeLimit).Text = .OutputSizeLimitMB
			' The byte count is formatted with digit grouping and placed at "#1" in resource
			' string 12140. For example, 52428800 becomes "52,428,800".
			lblPrintAndExportByteValue.Text = i18N.ResolveResString(12140, "#1", VB6.Format(.OutputSizeLimitBytes, "###,###,##0"))
			txtPrintAndExport.Item(TabEnumPrintAndExport.ESRIExportRasterBufferSizeMB).Text = .ESRIExportRasterBufferSizeMB
			
			' The text box index is the vertices type plus ai_MaxVertices, so the boxes from
			' ai_MaxVertices onward must follow the enum order from AI to SVG.
			For eMaxVerticesType = PrintAndExport.MaxVerticesTypes.AI To PrintAndExport.MaxVerticesTypes.SVG
				txtPrintAndExport.Item(eMaxVerticesType + TabEnumPrintAndExport.ai_MaxVertices).Text = .MaxVertices(eMaxVerticesType)
			Next eMaxVerticesType
		End With
		
		
		'Raster
		With m_oRaster
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			
			' ResampleMode is used directly as an option button index. DrawingMode is offset from
			' BlockByBlock, so a DrawingMode of 1 checks the button at BlockByBlock + 1.
			optRaster.Item(.ResampleMode).Checked = True
			optRaster.Item(.DrawingMode + TabEnumRaster.BlockByBlock).Checked = True
			txtRaster.Item(TabEnumRaster.UniqueValueDefaultRendererValuesLimit).Text = .UniqueValueDefaultRendererValuesLimit
			txtRaster.Item(TabEnumRaster.MaxGridAttributeTableRange).Text = .MaxGridAttributeTableRange
			txtRaster.Item(TabEnumRaster.ProxyFileLocation).Text = .TMPDIR
		End With
		
		'Symbols and Graphics
		With m_oSymbolsAndGraphics
			' These name lists are fetched on every call, before the stored values are loaded,
			' because they are needed to find the position of the current value even when the
			' combo is already filled.
			colDefaultRampNames = .DefaultRamps()
			colDefaultSchemes = .DefaultSchemes()
			colLineFeedbackStyles = .LineFeedbackStyles()
			
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			'Theme
			With cboSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.DefaultRamp)
				' On the first call, every name is added and the position of the stored ramp is
				' noted. On later calls the items already exist, so the loop only searches and
				' stops at the first match. If nothing matches, lIndex stays -1 and the combo is
				' left with no selection.
				If bTabsPopulated = False Then .Items.Clear()
				lIndex = -1
				lCounter = 0
				For Each vName In colDefaultRampNames
					If bTabsPopulated = False Then .Items.Add((vName))
					' With Option Strict Off this compares late-bound values. If a name occurs
					' twice, the first call keeps the last match, while later calls stop at the
					' first.
					If (m_oSymbolsAndGraphics.DefaultRamp = vName) Then
						lIndex = lCounter
						If bTabsPopulated Then Exit For
					End If
					lCounter = lCounter + 1
				Next vName
				colDefaultRampNames = Nothing
				.SelectedIndex = lIndex
			End With
			
			'Default Color Scheme
			With cboSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.DefaultScheme)
				If bTabsPopulated = False Then .Items.Clear()
				' Same fill-once-then-search pattern as the ramp combo, matching on the stored
				' DefaultScheme name.
				lIndex = -1
				lCounter = 0
				For Each vName In colDefaultSchemes
					If bTabsPopulated = False Then .Items.Add((vName))
					If (m_oSymbolsAndGraphics.DefaultScheme) = vName Then
						lIndex = lCounter
						If bTabsPopulated Then Exit For
					End If
					lCounter = lCounter + 1
				Next vName
				colDefaultSchemes = Nothing
				.SelectedIndex = lIndex
			End With
			
			'linefeedbackstyles
			With cboSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.LineFeedbackStyle)
				If bTabsPopulated = False Then
					.Items.Clear()
					For Each vName In colLineFeedbackStyles
						.Items.Add((vName))
					Next vName
				End If
				' LineFeedbackStyle is stored as a position in the feedback style list rather than
				' as a name.
				.SelectedIndex = m_oSymbolsAndGraphics.LineFeedbackStyle
			End With
			
			
			' BackgroundRGB holds three space-separated numbers, for example "255 0 0". That
			' example gives RGB(255,0,0) = 255, which FromOle turns into red. Any other number of
			' parts leaves the button colour as it was.
			aColor = Split(.BackgroundRGB, " ")
			If UBound(aColor) = 2 Then btnSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.BackgroundRGB).BackColor = System.Drawing.ColorTranslator.FromOle(RGB(aColor(0), aColor(1), aColor(2)))
			txtSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.MarkerSize).Text = .MarkerSize
			txtSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.LineWidth).Text = .LineWidth
			txtSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.LineFeedbackWidth).Text = .LineFeedbackWidth
			
			' LineFeedbackColor is already an OLE colour value, so it is converted without
			' splitting.
			btnSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.LineFeedbackColor).BackColor = System.Drawing.ColorTranslator.FromOle(.LineFeedbackColor)
			chkSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.RotateSymbolsOnTheFly).CheckState = IIf(.RotateSymbolsOnTheFly, CheckState.Checked, CheckState.Unchecked)
			chkSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.RotateSymbolsOnConvert).CheckState = IIf(.RotateSymbolsOnConvert, CheckState.Checked, CheckState.Unchecked)
			chkSymbolsAndGraphics.Item(TabEnumSymbolsAndGraphics.DensifyAnnoBaseline).CheckState = IIf(.DensifyAnnoBaseline, CheckState.Checked, CheckState.Unchecked)
		End With
		
		'System Paths
		With m_oSystemPaths
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			' Each path type's enum value is also the index of its text box, from StyleDir through
			' TempPrintOutputDir.
			For eSystemPath = SystemPaths.SystemPathTypes.StyleDir To SystemPaths.SystemPathTypes.TempPrintOutputDir
				txtSystemPaths.Item(eSystemPath).Text = .Path(eSystemPath)
			Next eSystemPath
		End With
		
		'Data and TOC
		With m_oTOCAndData
			' The patch names are fetched before the stored values are loaded. Both patch combos
			' then use the same fill-once-then-search matching as the symbol combos.
			colLinePatches = .LinePatches()
			colAreaPatches = .AreaPatches()
			
			If CallMethod = PopulateTabsMethod.RegReadAll Then
				Call .RegReadAll()
			Else
				Call .SetDefaults()
			End If
			txtTOCAndData.Item(TabEnumTOCAndData.PatchWidth).Text = .PatchWidth
			txtTOCAndData.Item(TabEnumTOCAndData.PatchHeight).Text = .PatchHeight
			
			With cboTOCAndData.Item(TabEnumTOCAndData.LinePatch)
				If bTabsPopulated = False Then .Items.Clear()
				lIndex = -1
				lCounter = 0
				For Each vName In colLinePatches
					If bTabsPopulated = False Then .Items.Add((vName))
					If (m_oTOCAndData.LinePatch = vName) Then
						lIndex = lCounter
						If bTabsPopulated Then Exit For
					End If
					lCounter = lCounter + 1
				Next vName
				.SelectedIndex = lIndex
			End With
			
			
			With cboTOCAndData.Item(TabEnumTOCAndData.AreaPatch)
				If bTabsPopulated = False Then .Items.Clear()
				lIndex = -1
				lCounter = 0
				For Each vName In colAreaPatches
					If bTabsPopulated = False Then .Items.Add((vName))
					If (m_oTOCAndData.AreaPatch = vName) Then
						lIndex = lCounter
						If bTabsPopulated Then Exit For
					End If
					lCounter = lCounter + 1
				Next vName
				.SelectedIndex = lIndex
			End With
			
			
			chkTOCAndData.Item(TabEnumTOCAndData.SkipDatumCheck).CheckState = IIf(.SkipDatumCheck, CheckState.Checked, CheckState.Unchecked)
			chkTOCAndData.Item(TabEnumTOCAndData.SkipUnknownSpatialRefWarning).CheckState = IIf(.SkipUnknownSpatialRefWarning, CheckState.Checked, CheckState.Unchecked)
			chkTOCAndData.Item(TabEnumTOCAndData.WarnSpatialRefMismatch).CheckState = IIf(.WarnSpatialRefMismatch, CheckState.Checked, CheckState.Unchecked)
			txtTOCAndData.Item(TabEnumTOCAndData.MaxNumOverflowLabels).Text = .MaxNumOverflowLabels
			txtTOCAndData.Item(TabEnumTOCAndData.MaxNumCachedImages).Text = .MaxNumCachedImages
			txtTOCAndData.Item(TabEnumTOCAndData.MaximumLegendCount).Text = .MaximumLegendCount
			' The mapping is inverted: the box is checked when SuppressDrawingErrors is False.
			chkTOCAndData.Item(TabEnumTOCAndData.SuppressDrawingErrors).CheckState = IIf(.SuppressDrawingErrors, CheckState.Unchecked, CheckState.Checked)
		End With
		
		' Only after values are read back does the form show the restart warning and disable
		' Apply. After loading defaults, Apply is left as it was.
		If CallMethod = PopulateTabsMethod.RegReadAll Then
			Call ShowRestartWarning(True)
			btnApply.Enabled = False 'No sense fooling with things now
		End If
		
		
		
		m_bDontSetValues = False
		' Marks the lists as built, so later calls only reselect items in them.
		bTabsPopulated = True
	End Sub
	
	''' <summary>
	''' Hides the container for the tab recorded in nCurrTab, brings the newly selected tab's
	''' container to the front and shows it, then records the new index for the next switch.
	''' </summary>
	Private Sub tabSettings_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabSettings.SelectedIndexChanged
		Static nCurrTab As Short = tabSettings.SelectedIndex
		
		
		picContainer(nCurrTab).Visible = False
		picContainer(tabSettings.SelectedIndex).BringToFront()
		picContainer(tabSettings.SelectedIndex).Visible = True
		nCurrTab = tabSettings.SelectedIndex
	End Sub
	
	
	
	
	''' <summary>
	''' Maps the edited box to its AdvancedEditing property by index. Most values are stored as raw
	''' text. PointErrorZoomFactor and TopologyControlWidth go through Val, which keeps only the
	''' leading number, so "12abc" gives 12 and an empty box gives 0.
	''' </summary>
	Private Sub txtAdvancedEditing_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAdvancedEditing.TextChanged
		Dim Index As Short = txtAdvancedEditing.GetIndex(eventSender)
		' The index is read first, but nothing is stored while PopulateTabs is filling the boxes.
		If m_bDontSetValues Then Exit Sub
		
		With txtAdvancedEditing.Item(Index)
			Select Case Index
				Case TabEnumAdvancedEditing.Angle
					m_oAdvancedEditing.Angle = .Text
				Case TabEnumAdvancedEditing.Distance
					m_oAdvancedEditing.Distance = .Text
				Case TabEnumAdvancedEditing.Radius
					m_oAdvancedEditing.Radius = .Text
				Case TabEnumAdvancedEditing.Delta
					m_oAdvancedEditing.Delta = .Text
				Case TabEnumAdvancedEditing.Tangent
					m_oAdvancedEditing.Tangent = .Text
				Case TabEnumAdvancedEditing.ArcLength
					m_oAdvancedEditing.ArcLength = .Text
				Case TabEnumAdvancedEditing.Side
					m_oAdvancedEditing.Side = .Text
				Case TabEnumAdvancedEditing.PointErrorZoomFactor
					m_oAdvancedEditing.PointErrorZoomFactor = Val(.Text)
				Case TabEnumAdvancedEditing.TopologyControlWidth
					m_oAdvancedEditing.TopologyControlWidth = Val(.Text)
			End Select
		End With
	End Sub
	
	''' <summary>
	''' Passes the box that gained focus to HiliteText.
	''' </summary>
	Private Sub txtAdvancedEditing_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAdvancedEditing.Enter
		Dim Index As Short = txtAdvancedEditing.GetIndex(eventSender)
		Call HiliteText(txtAdvancedEditing.Item(Index))
	End Sub
	
	''' <summary>
	''' RefreshRate and RotationAlpha are stored as numbers via Val. DensificationDistanceInDegrees
	''' is stored as trimmed text.
	''' </summary>
	Private Sub txtDataFrame_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDataFrame.TextChanged
		Dim Index As Short = txtDataFrame.GetIndex(eventSender)
		If m_bDontSetValues Then Exit Sub

		With txtDataFrame.Item(Index)
			Select Case Index
				Case TabEnumDataFrame.RefreshRate
					m_oDataFrame.RefreshRate = Val(.Text)
				Case TabEnumDataFrame.DensificationDistanceInDegrees
					m_oDataFrame.DensificationDistanceInDegrees = Trim(.Text)
				Case TabEnumDataFrame.RotationAlpha
					m_oDataFrame.RotationAlpha = Val(.Text)
			End Select
		End With
	End Sub
	
	Private Sub txtDataFrame_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDataFrame.Enter
		Dim Index As Short = txtDataFrame.GetIndex(eventSender)
		Call HiliteText(txtDataFrame.Item(Index))
	End Sub
	
	''' <summary>
	''' Each box gets its own range and a display name from resources; any other index is not
	''' checked. The Cancel value returned by ValueOutOfRange is copied to eventArgs.Cancel, and a
	''' True value keeps focus in the box.
	''' </summary>
	Private Sub txtDataFrame_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDataFrame.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim Index As Short = txtDataFrame.GetIndex(eventSender)
		If m_bDontSetValues Then Exit Sub

		Dim eMin As Object
		Dim eMax As Object
		Dim sName As String
		Select Case Index
			Case TabEnumDataFrame.RefreshRate
				eMin = 1
				eMax = 1000
				sName = i18N.GetResString(2100)
			Case TabEnumDataFrame.DensificationDistanceInDegrees
				eMin = 0.01
				eMax = 5
				sName = i18N.GetResString(2200)
			Case TabEnumDataFrame.RotationAlpha
				eMin = 0
				eMax = 255
				sName = i18N.GetResString(2300)
			Case Else
				Exit Sub
		End Select
		' Builds the message from resource 951, replacing "#1" with the cleaned name and "#2"/"#3"
		' with the limits. For RotationAlpha these become "0" and "255".
		sName = i18N.ResolveResString(951, "#1", i18N.RemoveSpecialCharacters(sName, False, True), "#2", CStr(eMin), "#3", CStr(eMax))
		Cancel = ValueOutOfRange(txtDataFrame.Item(Index).Text, eMin, eMax, sName)
		eventArgs.Cancel = Cancel
	End Sub
	
	''' <summary>
	''' All three editor values are numeric and pass through Val, so text that does not start with a
	''' number is stored as 0.
	''' </summary>
	Private Sub txtEditor_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEditor.TextChanged
		Dim Index As Short = txtEditor.GetIndex(eventSender)
		If m_bDontSetValues Then Exit Sub
		With txtEditor.Item(Index)
			Select Case Index
				Case TabEnumEditor.MaxLocksPerFile
					m_oEditor.MaxLocksPerFile = Val(.Text)
				Case TabEnumEditor.ZControlWidth
					m_oEditor.ZControlWidth = Val(.Text)
				Case TabEnumEditor.VertexSearchFactor
					m_oEditor.VertexSearchFactor = Val(.Text)
			End Select
		End With
	End Sub
	
	''' <summary>
	''' Passes the box that gained focus to HiliteText.
	''' </summary>
	Private Sub txtEditor_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEditor.Enter
		Dim Index As Short = txtEditor.GetIndex(eventSender)
		Call HiliteText(txtEditor.Item(Index))
	End Sub
	
	''' <summary>
	''' Field names are stored exactly as typed, without trimming or checking.
	''' </summary>
	Private Sub txtLinearReferencing_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLinearReferencing.TextChanged
		Dim Index As Short = txtLinearReferencing.GetIndex(eventSender)
		If m_bDontSetValues Then Exit Sub
		With txtLinearReferencing.Item(Index)
			Select Case Index
				Case TabEnumLinearReferencing.RouteField
					m_oLinearReferencing.RouteField = .Text
				Case TabEnumLinearReferencing.FromField
					m_oLinearReferencing.FromField = .Text
				Case TabEnumLinearReferencing.ToField
					m_oLinearReferencing.ToField = .Text
				Case TabEnumLinearReferencing.MField
					m_oLinearReferencing.MField = .Text
				Case TabEnumLinearReferencing.OffsetField
					m_oLinearReferencing.OffsetField = .Text
				Case TabEnumLinearReferencing.XField
					m_oLinearReferencing.XField = .Text
				Case TabEnumLinearReferencing.YField
					m_oLinearReferencing.YField = .Text
			End Select
		End With
	End Sub
	
	''' <summary>
	''' Passes the box that gained focus to HiliteText.
	''' </summary>
	Private Sub txtLinearReferencing_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLinearReferencing.Enter
		Dim Index As Short = txtLinearReferencing.GetIndex(eventSender)
		Call HiliteText(txtLinearReferencing.Item(Index))
	End Sub
	
	''' <summary>
	''' Monitor size and scroll delay are stored as numbers via Val. Empty or non-numeric text
	''' becomes 0.
	''' </summary>
	Private Sub txtMiscellaneous_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMiscellaneous.TextChanged
		Dim Index As Short = txtMiscellaneous.GetIndex(eventSender)
		If m_bDontSetValues Then Exit Sub
		With txtMiscellaneous.Item(Index)
			Select Case Index
				Case TabEnumMiscellaneous.MonitorHeight
					m_oMiscellaneous.MonitorHeight = Val(.Text)
				Case TabEnumMiscellaneous.MonitorWidth
					m_oMiscellaneous.MonitorWidth = Val(.Text)
				Case TabEnumMiscellaneous.ScrollDelay
					m_oMiscellaneous.ScrollDelay = Val(.Text)
			End Select
		End With
	End Sub
	
	''' <summary>
	''' Passes the box that gained focus to HiliteText.
	''' </summary>
	Private Sub txtMiscellaneous_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMiscellaneous.Enter
		Dim Index As Short = txtMiscellaneous.GetIndex(eventSender)
		Call HiliteText(txtMiscellaneous.Item(Index))
	End Sub
End Class
