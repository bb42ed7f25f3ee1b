''' <summary>
''' Drives the main form's file menu through Session. Each test copies the sample projects, starts
''' in edit mode with both panels on Project1, selects list items, queues dialog answers, clicks a
''' menu item, and then checks three things: files on disk, container references read back with
''' RefsOnDisk, and the list views. Answers must be queued before the click, because the harness
''' timer hands them out in order as modal boxes appear. Pending and Seen then show whether the
''' boxes that came matched those expected.
''' </summary>
Public Class FileOperationTests

    ''' <summary>
    ''' Both panel combos must point at Project1 before any SelectItem, since SelectItem fails its
    ''' assertion when the named item is not in the list.
    ''' </summary>
    Private Shared Function InProject1(ByVal s As Session) As frmMain
        Dim frm = s.StartEditing()
        frm.cbPjL.SelectedItem = "Project1"
        frm.cbPjR.SelectedItem = "Project1"
        Return frm
    End Function

    <Fact>
    Public Sub Rename_RewritesEveryContainer()
        Using s As New Session
            Dim frm = InProject1(s)
            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            ' The input box gets the name without extension; the assertions below expect the .ipt
            ' extension kept.
            s.Answer(DialogResult.OK, "Part1a")
            frm.mnuFileRename.PerformClick()
            Assert.False(File.Exists(s.P("Project1/Part1.ipt")))
            Assert.True(File.Exists(s.P("Project1/Part1a.ipt")))
            ' Assembly1.iam referenced Part1.ipt, so the rename must also rewrite that container's
            ' stored path, not just move the file.
            Assert.Contains(s.P("Project1/Part1a.ipt"), Session.RefsOnDisk(s.P("Project1/Assembly1.iam")))
            ' Panel items are keyed by full path, so a lookup by the new path shows the panel was
            ' refreshed.
            Assert.NotNull(frm.lvL.Items(s.P("Project1/Part1a.ipt")))
        End Using
    End Sub

    <Fact>
    Public Sub Rename_RestoresTheChangedContainers_WhenALaterOneCannotBeSaved()
        Using s As New Session
            ' Zeta.iam, with Version 18 and a reference to Part1.ipt, becomes a second container
            ' of Part1 whose save is refused with the version message, while Assembly1.iam must
            ' come back unchanged.
            s.WriteDoc("Project1/Zeta.iam", "Version 18", "PartNumber Zeta", "Designer X", "Ref Part1.ipt")
            ' Captured before the program starts, so the text compare after each pass proves a
            ' byte-for-byte restore.
            Dim asmBefore = File.ReadAllText(s.P("Project1/Assembly1.iam"))
            Dim frm = InProject1(s)
            For Each bCheck In {True, False} ' refused by the trial save, then by the save itself
                frm.mnuSettsCheckBeforeReplace.Checked = bCheck
                Session.SelectItem(frm.lvL, s.P("Project1/Plate.ipt"))
                Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
                ' Seen is cumulative across passes; iSeen marks where this pass begins, so
                ' Seen(iSeen) is the name box and Seen(iSeen + 1) the next box, which must be the
                ' version message.
                Dim iSeen As Integer = s.Seen.Count
                s.Answer(DialogResult.OK, "Part1a").Answer(DialogResult.OK)
                ' Without the trial save one more box appears, so one more OK is queued; Pending 0
                ' then shows every queued answer was used.
                If Not bCheck Then s.Answer(DialogResult.OK)
                frm.mnuFileRename.PerformClick()
                Assert.Equal(0, s.Pending)
                Assert.Contains("Текущая версия Autodesk Inventor не соответствует", s.Seen(iSeen + 1))
                Assert.True(File.Exists(s.P("Project1/Part1.ipt")))
                Assert.False(File.Exists(s.P("Project1/Part1a.ipt")))
                Assert.Equal(asmBefore, File.ReadAllText(s.P("Project1/Assembly1.iam")))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Move_ToTheOtherPanel_WithAndWithoutANewName()
        Using s As New Session
            Dim frm = InProject1(s)
            Session.SelectItem(frm.lvR, s.P("Project1/Parts"))
            ' Enter on the Parts folder opens it in the right panel, which gives Move its target
            ' folder.
            Session.PressKey(frm.lvR, Chr(13))
            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            ' No answer is queued: the plain move asks no name and keeps Part1.ipt as it was
            ' called.
            frm.mnuFileMove.PerformClick()
            Assert.True(File.Exists(s.P("Project1/Parts/Part1.ipt")))
            Assert.False(File.Exists(s.P("Project1/Part1.ipt")))
            Assert.Contains(s.P("Project1/Parts/Part1.ipt"), Session.RefsOnDisk(s.P("Project1/Assembly1.iam")))

            Session.SelectItem(frm.lvL, s.P("Project1/Assembly1.iam"))
            ' MoveRequest asks for a new name; the typed Main gets the .iam extension.
            s.Answer(DialogResult.OK, "Main")
            frm.mnuFileMoveRequest.PerformClick()
            Assert.True(File.Exists(s.P("Project1/Parts/Main.iam")))
            ' Assembly1.idw references only the assembly, so its list must hold exactly the moved
            ' and renamed path.
            Assert.Equal({s.P("Project1/Parts/Main.iam")}, Session.RefsOnDisk(s.P("Project1/Assembly1.idw")))
            File.SetLastWriteTime(s.P("Project1/Parts/Main.iam"), Date.Now.AddMinutes(1))
            s.Answer(DialogResult.OK) ' a new search reads Main.iam again, where it now lies
            frm.mnuCmdFindRefs.PerformClick()
            Session.SelectItem(frm.lvR, s.P("Project1/Parts/Main.iam"))
            ' Items coloured red are filtered out before the compare, leaving the references of
            ' Main.iam as the right panel lists them.
            Dim refs = frm.lvRefs.Items.Cast(Of ListViewItem).Where(Function(i) i.ForeColor <> Color.Red).Select(Function(i) i.Name)
            ' Sorting makes the compare independent of the order the list shows.
            Assert.Equal({s.P("Library/Bolt.ipt"), s.P("Project1/Parts/Part1.ipt"), s.P("Project1/Parts/Part2.ipt")}, refs.OrderBy(Function(n) n))
        End Using
    End Sub

    <Fact>
    Public Sub Copy_UnderANewName_KeepsPartNumberAndReferences()
        Using s As New Session
            Dim frm = InProject1(s)
            Session.SelectItem(frm.lvL, s.P("Project1/Assembly1.iam"))
            s.Answer(DialogResult.OK, "Assembly2")
            frm.mnuFileCopy.PerformClick()
            ' The copy appears in the right panel, which also shows Project1, keyed by its full
            ' path.
            Dim copy = frm.lvR.Items(s.P("Project1/Assembly2.iam"))
            Assert.NotNull(copy)
            ' Column 4 holds the part number as the panel shows it, leading bullet included; it
            ' stays Assembly1 instead of following the new name.
            Assert.Equal("•Assembly1", copy.SubItems(4).Text)
            ' The copy keeps its references: it counts as a container, and selecting Part1.ipt
            ' lists it among Part1's containers in lvCons.
            Assert.True(frm.FileIsContainer(s.P("Project1/Assembly2.iam")))
            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            Assert.Contains(s.P("Project1/Assembly2.iam"), Session.Names(frm.lvCons))
        End Using
    End Sub

    <Fact>
    Public Sub NewFolder_IsMadeAndEntered()
        Using s As New Session
            Dim frm = InProject1(s)
            ' A file is selected, not a folder; the new folder is made in the panel's current
            ' folder, Project1.
            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            s.Answer(DialogResult.OK, "Drawings")
            frm.mnuFileMakeDir.PerformClick()
            Assert.True(Directory.Exists(s.P("Project1/Drawings")))
            ' The first item is keyed by the folder the panel now shows, so it proves the panel
            ' entered Drawings.
            Assert.Equal(s.P("Project1/Drawings"), frm.lvL.Items(0).Name)
        End Using
    End Sub

    <Fact>
    Public Sub Delete_AnUnusedFileAfterTheQuestion_AndTheDeleteKeyAnEmptyFolder()
        Using s As New Session
            Directory.CreateDirectory(s.P("Project1/Empty"))
            Dim frm = InProject1(s)
            frm.mnuSettsSendToRecycleBin.Checked = True ' Mono has none: deleted for good
            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            Assert.False(frm.mnuFileDelete.Enabled) ' used by Assembly1.iam
            Session.SelectItem(frm.lvL, s.P("Project1/Plate.ipt"))
            ' No keeps the file; the same menu item then deletes it after Yes.
            s.Answer(DialogResult.No)
            frm.mnuFileDelete.PerformClick()
            Assert.True(File.Exists(s.P("Project1/Plate.ipt")))
            s.Answer(DialogResult.Yes)
            frm.mnuFileDelete.PerformClick()
            Assert.False(File.Exists(s.P("Project1/Plate.ipt")))
            ' Both panels show Project1, so the deleted file must leave both lists.
            Assert.Null(frm.lvL.Items(s.P("Project1/Plate.ipt")))
            Assert.Null(frm.lvR.Items(s.P("Project1/Plate.ipt")))

            Session.SelectItem(frm.lvL, s.P("Project1/Empty"))
            s.Answer(DialogResult.Yes)
            ' OnKeyUp is invoked directly with Delete, as a key release on the list would; the
            ' queued Yes answers the question for the empty folder.
            frm.lvL.GetType.GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                .Invoke(frm.lvL, {New KeyEventArgs(Keys.Delete)})
            Assert.False(Directory.Exists(s.P("Project1/Empty")))
        End Using
    End Sub

    <Fact>
    Public Sub Names_Invalid_AndExisting_AreRefused()
        Using s As New Session
            Dim frm = InProject1(s)
            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            ' Four answers in one rename: the bad name, Retry on the invalid-name message, the
            ' same bad name again, then Cancel on the second message, which ends the rename with
            ' that message last in Seen.
            s.Answer(DialogResult.OK, "bad:name").Answer(DialogResult.Retry).Answer(DialogResult.OK, "bad:name").Answer(DialogResult.Cancel)
            frm.mnuFileRename.PerformClick()
            Assert.StartsWith("Недопустимое имя", s.Seen.Last)
            Assert.True(File.Exists(s.P("Project1/Part1.ipt")))
            Assert.False(File.Exists(s.P("Project1/bad:name.ipt")))
            ' Plate.ipt already exists in Project1, so renaming Part1 to Plate is refused; the OK
            ' dismisses that message.
            s.Answer(DialogResult.OK, "Plate").Answer(DialogResult.OK)
            frm.mnuFileRename.PerformClick()
            Assert.Contains("уже существует", s.Seen.Last)
            Assert.True(File.Exists(s.P("Project1/Part1.ipt")))
        End Using
    End Sub

End Class
