Option Strict Off
Option Explicit On

Imports Microsoft.Win32

''' <summary>
''' The miscellaneous options: the monitor size, the mouse wheel and scroll delay, hyperlinks, the
''' ring shape, geoprocessing options and the timeout warning. The timeout warning is stored under
''' the local machine, the rest under the current user.
''' </summary>
Friend Class Miscellaneous

    ''' <summary>
    ''' Raised by RaiseFlaggedEvents after a real change, or when SetMonitorDelete asks for a stored
    ''' size to be removed; within a batch it comes only once.
    ''' </summary>
    Public Event PropertyChanged()
    ''' <summary>
    ''' Flagged by the monitor size, MouseWheelScroll and TimeoutWarning.
    ''' </summary>
    Public Event ChangeRequiresArcMapRestart()
    ''' <summary>
    ''' Flagged only by TimeoutWarning, the one setting stored under HKEY_LOCAL_MACHINE.
    ''' </summary>
    Public Event ChangeRequiresAdminPrivileges()

    ''' <summary>
    ''' True during RegReadAll, SetDefaults and SetMonitorDelete; cleared by RaiseFlaggedEvents.
    ''' </summary>
    Private m_bSuspendEvents As Boolean
    Private m_bPropertyChanged As Boolean
    Private m_bChangeRequiresArcMapRestart As Boolean
    Private m_bChangeRequiresAdminPrivileges As Boolean
    ''' <summary>
    ''' Set by SetMonitorDelete; RegWriteAll then deletes the stored monitor size.
    ''' </summary>
    Private m_bMonitorDelete As Boolean

    ''' <summary>
    ''' Created in New and shared by every read and write here; DelRegValue, by contrast, is called
    ''' on the class itself.
    ''' </summary>
    Private m_ro As RegistryFunctions

    Private Const m_cKEY_Display As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display"
    Private Const m_cKEY_Settings As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"
    Private Const m_cKEY_Geoprocessing As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Geoprocessing\Settings"
    ''' <summary>
    ''' The path of the only key read from HKEY_LOCAL_MACHINE; it holds TimeoutWarning alone.
    ''' </summary>
    Private Const m_cKEY_Machine As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Settings"

    ''' <summary>
    ''' The monitor size has no constant default; DefaultMonitorHeight and DefaultMonitorWidth
    ''' compute it from the screen.
    ''' </summary>
    Private m_lMonitorHeight As Integer
    Private m_lMonitorWidth As Integer
    Private m_lScrollDelay As Integer
    Private Const m_cDFLT_ScrollDelay As Integer = 250
    Private m_bHyperlinkBase As Boolean
    Private Const m_cDFLT_HyperlinkBase As Boolean = False
    Private m_bMouseWheelScroll As Boolean
    Private Const m_cDFLT_MouseWheelScroll As Boolean = False
    Private m_bSimplifyShapesDuringProcessing As Boolean
    Private Const m_cDFLT_SimplifyShapesDuringProcessing As Boolean = True
    Private m_bTimeoutWarning As Boolean
    Private Const m_cDFLT_TimeoutWarning As Boolean = True
    Private m_sRingShapeType As String
    Private Const m_cDFLT_RingShapeType As String = "Rings"
    Private m_lProcessingSpatialReference As Integer
    Private Const m_cDFLT_ProcessingSpatialReference As Integer = 0

    ''' <summary>
    ''' The default monitor size is the primary screen's, in millimetres at 96 pixels per inch.
    ''' </summary>
    Private ReadOnly Property DefaultMonitorHeight() As Integer
        Get
            ' 25.4 millimetres per inch over 96 pixels per inch: a 1080-pixel-high screen gives
            ' 1080 * 25.4 / 96 = 285.75, which CInt rounds to 286. The result follows the current
            ' primary screen, so it can differ between machines and sessions.
            DefaultMonitorHeight = CInt(Screen.PrimaryScreen.Bounds.Height * 25.4 / 96)
        End Get
    End Property

    Private ReadOnly Property DefaultMonitorWidth() As Integer
        Get
            ' A 1920-pixel-wide screen gives exactly 508.
            DefaultMonitorWidth = CInt(Screen.PrimaryScreen.Bounds.Width * 25.4 / 96)
        End Get
    End Property

    ''' <summary>
    ''' Shared tail of every setter: always marks a change, adds the restart and admin flags when
    ''' asked, and raises at once unless a batch is running.
    ''' </summary>
    Private Sub Flag(ByVal bRestart As Boolean, Optional ByVal bAdmin As Boolean = False)
        m_bPropertyChanged = True
        If bRestart Then m_bChangeRequiresArcMapRestart = True
        If bAdmin Then m_bChangeRequiresAdminPrivileges = True
        If Not m_bSuspendEvents Then RaiseFlaggedEvents()
    End Sub

    Public Property MonitorHeight() As Integer
        Get
            MonitorHeight = m_lMonitorHeight
        End Get
        Set(ByVal Value As Integer)
            ' On a single-line If, the statement after the colon is under the same condition, so
            ' Flag runs only when the value actually changed.
            If m_lMonitorHeight <> Value Then m_lMonitorHeight = Value : Flag(True)
        End Set
    End Property

    Public Property MonitorWidth() As Integer
        Get
            MonitorWidth = m_lMonitorWidth
        End Get
        Set(ByVal Value As Integer)
            If m_lMonitorWidth <> Value Then m_lMonitorWidth = Value : Flag(True)
        End Set
    End Property

    Public Property ScrollDelay() As Integer
        Get
            ScrollDelay = m_lScrollDelay
        End Get
        Set(ByVal Value As Integer)
            If m_lScrollDelay <> Value Then m_lScrollDelay = Value : Flag(False)
        End Set
    End Property

    Public Property HyperlinkBase() As Boolean
        Get
            HyperlinkBase = m_bHyperlinkBase
        End Get
        Set(ByVal Value As Boolean)
            If m_bHyperlinkBase <> Value Then m_bHyperlinkBase = Value : Flag(False)
        End Set
    End Property

    ''' <summary>
    ''' True: the mouse wheel scrolls up and down. False: it zooms in and out.
    ''' </summary>
    Public Property MouseWheelScroll() As Boolean
        Get
            MouseWheelScroll = m_bMouseWheelScroll
        End Get
        Set(ByVal Value As Boolean)
            ' Flags a restart, as the monitor size does.
            If m_bMouseWheelScroll <> Value Then m_bMouseWheelScroll = Value : Flag(True)
        End Set
    End Property

    Public Property SimplifyShapesDuringProcessing() As Boolean
        Get
            SimplifyShapesDuringProcessing = m_bSimplifyShapesDuringProcessing
        End Get
        Set(ByVal Value As Boolean)
            If m_bSimplifyShapesDuringProcessing <> Value Then m_bSimplifyShapesDuringProcessing = Value : Flag(False)
        End Set
    End Property

    ''' <summary>
    ''' Stored under LocalMachine, so a change needs administrator privileges.
    ''' </summary>
    Public Property TimeoutWarning() As Boolean
        Get
            TimeoutWarning = m_bTimeoutWarning
        End Get
        Set(ByVal Value As Boolean)
            ' The only setter that passes bAdmin, so the only source of
            ' ChangeRequiresAdminPrivileges.
            If m_bTimeoutWarning <> Value Then m_bTimeoutWarning = Value : Flag(True, True)
        End Set
    End Property

    ''' <summary>
    ''' "Rings" or "Disks".
    ''' </summary>
    Public Property RingShapeType() As String
        Get
            RingShapeType = m_sRingShapeType
        End Get
        Set(ByVal Value As String)
            If m_sRingShapeType <> Value Then m_sRingShapeType = Value : Flag(False)
        End Set
    End Property

    ''' <summary>
    ''' An index into ProcessingSpatialReferences.
    ''' </summary>
    Public Property ProcessingSpatialReference() As Integer
        Get
            ProcessingSpatialReference = m_lProcessingSpatialReference
        End Get
        Set(ByVal Value As Integer)
            If m_lProcessingSpatialReference <> Value Then m_lProcessingSpatialReference = Value : Flag(False)
        End Set
    End Property

    Public Function ProcessingSpatialReferences() As Collection
        Dim col As New Collection
        ' Three entries from numbered resource strings 3910 to 3912, in that order; a new
        ' collection is built on each call.
        col.Add(i18N.GetResString(3910))
        col.Add(i18N.GetResString(3911))
        col.Add(i18N.GetResString(3912))
        Return col
    End Function

    ''' <summary>
    ''' True when a monitor size is stored.
    ''' </summary>
    Public Function MonitorSettingsExist() As Boolean
        ' Or, not OrElse, so both values are always read; each read passes Nothing as the default,
        ' so only a stored value makes its side True.
        MonitorSettingsExist = m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "MonitorHeight", Nothing) IsNot Nothing _
            Or m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "MonitorWidth", Nothing) IsNot Nothing
    End Function

    ''' <summary>
    ''' Returns the monitor size to the screen's and marks the stored size for deletion by the next
    ''' RegWriteAll.
    ''' </summary>
    Public Sub SetMonitorDelete()
        ' Suspends so the two size changes and the forced change come out as one batch.
        m_bSuspendEvents = True
        MonitorHeight = DefaultMonitorHeight
        MonitorWidth = DefaultMonitorWidth
        m_bMonitorDelete = True
        ' Forced, so PropertyChanged fires even when the size already equals the screen size and
        ' neither setter flagged anything.
        m_bPropertyChanged = True
        RaiseFlaggedEvents()
    End Sub

    Public Sub New()
        MyBase.New()
        m_ro = New RegistryFunctions
        ' Set before any registry method uses m_ro.
        m_ro.RaiseWriteError = True
    End Sub

    Private Sub RaiseFlaggedEvents()
        If m_bPropertyChanged Then RaiseEvent PropertyChanged()
        If m_bChangeRequiresArcMapRestart Then RaiseEvent ChangeRequiresArcMapRestart()
        If m_bChangeRequiresAdminPrivileges Then RaiseEvent ChangeRequiresAdminPrivileges()
        m_bPropertyChanged = False
        m_bChangeRequiresArcMapRestart = False
        m_bChangeRequiresAdminPrivileges = False
        ' Ends any suspension, so the next single assignment raises at once.
        m_bSuspendEvents = False
    End Sub

    ''' <summary>
    ''' Loads every setting through its setter with events suspended, then raises at most one of
    ''' each event for the whole batch.
    ''' </summary>
    Public Sub RegReadAll()
        m_bSuspendEvents = True
        ' A new read drops any delete that SetMonitorDelete requested but RegWriteAll has not yet
        ' carried out.
        m_bMonitorDelete = False
        ' With no stored size, the screen-derived default is used; the fields start at 0, so the
        ' first read on a new instance flags a restart.
        MonitorHeight = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "MonitorHeight", DefaultMonitorHeight))
        MonitorWidth = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "MonitorWidth", DefaultMonitorWidth))
        ScrollDelay = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "ScrollDelay", m_cDFLT_ScrollDelay))
        HyperlinkBase = CBool(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Settings, "HyperlinkBase", m_cDFLT_HyperlinkBase))
        MouseWheelScroll = CBool(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "MouseWheelScroll", m_cDFLT_MouseWheelScroll))
        RingShapeType = CStr(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Settings, "RingShapeType", m_cDFLT_RingShapeType))
        ProcessingSpatialReference = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Geoprocessing, "ProcessingSpatialReference", m_cDFLT_ProcessingSpatialReference))
        SimplifyShapesDuringProcessing = CBool(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Geoprocessing, "SimplifyShapesDuringProcessing", m_cDFLT_SimplifyShapesDuringProcessing))
        ' The only read from HKEY_LOCAL_MACHINE.
        TimeoutWarning = CBool(m_ro.ReadRegValue(Registry.LocalMachine, m_cKEY_Machine, "TimeoutWarning", m_cDFLT_TimeoutWarning))
        RaiseFlaggedEvents()
    End Sub

    ''' <summary>
    ''' Writes only what differs from the registry, the default standing in for an absent value.
    ''' A pending monitor delete removes the stored size first.
    ''' </summary>
    Public Sub RegWriteAll()
        ' The delete must come first: the comparisons below then see the size as absent, read the
        ' screen default that SetMonitorDelete also assigned, find it equal and write nothing.
        ' Example: a stored height of 300 on a 1080-pixel screen is deleted, and 286 is not
        ' written back.
        If m_bMonitorDelete Then
            RegistryFunctions.DelRegValue(Registry.CurrentUser, m_cKEY_Display, "MonitorHeight")
            RegistryFunctions.DelRegValue(Registry.CurrentUser, m_cKEY_Display, "MonitorWidth")
            ' Cleared once the values are deleted, so a later RegWriteAll does not delete them
            ' again.
            m_bMonitorDelete = False
        End If
        If MonitorHeight <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "MonitorHeight", DefaultMonitorHeight) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_Display, "MonitorHeight", MonitorHeight, RegistryValueKind.DWord)
        If MonitorWidth <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "MonitorWidth", DefaultMonitorWidth) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_Display, "MonitorWidth", MonitorWidth, RegistryValueKind.DWord)
        If ScrollDelay <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "ScrollDelay", m_cDFLT_ScrollDelay) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_Display, "ScrollDelay", ScrollDelay, RegistryValueKind.DWord)
        ' CInt(True) is -1, so Math.Abs makes True 1 while False stays 0.
        If Math.Abs(CInt(HyperlinkBase)) <> m_ro.ReadBoolRegValue(Registry.CurrentUser, m_cKEY_Settings, "HyperlinkBase", m_cDFLT_HyperlinkBase) Then m_ro.WriteBoolRegValue(Registry.CurrentUser, m_cKEY_Settings, "HyperlinkBase", HyperlinkBase)
        If Math.Abs(CInt(MouseWheelScroll)) <> m_ro.ReadBoolRegValue(Registry.CurrentUser, m_cKEY_Display, "MouseWheelScroll", m_cDFLT_MouseWheelScroll) Then m_ro.WriteBoolRegValue(Registry.CurrentUser, m_cKEY_Display, "MouseWheelScroll", MouseWheelScroll)
        ' "Rings" is the default, so it is never written while nothing is stored.
        If RingShapeType <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Settings, "RingShapeType", m_cDFLT_RingShapeType) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_Settings, "RingShapeType", RingShapeType, RegistryValueKind.String)
        If ProcessingSpatialReference <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Geoprocessing, "ProcessingSpatialReference", m_cDFLT_ProcessingSpatialReference) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_Geoprocessing, "ProcessingSpatialReference", ProcessingSpatialReference, RegistryValueKind.DWord)
        If Math.Abs(CInt(SimplifyShapesDuringProcessing)) <> m_ro.ReadBoolRegValue(Registry.CurrentUser, m_cKEY_Geoprocessing, "SimplifyShapesDuringProcessing", m_cDFLT_SimplifyShapesDuringProcessing) Then m_ro.WriteBoolRegValue(Registry.CurrentUser, m_cKEY_Geoprocessing, "SimplifyShapesDuringProcessing", SimplifyShapesDuringProcessing)
        ' The only write under HKEY_LOCAL_MACHINE.
        If Math.Abs(CInt(TimeoutWarning)) <> m_ro.ReadBoolRegValue(Registry.LocalMachine, m_cKEY_Machine, "TimeoutWarning", m_cDFLT_TimeoutWarning) Then m_ro.WriteBoolRegValue(Registry.LocalMachine, m_cKEY_Machine, "TimeoutWarning", TimeoutWarning)
    End Sub

    ''' <summary>
    ''' Restores all defaults in one batch but leaves m_bMonitorDelete as it is, so a pending delete
    ''' survives until RegWriteAll or RegReadAll.
    ''' </summary>
    Public Sub SetDefaults()
        m_bSuspendEvents = True
        MonitorHeight = DefaultMonitorHeight
        MonitorWidth = DefaultMonitorWidth
        ScrollDelay = m_cDFLT_ScrollDelay
        HyperlinkBase = m_cDFLT_HyperlinkBase
        MouseWheelScroll = m_cDFLT_MouseWheelScroll
        RingShapeType = m_cDFLT_RingShapeType
        ProcessingSpatialReference = m_cDFLT_ProcessingSpatialReference
        SimplifyShapesDuringProcessing = m_cDFLT_SimplifyShapesDuringProcessing
        TimeoutWarning = m_cDFLT_TimeoutWarning
        RaiseFlaggedEvents()
    End Sub

End Class
