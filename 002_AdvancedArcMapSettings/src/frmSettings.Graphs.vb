Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32

Partial Friend Class frmSettings
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' WithEvents lets the Handles clauses below receive this object's events; Load creates the
	''' instance before any handler can run.
	''' </summary>
	Private WithEvents m_oGraphs As Graphs

	''' <summary>
	''' Admin-privilege notices from the editor group are received but deliberately ignored.
	''' </summary>
	Private Sub m_oEditor_ChangeRequiresAdminPrivileges() Handles m_oEditor.ChangeRequiresAdminPrivileges
	End Sub

	Private Sub m_oGraphs_ChangeRequiresArcMapRestart() Handles m_oGraphs.ChangeRequiresArcMapRestart
		ShowRestartWarning(False)
	End Sub

	''' <summary>
	''' Any Graphs property change enables Apply, as for the other settings groups.
	''' </summary>
	Private Sub m_oGraphs_PropertyChanged() Handles m_oGraphs.PropertyChanged
		btnApply.Enabled = True
	End Sub

	Private Sub txtGraphs_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGraphs.TextChanged
		Dim Index As Short = txtGraphs.GetIndex(eventSender)
		' The flag is checked after the index lookup, so text set while it is on is never written
		' back to m_oGraphs.
		If m_bDontSetValues Then Exit Sub
		With txtGraphs.Item(Index)
			Select Case Index
				Case 0
					' Val reads only the leading number, so "250px" gives 250 and "" or "abc"
					' gives 0. Indexes other than 0 and 1 change nothing.
					m_oGraphs.BarColumnPieMaxDataPoints = Val(.Text)
				Case 1
					m_oGraphs.MaxDataPoints = Val(.Text)
			End Select
		End With
	End Sub

	Private Sub txtGraphs_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGraphs.Enter
		Dim Index As Short = txtGraphs.GetIndex(eventSender)
		' Selecting the whole text on entry means typing replaces the old value rather than
		' appending to it.
		Call HiliteText(txtGraphs.Item(Index))
	End Sub

	Private Sub DataGraphColorPalette1_DefaultPaletteIndexChanged(ByVal Sender As Object, ByVal e As EventArgs) Handles DataGraphColorPalette1.DefaultPaletteIndexChanged
		If m_bDontSetValues Then Exit Sub
		m_oGraphs.DefaultPaletteIndex = DataGraphColorPalette1.DefaultPaletteIndex
	End Sub

	''' <summary>
	''' A new palette, a moved color and a checked color all change the color table.
	''' </summary>
	Private Sub DataGraphColorPalette1_DefaultColorTableChanged(ByVal Sender As Object, ByVal e As EventArgs) Handles DataGraphColorPalette1.DefaultColorTableChanged
		' Both flags must be clear before the table is written, so the table can be held back
		' while the palette index is still being written.
		If m_bDontSetValues Or m_bDontUpdateGraphsColorTableProperty Then Exit Sub
		m_oGraphs.DefaultColorTable = DataGraphColorPalette1.DefaultColorTable
	End Sub

	Private Sub txtPrintAndExport_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPrintAndExport.TextChanged
		Dim Index As Short = txtPrintAndExport.GetIndex(eventSender)
		If m_bDontSetValues Then Exit Sub
		With txtPrintAndExport.Item(Index)
			Select Case Index
				Case TabEnumPrintAndExport.OutputSizeLimit
					' The MB value is stored first so that the byte label reads the updated
					' OutputSizeLimitBytes, shown with thousands separators in place of "#1".
					m_oPrintAndExport.OutputSizeLimitMB = Val(.Text)
					lblPrintAndExportByteValue.Text = i18N.ResolveResString(12140, "#1", VB6.Format(m_oPrintAndExport.OutputSizeLimitBytes, "###,###,##0"))
				Case TabEnumPrintAndExport.ESRIExportRasterBufferSizeMB
					' CInt rounds half to even, so "2.5" gives 2 and "3.5" gives 4.
					m_oPrintAndExport.ESRIExportRasterBufferSizeMB = CInt(Val(.Text))
				Case TabEnumPrintAndExport.ai_MaxVertices To TabEnumPrintAndExport.svg_MaxVertices
					' Boxes 2 to 5 hold MaxVerticesTypes 0 to 3.
					m_oPrintAndExport.MaxVertices(Index - TabEnumPrintAndExport.ai_MaxVertices) = CInt(Val(.Text))
			End Select
		End With
	End Sub

	''' <summary>
	''' Saves the position, in twips as "x,y", and the last tab, which Load reads at the next start.
	''' </summary>
	Private Sub frmSettings_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		m_ro.WriteRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings", "Settings Dialog Position", CInt(VB6.PixelsToTwipsX(Me.Left)) & "," & CInt(VB6.PixelsToTwipsY(Me.Top)), RegistryValueKind.String)
		m_ro.WriteRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings", "Settings Dialog Last Tab", tabSettings.SelectedIndex, RegistryValueKind.DWord)
	End Sub
End Class
