Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32

''' <summary>
''' Runs the program's settings form for a test: the registry is the test's own (test.runsettings
''' points HOME and MONO_REGISTRY_PATH at a temporary folder), the stand-in installation is
''' registered, and every modal dialog the form opens is answered by the test.
''' </summary>
Friend Module Harness

    Public Const DESKTOP As String = "Software\ESRI\Desktop10.0"

    ''' <summary>The stand-in installation folder in stubs/.</summary>
    Public ReadOnly Property InstallDir As String
        Get
            Dim d As String = AppDomain.CurrentDomain.BaseDirectory
            Do Until File.Exists(Path.Combine(d, "stubs", "Install", "bin", "ArcMap.exe"))
                d = Path.GetDirectoryName(d)
            Loop
            Return Path.Combine(d, "stubs", "Install")
        End Get
    End Property

    ''' <summary>
    ''' Empties the test's registry and writes what the host's setup writes.
    ''' </summary>
    Public Sub ResetRegistry()
        If Not Environment.GetFolderPath(Environment.SpecialFolder.Personal).StartsWith(Path.GetTempPath()) Then Throw New InvalidOperationException("HOME is not the tests' own folder (see test.runsettings).")
        If Registry.CurrentUser.OpenSubKey("Software\ESRI") IsNot Nothing Then Registry.CurrentUser.DeleteSubKeyTree("Software\ESRI")
        If Registry.LocalMachine.OpenSubKey("Software\ESRI") IsNot Nothing Then Registry.LocalMachine.DeleteSubKeyTree("Software\ESRI")
        If Registry.LocalMachine.OpenSubKey("Software\Microsoft\Jet") IsNot Nothing Then Registry.LocalMachine.DeleteSubKeyTree("Software\Microsoft\Jet")
        Registry.LocalMachine.CreateSubKey(DESKTOP).SetValue("InstallDir", InstallDir)
        Registry.LocalMachine.CreateSubKey(DESKTOP & "\CoreRuntime").SetValue("InstallVersion", "10.0")
    End Sub

    Public Function UserValue(ByVal SubKey As String, ByVal Name As String) As Object
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(DESKTOP & "\" & SubKey)
            Return If(k Is Nothing, Nothing, k.GetValue(Name))
        End Using
    End Function

    Public Function MachineValue(ByVal SubKey As String, ByVal Name As String) As Object
        Using k As RegistryKey = Registry.LocalMachine.OpenSubKey(DESKTOP & "\" & SubKey)
            Return If(k Is Nothing, Nothing, k.GetValue(Name))
        End Using
    End Function

    ''' <summary>
    ''' Answers the modal windows that open on this thread; Nothing closes them as unexpected.
    ''' </summary>
    <ThreadStatic> Private m_oAnswer As Action(Of Form)

    ''' <summary>
    ''' Runs Body on a new UI thread, where the program's default form instances are its own. A
    ''' timer hands each modal window that opens to the answer of AnswerDialogs; any other modal
    ''' window is closed, so that none can block the test, and fails the test.
    ''' </summary>
    Public Sub OnUiThread(ByVal Body As Action)
        Dim oError As Exception = Nothing
        Dim oUnexpected As New List(Of String)
        Dim th As New Thread(Sub()
                                 Dim oSeen As New HashSet(Of Form)
                                 Try
                                     Using t As New Windows.Forms.Timer With {.Interval = 100}
                                         AddHandler t.Tick, Sub()
                                                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                                    If f.Visible AndAlso f.Modal AndAlso oSeen.Add(f) Then
                                                                        If m_oAnswer Is Nothing Then oUnexpected.Add(f.Text) : f.Close() Else m_oAnswer(f)
                                                                    End If
                                                                Next
                                                            End Sub
                                         t.Start()
                                         Body()
                                     End Using
                                 Catch ex As Exception
                                     oError = ex
                                 Finally
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         f.Close()
                                     Next
                                 End Try
                             End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        If Not th.Join(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("The form did not finish.")
        If oError IsNot Nothing Then Throw New Exception(oError.ToString(), oError)
        If oUnexpected.Count > 0 Then Throw New InvalidOperationException("Unexpected window: " & String.Join(", ", oUnexpected))
    End Sub

    ''' <summary>
    ''' Opens the program's main form as My.Application does, through its default instance.
    ''' </summary>
    Public Function OpenSettings() As AdvancedArcMapSettings.frmSettings
        Dim f As AdvancedArcMapSettings.frmSettings = Global.AdvancedArcMapSettings.My.MyProject.Forms.frmSettings
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Runs Action, handing each modal window that it opens to Answer, which must close it.
    ''' Returns the captions of the windows answered.
    ''' </summary>
    Public Function AnswerDialogs(ByVal Answer As Action(Of Form), ByVal Action As Action) As List(Of String)
        Dim oCaptions As New List(Of String)
        m_oAnswer = Sub(f)
                        oCaptions.Add(f.Text)
                        Answer(f)
                    End Sub
        Try
            Action()
        Finally
            m_oAnswer = Nothing
        End Try
        Return oCaptions
    End Function

    Public Function Find(Of T As Control)(ByVal Parent As Control, Optional ByVal Name As String = Nothing, Optional ByVal Text As String = Nothing) As T
        For Each c As Control In Parent.Controls
            If TypeOf c Is T AndAlso (Name Is Nothing OrElse c.Name = Name) AndAlso (Text Is Nothing OrElse c.Text = Text) Then Return c
            Dim found As T = Find(Of T)(c, Name, Text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Raises a control's protected event method, as leaving or clicking the control does.
    ''' </summary>
    Public Sub Raise(ByVal Ctl As Control, ByVal Method As String, ByVal Args As EventArgs)
        GetType(Control).GetMethod(Method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Ctl, {Args})
    End Sub

End Module
