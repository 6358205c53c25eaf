' Shows a localized advisory about User Account Control and administrator rights, and keeps a
' per-user registry flag that records whether it should appear again. On Load the form reads
' whether UAC is enabled and whether the user is an administrator, picks message texts and red
' highlighting from those two flags, then stacks the labels and sizes itself. The
' ShowDialog_Renamed property reads and writes that flag through the RegistryFunctions object in
' m_ro, so m_ro must exist before Load runs. Any close, through OK or otherwise, saves the
' checkbox choice.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.esriSystem
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Win32

Friend Class frmUACAdvisory
    Inherits System.Windows.Forms.Form

    Public Property ShowDialog_Renamed() As Boolean
        Get
            ShowDialog_Renamed = m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings", "Settings Dialog Show UAC Advisory", True)
        End Get
        Set(ByVal Value As Boolean)
            ' CInt(True) is -1 in Visual Basic, so Math.Abs stores 1 for True and 0 for False,
            ' written as a string value.
            m_ro.WriteRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings", "Settings Dialog Show UAC Advisory", Math.Abs(CInt(Value)), RegistryValueKind.String)
        End Set
    End Property

    Private m_ro As RegistryFunctions

    Private Sub Form_Initialize_Renamed()
        ' Creates the registry helper that both the property and the Load handler use.
        m_ro = New RegistryFunctions
    End Sub

    Private Sub Form_Terminate_Renamed()
        m_ro = Nothing
    End Sub

    Private Sub frmUACAdvisory_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        i18N.SetProperFonts(Me, 0)
        i18N.LoadResStrings(Me, ToolTip1, True)
        Me.Text = frmSettings.Text

        Dim winVistaOrHigher As Boolean = modOSVersionInfo.IsWinVistaOrHigher()
        ' Reads the machine-wide EnableLUA policy, passing False as the read's final argument.
        Dim isUACenabled As Boolean = m_ro.ReadRegValue(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\System", "EnableLUA", False)
        Dim userIsAdmin As Boolean = modIsUserAnAdmin.IsUserAnAdmin()

        'read error message string
        If userIsAdmin Then
            ' Replaces the "#1" placeholder in resource 20010 with resource 200.
            lblInfo1.Text = i18N.ResolveResString(20010, "#1", i18N.GetResString(200))
        Else
            If isUACenabled Then
                lblInfo1.Text = i18N.GetResString(20011)
            Else
                lblInfo1.Text = i18N.GetResString(20012)
            End If
        End If

        ' Copies its text from element 1 of the settings form's label array, so both forms show
        ' the same wording.
        lblRequiresAdminPrivileges.Text = frmSettings.lblRequiresAdminPrivileges(1).Text

        'read destination message string 
        If isUACenabled Then
            lblInfo2.Text = i18N.ResolveResString(20020, "#1", i18N.GetResString(201))
        Else
            lblInfo2.Text = i18N.GetResString(20022)
            lblInfo2.ForeColor = System.Drawing.Color.Red
        End If

        'read warning message string
        lblInfo3.Text = i18N.GetResString(20030)
        ' Non-administrators get the warning in red.
        If Not userIsAdmin Then
            lblInfo3.ForeColor = System.Drawing.Color.Red
        End If

        'set check box checked or unchecked
        chkDoNotShowAgain.CheckState = IIf(ShowDialog_Renamed, CheckState.Unchecked, CheckState.Checked)

        'reposition labels
        lblInfo1.Top = TwipsToPixelsY(PixelsToTwipsY(lblTitle.Top) + PixelsToTwipsY(lblTitle.Height) + 220)
        ' Each label is placed 220 twips below the bottom of the one above. At 96 DPI, where 15
        ' twips make one pixel, that gap is about 14.7 pixels.
        lblRequiresAdminPrivileges.Top = TwipsToPixelsY(PixelsToTwipsY(lblInfo1.Top) + PixelsToTwipsY(lblInfo1.Height) + 220)
        lblInfo2.Top = TwipsToPixelsY(PixelsToTwipsY(lblRequiresAdminPrivileges.Top) + PixelsToTwipsY(lblRequiresAdminPrivileges.Height) + 220)
        lblInfo3.Top = TwipsToPixelsY(PixelsToTwipsY(lblInfo2.Top) + PixelsToTwipsY(lblInfo2.Height) + 220)
        ' The checkbox gets double the gap, 440 twips, to set it apart from the messages.
        chkDoNotShowAgain.Top = TwipsToPixelsY(PixelsToTwipsY(lblInfo3.Top) + PixelsToTwipsY(lblInfo3.Height) + 440)

        'scale form height to contents
        Me.Height = TwipsToPixelsY(PixelsToTwipsY(chkDoNotShowAgain.Top) + 880)
     End Sub

    Private Sub frmUACAdvisory_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The checkbox means "do not show", so an unchecked box stores True and the dialog appears
        ' next time.
        ShowDialog_Renamed = (chkDoNotShowAgain.CheckState = CheckState.Unchecked)
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
