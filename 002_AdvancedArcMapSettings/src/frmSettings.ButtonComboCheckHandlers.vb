' Handles the settings form's button, combo box and check box control arrays, moving each user
' change into a per-tab settings object that keeps the value in memory until Apply saves it. Every
' array handler first finds which element raised the event with GetIndex, then returns at once
' while m_bDontSetValues is True, so control changes made in that state never reach the settings
' objects. A Select Case on the tab's enum picks the property to set, and indexes with no matching
' case are ignored. Apply calls RegWriteAll on each object in a fixed order, while Reread and
' Reset refill every tab through PopulateTabs.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmSettings
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents _lblAdvancedEditing_11 As System.Windows.Forms.Label
	Public WithEvents _chkEditor_3 As System.Windows.Forms.CheckBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents _chkEditor_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkEditor_4 As System.Windows.Forms.CheckBox
	Public WithEvents _chkTOCAndData_5 As System.Windows.Forms.CheckBox
#End Region 
    ''' <summary>
    ''' Per-tab settings objects; the handlers below write single properties into them and
    ''' btnApply_Click asks each one to save. WithEvents lets the form handle any events these
    ''' objects raise.
    ''' </summary>
    Private WithEvents m_oAdvancedEditing As AdvancedEditing
    Private WithEvents m_oDataFrame As DataFrame
    Private WithEvents m_oLinearReferencing As LinearReferencing
    Private WithEvents m_oEditor As Editor
    Private WithEvents m_oMiscellaneous As Miscellaneous
    Private WithEvents m_oPrintAndExport As PrintAndExport
    Private WithEvents m_oRaster As Raster
    Private WithEvents m_oSymbolsAndGraphics As SymbolsAndGraphics
    Private WithEvents m_oSystemPaths As SystemPaths
    Private WithEvents m_oTOCAndData As TOCAndData
    ''' <summary>
    ''' Saves every tab's object in the listed order. If one RegWriteAll throws, the objects after
    ''' it in the list are not saved, and the two Enabled updates at the end are skipped, so Apply
    ''' stays enabled and the user can try again.
    ''' </summary>
    Private Sub btnApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnApply.Click
        Try
            'Tell each class to save its properties
            m_oAdvancedEditing.RegWriteAll()
            m_oDataFrame.RegWriteAll()
            m_oLinearReferencing.RegWriteAll()
            m_oEditor.RegWriteAll()
            m_oGraphs.RegWriteAll()
            m_oMiscellaneous.RegWriteAll()
            m_oPrintAndExport.RegWriteAll()
            m_oRaster.RegWriteAll()
            m_oSymbolsAndGraphics.RegWriteAll()
            m_oTOCAndData.RegWriteAll()
            m_oSystemPaths.RegWriteAll()
            ' After saving, the delete button is enabled only when MonitorSettingsExist reports
            ' that monitor settings are now stored, so it is clickable just when there is
            ' something to delete.
            btnMiscellanous(TabEnumMiscellaneous.DeleteCustomizedSettings).Enabled = m_oMiscellaneous.MonitorSettingsExist
            ' Disabling Apply shows that everything in memory has been saved; this line runs only
            ' when all the saves above succeeded.
            btnApply.Enabled = False
        Catch ex As Exception
            ' Any exception ends the save and is shown to the user.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, My.Application.Info.Title)
        End Try
    End Sub
	''' <summary>
	''' Closes the form without saving, so any changes not yet applied stay only in the in-memory
	''' objects.
	''' </summary>
	Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub
	Private Sub btnMiscellanous_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMiscellanous.Click
        '********************************************************************************************************************
        'ARGUMENTS: eventSender - The control from which the event originated
        'eventarsgs - Additional information about the event
        'PURPOSE: Handle a button click for Miscellaneous
        '********************************************************************************************************************
        Dim index As Short = btnMiscellanous.GetIndex(eventSender)
        ' Same guard as in every handler here: while m_bDontSetValues is True the click is
        ' ignored.
        If m_bDontSetValues = True Then Exit Sub
		Select Case index
			Case TabEnumMiscellaneous.DeleteCustomizedSettings
                ' After the delete, both monitor text boxes are refilled from the object, so the
                ' screen shows whatever height and width the object now holds instead of the
                ' values it had before.
                m_oMiscellaneous.SetMonitorDelete()
                txtMiscellaneous(TabEnumMiscellaneous.MonitorHeight).Text = m_oMiscellaneous.MonitorHeight
                txtMiscellaneous(TabEnumMiscellaneous.MonitorWidth).Text = m_oMiscellaneous.MonitorWidth
        End Select
    End Sub
    ''' <summary>
    ''' Refills every tab from the saved settings by passing RegReadAll to PopulateTabs, which
    ''' discards unsaved edits shown on the form.
    ''' </summary>
    Private Sub btnReread_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReread.Click
        PopulateTabs(PopulateTabsMethod.RegReadAll)
    End Sub

    ''' <summary>
    ''' Refills every tab with default values by passing SetDefaults to PopulateTabs. The defaults
    ''' are not saved until Apply is clicked.
    ''' </summary>
    Private Sub btnReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReset.Click
        PopulateTabs(PopulateTabsMethod.SetDefaults)
    End Sub
    ''' <summary>
    ''' Opens a color picker for one color button. The button's own BackColor is the current value:
    ''' it seeds the picker and is updated to the chosen color.
    ''' </summary>
    Private Sub btnSymbolsAndGraphics_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSymbolsAndGraphics.Click
        Dim index As Short = btnSymbolsAndGraphics.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        Dim oColorSelector As New ColorSelectors
        With oColorSelector

            ' Seeding the picker with the button's color makes the dialog open on the current
            ' setting rather than on an unrelated color.
            .RGB_Renamed = btnSymbolsAndGraphics.Item(index).BackColor

            'SelectColor displays the color selector and sets .RGB_Renamed to the selection
            If .SelectColor(Me.Handle.ToInt32) Is Nothing Then
                'User clicked cancel--do nothing
                Exit Sub
            End If
            ' The two colors are stored in different forms. BackgroundRGB receives the text
            ' produced by FormatColor with the RGB_Decimal__RRR_GGG_BBB_ format. LineFeedbackColor
            ' receives an OLE color integer, in which red sits in the low byte; for example, pure
            ' red (255, 0, 0) becomes 255 and pure blue (0, 0, 255) becomes 16711680.
            Select Case index
                Case TabEnumSymbolsAndGraphics.BackgroundRGB
                    m_oSymbolsAndGraphics.BackgroundRGB = .FormatColor(ColorSelectors.FormatColorEnum.RGB_Decimal__RRR_GGG_BBB_)
                Case TabEnumSymbolsAndGraphics.LineFeedbackColor
                    m_oSymbolsAndGraphics.LineFeedbackColor = ColorTranslator.ToOle(.RGB_Renamed)
            End Select
            'Set the button backcolor to the selected color.
            btnSymbolsAndGraphics.Item(index).BackColor = .RGB_Renamed
        End With
    End Sub
    ''' <summary>
    ''' Lets the user browse for one system path; BrowseForPath gets the button's index so the
    ''' object knows which path the browse is for.
    ''' </summary>
    Private Sub btnSystemPaths_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSystemPaths.Click
        Dim index As Short = btnSystemPaths.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        Dim strSelPath As String
        'Get the new path from the user
        strSelPath = m_oSystemPaths.BrowseForPath(index, Me)
        'If user did not click cancel, update path properties and refresh UI
        If Len(strSelPath) <> 0 Then txtSystemPaths.Item(index).Text = strSelPath
    End Sub
    ''' <summary>
    ''' Both linear referencing combos store the selected position in the list, not the displayed
    ''' text; for example, choosing the third entry stores 2.
    ''' </summary>
    Private Sub cboLinearReferencing_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLinearReferencing.SelectedIndexChanged
        Dim Index As Short = cboLinearReferencing.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        With cboLinearReferencing.Item(index)
            Select Case index
                Case TabEnumLinearReferencing.IdentifyDecimalPlaces
                    m_oLinearReferencing.IdentifyDecimalPlaces = .SelectedIndex
                Case TabEnumLinearReferencing.HatchDefaultPrecision 'HATCH DEFAULT PRECISION
                    m_oLinearReferencing.HatchDefaultPrecision = .SelectedIndex
            End Select
        End With
    End Sub
	''' <summary>
	''' Only the ProcessingSpatialReference combo is handled; changes in any other element of the
	''' array are ignored.
	''' </summary>
	Private Sub cboMiscellaneous_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMiscellaneous.SelectedIndexChanged
        '********************************************************************************************************************
        'ARGUMENTS: eventSender - The control from wich the event originated
        'eventarsgs - Additional information about the event
        'PURPOSE: Handle a combo box selection for Miscellaneous
        '********************************************************************************************************************
        Dim index As Short = cboMiscellaneous.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        Select Case index
            Case TabEnumMiscellaneous.ProcessingSpatialReference 'Processing Spatial Reference
                ' The combo is looked up by the enum value, which is the same element that raised
                ' the event because the Case has already matched that index.
                m_oMiscellaneous.ProcessingSpatialReference = cboMiscellaneous.Item(TabEnumMiscellaneous.ProcessingSpatialReference).SelectedIndex
        End Select
    End Sub
    ''' <summary>
    ''' Ramp and scheme are stored as the text of the chosen item, taken through GetItemString,
    ''' while LineFeedbackStyle is stored as the selected position in the list.
    ''' </summary>
    Private Sub cboSymbolsAndGraphics_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSymbolsAndGraphics.SelectedIndexChanged
        '********************************************************************************************************************
        'ARGUMENTS: eventSender - The control from which the event originated
        'eventarsgs - Additional information about the event
        'PURPOSE: Handle a combo box selection for Symbols And Graphics
        '********************************************************************************************************************
        Dim Index As Short = cboSymbolsAndGraphics.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        With cboSymbolsAndGraphics.Item(index)
            Select Case index
                Case TabEnumSymbolsAndGraphics.DefaultRamp
                    ' GetItemString returns the item text at SelectedIndex, so the stored value is
                    ' the name shown in the list rather than its position.
                    m_oSymbolsAndGraphics.DefaultRamp = Compatibility.VB6.Support.GetItemString(cboSymbolsAndGraphics.Item(index), .SelectedIndex)
                Case TabEnumSymbolsAndGraphics.DefaultScheme
                    m_oSymbolsAndGraphics.DefaultScheme = Compatibility.VB6.Support.GetItemString(cboSymbolsAndGraphics.Item(index), .SelectedIndex)
                Case TabEnumSymbolsAndGraphics.LineFeedbackStyle
                    m_oSymbolsAndGraphics.LineFeedbackStyle = .SelectedIndex
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Patch choices are stored as the text of the selected item, read through a local reference to
    ''' the combo that raised the event.
    ''' </summary>
    Private Sub cboTOCAndData_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTOCAndData.SelectedIndexChanged
        '********************************************************************************************************************
        'ARGUMENTS: eventSender - The control from which the event originated
        'eventarsgs - Additional information about the event
        'PURPOSE: Handle a combo box selection for TOC And Data
        '********************************************************************************************************************
        Dim intIndex As Short = cboTOCAndData.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        Dim comboTemp As System.Windows.Forms.ComboBox
        comboTemp = cboTOCAndData.Item(intIndex)
        Select Case intIndex
            Case TabEnumTOCAndData.LinePatch
                m_oTOCAndData.LinePatch = Compatibility.VB6.Support.GetItemString(cboTOCAndData.Item(intIndex), comboTemp.SelectedIndex)
            Case TabEnumTOCAndData.AreaPatch
                m_oTOCAndData.AreaPatch = Compatibility.VB6.Support.GetItemString(cboTOCAndData.Item(intIndex), comboTemp.SelectedIndex)
        End Select
        ' Clearing the local reference affects only this variable; the combo on the form is not
        ' changed.
        comboTemp = Nothing
    End Sub
    ''' <summary>
    ''' Each check box maps to a Boolean property, and only the Checked state gives True. Unchecked
    ''' and Indeterminate both give False.
    ''' </summary>
    Private Sub chkAdvancedEditing_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAdvancedEditing.CheckStateChanged
        '********************************************************************************************************************
        'ARGUMENTS: eventSender - The control on which the CheckState changed
        'eventarsgs - Additional information about the event
        'PURPOSE: Handle a chkState change for AdvancedEditing
        '********************************************************************************************************************
        Dim index As Short = chkAdvancedEditing.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        With chkAdvancedEditing.Item(index)
            Select Case index
                Case TabEnumAdvancedEditing.ClearCOGOAttributes
                    m_oAdvancedEditing.ClearCOGOAttributes = (.CheckState = System.Windows.Forms.CheckState.Checked)
                Case TabEnumAdvancedEditing.ShowDirtyAreas
                    m_oAdvancedEditing.ShowDirtyAreas = (.CheckState = System.Windows.Forms.CheckState.Checked)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Only RotateWithTransform is handled; other indexes in the array change nothing.
    ''' </summary>
    Private Sub chkDataFrame_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDataFrame.CheckStateChanged
        '********************************************************************************************************************
        'ARGUMENTS: eventSender - The control on which the CheckState changed
        'eventarsgs - Additional information about the event
        'PURPOSE: Handle a chkState change for DataFrame
        '********************************************************************************************************************
        Dim Index As Short = chkDataFrame.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        With chkDataFrame.Item(index)
            Select Case index
                Case TabEnumDataFrame.RotateWithTransform
                    m_oDataFrame.RotateWithTransform = (.CheckState = System.Windows.Forms.CheckState.Checked)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Maps each Editor check box to its Boolean property by index, with True only when the box is
    ''' Checked.
    ''' </summary>
    Private Sub chkEditor_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEditor.CheckStateChanged
        '********************************************************************************************************************
        'ARGUMENTS: eventSender - The control on which the CheckState changed
        'eventarsgs - Additional information about the event
        'PURPOSE: Handle a chkState change for Editor
        '********************************************************************************************************************
        Dim Index As Short = chkEditor.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        With chkEditor.Item(index)
            Select Case index
                Case TabEnumEditor.EmptyStringIsNull
                    m_oEditor.EmptyStringIsNull = (.CheckState = System.Windows.Forms.CheckState.Checked)
                Case TabEnumEditor.WarnOnSubtypeChange
                    m_oEditor.WarnOnSubtypeChange = (.CheckState = System.Windows.Forms.CheckState.Checked)
                Case TabEnumEditor.InitDefaultsOnSubtypeChange
                    m_oEditor.InitDefaultsOnSubtypeChange = (.CheckState = System.Windows.Forms.CheckState.Checked)
                Case TabEnumEditor.ShowFollowWarning
                    m_oEditor.ShowFollowWarning = (.CheckState = System.Windows.Forms.CheckState.Checked)
                Case TabEnumEditor.CreateFeatUsingTemplts
                    m_oEditor.CreateFeatUsingTemplts = (.CheckState = System.Windows.Forms.CheckState.Checked)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Maps each Miscellaneous check box to its Boolean property by index, with True only when the
    ''' box is Checked.
    ''' </summary>
    Private Sub chkMiscellaneous_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMiscellaneous.CheckStateChanged
        '********************************************************************************************************************
        'ARGUMENTS: eventSender - The control on which the CheckState changed
        'eventarsgs - Additional information about the event
        'PURPOSE: Handle a chkState change for Miscellaneous
        '********************************************************************************************************************
        Dim Index As Short = chkMiscellaneous.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        With chkMiscellaneous.Item(index)
            Select Case index
                Case TabEnumMiscellaneous.HyperlinkBase
                    m_oMiscellaneous.HyperlinkBase = (.CheckState = System.Windows.Forms.CheckState.Checked)
                Case TabEnumMiscellaneous.TimeoutWarning
                    m_oMiscellaneous.TimeoutWarning = (.CheckState = System.Windows.Forms.CheckState.Checked)
                Case TabEnumMiscellaneous.SimplifyShapesDuringProcessing
                    m_oMiscellaneous.SimplifyShapesDuringProcessing = (.CheckState = System.Windows.Forms.CheckState.Checked)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Uses a local reference to the check box that raised the event instead of a With block, but
    ''' follows the same rule: True only when the box is Checked.
    ''' </summary>
    Private Sub chkSymbolsAndGraphics_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSymbolsAndGraphics.CheckStateChanged
        '********************************************************************************************************************
        'ARGUMENTS: eventSender - The control on which the CheckState changed
        'eventarsgs - Additional information about the event
        'PURPOSE: Handle a chkState change for Symbols And Graphics
        '********************************************************************************************************************
        Dim intIndex As Short = chkSymbolsAndGraphics.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        Dim checkBoxTemp As System.Windows.Forms.CheckBox
        checkBoxTemp = chkSymbolsAndGraphics.Item(intIndex)
        Select Case intIndex
            Case TabEnumSymbolsAndGraphics.RotateSymbolsOnTheFly
                m_oSymbolsAndGraphics.RotateSymbolsOnTheFly = (checkBoxTemp.CheckState = System.Windows.Forms.CheckState.Checked)
            Case TabEnumSymbolsAndGraphics.RotateSymbolsOnConvert
                m_oSymbolsAndGraphics.RotateSymbolsOnConvert = (checkBoxTemp.CheckState = System.Windows.Forms.CheckState.Checked)
            Case TabEnumSymbolsAndGraphics.DensifyAnnoBaseline
                ' Without parentheses this still compares first and then assigns, because the =
                ' after the property name is the assignment and the second = is an equality test.
                m_oSymbolsAndGraphics.DensifyAnnoBaseline = checkBoxTemp.CheckState = System.Windows.Forms.CheckState.Checked
        End Select
        ' Clearing the local reference affects only this variable; the check box on the form is
        ' not changed.
        checkBoxTemp = Nothing
    End Sub
    ''' <summary>
    ''' Maps each TOC and Data check box to its Boolean property by index, with True only when the
    ''' box is Checked, except for the last case.
    ''' </summary>
    Private Sub chkTOCAndData_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTOCAndData.CheckStateChanged
        '********************************************************************************************************************
        'ARGUMENTS: eventSender - The control on which the CheckState changed
        'eventarsgs - Additional information about the event
        'PURPOSE: Handle a chkState change for TOCAndData
        '********************************************************************************************************************
        Dim index As Short = chkTOCAndData.GetIndex(eventSender)
        If m_bDontSetValues = True Then Exit Sub
        With chkTOCAndData.Item(index)
            Select Case index
                Case TabEnumTOCAndData.SkipDatumCheck
                    m_oTOCAndData.SkipDatumCheck = (.CheckState = System.Windows.Forms.CheckState.Checked)
                Case TabEnumTOCAndData.SkipUnknownSpatialRefWarning
                    m_oTOCAndData.SkipUnknownSpatialRefWarning = (.CheckState = System.Windows.Forms.CheckState.Checked)
                Case TabEnumTOCAndData.WarnSpatialRefMismatch
                    m_oTOCAndData.WarnSpatialRefMismatch = (.CheckState = System.Windows.Forms.CheckState.Checked)
                Case TabEnumTOCAndData.SuppressDrawingErrors
                    ' This case is inverted: SuppressDrawingErrors becomes True when the box is
                    ' Unchecked, so a checked box stores False. An Indeterminate box also stores
                    ' False.
                    m_oTOCAndData.SuppressDrawingErrors = (.CheckState = System.Windows.Forms.CheckState.Unchecked)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Sets the executing assembly's name to resource string 100 read through i18N, then creates
    ''' the RegistryFunctions instance held in m_ro.
    ''' </summary>
    Private Sub Form_Initialize_Renamed()
        System.Reflection.Assembly.GetExecutingAssembly.GetName.Name = i18N.GetResString(100)
        m_ro = New RegistryFunctions
    End Sub

End Class
