Option Strict Off
Option Explicit On

Imports Microsoft.Win32

''' <summary>
''' The linear referencing options: the default route event field names, the decimal places of
''' identify and hatch labels (as indexes into NumberPrecisionStrings), and whether identify shows
''' route labels. Stored under the current user; changes are reported through two events.
''' </summary>
Friend Class LinearReferencing

    ''' <summary>
    ''' Raised by RaiseFlaggedEvents after a real value change; during RegReadAll or SetDefaults it
    ''' is raised once for the whole batch.
    ''' </summary>
    Public Event PropertyChanged()
    ''' <summary>
    ''' Only HatchDefaultPrecision sets the flag behind this event.
    ''' </summary>
    Public Event ChangeRequiresArcMapRestart()

    ''' <summary>
    ''' Suspends event raising during RegReadAll and SetDefaults; RaiseFlaggedEvents always ends the
    ''' suspension.
    ''' </summary>
    Private m_bSuspendEvents As Boolean
    Private m_bPropertyChanged As Boolean
    Private m_bChangeRequiresArcMapRestart As Boolean

    Private m_ro As RegistryFunctions

    ''' <summary>
    ''' Every value of this class is read and written under HKEY_CURRENT_USER in this one key; the
    ''' version is joined straight onto "Desktop", so "10.0" gives Desktop10.0.
    ''' </summary>
    Private Const m_cKEY As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\LinearReferencing"

    ''' <summary>
    ''' The field names in TabEnumLinearReferencing order; the registry value names are the
    ''' property names.
    ''' </summary>
    Private ReadOnly m_cFieldNames() As String = {"RouteField", "FromField", "ToField", "MField", "OffsetField", "XField", "YField"}
    ''' <summary>
    ''' Parallel to m_cFieldNames: entry i is the default for value name i.
    ''' </summary>
    Private ReadOnly m_cDFLT_Fields() As String = {"ROUTE_ID", "FROM_M", "TO_M", "MEASURE", "OFFSET", "X", "Y"}
    ''' <summary>
    ''' Slots 0..6 start as Nothing, which VB compares equal to "", so an empty stored name does not
    ''' count as a change on the first read.
    ''' </summary>
    Private m_sFields(6) As String

    Private m_lIdentifyDecimalPlaces As Integer
    Private Const m_cDFLT_IdentifyDecimalPlaces As Integer = 3
    Private m_lHatchDefaultPrecision As Integer
    Private Const m_cDFLT_HatchDefaultPrecision As Integer = 3
    Private m_bShowIdentifyRouteLabels As Boolean
    ''' <summary>
    ''' The default is True while the field starts False, so the first RegReadAll on a new instance
    ''' flags a change even when nothing is stored.
    ''' </summary>
    Private Const m_cDFLT_ShowIdentifyRouteLabels As Boolean = True

    Private Sub SetField(ByVal Index As Integer, ByVal Value As String)
        ' An Index outside 0..6 throws IndexOutOfRangeException.
        If m_sFields(Index) <> Value Then
            m_sFields(Index) = Value
            m_bPropertyChanged = True
            If Not m_bSuspendEvents Then RaiseFlaggedEvents()
        End If
    End Sub

    Public Property RouteField() As String
        Get
            RouteField = m_sFields(0)
        End Get
        Set(ByVal Value As String)
            SetField(0, Value)
        End Set
    End Property

    Public Property FromField() As String
        Get
            FromField = m_sFields(1)
        End Get
        Set(ByVal Value As String)
            SetField(1, Value)
        End Set
    End Property

    Public Property ToField() As String
        Get
            ToField = m_sFields(2)
        End Get
        Set(ByVal Value As String)
            SetField(2, Value)
        End Set
    End Property

    Public Property MField() As String
        Get
            MField = m_sFields(3)
        End Get
        Set(ByVal Value As String)
            SetField(3, Value)
        End Set
    End Property

    Public Property OffsetField() As String
        Get
            OffsetField = m_sFields(4)
        End Get
        Set(ByVal Value As String)
            SetField(4, Value)
        End Set
    End Property

    Public Property XField() As String
        Get
            XField = m_sFields(5)
        End Get
        Set(ByVal Value As String)
            SetField(5, Value)
        End Set
    End Property

    Public Property YField() As String
        Get
            YField = m_sFields(6)
        End Get
        Set(ByVal Value As String)
            SetField(6, Value)
        End Set
    End Property

    ''' <summary>
    ''' An index into NumberPrecisionStrings, which is also the number of decimal places.
    ''' </summary>
    Public Property IdentifyDecimalPlaces() As Integer
        Get
            IdentifyDecimalPlaces = m_lIdentifyDecimalPlaces
        End Get
        Set(ByVal Value As Integer)
            If m_lIdentifyDecimalPlaces <> Value Then
                m_lIdentifyDecimalPlaces = Value
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property HatchDefaultPrecision() As Integer
        Get
            HatchDefaultPrecision = m_lHatchDefaultPrecision
        End Get
        Set(ByVal Value As Integer)
            If m_lHatchDefaultPrecision <> Value Then
                m_lHatchDefaultPrecision = Value
                m_bPropertyChanged = True
                ' The only setting in this class that flags a restart.
                m_bChangeRequiresArcMapRestart = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Property ShowIdentifyRouteLabels() As Boolean
        Get
            ShowIdentifyRouteLabels = m_bShowIdentifyRouteLabels
        End Get
        Set(ByVal Value As Boolean)
            If m_bShowIdentifyRouteLabels <> Value Then
                m_bShowIdentifyRouteLabels = Value
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        m_ro = New RegistryFunctions
        ' Set before any registry method uses m_ro.
        m_ro.RaiseWriteError = True
    End Sub

    ''' <summary>
    ''' The precisions offered, item n + 1 showing n decimal places: "0", "0.0", "0.00" and so on.
    ''' </summary>
    Public Function NumberPrecisionStrings() As Collection
        Dim col As New Collection
        Dim i As Integer
        ' Nine items, for 0 through 8 decimal places; Collection is 1-based, so the default
        ' precision 3 matches "0.000", which is item 4. A new collection is built on each call.
        For i = 0 To 8
            ' For i = 2, New String("0"c, 2) gives "00" and the item is "0.00"; i = 0 gets no
            ' decimal point at all.
            col.Add(If(i = 0, "0", "0." & New String("0"c, i)))
        Next i
        Return col
    End Function

    Private Sub RaiseFlaggedEvents()
        If m_bPropertyChanged Then RaiseEvent PropertyChanged()
        If m_bChangeRequiresArcMapRestart Then RaiseEvent ChangeRequiresArcMapRestart()
        m_bPropertyChanged = False
        m_bChangeRequiresArcMapRestart = False
        ' Ends any suspension, so the next single assignment raises at once.
        m_bSuspendEvents = False
    End Sub

    ''' <summary>
    ''' Loads each setting through its setter with events suspended, then raises at most one of each
    ''' event for the whole batch.
    ''' </summary>
    Public Sub RegReadAll()
        Dim i As Integer
        m_bSuspendEvents = True
        For i = 0 To 6
            SetField(i, m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY, m_cFieldNames(i), m_cDFLT_Fields(i)))
        Next i
        ' CInt and CBool convert at run time; a stored value that cannot convert throws before
        ' RaiseFlaggedEvents, which leaves the suspension and the pending flags set.
        IdentifyDecimalPlaces = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY, "IdentifyDecimalPlaces", m_cDFLT_IdentifyDecimalPlaces))
        HatchDefaultPrecision = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY, "HatchDefaultPrecision", m_cDFLT_HatchDefaultPrecision))
        ShowIdentifyRouteLabels = CBool(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY, "ShowIdentifyRouteLabels", m_cDFLT_ShowIdentifyRouteLabels))
        RaiseFlaggedEvents()
    End Sub

    Public Sub RegWriteAll()
        Dim i As Integer
        For i = 0 To 6
            ' An absent value compares as its default, so a field name still at its default
            ' creates no registry entry; nothing here raises events.
            If m_sFields(i) <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY, m_cFieldNames(i), m_cDFLT_Fields(i)) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY, m_cFieldNames(i), m_sFields(i), RegistryValueKind.String)
        Next i
        If IdentifyDecimalPlaces <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY, "IdentifyDecimalPlaces", m_cDFLT_IdentifyDecimalPlaces) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY, "IdentifyDecimalPlaces", IdentifyDecimalPlaces, RegistryValueKind.DWord)
        If HatchDefaultPrecision <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY, "HatchDefaultPrecision", m_cDFLT_HatchDefaultPrecision) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY, "HatchDefaultPrecision", HatchDefaultPrecision, RegistryValueKind.DWord)
        ' CInt(True) is -1, so Math.Abs makes True 1 while False stays 0.
        If Math.Abs(CInt(ShowIdentifyRouteLabels)) <> m_ro.ReadBoolRegValue(Registry.CurrentUser, m_cKEY, "ShowIdentifyRouteLabels", m_cDFLT_ShowIdentifyRouteLabels) Then m_ro.WriteBoolRegValue(Registry.CurrentUser, m_cKEY, "ShowIdentifyRouteLabels", ShowIdentifyRouteLabels)
    End Sub

    ''' <summary>
    ''' Restores all defaults in one batch; the registry is untouched until RegWriteAll runs.
    ''' </summary>
    Public Sub SetDefaults()
        Dim i As Integer
        m_bSuspendEvents = True
        For i = 0 To 6
            SetField(i, m_cDFLT_Fields(i))
        Next i
        IdentifyDecimalPlaces = m_cDFLT_IdentifyDecimalPlaces
        HatchDefaultPrecision = m_cDFLT_HatchDefaultPrecision
        ShowIdentifyRouteLabels = m_cDFLT_ShowIdentifyRouteLabels
        RaiseFlaggedEvents()
    End Sub

End Class
