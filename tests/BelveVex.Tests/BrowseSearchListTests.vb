''' <summary>
''' Drives the main form through a Session and checks what its panels and lists show: moving through
''' folders, the search for Inventor files with its cache file, and the containers and references
''' lists with their filters. Each test opens a Session in a Using block. Most let it start editing
''' and take back the form. The two-file search registers its dialog answer first and then starts
''' the Session itself. Items are matched by full paths that s.P builds from relative ones, and
''' label texts are compared with the program's Russian UI strings.
''' </summary>
Public Class BrowseSearchListTests

    <Fact>
    Public Sub Browse_EntersFolders_GoesUpButNotAboveProjects_AndFollowsTheOtherPanel()
        Using s As New Session
            Dim frm = s.StartEditing()
            Session.SelectItem(frm.lvL, s.P("Project1"))
            Session.PressKey(frm.lvL, Chr(13))
            ' After Enter on a folder, item 0 is named after that folder itself and stands for
            ' "..", which is why the next assert maps index 0 to "..".
            Assert.Equal(s.P("Project1"), frm.lvL.Items(0).Name)
            ' Folders come before files, each group in name order, and files that are not Inventor
            ' documents such as lockfile.lck are listed too.
            Assert.Equal({"..", "Docs", "OldVersions", "Parts", "Assembly1.iam", "Assembly1.idw", "Broken.ipt", "lockfile.lck",
                          "Part1.ipt", "Part1.newVer.ipt", "Plate.ipt", "Project1.ipj"},
                         frm.lvL.Items.Cast(Of ListViewItem).Select(Function(i) If(i.Index = 0, "..", Path.GetFileName(i.Name))))
            Assert.Equal("Project1", frm.cbPjL.Text)
            Session.SelectItem(frm.lvL, s.P("Project1/Parts"))
            Session.PressKey(frm.lvL, Chr(13))
            Assert.Contains(s.P("Project1/Parts/Part2.ipt"), Session.Names(frm.lvL))
            Session.SelectItem(frm.lvL, s.P("Project1/Parts/Part2.ipt"))
            ' Parts holds one file and no folders, so both counts read in the form "n из m" with
            ' those totals.
            Assert.Equal("Папок: 0 из 0, файлов: 1 из 1", frm.lblCountL.Text)
            Assert.Contains("/Project1/Parts/Part2.ipt", frm.lblRelPathCont.Text)
            frm.btnAsL.PerformClick() ' "Л": the right panel shows the left one's folder
            Assert.Equal(s.P("Project1/Parts"), frm.lvR.Items(0).Name)
            ' One Up from Parts reaches Project1; of the next two Up clicks, the second leaves the
            ' panel at the projects folder instead of going above it.
            frm.btnUpDirL.PerformClick()
            Assert.Equal(s.P("Project1"), frm.lvL.Items(0).Name)
            frm.btnUpDirL.PerformClick()
            frm.btnUpDirL.PerformClick()
            Assert.Equal(s.Projects, frm.lvL.Items(0).Name)
            ' Choosing Project1 in the combo first shows that the top button goes to the combo's
            ' first entry whatever is selected.
            frm.cbPjL.SelectedItem = "Project1"
            frm.btnTopDirL.PerformClick() ' "\": the first combo entry, the projects folder
            Assert.Equal(s.Projects, frm.lvL.Items(0).Name)
        End Using
    End Sub

    <Fact>
    Public Sub Search_ReusesTheCacheForUnchangedFiles_AndReopensChangedOnes()
        Using s As New Session
            Dim frm = s.StartEditing()
            Dim sCache As String = Path.Combine(Application.StartupPath, ProjectsPathTXT())
            ' The search run at start has already cached Part2's old part number.
            Assert.Contains("  PN P-002", File.ReadAllLines(sCache))
            ' The new part number plus a write time a minute ahead mark Part2 as changed, so the
            ' search has to open it again.
            s.WriteDoc("Project1/Parts/Part2.ipt", "Version 19", "PartNumber P-003", "Designer Ivanov")
            File.SetLastWriteTime(s.P("Project1/Parts/Part2.ipt"), Date.Now.AddMinutes(1))
            ' With this menu item on, each opened file is logged to the file that
            ' FullPathOpenedFilesLog names, which the asserts below read.
            frm.mnuWriteOpenFileNames.Checked = True
            Dim sCount As String = ""
            ' The callback reads the first containers line while the report is still open, then
            ' closes the report with OK.
            s.Answer(Function(f As Form) ' the report of unreadable files
                         sCount = frm.lvCons.Items(0).Text
                         f.DialogResult = DialogResult.OK
                         Return True
                     End Function)
            ' Neither panel has focus before the search, so the focus check after it shows that
            ' the search hands focus back.
            Assert.False(frm.lvL.Focused Or frm.lvR.Focused)
            frm.mnuCmdFindRefs.PerformClick()
            Assert.Equal("Найдено файлов Autodesk Inventor — 7", sCount)
            Assert.Contains("Найдено файлов    7", File.ReadAllLines(sCache))
            Assert.True(frm.lvL.Focused) ' the active panel takes the keys after the box
            Dim opened = File.ReadAllText(FullPathOpenedFilesLog())
            Assert.Contains("/Project1/Parts/Part2.ipt", opened)
            ' Part1.ipt is unchanged, so its data comes from the cache and it is not opened.
            Assert.DoesNotContain("Part1.ipt", opened)
            Assert.DoesNotContain("Broken.ipt", opened) ' known unreadable while unchanged
            ' Broken.ipt is still named in the last dialog seen, although it was not opened again.
            Assert.Contains("Broken.ipt", s.Seen.Last)
            Assert.Contains("  PN P-003", File.ReadAllLines(sCache))
        End Using
    End Sub

    <Fact>
    Public Sub Search_OfAProjectsFolderOfTwoFiles()
        Using s As New Session
            ' Project1 is removed, so the search runs over a nearly empty projects folder.
            Directory.Delete(s.P("Project1"), True)
            s.WriteDoc("Library/Nut.ipt", "Version 19", "PartNumber Nut", "Designer X")
            s.Answer(DialogResult.Yes)
            s.Start()
            ' Only the answered working-mode question appears, so no error dialog was raised.
            Assert.Equal(1, s.Seen.Count) ' the working mode, and no error
            Assert.Contains("Найдено файлов    2", File.ReadAllLines(Path.Combine(Application.StartupPath, ProjectsPathTXT())))
        End Using
    End Sub

    <Fact>
    Public Sub Lists_ShowContainersAndReferences_WithTheirFilters()
        Using s As New Session
            ' Frame has one suppressed reference, one to a file that does not exist and two OLE
            ' links, one of them without an extension; the header below counts all four.
            s.WriteDoc("Project1/Frame.ipt", "Version 19", "PartNumber Frame", "Designer Petrov",
                       "SuppressedRef Part1.ipt", "Ref Gone.ipt", "OLE Docs/spec.txt", "OLE Docs/README")
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Frame.ipt"))
            Dim gone = frm.lvRefs.Items(s.P("Project1/Gone.ipt"))
            ' A reference to a missing file is shown in red.
            Assert.Equal(Color.Red, gone.ForeColor)
            ' The suppressed reference gets its own image key.
            Assert.Equal("iptbasesupp", frm.lvRefs.Items(s.P("Project1/Part1.ipt")).ImageKey)
            Assert.Equal("Ссылки (4)", frm.lvRefs.Columns(0).Text) ' one without an extension
            ' Clearing chkMissingRefs hides Gone.ipt; clearing chkFilesNoAI then also hides both
            ' OLE files, leaving only Part1.ipt.
            frm.chkMissingRefs.Checked = False
            Assert.DoesNotContain(s.P("Project1/Gone.ipt"), Session.Names(frm.lvRefs))
            frm.chkFilesNoAI.Checked = False
            Assert.Equal({s.P("Project1/Part1.ipt")}, Session.Names(frm.lvRefs))

            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            ' OrderBy keeps the check independent of the order in which containers are listed.
            Assert.Equal({s.P("Project1/Assembly1.iam"), s.P("Project1/Frame.ipt")}, Session.Names(frm.lvCons).OrderBy(Function(n) n))
            ' Frame.ipt is a part, so hiding parts in parts leaves only the assembly.
            frm.chkShowIptIpt.Checked = False ' a part in a part
            Assert.Equal({s.P("Project1/Assembly1.iam")}, Session.Names(frm.lvCons))
            frm.chkShowIam.Checked = False
            Assert.Equal("Контейнеры (0)", frm.lvCons.Columns(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub Lists_OfAFolder_FollowTheSetting_AndMatchOnlyPathsBelowIt()
        Using s As New Session
            Directory.CreateDirectory(s.P("Project1b"))
            ' Project1b starts with the text "Project1", so these files check that a folder
            ' matches by path, not by string prefix: Other.iam points into Project1, while Sub.iam
            ' points only into Project1b.
            s.WriteDoc("Project1b/Other.iam", "Version 19", "PartNumber Other", "Designer X", "Ref ../Project1/Part1.ipt")
            s.WriteDoc("Project1b/Part1.ipt", "Version 19", "PartNumber Part1", "Designer X")
            s.WriteDoc("Project1/Sub.iam", "Version 19", "PartNumber Sub", "Designer X", "Ref ../Project1b/Part1.ipt")
            Dim frm = s.StartEditing()
            Session.SelectItem(frm.lvL, s.P("Project1"))
            ' mbShowConsBySelFold starts False, so selecting a folder shows this message in place
            ' of containers.
            Assert.Equal("Показ контейнеров для папок отключен в настройках", frm.lvCons.Items(0).Text)
            frm.mnuSettsShowConsBySelFold.Checked = True
            frm.mnuSettsShowRefsBySelFold.Checked = True
            ' Selecting another folder and then Project1 again makes Project1 a fresh selection
            ' under the new settings.
            Session.SelectItem(frm.lvL, s.P("Library"))
            Session.SelectItem(frm.lvL, s.P("Project1"))
            Dim cons = Session.Names(frm.lvCons)
            Assert.Contains(s.P("Project1/Assembly1.iam"), cons) ' it references Project1/Part1.ipt
            Assert.Contains(s.P("Project1b/Other.iam"), cons)
            Assert.DoesNotContain(s.P("Project1/Sub.iam"), cons) ' it references Project1b only
            Assert.DoesNotContain(s.P("Project1b/Part1.ipt"), Session.Names(frm.lvCons))

            frm.cbPjL.SelectedItem = "Project1"
            frm.chkConsWithFileName.Checked = True ' containers of same-named files elsewhere, in grey
            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            Dim grey = frm.lvCons.Items(s.P("Project1/Sub.iam"))
            ' Sub.iam references Project1b/Part1.ipt, a file of the same name, so it is listed in
            ' grey.
            Assert.Equal(Color.FromKnownColor(KnownColor.GrayText), grey.ForeColor)
        End Using
    End Sub

End Class
