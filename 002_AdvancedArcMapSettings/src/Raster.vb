Option Strict Off
Option Explicit On

Imports Microsoft.Win32

''' <summary>
''' The raster options. The resample and drawing modes and the unique value limit are stored under
''' the current user; the grid attribute table range and the proxy file folder under the local
''' machine, so changing them needs administrator privileges.
''' </summary>
Friend Class Raster

    ''' <summary>
    ''' Raised by RaiseFlaggedEvents after a real change; within RegReadAll or SetDefaults it comes
    ''' once per batch.
    ''' </summary>
    Public Event PropertyChanged()
    ''' <summary>
    ''' Flagged by DrawingMode, MaxGridAttributeTableRange and TMPDIR.
    ''' </summary>
    Public Event ChangeRequiresArcMapRestart()
    ''' <summary>
    ''' Flagged only by the two settings kept under HKEY_LOCAL_MACHINE.
    ''' </summary>
    Public Event ChangeRequiresAdminPrivileges()

    ''' <summary>
    ''' True during RegReadAll and SetDefaults; RaiseFlaggedEvents always clears it.
    ''' </summary>
    Private m_bSuspendEvents As Boolean
    Private m_bPropertyChanged As Boolean
    Private m_bChangeRequiresArcMapRestart As Boolean
    Private m_bChangeRequiresAdminPrivileges As Boolean

    ''' <summary>
    ''' Created in New and used for every read and write in the class.
    ''' </summary>
    Private m_ro As RegistryFunctions

    Private Const m_cKEY_User As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Raster"
    ''' <summary>
    ''' The machine key holds MaxGridAttributeTableRange and TMPDIR; every other setting uses
    ''' m_cKEY_User.
    ''' </summary>
    Private Const m_cKEY_Machine As String = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\CoreRuntime\Raster"

    ''' <summary>
    ''' 0 nearest neighbor, 1 bilinear interpolation, 2 cubic convolution.
    ''' </summary>
    Private m_lResampleMode As Integer
    Private Const m_cDFLT_ResampleMode As Integer = 0
    ''' <summary>
    ''' 0 block by block, 1 row by row, 2 by full screen.
    ''' </summary>
    Private m_lDrawingMode As Integer
    Private Const m_cDFLT_DrawingMode As Integer = 0
    Private m_lUniqueValueDefaultRendererValuesLimit As Integer
    ''' <summary>
    ''' The field starts at 0, so the first RegReadAll on a new instance flags a change even with
    ''' nothing stored.
    ''' </summary>
    Private Const m_cDFLT_UniqueValueDefaultRendererValuesLimit As Integer = 256
    Private m_lMaxGridAttributeTableRange As Integer
    ''' <summary>
    ''' The field starts at 0 against a default of 65536, so the first RegReadAll on a new instance
    ''' raises all three events.
    ''' </summary>
    Private Const m_cDFLT_MaxGridAttributeTableRange As Integer = 65536
    Private m_sTMPDIR As String
    ''' <summary>
    ''' The field starts as Nothing, which VB compares equal to "", so reading an empty or absent
    ''' TMPDIR flags nothing.
    ''' </summary>
    Private Const m_cDFLT_TMPDIR As String = ""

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

    Public Property ResampleMode() As Integer
        Get
            ResampleMode = m_lResampleMode
        End Get
        Set(ByVal Value As Integer)
            ' Both statements after Then sit on one line, so Flag runs only when the value
            ' changed.
            If m_lResampleMode <> Value Then m_lResampleMode = Value : Flag(False)
        End Set
    End Property

    Public Property DrawingMode() As Integer
        Get
            DrawingMode = m_lDrawingMode
        End Get
        Set(ByVal Value As Integer)
            If m_lDrawingMode <> Value Then m_lDrawingMode = Value : Flag(True)
        End Set
    End Property

    Public Property UniqueValueDefaultRendererValuesLimit() As Integer
        Get
            UniqueValueDefaultRendererValuesLimit = m_lUniqueValueDefaultRendererValuesLimit
        End Get
        Set(ByVal Value As Integer)
            If m_lUniqueValueDefaultRendererValuesLimit <> Value Then m_lUniqueValueDefaultRendererValuesLimit = Value : Flag(False)
        End Set
    End Property

    Public Property MaxGridAttributeTableRange() As Integer
        Get
            MaxGridAttributeTableRange = m_lMaxGridAttributeTableRange
        End Get
        Set(ByVal Value As Integer)
            ' Flags both restart and admin, because the value lives under HKEY_LOCAL_MACHINE.
            If m_lMaxGridAttributeTableRange <> Value Then m_lMaxGridAttributeTableRange = Value : Flag(True, True)
        End Set
    End Property

    ''' <summary>
    ''' The folder for raster proxy files; empty means the system's temporary folder.
    ''' </summary>
    Public Property TMPDIR() As String
        Get
            TMPDIR = m_sTMPDIR
        End Get
        Set(ByVal Value As String)
            If m_sTMPDIR <> Value Then m_sTMPDIR = Value : Flag(True, True)
        End Set
    End Property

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
        ResampleMode = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_User, "ResampleMode", m_cDFLT_ResampleMode))
        DrawingMode = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_User, "DrawingMode", m_cDFLT_DrawingMode))
        UniqueValueDefaultRendererValuesLimit = CInt(m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_User, "UniqueValueDefaultRendererValuesLimit", m_cDFLT_UniqueValueDefaultRendererValuesLimit))
        MaxGridAttributeTableRange = CInt(m_ro.ReadRegValue(Registry.LocalMachine, m_cKEY_Machine, "MaxGridAttributeTableRange", m_cDFLT_MaxGridAttributeTableRange))
        ' CStr keeps the stored folder as text; an absent value gives "", the empty default.
        TMPDIR = CStr(m_ro.ReadRegValue(Registry.LocalMachine, m_cKEY_Machine, "TMPDIR", m_cDFLT_TMPDIR))
        RaiseFlaggedEvents()
    End Sub

    Public Sub RegWriteAll()
        ' An absent value compares as its default, so a setting still at its default is never
        ' written; no events are raised here.
        If ResampleMode <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_User, "ResampleMode", m_cDFLT_ResampleMode) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_User, "ResampleMode", ResampleMode, RegistryValueKind.DWord)
        If DrawingMode <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_User, "DrawingMode", m_cDFLT_DrawingMode) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_User, "DrawingMode", DrawingMode, RegistryValueKind.DWord)
        If UniqueValueDefaultRendererValuesLimit <> m_ro.ReadRegValue(Registry.CurrentUser, m_cKEY_User, "UniqueValueDefaultRendererValuesLimit", m_cDFLT_UniqueValueDefaultRendererValuesLimit) Then m_ro.WriteRegValue(Registry.CurrentUser, m_cKEY_User, "UniqueValueDefaultRendererValuesLimit", UniqueValueDefaultRendererValuesLimit, RegistryValueKind.DWord)
        ' Writes under HKEY_LOCAL_MACHINE, as does the TMPDIR line below.
        If MaxGridAttributeTableRange <> m_ro.ReadRegValue(Registry.LocalMachine, m_cKEY_Machine, "MaxGridAttributeTableRange", m_cDFLT_MaxGridAttributeTableRange) Then m_ro.WriteRegValue(Registry.LocalMachine, m_cKEY_Machine, "MaxGridAttributeTableRange", MaxGridAttributeTableRange, RegistryValueKind.DWord)
        If TMPDIR <> m_ro.ReadRegValue(Registry.LocalMachine, m_cKEY_Machine, "TMPDIR", m_cDFLT_TMPDIR) Then m_ro.WriteRegValue(Registry.LocalMachine, m_cKEY_Machine, "TMPDIR", TMPDIR, RegistryValueKind.String)
    End Sub

    ''' <summary>
    ''' Restores all defaults in one batch; the registry is untouched until RegWriteAll runs.
    ''' </summary>
    Public Sub SetDefaults()
        m_bSuspendEvents = True
        ResampleMode = m_cDFLT_ResampleMode
        DrawingMode = m_cDFLT_DrawingMode
        UniqueValueDefaultRendererValuesLimit = m_cDFLT_UniqueValueDefaultRendererValuesLimit
        MaxGridAttributeTableRange = m_cDFLT_MaxGridAttributeTableRange
        TMPDIR = m_cDFLT_TMPDIR
        RaiseFlaggedEvents()
    End Sub

End Class
