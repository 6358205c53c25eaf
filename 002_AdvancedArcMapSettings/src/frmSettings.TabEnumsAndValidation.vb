' Gives names to the indexes of this settings form's control arrays and handles focus, typing and
' validation for its text boxes. Each tab has an enum whose member values, counted from zero,
' match control indexes, so handlers compare the sender's index with those members. TextChanged
' handlers parse the text and write it at once into the tab's settings object, while Enter
' handlers select the box's text through HiliteText. Validating handlers check numeric ranges
' through ValueOutOfRange or path characters through InvalidFilePath, and cancel the focus change
' when input fails. The shared flag m_bDontSetValues, while True, stops the TextChanged handlers
' from writing and the numeric checks from running.
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmSettings
    Inherits System.Windows.Forms.Form

    Private Enum PopulateTabsMethod
        RegReadAll
        SetDefaults
    End Enum

#Region "Enums that equate to Arrays In the Form"

#Region "TabEnumTOCAndData"
    ''' <summary>
    ''' Checkbox and text box members share one zero-based numbering, so MaxNumOverflowLabels is 7
    ''' and text box 7 of txtTOCAndData maps to it; inserting or reordering a member shifts every
    ''' later index and breaks that match.
    ''' </summary>
    Private Enum TabEnumTOCAndData
        ' Tab Control
        PatchWidth
        PatchHeight
        LinePatch
        AreaPatch
        ' Checkboxes
        SkipDatumCheck
        SkipUnknownSpatialRefWarning
        WarnSpatialRefMismatch
        ' FIRST column of textboxes (top to bottom)
        MaxNumOverflowLabels
        MaxNumCachedImages
        MaximumLegendCount
        SuppressDrawingErrors
    End Enum
#End Region

#Region "TabEnumSymbolsAndGraphics"
    Private Enum TabEnumSymbolsAndGraphics
        ' Comboboxes
        DefaultRamp
        DefaultScheme
        BackgroundRGB
        ' SECOND column of textboxes (top to bottom)
        MarkerSize
        LineWidth
        LineFeedbackStyle
        ' Third column of textboxes (top to bottom)
        LineFeedbackWidth
        LineFeedbackColor
        ' Checkboxes
        RotateSymbolsOnTheFly
        RotateSymbolsOnConvert
        DensifyAnnoBaseline
    End Enum
#End Region

#Region "TabEnumPrintAndExport"
    ''' <summary>
    ''' OutputSizeLimit is 0 and ESRIExportRasterBufferSizeMB is 1, and the four vertex limits take
    ''' 2 to 5; the Validating handler's Select Case depends on these values.
    ''' </summary>
    Private Enum TabEnumPrintAndExport
        OutputSizeLimit
        'UPGRADE_WARNING: Enum member TabEnumPrintAndExport.ESRIExporRasterBufferSizeMB has a new name. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="B1CFE11E-ED92-476A-92E1-2D52138F8213"'
        ESRIExportRasterBufferSizeMB
        ai_MaxVertices
        eps_MaxVertices
        pdf_MaxVertices
        svg_MaxVertices
    End Enum
#End Region

#Region "TabEnumRaster"
    ''' <summary>
    ''' The six resampling and display members take 0 to 5, so the three text box settings used by
    ''' the handlers are indexes 6, 7 and 8.
    ''' </summary>
    Private Enum TabEnumRaster
        NearestNeighbor
        BilinearInterpolation
        CubicConvolution
        BlockByBlock
        RowByRow
        ByFullScreen
        UniqueValueDefaultRendererValuesLimit
        MaxGridAttributeTableRange
        ProxyFileLocation
    End Enum
#End Region

#Region "TabEnumEditor"
    Private Enum TabEnumEditor
        EmptyStringIsNull
        WarnOnSubtypeChange
        InitDefaultsOnSubtypeChange
        ShowFollowWarning
        CreateFeatUsingTemplts
        VertexSearchFactor
        ZControlWidth
        MaxLocksPerFile
    End Enum
#End Region

#Region "TabEnumAdvancedEditing"
    Private Enum TabEnumAdvancedEditing
        Angle
        Distance
        Radius
        Delta
        Tangent
        ArcLength
        Side
        ClearCOGOAttributes
        ShowDirtyAreas
        PointErrorZoomFactor
        TopologyControlWidth
    End Enum
#End Region

#Region "TabEnumLinearReferencing"
    Private Enum TabEnumLinearReferencing
        RouteField
        FromField
        ToField
        MField
        OffsetField
        XField
        YField
        IdentifyDecimalPlaces
        ShowIdentifyRouteLabels_Yes
        ShowIdentifyRouteLabels_No
        HatchDefaultPrecision
    End Enum
#End Region

#Region "TabEnumMiscellaneous"
    Private Enum TabEnumMiscellaneous
        MonitorHeight
        MonitorWidth
        DeleteCustomizedSettings
        HyperlinkBase
        ScrollUpDown
        ZoomInOut
        ScrollDelay
        Rings
        Disks
        ProcessingSpatialReference
        SimplifyShapesDuringProcessing
        TimeoutWarning
    End Enum
#End Region

#Region "TabEnumDataFrame"
    Private Enum TabEnumDataFrame
        RefreshRate
        DensificationDistanceInDegrees
        RotationAlpha
        RotateWithTransform
    End Enum
#End Region

#End Region

    ''' <summary>
    ''' GetIndex turns the sender into its array index, and HiliteText selects that box's text so
    ''' typing replaces it.
    ''' </summary>
    Private Sub txtPrintAndExport_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPrintAndExport.Enter
        Dim Index As Short = txtPrintAndExport.GetIndex(eventSender)
        HiliteText(txtPrintAndExport.Item(Index))
    End Sub

    'UPGRADE_WARNING: Event txtPrintAndExport.Validating may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtPrintAndExport_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtPrintAndExport.Validating
        ' Cancel starts from the incoming value, so when m_bDontSetValues is True that value is
        ' written back unchanged and the box passes without a check.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim Index As Short = txtPrintAndExport.GetIndex(eventSender)
        Dim ErrorInput As String
        Dim rangeLo As Integer
        Dim rangeHi As Integer

        If m_bDontSetValues Then
            '~~> Do nothing...
        Else
            ' Each case sets an inclusive range and a localized message, and indexes with no limit
            ' leave through Exit Sub without touching eventArgs.Cancel.
            Select Case Index
                Case TabEnumPrintAndExport.OutputSizeLimit
                    rangeLo = 4
                    rangeHi = 200
                    ErrorInput = i18N.ResolveResString(12122, _
                        "#1", i18N.RemoveSpecialCharacters(i18N.GetResString(12100), False, True), _
                        "#2", CStr(rangeLo), _
                        "#3", CStr(rangeHi), _
                        "#4", i18N.GetResString(905))

                Case TabEnumPrintAndExport.ESRIExportRasterBufferSizeMB
                    rangeLo = 1
                    rangeHi = 256
                    ErrorInput = i18N.ResolveResString(951, _
                            "#1", i18N.RemoveSpecialCharacters(i18N.GetResString(12200), False, True), _
                            "#2", CStr(rangeLo), _
                            "#3", CStr(rangeHi))

                ' The four vertex limits share one message built from the box's own label; ai
                ' allows 8000 to 300000 and the other three allow 5000 to 300000.
                Case TabEnumPrintAndExport.ai_MaxVertices, TabEnumPrintAndExport.eps_MaxVertices, _
                    TabEnumPrintAndExport.pdf_MaxVertices, TabEnumPrintAndExport.svg_MaxVertices

                    Select Case Index
                        Case TabEnumPrintAndExport.ai_MaxVertices
                            rangeLo = 8000
                            rangeHi = 300000
                        Case Else
                            ' All other values
                            rangeLo = 5000
                            rangeHi = 300000
                    End Select

                    ' The "###,###" format groups thousands, so 300000 appears as "300,000" in the
                    ' message.
                    ErrorInput = i18N.ResolveResString(12302, _
                            "#1", i18N.RemoveSpecialCharacters(lblPrintAndExport(Index).Text, False, True), _
                            "#2", VB6.Format(rangeLo, "###,###"), _
                            "#3", VB6.Format(rangeHi, "###,###"))

                Case Else
                    Exit Sub

            End Select

            ' ValueOutOfRange shows the message and returns True on failure; for example, "250" in
            ' OutputSizeLimit exceeds 200, so Cancel is True and focus stays in the box.
            Cancel = ValueOutOfRange(txtPrintAndExport(Index).Text, rangeLo, rangeHi, ErrorInput)
        End If

        eventArgs.Cancel = Cancel

    End Sub

    Private Sub txtRaster_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRaster.TextChanged
        Dim Index As Short = txtRaster.GetIndex(eventSender)
        ' The handler runs on every keystroke, so the settings object follows the text as typed;
        ' Val reads only the leading number, so "12abc" gives 12 and an empty box gives 0.
        If m_bDontSetValues Then Exit Sub

        With txtRaster(Index)
            Select Case Index

                Case TabEnumRaster.UniqueValueDefaultRendererValuesLimit
                    ' CInt rounds the parsed value, while MaxGridAttributeTableRange below takes
                    ' Val's Double as is and ProxyFileLocation keeps the raw text.
                    m_oRaster.UniqueValueDefaultRendererValuesLimit = CInt(Val(.Text))

                Case TabEnumRaster.MaxGridAttributeTableRange
                    m_oRaster.MaxGridAttributeTableRange = Val(.Text)

                Case TabEnumRaster.ProxyFileLocation
                    m_oRaster.TMPDIR = (.Text)

            End Select
        End With
    End Sub

    Private Sub txtRaster_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRaster.Enter
        Dim Index As Short = txtRaster.GetIndex(eventSender)
        HiliteText(txtRaster.Item(Index))
    End Sub

    'UPGRADE_WARNING: Event txtRaster.Validating may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtRaster_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtRaster.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim Index As Short = txtRaster.GetIndex(eventSender)
        Dim ErrorInput As String
        ' Unlike the print handler, this exits before writing back, which also leaves
        ' eventArgs.Cancel as it arrived.
        If m_bDontSetValues Then Exit Sub

        ' These are Object because ValueOutOfRange takes Object bounds and applies Val to them, so
        ' Integer values compare as numbers.
        Dim rangeLo As Object
        Dim rangeHi As Object
        Select Case Index
            ' Only this index is checked, from 1 to 256 inclusive; the other raster boxes pass
            ' without a check.
            Case TabEnumRaster.UniqueValueDefaultRendererValuesLimit
                rangeLo = 1
                rangeHi = 256
                ErrorInput = i18N.ResolveResString(951, "#1", i18N.RemoveSpecialCharacters(i18N.GetResString(8200), False, True), "#2", CStr(rangeLo), "#3", CStr(rangeHi))
            Case Else
                Exit Sub
        End Select

        Cancel = ValueOutOfRange(txtRaster(Index).Text, rangeLo, rangeHi, ErrorInput)
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtSymbolsAndGraphics_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSymbolsAndGraphics.TextChanged
        Dim Index As Short = txtSymbolsAndGraphics.GetIndex(eventSender)
        If m_bDontSetValues Then Exit Sub

        With txtSymbolsAndGraphics(Index)

            Select Case Index
                Case TabEnumSymbolsAndGraphics.MarkerSize
                    ' MarkerSize and LineWidth are stored as the string form of the parsed number,
                    ' so "2.5pt" becomes "2.5", while LineFeedbackWidth is stored as a rounded
                    ' integer.
                    m_oSymbolsAndGraphics.MarkerSize = CStr(Val(.Text))

                Case TabEnumSymbolsAndGraphics.LineWidth
                    m_oSymbolsAndGraphics.LineWidth = CStr(Val(.Text))

                Case TabEnumSymbolsAndGraphics.LineFeedbackWidth
                    m_oSymbolsAndGraphics.LineFeedbackWidth = CInt(Val(.Text))

            End Select
        End With
    End Sub

    Private Sub txtSymbolsAndGraphics_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSymbolsAndGraphics.Enter
        Dim Index As Short = txtSymbolsAndGraphics.GetIndex(eventSender)
        HiliteText(txtSymbolsAndGraphics.Item(Index))
    End Sub

    Private Sub txtSystemPaths_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSystemPaths.TextChanged
        Dim Index As Short = txtSystemPaths.GetIndex(eventSender)
        If m_bDontSetValues Then Exit Sub

        ' The path at the same index as the text box gets the raw text, with no parsing;
        ' characters are checked only when the box is validated.
        m_oSystemPaths.Path(Index) = txtSystemPaths.Item(Index).Text

    End Sub

    Private Sub txtSystemPaths_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSystemPaths.Enter
        Dim Index As Short = txtSystemPaths.GetIndex(eventSender)
        HiliteText(txtSystemPaths.Item(Index))
    End Sub

    'UPGRADE_WARNING: Event txtSystemPaths.Validating may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtSystemPaths_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtSystemPaths.Validating
        ' This check runs even while m_bDontSetValues is True, because the flag is not tested
        ' here.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim Index As Short = txtSystemPaths.GetIndex(eventSender)
        Dim strError As String = ""
        Dim i As Integer
        Dim objTextBox As System.Windows.Forms.TextBox

        objTextBox = txtSystemPaths(Index)
        ' For the message, the forbidden characters are listed one at a time, separated by single
        ' spaces with no space after the last, so the user sees each one.
        If InvalidFilePath(objTextBox.Text) Then
            ' Build the error message if necessary
            For i = 1 To Len(INVALID_PATH_CHARS)
                strError = strError & Mid(INVALID_PATH_CHARS, i, 1)
                If i < Len(INVALID_PATH_CHARS) Then strError = strError & " "
            Next i
            MsgBox(i18N.ResolveResString(1002, "#1", objTextBox.Text, "#2", strError), MsgBoxStyle.Exclamation, My.Application.Info.Title)
            ' Setting Cancel keeps focus in the box until the path has no forbidden characters.
            Cancel = True
        End If
        objTextBox = Nothing
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtTOCAndData_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTOCAndData.TextChanged
        Dim Index As Short = txtTOCAndData.GetIndex(eventSender)
        If m_bDontSetValues Then Exit Sub

        With txtTOCAndData(Index)
            ' Only the five numeric settings are written here; checkbox indexes from the same enum
            ' fall through the Select without effect.
            Select Case Index

                Case TabEnumTOCAndData.PatchWidth
                    m_oTOCAndData.PatchWidth = CInt(Val(.Text))

                Case TabEnumTOCAndData.PatchHeight
                    m_oTOCAndData.PatchHeight = CInt(Val(.Text))

                Case TabEnumTOCAndData.MaxNumOverflowLabels
                    m_oTOCAndData.MaxNumOverflowLabels = CInt(Val(.Text))

                Case TabEnumTOCAndData.MaxNumCachedImages
                    m_oTOCAndData.MaxNumCachedImages = CInt(Val(.Text))

                Case TabEnumTOCAndData.MaximumLegendCount
                    m_oTOCAndData.MaximumLegendCount = CInt(Val(.Text))

            End Select
        End With
    End Sub

    Private Sub txtTOCAndData_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTOCAndData.Enter
        Dim Index As Short = txtTOCAndData.GetIndex(eventSender)
        HiliteText(txtTOCAndData.Item(Index))
    End Sub

    ''' <summary>
    ''' Scans the path one character at a time and stops at the first one found in
    ''' INVALID_PATH_CHARS, since a nonzero InStr position counts as True; an empty path skips the
    ''' loop and returns False.
    ''' </summary>
    Private Function InvalidFilePath(ByVal FilePath As String) As Boolean
        Dim intChar As Integer
        For intChar = 1 To Len(FilePath)
            If InStr(INVALID_PATH_CHARS, Mid(FilePath, intChar, 1)) Then
                InvalidFilePath = True
                Exit For
            End If
        Next intChar
    End Function

    Friend Function UserName() As String
        Dim strUser As String
        Dim nSize As Int32
        Const vbNullChar As Char = Chr(0)

        ' The buffer holds 50 null characters, and nSize passes that capacity to GetUserName,
        ' which writes the name into the buffer.
        strUser = New String(vbNullChar, 50)
        nSize = Len(strUser)
        GetUserName(strUser, nSize)
        ' The name is the text before the first null character, which drops the unused part of the
        ' buffer.
        UserName = Microsoft.VisualBasic.Left(strUser, InStr(strUser, vbNullChar) - 1)
    End Function


