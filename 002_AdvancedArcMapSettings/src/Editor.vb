' Holds a set of editor and database-engine settings in memory, loads them from the registry,
' writes changed ones back, and reports edits through three events. Each property setter does
' nothing when the value is unchanged; otherwise it stores the value, sets one or more pending
' flags, and raises the flagged events right away unless events are suspended. RegReadAll and
' SetDefaults suspend events, assign every property, then call RaiseFlaggedEvents once, so
' listeners see at most one of each event per batch. RegWriteAll is separate: it compares each
' property with its stored registry value and writes only those that differ.
Imports Microsoft.Win32

Friend Class Editor

    ''' <summary>
    ''' Raised for any edit that changed a value, whatever else the edit requires.
    ''' </summary>
    Public Event PropertyChanged()
    ''' <summary>
    ''' Raised only for edits to EmptyStringIsNull, WarnOnSubtypeChange,
    ''' InitDefaultsOnSubtypeChange, ZControlWidth and MaxLocksPerFile.
    ''' </summary>
    Public Event ChangeRequiresArcMapRestart()
    ''' <summary>
    ''' Raised only when MaxLocksPerFile changes, because RegWriteAll stores that value under the
    ''' local-machine hive rather than the current user.
    ''' </summary>
    Public Event ChangeRequiresAdminPrivileges()


    ''' <summary>
    ''' When True, setters record flags but leave raising events to a later RaiseFlaggedEvents call,
    ''' which is also the only place this is reset to False.
    ''' </summary>
    Private m_bSuspendEvents As Boolean

    ''' <summary>
    ''' Pending flags collected by setters and cleared together by RaiseFlaggedEvents; a flag set by
    ''' one property stays set until the next raise, so a batch reports the union of all its
    ''' changes.
    ''' </summary>
    Private m_bPropertyChanged As Boolean
    Private m_bChangeRequiresArcMapRestart As Boolean
    Private m_bChangeRequiresAdminPrivileges As Boolean

    ''' <summary>
    ''' Registry helper created in the constructor and used for every read and write.
    ''' </summary>
    Private m_ro As RegistryFunctions

    Private m_bEmptyStringIsNull As Boolean
    Private m_bWarnOnSubtypeChange As Boolean
    Private m_bInitDefaultsOnSubtypeChange As Boolean
    Private m_bShowFollowWarning As Boolean
    Private m_bCreateFeatUsingTemplts As Boolean
    Private m_lVertexSearchFactor As Integer
    Private m_lMaxLocksPerFile As Integer
    Private m_lZControlWidth As Integer

    ''' <summary>
    ''' Defaults used by SetDefaults and passed as the fallback argument to registry reads, so both
    ''' paths agree on the same values.
    ''' </summary>
    Private Const m_cDFLT_EmptyStringIsNull As Boolean = True
    Private Const m_cDFLT_WarnOnSubtypeChange As Boolean = True
    Private Const m_cDFLT_InitDefaultsOnSubtypeChange As Boolean = True
    Private Const m_cDFLT_ShowFollowWarning As Boolean = True
    Private Const m_cDFLT_CreateFeatUsingTemplts As Boolean = True
    Private Const m_cDFLT_MaxLocksPerFile As Integer = 9500
    Private Const m_cDFLT_VertexSearchFactor As Integer = 5
    Private Const m_cDFLT_ZControlWidth As Integer = 100

    Public Property EmptyStringIsNull() As Boolean
        Get
            EmptyStringIsNull = m_bEmptyStringIsNull
        End Get
        Set(ByVal Value As Boolean)
            ' Skipping equal values keeps unchanged assignments, such as reloading the same
            ' registry value, from setting flags or raising events.
            If Not m_bEmptyStringIsNull = Value Then
                m_bEmptyStringIsNull = Value
                m_bPropertyChanged = True
                m_bChangeRequiresArcMapRestart = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property WarnOnSubtypeChange() As Boolean
        Get
            WarnOnSubtypeChange = m_bWarnOnSubtypeChange
        End Get
        Set(ByVal Value As Boolean)
            If Not m_bWarnOnSubtypeChange = Value Then
                m_bWarnOnSubtypeChange = Value
                m_bPropertyChanged = True
                m_bChangeRequiresArcMapRestart = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property InitDefaultsOnSubtypeChange() As Boolean
        Get
            InitDefaultsOnSubtypeChange = m_bInitDefaultsOnSubtypeChange
        End Get
        Set(ByVal Value As Boolean)
            If Not m_bInitDefaultsOnSubtypeChange = Value Then
                m_bInitDefaultsOnSubtypeChange = Value
                m_bPropertyChanged = True
                m_bChangeRequiresArcMapRestart = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property VertexSearchFactor() As Integer
        Get
            VertexSearchFactor = m_lVertexSearchFactor
        End Get
        Set(ByVal Value As Integer)
            ' VertexSearchFactor, ShowFollowWarning and CreateFeatUsingTemplts only set the
            ' general change flag, so editing them raises PropertyChanged alone.
            If Not m_lVertexSearchFactor = Value Then
                m_lVertexSearchFactor = Value
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property ZControlWidth() As Integer
        Get
            ZControlWidth = m_lZControlWidth
        End Get
        Set(ByVal Value As Integer)
            If Not m_lZControlWidth = Value Then
                m_lZControlWidth = Value
                m_bPropertyChanged = True
                m_bChangeRequiresArcMapRestart = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property MaxLocksPerFile() As Integer
        Get
            MaxLocksPerFile = m_lMaxLocksPerFile
        End Get
        Set(ByVal Value As Integer)
            If Not m_lMaxLocksPerFile = Value Then
                m_lMaxLocksPerFile = Value
                m_bPropertyChanged = True
                m_bChangeRequiresArcMapRestart = True
                ' The only setter that sets the admin flag, matching the local-machine write in
                ' RegWriteAll.
                m_bChangeRequiresAdminPrivileges = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property ShowFollowWarning() As Boolean
        Get
            ShowFollowWarning = m_bShowFollowWarning
        End Get
        Set(ByVal Value As Boolean)
            If Not m_bShowFollowWarning = Value Then
                m_bShowFollowWarning = Value
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property CreateFeatUsingTemplts() As Boolean
        Get
            CreateFeatUsingTemplts = m_bCreateFeatUsingTemplts
        End Get
        Set(ByVal Value As Boolean)
            If Not m_bCreateFeatUsingTemplts = Value Then
                m_bCreateFeatUsingTemplts = Value
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()
        m_ro = New RegistryFunctions
        ' Set right after construction so the option is in place before any read or write goes
        ' through the helper.
        m_ro.RaiseWriteError = True
    End Sub


    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        m_ro = Nothing
    End Sub


    ''' <summary>
    ''' Raises each flagged event once, in a fixed order, then clears all flags and ends any
    ''' suspension. For example, after a batch that changed ShowFollowWarning and MaxLocksPerFile,
    ''' listeners get PropertyChanged, ChangeRequiresArcMapRestart and
    ''' ChangeRequiresAdminPrivileges, each once.
    ''' </summary>
    Private Sub RaiseFlaggedEvents()
        If m_bPropertyChanged Then
            RaiseEvent PropertyChanged()
        End If
        If m_bChangeRequiresArcMapRestart Then
            RaiseEvent ChangeRequiresArcMapRestart()
        End If
        If m_bChangeRequiresAdminPrivileges Then
            RaiseEvent ChangeRequiresAdminPrivileges()
        End If
        ' Flags are cleared only after raising, so a handler that reads them would still see them
        ' set, and a handler that assigns a property during the event has its new flags wiped
        ' here.
        m_bPropertyChanged = False
        m_bChangeRequiresArcMapRestart = False
        m_bChangeRequiresAdminPrivileges = False
        m_bSuspendEvents = False
    End Sub
    ''' <summary>
    ''' Loads every setting through the property setters with events suspended, so only real
    ''' differences set flags. On the first call after construction each field still holds False or
    ''' 0, so reading MaxLocksPerFile as 9500, for example, sets all three flags and raises all
    ''' three events once.
    ''' </summary>
    Public Sub RegReadAll()
        m_bSuspendEvents = True
        ' CBool and CInt convert whatever object the helper returns; a stored value that cannot
        ' convert throws here and leaves events suspended with the flags set so far.
        EmptyStringIsNull = CBool(m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "EmptyStringIsNull", m_cDFLT_EmptyStringIsNull))
        WarnOnSubtypeChange = CBool(m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "WarnOnSubtypeChange", m_cDFLT_WarnOnSubtypeChange))
        InitDefaultsOnSubtypeChange = CBool(m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "InitDefaultsOnSubtypeChange", m_cDFLT_InitDefaultsOnSubtypeChange))
        ShowFollowWarning = CBool(m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation", "ShowFollowWarning", m_cDFLT_ShowFollowWarning))
        CreateFeatUsingTemplts = CBool(m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "UseTemplates", m_cDFLT_CreateFeatUsingTemplts))
        ' The only setting kept under the local-machine hive, outside the application's own key.
        MaxLocksPerFile = CInt(m_ro.ReadRegValue(Registry.LocalMachine, "Software\Microsoft\Jet\4.0\Engines\Jet 4.0", "MaxLocksPerFile", m_cDFLT_MaxLocksPerFile))
        VertexSearchFactor = CInt(m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "VertexSearchFactor", m_cDFLT_VertexSearchFactor))
        ZControlWidth = CInt(m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "ZControl Width", m_cDFLT_ZControlWidth))
        RaiseFlaggedEvents()
    End Sub

    ''' <summary>
    ''' Writes back only settings whose current value differs from what the registry holds, so
    ''' unchanged values are never rewritten. Events and flags are left untouched.
    ''' </summary>
    Public Sub RegWriteAll()
        ' CInt(True) is -1 in Visual Basic, so Math.Abs maps True to 1 and False to 0 before
        ' comparing. The written value, CBool(1) or CBool(0), is the same Boolean as the property.
        If Math.Abs(CInt(EmptyStringIsNull)) <> Math.Abs(m_ro.ReadBoolRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "EmptyStringIsNull", True)) Then
            m_ro.WriteBoolRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "EmptyStringIsNull", CBool(Math.Abs(CInt(EmptyStringIsNull))))
        End If
        If Math.Abs(CInt(WarnOnSubtypeChange)) <> Math.Abs(m_ro.ReadBoolRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "WarnOnSubtypeChange", True)) Then
            m_ro.WriteBoolRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "WarnOnSubtypeChange", CBool(Math.Abs(CInt(WarnOnSubtypeChange))))
        End If
        If Math.Abs(CInt(InitDefaultsOnSubtypeChange)) <> Math.Abs(m_ro.ReadBoolRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "InitDefaultsOnSubtypeChange", True)) Then
            m_ro.WriteBoolRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "InitDefaultsOnSubtypeChange", CBool(Math.Abs(CInt(InitDefaultsOnSubtypeChange))))
        End If
        If Math.Abs(CInt(ShowFollowWarning)) <> Math.Abs(m_ro.ReadBoolRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation", "ShowFollowWarning", True)) Then
            m_ro.WriteBoolRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation", "ShowFollowWarning", CBool(Math.Abs(CInt(ShowFollowWarning))))
        End If
        If Math.Abs(CInt(CreateFeatUsingTemplts)) <> Math.Abs(m_ro.ReadBoolRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "UseTemplates", True)) Then
            m_ro.WriteBoolRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "UseTemplates", CBool(Math.Abs(CInt(CreateFeatUsingTemplts))))
        End If
        ' Integer settings are compared directly with the stored value, using the same default
        ' constant as the fallback, and written as DWORD values.
        If MaxLocksPerFile <> m_ro.ReadRegValue(Registry.LocalMachine, "Software\Microsoft\Jet\4.0\Engines\Jet 4.0", "MaxLocksPerFile", m_cDFLT_MaxLocksPerFile) Then
            m_ro.WriteRegValue(Registry.LocalMachine, "Software\Microsoft\Jet\4.0\Engines\Jet 4.0", "MaxLocksPerFile", MaxLocksPerFile, Microsoft.Win32.RegistryValueKind.DWord)
        End If
        If VertexSearchFactor <> m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "VertexSearchFactor", m_cDFLT_VertexSearchFactor) Then
            m_ro.WriteRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "VertexSearchFactor", VertexSearchFactor, Microsoft.Win32.RegistryValueKind.DWord)
        End If
        If ZControlWidth <> m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "ZControl Width", m_cDFLT_ZControlWidth) Then
            m_ro.WriteRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia", "ZControl Width", ZControlWidth, Microsoft.Win32.RegistryValueKind.DWord)
        End If
    End Sub

    ''' <summary>
    ''' Restores every setting to its default constant in memory only, firing one batch of events
    ''' for whatever actually changed; call RegWriteAll afterwards to persist the result.
    ''' </summary>
    Public Sub SetDefaults()
        m_bSuspendEvents = True
        EmptyStringIsNull = m_cDFLT_EmptyStringIsNull
        WarnOnSubtypeChange = m_cDFLT_WarnOnSubtypeChange
        InitDefaultsOnSubtypeChange = m_cDFLT_InitDefaultsOnSubtypeChange
        ShowFollowWarning = m_cDFLT_ShowFollowWarning
        CreateFeatUsingTemplts = m_cDFLT_CreateFeatUsingTemplts
        VertexSearchFactor = m_cDFLT_VertexSearchFactor
        ZControlWidth = m_cDFLT_ZControlWidth
        ' MaxLocksPerFile is assigned last, but the order does not matter because events are
        ' suspended until RaiseFlaggedEvents runs.
        MaxLocksPerFile = m_cDFLT_MaxLocksPerFile
        RaiseFlaggedEvents()
    End Sub

End Class
