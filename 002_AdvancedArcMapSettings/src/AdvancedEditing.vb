Option Strict Off
Option Explicit On

Imports Microsoft.Win32

''' <summary>
''' The advanced editing options: the default COGO attribute field names, the COGO and dirty-area
''' switches, and two sizes. Mirrors them to the current user's registry and reports changes
''' through two events.
''' </summary>
Friend Class AdvancedEditing

    ''' <summary>
    ''' Raised by RaiseFlaggedEvents only after a property value really changed; setting a property
    ''' to the value it already holds raises nothing, and inside RegReadAll or SetDefaults it comes
    ''' once for the whole batch.
    ''' </summary>
    Public Event PropertyChanged()
    ''' <summary>
    ''' Only ShowDirtyAreas and TopologyControlWidth set the flag behind this event, and it is
    ''' always raised together with PropertyChanged.
    ''' </summary>
    Public Event ChangeRequiresArcMapRestart()

    ''' <summary>
    ''' True while RegReadAll or SetDefaults assigns many properties, so the setters only record
    ''' flags and the events come once at the end; RaiseFlaggedEvents always sets it back to False.
    ''' </summary>
    Private m_bSuspendEvents As Boolean
    ''' <summary>
    ''' Pending-event flags: the setters set them and only RaiseFlaggedEvents clears them, so the
    ''' restart flag is never set without this one.
    ''' </summary>
    Private m_bPropertyChanged As Boolean
    Private m_bChangeRequiresArcMapRestart As Boolean

    ''' <summary>
    ''' Created in New; every registry read and write in the class goes through this one instance.
    ''' </summary>
    Private m_ro As RegistryFunctions

    Private Const m_cKEY_COGO As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Editor\COGO"
    ''' <summary>
    ''' PRODUCT_VERSION is joined straight onto "Desktop" with no separator, so "10.0" gives a
    ''' segment named Desktop10.0 in both keys.
    ''' </summary>
    Private Const m_cKEY_Garcia As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Garcia"

    ''' <summary>
    ''' The COGO field names in TabEnumAdvancedEditing order: Angle, Distance, Radius, Delta,
    ''' Tangent, ArcLength and Side. The registry value names are the same words.
    ''' </summary>
    Private ReadOnly m_cCOGONames() As String = {"Angle", "Distance", "Radius", "Delta", "Tangent", "ArcLength", "Side"}
    ''' <summary>
    ''' Parallel to m_cCOGONames: entry i is the default for value name i, so the Angle field
    ''' defaults to DIRECTION, not ANGLE.
    ''' </summary>
    Private ReadOnly m_cDFLT_COGO() As String = {"DIRECTION", "DISTANCE", "RADIUS", "DELTA", "TANGENT", "ARCLENGTH", "SIDE"}
    ''' <summary>
    ''' Seven slots, 0 through 6, that start as Nothing; VB string comparison treats Nothing as
    ''' equal to "", so an empty name assigned to a fresh slot does not count as a change.
    ''' </summary>
    Private m_sCOGO(6) As String

    Private m_bClearCOGOAttributes As Boolean
    Private Const m_cDFLT_ClearCOGOAttributes As Boolean = False
    Private m_bShowDirtyAreas As Boolean
    Private Const m_cDFLT_ShowDirtyAreas As Boolean = False
    Private m_lPointErrorZoomFactor As Integer
    Private Const m_cDFLT_PointErrorZoomFactor As Integer = 200
    Private m_lTopologyControlWidth As Integer
    Private Const m_cDFLT_TopologyControlWidth As Integer = 100

    ''' <summary>
    ''' Sets one COGO field name; the names take effect without a restart.
    ''' </summary>
    Private Sub SetCOGO(ByVal Index As Integer, ByVal Value As String)
        ' Index must lie in 0..6, or the array access throws IndexOutOfRangeException.
        If m_sCOGO(Index) <> Value Then
            m_sCOGO(Index) = Value
            m_bPropertyChanged = True
            ' The flag is set before the suspension check, so a change made during a batch is
            ' still reported when the batch ends.
            If Not m_bSuspendEvents Then RaiseFlaggedEvents()
        End If
    End Sub

    Public Property Angle() As String
        Get
            Angle = m_sCOGO(0)
        End Get
        Set(ByVal Value As String)
            SetCOGO(0, Value)
        End Set
    End Property

    Public Property Distance() As String
        Get
            Distance = m_sCOGO(1)
        End Get
        Set(ByVal Value As String)
            SetCOGO(1, Value)
        End Set
    End Property

    Public Property Radius() As String
        Get
            Radius = m_sCOGO(2)
        End Get
        Set(ByVal Value As String)
            SetCOGO(2, Value)
        End Set
    End Property

    Public Property Delta() As String
        Get
            Delta = m_sCOGO(3)
        End Get
        Set(ByVal Value As String)
            SetCOGO(3, Value)
        End Set
    End Property

    Public Property Tangent() As String
        Get
            Tangent = m_sCOGO(4)
        End Get
        Set(ByVal Value As String)
            SetCOGO(4, Value)
        End Set
    End Property

    Public Property ArcLength() As String
        Get
            ArcLength = m_sCOGO(5)
        End Get
        Set(ByVal Value As String)
            SetCOGO(5, Value)
        End Set
    End Property

    Public Property Side() As String
        Get
            Side = m_sCOGO(6)
        End Get
        Set(ByVal Value As String)
            SetCOGO(6, Value)
        End Set
    End Property

    Public Property ClearCOGOAttributes() As Boolean
        Get
            ClearCOGOAttributes = m_bClearCOGOAttributes
        End Get
        Set(ByVal Value As Boolean)
            If m_bClearCOGOAttributes <> Value Then
                m_bClearCOGOAttributes = Value
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property ShowDirtyAreas() As Boolean
        Get
            ShowDirtyAreas = m_bShowDirtyAreas
        End Get
        Set(ByVal Value As Boolean)
            If m_bShowDirtyAreas <> Value Then
                m_bShowDirtyAreas = Value
                m_bPropertyChanged = True
                ' One of the two settings that also flag a restart.
                m_bChangeRequiresArcMapRestart = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property PointErrorZoomFactor() As Integer
        Get
            PointErrorZoomFactor = m_lPointErrorZoomFactor
        End Get
        Set(ByVal Value As Integer)
            If m_lPointErrorZoomFactor <> Value Then
                m_lPointErrorZoomFactor = Value
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property TopologyControlWidth() As Integer
        Get
            TopologyControlWidth = m_lTopologyControlWidth
        End Get
        Set(ByVal Value As Integer)
            If m_lTopologyControlWidth <> Value Then
                m_lTopologyControlWidth = Value
                m_bPropertyChanged = True
                ' The field starts at 0 and the default is 100, so the first RegReadAll on a new
                ' instance with nothing stored moves it to 100 and raises
                ' ChangeRequiresArcMapRestart as well as PropertyChanged.
                m_bChangeRequiresArcMapRestart = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        m_ro = New RegistryFunctions
        ' Set here, before RegReadAll or RegWriteAll first use m_ro.
        m_ro.RaiseWriteError = True
    End Sub

    ''' <summary>
    ''' Raises each flagged event once, then clears the flags and ends any suspension.
    ''' </summary>
    Private Sub RaiseFlaggedEvents()
        If m_bPropertyChanged Then RaiseEvent PropertyChanged()
        ' PropertyChanged always comes first, then the restart event.
        If m_bChangeRequiresArcMapRestart Then RaiseEvent ChangeRequiresArcMapRestart()
        m_bPropertyChanged = False
        m_bChangeRequiresArcMapRestart = False
        ' Clearing the suspension here means the batch methods never reset it themselves, and any
        ' later single assignment raises its events at once.
        m_bSuspendEvents = False
    End Sub

    ''' <summary>
    ''' Loads every setting from HKEY_CURRENT_USER through the property setters with events
    ''' suspended, so each value that differs sets its flags and listeners get at most one of each
    ''' event at the end.
    ''' </summary>
    Public Sub RegReadAll()
        Dim i As Integer
        m_bSuspendEvents = True
        For i = 0 To 6
            SetCOGO(i, m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_COGO, m_cCOGONames(i), m_cDFLT_COGO(i)))
        Next i
        ' Under Option Strict Off, CBool and CInt convert the stored value at run time; text that
        ' is neither a number nor True/False throws InvalidCastException before RaiseFlaggedEvents
        ' is reached, which leaves the suspension and any pending flags in place.
        ClearCOGOAttributes = CBool(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_COGO, "ClearCOGOAttributes", m_cDFLT_ClearCOGOAttributes))
        ShowDirtyAreas = CBool(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Garcia, "ShowDirtyAreas", m_cDFLT_ShowDirtyAreas))
        PointErrorZoomFactor = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Garcia, "PointErrorZoomFactor", m_cDFLT_PointErrorZoomFactor))
        ' The value name contains a space; RegWriteAll uses the same spelling, and the two must
        ' keep matching.
        TopologyControlWidth = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Garcia, "TopologyControl Width", m_cDFLT_TopologyControlWidth))
        RaiseFlaggedEvents()
    End Sub

    ''' <summary>
    ''' Writes only the values that differ from what the registry returns, the default standing in
    ''' for an absent value.
    ''' </summary>
    Public Sub RegWriteAll()
        Dim i As Integer
        ' Raises no events and leaves the flags alone; because an absent value compares as its
        ' default, a setting still at its default is never written, so no registry entry is
        ' created for it.
        For i = 0 To 6
            If m_sCOGO(i) <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_COGO, m_cCOGONames(i), m_cDFLT_COGO(i)) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_COGO, m_cCOGONames(i), m_sCOGO(i), RegistryValueKind.String)
        Next i
        ' In VB CInt(True) is -1, so Math.Abs turns True into 1 and False into 0 before the
        ' comparison.
        If Math.Abs(CInt(ClearCOGOAttributes)) <> m_ro.ReadBoolRegValue(Registry.CurrentUser, m_cKEY_COGO, "ClearCOGOAttributes", m_cDFLT_ClearCOGOAttributes) Then m_ro.WriteBoolRegValue(Registry.CurrentUser, m_cKEY_COGO, "ClearCOGOAttributes", ClearCOGOAttributes)
        If Math.Abs(CInt(ShowDirtyAreas)) <> m_ro.ReadBoolRegValue(Registry.CurrentUser, m_cKEY_Garcia, "ShowDirtyAreas", m_cDFLT_ShowDirtyAreas) Then m_ro.WriteBoolRegValue(Registry.CurrentUser, m_cKEY_Garcia, "ShowDirtyAreas", ShowDirtyAreas)
        ' The sizes are written as DWord values; the COGO names above are written as String.
        If PointErrorZoomFactor <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Garcia, "PointErrorZoomFactor", m_cDFLT_PointErrorZoomFactor) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_Garcia, "PointErrorZoomFactor", PointErrorZoomFactor, RegistryValueKind.DWord)
        If TopologyControlWidth <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Garcia, "TopologyControl Width", m_cDFLT_TopologyControlWidth) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_Garcia, "TopologyControl Width", TopologyControlWidth, RegistryValueKind.DWord)
    End Sub

    ''' <summary>
    ''' Restores every default through the setters in one batch, like RegReadAll, and leaves the
    ''' registry untouched until RegWriteAll runs.
    ''' </summary>
    Public Sub SetDefaults()
        Dim i As Integer
        m_bSuspendEvents = True
        For i = 0 To 6
            SetCOGO(i, m_cDFLT_COGO(i))
        Next i
        ClearCOGOAttributes = m_cDFLT_ClearCOGOAttributes
        ShowDirtyAreas = m_cDFLT_ShowDirtyAreas
        PointErrorZoomFactor = m_cDFLT_PointErrorZoomFactor
        TopologyControlWidth = m_cDFLT_TopologyControlWidth
        RaiseFlaggedEvents()
    End Sub

End Class
