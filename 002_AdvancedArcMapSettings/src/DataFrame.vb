' Holds four ArcMap display settings in memory, loads them from per-user registry values under the
' product-version key, saves them back, and notifies listeners when they change. RegReadAll and
' SetDefaults set m_bSuspendEvents before assigning through the property setters, so each setter
' only flags its change. One RaiseFlaggedEvents call at the end then fires each event at most
' once. Assigning a property directly, outside those batches, raises the events at once.
' RegWriteAll compares each in-memory value with the stored one and writes only those that differ.
Option Strict Off
Option Explicit On


Friend Class DataFrame

    Public Event PropertyChanged()

    Public Event ChangeRequiresArcMapRestart()

    ''' <summary>
    ''' When True, setters only record change flags. RaiseFlaggedEvents sets it back to False, so a
    ''' batch ends at the next flush.
    ''' </summary>
    Private m_bSuspendEvents As Boolean
    ''' <summary>
    ''' Both flags build up across a batch and are cleared together in RaiseFlaggedEvents.
    ''' </summary>
    Private m_bPropertyChanged As Boolean
    Private m_bChangeRequiresArcMapRestart As Boolean

    Private m_ro As RegistryFunctions

    Private m_lRefreshRate As Integer
    Private Const m_cDFLT_RefreshRate As Integer = 500

    ''' <summary>
    ''' Kept as text, so the setter compares strings: "1.0" and "1" count as different values.
    ''' </summary>
    Private m_sDensificationDistanceInDegrees As String
    Private Const m_cDFLT_DensificationDistanceInDegrees As String = "1.0"

    Private m_lRotationAlpha As Integer
    Private Const m_cDFLT_RotationAlpha As Integer = 200
    Private m_bRotateWithTransform As Boolean
    Private Const m_cDFLT_RotateWithTransform As Boolean = True

    '______________________________________________________________________________
    Public Property DensificationDistanceInDegrees() As String
        Get

            DensificationDistanceInDegrees = m_sDensificationDistanceInDegrees

        End Get
        Set(ByVal Value As String)

            ' Only the general change flag is set here; unlike the other three settings, this one
            ' does not ask for a restart.
            If m_sDensificationDistanceInDegrees <> Value Then
                m_sDensificationDistanceInDegrees = Value
                m_bPropertyChanged = True
                If Not (m_bSuspendEvents) Then Call RaiseFlaggedEvents()
            End If

        End Set
    End Property

    '______________________________________________________________________________
    Public Property RefreshRate() As Integer
        Get

            RefreshRate = m_lRefreshRate

        End Get
        Set(ByVal Value As Integer)

            ' Assigning the value already held does nothing, so no flag is set and no event fires;
            ' for example, reading 500 while 500 is held leaves both flags as they were.
            If Not m_lRefreshRate = Value Then
                m_lRefreshRate = Value
                m_bPropertyChanged = True
                m_bChangeRequiresArcMapRestart = True
                If Not (m_bSuspendEvents) Then Call RaiseFlaggedEvents()
            End If

        End Set
    End Property

    '______________________________________________________________________________
    Public Property RotateWithTransform() As Boolean
        Get

            RotateWithTransform = m_bRotateWithTransform

        End Get
        Set(ByVal Value As Boolean)

            If m_bRotateWithTransform <> Value Then
                m_bRotateWithTransform = Value
                m_bPropertyChanged = True
                m_bChangeRequiresArcMapRestart = True
                If Not (m_bSuspendEvents) Then Call RaiseFlaggedEvents()
            End If

        End Set
    End Property

    '______________________________________________________________________________
    Public Property RotationAlpha() As Integer
        Get

            RotationAlpha = m_lRotationAlpha

        End Get
        Set(ByVal Value As Integer)

            If m_lRotationAlpha <> Value Then
                m_lRotationAlpha = Value
                m_bPropertyChanged = True
                m_bChangeRequiresArcMapRestart = True
                If Not (m_bSuspendEvents) Then Call RaiseFlaggedEvents()
            End If

        End Set
    End Property

    '______________________________________________________________________________
    Private Sub Class_Initialize_Renamed()

        ' Every registry read and write in this class goes through this one instance.
        m_ro = New RegistryFunctions
        m_ro.RaiseWriteError = True

    End Sub
    Public Sub New()

        MyBase.New()
        Class_Initialize_Renamed()

    End Sub

    '______________________________________________________________________________
    Private Sub Class_Terminate_Renamed()

        m_ro = Nothing

    End Sub

    '______________________________________________________________________________
    Private Sub RaiseFlaggedEvents()

        ' Each event fires at most once per call, however many setters flagged it.
        If m_bPropertyChanged = True Then
            RaiseEvent PropertyChanged()
        End If

        If m_bChangeRequiresArcMapRestart = True Then
            RaiseEvent ChangeRequiresArcMapRestart()
        End If

        ' Clearing the suspend flag here ends any batch begun by RegReadAll or SetDefaults, so
        ' later single assignments raise events right away.
        m_bPropertyChanged = False
        m_bChangeRequiresArcMapRestart = False
        m_bSuspendEvents = False

    End Sub

    '______________________________________________________________________________
    Public Sub RegReadAll()

        ' Suspending first makes the four assignments below only set flags. Each read is passed
        ' the same default constant that SetDefaults uses.
        m_bSuspendEvents = True

        RefreshRate = m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display", "Refresh Rate", m_cDFLT_RefreshRate)

        DensificationDistanceInDegrees = m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Graticule", "DensificationDistanceInDegrees", m_cDFLT_DensificationDistanceInDegrees)

        RotationAlpha = m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display", "Rotation Alpha", m_cDFLT_RotationAlpha)
        RotateWithTransform = m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Symbology\Settings", "RotateWithTransform", m_cDFLT_RotateWithTransform)

        ' Suppose only the densification distance read differs from the held value: only
        ' PropertyChanged fires. If the refresh rate also differs, both events fire, each once.
        Call RaiseFlaggedEvents()

    End Sub

    '______________________________________________________________________________
    Public Sub RegWriteAll()

        ' Each setting is read again with the same key, name and default as RegReadAll, and
        ' written only if it differs. Refresh rate and rotation alpha are written as DWord values
        ' and the densification distance as a string.
        If RefreshRate <> m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display", "Refresh Rate", m_cDFLT_RefreshRate) Then m_ro.WriteRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display", "Refresh Rate", RefreshRate, Microsoft.Win32.RegistryValueKind.DWord)

        If DensificationDistanceInDegrees <> m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Graticule", "DensificationDistanceInDegrees", m_cDFLT_DensificationDistanceInDegrees) Then m_ro.WriteRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Graticule", "DensificationDistanceInDegrees", DensificationDistanceInDegrees, Microsoft.Win32.RegistryValueKind.String)

        If RotationAlpha <> m_ro.ReadRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display", "Rotation Alpha", m_cDFLT_RotationAlpha) Then m_ro.WriteRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display", "Rotation Alpha", RotationAlpha, Microsoft.Win32.RegistryValueKind.DWord)
        ' CInt(True) is -1 in Visual Basic, so Math.Abs turns the Boolean into 1 or 0 before it is
        ' compared and written through the Boolean helpers.
        If Math.Abs(CInt(RotateWithTransform)) <> m_ro.ReadBoolRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Symbology\Settings", "RotateWithTransform", m_cDFLT_RotateWithTransform) Then m_ro.WriteBoolRegValue(Microsoft.Win32.Registry.CurrentUser, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Symbology\Settings", "RotateWithTransform", Math.Abs(CInt(RotateWithTransform)))

    End Sub

    '______________________________________________________________________________
    Public Sub SetDefaults()

        ' Assigning the defaults as a batch means a reset that changes several settings raises
        ' each event once. If every setting already holds its default, nothing fires. Nothing is
        ' written to the registry until RegWriteAll is called.
        m_bSuspendEvents = True

        RefreshRate = m_cDFLT_RefreshRate
        DensificationDistanceInDegrees = m_cDFLT_DensificationDistanceInDegrees
        RotationAlpha = m_cDFLT_RotationAlpha
        RotateWithTransform = m_cDFLT_RotateWithTransform

        Call RaiseFlaggedEvents()

    End Sub

End Class
