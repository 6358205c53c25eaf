<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUACAdvisory
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Form_Initialize_Renamed()
	End Sub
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
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents chkDoNotShowAgain As System.Windows.Forms.CheckBox
	Public WithEvents btnOK As System.Windows.Forms.Button
	Public WithEvents lblInfo2 As System.Windows.Forms.Label
	Public WithEvents lblRequiresAdminPrivileges As System.Windows.Forms.Label
	Public WithEvents lblInfo3 As System.Windows.Forms.Label
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents imgShield As System.Windows.Forms.PictureBox
	Public WithEvents lblInfo1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUACAdvisory))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkDoNotShowAgain = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.lblRequiresAdminPrivileges = New System.Windows.Forms.Label()
        Me.lblInfo3 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.imgShield = New System.Windows.Forms.PictureBox()
        Me.lblInfo1 = New System.Windows.Forms.Label()
        CType(Me.imgShield, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkDoNotShowAgain
        '
        Me.chkDoNotShowAgain.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoNotShowAgain.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkDoNotShowAgain, "chkDoNotShowAgain")
        Me.chkDoNotShowAgain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoNotShowAgain.Name = "chkDoNotShowAgain"
        Me.chkDoNotShowAgain.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'lblInfo2
        '
        resources.ApplyResources(Me.lblInfo2, "lblInfo2")
        Me.lblInfo2.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo2.Name = "lblInfo2"
        '
        'lblRequiresAdminPrivileges
        '
        resources.ApplyResources(Me.lblRequiresAdminPrivileges, "lblRequiresAdminPrivileges")
        Me.lblRequiresAdminPrivileges.BackColor = System.Drawing.SystemColors.Control
        Me.lblRequiresAdminPrivileges.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRequiresAdminPrivileges.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblRequiresAdminPrivileges.Name = "lblRequiresAdminPrivileges"
        '
        'lblInfo3
        '
        resources.ApplyResources(Me.lblInfo3, "lblInfo3")
        Me.lblInfo3.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo3.Name = "lblInfo3"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Name = "lblTitle"
        '
        'imgShield
        '
        Me.imgShield.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.imgShield, "imgShield")
        Me.imgShield.Name = "imgShield"
        Me.imgShield.TabStop = False
        '
        'lblInfo1
        '
        resources.ApplyResources(Me.lblInfo1, "lblInfo1")
        Me.lblInfo1.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo1.Name = "lblInfo1"
        '
        'frmUACAdvisory
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnOK
        Me.Controls.Add(Me.chkDoNotShowAgain)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblInfo2)
        Me.Controls.Add(Me.lblRequiresAdminPrivileges)
        Me.Controls.Add(Me.lblInfo3)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.imgShield)
        Me.Controls.Add(Me.lblInfo1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUACAdvisory"
        Me.ShowInTaskbar = False
        CType(Me.imgShield, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
