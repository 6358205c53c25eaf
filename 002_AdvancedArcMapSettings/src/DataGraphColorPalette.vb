Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Class DataGraphColorPalette
#Region "Member variables"
  Private m_oColorPalettes As ColorPalettes
  Private m_sDefaultColorTable As String
  Private m_eDefaultPaletteIndex As ColorPalettes.PaletteIndexEnum
  Private m_bDontRepopulate As Boolean
#End Region


#Region "Constants"
  ''' <summary>
  ''' The leading 13 is the count of the thirteen palette indices that follow it.
  ''' </summary>
  Private Const m_cDFLT_DefaultColorTable As String = "13,9,10,11,12,13,14,1,2,3,4,5,6,8"
  Private Const m_cDFLT_DefaultPaletteIndex As Short = 5
  Private Const m_cDFLT_FrameCaption As String = "Default color &palette and order of appearance"
  Private Const m_cDFLT_ToolTipText_ColorPallete As String = _
    "This is the graphics server color palette that will be used to create graph element colors."
  Private Const m_cDFLT_ToolTipText_ColorList As String = _
    "Checked colors will be used in the order they appear here"
  Private Const m_cDFLT_ToolTipText_DownButton As String = "Move selected color down"
  Private Const m_cDFLT_ToolTipText_UpButton As String = "Move selected color up"
#End Region


#Region "Events"
  Public Event PropertyChanged(propName As String)
  Public Event DefaultColorTableChanged As DefaultColorTableChangedEventHandler
  Public Event DefaultPaletteIndexChanged As DefaultPaletteIndexChangedEventHandler
#End Region


#Region "Delegate procedures"
  Public Delegate Sub DefaultColorTableChangedEventHandler(ByVal Sender As Object, ByVal e As EventArgs)
  Public Delegate Sub DefaultPaletteIndexChangedEventHandler(ByVal Sender As Object, ByVal e As EventArgs)
#End Region


#Region "Constructor"
  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    MyBase.New()
    InitializeComponent()
    UserControl_Initialize()
    AddHandler Me.Resize, AddressOf DataGraphColorPalette_Resize
  End Sub
#End Region


#Region "Properties"
  ''' <summary>
  ''' Shadows the base property so that changing Enabled also raises PropertyChanged.
  ''' </summary>
  Overloads Property Enabled() As Boolean
    Get
      Enabled = MyBase.Enabled
    End Get
    Set(NewValue As Boolean)
      MyBase.Enabled = NewValue
      RaiseEvent PropertyChanged("Enabled")
    End Set
  End Property

  Property ControlBackColor() As Color
    Get
      ' Return the background color of the listbox.
      ' GET THIS FROM ANY CONTROL IN THE UC THAT
      ' SHOULD BE THEIR OVERALL BACKCOLOR!!!!
      Return lvwColorList.BackColor
    End Get
    Set(NewValue As Color)
      lvwColorList.BackColor = NewValue
      cboColorPalette.BackColor = NewValue
      RaiseEvent PropertyChanged("ControlBackColor")
    End Set
  End Property

  Property ControlForeColor() As Color
    Get
      'get color from any of the sub-controls this
      'should be set so that they're all the same color
      ControlForeColor = lvwColorList.ForeColor
    End Get
    Set(NewValue As Color)
      frameBorder.ForeColor = NewValue
      lvwColorList.ForeColor = NewValue
      cboColorPalette.ForeColor = NewValue
      RaiseEvent PropertyChanged("ControlForeColor")
    End Set
  End Property
  Property ControlFont() As Font
    Get
      'get the font from any control; they should all be the same
      Return MyBase.Font
    End Get

    Set(NewValue As Font)
      ' The same font is pushed to each child control so they all match MyBase.Font, which the
      ' getter returns.
      MyBase.Font = NewValue
      frameBorder.Font = NewValue
      cboColorPalette.Font = NewValue
      lvwColorList.Font = NewValue
      btnDown.Font = NewValue
      btnUp.Font = NewValue
      RaiseEvent PropertyChanged("ControlFont")
    End Set
  End Property
  Property FrameBackColor() As Color
    Get
      Return frameBorder.BackColor
    End Get

    Set(NewValue As Color)
      frameBorder.BackColor = NewValue
      RaiseEvent PropertyChanged("FrameBackColor")
    End Set
  End Property
  Property FrameCaption() As String
    Get
      Return frameBorder.Text
    End Get

    Set(NewValue As String)
      RaiseEvent PropertyChanged("FrameCaption")
    End Set
  End Property
  Property FrameForeColor() As Color
    Get
      Return frameBorder.ForeColor
    End Get

    Set
      frameBorder.ForeColor = Value
      RaiseEvent PropertyChanged("FrameForeColor")
    End Set
  End Property
  Property ListView() As View
    Get
      Return lvwColorList.View()
    End Get

    Set
      lvwColorList.View() = Value
      RaiseEvent PropertyChanged("ListView")
    End Set
  End Property
  Property ToolTipText_ColorList As String
    Get
      Return ToolTip1.GetToolTip(lvwColorList)
    End Get
    Set
      ' Value must come from the control, not settings
    End Set
  End Property

  Property ToolTipText_ColorPallete As String
    Get
      Return ToolTip1.GetToolTip(cboColorPalette)
    End Get
    Set
      ' Value must come from the control, not settings
      RaiseEvent PropertyChanged("ToolTipText_ColorPallete")
    End Set
  End Property

  Property ToolTipText_DownButton As String
    Get
      Return ToolTip1.GetToolTip(btnDown)
    End Get
    Set
      ' Value must come from the control, not settings
      RaiseEvent PropertyChanged("ToolTipText_DownButton")
    End Set
  End Property

  Property ToolTipText_UpButton As String
    Get
      Return ToolTip1.GetToolTip(btnUp)
    End Get
    Set
      ' Value must come from the control, not settings
      RaiseEvent PropertyChanged("ToolTipText_UpButton")
    End Set
  End Property

  Public Property DefaultColorTable() As String
    Get
      DefaultColorTable = m_sDefaultColorTable
    End Get
    Set(ByVal vNewValue As String)
      ' PropertyChanged is raised on every assignment, while DefaultColorTableChanged is raised
      ' only when the string actually differs.
      RaiseEvent PropertyChanged("DefaultColorTable")
      If Not (m_sDefaultColorTable = vNewValue) Then
        m_sDefaultColorTable = vNewValue
        If Not m_bDontRepopulate Then PopulateColorList()
        RaiseEvent DefaultColorTableChanged(Me, Nothing)
      End If
    End Set
  End Property

  Public Property DefaultPaletteIndex() As ColorPalettes.PaletteIndexEnum
    Get
      DefaultPaletteIndex = m_eDefaultPaletteIndex
    End Get
    Set(ByVal vNewValue As ColorPalettes.PaletteIndexEnum)
      ' Rangecheck new property value
      If vNewValue < ColorPalettes.PaletteIndexEnum.Color_Default_16 Or vNewValue > ColorPalettes.PaletteIndexEnum.Color_Yellow_Scale_128 Then
        ' This error number is vbObjectError + 1. It is raised before any event, so an
        ' out-of-range value never changes state or notifies listeners.
        Err.Raise(vbObjectError + 1, "DataGraphColorPalette.DefaultPaletteIndex", _
          "DefaultPaletteIndex setting out of range (" & _
          0 & "-" & 12 & "): " & vNewValue)
      End If
      ' PropertyChanged is raised even when the value is unchanged. DefaultPaletteIndexChanged is
      ' raised only on a real change.
      RaiseEvent PropertyChanged("DefaultPaletteIndex")
      If Not (m_eDefaultPaletteIndex = vNewValue) Then
        m_eDefaultPaletteIndex = vNewValue
        If Not m_bDontRepopulate Then cboColorPalette.SelectedIndex = m_eDefaultPaletteIndex
        RaiseEvent DefaultPaletteIndexChanged(Me, Nothing)
      End If
    End Set
  End Property
