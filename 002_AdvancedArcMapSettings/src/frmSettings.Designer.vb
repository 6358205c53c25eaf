Partial Friend Class frmSettings
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Form_Initialize_Renamed()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static fTerminateCalled As Boolean
			If Not fTerminateCalled Then
				Form_Terminate_Renamed()
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents btnReread As System.Windows.Forms.Button
	Public WithEvents btnApply As System.Windows.Forms.Button
	Public WithEvents btnReset As System.Windows.Forms.Button
	Public WithEvents btnClose As System.Windows.Forms.Button
	Public WithEvents _btnSystemPaths_4 As System.Windows.Forms.Button
	Public WithEvents _txtSystemPaths_4 As System.Windows.Forms.TextBox
	Public WithEvents _txtSystemPaths_3 As System.Windows.Forms.TextBox
	Public WithEvents _btnSystemPaths_3 As System.Windows.Forms.Button
	Public WithEvents _lblSystemPaths_4 As System.Windows.Forms.Label
	Public WithEvents lblUserName As System.Windows.Forms.Label
	Public WithEvents _lblSystemPaths_3 As System.Windows.Forms.Label
	Public WithEvents _frameSystemPaths_1 As System.Windows.Forms.GroupBox
	Public WithEvents _btnSystemPaths_2 As System.Windows.Forms.Button
	Public WithEvents _btnSystemPaths_0 As System.Windows.Forms.Button
	Public WithEvents _btnSystemPaths_1 As System.Windows.Forms.Button
	Public WithEvents _txtSystemPaths_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtSystemPaths_0 As System.Windows.Forms.TextBox
	Public WithEvents _txtSystemPaths_1 As System.Windows.Forms.TextBox
	Public WithEvents _lblRequiresAdminPrivileges_0 As System.Windows.Forms.Label
	Public WithEvents _lblSystemPaths_2 As System.Windows.Forms.Label
	Public WithEvents _lblSystemPaths_1 As System.Windows.Forms.Label
	Public WithEvents _lblSystemPaths_0 As System.Windows.Forms.Label
	Public WithEvents _frameSystemPaths_0 As System.Windows.Forms.GroupBox
	Public WithEvents _picContainer_0 As System.Windows.Forms.Panel
	Public WithEvents _tabSettings_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents _txtDataFrameInstructions_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtDataFrame_1 As System.Windows.Forms.TextBox
	Public WithEvents _lblDataFrame_1 As System.Windows.Forms.Label
	Public WithEvents _frameDataFrame_1 As System.Windows.Forms.GroupBox
	Public WithEvents _txtDataFrameInstructions_3 As System.Windows.Forms.TextBox
	Public WithEvents _chkDataFrame_3 As System.Windows.Forms.CheckBox
	Public WithEvents _frameDataFrame_3 As System.Windows.Forms.GroupBox
	Public WithEvents _txtDataFrameInstructions_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtDataFrame_2 As System.Windows.Forms.TextBox
	Public WithEvents _lblDataFrame_2 As System.Windows.Forms.Label
	Public WithEvents _frameDataFrame_2 As System.Windows.Forms.GroupBox
	Public WithEvents _txtDataFrameInstructions_0 As System.Windows.Forms.TextBox
	Public WithEvents _txtDataFrame_0 As System.Windows.Forms.TextBox
	Public WithEvents _lblDataFrameUnits_0 As System.Windows.Forms.Label
	Public WithEvents _lblDataFrame_0 As System.Windows.Forms.Label
	Public WithEvents _frameDataFrame_0 As System.Windows.Forms.GroupBox
	Public WithEvents _picContainer_1 As System.Windows.Forms.Panel
	Public WithEvents _tabSettings_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents _txtMiscellaneous_6 As System.Windows.Forms.TextBox
	Public WithEvents _optMiscellaneous_5 As System.Windows.Forms.RadioButton
	Public WithEvents _optMiscellaneous_4 As System.Windows.Forms.RadioButton
	Public WithEvents _lblMiscellaneousUnits_6 As System.Windows.Forms.Label
	Public WithEvents _lblMiscellaneous_6 As System.Windows.Forms.Label
	Public WithEvents _lblMiscellaneous_4 As System.Windows.Forms.Label
	Public WithEvents _frameMiscellaneous_2 As System.Windows.Forms.GroupBox
	Public WithEvents _chkMiscellaneous_11 As System.Windows.Forms.CheckBox
	Public WithEvents _lblRequiresAdminPrivileges_1 As System.Windows.Forms.Label
	Public WithEvents _frameMiscellaneous_4 As System.Windows.Forms.GroupBox
	Public WithEvents _txtMiscellaneousInstructions_0 As System.Windows.Forms.TextBox
	Public WithEvents _btnMiscellanous_2 As System.Windows.Forms.Button
	Public WithEvents _txtMiscellaneous_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtMiscellaneous_0 As System.Windows.Forms.TextBox
	Public WithEvents _lblMiscellaneous_1 As System.Windows.Forms.Label
	Public WithEvents _lblMiscellaneous_0 As System.Windows.Forms.Label
	Public WithEvents _lblMiscellaneousUnits_1 As System.Windows.Forms.Label
	Public WithEvents _lblMiscellaneousUnits_0 As System.Windows.Forms.Label
	Public WithEvents _frameMiscellaneous_0 As System.Windows.Forms.GroupBox
	Public WithEvents _chkMiscellaneous_3 As System.Windows.Forms.CheckBox
	Public WithEvents _frameMiscellaneous_1 As System.Windows.Forms.GroupBox
	Public WithEvents _optMiscellaneous_7 As System.Windows.Forms.RadioButton
	Public WithEvents _optMiscellaneous_8 As System.Windows.Forms.RadioButton
	Public WithEvents _cboMiscellaneous_9 As System.Windows.Forms.ComboBox
	Public WithEvents _chkMiscellaneous_10 As System.Windows.Forms.CheckBox
	Public WithEvents _lblMiscellaneous_7 As System.Windows.Forms.Label
	Public WithEvents _lblMiscellaneous_9 As System.Windows.Forms.Label
#End Region 
End Class
