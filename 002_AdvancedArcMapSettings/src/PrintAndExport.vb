' Holds the print and export settings (output size limit, raster export buffer size, and a maximum
' vertex count for each of four export formats), loads and saves them under the current user's
' registry through RegistryFunctions, and reports changes through two events. Each setter stores a
' value only when it differs, then sets pending flags. Bulk operations (RegReadAll, SetDefaults)
' suspend events first so that RaiseFlaggedEvents fires each event at most once at the end.
' RegWriteAll writes back only the values that differ from what the registry currently returns.
Option Explicit On
Option Infer Off

Imports Microsoft.Win32

Partial Friend Class PrintAndExport
    ''' <summary>
    ''' The values 0 to 3 are used directly as array indexes, and every loop runs AI To SVG, so any
    ''' new format must extend this contiguous range.
    ''' </summary>
    Public Enum MaxVerticesTypes
        AI = 0
        EPS = 1
        PDF = 2
        SVG = 3
    End Enum

#Region "Class Variables and Constants"
    ''' <summary>
    ''' Only the output size limit setters raise ChangeRequiresArcMapRestart; the other settings
    ''' raise only PropertyChanged.
    ''' </summary>
    Public Event PropertyChanged()
    Public Event ChangeRequiresArcMapRestart()

    ''' <summary>
    ''' True while a bulk load or reset is running; setters then only record flags, and
    ''' RaiseFlaggedEvents clears it.
    ''' </summary>
    Private m_bSuspendEvents As Boolean
    Private m_bPropertyChanged As Boolean
    Private m_bChangeRequiresArcMapRestart As Boolean

    Private m_ro As RegistryFunctions

    Const ONE_MEGABYTE As Integer = 1024 * 1024

    Private m_lOutputSizeLimitBytes As Integer
    Const m_cDFLT_OutputSizeLimitBytes As Integer = 32 * ONE_MEGABYTE

    Private m_lESRIExportRasterBufferSizeMB As Integer
    Const m_cDFLT_ESRIExportRasterBufferSizeMB As Integer = 8

    ''' <summary>
    ''' Current and default vertex limits, indexed by MaxVerticesTypes. The current values start at
    ''' zero until RegReadAll or SetDefaults fills them.
    ''' </summary>
    Private m_lMaxVertices() As Integer
    Private m_lDFLT_MaxVertices() As Integer
