Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports ESRI.ArcGIS.esriSystem

Partial Friend Class frmSettings
	Inherits System.Windows.Forms.Form
	
#Region "Windows Form Designer generated code "
#End Region 
	
	Private Sub frmSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		On Error GoTo ErrorHandler
		
		frmSplash.Show()
		' Refresh paints the splash now, because the UI thread stays busy until loading ends.
		frmSplash.Refresh()
		
		LicenseInitializer.InitializeApplication()
		
		Dim oLocale As ESRI.ArcGIS.esriSystem.IArcGISLocale
		oLocale = New ESRI.ArcGIS.esriSystem.ArcGISLocale
		oLocale.SetThreadLocale()
		oLocale.SetThreadUILocale()
		oLocale.SetLocale()
		'Us Non-Us languages
		If System.Threading.Thread.CurrentThread.CurrentCulture.LCID <> oLocale.Locale Then
			System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(oLocale.Locale)
		End If
		If System.Threading.Thread.CurrentThread.CurrentUICulture.LCID <> oLocale.UILocale Then
			System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(oLocale.UILocale)
		End If
		
		SetProperFonts((Me), 0)
		LoadResStrings((Me), ToolTip1, True)
		
		Dim bIAA As Boolean
		bIAA = IsUserAnAdmin()
		
		' Administrators get resource string 200 in front of the title.
		If bIAA Then
			Me.Text = GetResString(200) & " " & My.Application.Info.Title
		Else
			Me.Text = My.Application.Info.Title
		End If
		
		Dim vPos As Object
		vPos = m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings", "Settings Dialog Position", "")
		' The saved position is stored as "x,y" in twips. An empty or missing value splits to a
		' single element (UBound 0), so the dialog falls back to the default position. Extra parts
		' are ignored, and a part that isn't numeric raises an error that ends the application.
		vPos = Split(vPos, ",")
		If UBound(vPos) >= 1 Then
			Me.SetBounds(VB6.TwipsToPixelsX(vPos(0)), VB6.TwipsToPixelsY(vPos(1)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		Else
			' The default position centers horizontally and places the top one third of the way
			' down the primary screen. For example, on a 1920 x 1080 screen with a 600 x 480 form,
			' X = 660 and Y = 200 pixels, with integer division done in twips.
			Me.SetBounds(VB6.TwipsToPixelsX(((VB6.PixelsToTwipsX(Windows.Forms.Screen.PrimaryScreen.Bounds.Width)) - VB6.PixelsToTwipsX(Me.Width)) \ 2), VB6.TwipsToPixelsY(((VB6.PixelsToTwipsY(Windows.Forms.Screen.PrimaryScreen.Bounds.Height)) - VB6.PixelsToTwipsY(Me.Height)) \ 3), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		End If
		
		' The advisory label is kept hidden and behind the other controls.
		With lblUACAdvisory
			.SendToBack()
			.Visible = False
		End With
		
		Dim fPixelsPerSpace As Single
		fPixelsPerSpace = 7 * VB6.TwipsPerPixelX()
		
		Dim I As Integer
		Dim o As System.Windows.Forms.Label
		Dim oPar As System.Windows.Forms.Control
		I = 0
		' Labels inside _frameEditor_0 only get their text set and are not moved. For every other
		' frame, a trailing space is added to both the frame caption and the label, then the
		' label's X is set to the caption length plus a per-frame offset. The offset is 16 for
		' Miscellaneous, 10 for Raster and 7 otherwise, times TwipsPerPixelX. For example, at 15
		' twips per pixel with a 20-character caption, X = 20 + 105 = 125.
		For Each o In lblRequiresAdminPrivileges
			If bIAA Then
				o.Text = GetResString(803)
			Else
				o.Text = GetResString(801)
			End If
			'UPGRADE_WARNING: Control o has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
			oPar = o.Parent
			'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
			If oPar.Name <> "_frameEditor_0" Then
				'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
				If VB.Right(oPar.Text, 1) <> " " Then
					'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
					'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
					oPar.Text = oPar.Text & " "
				End If
				If VB.Right(o.Text, 1) <> " " Then
					'UPGRADE_WARNING: Control o has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
					o.Text = o.Text & " "
				End If
				'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
				If oPar.Name = "_frameMiscellaneous_4" And oPar.Name <> "_frameRaster_7" Then
					fPixelsPerSpace = 16 * VB6.TwipsPerPixelX()
					'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
				ElseIf oPar.Name = "_frameRaster_7" Then 
					fPixelsPerSpace = 10 * VB6.TwipsPerPixelX()
				Else
					fPixelsPerSpace = 7 * VB6.TwipsPerPixelX()
				End If
				'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
				o.SetBounds(oPar.Text.Length + fPixelsPerSpace, 0, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
			End If
			I = I + 1
		Next o
		
		'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
		oPar = lblUserName.Parent
		'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
		If VB.Right(oPar.Text, 1) <> " " Then
			'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
			'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
			oPar.Text = oPar.Text & " "
		End If
		lblUserName.Text = UserName() & " "
		' The user name label uses a fixed offset, so X = caption length + 80.
		fPixelsPerSpace = 80
		'UPGRADE_WARNING: Control oPar has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A6B80ECE-28CF-4D45-8397-DBC3FF4B7720"'
		lblUserName.SetBounds(oPar.Text.Length + fPixelsPerSpace, 0, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
		'some error ckecking
		'UPGRADE_NOTE: Object m_oSystemPaths may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oSystemPaths = New SystemPaths
		' The install check runs before any other settings group is created, so a missing
		' InstallDir\bin\ArcMap.exe raises resource string 110 and ends the application through
		' the error handler.
		If Not System.IO.File.Exists(System.IO.Path.Combine(m_oSystemPaths.InstallDir, "bin\ArcMap.exe")) Then
			Err.Raise(vbObjectError + 1, , GetResString(110))
		End If

		'UPGRADE_NOTE: Object m_oAdvancedEditing may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oAdvancedEditing = New AdvancedEditing
		'UPGRADE_NOTE: Object m_oDataFrame may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oDataFrame = New DataFrame
		'UPGRADE_NOTE: Object m_oLinearReferencing may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oLinearReferencing = New LinearReferencing
		'UPGRADE_NOTE: Object m_oEditor may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oEditor = New Editor
		m_oGraphs = New Graphs
		'UPGRADE_NOTE: Object m_oMiscellaneous may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oMiscellaneous = New Miscellaneous
		'UPGRADE_NOTE: Object m_oPrintAndExport may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oPrintAndExport = New PrintAndExport
		'UPGRADE_NOTE: Object m_oRaster may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oRaster = New Raster
		'UPGRADE_NOTE: Object m_oSymbolsAndGraphics may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oSymbolsAndGraphics = New SymbolsAndGraphics
		'UPGRADE_NOTE: Object m_oTOCAndData may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oTOCAndData = New TOCAndData
		
		' This runs only after every settings object above exists.
		PopulateTabs(PopulateTabsMethod.RegReadAll)
		
		' The last tab defaults to 0. picContainer is indexed in tab order, so each panel must
		' share its tab's index.
		tabSettings.SelectedIndex = m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings", "Settings Dialog Last Tab", 0)
		picContainer(tabSettings.SelectedIndex).BringToFront()
		picContainer(tabSettings.SelectedIndex).Visible = True
		
		frmSplash.Close()
		
		Exit Sub
		
' Any failure during load ends up here. The splash is closed and the message shown, then End stops
' the whole application, not just this dialog.
ErrorHandler: 
		frmSplash.Close()
		MsgBox(Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, My.Application.Info.Title)
		Me.Close()
		End
	End Sub
	
	''' <summary>
	''' Releases the settings groups and the registry helper.
	''' </summary>
	Private Sub Form_Terminate_Renamed()
		'UPGRADE_NOTE: Object m_oAdvancedEditing may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oAdvancedEditing = Nothing
		'UPGRADE_NOTE: Object m_oDataFrame may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oDataFrame = Nothing
		'UPGRADE_NOTE: Object m_oLinearReferencing may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oLinearReferencing = Nothing
		'UPGRADE_NOTE: Object m_oEditor may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oEditor = Nothing
		m_oGraphs = Nothing
		'UPGRADE_NOTE: Object m_oMiscellaneous may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oMiscellaneous = Nothing
		'UPGRADE_NOTE: Object m_oPrintAndExport may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oPrintAndExport = Nothing
		'UPGRADE_NOTE: Object m_oRaster may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oRaster = Nothing
		'UPGRADE_NOTE: Object m_oSymbolsAndGraphics may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oSymbolsAndGraphics = Nothing
		'UPGRADE_NOTE: Object m_oTOCAndData may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oTOCAndData = Nothing
		'UPGRADE_NOTE: Object m_oSystemPaths may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_oSystemPaths = Nothing
		'UPGRADE_NOTE: Object m_ro may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		m_ro = Nothing
	End Sub
	
	Private Sub HiliteText(ByRef TextCtl As System.Windows.Forms.TextBox)
		With TextCtl
			.SelectionStart = 0
			' Selects the whole text. An empty box ends up with nothing selected.
			.SelectionLength = Len(.Text)
		End With
	End Sub
	
	Private Sub lblUACAdvisory_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblUACAdvisory.Click
		VB6.ShowForm(frmUACAdvisory, VB6.FormShowConstants.Modal, Me)
		'UPGRADE_NOTE: Object frmUACAdvisory may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		frmUACAdvisory = Nothing
	End Sub
	
	Private Sub m_oAdvancedEditing_ChangeRequiresArcMapRestart() Handles m_oAdvancedEditing.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub
	
	''' <summary>
	''' Every group's PropertyChanged enables Apply, and nothing in this form disables it again.
	''' </summary>
	Private Sub m_oAdvancedEditing_PropertyChanged() Handles m_oAdvancedEditing.PropertyChanged
		btnApply.Enabled = True
	End Sub
	
	Private Sub m_oDataFrame_ChangeRequiresArcMapRestart() Handles m_oDataFrame.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub
	
	Private Sub m_oDataFrame_PropertyChanged() Handles m_oDataFrame.PropertyChanged
		btnApply.Enabled = True
	End Sub
	
	Private Sub m_oEditor_ChangeRequiresArcMapRestart() Handles m_oEditor.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub
	
	Private Sub m_oEditor_PropertyChanged() Handles m_oEditor.PropertyChanged
		btnApply.Enabled = True
	End Sub
	
	Private Sub m_oLinearReferencing_ChangeRequiresArcMapRestart() Handles m_oLinearReferencing.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub
	
	Private Sub m_oLinearReferencing_PropertyChanged() Handles m_oLinearReferencing.PropertyChanged
		btnApply.Enabled = True
	End Sub
	
	Private Sub m_oMiscellaneous_ChangeRequiresAdminPrivileges() Handles m_oMiscellaneous.ChangeRequiresAdminPrivileges
	End Sub
	
	Private Sub m_oMiscellaneous_ChangeRequiresArcMapRestart() Handles m_oMiscellaneous.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub
	
	Private Sub m_oMiscellaneous_PropertyChanged() Handles m_oMiscellaneous.PropertyChanged
		btnApply.Enabled = True
	End Sub
	
	Private Sub m_oPrintAndExport_ChangeRequiresArcMapRestart() Handles m_oPrintAndExport.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub
	
	Private Sub m_oPrintAndExport_PropertyChanged() Handles m_oPrintAndExport.PropertyChanged
		btnApply.Enabled = True
	End Sub
	
	Private Sub m_oRaster_ChangeRequiresAdminPrivileges() Handles m_oRaster.ChangeRequiresAdminPrivileges
	End Sub
	
	Private Sub m_oRaster_ChangeRequiresArcMapRestart() Handles m_oRaster.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub
	
	Private Sub m_oRaster_PropertyChanged() Handles m_oRaster.PropertyChanged
		btnApply.Enabled = True
	End Sub
	
	Private Sub m_oSymbolsAndGraphics_ChangeRequiresArcMapRestart() Handles m_oSymbolsAndGraphics.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub
	
	Private Sub m_oSymbolsAndGraphics_PropertyChanged() Handles m_oSymbolsAndGraphics.PropertyChanged
		btnApply.Enabled = True
	End Sub
	
	Private Sub m_oSystemPaths_ChangeRequiresAdminPrivileges() Handles m_oSystemPaths.ChangeRequiresAdminPrivileges
	End Sub
	
	Private Sub m_oSystemPaths_ChangeRequiresArcMapRestart() Handles m_oSystemPaths.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub
	
	Private Sub m_oSystemPaths_PropertyChanged() Handles m_oSystemPaths.PropertyChanged
		btnApply.Enabled = True
	End Sub
	
	Private Sub m_oTOCAndData_ChangeRequiresArcMapRestart() Handles m_oTOCAndData.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub
	
	Private Sub m_oTOCAndData_PropertyChanged() Handles m_oTOCAndData.PropertyChanged
		btnApply.Enabled = True
	End Sub
	
	Private Sub optLinearReferencing_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLinearReferencing.CheckedChanged
		' CheckedChanged fires for both the button losing its check and the one gaining it. Acting
		' only on the checked one gives a single update per selection.
		If eventSender.Checked Then
			Dim Index As Short = optLinearReferencing.GetIndex(eventSender)
			' While m_bDontSetValues is set, control changes are not written back to the settings
			' objects.
			If m_bDontSetValues Then Exit Sub
			
			' The value comes from button 8 whichever button fired, so the sender's index plays no
			' part here.
			m_oLinearReferencing.ShowIdentifyRouteLabels = optLinearReferencing(TabEnumLinearReferencing.ShowIdentifyRouteLabels_Yes).Checked
		End If
	End Sub
	
	Private Sub optMiscellaneous_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optMiscellaneous.CheckedChanged
		If eventSender.Checked Then
			Dim Index As Short = optMiscellaneous.GetIndex(eventSender)
			If m_bDontSetValues Then Exit Sub
			
			Select Case Index
				Case TabEnumMiscellaneous.ScrollUpDown, TabEnumMiscellaneous.ZoomInOut
					' Buttons 4 and 5 are a pair: 4 sets True and 5 sets False.
					m_oMiscellaneous.MouseWheelScroll = (Index = TabEnumMiscellaneous.ScrollUpDown)
				Case TabEnumMiscellaneous.Rings
					' Button 7 maps to "Rings" and button 8 to "Disks". Any other index changes
					' nothing.
					m_oMiscellaneous.RingShapeType = "Rings"
				Case TabEnumMiscellaneous.Disks
					m_oMiscellaneous.RingShapeType = "Disks"
			End Select
		End If
	End Sub
	
	Private Sub optRaster_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRaster.CheckedChanged
		If eventSender.Checked Then
			Dim Index As Short = optRaster.GetIndex(eventSender)
			If m_bDontSetValues Then Exit Sub
			
			Select Case Index
				Case TabEnumRaster.NearestNeighbor To TabEnumRaster.CubicConvolution
					' Buttons 0 to 2 map directly to ResampleMode 0 to 2. Buttons 3 to 5 map to
					' DrawingMode 0 to 2, so button 4 gives 1. The button order must match the
					' mode values.
					m_oRaster.ResampleMode = Index
				Case TabEnumRaster.BlockByBlock To TabEnumRaster.ByFullScreen
					m_oRaster.DrawingMode = Index - TabEnumRaster.BlockByBlock
			End Select
		End If
	End Sub
End Class
