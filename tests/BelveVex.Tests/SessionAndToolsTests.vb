''' <summary>
''' Covers start-up and the tool and help commands: the second-copy check, refresh, file search,
''' preview, selection by kind, handing files to the system, saved settings and help. The
''' second-copy tests rely on another user's log in LogFiles whose session has a begin line and no
''' end line. Some tests reach outside the form: they put a recording xdg-open first on PATH and
''' restore PATH in Finally, or read the clipboard. Log checks rely on Session clearing LogFiles at
''' each start.
''' </summary>
Public Class SessionAndToolsTests

    Private Shared ReadOnly Property UserLog As String
        Get
            ' The current user's log, named by the lower-cased login name, in LogFiles beside the
            ' program.
            Return Path.Combine(Application.StartupPath, "LogFiles", Environment.UserName.ToLower & ".log")
        End Get
    End Property

    ''' <summary>Puts a recording xdg-open first on PATH; returns the file it writes its arguments to.</summary>
    Private Shared Function FakeXdgOpen(ByVal s As Session) As String
        ' Both files live under the session root, so Dispose deletes them with it; each xdg-open
        ' call appends one line, so line order is call order.
        Dim bin = Path.Combine(s.Root, "bin"), got = Path.Combine(s.Root, "opened.txt")
        Directory.CreateDirectory(bin)
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" >> '" & got & "'" & vbLf)
        ' Waiting for chmod makes sure the script is executable before the program can run it.
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        ' Prepended, so this xdg-open is found before any other on PATH; callers must restore the
        ' old value themselves.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return got
    End Function

    Private Shared Sub WriteOtherUsersOpenSession()
        Directory.CreateDirectory(Path.GetDirectoryName(UserLog))
        ' A begin-session line with the current time and no end line makes the start treat this
        ' log's user as running the program.
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(UserLog), "petrov.log"), vbCrLf & Now.ToString & " Begining session  BelveVex 1.00")
    End Sub

    <Fact>
    Public Sub SecondCopy_GoesOnReadOnly_OnYes_AndEverySessionIsLogged()
        Using s As New Session
            WriteOtherUsersOpenSession()
            Directory.CreateDirectory(s.P("Project1/Empty"))
            ' Yes chooses read-only; OK answers the box that follows.
            s.Answer(DialogResult.Yes).Answer(DialogResult.OK)
            Dim frm = s.Start()
            Assert.Contains("Программа уже запущена пользователем petrov", s.Seen(0))
            Assert.EndsWith(" - Только чтение", frm.Text)
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Plate.ipt"))
            ' In read-only mode Rename, Delete and Make folder are disabled while Open stays
            ' enabled.
            Assert.False(frm.mnuFileRename.Enabled)
            Assert.False(frm.mnuFileDelete.Enabled)
            Assert.True(frm.mnuFileOpen.Enabled)
            Session.SelectItem(frm.lvL, s.P("Project1/Empty"))
            Assert.False(frm.mnuFileMakeDir.Enabled)
            Assert.False(frm.mnuFileDelete.Enabled)
            frm.mnuFileExit.PerformClick() ' Выход
            Session.Pump()
            ' Blank lines are dropped, so the last two lines are this session's read-only begin
            ' and its end.
            Dim lines = File.ReadAllLines(UserLog).Where(Function(l) l.Length > 0).ToArray
            Assert.Contains("Begining session  BelveVex 1.00  Read only", lines(lines.Length - 2))
            Assert.Contains("End session  BelveVex 1.00", lines.Last)
        End Using
    End Sub

    <Fact>
    Public Sub SecondCopy_Quits_OnNo()
        Using s As New Session
            WriteOtherUsersOpenSession()
            ' No ends the program during start-up, so the form is disposed or never shown, and the
            ' log still gets an end line.
            s.Answer(DialogResult.No)
            Dim frm = s.Start()
            Assert.True(frm.IsDisposed OrElse Not frm.Visible)
            Assert.Contains("End session", File.ReadAllText(UserLog))
        End Using
    End Sub

    <Fact>
    Public Sub Refresh_ShowsWhatChangedOnDisk()
        Using s As New Session
            Dim frm = s.StartEditing()
            ' The folder is made after start-up, so only the refresh can bring it into both
            ' panels.
            Directory.CreateDirectory(s.P("New"))
            frm.mnuCmdRefresh.PerformClick() ' Ctrl+U
            Assert.NotNull(frm.lvL.Items(s.P("New")))
            Assert.NotNull(frm.lvR.Items(s.P("New")))
        End Using
    End Sub

    <Fact>
    Public Sub FindFiles_ListsByMask_PreviewsAndGoesToTheFile()
        Using s As New Session
            Dim frm = s.StartEditing()
            ' These locals are filled inside the answer, which runs from the harness timer while
            ' frmFind is modal, and checked after the click returns.
            Dim found As New List(Of String), image As Image = Nothing, none As String = ""
            ' This custom answer drives frmFind itself and closes it if still open, instead of
            ' setting a dialog result.
            s.Answer(Function(f As Form)
                         Dim ff = DirectCast(f, frmFind)
                         Session.Shortcut(ff.lvFiles, Keys.Control Or Keys.Right) ' nothing found yet: stays open
                         ff.cbFindMask.Text = "*.dwg"
                         ff.btnFind.PerformClick()
                         ' With no match, the list holds one item whose text is the not-found
                         ' message.
                         none = ff.lvFiles.Items(0).Text
                         ' Upper-case *.IAM still finds Assembly1.iam, so the mask match ignores
                         ' case.
                         ff.cbFindMask.Text = "*.IAM"
                         ff.btnFind.PerformClick()
                         found.AddRange(Session.Names(ff.lvFiles))
                         found.Add(ff.lblResult.Text)
                         image = ff.picImage.Image
                         Session.Shortcut(ff.lvFiles, Keys.Control Or Keys.Right) ' the button's key
                         found.Add(ff.Visible.ToString)
                         If ff.Visible Then ff.Close() ' so that a failure ends the dialog
                         Return True
                     End Function)
            frm.mnuCmdFindFiles.PerformClick() ' Alt+F
            Assert.Equal("Файлы Autodesk Inventor не найдены", none)
            Assert.Equal({s.P("Project1/Assembly1.iam"), "Результаты поиска  1", "False"}, found)
            Assert.NotNull(image)
            ' After the search closes, the left panel is in Project1 with the found file selected
            ' and the list focused.
            Assert.Equal(s.P("Project1"), frm.lvL.Items(0).Name)
            Assert.True(frm.lvL.Items(s.P("Project1/Assembly1.iam")).Selected)
            Assert.True(frm.lvL.Focused)
        End Using
    End Sub

    <Fact>
    Public Sub Preview_ShowsTheThumbnail_AndHidesWhenTurnedOff()
        Using s As New Session
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            ' The default frmImage instance is the one the main form shows for the preview.
            Dim img = My.MyProject.Forms.frmImage
            Assert.True(img.Visible)
            Assert.Equal("Part1.ipt", img.lblFileName.Text)
            Assert.NotNull(img.picImage.Image)
            ' Broken.ipt cannot be read, so the picture is cleared instead of keeping Part1's.
            Session.SelectItem(frm.lvL, s.P("Project1/Broken.ipt"))
            Assert.Null(img.picImage.Image) ' the stand-in cannot read it
            ' Unchecking the toolbar button hides the preview and also unchecks the menu setting.
            frm.tsbPreview.Checked = False
            Assert.False(img.Visible)
            Assert.False(frm.mnuSettsShowImage.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub Select_AllFiles_OrOneKind_InAPanel()
        Using s As New Session
            ' An upper-case extension checks that selecting by kind ignores case.
            s.WriteDoc("Project1/Washer.IPT", "Version 19", "PartNumber Washer", "Designer X")
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            frm.mnuSelOnlyPart.PerformClick()
            Dim sel = Function() frm.lvL.SelectedItems.Cast(Of ListViewItem).Select(Function(i) Path.GetFileName(i.Name)).OrderBy(Function(n) n).ToArray
            ' Selecting parts takes every .ipt in the folder, including the .newVer and unreadable
            ' ones.
            Assert.Equal({"Broken.ipt", "Part1.ipt", "Part1.newVer.ipt", "Plate.ipt", "Washer.IPT"}, sel())
            frm.mnuSelAllFiles.PerformClick()
            ' All files adds the assembly and the drawing; assemblies-and-parts then leaves the
            ' drawing out.
            Assert.Equal({"Assembly1.iam", "Assembly1.idw", "Broken.ipt", "Part1.ipt", "Part1.newVer.ipt", "Plate.ipt", "Washer.IPT"}, sel())
            frm.mnuSelAssmPart.PerformClick()
            Assert.DoesNotContain("Assembly1.idw", sel())
            Assert.Contains("Assembly1.iam", sel())
        End Using
    End Sub

    <Fact>
    Public Sub OpenShowAndCopyPath_HandTheFileToTheSystem_ThePanel_AndTheClipboard()
        Using s As New Session
            ' Saved before FakeXdgOpen changes PATH and put back in Finally even if an assertion
            ' fails.
            Dim sPath = Environment.GetEnvironmentVariable("PATH")
            Dim got = FakeXdgOpen(s)
            Try
                Dim frm = s.StartEditing()
                frm.cbPjL.SelectedItem = "Project1"
                Session.SelectItem(frm.lvL, s.P("Project1/Parts"))
                frm.mnuFileOpenFold.PerformClick() ' a folder opens itself
                frm.mnuFileCopyPath.PerformClick()
                Assert.Equal(s.P("Project1/Parts"), Clipboard.GetText())
                Session.SelectItem(frm.lvL, s.P("Project1/Assembly1.iam"))
                ' For a file, Open hands over the file itself and Open folder hands over the
                ' folder holding it, Project1.
                frm.mnuFileOpen.PerformClick()
                frm.mnuFileOpenFold.PerformClick()
                frm.mnuFileCopyPath.PerformClick()
                Assert.Equal(s.P("Project1/Assembly1.iam"), Clipboard.GetText())
                Session.SelectItem(frm.lvRefs, s.P("Project1/Parts/Part2.ipt"))
                frm.mnuFileShow.PerformClick() ' show the referenced file on its panel
                Session.Pump(500)
                ' The recorded order is Parts, the assembly, then Project1; the longer pump gives
                ' the started processes time to write.
                Assert.Equal({s.P("Project1/Parts"), s.P("Project1/Assembly1.iam"), s.P("Project1")}, File.ReadAllLines(got))
                ' The referenced file may be shown on either panel, so both are checked.
                Assert.True(frm.lvL.Items.ContainsKey(s.P("Project1/Parts/Part2.ipt")) OrElse frm.lvR.Items.ContainsKey(s.P("Project1/Parts/Part2.ipt")))
            Finally
                Environment.SetEnvironmentVariable("PATH", sPath)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Settings_AreSavedAndReadAtTheNextStart()
        Using s As New Session
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Parts"))
            ' Enter opens Parts, so Parts is the last folder saved at exit.
            Session.PressKey(frm.lvL, Chr(13))
            frm.mnuSettsAutoFind.Checked = False
            frm.mnuSettsRequestToWorkingMode.Checked = False
            frm.mnuSettsStartInCenter.PerformClick() ' off: the window opens where it was closed
            frm.Location = New Point(60, 40)
            frm.mnuFileExit.PerformClick()
            Session.Pump()
            gbAppExit = False ' a new start is a new process
            s.Answer(DialogResult.No) ' the search at start is off: do not search this time
            ' My.Forms gives a new default frmMain once the old one is disposed, so Load reads the
            ' saved settings again.
            frm = s.Start()
            Assert.Contains("отключен в настройках", s.Seen.Last)
            Assert.Equal(s.P("Project1/Parts"), frm.lvL.Items(0).Name) ' the last folders
            Assert.False(frm.mnuSettsAutoFind.Checked)
            ' The location set before exit comes back because starting in the centre was turned
            ' off.
            Assert.Equal(New Point(60, 40), frm.Location)
        End Using
    End Sub

    <Fact>
    Public Sub Help_ManualBesideTheProgram_OrItsMessage_AndAbout()
        Using s As New Session
            Dim frm = s.StartEditing()
            ' Two OKs: one for the manual-not-found message, Seen(2), and one for the About box,
            ' Seen(3), after StartEditing's two boxes.
            s.Answer(DialogResult.OK).Answer(DialogResult.OK)
            frm.mnuHelpManual.PerformClick()
            Assert.Equal("Руководство пользователя не найдено", s.Seen(2))
            Session.SelectItem(frm.lvR, s.P("Project1"))
            frm.mnuHelpAbout.PerformClick()
            Assert.Contains("Версия файла 1.0.0.0", s.Seen(3))
            ' Focus goes back to the list that had it before About.
            Assert.True(frm.lvR.Focused)
            Dim sPath = Environment.GetEnvironmentVariable("PATH")
            Dim manual = Path.Combine(Application.StartupPath, "Брагин Коммандер 1.00.pdf")
            Try
                Dim got = FakeXdgOpen(s)
                ' An empty file is enough: only its presence matters before its path goes to
                ' xdg-open.
                File.WriteAllText(manual, "")
                frm.mnuHelpManual.PerformClick()
                Session.Pump(500)
                Assert.Equal({manual}, File.ReadAllLines(got))
            Finally
                ' Deleted in Finally so later tests find the manual missing again.
                File.Delete(manual)
                Environment.SetEnvironmentVariable("PATH", sPath)
            End Try
        End Using
    End Sub

End Class
