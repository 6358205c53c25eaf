Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmSettings
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents _frameGraphs_0 As System.Windows.Forms.GroupBox
    Public WithEvents _lblGraphs_0 As System.Windows.Forms.Label
    Public WithEvents _lblGraphs_1 As System.Windows.Forms.Label
    Public WithEvents _txtGraphs_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtGraphs_1 As System.Windows.Forms.TextBox
    Public WithEvents DataGraphColorPalette1 As DataGraphColorPalette
    Public WithEvents _picContainer_5 As System.Windows.Forms.Panel
    Public WithEvents _tabSettings_TabPage5 As System.Windows.Forms.TabPage

    ''' <summary>
    ''' Builds the form: one tab page per settings group, each holding its panel (picContainer at
    ''' the tab's index) with the group's frames stacked from the top. A control's Tag holds the id
    ''' of its text in the string table, which LoadResStrings reads at Load.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        Me.btnMiscellanous = New ButtonArray
        Me.btnSymbolsAndGraphics = New ButtonArray
        Me.btnSystemPaths = New ButtonArray
        Me.cboLinearReferencing = New ComboBoxArray
        Me.cboMiscellaneous = New ComboBoxArray
        Me.cboSymbolsAndGraphics = New ComboBoxArray
        Me.cboTOCAndData = New ComboBoxArray
        Me.chkAdvancedEditing = New CheckBoxArray
        Me.chkDataFrame = New CheckBoxArray
        Me.chkEditor = New CheckBoxArray
        Me.chkMiscellaneous = New CheckBoxArray
        Me.chkSymbolsAndGraphics = New CheckBoxArray
        Me.chkTOCAndData = New CheckBoxArray
        Me.frameAdvancedEditing = New GroupBoxArray
        Me.frameDataFrame = New GroupBoxArray
        Me.frameEditor = New GroupBoxArray
        Me.frameGraphs = New GroupBoxArray
        Me.frameLinearReferencing = New GroupBoxArray
        Me.frameMiscellaneous = New GroupBoxArray
        Me.framePrintAndExport = New GroupBoxArray
        Me.frameRaster = New GroupBoxArray
        Me.frameSymbolsAndGraphics = New GroupBoxArray
        Me.frameSystemPaths = New GroupBoxArray
        Me.frameTOCAndData = New GroupBoxArray
        Me.lblAdvancedEditing = New LabelArray
        Me.lblAdvancedEditingUnits = New LabelArray
        Me.lblDataFrame = New LabelArray
        Me.lblDataFrameUnits = New LabelArray
        Me.lblEditor = New LabelArray
        Me.lblEditorUnits = New LabelArray
        Me.lblGraphs = New LabelArray
        Me.lblLinearReferencing = New LabelArray
        Me.lblMiscellaneous = New LabelArray
        Me.lblMiscellaneousUnits = New LabelArray
        Me.lblPrintAndExport = New LabelArray
        Me.lblPrintAndExportUnits = New LabelArray
        Me.lblRaster = New LabelArray
        Me.lblRequiresAdminPrivileges = New LabelArray
        Me.lblSymbolsAndGraphics = New LabelArray
        Me.lblSymbolsAndGraphicsUnits = New LabelArray
        Me.lblSystemPaths = New LabelArray
        Me.lblTOCAndData = New LabelArray
        Me.lblTOCAndDataUnits = New LabelArray
        Me.optLinearReferencing = New RadioButtonArray
        Me.optMiscellaneous = New RadioButtonArray
        Me.optRaster = New RadioButtonArray
        Me.picContainer = New PanelArray
        Me.txtAdvancedEditing = New TextBoxArray
        Me.txtDataFrame = New TextBoxArray
        Me.txtDataFrameInstructions = New TextBoxArray
        Me.txtEditor = New TextBoxArray
        Me.txtGeoStatistical = New TextBoxArray
        Me.txtGraphs = New TextBoxArray
        Me.txtLinearReferencing = New TextBoxArray
        Me.txtLinearReferencingInstructions = New TextBoxArray
        Me.txtMiscellaneous = New TextBoxArray
        Me.txtMiscellaneousInstructions = New TextBoxArray
        Me.txtPrintAndExport = New TextBoxArray
        Me.txtPrintAndExportInstructions = New TextBoxArray
        Me.txtRaster = New TextBoxArray
        Me.txtSymbolsAndGraphics = New TextBoxArray
        Me.txtSystemPaths = New TextBoxArray
        Me.txtTOCAndData = New TextBoxArray
        Me.txtTOCAndDataInstructions = New TextBoxArray

        Me.tabSettings = Place(New TabControl, Me, 8, 8, 624, 440)

        ' System Paths
        Me._tabSettings_TabPage0 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 1000)
        Me._picContainer_0 = Place(New Panel, Me._tabSettings_TabPage0, 0, 0, 0, 0)
        Me._picContainer_0.Dock = DockStyle.Fill
        Me._picContainer_0.AutoScroll = True
        Me._frameSystemPaths_0 = Place(New GroupBox, Me._picContainer_0, 6, 6, 590, 182, 1150)
        Me._lblSystemPaths_0 = Place(New Label, Me._frameSystemPaths_0, 12, 23, 440, 20, 1100)
        Me._txtSystemPaths_0 = Place(New TextBox, Me._frameSystemPaths_0, 12, 46, 510, 22)
        Me._btnSystemPaths_0 = Place(New Button, Me._frameSystemPaths_0, 528, 46, 30, 22, 1001)
        Me._lblSystemPaths_1 = Place(New Label, Me._frameSystemPaths_0, 12, 75, 440, 20, 1101)
        Me._txtSystemPaths_1 = Place(New TextBox, Me._frameSystemPaths_0, 12, 98, 510, 22)
        Me._btnSystemPaths_1 = Place(New Button, Me._frameSystemPaths_0, 528, 98, 30, 22, 1001)
        Me._lblSystemPaths_2 = Place(New Label, Me._frameSystemPaths_0, 12, 127, 440, 20, 1102)
        Me._txtSystemPaths_2 = Place(New TextBox, Me._frameSystemPaths_0, 12, 150, 510, 22)
        Me._btnSystemPaths_2 = Place(New Button, Me._frameSystemPaths_0, 528, 150, 30, 22, 1001)
        Me._lblRequiresAdminPrivileges_0 = Place(New Label, Me._frameSystemPaths_0, 150, 0, 200, 16)
        Me._lblRequiresAdminPrivileges_0.AutoSize = True
        Me._frameSystemPaths_1 = Place(New GroupBox, Me._picContainer_0, 6, 194, 590, 130, 1250)
        Me.lblUserName = Place(New Label, Me._frameSystemPaths_1, 150, 0, 200, 16)
        Me.lblUserName.AutoSize = True
        Me._lblSystemPaths_3 = Place(New Label, Me._frameSystemPaths_1, 12, 23, 440, 20, 1200)
        Me._txtSystemPaths_3 = Place(New TextBox, Me._frameSystemPaths_1, 12, 46, 510, 22)
        Me._btnSystemPaths_3 = Place(New Button, Me._frameSystemPaths_1, 528, 46, 30, 22, 1001)
        Me._lblSystemPaths_4 = Place(New Label, Me._frameSystemPaths_1, 12, 75, 440, 20, 1201)
        Me._txtSystemPaths_4 = Place(New TextBox, Me._frameSystemPaths_1, 12, 98, 510, 22)
        Me._btnSystemPaths_4 = Place(New Button, Me._frameSystemPaths_1, 528, 98, 30, 22, 1001)

        ' Data Frame
        Me._tabSettings_TabPage1 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 2000)
        Me._picContainer_1 = Place(New Panel, Me._tabSettings_TabPage1, 0, 0, 0, 0)
        Me._picContainer_1.Dock = DockStyle.Fill
        Me._picContainer_1.AutoScroll = True
        Me._frameDataFrame_0 = Place(New GroupBox, Me._picContainer_1, 6, 6, 590, 88, 2150)
        Me._txtDataFrameInstructions_0 = Note(Place(New TextBox, Me._frameDataFrame_0, 12, 20, 566, 30, 2101))
        Me._lblDataFrame_0 = Place(New Label, Me._frameDataFrame_0, 12, 59, 230, 20, 2100)
        Me._txtDataFrame_0 = Place(New TextBox, Me._frameDataFrame_0, 248, 56, 80, 22)
        Me._lblDataFrameUnits_0 = Place(New Label, Me._frameDataFrame_0, 334, 59, 100, 20, 2102)
        Me._frameDataFrame_1 = Place(New GroupBox, Me._picContainer_1, 6, 100, 590, 88, 2250)
        Me._txtDataFrameInstructions_1 = Note(Place(New TextBox, Me._frameDataFrame_1, 12, 20, 566, 30, 2201))
        Me._lblDataFrame_1 = Place(New Label, Me._frameDataFrame_1, 12, 59, 230, 20, 2200)
        Me._txtDataFrame_1 = Place(New TextBox, Me._frameDataFrame_1, 248, 56, 80, 22)
        Me._frameDataFrame_2 = Place(New GroupBox, Me._picContainer_1, 6, 194, 590, 88, 2350)
        Me._txtDataFrameInstructions_2 = Note(Place(New TextBox, Me._frameDataFrame_2, 12, 20, 566, 30, 2301))
        Me._lblDataFrame_2 = Place(New Label, Me._frameDataFrame_2, 12, 59, 230, 20, 2300)
        Me._txtDataFrame_2 = Place(New TextBox, Me._frameDataFrame_2, 248, 56, 80, 22)
        Me._frameDataFrame_3 = Place(New GroupBox, Me._picContainer_1, 6, 288, 590, 88, 2450)
        Me._txtDataFrameInstructions_3 = Note(Place(New TextBox, Me._frameDataFrame_3, 12, 20, 566, 30, 2400))
        Me._chkDataFrame_3 = Place(New CheckBox, Me._frameDataFrame_3, 12, 56, 540, 22, 2401)

        ' Miscellaneous
        Me._tabSettings_TabPage2 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 3000)
        Me._picContainer_2 = Place(New Panel, Me._tabSettings_TabPage2, 0, 0, 0, 0)
        Me._picContainer_2.Dock = DockStyle.Fill
        Me._picContainer_2.AutoScroll = True
        Me._frameMiscellaneous_0 = Place(New GroupBox, Me._picContainer_2, 6, 6, 590, 140, 3150)
        Me._txtMiscellaneousInstructions_0 = Note(Place(New TextBox, Me._frameMiscellaneous_0, 12, 20, 566, 30, 3100))
        Me._lblMiscellaneous_0 = Place(New Label, Me._frameMiscellaneous_0, 12, 59, 230, 20, 3101)
        Me._txtMiscellaneous_0 = Place(New TextBox, Me._frameMiscellaneous_0, 248, 56, 80, 22)
        Me._lblMiscellaneousUnits_0 = Place(New Label, Me._frameMiscellaneous_0, 334, 59, 100, 20, 3102)
        Me._lblMiscellaneous_1 = Place(New Label, Me._frameMiscellaneous_0, 12, 85, 230, 20, 3103)
        Me._txtMiscellaneous_1 = Place(New TextBox, Me._frameMiscellaneous_0, 248, 82, 80, 22)
        Me._lblMiscellaneousUnits_1 = Place(New Label, Me._frameMiscellaneous_0, 334, 85, 100, 20, 3104)
        Me._btnMiscellanous_2 = Place(New Button, Me._frameMiscellaneous_0, 12, 108, 200, 24, 3105)
        Me._frameMiscellaneous_1 = Place(New GroupBox, Me._picContainer_2, 6, 152, 590, 52, 3250)
        Me._chkMiscellaneous_3 = Place(New CheckBox, Me._frameMiscellaneous_1, 12, 20, 540, 22, 3200)
        Me._frameMiscellaneous_2 = Place(New GroupBox, Me._picContainer_2, 6, 210, 590, 130, 3350)
        Me._lblMiscellaneous_4 = Place(New Label, Me._frameMiscellaneous_2, 12, 23, 440, 20, 3300)
        Me._optMiscellaneous_4 = Place(New RadioButton, Me._frameMiscellaneous_2, 12, 46, 540, 22, 3301)
        Me._optMiscellaneous_5 = Place(New RadioButton, Me._frameMiscellaneous_2, 12, 72, 540, 22, 3302)
        Me._lblMiscellaneous_6 = Place(New Label, Me._frameMiscellaneous_2, 12, 101, 230, 20, 3303)
        Me._txtMiscellaneous_6 = Place(New TextBox, Me._frameMiscellaneous_2, 248, 98, 80, 22)
        Me._lblMiscellaneousUnits_6 = Place(New Label, Me._frameMiscellaneous_2, 334, 101, 100, 20, 3304)
        Me._frameMiscellaneous_3 = Place(New GroupBox, Me._picContainer_2, 6, 346, 590, 156, 3450)
        Me._lblMiscellaneous_7 = Place(New Label, Me._frameMiscellaneous_3, 12, 23, 440, 20, 3400)
        Me._optMiscellaneous_7 = Place(New RadioButton, Me._frameMiscellaneous_3, 12, 46, 540, 22, 3401)
        Me._optMiscellaneous_8 = Place(New RadioButton, Me._frameMiscellaneous_3, 12, 72, 540, 22, 3402)
        Me._lblMiscellaneous_9 = Place(New Label, Me._frameMiscellaneous_3, 12, 101, 230, 20, 3403)
        Me._cboMiscellaneous_9 = Place(New ComboBox, Me._frameMiscellaneous_3, 248, 98, 200, 22)
        Me._cboMiscellaneous_9.DropDownStyle = ComboBoxStyle.DropDownList
        Me._chkMiscellaneous_10 = Place(New CheckBox, Me._frameMiscellaneous_3, 12, 124, 540, 22, 3404)
        Me._frameMiscellaneous_4 = Place(New GroupBox, Me._picContainer_2, 6, 508, 590, 52, 3550)
        Me._chkMiscellaneous_11 = Place(New CheckBox, Me._frameMiscellaneous_4, 12, 20, 540, 22, 3500)
        Me._lblRequiresAdminPrivileges_1 = Place(New Label, Me._frameMiscellaneous_4, 150, 0, 200, 16)
        Me._lblRequiresAdminPrivileges_1.AutoSize = True

        ' Editor
        Me._tabSettings_TabPage3 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 4000)
        Me._picContainer_3 = Place(New Panel, Me._tabSettings_TabPage3, 0, 0, 0, 0)
        Me._picContainer_3.Dock = DockStyle.Fill
        Me._picContainer_3.AutoScroll = True
        Me._frameEditor_0 = Place(New GroupBox, Me._picContainer_3, 6, 6, 590, 260, 4150)
        Me.Label1 = Place(New Label, Me._frameEditor_0, 12, 23, 440, 20, 4100)
        Me._chkEditor_0 = Place(New CheckBox, Me._frameEditor_0, 12, 46, 540, 22, 4101)
        Me._chkEditor_1 = Place(New CheckBox, Me._frameEditor_0, 12, 72, 540, 22, 4102)
        Me._chkEditor_2 = Place(New CheckBox, Me._frameEditor_0, 12, 98, 540, 22, 4103)
        Me._chkEditor_3 = Place(New CheckBox, Me._frameEditor_0, 12, 124, 540, 22, 4104)
        Me._chkEditor_4 = Place(New CheckBox, Me._frameEditor_0, 12, 150, 540, 22, 4105)
        Me._lblEditor_2 = Place(New Label, Me._frameEditor_0, 12, 179, 230, 20, 4106)
        Me._txtEditor_4 = Place(New TextBox, Me._frameEditor_0, 248, 176, 80, 22)
        Me._lblEditor_6 = Place(New Label, Me._frameEditor_0, 12, 205, 230, 20, 4107)
        Me._txtEditor_5 = Place(New TextBox, Me._frameEditor_0, 248, 202, 80, 22)
        Me._lblEditorUnits_6 = Place(New Label, Me._frameEditor_0, 334, 205, 100, 20, 4108)
        Me._lblEditor_3 = Place(New Label, Me._frameEditor_0, 12, 231, 230, 20, 4109)
        Me._txtEditor_6 = Place(New TextBox, Me._frameEditor_0, 248, 228, 80, 22)
        Me._lblRequiresAdminPrivileges_2 = Place(New Label, Me._frameEditor_0, 334, 228, 200, 20)
        Me._lblRequiresAdminPrivileges_2.AutoSize = True

        ' Advanced Editing
        Me._tabSettings_TabPage4 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 5000)
        Me._picContainer_4 = Place(New Panel, Me._tabSettings_TabPage4, 0, 0, 0, 0)
        Me._picContainer_4.Dock = DockStyle.Fill
        Me._picContainer_4.AutoScroll = True
        Me._frameAdvancedEditing_0 = Place(New GroupBox, Me._picContainer_4, 6, 6, 590, 234, 5150)
        Me._lblAdvancedEditing_0 = Place(New Label, Me._frameAdvancedEditing_0, 12, 23, 230, 20, 5100)
        Me._txtAdvancedEditing_0 = Place(New TextBox, Me._frameAdvancedEditing_0, 248, 20, 160, 22)
        Me._lblAdvancedEditing_1 = Place(New Label, Me._frameAdvancedEditing_0, 12, 49, 230, 20, 5101)
        Me._txtAdvancedEditing_1 = Place(New TextBox, Me._frameAdvancedEditing_0, 248, 46, 160, 22)
        Me._lblAdvancedEditing_2 = Place(New Label, Me._frameAdvancedEditing_0, 12, 75, 230, 20, 5102)
        Me._txtAdvancedEditing_2 = Place(New TextBox, Me._frameAdvancedEditing_0, 248, 72, 160, 22)
        Me._lblAdvancedEditing_3 = Place(New Label, Me._frameAdvancedEditing_0, 12, 101, 230, 20, 5103)
        Me._txtAdvancedEditing_3 = Place(New TextBox, Me._frameAdvancedEditing_0, 248, 98, 160, 22)
        Me._lblAdvancedEditing_4 = Place(New Label, Me._frameAdvancedEditing_0, 12, 127, 230, 20, 5104)
        Me._txtAdvancedEditing_4 = Place(New TextBox, Me._frameAdvancedEditing_0, 248, 124, 160, 22)
        Me._lblAdvancedEditing_5 = Place(New Label, Me._frameAdvancedEditing_0, 12, 153, 230, 20, 5105)
        Me._txtAdvancedEditing_5 = Place(New TextBox, Me._frameAdvancedEditing_0, 248, 150, 160, 22)
        Me._lblAdvancedEditing_6 = Place(New Label, Me._frameAdvancedEditing_0, 12, 179, 230, 20, 5106)
        Me._txtAdvancedEditing_6 = Place(New TextBox, Me._frameAdvancedEditing_0, 248, 176, 160, 22)
        Me._chkAdvancedEditing_7 = Place(New CheckBox, Me._frameAdvancedEditing_0, 12, 202, 540, 22, 5107)
        Me._frameAdvancedEditing_1 = Place(New GroupBox, Me._picContainer_4, 6, 246, 590, 104, 5250)
        Me._chkAdvancedEditing_8 = Place(New CheckBox, Me._frameAdvancedEditing_1, 12, 20, 540, 22, 5200)
        Me._lblAdvancedEditing_11 = Place(New Label, Me._frameAdvancedEditing_1, 12, 49, 230, 20, 5201)
        Me._txtAdvancedEditing_9 = Place(New TextBox, Me._frameAdvancedEditing_1, 248, 46, 80, 22)
        Me._lblAdvancedEditing_15 = Place(New Label, Me._frameAdvancedEditing_1, 12, 75, 230, 20, 5202)
        Me._txtAdvancedEditing_10 = Place(New TextBox, Me._frameAdvancedEditing_1, 248, 72, 80, 22)
        Me._lblAdvancedEditingUnits_15 = Place(New Label, Me._frameAdvancedEditing_1, 334, 75, 100, 20, 5203)

        ' Graphs
        Me._tabSettings_TabPage5 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 6000)
        Me._picContainer_5 = Place(New Panel, Me._tabSettings_TabPage5, 0, 0, 0, 0)
        Me._picContainer_5.Dock = DockStyle.Fill
        Me._picContainer_5.AutoScroll = True
        Me._frameGraphs_0 = Place(New GroupBox, Me._picContainer_5, 6, 6, 590, 78, 6150)
        Me._lblGraphs_0 = Place(New Label, Me._frameGraphs_0, 12, 23, 330, 20, 6100)
        Me._txtGraphs_0 = Place(New TextBox, Me._frameGraphs_0, 348, 20, 80, 22)
        Me._lblGraphs_1 = Place(New Label, Me._frameGraphs_0, 12, 49, 330, 20, 6101)
        Me._txtGraphs_1 = Place(New TextBox, Me._frameGraphs_0, 348, 46, 80, 22)
        Me.DataGraphColorPalette1 = Place(New DataGraphColorPalette, Me._picContainer_5, 6, 90, 291, 332)

        ' Symbols and Graphics
        Me._tabSettings_TabPage6 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 7000)
        Me._picContainer_6 = Place(New Panel, Me._tabSettings_TabPage6, 0, 0, 0, 0)
        Me._picContainer_6.Dock = DockStyle.Fill
        Me._picContainer_6.AutoScroll = True
        Me._frameSymbolsAndGraphics_0 = Place(New GroupBox, Me._picContainer_6, 6, 6, 590, 156, 7150)
        Me._lblSymbolsAndGraphics_0 = Place(New Label, Me._frameSymbolsAndGraphics_0, 12, 23, 230, 20, 7100)
        Me._cboSymbolsAndGraphics_0 = Place(New ComboBox, Me._frameSymbolsAndGraphics_0, 248, 20, 200, 22)
        Me._cboSymbolsAndGraphics_0.DropDownStyle = ComboBoxStyle.DropDownList
        Me._lblSymbolsAndGraphics_1 = Place(New Label, Me._frameSymbolsAndGraphics_0, 12, 49, 230, 20, 7101)
        Me._cboSymbolsAndGraphics_1 = Place(New ComboBox, Me._frameSymbolsAndGraphics_0, 248, 46, 200, 22)
        Me._cboSymbolsAndGraphics_1.DropDownStyle = ComboBoxStyle.DropDownList
        Me._lblSymbolsAndGraphics_2 = Place(New Label, Me._frameSymbolsAndGraphics_0, 12, 75, 230, 20, 7102)
        Me._btnSymbolsAndGraphics_2 = Place(New Button, Me._frameSymbolsAndGraphics_0, 248, 72, 80, 24)
        Me._lblSymbolsAndGraphics_3 = Place(New Label, Me._frameSymbolsAndGraphics_0, 12, 101, 230, 20, 7103)
        Me._txtSymbolsAndGraphics_3 = Place(New TextBox, Me._frameSymbolsAndGraphics_0, 248, 98, 80, 22)
        Me._lblSymbolsAndGraphicsUnits_3 = Place(New Label, Me._frameSymbolsAndGraphics_0, 334, 101, 100, 20, 7104)
        Me._lblSymbolsAndGraphics_4 = Place(New Label, Me._frameSymbolsAndGraphics_0, 12, 127, 230, 20, 7105)
        Me._txtSymbolsAndGraphics_4 = Place(New TextBox, Me._frameSymbolsAndGraphics_0, 248, 124, 80, 22)
        Me._lblSymbolsAndGraphicsUnits_4 = Place(New Label, Me._frameSymbolsAndGraphics_0, 334, 127, 100, 20, 7106)
        Me._frameSymbolsAndGraphics_1 = Place(New GroupBox, Me._picContainer_6, 6, 168, 590, 104, 7250)
        Me._lblSymbolsAndGraphics_5 = Place(New Label, Me._frameSymbolsAndGraphics_1, 12, 23, 230, 20, 7200)
        Me._cboSymbolsAndGraphics_5 = Place(New ComboBox, Me._frameSymbolsAndGraphics_1, 248, 20, 200, 22)
        Me._cboSymbolsAndGraphics_5.DropDownStyle = ComboBoxStyle.DropDownList
        Me._lblSymbolsAndGraphics_6 = Place(New Label, Me._frameSymbolsAndGraphics_1, 12, 49, 230, 20, 7201)
        Me._txtSymbolsAndGraphics_6 = Place(New TextBox, Me._frameSymbolsAndGraphics_1, 248, 46, 80, 22)
        Me._lblSymbolsAndGraphicsUnits_6 = Place(New Label, Me._frameSymbolsAndGraphics_1, 334, 49, 100, 20, 7202)
        Me._lblSymbolsAndGraphics_7 = Place(New Label, Me._frameSymbolsAndGraphics_1, 12, 75, 230, 20, 7203)
        Me._btnSymbolsAndGraphics_7 = Place(New Button, Me._frameSymbolsAndGraphics_1, 248, 72, 80, 24)
        Me._frameSymbolsAndGraphics_3 = Place(New GroupBox, Me._picContainer_6, 6, 278, 590, 104, 7350)
        Me._chkSymbolsAndGraphics_8 = Place(New CheckBox, Me._frameSymbolsAndGraphics_3, 12, 20, 540, 22, 7301)
        Me._chkSymbolsAndGraphics_9 = Place(New CheckBox, Me._frameSymbolsAndGraphics_3, 12, 46, 540, 22, 7302)
        Me._chkSymbolsAndGraphics_10 = Place(New CheckBox, Me._frameSymbolsAndGraphics_3, 12, 72, 540, 22, 7303)

        ' Raster
        Me._tabSettings_TabPage7 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 8000)
        Me._picContainer_7 = Place(New Panel, Me._tabSettings_TabPage7, 0, 0, 0, 0)
        Me._picContainer_7.Dock = DockStyle.Fill
        Me._picContainer_7.AutoScroll = True
        Me._frameRaster_0 = Place(New GroupBox, Me._picContainer_7, 6, 6, 590, 104, 8150)
        Me._optRaster_0 = Place(New RadioButton, Me._frameRaster_0, 12, 20, 540, 22, 8100)
        Me._optRaster_1 = Place(New RadioButton, Me._frameRaster_0, 12, 46, 540, 22, 8101)
        Me._optRaster_2 = Place(New RadioButton, Me._frameRaster_0, 12, 72, 540, 22, 8102)
        Me._frameRaster_5 = Place(New GroupBox, Me._picContainer_7, 6, 116, 590, 52, 8250)
        Me._lblRaster_6 = Place(New Label, Me._frameRaster_5, 12, 23, 230, 20, 8200)
        Me._txtRaster_6 = Place(New TextBox, Me._frameRaster_5, 248, 20, 80, 22)
        Me._frameRaster_4 = Place(New GroupBox, Me._picContainer_7, 6, 174, 590, 104, 8350)
        Me._optRaster_3 = Place(New RadioButton, Me._frameRaster_4, 12, 20, 540, 22, 8300)
        Me._optRaster_4 = Place(New RadioButton, Me._frameRaster_4, 12, 46, 540, 22, 8301)
        Me._optRaster_5 = Place(New RadioButton, Me._frameRaster_4, 12, 72, 540, 22, 8302)
        Me._frameRaster_6 = Place(New GroupBox, Me._picContainer_7, 6, 284, 590, 52, 8450)
        Me._lblRaster_7 = Place(New Label, Me._frameRaster_6, 12, 23, 230, 20, 8400)
        Me._txtRaster_7 = Place(New TextBox, Me._frameRaster_6, 248, 20, 80, 22)
        Me._lblRequiresAdminPrivileges_3 = Place(New Label, Me._frameRaster_6, 150, 0, 200, 16)
        Me._lblRequiresAdminPrivileges_3.AutoSize = True
        Me._frameRaster_7 = Place(New GroupBox, Me._picContainer_7, 6, 342, 590, 52, 8550)
        Me._txtRaster_8 = Place(New TextBox, Me._frameRaster_7, 12, 20, 510, 22)
        Me._lblRequiresAdminPrivileges_4 = Place(New Label, Me._frameRaster_7, 150, 0, 200, 16)
        Me._lblRequiresAdminPrivileges_4.AutoSize = True

        ' Linear Referencing
        Me._tabSettings_TabPage8 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 9000)
        Me._picContainer_8 = Place(New Panel, Me._tabSettings_TabPage8, 0, 0, 0, 0)
        Me._picContainer_8.Dock = DockStyle.Fill
        Me._picContainer_8.AutoScroll = True
        Me._frameLinearReferencing_0 = Place(New GroupBox, Me._picContainer_8, 6, 6, 590, 244, 9150)
        Me._txtLinearReferencingInstructions_0 = Note(Place(New TextBox, Me._frameLinearReferencing_0, 12, 20, 566, 30, 9100))
        Me._lblLinearReferencing_0 = Place(New Label, Me._frameLinearReferencing_0, 12, 59, 230, 20, 9101)
        Me._txtLinearReferencing_0 = Place(New TextBox, Me._frameLinearReferencing_0, 248, 56, 160, 22)
        Me._lblLinearReferencing_1 = Place(New Label, Me._frameLinearReferencing_0, 12, 85, 230, 20, 9102)
        Me._txtLinearReferencing_1 = Place(New TextBox, Me._frameLinearReferencing_0, 248, 82, 160, 22)
        Me._lblLinearReferencing_2 = Place(New Label, Me._frameLinearReferencing_0, 12, 111, 230, 20, 9103)
        Me._txtLinearReferencing_2 = Place(New TextBox, Me._frameLinearReferencing_0, 248, 108, 160, 22)
        Me._lblLinearReferencing_3 = Place(New Label, Me._frameLinearReferencing_0, 12, 137, 230, 20, 9104)
        Me._txtLinearReferencing_3 = Place(New TextBox, Me._frameLinearReferencing_0, 248, 134, 160, 22)
        Me._lblLinearReferencing_4 = Place(New Label, Me._frameLinearReferencing_0, 12, 163, 230, 20, 9105)
        Me._txtLinearReferencing_4 = Place(New TextBox, Me._frameLinearReferencing_0, 248, 160, 160, 22)
        Me._lblLinearReferencing_5 = Place(New Label, Me._frameLinearReferencing_0, 12, 189, 230, 20, 9106)
        Me._txtLinearReferencing_5 = Place(New TextBox, Me._frameLinearReferencing_0, 248, 186, 160, 22)
        Me._lblLinearReferencing_6 = Place(New Label, Me._frameLinearReferencing_0, 12, 215, 230, 20, 9107)
        Me._txtLinearReferencing_6 = Place(New TextBox, Me._frameLinearReferencing_0, 248, 212, 160, 22)
        Me._frameLinearReferencing_1 = Place(New GroupBox, Me._picContainer_8, 6, 256, 590, 130, 9250)
        Me._lblLinearReferencing_7 = Place(New Label, Me._frameLinearReferencing_1, 12, 23, 230, 20, 9200)
        Me._cboLinearReferencing_7 = Place(New ComboBox, Me._frameLinearReferencing_1, 248, 20, 200, 22)
        Me._cboLinearReferencing_7.DropDownStyle = ComboBoxStyle.DropDownList
        Me._lblLinearReferencing_8 = Place(New Label, Me._frameLinearReferencing_1, 12, 49, 440, 20, 9201)
        Me._optLinearReferencing_8 = Place(New RadioButton, Me._frameLinearReferencing_1, 12, 72, 540, 22, 9202)
        Me._optLinearReferencing_9 = Place(New RadioButton, Me._frameLinearReferencing_1, 12, 98, 540, 22, 9203)
        Me._frameLinearReferencing_2 = Place(New GroupBox, Me._picContainer_8, 6, 392, 590, 52, 9350)
        Me._lblLinearReferencing_10 = Place(New Label, Me._frameLinearReferencing_2, 12, 23, 230, 20, 9300)
        Me._cboLinearReferencing_10 = Place(New ComboBox, Me._frameLinearReferencing_2, 248, 20, 200, 22)
        Me._cboLinearReferencing_10.DropDownStyle = ComboBoxStyle.DropDownList

        ' TOC and Data
        Me._tabSettings_TabPage10 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 10000)
        Me._picContainer_9 = Place(New Panel, Me._tabSettings_TabPage10, 0, 0, 0, 0)
        Me._picContainer_9.Dock = DockStyle.Fill
        Me._picContainer_9.AutoScroll = True
        Me._frameTOCAndData_0 = Place(New GroupBox, Me._picContainer_9, 6, 6, 590, 130, 10150)
        Me._lblTOCAndData_0 = Place(New Label, Me._frameTOCAndData_0, 12, 23, 230, 20, 10100)
        Me._txtTOCAndData_0 = Place(New TextBox, Me._frameTOCAndData_0, 248, 20, 80, 22)
        Me._lblTOCAndDataUnits_0 = Place(New Label, Me._frameTOCAndData_0, 334, 23, 100, 20, 10101)
        Me._lblTOCAndData_1 = Place(New Label, Me._frameTOCAndData_0, 12, 49, 230, 20, 10102)
        Me._txtTOCAndData_1 = Place(New TextBox, Me._frameTOCAndData_0, 248, 46, 80, 22)
        Me._lblTOCAndDataUnits_1 = Place(New Label, Me._frameTOCAndData_0, 334, 49, 100, 20, 10103)
        Me._lblTOCAndData_2 = Place(New Label, Me._frameTOCAndData_0, 12, 75, 230, 20, 10104)
        Me._cboTOCAndData_2 = Place(New ComboBox, Me._frameTOCAndData_0, 248, 72, 200, 22)
        Me._cboTOCAndData_2.DropDownStyle = ComboBoxStyle.DropDownList
        Me._lblTOCAndData_3 = Place(New Label, Me._frameTOCAndData_0, 12, 101, 230, 20, 10105)
        Me._cboTOCAndData_3 = Place(New ComboBox, Me._frameTOCAndData_0, 248, 98, 200, 22)
        Me._cboTOCAndData_3.DropDownStyle = ComboBoxStyle.DropDownList
        Me._frameTOCAndData_1 = Place(New GroupBox, Me._picContainer_9, 6, 142, 590, 156, 10250)
        Me._chkTOCAndData_4 = Place(New CheckBox, Me._frameTOCAndData_1, 12, 20, 540, 22, 10200)
        Me._chkTOCAndData_5 = Place(New CheckBox, Me._frameTOCAndData_1, 12, 46, 540, 22, 10201)
        Me._chkTOCAndData_6 = Place(New CheckBox, Me._frameTOCAndData_1, 12, 72, 540, 22, 10202)
        Me._lblTOCAndData_7 = Place(New Label, Me._frameTOCAndData_1, 12, 101, 230, 20, 10203)
        Me._txtTOCAndData_7 = Place(New TextBox, Me._frameTOCAndData_1, 248, 98, 80, 22)
        Me._lblTOCAndData_6 = Place(New Label, Me._frameTOCAndData_1, 12, 127, 230, 20, 10204)
        Me._txtTOCAndData_8 = Place(New TextBox, Me._frameTOCAndData_1, 248, 124, 80, 22)
        Me._frameTOCAndData_2 = Place(New GroupBox, Me._picContainer_9, 6, 304, 590, 88, 10350)
        Me._txtTOCAndDataInstructions_8 = Note(Place(New TextBox, Me._frameTOCAndData_2, 12, 20, 566, 30, 10300))
        Me._txtTOCAndData_9 = Place(New TextBox, Me._frameTOCAndData_2, 12, 56, 80, 22)
        Me._frameTOCAndData_3 = Place(New GroupBox, Me._picContainer_9, 6, 398, 590, 88, 10450)
        Me._txtTOCAndDataInstructions_9 = Note(Place(New TextBox, Me._frameTOCAndData_3, 12, 20, 566, 30, 10400))
        Me._chkTOCAndData_10 = Place(New CheckBox, Me._frameTOCAndData_3, 12, 56, 540, 22, 10401)

        ' Print and Export
        Me._tabSettings_TabPage11 = Place(New TabPage, Me.tabSettings, 0, 0, 0, 0, 12000)
        Me._picContainer_10 = Place(New Panel, Me._tabSettings_TabPage11, 0, 0, 0, 0)
        Me._picContainer_10.Dock = DockStyle.Fill
        Me._picContainer_10.AutoScroll = True
        Me._framePrintAndExport_0 = Place(New GroupBox, Me._picContainer_10, 6, 6, 590, 114, 12150)
        Me._txtPrintAndExportInstructions_0 = Note(Place(New TextBox, Me._framePrintAndExport_0, 12, 20, 566, 30, 12101))
        Me._lblPrintAndExport_0 = Place(New Label, Me._framePrintAndExport_0, 12, 59, 230, 20, 12100)
        Me._txtPrintAndExport_0 = Place(New TextBox, Me._framePrintAndExport_0, 248, 56, 80, 22)
        Me._lblPrintAndExportUnits_0 = Place(New Label, Me._framePrintAndExport_0, 334, 59, 100, 20, 12102)
        Me.lblPrintAndExportByteValue = Place(New Label, Me._framePrintAndExport_0, 12, 85, 240, 20)
        Me.lblPrintAndExportByteValueUnits = Place(New Label, Me._framePrintAndExport_0, 258, 85, 100, 20, 12103)
        Me._framePrintAndExport_1 = Place(New GroupBox, Me._picContainer_10, 6, 126, 590, 88, 12250)
        Me._txtPrintAndExportInstructions_1 = Note(Place(New TextBox, Me._framePrintAndExport_1, 12, 20, 566, 30, 12201))
        Me._lblPrintAndExport_1 = Place(New Label, Me._framePrintAndExport_1, 12, 59, 230, 20, 12200)
        Me._txtPrintAndExport_1 = Place(New TextBox, Me._framePrintAndExport_1, 248, 56, 80, 22)
        Me._lblPrintAndExportUnits_1 = Place(New Label, Me._framePrintAndExport_1, 334, 59, 100, 20, 12202)
        Me._framePrintAndExport_2 = Place(New GroupBox, Me._picContainer_10, 6, 220, 590, 166, 12350)
        Me._txtPrintAndExportInstructions_2 = Note(Place(New TextBox, Me._framePrintAndExport_2, 12, 20, 566, 30, 12300))
        Me._lblPrintAndExport_2 = Place(New Label, Me._framePrintAndExport_2, 12, 59, 230, 20, 12301)
        Me._txtPrintAndExport_2 = Place(New TextBox, Me._framePrintAndExport_2, 248, 56, 80, 22)
        Me._lblPrintAndExport_3 = Place(New Label, Me._framePrintAndExport_2, 12, 85, 230, 20, 12303)
        Me._txtPrintAndExport_3 = Place(New TextBox, Me._framePrintAndExport_2, 248, 82, 80, 22)
        Me._lblPrintAndExport_4 = Place(New Label, Me._framePrintAndExport_2, 12, 111, 230, 20, 12304)
        Me._txtPrintAndExport_4 = Place(New TextBox, Me._framePrintAndExport_2, 248, 108, 80, 22)
        Me._lblPrintAndExport_5 = Place(New Label, Me._framePrintAndExport_2, 12, 137, 230, 20, 12305)
        Me._txtPrintAndExport_5 = Place(New TextBox, Me._framePrintAndExport_2, 248, 134, 80, 22)

        Me.imgMx = Place(New PictureBox, Me, 8, 456, 32, 32)
        Me.imgMx.Image = My.Resources.Resources.ArcMapSettings
        Me.imgMx.SizeMode = PictureBoxSizeMode.StretchImage
        Me.lblRestartWarning = Place(New Label, Me, 46, 454, 280, 30, 120)
        Me.lblRestartWarning.ForeColor = Color.Red
        Me.lblUACAdvisory = Place(New Label, Me, 46, 488, 280, 20, 121)
        Me.lblUACAdvisory.ForeColor = SystemColors.HotTrack
        Me.lblUACAdvisory.Cursor = Cursors.Hand
        Me.btnReread = Place(New Button, Me, 332, 456, 72, 26, 122)
        Me.btnApply = Place(New Button, Me, 408, 456, 72, 26, 123)
        Me.btnReset = Place(New Button, Me, 484, 456, 72, 26, 124)
        Me.btnClose = Place(New Button, Me, 560, 456, 72, 26, 125)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New Size(640, 516)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.Manual
        Me.Name = "frmSettings"

        ' Each control gets its field name as Name, and each _name_N control goes to index N of the
        ' control array "name". The designer's _txtEditor_4 to _6 hold the Editor settings that
        ' TabEnumEditor numbers 5 to 7, so they go to those indexes.
        Dim oMatch As Match
        Dim oArray As System.Reflection.PropertyInfo
        For Each p As System.Reflection.PropertyInfo In GetType(frmSettings).GetProperties()
            If p.DeclaringType Is GetType(frmSettings) AndAlso GetType(Control).IsAssignableFrom(p.PropertyType) AndAlso p.GetValue(Me, Nothing) IsNot Nothing Then
                p.GetValue(Me, Nothing).Name = p.Name
                oMatch = Regex.Match(p.Name, "^_(\w+)_(\d+)$")
                oArray = If(oMatch.Success, GetType(frmSettings).GetProperty(oMatch.Groups(1).Value), Nothing)
                If oArray IsNot Nothing Then oArray.GetValue(Me, Nothing).SetIndex(p.GetValue(Me, Nothing), CShort(oMatch.Groups(2).Value) + If(oArray.Name = "txtEditor", 1, 0))
            End If
        Next p
        Me.ResumeLayout(False)
    End Sub

    Private Function Place(Of T As Control)(ByVal Ctl As T, ByVal Parent As Control, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer, Optional ByVal ResID As Integer = 0) As T
        Ctl.SetBounds(X, Y, Width, Height)
        If ResID <> 0 Then Ctl.Tag = CStr(ResID)
        Parent.Controls.Add(Ctl)
        Return Ctl
    End Function

    ''' <summary>
    ''' An instructions box: read-only text that looks like a label and wraps.
    ''' </summary>
    Private Function Note(ByVal Ctl As TextBox) As TextBox
        Ctl.Multiline = True
        Ctl.ReadOnly = True
        Ctl.BorderStyle = BorderStyle.None
        Ctl.BackColor = SystemColors.Control
        Ctl.TabStop = False
        Return Ctl
    End Function
#End Region
End Class
