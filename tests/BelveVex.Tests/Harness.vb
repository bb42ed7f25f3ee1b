''' <summary>
''' Starts the program's own frmMain (its default instance, as modCommon.Main does) on a fresh
''' copy of stubs/Projects, and answers its modal boxes from a timer, in the order queued.
''' </summary>
Public Class Session
    Implements IDisposable

    Public ReadOnly Root As String
    Public ReadOnly Projects As String
    ''' <summary>The text of every box answered, in order.</summary>
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly mAnswers As New Queue(Of Func(Of Form, Boolean))
    Private WithEvents mTimer As New Timer With {.Interval = 50}
    ''' <summary>A box already answered may still be open for a tick; it takes no second answer.</summary>
    Private ReadOnly mAnswered As New HashSet(Of Form)

    Public Sub New()
        Root = Path.Combine(Path.GetTempPath(), "belvevex-" & Guid.NewGuid.ToString("N"))
        Projects = Path.Combine(Root, "Projects")
        CopyDir(Path.Combine(RepoDir, "stubs", "Projects"), Projects)
        Environment.SetEnvironmentVariable("INVENTOR_PROJECTS_PATH", Projects)
        ' A session closed by an earlier test leaves these set; a new start begins without them.
        gbAppExit = False : gbReadOnly = False
        Dim sLogs As String = Path.Combine(Application.StartupPath, "LogFiles")
        If Directory.Exists(sLogs) Then Directory.Delete(sLogs, True)
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\BelveVex\Settings", True)
            If k IsNot Nothing Then
                For Each sName In k.GetValueNames : k.DeleteValue(sName) : Next
            End If
        End Using
        mTimer.Start()
    End Sub

    Public Shared ReadOnly Property RepoDir As String
        Get
            Dim d As String = AppDomain.CurrentDomain.BaseDirectory
            While Not Directory.Exists(Path.Combine(d, "stubs", "Projects"))
                d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
            End While
            Return d
        End Get
    End Property

    Private Shared Sub CopyDir(ByVal sFrom As String, ByVal sTo As String)
        Directory.CreateDirectory(sTo)
        For Each f In Directory.GetFiles(sFrom) : File.Copy(f, Path.Combine(sTo, Path.GetFileName(f))) : Next
        For Each d In Directory.GetDirectories(sFrom) : CopyDir(d, Path.Combine(sTo, Path.GetFileName(d))) : Next
    End Sub

    ''' <summary>The path of a sample file, e.g. P("Project1/Part1.ipt").</summary>
    Public Function P(ByVal sRel As String) As String
        Return Path.Combine(Projects, sRel.Replace("/"c, Path.DirectorySeparatorChar))
    End Function

    ''' <summary>Queues an answer: the button, and for an input box the text typed first.</summary>
    Public Function Answer(ByVal result As DialogResult, Optional ByVal sText As String = Nothing) As Session
        mAnswers.Enqueue(Function(f As Form)
                             If sText IsNot Nothing Then
                                 For Each c As Control In f.Controls
                                     If TypeOf c Is TextBox Then c.Text = sText
                                 Next
                             End If
                             f.DialogResult = result
                             Return True
                         End Function)
        Return Me
    End Function

    ''' <summary>Queues a custom answer, e.g. for a file dialog.</summary>
    Public Function Answer(ByVal act As Func(Of Form, Boolean)) As Session
        mAnswers.Enqueue(act)
        Return Me
    End Function

    ''' <summary>Queues the choice of a file in a file dialog: its path typed, then Open.</summary>
    Public Function AnswerFile(ByVal ffn As String) As Session
        Return Answer(Function(f As Form)
                          Dim all = AllControls(f)
                          ' the file-name box: it holds the name the program preset, not the filter or folder
                          all.OfType(Of ComboBox).First(Function(c) c.Text Like "*.*" AndAlso Not c.Text.Contains("(")).Text = ffn
                          all.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                          Return True
                      End Function)
    End Function

    Private Shared Function AllControls(ByVal c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each child As Control In c.Controls
            l.Add(child) : l.AddRange(AllControls(child))
        Next
        Return l
    End Function

    Public ReadOnly Property Pending As Integer
        Get
            Return mAnswers.Count
        End Get
    End Property

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Not f.Modal OrElse Not f.Visible OrElse Not mAnswered.Add(f) Then Continue For
            Seen.Add(BoxText(f))
            If mAnswers.Count = 0 Then
                f.DialogResult = DialogResult.Cancel ' an unexpected box: recorded and dismissed
            Else
                mAnswers.Dequeue()(f)
            End If
            Exit For
        Next
    End Sub

    Private Shared Function BoxText(ByVal f As Form) As String
        Dim fi = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi IsNot Nothing Then Return CStr(fi.GetValue(f))
        Return String.Join(" ", f.Controls.OfType(Of Label).Select(Function(l) l.Text)) & " " & f.Text
    End Function

    ''' <summary>Shows the program's default frmMain as Application.Run does; Load runs inside.</summary>
    Public Function Start() As frmMain
        Dim frm As frmMain = My.MyProject.Forms.frmMain
        frm.Show()
        Pump()
        Return frm
    End Function

    Public Shared Sub Pump(Optional ByVal ms As Integer = 200)
        Dim t As Date = Date.Now.AddMilliseconds(ms)
        While Date.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Gives a list the keyboard focus, as a click does, and selects its item by name.</summary>
    Public Shared Sub SelectItem(ByVal lv As ListView, ByVal sName As String)
        lv.FindForm.Activate()
        lv.Focus()
        Pump(100)
        Assert.True(lv.Focused)
        For Each lvi As ListViewItem In lv.SelectedItems.Cast(Of ListViewItem).ToArray : lvi.Selected = False : Next
        Dim item As ListViewItem = lv.Items(sName)
        Assert.NotNull(item)
        item.Focused = True
        item.Selected = True
        Pump(100)
    End Sub

    ''' <summary>Raises a key press on a control, as the keyboard does.</summary>
    Public Shared Sub PressKey(ByVal c As Control, ByVal ch As Char)
        c.GetType.GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(c, {New KeyPressEventArgs(ch)})
        Pump(100)
    End Sub

    ''' <summary>Presses a shortcut key in a control, as the keyboard does.</summary>
    Public Shared Sub Shortcut(ByVal c As Control, ByVal keyData As Keys)
        Dim m As Message = Message.Create(c.Handle, &H100, New IntPtr(keyData And Keys.KeyCode), IntPtr.Zero)
        c.GetType.GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(c, {m, keyData})
        Pump(100)
    End Sub

    ''' <summary>Starts in edit mode and answers the search report.</summary>
    Public Function StartEditing() As frmMain
        Answer(DialogResult.Yes).Answer(DialogResult.OK)
        Dim frm = Start()
        Assert.Equal(0, Pending)
        Return frm
    End Function

    ''' <summary>Writes a stand-in document.</summary>
    Public Sub WriteDoc(ByVal sRel As String, ByVal ParamArray lines() As String)
        File.WriteAllLines(P(sRel), lines)
    End Sub

    ''' <summary>The full paths a document references, read back through the stand-in server.</summary>
    Public Shared Function RefsOnDisk(ByVal ffn As String) As List(Of String)
        Dim doc = New Inventor.ApprenticeServerComponentClass().Open(ffn)
        Dim l As New List(Of String)
        For Each r As Inventor.ReferencedFileDescriptor In doc.ReferencedFileDescriptors : l.Add(r.FullFileName) : Next
        For Each r As Inventor.ReferencedOLEFileDescriptor In doc.ReferencedOLEFileDescriptors : l.Add(r.FullFileName) : Next
        Return l
    End Function

    Public Shared Function Names(ByVal lv As ListView) As List(Of String)
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Name).ToList
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            f.Dispose()
        Next
        ' Closing frmMain calls Application.Exit; its messages are handled here, not in the next test.
        Pump(300)
        Try : Directory.Delete(Root, True) : Catch : End Try
    End Sub
End Class
