Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The settings program's jobs, each run from the program's start: the form opens through its
''' default instance, a control is changed, Apply is clicked and the registry is read.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test starts from a freshly
    ''' emptied registry holding only the installation keys that ResetRegistry writes.
    ''' </summary>
    Public Sub New()
        ResetRegistry()
    End Sub

    <Fact>
    Public Sub Open_ReadsTheSettingsIntoEveryTab()
        ' The stored 700 differs from the 500 that Reset shows elsewhere, so the first text box
        ' proves the form reads the registry rather than its defaults.
        Registry.CurrentUser.CreateSubKey(DESKTOP & "\Display").SetValue("Refresh Rate", 700, RegistryValueKind.DWord)
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       Assert.Equal(11, f.tabSettings.TabCount)
                       Assert.Equal("700", f.txtDataFrame(0).Text)
                       Assert.Equal(Path.Combine(InstallDir, "Styles"), f.txtSystemPaths(0).Text)
                       Assert.Equal("Yellow to Dark Red", f.cboSymbolsAndGraphics(0).Text)
                       Assert.Equal("9500", f.txtEditor(7).Text)
                       Assert.True(f.optRaster(0).Checked)
                       Assert.Equal(3, f.cboLinearReferencing(7).SelectedIndex)
                       Assert.Equal("500", f.txtGraphs(0).Text)
                       Assert.Equal(13, Find(Of ListView)(f.DataGraphColorPalette1).Items.Cast(Of ListViewItem).Count(Function(i) i.Checked))
                       Assert.Equal("Horizontal Line", f.cboTOCAndData(2).Text)
                       Assert.Equal("32", f.txtPrintAndExport(0).Text)
                       ' Opening only reads values, so Apply stays disabled until a control
                       ' changes.
                       Assert.False(f.btnApply.Enabled)
                   End Sub)
    End Sub

    <Fact>
    Public Sub EditAndApply_WritesTheChangeOfEveryTab()
        ' The folder exists on disk, and its full path is what Apply is expected to store as the
        ' predefined reference systems path.
        Dim sPath As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "refsys")).FullName
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       f.txtSystemPaths(3).Text = sPath
                       f.txtDataFrame(0).Text = "250"
                       ' Unchecking this box stores 0 in the machine-wide TimeoutWarning value,
                       ' not under the current user.
                       f.chkMiscellaneous(11).CheckState = CheckState.Unchecked
                       f.txtEditor(7).Text = "12000"
                       f.txtAdvancedEditing(0).Text = "BEARING"
                       f.txtGraphs(1).Text = "4000"
                       ' The selected index is stored as is: index 2 becomes LineFeedbackStyle 2.
                       f.cboSymbolsAndGraphics(5).SelectedIndex = 2
                       ' Choosing the fifth raster option stores DrawingMode 1, so option indexes
                       ' do not map one to one onto stored values.
                       f.optRaster(4).Checked = True
                       f.txtLinearReferencing(0).Text = "RID"
                       ' The check box is inverted: unchecking it stores SuppressDrawingErrors as
                       ' 1.
                       f.chkTOCAndData(10).CheckState = CheckState.Unchecked
                       f.txtPrintAndExport(4).Text = "7000"
                       Assert.True(f.btnApply.Enabled)
                       f.btnApply.PerformClick()
                       Assert.False(f.btnApply.Enabled)
                   End Sub)
        ' These reads run after OnUiThread has joined the UI thread and closed every form, so they
        ' see only what Apply and closing wrote.
        Assert.Equal(sPath, UserValue("ArcMap\Settings\Reference Systems", "Predefined Path"))
        Assert.Equal(250, UserValue("Display", "Refresh Rate"))
        Assert.Equal(0, MachineValue("Settings", "TimeoutWarning"))
        ' ResetRegistry deletes the Jet key, so MaxLocksPerFile can only be here because Apply
        ' wrote the editor's text box into the Jet 4.0 engine settings.
        Assert.Equal(12000, Registry.LocalMachine.OpenSubKey("Software\Microsoft\Jet\4.0\Engines\Jet 4.0").GetValue("MaxLocksPerFile"))
        Assert.Equal("BEARING", UserValue("ArcMap\Editor\COGO", "Angle"))
        Assert.Equal(4000, UserValue("Graphs", "MaxDataPoints"))
        Assert.Equal(2, UserValue("ArcMap\Settings", "LineFeedbackStyle"))
        Assert.Equal(1, UserValue("ArcMap\Raster", "DrawingMode"))
        Assert.Equal("RID", UserValue("ArcMap\LinearReferencing", "RouteField"))
        Assert.Equal(1, UserValue("Display", "SuppressDrawingErrors"))
        Assert.Equal(7000, UserValue("Export\ExportObjectsParams", "pdf_MaxVertices"))
    End Sub

    <Fact>
    Public Sub Apply_WritesOnlyWhatChanged()
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       f.txtPrintAndExport(0).Text = "64"
                       ' The label shows the megabyte value in bytes: 64 × 1,048,576 = 67,108,864.
                       Assert.Equal("= 67,108,864", f.lblPrintAndExportByteValue.Text)
                       f.btnApply.PerformClick()
                   End Sub)
        ' Collects every value name under the current user's ESRI key, recursing into each subkey,
        ' as "key\name" strings.
        Dim oWritten As New List(Of String)
        Dim walk As Action(Of RegistryKey) = Sub(k)
                                                 oWritten.AddRange(k.GetValueNames().Select(Function(n) k.Name & "\" & n))
                                                 For Each s In k.GetSubKeyNames()
                                                     walk(k.OpenSubKey(s))
                                                 Next
                                             End Sub
        ' ResetRegistry leaves nothing under this key, so every name found was written by Apply or
        ' by closing the form.
        walk(Registry.CurrentUser.OpenSubKey("Software\ESRI"))
        ' Closing the form saves its position and last tab as well.
        Assert.Equal({"OutputSizeLimit", "Settings Dialog Last Tab", "Settings Dialog Position"}, oWritten.Select(Function(s) s.Substring(s.LastIndexOf("\") + 1)).OrderBy(Function(s) s).ToArray())
        ' The limit is stored in bytes, not in the megabytes typed into the box.
        Assert.Equal(64 * 1048576, UserValue("Display", "OutputSizeLimit"))
    End Sub

    <Fact>
    Public Sub Reset_ShowsTheDefaultsAndApplyWritesThem()
        Registry.CurrentUser.CreateSubKey(DESKTOP & "\Display").SetValue("Refresh Rate", 700, RegistryValueKind.DWord)
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       ' Reset only fills the controls with defaults, replacing the stored 700
                       ' with 500, and enables Apply; the registry changes only when Apply is
                       ' clicked.
                       f.btnReset.PerformClick()
                       Assert.Equal("500", f.txtDataFrame(0).Text)
                       Assert.True(f.btnApply.Enabled)
                       f.btnApply.PerformClick()
                   End Sub)
        Assert.Equal(500, UserValue("Display", "Refresh Rate"))
    End Sub

    <Fact>
    Public Sub Reread_DropsUnappliedEdits()
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       f.txtTOCAndData(7).Text = "5"
                       ' The registry changes behind the form after the edit, so Reread must
                       ' replace the unapplied "5" with the stored 20.
                       Registry.CurrentUser.CreateSubKey(DESKTOP & "\ArcMap\Settings").SetValue("MaxNumOverflowLabels", 20, RegistryValueKind.DWord)
                       f.btnReread.PerformClick()
                       Assert.Equal("20", f.txtTOCAndData(7).Text)
                       ' After rereading, the controls match the registry again, so Apply is
                       ' disabled.
                       Assert.False(f.btnApply.Enabled)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Close_SavesPositionAndTabForTheNextStart()
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       f.Location = New Drawing.Point(40, 60)
                       f.tabSettings.SelectedIndex = 7
                       f.btnClose.PerformClick()
                   End Sub)
        Assert.Equal("600,900", UserValue("ArcMap\Settings", "Settings Dialog Position"))
        ' A second UI thread gets a new default instance of the form, which reads the saved tab
        ' and location when it opens.
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       Assert.Equal(7, f.tabSettings.SelectedIndex)
                       Assert.Equal(New Drawing.Point(40, 60), f.Location)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Browse_PutsTheChosenFolderInThePath()
        ' A nested folder makes the test walk more than one level of the folder tree.
        Dim sChosen As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "browse", "chosen")).FullName
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       ' The answer runs on the timer inside the folder dialog that the browse
                       ' button opens, and it must close that dialog itself.
                       AnswerDialogs(Sub(dlg)
                                         ' The folder tree names each folder node by its path: find "/", then go down.
                                         Dim tree = Find(Of TreeView)(dlg)
                                         ' Searches level by level for the node tagged "/",
                                         ' expanding each level first so that its children exist
                                         ' before the next level is built.
                                         Dim node As TreeNode = Nothing
                                         Dim oLevel = tree.Nodes.Cast(Of TreeNode).ToList()
                                         Do While node Is Nothing
                                             oLevel.ForEach(Sub(n) n.Expand())
                                             node = oLevel.FirstOrDefault(Function(n) CStr(n.Tag) = "/")
                                             oLevel = oLevel.SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).ToList()
                                         Loop
                                         ' Paths here use "/" separators: for example,
                                         ' "/tmp/browse/chosen" trims to "tmp/browse/chosen" and
                                         ' is walked as tmp, browse, chosen, each found by node
                                         ' text.
                                         For Each sPart In sChosen.Trim("/"c).Split("/"c)
                                             node.Expand()
                                             node = node.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = sPart)
                                         Next
                                         tree.SelectedNode = node
                                         ' Clicking OK makes the dialog return OK, so the chosen
                                         ' folder's path is copied into the text box.
                                         Find(Of Button)(dlg, Nothing, "OK").PerformClick()
                                     End Sub,
                                     Sub() f.btnSystemPaths(3).PerformClick())
                       Assert.Equal(sChosen, f.txtSystemPaths(3).Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub PickColors_StoresBackgroundAndLineFeedbackColors()
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       ' Selects the symbols and graphics tab before clicking its colour buttons.
                       f.tabSettings.SelectedIndex = 6
                       For Each i In {2, 7}
                           AnswerDialogs(Sub(dlg)
                                             ' The colour dialog takes the colour as
                                             ' space-separated red, green and blue values typed
                                             ' into its text box.
                                             Find(Of TextBox)(dlg).Text = "255 0 0"
                                             dlg.AcceptButton.PerformClick()
                                         End Sub,
                                         Sub() f.btnSymbolsAndGraphics(i).PerformClick())
                           ' Each colour button shows the picked colour as its background.
                           Assert.Equal(Drawing.Color.FromArgb(255, 0, 0).ToArgb(), f.btnSymbolsAndGraphics(i).BackColor.ToArgb())
                       Next
                       f.btnApply.PerformClick()
                   End Sub)
        ' The background colour is stored as the same "R G B" text, while the line feedback colour
        ' is stored as a number: red alone packs to 255 with red in the low byte.
        Assert.Equal("255 0 0", UserValue("Display", "Background RGB"))
        Assert.Equal(255, UserValue("ArcMap\Settings", "LineFeedbackColor"))
    End Sub

    <Fact>
    Public Sub DeleteMonitorSettings_RemovesTheStoredSize()
        ' A stored monitor height enables the delete button and overrides the measured size.
        Registry.CurrentUser.CreateSubKey(DESKTOP & "\Display").SetValue("MonitorHeight", 300, RegistryValueKind.DWord)
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       f.tabSettings.SelectedIndex = 2
                       Assert.Equal("300", f.txtMiscellaneous(0).Text)
                       Assert.True(f.btnMiscellanous(2).Enabled)
                       f.btnMiscellanous(2).PerformClick()
                       ' With the stored value gone, the box shows the screen height in
                       ' millimetres at 96 pixels per inch: 1080 pixels × 25.4 / 96 = 285.75,
                       ' which CInt rounds to 286.
                       Assert.Equal(CStr(CInt(Screen.PrimaryScreen.Bounds.Height * 25.4 / 96)), f.txtMiscellaneous(0).Text)
                       f.btnApply.PerformClick()
                       ' Once Apply removes the stored height, there is nothing left to delete, so
                       ' the button is disabled.
                       Assert.False(f.btnMiscellanous(2).Enabled)
                   End Sub)
        Assert.Null(UserValue("Display", "MonitorHeight"))
    End Sub

    <Fact>
    Public Sub RangeCheck_RejectsAValueOutsideTheRangeAndKeepsTheBoundary()
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       Dim e As New System.ComponentModel.CancelEventArgs
                       f.txtDataFrame(0).Text = "1001"
                       ' Validating 1001 shows one "Value out of range" message and cancels,
                       ' keeping focus on the box.
                       Dim oCaptions = AnswerDialogs(Sub(dlg) dlg.Close(), Sub() Raise(f.txtDataFrame(0), "OnValidating", e))
                       Assert.True(e.Cancel)
                       Assert.Equal({"Value out of range"}, oCaptions)
                       e = New System.ComponentModel.CancelEventArgs
                       f.txtDataFrame(0).Text = "1000"
                       ' No answer is set here, so any message window would be closed and fail the
                       ' test; 1000 must pass silently, showing the upper bound is inclusive.
                       Raise(f.txtDataFrame(0), "OnValidating", e)
                       Assert.False(e.Cancel)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ColorPalette_ChoosesMovesAndChecksColors()
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       f.tabSettings.SelectedIndex = 5
                       Dim cbo = Find(Of ComboBox)(f.DataGraphColorPalette1)
                       Dim lvw = Find(Of ListView)(f.DataGraphColorPalette1)
                       ' Chooses the first palette and focuses the first colour so that the Down
                       ' button moves that colour.
                       cbo.SelectedIndex = 0
                       lvw.FocusedItem = lvw.Items(0)
                       Find(Of Button)(f.DataGraphColorPalette1, "btnDown").PerformClick()
                       ' Checks the first unchecked colour in list order after the move.
                       lvw.Items.Cast(Of ListViewItem).First(Function(i) Not i.Checked).Checked = True
                       f.btnApply.PerformClick()
                   End Sub)
        Assert.Equal(0, UserValue("Graphs", "DefaultPaletteIndex"))
        ' The first color moved down, and the first unchecked color checked at the end of the list.
        Assert.Equal("14,10,9,11,12,13,14,1,2,3,4,5,6,8,0", UserValue("Graphs", "DefaultColorTable"))
    End Sub

    <Fact>
    Public Sub UACAdvisory_OpensFromItsLabelAndSavesDoNotShowAgain()
        OnUiThread(Sub()
                       Dim f = OpenSettings()
                       Dim sInfo As String = Nothing
                       ' The advisory's check box sets "do not show again", and accepting the
                       ' dialog writes it.
                       Dim oCaptions = AnswerDialogs(Sub(dlg)
                                                         sInfo = Find(Of Label)(dlg, "lblInfo1").Text
                                                         Find(Of CheckBox)(dlg).Checked = True
                                                         dlg.AcceptButton.PerformClick()
                                                     End Sub,
                                                     Sub() Raise(f.lblUACAdvisory, "OnClick", EventArgs.Empty))
                       ' The advisory's caption matches the settings form's own caption.
                       Assert.Equal({f.Text}, oCaptions)
                       Assert.NotEmpty(sInfo)
                   End Sub)
        ' The flag is stored as the string "0" rather than as a number.
        Assert.Equal("0", UserValue("ArcMap\Settings", "Settings Dialog Show UAC Advisory"))
    End Sub

End Class