#End Region


#Region "Private methods"
  Private Sub UserControl_InitProperties()
    MyBase.Enabled = True

    MyBase.Font = Font
    MyBase.BackColor = System.Drawing.SystemColors.Control()
    MyBase.ForeColor = System.Drawing.SystemColors.ControlText()

    ' frame
    frameBorder.Font = Font
    frameBorder.BackColor = System.Drawing.SystemColors.Control()
    frameBorder.ForeColor = System.Drawing.SystemColors.ControlText()
    frameBorder.Text = m_cDFLT_FrameCaption

    ' dropdown
    cboColorPalette.Font = Font
    cboColorPalette.BackColor = System.Drawing.SystemColors.Window()
    cboColorPalette.ForeColor = System.Drawing.SystemColors.WindowText()
    ToolTip1.SetToolTip(cboColorPalette, m_cDFLT_ToolTipText_ColorPallete)

    ' listview
    lvwColorList.Font = Font
    lvwColorList.BackColor = System.Drawing.SystemColors.Window()
    lvwColorList.ForeColor = System.Drawing.SystemColors.WindowText()
    lvwColorList.View() = System.Windows.Forms.View.List
    ToolTip1.SetToolTip(lvwColorList, m_cDFLT_ToolTipText_ColorList)

    ' buttons
    btnDown.Font = Font
    btnUp.Font = Font
    ToolTip1.SetToolTip(btnDown, m_cDFLT_ToolTipText_DownButton)
    ToolTip1.SetToolTip(btnUp, m_cDFLT_ToolTipText_UpButton)

    m_sDefaultColorTable = m_cDFLT_DefaultColorTable
    m_eDefaultPaletteIndex = ColorPalettes.PaletteIndexEnum.Color_Solid_128
  End Sub

  Private Sub DebugShowCurrentProperties(sCaller As String)
  End Sub

  Private Sub DataGraphColorPalette_Resize(ByVal sender As Object, ByVal e As EventArgs)
    ' The frame fills the control. The combo box and the list take the width left of the up and
    ' down buttons, and the list the height below the combo box.
    frameBorder.SetBounds(0, 0, Width, Height)
    cboColorPalette.Width = Math.Max(0, Width - 74)
    lvwColorList.SetBounds(16, 56, Math.Max(0, Width - 74), Math.Max(0, Height - 72))
    btnUp.Left = Width - 51
    btnDown.Left = Width - 51
  End Sub

  Private Sub btnDown_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnDown.Click
    Call ShiftColor(ShiftColorEnum.Down)
    ' When the item reaches the end of the list, the clicked button becomes disabled, so focus
    ' moves to the opposite button instead.
    If Not btnDown.Enabled Then btnUp.Focus()
  End Sub

  Private Sub btnUp_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnUp.Click
    Call ShiftColor(ShiftColorEnum.Up)
    ' This mirrors the down button: focus leaves the button that has just become disabled at the
    ' top of the list.
    If Not btnUp.Enabled Then btnDown.Focus()
  End Sub

  Private Sub btnWriteNewColorPalettesClass_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnWriteNewColorPalettesClass.Click
    Call NewColorPalettesClass()
  End Sub

  Private Sub cboColorPalette_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboColorPalette.SelectedIndexChanged
    ' The flag stops the DefaultPaletteIndex setter from writing SelectedIndex back to this combo
    ' while its own change event is running.
    m_bDontRepopulate = True
    DefaultPaletteIndex = cboColorPalette.SelectedIndex
    m_bDontRepopulate = False
    ' The image list must be rebuilt first, because PopulateColorList checks table indices against
    ' imlColors.Images.Count.
    Call PopulateImageList()
    Call PopulateColorList()
  End Sub


  Private Sub EnableDirectionButtons(Item As ListViewItem)
    If Not (Item Is Nothing) Then
      ' Up is allowed only below the first item and down only above the last. Without an item,
      ' both buttons are disabled.
      btnUp.Enabled = (Item.Index > 0)
      btnDown.Enabled = (Item.Index < (lvwColorList.Items.Count - 1))
    Else
      btnUp.Enabled = False
      btnDown.Enabled = False
    End If
  End Sub
  Private m_bItemClickFired As Boolean
  Private Sub lvwColorList_ItemClick(sender As Object, e As MouseEventArgs) Handles lvwColorList.MouseClick
    Dim Item As ListViewItem = lvwColorList.FocusedItem
    Call UpdateDefaultColorTableProperty()
    Call EnableDirectionButtons(Item)
    m_bItemClickFired = True
  End Sub

  Private Sub lvwColorList_KeyDown(
      ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles _
      lvwColorList.KeyDown
    Dim KeyCode As Short = eventArgs.KeyCode
    ' The modifier keys sit above bit 16 of KeyData, so this division yields 1 for Shift, 2 for
    ' Ctrl and 4 for Alt, combined as bit flags.
    Dim Shift As Short = eventArgs.KeyData \ &H10000
  End Sub

  Private Sub NewColorPalettesClass()
    ' Write a new ColorPalettes class based on the updated PalDefs.h header

    ' Error trap
    On Error GoTo Err_Handler

    ' Locals
    Dim SrcColorPalettesClassFile As String
    Dim TempFile As String
    Dim iRetval As Integer ' MsgBox value
    Dim iCharPos As Integer ' STring position

    ' Open source PalDefs.h file and new target ColorPalettes.cls file
    SrcColorPalettesClassFile = IO.Path.Combine(My.Application.Info.DirectoryPath, "PalDefs.h")
    If IO.File.Exists(SrcColorPalettesClassFile) Then
      If MsgBox("WARNING: This will overwrite the ColorPalettes class file in this project using information from the PalDefs.h header file from the DataGraph tool." & vbCrLf & vbCrLf & "Press OK to continue.", vbOKCancel + vbExclamation, "Create New ColorPalettes Class") = MsgBoxResult.Cancel Then
        MsgBox("Canceled!" & vbCrLf & vbCrLf & "A new ColorPalettes class was not written.", vbExclamation, "Create New ColorPalettes Class")
        Exit Sub
      End If
    Else
      MsgBox("Cannot create a new ColorPalettes class. The PalDefs.h header file is not in the current directory. For more information, see the instructions in the comments at the top of the ColorPalettes class.", MsgBoxStyle.Exclamation, "Create New ColorPalettes Class")
      Exit Sub
    End If

    ' Locals
    Dim aPalettePropertyNames As New Collection ' of String
    Dim aPalettePropertyIndices As New Collection ' of Integer

    ' Write the PalDefs.h as comments in the new class file, and
    ' create a collection of the color palette names from
    ' comments in the header file
    TempFile = IO.Path.GetTempFileName()
    Dim srcfile As New IO.StreamReader(SrcColorPalettesClassFile)
    ' GetTempFileName has already created an empty file, so opening it in append mode starts from
    ' empty.
    Dim fout As New IO.StreamWriter(TempFile, True)
    Dim sLine As String
    Dim fIn As Boolean, fEndOfTable As Boolean
    With fout
      Do While Not srcfile.EndOfStream
        sLine = Trim(srcfile.ReadLine())
        ' A line starting with "{" opens a color table and "}" closes it. A row starting with "-1"
        ' stops adding entries before the closing brace.
        If Microsoft.VisualBasic.Left(sLine, 1) = "{" Then
          sLine = Replace(sLine, "{", "")
          sLine = Trim(sLine)
          fIn = True
        ElseIf Microsoft.VisualBasic.Left(sLine, 1) = "}" Then
          fIn = False
          fEndOfTable = True
        End If
        If fIn Then
          If Microsoft.VisualBasic.Left(sLine, 2) = "-1" Then
            fIn = False
          Else
            ' The first comma turns into a space only when a "//" comment follows it. For example,
            ' "255, // Red" becomes "    .Add 255  ' Red". A row with no "//" keeps its comma,
            ' because InStr then returns 0.
            iCharPos = InStr(sLine, ",")
            If (iCharPos > 0 And iCharPos < InStr(sLine, "//")) Then _
              sLine = Replace(sLine, ",", " ", 1, 1)
            sLine = Replace(sLine, "//", "'")
            .WriteLine("    .Add " & sLine)
          End If
        ElseIf fEndOfTable Then
          .WriteLine("  End With")
          .WriteLine("End Function")
          .WriteLine()
          fEndOfTable = False
        Else
          If Microsoft.VisualBasic.Left(sLine, 2) = "//" Then
            ' A header comment containing " -- " names a palette. The text after "-- " becomes the
            ' enum member and name, and "Palette_" plus that text, with spaces and hyphens turned
            ' into underscores, becomes the procedure name.
            If InStr(sLine, " -- ") Then
              aPalettePropertyNames.Add(Mid(sLine, InStr(sLine, "--") + 3))
              aPalettePropertyIndices.Add(ValidProcName("Palette_" & aPalettePropertyNames(aPalettePropertyNames.Count)))
              .WriteLine("Private Function " & aPalettePropertyIndices(aPalettePropertyIndices.Count) & "() As Collection")
              .WriteLine("  Set " & aPalettePropertyIndices(aPalettePropertyIndices.Count) & " = New Collection")
              .WriteLine()
              .WriteLine("  With " & aPalettePropertyIndices(aPalettePropertyIndices.Count))
            End If
          End If
        End If
      Loop
      fout.Close()
    End With
    srcfile.Close()
    fout = Nothing
    srcfile = Nothing

    ' Copy each line from the temp file containing the converted PalDefs.h contents to the
    ' existing ColorPalettes class file, adding enumeration and procedures to provide 
    ' public acces to the table and a list of color descriptions.
    srcfile = New IO.StreamReader(TempFile)
    fout = New IO.StreamWriter(IO.Path.Combine(My.Application.Info.DirectoryPath, "ColorPalettes.cls"))
    With fout
      .WriteLine("VERSION 1.0 CLASS")
      ' Add descriptive comments explaining the process of generating a new
      ' palettes class, as a warning to programmers that edits should not be made
      ' directly to the class, but instead this process should be followed when
      ' it is necessary to edit or update the class.
      .WriteLine("BEGIN")
      .WriteLine("  MultiUse = -1  'True")
      .WriteLine("  Persistable = 0  'NotPersistable")
      .WriteLine("  DataBindingBehavior = 0  'vbNone")
      .WriteLine("  DataSourceBehavior = 0   'vbNone")
      .WriteLine("  MTSTransactionMode = 0   'NotAnMTSObject")
      .WriteLine("END")
      .WriteLine("Attribute VB_Name = ""ColorPalettes""")
      .WriteLine("Attribute VB_GlobalNameSpace = False")
      .WriteLine("Attribute VB_Creatable = True")
      .WriteLine("Attribute VB_PredeclaredId = False")
      .WriteLine("Attribute VB_Exposed = False")
      .WriteLine("Option Explicit")
      .WriteLine("")
      .WriteLine("' ===================================================================================")
      .WriteLine("' ColorPalettes class")
      .WriteLine("' Created " & Now())
      .WriteLine("'")
      .WriteLine("' BE CAREFUL MAKING EDITS TO THIS CLASS!  It was automatically generated by the")
      .WriteLine("' NewColorPalettesClass() method in the DataGraphColorPalette control.")
      .WriteLine("' ===================================================================================")
      .WriteLine("' If the color palettes in the DataGraph tool change, follow these steps to")
      .WriteLine("' generate a new ColorPalettes class.")
      .WriteLine("'")
      .WriteLine("' 1. Place the updated PalDefs.h header file from the DataGraph tool in the current")
      .WriteLine("'    directory, i.e., the directory containing the source code for this settings")
      .WriteLine("'    application.  The location of the PalDefs.h file at the time of this writing")
      .WriteLine("'    is \ArcGIS\Map\CartoUI\Core\DataGraph.")
      .WriteLine("'")
      .WriteLine("' 2. In the VB IDE, display the DataGraphColorPalette user control. Temporarily")
      .WriteLine("'    set the btnWriteNewColorPalettesClass ('Write new ColorPalettes class')")
      .WriteLine("'    button's Visible property True.  Do NOT save the file after this change.")
      .WriteLine("'")
      .WriteLine("' 3. Run the project in the VB IDE.  In the running application, switch to the Graphs")
      .WriteLine("'    tab and press the 'Write new ColorPalettes class' button, then exit the program.")
      .WriteLine("'    This will overwrite the ColorPalettes class file in this project.")
      .WriteLine("'")
      .WriteLine("' 4. Close the project without saving any changes and reopen it.  When you reopen")
      .WriteLine("'    the project, the new ColorPalettes class will be loaded in the VB IDE.")
      .WriteLine("' ===================================================================================")
      .WriteLine("")
      .WriteLine("' DataGraph palettes")
      .WriteLine("Public Enum PaletteIndexEnum")
      For Each s In aPalettePropertyNames
        .WriteLine("  [" & s & "]")
      Next
      .WriteLine("End Enum")
      .WriteLine()

      .WriteLine("' This function returns a collection of color palette names.")
      .WriteLine("'")
      .WriteLine("' NOTE: The DefaultPaletteIndex property holds the index to the palettes")
      .WriteLine("'       listed here; this index is 0-based, so a property value of 0")
      .WriteLine("'       refers to the 1st palette in this list.  Since Collections are")
      .WriteLine("'       1-based, the Collection index is 1 higher than the property value.")
      .WriteLine("'       This should be taken into account when assigning property values.")
      .WriteLine("'")
      .WriteLine("Public Function PaletteNames() As Collection")
      .WriteLine("  Set PaletteNames = New Collection")
      .WriteLine()
      .WriteLine("  With PaletteNames")
      For Each s In aPalettePropertyNames
        .WriteLine("    .Add """ & s & """")
      Next
      .WriteLine("  End With")
      .WriteLine("End Function")
      .WriteLine()

      .WriteLine("' This function returns a collection of RGB numbers as specified by index.")
      .WriteLine("'")
      .WriteLine("' NOTE: For the same reasoning as described in the note in the PaletteNames()")
      .WriteLine("'       method, the Collection's indexes will be 1 higher than the color indexes")
      .WriteLine("'       when the values are ultimately combined into the DefaultColorTable property.")
      .WriteLine("'")
      .WriteLine("'       This function has been divi'd up into several ""Palette_XXXX"" procedures")
      .WriteLine("'       because VB has a limitation whereby no single procedure can be larger than 64K.")
      .WriteLine("'")
      ' Each palette gets its own procedure and this Select Case only dispatches to it, to keep
      ' every generated procedure under the 64K limit described above.
      .WriteLine("Public Function Palette(ByVal Index As PaletteIndexEnum) As Collection")
      .WriteLine("  Select Case Index")
      For i = 1 To aPalettePropertyNames.Count
        .WriteLine("    Case [" & aPalettePropertyNames(i) & "]")
        .WriteLine("      Set Palette = " & aPalettePropertyIndices.Item(i) & "()")
      Next
      .WriteLine("  End Select")
      .WriteLine("End Function")
      .WriteLine()

      ' The converted palette procedures from the temp file go after the enum and lookup
      ' functions.
      Do Until srcfile.EndOfStream
        .WriteLine(srcfile.ReadLine())
      Loop
      .Close()
    End With
    srcfile.Close()
    fout = Nothing
    srcfile = Nothing
    IO.File.Delete(TempFile)

    iRetval = MsgBox("A new ColorPalettes class has been written. Please teminate this application now, and close the project without saving it. When you reopen the project, the new ColorPalettes class will be in the project.", MsgBoxStyle.Information, "Create New ColorPalettes Class")

    Exit Sub

Err_Handler:
    ' Error 70 is "Permission denied", which here usually means the target class file could not be
    ' opened for writing.
    If Err.Number = 70 Then
      Err.Description = Err.Description & vbCrLf & vbCrLf & "Make sure the ColorPalettes.cls file is not write-protected."
    End If
    MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Unable to create new ColorPalettes class")
    If Not (fout Is Nothing) Then fout.Close()
    If Not (srcfile Is Nothing) Then srcfile.Close()
    If TempFile <> "" Then IO.File.Delete(TempFile)
  End Sub


  Private Sub PopulateColorList()
    ' Locals
    Dim aColorTable As Collection
    Dim aVB6ColorTable() As String
    Dim lvwItem As ListViewItem
    Dim iColorIndex As Integer ' index value for colors in use (length of palette array)
    Dim iActiveColor As Integer ' Index value or specific color in use
    Dim bUnavailableColor As Boolean ' flag value for colors not offered by dropdown list
    Dim oImage As System.Drawing.Image

    aColorTable = New Collection
    aVB6ColorTable = Split(m_sDefaultColorTable, ",")

    With lvwColorList.Items
      ' First remove the existing ListViewItems
      .Clear()

      ' Now populate 
      For iColorIndex = 1 To UBound(aVB6ColorTable)
        ' Element 0 of the split table is the count, so the loop starts at 1. Indices at or past
        ' the current palette's image count still get an item, checked but without an image, and
        ' set the warning flag.
        If aVB6ColorTable(iColorIndex) < imlColors.Images.Count Then
          lvwItem = .Add(aVB6ColorTable(iColorIndex), CInt(aVB6ColorTable(iColorIndex)))
        Else
          lvwItem = .Add(aVB6ColorTable(iColorIndex))
          bUnavailableColor = True
        End If
        lvwItem.Checked = True
        aColorTable.Add(CInt(aVB6ColorTable(iColorIndex)))
      Next iColorIndex

      ' Each palette position not named in the table is then added unchecked after the checked
      ' ones, so the list always shows every palette color once, plus any out-of-range table
      ' entries.
      iActiveColor = 0
      For Each oImage In imlColors.Images
        If Not ValueIn(iActiveColor, aColorTable) Then
          lvwItem = .Add(CStr(iActiveColor), iActiveColor)
          lvwItem.Checked = False
        End If
        iActiveColor += 1
      Next
    End With ' Listitems collection object

    ' Make sure that at least 1 item is selected
    With lvwColorList
      ' Clear() leaves no focused item, so the first item is focused to give the up and down
      ' buttons a reference item.
      If (.Items.Count > 0 And .FocusedItem Is Nothing) Then .FocusedItem = .Items(0)
      Call EnableDirectionButtons(.FocusedItem())
    End With

    Call UpdateDefaultColorTableProperty()

    If bUnavailableColor Then
      MsgBox("One or more selected colors are not available in the selected color palette. Unavailable colors are not displayed in the color list.", vbExclamation, "Unavailable graph palette color(s)")
    End If
  End Sub

  Private Sub PopulateImageList()
    ' Construct the system color palettes from the enumerations. This
    ' only needs to be done once per instance. After construction, it
    ' is only necessary to change which palette is pointed to when generating
    ' a color table.

    ' Locals
    Dim aPalette As Collection
    Dim vColor As Object
    Dim oImage As Bitmap
    Dim xOut As Integer, yOut As Integer

    ' The image list is detached while it is cleared and refilled, then attached again, so the
    ' list view never draws from a half-built list.
    lvwColorList.SmallImageList = Nothing
    imlColors.Images.Clear()

    ' Is used to visually represent color in listview and combo controls
    aPalette = m_oColorPalettes.Palette(m_eDefaultPaletteIndex)

    ' Image positions are 0-based in palette order, so an image index equals the color index
    ' stored in the table.
    For Each vColor In aPalette
      ' Define standard size, color filled bitmap
      oImage = New Bitmap(picColor.Width, picColor.Height)
      For xOut = 0 To picColor.Width - 1
        For yOut = 0 To picColor.Height - 1
          ' Each swatch gets a one-pixel black border around an interior filled with the palette's
          ' OLE color value.
          If (xOut = 0 Or xOut = picColor.Width - 1 Or _
              yOut = 0 Or yOut = picColor.Height - 1) Then
            oImage.SetPixel(xOut, yOut, Color.Black)
          Else
            oImage.SetPixel(xOut, yOut, ColorTranslator.FromOle(vColor))
          End If
        Next yOut
      Next xOut
      ' images are 0-based
      imlColors.Images.Add(oImage)
    Next
    lvwColorList.SmallImageList = imlColors
  End Sub

  Private Sub ShiftColor(ByVal Direction As ShiftColorEnum)
    ' Is called by other methods to adjust position of color
    ' in Selected list when either the up/down arrow is used

    ' Locals
    Dim lvwSelected As ListViewItem, iCurrentIndex As Integer, bCheckState As Boolean
    Dim lvwItem As ListViewItem

    With lvwColorList
      ' Dont shift this color beyond the ends of the list
      If (.FocusedItem Is Nothing) Then Exit Sub
      If Direction = ShiftColorEnum.Up Then
        If .FocusedItem.Index = 0 Then Exit Sub
      Else
        If .FocusedItem.Index = (.Items.Count - 1) Then Exit Sub
      End If

      ' Shortcut
      lvwSelected = .FocusedItem
      iCurrentIndex = lvwSelected.Index
      bCheckState = lvwSelected.Checked

      ' Use ListItem collection's remove and insert
      ' methods to adjust this item's position in the ListView
      .Items.RemoveAt(iCurrentIndex)
      ' Insert builds a new item, so the checked state read above has to be copied onto it.
      lvwItem = .Items.Insert(IIf(Direction = ShiftColorEnum.Up, iCurrentIndex - 1, iCurrentIndex + 1), lvwSelected.Name, lvwSelected.Text, lvwSelected.ImageIndex)
      lvwItem.Checked = bCheckState
      lvwItem.Selected = True
      .FocusedItem = lvwItem
    End With

    ' Enable direction buttons as appropriate
    Call EnableDirectionButtons(lvwItem)

    ' Update the color table property
    Call UpdateDefaultColorTableProperty()
  End Sub

  ' Merge the Colors object's ColorTable property with the
  ' DefaultColorIndexes property
  ' Colors are stored as an integral index in the color table
  ' The colors object manages an integral to RGB color 
  ' translation table. 
  ' If the color palette property is changed from the default
  ' value, the values in the default color palette may change
  ' and the default color table should be regenerated 
  ' using this method
  Private Sub UpdateDefaultColorTableProperty()
    ' Locals
    Dim sTable As String
    Dim lvwItem As ListViewItem
    Dim iSelectedColorCount As Integer

    sTable = ""
    For Each lvwItem In lvwColorList.Items
      If lvwItem.Checked Then
        sTable = sTable & "," & lvwItem.Text
        iSelectedColorCount += 1
      End If
    Next
    ' The table string is the count of checked colors followed by their indices in list order, so
    ' checked items 3 and 7 give "2,3,7". When nothing is checked the result is just "0".
    sTable = iSelectedColorCount & sTable

    ' Save new value to the default color look up table
    ' property
    m_bDontRepopulate = True
    DefaultColorTable = sTable
    m_bDontRepopulate = False
  End Sub

  Private Sub UserControl_Initialize()
    'Activate the reference to wherever the color palettes are
    With picColor
      .Visible = False
      ' These sizes are in twips, so at 96 DPI they give a 36 by 20 pixel swatch (540 / 15 and 300
      ' / 15).
      .Height = CInt(VB6.TwipsToPixelsY(300))
      .Width = CInt(VB6.TwipsToPixelsX(540))
      .ForeColor = Color.Black
    End With

    Dim aPalleteNames As Collection
    Dim sPNameItem As Object

    m_oColorPalettes = New ColorPalettes
    aPalleteNames = m_oColorPalettes.PaletteNames
    ' Palette names are added in collection order, so the combo's 0-based SelectedIndex equals the
    ' PaletteIndexEnum value.
    With cboColorPalette.Items
      .Clear()
      For Each sPNameItem In aPalleteNames
        .Add(sPNameItem)
      Next
    End With

    ' Defaults are set last, after the palette object and combo exist. The palette index is stored
    ' directly, so the combo and list are filled only when a selection or property assignment
    ' happens.
    Call UserControl_InitProperties()
  End Sub

  Private Sub UserControl_Terminate()
    m_oColorPalettes = Nothing
    ' The palette index returns to the first default palette once the palette object is released.
    m_eDefaultPaletteIndex = ColorPalettes.PaletteIndexEnum.Color_Default_16
  End Sub
#End Region

#Region "Public methods"
  ''' <summary>
  ''' Refresh rebuilds the color list from the current table string and image list. It does not
  ''' rebuild the image list.
  ''' </summary>
  Public Overrides Sub Refresh()
    Call PopulateColorList()
  End Sub
#End Region

#Region "Helper procedures"
  Private Function ValidProcName(ProcName As String) As String
    ' Used to convert String values to valid code
    ProcName = Replace(ProcName, " ", "_")
    ProcName = Replace(ProcName, "-", "_")
    ValidProcName = ProcName
  End Function

  ' NOTE: This general-purpose function, which 
  ' Is used to determine non-specific value types
  ' Is mimiced here to avoid a call to the Microsoft
  ' Visual Basic 6 for Controls compatibility class
  Private Function ValueIn(Value As Integer, Values As Collection) As Boolean
    ' Locals
    Dim vCollectionItem As Object

    ' This is a linear scan, and it compares each item to the integer value.
    For Each vCollectionItem In Values
      If vCollectionItem = Value Then
        ValueIn = True
        Exit For
      End If
    Next
  End Function
#End Region

  Private Enum ShiftColorEnum
    Up
    Down
  End Enum

  Private Sub lvwColorList_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvwColorList.ItemChecked
    ' When an item click has already rebuilt the table, the check change that comes with it skips
    ' a second rebuild, and the flag is reset either way.
    If Not m_bItemClickFired Then Call UpdateDefaultColorTableProperty()
    m_bItemClickFired = False
  End Sub

End Class
