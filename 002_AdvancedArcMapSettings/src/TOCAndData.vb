Option Strict Off
Option Explicit On

Imports Microsoft.Win32

''' <summary>
''' The table of contents and data options: legend patch size and shapes, spatial reference
''' checks, label and image limits, and drawing errors. Stored under the current user; changes are
''' reported through two events.
''' </summary>
Friend Class TOCAndData

    ''' <summary>
    ''' Raised after any property takes a new value; during RegReadAll and SetDefaults it is raised
    ''' at most once, at the end.
    ''' </summary>
    Public Event PropertyChanged()
    ''' <summary>
    ''' Raised only when one of the properties that pass True to Flag changes: PatchWidth,
    ''' PatchHeight, LinePatch, AreaPatch, MaxNumCachedImages and SuppressDrawingErrors.
    ''' </summary>
    Public Event ChangeRequiresArcMapRestart()

    ''' <summary>
    ''' Set by RegReadAll and SetDefaults so that the setters only record changes;
    ''' RaiseFlaggedEvents clears it again.
    ''' </summary>
    Private m_bSuspendEvents As Boolean
    ''' <summary>
    ''' Pending-event flags that build up while events are suspended. They are reset to False each
    ''' time RaiseFlaggedEvents runs.
    ''' </summary>
    Private m_bPropertyChanged As Boolean
    Private m_bChangeRequiresArcMapRestart As Boolean

    Private m_ro As RegistryFunctions

    ''' <summary>
    ''' The three registry paths share the prefix and product version. Each setting is read and
    ''' written under the same key in RegReadAll and RegWriteAll, so moving a setting means changing
    ''' both lines.
    ''' </summary>
    Private Const m_cKEY_TOC As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\TOC"
    Private Const m_cKEY_Settings As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"
    Private Const m_cKEY_Display As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display"

    ''' <summary>
    ''' Each field is paired with its default. RegReadAll uses the default when the registry has no
    ''' value, RegWriteAll uses it for the comparison, and SetDefaults assigns it.
    ''' </summary>
    Private m_lPatchWidth As Integer
    Private Const m_cDFLT_PatchWidth As Integer = 16
    Private m_lPatchHeight As Integer
    Private Const m_cDFLT_PatchHeight As Integer = 12
    Private m_sLinePatch As String
    Private Const m_cDFLT_LinePatch As String = "Horizontal Line"
    Private m_sAreaPatch As String
    Private Const m_cDFLT_AreaPatch As String = "Rectangle"
    Private m_lMaxNumOverflowLabels As Integer
    Private Const m_cDFLT_MaxNumOverflowLabels As Integer = 1000
    Private m_lMaxNumCachedImages As Integer
    Private Const m_cDFLT_MaxNumCachedImages As Integer = 100
    Private m_lMaximumLegendCount As Integer
    Private Const m_cDFLT_MaximumLegendCount As Integer = 100
    Private m_bSkipDatumCheck As Boolean
    Private Const m_cDFLT_SkipDatumCheck As Boolean = False
    Private m_bSkipUnknownSpatialRefWarning As Boolean
    Private Const m_cDFLT_SkipUnknownSpatialRefWarning As Boolean = False
    Private m_bWarnSpatialRefMismatch As Boolean
    Private Const m_cDFLT_WarnSpatialRefMismatch As Boolean = True
    Private m_bSuppressDrawingErrors As Boolean
    Private Const m_cDFLT_SuppressDrawingErrors As Boolean = False

    ''' <summary>
    ''' Records a change and, unless a bulk load is running, raises the events at once. A restart
    ''' flag that is set stays set until the next RaiseFlaggedEvents, even if a later change passes
    ''' False.
    ''' </summary>
    Private Sub Flag(ByVal bRestart As Boolean)
        m_bPropertyChanged = True
        If bRestart Then m_bChangeRequiresArcMapRestart = True
        If Not m_bSuspendEvents Then RaiseFlaggedEvents()
    End Sub

    ''' <summary>
    ''' Every setter assigns the field and calls Flag only when the value differs. Setting
    ''' PatchWidth to 16 twice raises the events once.
    ''' </summary>
    Public Property PatchWidth() As Integer
        Get
            PatchWidth = m_lPatchWidth
        End Get
        Set(ByVal Value As Integer)
            If m_lPatchWidth <> Value Then m_lPatchWidth = Value : Flag(True)
        End Set
    End Property

    Public Property PatchHeight() As Integer
        Get
            PatchHeight = m_lPatchHeight
        End Get
        Set(ByVal Value As Integer)
            If m_lPatchHeight <> Value Then m_lPatchHeight = Value : Flag(True)
        End Set
    End Property

    Public Property LinePatch() As String
        Get
            LinePatch = m_sLinePatch
        End Get
        Set(ByVal Value As String)
            If m_sLinePatch <> Value Then m_sLinePatch = Value : Flag(True)
        End Set
    End Property

    Public Property AreaPatch() As String
        Get
            AreaPatch = m_sAreaPatch
        End Get
        Set(ByVal Value As String)
            If m_sAreaPatch <> Value Then m_sAreaPatch = Value : Flag(True)
        End Set
    End Property

    ''' <summary>
    ''' Changes to this value, and to the other properties that pass False to Flag, raise only
    ''' PropertyChanged.
    ''' </summary>
    Public Property MaxNumOverflowLabels() As Integer
        Get
            MaxNumOverflowLabels = m_lMaxNumOverflowLabels
        End Get
        Set(ByVal Value As Integer)
            If m_lMaxNumOverflowLabels <> Value Then m_lMaxNumOverflowLabels = Value : Flag(False)
        End Set
    End Property

    Public Property MaxNumCachedImages() As Integer
        Get
            MaxNumCachedImages = m_lMaxNumCachedImages
        End Get
        Set(ByVal Value As Integer)
            If m_lMaxNumCachedImages <> Value Then m_lMaxNumCachedImages = Value : Flag(True)
        End Set
    End Property

    Public Property MaximumLegendCount() As Integer
        Get
            MaximumLegendCount = m_lMaximumLegendCount
        End Get
        Set(ByVal Value As Integer)
            If m_lMaximumLegendCount <> Value Then m_lMaximumLegendCount = Value : Flag(False)
        End Set
    End Property

    Public Property SkipDatumCheck() As Boolean
        Get
            SkipDatumCheck = m_bSkipDatumCheck
        End Get
        Set(ByVal Value As Boolean)
            If m_bSkipDatumCheck <> Value Then m_bSkipDatumCheck = Value : Flag(False)
        End Set
    End Property

    Public Property SkipUnknownSpatialRefWarning() As Boolean
        Get
            SkipUnknownSpatialRefWarning = m_bSkipUnknownSpatialRefWarning
        End Get
        Set(ByVal Value As Boolean)
            If m_bSkipUnknownSpatialRefWarning <> Value Then m_bSkipUnknownSpatialRefWarning = Value : Flag(False)
        End Set
    End Property

    Public Property WarnSpatialRefMismatch() As Boolean
        Get
            WarnSpatialRefMismatch = m_bWarnSpatialRefMismatch
        End Get
        Set(ByVal Value As Boolean)
            If m_bWarnSpatialRefMismatch <> Value Then m_bWarnSpatialRefMismatch = Value : Flag(False)
        End Set
    End Property

    Public Property SuppressDrawingErrors() As Boolean
        Get
            SuppressDrawingErrors = m_bSuppressDrawingErrors
        End Get
        Set(ByVal Value As Boolean)
            If m_bSuppressDrawingErrors <> Value Then m_bSuppressDrawingErrors = Value : Flag(True)
        End Set
    End Property

    ''' <summary>
    ''' The legend patch shapes offered for lines; the name is what is stored.
    ''' </summary>
    Public Function LinePatches() As Collection
        Dim col As New Collection
        col.Add("Horizontal Line")
        col.Add("Zigzag")
        col.Add("Curve")
        col.Add("Trail")
        Return col
    End Function

    ''' <summary>
    ''' The area shapes, whose first item equals the default area patch. The item text is the value
    ''' assigned to AreaPatch.
    ''' </summary>
    Public Function AreaPatches() As Collection
        Dim col As New Collection
        col.Add("Rectangle")
        col.Add("Rounded Rectangle")
        col.Add("Circle")
        col.Add("Natural Area")
        Return col
    End Function

    Public Sub New()
        MyBase.New()
        ' With RaiseWriteError set, a failed registry write in RegWriteAll throws a
        ' SecurityException instead of being silently ignored.
        m_ro = New RegistryFunctions
        m_ro.RaiseWriteError = True
    End Sub

    ''' <summary>
    ''' Raises PropertyChanged before ChangeRequiresArcMapRestart. It then clears both flags and
    ''' ends any suspension begun by RegReadAll or SetDefaults.
    ''' </summary>
    Private Sub RaiseFlaggedEvents()
        If m_bPropertyChanged Then RaiseEvent PropertyChanged()
        If m_bChangeRequiresArcMapRestart Then RaiseEvent ChangeRequiresArcMapRestart()
        m_bPropertyChanged = False
        m_bChangeRequiresArcMapRestart = False
        m_bSuspendEvents = False
    End Sub

    ''' <summary>
    ''' Loads every setting through the property setters while events are suspended, so callers get
    ''' one notification for the whole load. On the first call after construction, the fields still
    ''' hold 0, Nothing and False. Any stored or default value that differs from these, such as a
    ''' PatchWidth of 16, therefore raises both events.
    ''' </summary>
    Public Sub RegReadAll()
        m_bSuspendEvents = True
        ' A missing key or value returns the default constant. CInt, CStr and CBool then convert
        ' whatever type the registry returned.
        PatchWidth = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_TOC, "PatchWidth", m_cDFLT_PatchWidth))
        PatchHeight = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_TOC, "PatchHeight", m_cDFLT_PatchHeight))
        LinePatch = CStr(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_TOC, "LinePatch", m_cDFLT_LinePatch))
        AreaPatch = CStr(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_TOC, "AreaPatch", m_cDFLT_AreaPatch))
        ' These three checks are stored under the Settings key, not under TOC.
        SkipDatumCheck = CBool(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Settings, "SkipDatumCheck", m_cDFLT_SkipDatumCheck))
        SkipUnknownSpatialRefWarning = CBool(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Settings, "SkipUnknownSpatialRefWarning", m_cDFLT_SkipUnknownSpatialRefWarning))
        WarnSpatialRefMismatch = CBool(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Settings, "WarnSpatialRefMismatch", m_cDFLT_WarnSpatialRefMismatch))
        MaxNumOverflowLabels = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Settings, "MaxNumOverflowLabels", m_cDFLT_MaxNumOverflowLabels))
        ' MaxNumCachedImages and SuppressDrawingErrors are read from the Display key.
        MaxNumCachedImages = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "MaxNumCachedImages", m_cDFLT_MaxNumCachedImages))
        MaximumLegendCount = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_TOC, "MaximumLegendCount", m_cDFLT_MaximumLegendCount))
        SuppressDrawingErrors = CBool(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "SuppressDrawingErrors", m_cDFLT_SuppressDrawingErrors))
        RaiseFlaggedEvents()
    End Sub

    ''' <summary>
    ''' Writes a value only when it differs from what the registry holds, or from the default when
    ''' nothing is stored. A setting still at its default with no stored value is therefore never
    ''' written. The first failing write throws and ends the method, and any earlier writes stay in
    ''' place. No events are raised here.
    ''' </summary>
    Public Sub RegWriteAll()
        ' With Option Strict Off, the property is compared late-bound against the Object returned
        ' by ReadRegValue. A stored PatchWidth of 16 against a current 20 leads to a DWord write
        ' of 20.
        If PatchWidth <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_TOC, "PatchWidth", m_cDFLT_PatchWidth) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_TOC, "PatchWidth", PatchWidth, RegistryValueKind.DWord)
        If PatchHeight <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_TOC, "PatchHeight", m_cDFLT_PatchHeight) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_TOC, "PatchHeight", PatchHeight, RegistryValueKind.DWord)
        If LinePatch <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_TOC, "LinePatch", m_cDFLT_LinePatch) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_TOC, "LinePatch", LinePatch, RegistryValueKind.String)
        If AreaPatch <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_TOC, "AreaPatch", m_cDFLT_AreaPatch) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_TOC, "AreaPatch", AreaPatch, RegistryValueKind.String)
        ' CInt(True) is -1 in Visual Basic, so Math.Abs turns the Boolean into 1 or 0. That
        ' matches the 0 or 1 from ReadBoolRegValue: True against a stored 1 gives 1 = 1, and no
        ' write.
        If Math.Abs(CInt(SkipDatumCheck)) <> m_ro.ReadBoolRegValue(Registry.CurrentUser, m_cKEY_Settings, "SkipDatumCheck", m_cDFLT_SkipDatumCheck) Then m_ro.WriteBoolRegValue(Registry.CurrentUser, m_cKEY_Settings, "SkipDatumCheck", SkipDatumCheck)
        If Math.Abs(CInt(SkipUnknownSpatialRefWarning)) <> m_ro.ReadBoolRegValue(Registry.CurrentUser, m_cKEY_Settings, "SkipUnknownSpatialRefWarning", m_cDFLT_SkipUnknownSpatialRefWarning) Then m_ro.WriteBoolRegValue(Registry.CurrentUser, m_cKEY_Settings, "SkipUnknownSpatialRefWarning", SkipUnknownSpatialRefWarning)
        If Math.Abs(CInt(WarnSpatialRefMismatch)) <> m_ro.ReadBoolRegValue(Registry.CurrentUser, m_cKEY_Settings, "WarnSpatialRefMismatch", m_cDFLT_WarnSpatialRefMismatch) Then m_ro.WriteBoolRegValue(Registry.CurrentUser, m_cKEY_Settings, "WarnSpatialRefMismatch", WarnSpatialRefMismatch)
        If MaxNumOverflowLabels <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Settings, "MaxNumOverflowLabels", m_cDFLT_MaxNumOverflowLabels) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_Settings, "MaxNumOverflowLabels", MaxNumOverflowLabels, RegistryValueKind.DWord)
        If MaxNumCachedImages <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_Display, "MaxNumCachedImages", m_cDFLT_MaxNumCachedImages) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_Display, "MaxNumCachedImages", MaxNumCachedImages, RegistryValueKind.DWord)
        If MaximumLegendCount <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_TOC, "MaximumLegendCount", m_cDFLT_MaximumLegendCount) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_TOC, "MaximumLegendCount", MaximumLegendCount, RegistryValueKind.DWord)
        If Math.Abs(CInt(SuppressDrawingErrors)) <> m_ro.ReadBoolRegValue(Registry.CurrentUser, m_cKEY_Display, "SuppressDrawingErrors", m_cDFLT_SuppressDrawingErrors) Then m_ro.WriteBoolRegValue(Registry.CurrentUser, m_cKEY_Display, "SuppressDrawingErrors", SuppressDrawingErrors)
    End Sub

    ''' <summary>
    ''' Resets every property to its default under the same suspension as RegReadAll. The registry
    ''' is left untouched until RegWriteAll runs.
    ''' </summary>
    Public Sub SetDefaults()
        m_bSuspendEvents = True
        PatchWidth = m_cDFLT_PatchWidth
        PatchHeight = m_cDFLT_PatchHeight
        LinePatch = m_cDFLT_LinePatch
        AreaPatch = m_cDFLT_AreaPatch
        SkipDatumCheck = m_cDFLT_SkipDatumCheck
        SkipUnknownSpatialRefWarning = m_cDFLT_SkipUnknownSpatialRefWarning
        WarnSpatialRefMismatch = m_cDFLT_WarnSpatialRefMismatch
        MaxNumOverflowLabels = m_cDFLT_MaxNumOverflowLabels
        MaxNumCachedImages = m_cDFLT_MaxNumCachedImages
        MaximumLegendCount = m_cDFLT_MaximumLegendCount
        SuppressDrawingErrors = m_cDFLT_SuppressDrawingErrors
        ' One PropertyChanged if any default differed from the current value. A restart notice
        ' follows only if a restart-flagged setting was among them.
        RaiseFlaggedEvents()
    End Sub

End Class
