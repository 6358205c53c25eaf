' Holds five ArcMap folder paths (styles, templates, reference systems, locators and temporary
' print output), loads them from the registry, saves them back, and reports edits through events.
' The constructor builds a default for each path from the install directory and the TEMP variable.
' RegReadAll then fills the working array from the registry, falling back to those defaults. Every
' assignment goes through the default Path property, which sets change flags. Bulk operations
' suspend events so the flags accumulate, and RaiseFlaggedEvents fires each flagged event once at
' the end.
Imports Microsoft.Win32
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class SystemPaths

#Region "Constants, Variables"
  ''' <summary>
  ''' When True, the Path setter only records flags. RaiseFlaggedEvents clears it again, so each
  ''' bulk operation must set it before its loop.
  ''' </summary>
  Private m_bSuspendEvents As Boolean
  Private m_bPropertyChanged As Boolean
  Private m_bChangeRequiresArcMapRestart As Boolean
  Private m_bChangeRequiresAdminPrivileges As Boolean

  Private m_ro As RegistryFunctions
  ''' <summary>
  ''' Both arrays are indexed by the numeric SystemPathTypes value (0 to 4) and sized in the
  ''' constructor; m_sDFLT_Path keeps the fallback used for reading, resetting and the
  ''' TempPrintOutputDir delete rule.
  ''' </summary>
  Private m_sPath() As String
  Private m_sDFLT_Path() As String
#End Region

#Region "public events: PropertyChanged, ChangeRequiresArcMapRestart"
  Public Event PropertyChanged()
  Public Event ChangeRequiresArcMapRestart()
  Public Event ChangeRequiresAdminPrivileges()
#End Region

#Region "Enumerations: SystemPathTypes"
  ''' <summary>
  ''' The values double as array indices and as the bounds of every loop, which run from StyleDir to
  ''' TempPrintOutputDir; a new member past TempPrintOutputDir would fall outside the arrays and the
  ''' loops.
  ''' </summary>
  Public Enum SystemPathTypes
    StyleDir = 0
    TemplateDir = 1
    LocatorDir = 2
    RefSysDir = 3
    TempPrintOutputDir = 4
  End Enum
#End Region