#Region "Error Trapping"

    ''' <summary>
    ''' Both bounds are inclusive and all three values go through Val; for example, with 1 to 256,
    ''' "256" passes, while "0" and "abc" (Val gives 0) fail and show the message under the title
    ''' from resource 950.
    ''' </summary>
    Private Function ValueOutOfRange(ByVal Value As Object, ByVal rangeLo As Object, ByVal rangeHi As Object, ByVal errorMsg As String) As Boolean
        ValueOutOfRange = False
        If (Val(Value) < Val(rangeLo)) Or (Val(Value) > Val(rangeHi)) Then
            MsgBox(errorMsg, MsgBoxStyle.Exclamation, i18N.GetResString(950))
            ValueOutOfRange = True
        End If
    End Function

#End Region

#Region "Reserved Functions"

    Private Sub ShowRestartWarning(Optional ByVal Reset_Renamed As Boolean = False)
        'Checks for Windows Vista or higher and displays the Restart Warning for changes to the Registry.
        'If resetting back to defaults, then it displays the UAC Blurb if
        'Windows Vista or higher

        Dim bIsVistaOrHigher As Boolean

        'Show the Restart Advisory...if not resetting back to defaults
        lblRestartWarning.Visible = Not Reset_Renamed

        If Reset_Renamed Then
            'When resetting back to defaults, if the OS is Vista or higher, show the UAC
            'warning.  Otherwise, hide it.
            bIsVistaOrHigher = IsWinVistaOrHigher()
            lblUACAdvisory.Visible = bIsVistaOrHigher
        Else
            'First Form load, don't show the UAC Advisory
            lblUACAdvisory.Visible = False
        End If

    End Sub
#End Region

    ''' <summary>
    ''' CoFreeUnusedLibraries asks COM to unload libraries that are no longer in use, and any
    ''' exception is swallowed so the form still closes.
    ''' </summary>
    Private Sub frmSettings_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            CoFreeUnusedLibraries()

        Catch
            ' We're in an unstable state, so don't try to display messages.
            ' We can't change the behavior of the program, but we may prevent a 
            ' form reload on next start up.
        End Try
    End Sub
End Class