#End Region

    Public Property OutputSizeLimitBytes() As Integer
        Get
            OutputSizeLimitBytes = m_lOutputSizeLimitBytes
        End Get
        Set(ByVal lOutputSizeLimitBytes As Integer)
            ' An unchanged value neither sets the flags nor raises events.
            If OutputSizeLimitBytes <> lOutputSizeLimitBytes Then
                m_lOutputSizeLimitBytes = lOutputSizeLimitBytes
                m_bPropertyChanged = True
                m_bChangeRequiresArcMapRestart = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property
    Public Property OutputSizeLimitMB() As Single
        Get
            ' This uses floating division, so 33554432 bytes gives 32.0 and 1572864 bytes gives
            ' 1.5.
            OutputSizeLimitMB = m_lOutputSizeLimitBytes / ONE_MEGABYTE
        End Get
        Set(ByVal lOutputSizeLimitMB As Single)
            ' The byte value from CalcOutputSizeLimitBytes is compared with the stored bytes, so a
            ' change is flagged only if the conversion gives a different byte count.
            If m_lOutputSizeLimitBytes <> CalcOutputSizeLimitBytes(lOutputSizeLimitMB) Then
                m_lOutputSizeLimitBytes = CalcOutputSizeLimitBytes(lOutputSizeLimitMB)
                m_bPropertyChanged = True
                m_bChangeRequiresArcMapRestart = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property
    Public ReadOnly Property OutputSizeLimitBytesDefault() As Integer
        Get
            OutputSizeLimitBytesDefault = m_cDFLT_OutputSizeLimitBytes
        End Get
    End Property
    Public Property ESRIExportRasterBufferSizeMB() As Integer
        Get
            ESRIExportRasterBufferSizeMB = m_lESRIExportRasterBufferSizeMB
        End Get
        Set(ByVal lESRIExportRasterBufferSizeMB As Integer)
            If m_lESRIExportRasterBufferSizeMB <> lESRIExportRasterBufferSizeMB Then
                m_lESRIExportRasterBufferSizeMB = lESRIExportRasterBufferSizeMB
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the default property, so a caller can write settings(MaxVerticesTypes.PDF). An index
    ''' outside 0 to 3 fails on the array access.
    ''' </summary>
    Default Public Property MaxVertices(ByVal Index As MaxVerticesTypes) As Integer
        Get
            MaxVertices = m_lMaxVertices(Index)
        End Get
        Set(ByVal lMaxVertices As Integer)
            If m_lMaxVertices(Index) <> lMaxVertices Then
                m_lMaxVertices(Index) = lMaxVertices
                m_bPropertyChanged = True
                If Not m_bSuspendEvents Then RaiseFlaggedEvents()
            End If
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()
        m_ro = New RegistryFunctions
        m_ro.RaiseWriteError = True   'no point... but if they wrote code that set to False
        'then user would like to know about write errors

        ReDim m_lMaxVertices(MaxVerticesTypes.SVG)
        ReDim m_lDFLT_MaxVertices(MaxVerticesTypes.SVG)
        ' Defaults: AI 8000, and EPS, PDF and SVG 5000 each.
        For Index As MaxVerticesTypes = MaxVerticesTypes.AI To MaxVerticesTypes.SVG
            Select Case Index
                Case MaxVerticesTypes.AI
                    m_lDFLT_MaxVertices(Index) = 8000
                Case MaxVerticesTypes.EPS, MaxVerticesTypes.PDF, MaxVerticesTypes.SVG
                    m_lDFLT_MaxVertices(Index) = 5000
            End Select
        Next
    End Sub
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Releases the registry helper and both vertex arrays.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        m_ro = Nothing
        m_lMaxVertices = Nothing
        m_lDFLT_MaxVertices = Nothing
    End Sub

    ''' <summary>
    ''' Fires PropertyChanged before ChangeRequiresArcMapRestart, then resets both flags and ends
    ''' any suspension, so the next setter call raises its events immediately again.
    ''' </summary>
    Private Sub RaiseFlaggedEvents()
        If m_bPropertyChanged Then RaiseEvent PropertyChanged()
        If m_bChangeRequiresArcMapRestart Then RaiseEvent ChangeRequiresArcMapRestart()
        m_bPropertyChanged = False
        m_bChangeRequiresArcMapRestart = False
        m_bSuspendEvents = False
    End Sub

    Public Sub RegReadAll()
        ' With events suspended, a value read from the registry that differs from the one held
        ' only sets flags. A full read then raises each event at most once.
        m_bSuspendEvents = True

        ' Each value is read from HKEY_CURRENT_USER under a key that includes
        ' LicenseInitializer.PRODUCT_VERSION, and the built-in default is passed as the fallback
        ' argument.
        OutputSizeLimitBytes = CInt(m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display", "OutputSizeLimit", m_cDFLT_OutputSizeLimitBytes))
        ESRIExportRasterBufferSizeMB = CInt(m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Output", "ESRIExportRasterBufferSizeMB", m_cDFLT_ESRIExportRasterBufferSizeMB))
        Dim sKey As String = ""
        For Ndx As MaxVerticesTypes = MaxVerticesTypes.AI To MaxVerticesTypes.SVG
            Select Case Ndx
                Case MaxVerticesTypes.AI
                    sKey = "ai_MaxVertices"
                Case MaxVerticesTypes.EPS
                    sKey = "eps_MaxVertices"
                Case MaxVerticesTypes.PDF
                    sKey = "pdf_MaxVertices"
                Case MaxVerticesTypes.SVG
                    sKey = "svg_MaxVertices"
            End Select
            ' The value name for each format is its lowercase prefix plus "_MaxVertices", for
            ' example "pdf_MaxVertices", all under Export\ExportObjectsParams.
            MaxVertices(Ndx) = CInt(m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Export\ExportObjectsParams", sKey, m_lDFLT_MaxVertices(Ndx)))
        Next Ndx

        RaiseFlaggedEvents()
    End Sub

    Public Sub RegWriteAll()
        ' The value held is compared with the value read back (with the same default fallback),
        ' and a DWORD is written only when they differ. This leaves unchanged registry values
        ' untouched.
        If OutputSizeLimitBytes <> m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display", "OutputSizeLimit", m_cDFLT_OutputSizeLimitBytes) Then
            m_ro.WriteRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display", "OutputSizeLimit",
                OutputSizeLimitBytes, RegistryValueKind.DWord)
        End If
        If ESRIExportRasterBufferSizeMB <> m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Output", "ESRIExportRasterBufferSizeMB", m_cDFLT_ESRIExportRasterBufferSizeMB) Then
            m_ro.WriteRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Output", "ESRIExportRasterBufferSizeMB",
                ESRIExportRasterBufferSizeMB, RegistryValueKind.DWord)
        End If
        Dim sKey As String = ""
        For Index As MaxVerticesTypes = MaxVerticesTypes.AI To MaxVerticesTypes.SVG
            Select Case Index
                Case MaxVerticesTypes.AI
                    sKey = "ai_MaxVertices"
                Case MaxVerticesTypes.EPS
                    sKey = "eps_MaxVertices"
                Case MaxVerticesTypes.PDF
                    sKey = "pdf_MaxVertices"
                Case MaxVerticesTypes.SVG
                    sKey = "svg_MaxVertices"
            End Select
            ' Same compare-then-write for each format's vertex limit, using the name chosen in the
            ' Select Case above.
            If MaxVertices(Index) <> m_ro.ReadRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Export\ExportObjectsParams", sKey, m_lDFLT_MaxVertices(Index)) Then
                m_ro.WriteRegValue(Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Export\ExportObjectsParams", sKey,
                    MaxVertices(Index), RegistryValueKind.DWord)
            End If
        Next Index
    End Sub

    Public Sub SetDefaults()
        ' Resets every setting to its built-in default, raising events once at the end for any
        ' values that actually changed. Nothing is written to the registry until RegWriteAll is
        ' called.
        m_bSuspendEvents = True

        OutputSizeLimitBytes = m_cDFLT_OutputSizeLimitBytes
        ESRIExportRasterBufferSizeMB = m_cDFLT_ESRIExportRasterBufferSizeMB
        For Index As MaxVerticesTypes = MaxVerticesTypes.AI To MaxVerticesTypes.SVG
            MaxVertices(Index) = m_lDFLT_MaxVertices(Index)
        Next

        RaiseFlaggedEvents()
    End Sub

End Class