#Region "Custom Interface Property: Install dir, versions"
  Public ReadOnly Property InstallDir() As String
    Get
      Dim sTemp As String
      ' The sentinel marks a missing value; the version-specific Desktop key is tried first, then
      ' the 8.0 key, and an empty string is returned when neither exists, so the constructor's
      ' Path.Combine calls then yield bare relative names such as "Styles".
      sTemp = m_ro.ReadRegValue(Registry.LocalMachine, "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION, "InstallDir", "{does_not_exist}")
      If sTemp = "{does_not_exist}" Then
        sTemp = m_ro.ReadRegValue(Registry.LocalMachine, "Software\ESRI\ArcInfo\Desktop\8.0", "InstallDir", "{does_not_exist}")
      End If
      If sTemp = "{does_not_exist}" Then sTemp = ""
      InstallDir = sTemp
    End Get
  End Property

  ''' <summary>
  ''' True whenever the CoreRuntime key holds any StyleDir value, whatever its content; combined
  ''' with the version test to pick the newer folder layout.
  ''' </summary>
  Public ReadOnly Property IsStyleDir91()
    Get
      IsStyleDir91 = m_ro.ReadRegValue(Registry.LocalMachine, _
                                       "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\CoreRuntime", _
                                       "StyleDir", "{does_not_exist}") <> "{does_not_exist}"
    End Get
  End Property

  Public ReadOnly Property InstallVersionNumber() As Single
    Get
      Dim astr() As String
      Dim strVersion As String
      Dim strDecimal As String

      ' Rebuilds the dotted version as one number using the current culture's decimal separator so
      ' CSng can parse it: formatting 1.1 as "0.0" gives "1.1" or "1,1", and Mid takes the middle
      ' character.
      astr = Split(InstallVersionString, ".")

      strVersion = VB6.Format(1.1, "0.0")
      strDecimal = Mid(strVersion, 2, 1)
      ' Parts after the first become digits after a single separator, and parts after the fourth
      ' are ignored; for example "9.3.1" becomes "9.31", i.e. 9.31. The "-1" default gives -1, so
      ' the 9.1 test fails and the 8.3 test succeeds.
      Select Case UBound(astr)
        Case 0
          InstallVersionNumber = CSng(astr(0))
        Case 1
          InstallVersionNumber = CSng(astr(0) & strDecimal & astr(1))
        Case 2
          InstallVersionNumber = CSng(astr(0) & strDecimal & astr(1) & astr(2))
        Case Is >= 3
          InstallVersionNumber = CSng(astr(0) & strDecimal & astr(1) & astr(2) & astr(3))
      End Select
    End Get
  End Property

  Public ReadOnly Property InstallVersionString() As String
    Get
      InstallVersionString = m_ro.ReadRegValue(Registry.LocalMachine, _
                                          "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\CoreRuntime", _
                                          "InstallVersion", "-1")
    End Get
  End Property
#End Region

#Region "Custom Interface Property Get\Set: Path"
  'Interface to internal Path property.
  Default Public Property Path(ByVal Index As SystemPathTypes) As String
    Get
      ' An Index outside 0 to 4 throws an index error.
      Path = m_sPath(CInt(Index))
    End Get
    Set(ByVal Value As String)

      'has the value changed?
      If StrComp(m_sPath(CInt(Index)), Value, CompareMethod.Text) = 0 Then Exit Property

      'set the new value
      m_sPath(CInt(Index)) = Value
      ' The comparison above is case-insensitive, so a value differing only in letter case is
      ' neither stored nor flagged.
      m_bPropertyChanged = True

      'set some change request flags
      Select Case Index
        Case SystemPathTypes.TemplateDir, SystemPathTypes.RefSysDir
          'flag a change request that requires application restart
          m_bChangeRequiresArcMapRestart = True
      End Select

      Select Case Index
        ' This range covers StyleDir, TemplateDir and LocatorDir, the three paths RegReadAll reads
        ' from LocalMachine; TemplateDir therefore sets both the restart and the admin flag.
        Case SystemPathTypes.StyleDir To SystemPathTypes.LocatorDir
          'flag a change request that requires Administrator Privileges
          m_bChangeRequiresAdminPrivileges = True
        Case Else
          'Do Nothing
      End Select


      'raise flagged events
      If Not m_bSuspendEvents Then RaiseFlaggedEvents()
    End Set
  End Property
#End Region

#Region "class constructor\destructor: Initialize\Terminate"
  ''' <summary>
  ''' m_ro must be created first, because InstallVersionNumber, IsStyleDir91 and InstallDir all read
  ''' through it. A version of 9.1 or later, or a CoreRuntime StyleDir value, puts Styles and
  ''' Locators directly under the install directory; otherwise they go under Bin and Engine.
  ''' </summary>
  Private Sub Class_Initialize_Renamed()
    m_ro = New RegistryFunctions
    m_ro.RaiseWriteError = True

    ReDim m_sPath(SystemPathTypes.TempPrintOutputDir)
    ReDim m_sDFLT_Path(SystemPathTypes.TempPrintOutputDir)

    'populate the default registry paths
    If (InstallVersionNumber >= 9.1) Or (IsStyleDir91) Then
      m_sDFLT_Path(CInt(SystemPathTypes.StyleDir)) = System.IO.Path.Combine(InstallDir, "Styles")
      m_sDFLT_Path(CInt(SystemPathTypes.LocatorDir)) = System.IO.Path.Combine(InstallDir, "Locators")
    Else
      m_sDFLT_Path(CInt(SystemPathTypes.StyleDir)) = System.IO.Path.Combine(InstallDir, "Bin\Styles")
      m_sDFLT_Path(CInt(SystemPathTypes.LocatorDir)) = System.IO.Path.Combine(InstallDir, "Engine\Locators")
    End If

    m_sDFLT_Path(CInt(SystemPathTypes.TemplateDir)) = System.IO.Path.Combine(InstallDir, "MapTemplates")
    m_sDFLT_Path(CInt(SystemPathTypes.RefSysDir)) = ""

    ' GetFullPath throws when TEMP is not set, so construction fails in that case.
    m_sDFLT_Path(CInt(SystemPathTypes.TempPrintOutputDir)) = System.IO.Path.GetFullPath(System.Environment.GetEnvironmentVariable("TEMP"))
  End Sub

  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub

  Private Sub Class_Terminate_Renamed()
    m_ro = Nothing
    m_sPath = Nothing
    m_sDFLT_Path = Nothing
  End Sub

  Protected Overrides Sub Finalize()
    Class_Terminate_Renamed()
    MyBase.Finalize()
  End Sub
#End Region

#Region "public methods: RaiseFlaggedEvents, RegReadAll, RegWriteAll, SetDefaults"
  ''' <summary>
  ''' Events fire in a fixed order: PropertyChanged, then restart, then admin. All flags are then
  ''' cleared and suspension ends, so each suspension needs exactly one call here to restore
  ''' immediate events.
  ''' </summary>
  Private Sub RaiseFlaggedEvents()
    If (m_bPropertyChanged) Then
      RaiseEvent PropertyChanged()
    End If
    If (m_bChangeRequiresArcMapRestart) Then
      RaiseEvent ChangeRequiresArcMapRestart()
    End If
    If (m_bChangeRequiresAdminPrivileges) Then
      RaiseEvent ChangeRequiresAdminPrivileges()
    End If
    m_bPropertyChanged = False
    m_bChangeRequiresArcMapRestart = False
    m_bChangeRequiresAdminPrivileges = False
    m_bSuspendEvents = False
  End Sub

  Public Sub RegReadAll()
    '/* reads all registry related properties
    'turn off temporary change events (to prevent extraneous events)
    Dim i As Integer
    Dim sSubKey As String
    Dim sName As String
    Dim rk As RegistryKey
    ' Each path is assigned through Path with its default as the registry fallback, so missing
    ' values take defaults and only real changes set flags. RefSysDir and TempPrintOutputDir are
    ' per-user; the rest are machine-wide.
    m_bSuspendEvents = True

    'loop through each enumeration
    For i = SystemPathTypes.StyleDir To SystemPathTypes.TempPrintOutputDir
      'setup registry key and valuename based on enumeration
      Select Case i
        Case SystemPathTypes.StyleDir
          'process StyleDir
          rk = Registry.LocalMachine
          If (InstallVersionNumber >= 9.1) Or (IsStyleDir91) Then
            sSubKey = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\CoreRuntime"
          Else
            sSubKey = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"
          End If
          sName = "StyleDir"

        Case SystemPathTypes.TemplateDir
          'process TemplateDir
          rk = Registry.LocalMachine
          sSubKey = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"
          sName = "TemplateDir"

        Case SystemPathTypes.RefSysDir
          'process RefSysDir
          rk = Registry.CurrentUser
          sSubKey = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Reference Systems"
          sName = "Predefined Path"


        Case SystemPathTypes.LocatorDir
          'process LocatorDir
          rk = Registry.LocalMachine
          sSubKey = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\CoreRuntime\Locator\Settings"
          sName = "LocatorDirectory"

        Case SystemPathTypes.TempPrintOutputDir
          'process TempPrintOutputDir
          rk = Registry.CurrentUser
          ' Versions up to 8.3, including the -1 returned when no version is stored, use the older
          ' per-user ArcMap key for the print temp folder.
          If InstallVersionNumber <= 8.3 Then
            sSubKey = "Software\ESRI\ArcMap\Settings"
            sName = "PrintTmpDir"
          Else
            sSubKey = "Software\ESRI\Output"
            sName = "TempPath"
          End If

        Case Else
          'skip - error

      End Select

      'set the path property
      Path(CType(i, SystemPathTypes)) = CStr(m_ro.ReadRegValue(rk, sSubKey, sName, m_sDFLT_Path(i)))

    Next i
    'raise flagged events
    Call RaiseFlaggedEvents()
  End Sub

  Public Sub RegWriteAll()
    '/* writes all properties to the registry if different
    'than what exists

    Dim i As Integer
    Dim sSubKey As String
    Dim sName As String
    Dim rk As RegistryKey
    ' bWrite is reset on every pass; only the TempPrintOutputDir case clears it. This method
    ' neither raises events nor changes flags.
    Dim bWrite As Boolean

    'loop through each enumeration
    For i = SystemPathTypes.StyleDir To SystemPathTypes.TempPrintOutputDir

      'setup registry key and valuename based on enumeration
      bWrite = True
      Select Case i
        Case SystemPathTypes.StyleDir
          'process StyleDir
          rk = Registry.LocalMachine
          If (InstallVersionNumber >= 9.1) Or (IsStyleDir91) Then
            sSubKey = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\CoreRuntime"
          Else
            sSubKey = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"
          End If
          sName = "StyleDir"

        Case SystemPathTypes.TemplateDir
          'process TemplateDir
          rk = Registry.LocalMachine
          sSubKey = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"
          sName = "TemplateDir"

        Case SystemPathTypes.RefSysDir
          'process RefSysDir
          rk = Registry.CurrentUser
          sSubKey = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Reference Systems"
          sName = "Predefined Path"


        Case SystemPathTypes.LocatorDir
          'process LocatorDir
          rk = Registry.LocalMachine
          sSubKey = "Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\CoreRuntime\Locator\Settings"
          sName = "LocatorDirectory"

        Case SystemPathTypes.TempPrintOutputDir
          'process TempPrintOutputDir
          rk = Registry.CurrentUser
          If InstallVersionNumber <= 8.3 Then
            sSubKey = "Software\ESRI\ArcMap\Settings"
            sName = "PrintTmpDir"
          Else
            sSubKey = "Software\ESRI\Output"
            sName = "TempPath"
          End If

          ' A temp print path equal to its default, ignoring case, is deleted from the registry
          ' rather than written, so the next read falls back to the TEMP-based default.
          If StrComp(Path(CType(i, SystemPathTypes)), m_sDFLT_Path(i), CompareMethod.Text) = 0 Then
            Call RegistryFunctions.DelRegValue(rk, sSubKey, sName)
            bWrite = False
          End If

        Case Else
          'skip - error

      End Select

      'set the path property
      If (bWrite) And (Path(CType(i, SystemPathTypes)) <> m_ro.ReadRegValue(rk, sSubKey, sName, m_sDFLT_Path(i))) Then
        ' Reached only when the current path differs, case-sensitively, from the stored value, or
        ' from the default when nothing is stored; a path equal to its default with no stored
        ' value is therefore not written.
        Call m_ro.WriteRegValue(rk, sSubKey, sName, Path(CType(i, SystemPathTypes)), RegistryValueKind.String)
      End If

    Next i

  End Sub

  ''' <summary>
  ''' Assigns through Path, so only paths that actually differ from their defaults raise flags, and
  ''' the events fire once after the loop.
  ''' </summary>
  Public Sub SetDefaults()
    '/* reset all properties to the program defaults
    Dim i As Integer
    m_bSuspendEvents = True
    For i = SystemPathTypes.StyleDir To SystemPathTypes.TempPrintOutputDir
      Path(CType(i, SystemPathTypes)) = m_sDFLT_Path(i)
    Next i
    Call RaiseFlaggedEvents()
  End Sub
#End Region

#Region "public CustomInterface: BrowseForPath"
  Public Function BrowseForPath(ByVal Index As SystemPathTypes, Optional ByVal owner As System.Windows.Forms.IWin32Window = Nothing) As String
    Dim sTitle As String
    Dim sPath As String

    'get the current path
    sPath = Path(Index)

    'set the title string
    sTitle = ""

    ' Each path type maps to its own dialog title from the resource strings; an unlisted Index
    ' leaves the title empty.
    Select Case Index
      Case SystemPathTypes.StyleDir
        sTitle = i18N.GetResString(&H9C40)
      Case SystemPathTypes.TemplateDir
        sTitle = i18N.GetResString(&H9C41)
      Case SystemPathTypes.RefSysDir
        sTitle = i18N.GetResString(&H9C42)
      Case SystemPathTypes.LocatorDir
        sTitle = i18N.GetResString(&H9C43)
      Case SystemPathTypes.TempPrintOutputDir
        sTitle = i18N.GetResString(&H9C44)
    End Select

    ' sTitle is reused to hold the chosen folder, seeded with the current path and the optional
    ' owner window.
    sTitle = modBrowseForFolder.BrowseForFolder(sTitle, sPath, owner)

    ' A non-empty choice is stored through Path, raising events at once unless a bulk operation
    ' has suspended them, and returned; an empty result leaves the path unchanged and returns
    ' Nothing.
    If Len(sTitle) Then
      Me.Path(Index) = sTitle
      BrowseForPath = sTitle
    Else
      BrowseForPath = Nothing
    End If
  End Function
#End Region

End Class
