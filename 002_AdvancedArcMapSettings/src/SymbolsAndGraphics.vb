' Keeps ArcMap's symbol and graphics settings (color ramp and scheme, display background, default
' marker size and line width, line feedback style, width and color, and annotation options) and
' moves them to and from the current user's registry through a RegistryFunctions helper.
' RegReadAll and SetDefaults fill the properties in a batch, and RegWriteAll writes back only the
' values that differ from what is stored. Each property setter records whether anything changed
' and whether ArcMap must restart. RaiseFlaggedEvents turns those flags into at most one
' PropertyChanged and one ChangeRequiresArcMapRestart event per batch. The constructor must fill
' the default ramp and scheme names from the style gallery before any read or reset uses them.
Option Explicit On
Option Strict Off

Imports Microsoft.Win32
Imports Microsoft.VisualBasic

''' <summary>
''' Holds the settings in private fields, with one property per registry value, and notifies
''' observers through two events.
''' </summary>
Friend Class SymbolsAndGraphics
#Region "Class Interface for Symbols And Graphics"
  ''' <summary>
  ''' Values run from 0 (Solid) to 4 (Dash_Dot_Dot) in declaration order, and the integer is what
  ''' RegWriteAll stores as a DWord. LineFeedbackStyles lists display names in this same order.
  ''' </summary>
  Public Enum LineFeedbackStyleEnum
    Solid
    Dashed
    Dotted
    Dash_Dot
    Dash_Dot_Dot
  End Enum

  ' Private member variables
  Private m_bSuspendEvents As Boolean
  ''' <summary>
  ''' Change flags that pile up while m_bSuspendEvents is True and are cleared by
  ''' RaiseFlaggedEvents. The restart flag is set only by setters whose change needs ArcMap
  ''' restarted.
  ''' </summary>
  Private m_bPropertyChanged As Boolean
  Private m_bChangeRequiresArcMapRestart As Boolean
  ''' <summary>
  ''' The registry helper is created in the constructor with RaiseWriteError on, and every read and
  ''' write in this class goes through it.
  ''' </summary>
  Private m_ro As RegistryFunctions

  ''' <summary>
  ''' Current setting values. Sizes, widths and the RGB triple are kept as strings because they are
  ''' read and written as registry String values.
  ''' </summary>
  Private m_sDefaultRamp As String
  Private m_sDefaultScheme As String
  Private m_sBackgroundRGB As String
  Private m_sMarkerSize As String
  Private m_sLineWidth As String
  ''' <summary>
  ''' The three line feedback values are integers because they are stored as DWord values.
  ''' </summary>
  Private m_lLineFeedbackStyle As Integer
  Private m_lLineFeedbackWidth As Integer
  Private m_lLineFeedbackColor As Integer
  Private m_bRotateSymbolsOnTheFly As Boolean
  Private m_bRotateSymbolsOnConvert As Boolean
  Private m_bDensifyAnnoBaseline As Boolean

  ''' <summary>
  ''' Defaults serve three purposes: SetDefaults assigns them, RegReadAll falls back to them when a
  ''' value is absent, and RegWriteAll uses them as the comparison fallback. For example, MarkerSize
  ''' "4" with no stored value reads back as "4", so no write happens.
  ''' </summary>
  Const m_cDFLT_BackgroundRGB As String = "255 255 255"
  Const m_cDFLT_MarkerSize As String = "4"
  Const m_cDFLT_LineWidth As String = "1"
  ''' <summary>
  ''' This default comes from the enum value Solid, which is 0.
  ''' </summary>
  Dim m_cDFLT_LineFeedbackStyle As Integer = LineFeedbackStyleEnum.Solid
  Const m_cDFLT_LineFeedbackWidth As Integer = 1
  Const m_cDFLT_LineFeedbackColor As Integer = 0
  Const m_cDFLT_RotateSymbolsOnTheFly As Boolean = False   ' checkbox not checked
  Const m_cDFLT_RotateSymbolsOnConvert As Boolean = True   ' checkbox checked
  Const m_cDFLT_DensifyAnnoBaseline As Boolean = False

  ''' <summary>
  ''' These defaults cannot be constants because DefaultRamps and DefaultSchemes set them at run
  ''' time to the first item's name in each gallery category.
  ''' </summary>
  Dim m_sDFLT_DefaultRamp As String
  Dim m_sDFLT_DefaultScheme As String

  ''' <summary>
  ''' These collections are caches of gallery item names. They are built on the first call to
  ''' DefaultSchemes or DefaultRamps and reused afterwards.
  ''' </summary>
  Dim m_colDefaultSchemes As Collection
  Dim m_colDefaultRamps As Collection

  ' Notifications to list of observers
  Public Event PropertyChanged()
  Public Event ChangeRequiresArcMapRestart()

#Region "Exposed Properties"
  ''' <summary>
  ''' Every setter follows the same pattern: assign only on a real change, set the flags, and raise
  ''' events right away unless a batch has suspended them. Assigning the same value changes nothing
  ''' and raises nothing.
  ''' </summary>
  Public Property BackgroundRGB() As String
    Get
      BackgroundRGB = m_sBackgroundRGB
    End Get
    Set(ByVal value As String)
      If m_sBackgroundRGB <> value Then
        m_sBackgroundRGB = value
        m_bPropertyChanged = True
        ' A background change also needs ArcMap restarted.
        m_bChangeRequiresArcMapRestart = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Ramp, scheme, line width, marker size and on-the-fly rotation changes set only
  ''' m_bPropertyChanged, never the restart flag.
  ''' </summary>
  Public Property DefaultRamp() As String
    Get
      DefaultRamp = m_sDefaultRamp

    End Get
    Set(ByVal value As String)
      If m_sDefaultRamp <> value Then
        m_sDefaultRamp = value
        m_bPropertyChanged = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

  Public Property DefaultScheme() As String
    Get
      DefaultScheme = m_sDefaultScheme
    End Get
    Set(ByVal value As String)
      If m_sDefaultScheme <> value Then
        m_sDefaultScheme = value
        m_bPropertyChanged = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

  Public Property DensifyAnnoBaseline() As Boolean
    Get
      DensifyAnnoBaseline = m_bDensifyAnnoBaseline
    End Get
    Set(ByVal value As Boolean)
      If m_bDensifyAnnoBaseline <> value Then
        m_bDensifyAnnoBaseline = value
        m_bPropertyChanged = True
        m_bChangeRequiresArcMapRestart = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

  Public Property LineFeedbackColor() As Integer
    Get
      LineFeedbackColor = m_lLineFeedbackColor
    End Get
    Set(ByVal value As Integer)
      If m_lLineFeedbackColor <> value Then
        m_lLineFeedbackColor = value
        m_bPropertyChanged = True
        m_bChangeRequiresArcMapRestart = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' The setter compares the enum with the integer field, and the getter returns that field
  ''' converted back to the enum under Option Strict Off.
  ''' </summary>
  Public Property LineFeedbackStyle() As LineFeedbackStyleEnum
    Get
      LineFeedbackStyle = m_lLineFeedbackStyle
    End Get
    Set(ByVal value As LineFeedbackStyleEnum)
      If m_lLineFeedbackStyle <> value Then
        m_lLineFeedbackStyle = value
        m_bPropertyChanged = True
        m_bChangeRequiresArcMapRestart = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

  Public Property LineFeedbackWidth() As Integer
    Get
      LineFeedbackWidth = m_lLineFeedbackWidth
    End Get
    Set(ByVal value As Integer)
      If m_lLineFeedbackWidth <> value Then
        m_lLineFeedbackWidth = value
        m_bPropertyChanged = True
        m_bChangeRequiresArcMapRestart = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

  Public Property LineWidth() As String
    Get
      LineWidth = m_sLineWidth
    End Get
    Set(ByVal value As String)
      If m_sLineWidth <> value Then
        m_sLineWidth = value
        m_bPropertyChanged = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

  Public Property MarkerSize() As String
    Get
      MarkerSize = m_sMarkerSize
    End Get
    Set(ByVal value As String)
      If m_sMarkerSize <> value Then
        m_sMarkerSize = value
        m_bPropertyChanged = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

  Public Property RotateSymbolsOnConvert() As Boolean
    Get
      RotateSymbolsOnConvert = m_bRotateSymbolsOnConvert
    End Get
    Set(ByVal value As Boolean)
      If m_bRotateSymbolsOnConvert <> value Then
        m_bRotateSymbolsOnConvert = value
        m_bPropertyChanged = True
        m_bChangeRequiresArcMapRestart = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

  Public Property RotateSymbolsOnTheFly() As Boolean
    Get
      RotateSymbolsOnTheFly = m_bRotateSymbolsOnTheFly
    End Get
    Set(ByVal value As Boolean)
      If m_bRotateSymbolsOnTheFly <> value Then
        m_bRotateSymbolsOnTheFly = value
        m_bPropertyChanged = True
        If Not m_bSuspendEvents Then
          RaiseFlaggedEvents()
        End If
      End If
    End Set
  End Property

#End Region

#Region " Class Initialization and Termination "

  ''' <summary>
  ''' Order matters here. The gallery lookups set m_sDFLT_DefaultRamp and m_sDFLT_DefaultScheme,
  ''' which RegReadAll, RegWriteAll and SetDefaults use as defaults.
  ''' </summary>
  Private Sub Class_Initialize_Renamed()

    m_ro = New RegistryFunctions
    ' With this flag on, the helper raises an error when a registry write fails.
    m_ro.RaiseWriteError = True

    DefaultRamps()
    DefaultSchemes()
  End Sub
  ''' <summary>
  ''' The constructor runs the initialization, so gallery enumeration happens every time the class
  ''' is created.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub

  Private Sub Class_Terminate_Renamed()
    m_ro = Nothing
    m_colDefaultSchemes = Nothing
    m_colDefaultRamps = Nothing
  End Sub

#End Region

#Region "Exposed Methods"

  ''' <summary>
  ''' Raises each event at most once for all changes flagged since the last call, then clears both
  ''' flags. It also lifts the suspension, so any later single property change notifies right away
  ''' again.
  ''' </summary>
  Private Sub RaiseFlaggedEvents()

    If m_bPropertyChanged Then
      RaiseEvent PropertyChanged()
    End If

    If m_bChangeRequiresArcMapRestart Then
      RaiseEvent ChangeRequiresArcMapRestart()
    End If

    m_bPropertyChanged = False
    m_bChangeRequiresArcMapRestart = False
    m_bSuspendEvents = False

  End Sub

  ''' <summary>
  ''' Loads every setting from HKEY_CURRENT_USER under "Software\ESRI\Desktop" plus the product
  ''' version. When a value is absent, its default is used.
  ''' </summary>
  Public Sub RegReadAll()

    ' Suspending events lets the eleven assignments below flag their changes without each one
    ' raising an event. The single RaiseFlaggedEvents call at the end sends one notification of
    ' each kind.
    m_bSuspendEvents = True

    ' The value is assigned through the property, not the field, so a value that differs from the
    ' current one is counted as a change.
    DefaultRamp = m_ro.ReadRegValue( _
                    Registry.CurrentUser, _
                    ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\ColorRamp"), _
                    "DefaultRamp", _
                    m_sDFLT_DefaultRamp)

    DefaultScheme = m_ro.ReadRegValue( _
                    Registry.CurrentUser, _
                    ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\ColorRamp"), _
                    "DefaultScheme", _
                    m_sDFLT_DefaultScheme)

    BackgroundRGB = m_ro.ReadRegValue( _
                    Registry.CurrentUser, _
                    ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display"), _
                    "Background RGB", _
                    m_cDFLT_BackgroundRGB)

    MarkerSize = m_ro.ReadRegValue( _
                Registry.CurrentUser, _
                ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Symbol Defaults"), _
                "MarkerSize", _
                m_cDFLT_MarkerSize)

    LineWidth = m_ro.ReadRegValue( _
                Registry.CurrentUser, _
                ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Symbol Defaults"), _
                "LineWidth", _
                m_cDFLT_LineWidth)

    ' The registry integer is assigned to the enum property by implicit conversion. The setter
    ' does not check that it falls in the range 0 to 4.
    LineFeedbackStyle = m_ro.ReadRegValue( _
                        Registry.CurrentUser, _
                        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"), _
                        "LineFeedbackStyle", _
                        m_cDFLT_LineFeedbackStyle)

    LineFeedbackWidth = m_ro.ReadRegValue( _
                        Registry.CurrentUser, _
                        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"), _
                        "LineFeedbackWidth", _
                        m_cDFLT_LineFeedbackWidth)

    LineFeedbackColor = m_ro.ReadRegValue( _
                        Registry.CurrentUser, _
                        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"), _
                        "LineFeedbackColor", _
                        m_cDFLT_LineFeedbackColor)

    ' CBool turns the stored value into a Boolean before it reaches the property. For example, a
    ' stored 1 becomes True and a stored 0 becomes False.
    RotateSymbolsOnTheFly = CBool(m_ro.ReadRegValue( _
                            Registry.CurrentUser, _
                            ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation"), _
                            "RotateSymbolsOnTheFly", _
                            m_cDFLT_RotateSymbolsOnTheFly))

    RotateSymbolsOnConvert = CBool(m_ro.ReadRegValue( _
                            Registry.CurrentUser, _
                            ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation"), _
                            "RotateSymbolsOnConvert", _
                            m_cDFLT_RotateSymbolsOnConvert))

    DensifyAnnoBaseline = CBool(m_ro.ReadRegValue( _
                            Registry.CurrentUser, _
                            ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation"), _
                            "DensifyAnnoBaseline", _
                            m_cDFLT_DensifyAnnoBaseline))

    ' Raises at most one PropertyChanged and one ChangeRequiresArcMapRestart event for the whole
    ' load, and turns events back on.
    RaiseFlaggedEvents()

  End Sub

  ''' <summary>
  ''' Writes back only the settings whose current value differs from what the registry holds. Each
  ''' check reads the stored value first, using the same default as RegReadAll, so a setting equal
  ''' to its default with no stored value is never created.
  ''' </summary>
  Public Sub RegWriteAll()

    ' Strings are written as String values. The feedback integers further down are written as
    ' DWord values.
    If DefaultRamp <> _
      m_ro.ReadRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\ColorRamp"), _
        "DefaultRamp", _
        m_sDFLT_DefaultRamp) _
      Then
      m_ro.WriteRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\ColorRamp"), _
        "DefaultRamp", _
        DefaultRamp, _
        RegistryValueKind.String)
    End If

    If DefaultScheme <> _
      m_ro.ReadRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\ColorRamp"), _
        "DefaultScheme", _
        m_sDFLT_DefaultScheme) _
      Then
      m_ro.WriteRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\ColorRamp"), _
        "DefaultScheme", _
        DefaultScheme, _
        RegistryValueKind.String)
    End If

    If BackgroundRGB <> _
      m_ro.ReadRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display"), _
        "Background RGB", _
        m_cDFLT_BackgroundRGB) _
      Then
      m_ro.WriteRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\Display"), _
        "Background RGB", _
        BackgroundRGB, _
        RegistryValueKind.String)
    End If

    If MarkerSize <> _
      m_ro.ReadRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Symbol Defaults"), _
        "MarkerSize", _
        m_cDFLT_MarkerSize) _
      Then
      m_ro.WriteRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Symbol Defaults"), _
        "MarkerSize", _
        MarkerSize, _
        RegistryValueKind.String)
    End If

    If LineWidth <> _
      m_ro.ReadRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Symbol Defaults"), _
        "LineWidth", _
        m_cDFLT_LineWidth) _
      Then
      m_ro.WriteRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Symbol Defaults"), _
        "LineWidth", _
        LineWidth, _
        RegistryValueKind.String)
    End If

    If LineFeedbackStyle <> _
      m_ro.ReadRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"), _
        "LineFeedbackStyle", _
        m_cDFLT_LineFeedbackStyle) _
      Then
      ' The enum is written as its integer, for example Dashed as 1.
      m_ro.WriteRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"), _
        "LineFeedbackStyle", _
        LineFeedbackStyle, _
        RegistryValueKind.DWord)
    End If

    If LineFeedbackWidth <> _
      m_ro.ReadRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"), _
        "LineFeedbackWidth", _
        m_cDFLT_LineFeedbackWidth) _
      Then
      m_ro.WriteRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"), _
        "LineFeedbackWidth", _
        LineFeedbackWidth, _
        RegistryValueKind.DWord)
    End If

    If LineFeedbackColor <> _
      m_ro.ReadRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"), _
        "LineFeedbackColor", _
        m_cDFLT_LineFeedbackColor) _
      Then
      m_ro.WriteRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings"), _
        "LineFeedbackColor", _
        LineFeedbackColor, _
        RegistryValueKind.DWord)
    End If

    ' CInt(True) is -1 in Visual Basic, so Math.Abs turns the property into 1 or 0. The read value
    ' also goes through Math.Abs, so both sides are compared on that 0/1 scale, and 1 or 0 is what
    ' gets written.
    If Math.Abs(CInt(RotateSymbolsOnTheFly)) <> _
      Math.Abs(m_ro.ReadBoolRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation"), _
        "RotateSymbolsOnTheFly", _
        m_cDFLT_RotateSymbolsOnTheFly)) _
            Then
      m_ro.WriteBoolRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation"), _
        "RotateSymbolsOnTheFly", _
        Math.Abs(CInt(RotateSymbolsOnTheFly)))
    End If

    If Math.Abs(CInt(RotateSymbolsOnConvert)) <> _
      Math.Abs(m_ro.ReadBoolRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation"), _
        "RotateSymbolsOnConvert", _
        m_cDFLT_RotateSymbolsOnConvert)) _
      Then
      m_ro.WriteBoolRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation"), _
        "RotateSymbolsOnConvert", _
        Math.Abs(CInt(RotateSymbolsOnConvert)))
    End If

    If Math.Abs(CInt(DensifyAnnoBaseline)) <> _
      Math.Abs(m_ro.ReadBoolRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation"), _
        "DensifyAnnoBaseline", _
        m_cDFLT_DensifyAnnoBaseline)) _
      Then
      m_ro.WriteBoolRegValue( _
        Registry.CurrentUser, _
        ("Software\ESRI\Desktop" & LicenseInitializer.PRODUCT_VERSION & "\ArcMap\Settings\Annotation"), _
        "DensifyAnnoBaseline", _
        Math.Abs(CInt(DensifyAnnoBaseline)))
    End If

  End Sub

  ''' <summary>
  ''' Resets every setting to its default in one batch, the same way RegReadAll does, and leaves the
  ''' registry untouched until RegWriteAll is called.
  ''' </summary>
  Public Sub SetDefaults()

    ' Suspends events so the resets flag changes without notifying one at a time. Only settings
    ' whose value actually differs from the default set any flag.
    m_bSuspendEvents = True

    DefaultRamp = m_sDFLT_DefaultRamp
    DefaultScheme = m_sDFLT_DefaultScheme
    BackgroundRGB = m_cDFLT_BackgroundRGB
    MarkerSize = m_cDFLT_MarkerSize
    LineWidth = m_cDFLT_LineWidth
    LineFeedbackStyle = m_cDFLT_LineFeedbackStyle
    LineFeedbackWidth = m_cDFLT_LineFeedbackWidth
    LineFeedbackColor = m_cDFLT_LineFeedbackColor
    RotateSymbolsOnTheFly = m_cDFLT_RotateSymbolsOnTheFly
    RotateSymbolsOnConvert = m_cDFLT_RotateSymbolsOnConvert
    DensifyAnnoBaseline = m_cDFLT_DensifyAnnoBaseline

    ' Sends the collected notifications once and resumes immediate events.
    RaiseFlaggedEvents()

  End Sub


  ''' <summary>
  ''' Returns the cached list of ramp names. On the first call it enumerates the gallery items in
  ''' category "Default Ramps" of ESRI.style, under the class named by the localized ColorRamps
  ''' resource string, and keeps the first name as the default ramp.
  ''' </summary>
  Public Function DefaultRamps() As Collection

    On Error GoTo eh

    ' The cache is created before enumeration starts. If an error stops the loop, a later call
    ' returns the partly filled collection instead of trying again.
    If m_colDefaultRamps Is Nothing Then
      m_colDefaultRamps = New Collection

      Dim pStyleGallery As ESRI.ArcGIS.Display.IStyleGallery = _
        New ESRI.ArcGIS.Framework.StyleGalleryClass
      Dim pEnumStyleGalleryItem As ESRI.ArcGIS.Display.IEnumStyleGalleryItem
      ' If the category holds no items, the collection stays empty and m_sDFLT_DefaultRamp stays
      ' unset.
      pEnumStyleGalleryItem = pStyleGallery.Items(i18N.GetResString(i18N.StrRes.ColorRamps), "ESRI.style", "Default Ramps")
      pEnumStyleGalleryItem.Reset()
      Dim pStyleGalleryItem As ESRI.ArcGIS.Display.IStyleGalleryItem
      While True
        pStyleGalleryItem = pEnumStyleGalleryItem.Next()
        If pStyleGalleryItem Is Nothing Then
          Exit While
        End If
        m_colDefaultRamps.Add(pStyleGalleryItem.Name)
        ' The first name added becomes the default, so the gallery's item order decides which ramp
        ' SetDefaults applies.
        If m_colDefaultRamps.Count = 1 Then
          m_sDFLT_DefaultRamp = pStyleGalleryItem.Name
        End If
      End While
      DefaultRamps = m_colDefaultRamps
      ' The gallery and enumerator are COM objects, so they are released explicitly here instead
      ' of waiting for garbage collection.
      If System.Runtime.InteropServices.Marshal.IsComObject(pStyleGallery) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pStyleGallery)
      If System.Runtime.InteropServices.Marshal.IsComObject(pEnumStyleGalleryItem) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pEnumStyleGalleryItem)
      pEnumStyleGalleryItem = Nothing
    Else
      DefaultRamps = m_colDefaultRamps
    End If
    Exit Function
' On any error, a warning box shows the error text plus two resource strings. The function then
' returns without assigning a result, so the caller gets Nothing.
eh:
    MsgBox(Err.Description & ControlChars.CrLf & ControlChars.CrLf & i18N.GetResString(7332), MsgBoxStyle.Exclamation, i18N.GetResString(7334))
  End Function

  ''' <summary>
  ''' Does the same as DefaultRamps, but for category "Default Schemes". It caches the names in
  ''' m_colDefaultSchemes and keeps the first name as m_sDFLT_DefaultScheme.
  ''' </summary>
  Public Function DefaultSchemes() As Collection

    On Error GoTo eh

    ' As with ramps, the cache exists before enumeration starts, so a failed first pass is never
    ' retried.
    If m_colDefaultSchemes Is Nothing Then
      m_colDefaultSchemes = New Collection

      Dim pStyleGallery As ESRI.ArcGIS.Display.IStyleGallery = _
        New ESRI.ArcGIS.Framework.StyleGalleryClass
      Dim pEnumStyleGalleryItem As ESRI.ArcGIS.Display.IEnumStyleGalleryItem
      pEnumStyleGalleryItem = pStyleGallery.Items(i18N.GetResString(i18N.StrRes.ColorRamps), "ESRI.style", "Default Schemes")
      pEnumStyleGalleryItem.Reset()
      Dim pStyleGalleryItem As ESRI.ArcGIS.Display.IStyleGalleryItem
      While True
        pStyleGalleryItem = pEnumStyleGalleryItem.Next()
        If pStyleGalleryItem Is Nothing Then
          Exit While
        End If
        m_colDefaultSchemes.Add(pStyleGalleryItem.Name)
        If m_colDefaultSchemes.Count = 1 Then
          m_sDFLT_DefaultScheme = pStyleGalleryItem.Name
        End If
      End While
      DefaultSchemes = m_colDefaultSchemes
      If System.Runtime.InteropServices.Marshal.IsComObject(pStyleGallery) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pStyleGallery)
      If System.Runtime.InteropServices.Marshal.IsComObject(pEnumStyleGalleryItem) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pEnumStyleGalleryItem)
      pEnumStyleGalleryItem = Nothing
    Else
      DefaultSchemes = m_colDefaultSchemes
    End If
    Exit Function
eh:
    MsgBox(Err.Description & ControlChars.CrLf & ControlChars.CrLf & i18N.GetResString(7332), MsgBoxStyle.Exclamation, i18N.GetResString(7334))
  End Function

  ''' <summary>
  ''' Builds a new collection of display names on every call. Collection indexes start at 1, so an
  ''' item's index equals the enum value plus one. For example, "Dotted" is item 3 and
  ''' LineFeedbackStyleEnum.Dotted is 2.
  ''' </summary>
  Public Function LineFeedbackStyles() As Collection
    Dim colLineFeedbackStyles = New Collection

    With colLineFeedbackStyles
      .Add("Solid") ' esriSLSSolid
      .Add("Dashed") ' esriSLSDash
      .Add("Dotted") ' esriSLSDot
      .Add("Dash-Dot") ' esriSLSDashDot
      .Add("Dash-Dot-Dot") ' esriSLSDashDotDot
    End With

    Return (colLineFeedbackStyles)

  End Function

#End Region

#End Region

End Class
