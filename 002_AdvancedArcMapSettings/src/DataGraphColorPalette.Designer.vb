<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataGraphColorPalette
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            UserControl_Terminate()
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents picColor As System.Windows.Forms.PictureBox
    Friend WithEvents btnWriteNewColorPalettesClass As System.Windows.Forms.Button
    Friend WithEvents cboColorPalette As System.Windows.Forms.ComboBox
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents imlColors As System.Windows.Forms.ImageList
    Friend WithEvents lvwColorList As System.Windows.Forms.ListView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents frameBorder As System.Windows.Forms.GroupBox
    Public ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataGraphColorPalette))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.btnWriteNewColorPalettesClass = New System.Windows.Forms.Button()
    Me.cboColorPalette = New System.Windows.Forms.ComboBox()
    Me.btnDown = New System.Windows.Forms.Button()
    Me.btnUp = New System.Windows.Forms.Button()
    Me.frameBorder = New System.Windows.Forms.GroupBox()
    Me.picColor = New System.Windows.Forms.PictureBox()
    Me.lvwColorList = New System.Windows.Forms.ListView()
    Me.imlColors = New System.Windows.Forms.ImageList(Me.components)
    Me.frameBorder.SuspendLayout()
    CType(Me.picColor, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'btnWriteNewColorPalettesClass
    '
    Me.btnWriteNewColorPalettesClass.BackColor = System.Drawing.SystemColors.Control
    Me.btnWriteNewColorPalettesClass.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnWriteNewColorPalettesClass.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnWriteNewColorPalettesClass.ForeColor = System.Drawing.SystemColors.ControlText
    Me.btnWriteNewColorPalettesClass.Location = New System.Drawing.Point(40, 256)
    Me.btnWriteNewColorPalettesClass.Name = "btnWriteNewColorPalettesClass"
    Me.btnWriteNewColorPalettesClass.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnWriteNewColorPalettesClass.Size = New System.Drawing.Size(169, 33)
    Me.btnWriteNewColorPalettesClass.TabIndex = 5
    Me.btnWriteNewColorPalettesClass.Text = "Write new ColorPalettes class"
    Me.ToolTip1.SetToolTip(Me.btnWriteNewColorPalettesClass, "Write a new ColorPalettes class (see notes at top of ColorPalettes class for more " & _
            "info)")
    Me.btnWriteNewColorPalettesClass.UseVisualStyleBackColor = False
    Me.btnWriteNewColorPalettesClass.Visible = False
    '
    'cboColorPalette
    '
    Me.cboColorPalette.BackColor = System.Drawing.SystemColors.Window
    Me.cboColorPalette.Cursor = System.Windows.Forms.Cursors.Default
    Me.cboColorPalette.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboColorPalette.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboColorPalette.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboColorPalette.Location = New System.Drawing.Point(16, 24)
    Me.cboColorPalette.Name = "cboColorPalette"
    Me.cboColorPalette.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cboColorPalette.Size = New System.Drawing.Size(217, 22)
    Me.cboColorPalette.TabIndex = 1
    Me.ToolTip1.SetToolTip(Me.cboColorPalette, "m_cDFLT_ToolTipText_ColorPallete")
    '
    'btnDown
    '
    Me.btnDown.BackColor = System.Drawing.SystemColors.Control
    Me.btnDown.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnDown.Font = New System.Drawing.Font("Wingdings 3", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.btnDown.ForeColor = System.Drawing.SystemColors.ControlText
    Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
    Me.btnDown.Location = New System.Drawing.Point(240, 96)
    Me.btnDown.Name = "btnDown"
    Me.btnDown.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnDown.Size = New System.Drawing.Size(33, 33)
    Me.btnDown.TabIndex = 4
    Me.btnDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.ToolTip1.SetToolTip(Me.btnDown, "m_cDFLT_ToolTipText_DownButton")
    Me.btnDown.UseVisualStyleBackColor = False
    '
    'btnUp
    '
    Me.btnUp.BackColor = System.Drawing.SystemColors.Control
    Me.btnUp.Cursor = System.Windows.Forms.Cursors.Default
    Me.btnUp.Font = New System.Drawing.Font("Wingdings 3", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.btnUp.ForeColor = System.Drawing.SystemColors.ControlText
    Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
    Me.btnUp.Location = New System.Drawing.Point(240, 56)
    Me.btnUp.Name = "btnUp"
    Me.btnUp.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.btnUp.Size = New System.Drawing.Size(33, 33)
    Me.btnUp.TabIndex = 3
    Me.btnUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.ToolTip1.SetToolTip(Me.btnUp, "m_cDFLT_ToolTipText_UpButton")
    Me.btnUp.UseVisualStyleBackColor = False
    '
    'frameBorder
    '
    Me.frameBorder.BackColor = System.Drawing.SystemColors.Control
    Me.frameBorder.Controls.Add(Me.picColor)
    Me.frameBorder.Controls.Add(Me.btnWriteNewColorPalettesClass)
    Me.frameBorder.Controls.Add(Me.cboColorPalette)
    Me.frameBorder.Controls.Add(Me.btnDown)
    Me.frameBorder.Controls.Add(Me.btnUp)
    Me.frameBorder.Controls.Add(Me.lvwColorList)
    Me.frameBorder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.frameBorder.ForeColor = System.Drawing.SystemColors.ControlText
    Me.frameBorder.Location = New System.Drawing.Point(0, 0)
    Me.frameBorder.Name = "frameBorder"
    Me.frameBorder.Padding = New System.Windows.Forms.Padding(0)
    Me.frameBorder.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.frameBorder.Size = New System.Drawing.Size(289, 329)
    Me.frameBorder.TabIndex = 0
    Me.frameBorder.TabStop = False
    Me.frameBorder.Text = "m_cDFLT_FrameCaption"
    '
    'picColor
    '
    Me.picColor.BackColor = System.Drawing.Color.Red
    Me.picColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.picColor.Cursor = System.Windows.Forms.Cursors.Default
    Me.picColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picColor.ForeColor = System.Drawing.SystemColors.ControlText
    Me.picColor.Location = New System.Drawing.Point(240, 264)
    Me.picColor.Name = "picColor"
    Me.picColor.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.picColor.Size = New System.Drawing.Size(36, 20)
    Me.picColor.TabIndex = 6
    Me.picColor.TabStop = False
    Me.picColor.Visible = False
    '
    'lvwColorList
    '
    Me.lvwColorList.BackColor = System.Drawing.SystemColors.Window
    Me.lvwColorList.CheckBoxes = True
    Me.lvwColorList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lvwColorList.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lvwColorList.HideSelection = False
    Me.lvwColorList.LabelWrap = False
    Me.lvwColorList.Location = New System.Drawing.Point(16, 56)
    Me.lvwColorList.Name = "lvwColorList"
    Me.lvwColorList.Size = New System.Drawing.Size(217, 257)
    Me.lvwColorList.TabIndex = 2
    Me.lvwColorList.UseCompatibleStateImageBehavior = False
    Me.lvwColorList.View = System.Windows.Forms.View.List
    '
    'imlColors
    '
    Me.imlColors.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
    Me.imlColors.ImageSize = New System.Drawing.Size(31, 16)
    Me.imlColors.TransparentColor = System.Drawing.Color.MintCream
    '
    'DataGraphColorPalette
    '
    Me.Controls.Add(Me.frameBorder)
    Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Name = "DataGraphColorPalette"
    Me.Size = New System.Drawing.Size(291, 332)
    Me.frameBorder.ResumeLayout(False)
    CType(Me.picColor, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

End Sub

End Class
