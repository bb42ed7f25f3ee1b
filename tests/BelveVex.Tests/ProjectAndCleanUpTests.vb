''' <summary>
''' Tests the project-file and clean-up commands on the sample tree. Library paths are written into
''' the nearest .ipj, and OldVersions backups, .newVer files and lockfile.lck files are deleted,
''' each after its question. Answers are queued before each click, and results are checked on disk
''' and through Seen. Seen counts from the start of the session, so StartEditing's two boxes take
''' its first two places.
''' </summary>
Public Class ProjectAndCleanUpTests

    <Fact>
    Public Sub LibraryPaths_AreWrittenIntoTheNearestIpj_AsLibraryEntries()
        Using s As New Session
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Parts"))
            ' Yes confirms the update and OK dismisses the report, so the second-last text in Seen
            ' is the question.
            s.Answer(DialogResult.Yes).Answer(DialogResult.OK)
            frm.mnuCmdLibrPathUpdate.PerformClick()
            Assert.Contains("/Library", s.Seen(s.Seen.Count - 2)) ' the question names the folder found
            Dim x = XDocument.Load(s.P("Project1/Project1.ipj"))
            ' Single fails the test unless exactly one Library entry exists after the update.
            Dim lib1 = x.Descendants("ProjectPath").Single(Function(e) e.Attribute("pathtype").Value = "Library")
            Assert.Equal("Library", lib1.Element("PathName").Value)
            Assert.Equal(s.P("Library"), lib1.Element("Path").Value)
            ' The Workspace entry also stays single: the update adds the library entry without
            ' duplicating the workspace.
            Assert.Single(x.Descendants("ProjectPath").Where(Function(e) e.Attribute("pathtype").Value = "Workspace"))
        End Using
    End Sub

    <Fact>
    Public Sub LibraryPaths_WithoutWorkspace_OrWithoutIpj_ChangeNothing()
        Using s As New Session
            Dim ipj = s.P("Project1/Project1.ipj")
            ' The project file is replaced by one with a Library entry and no Workspace, so the
            ' update must stop without writing.
            File.WriteAllText(ipj, "<InventorProject><ProjectPaths><ProjectPath pathtype=""Library""><PathName>X</PathName><Path>/x</Path></ProjectPath></ProjectPaths></InventorProject>")
            Dim before = File.ReadAllText(ipj)
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Assembly1.iam"))
            s.Answer(DialogResult.Yes).Answer(DialogResult.OK)
            frm.mnuCmdLibrPathUpdate.PerformClick()
            Assert.StartsWith("В свойствах проекта не задан путь Workspace", s.Seen.Last)
            Assert.Equal(before, File.ReadAllText(ipj))

            ' The left panel goes up to where Library is listed; no project file is found for it,
            ' and its message is the only box.
            frm.btnTopDirL.PerformClick()
            Session.SelectItem(frm.lvL, s.P("Library"))
            s.Answer(DialogResult.OK)
            frm.mnuCmdLibrPathUpdate.PerformClick()
            Assert.Equal("Не найден путь к файлу проекта", s.Seen.Last)
        End Using
    End Sub

    <Fact>
    Public Sub OldVersions_BackupsAreDeleted_ThenTheEmptyFolders_ButLookAlikesStay()
        Using s As New Session
            s.WriteDoc("Project1/Part1.0002.ipt", "Version 19") ' not in OldVersions
            s.WriteDoc("Project1/OldVersions/Part1.001.ipt", "Version 19") ' three digits
            ' A backup alone in Library/OldVersions lets the test check that a folder emptied by
            ' the deletion is removed.
            Directory.CreateDirectory(s.P("Library/OldVersions"))
            s.WriteDoc("Library/OldVersions/Bolt.0001.ipt", "Version 19")
            Dim frm = s.StartEditing()
            ' Three question-and-report pairs are queued; Seen(2) is the first question after
            ' StartEditing's boxes and must count two model backups, Project1's Part1.0001.ipt and
            ' Library's Bolt.0001.ipt.
            s.Answer(DialogResult.Yes).Answer(DialogResult.OK).Answer(DialogResult.Yes).Answer(DialogResult.OK).Answer(DialogResult.Yes).Answer(DialogResult.OK)
            frm.mnuCmdOldVerDel.PerformClick()
            Assert.Contains("Найдено резервных копий моделей — 2", s.Seen(2))
            Assert.False(File.Exists(s.P("Project1/OldVersions/Part1.0001.ipt")))
            Assert.False(File.Exists(s.P("Project1/OldVersions/Project1.ipj.bak")))
            Assert.True(File.Exists(s.P("Project1/Part1.0002.ipt")))
            Assert.True(File.Exists(s.P("Project1/OldVersions/Part1.001.ipt")))
            Assert.False(Directory.Exists(s.P("Library/OldVersions")))
            ' Project1/OldVersions still holds Part1.001.ipt, so it is not empty and stays.
            Assert.True(Directory.Exists(s.P("Project1/OldVersions")))
        End Using
    End Sub

    <Fact>
    Public Sub NewVerAndLockfiles_AreDeletedAfterTheQuestion_AndNoKeepsThem()
        Using s As New Session
            Dim frm = s.StartEditing()
            ' Cancel on the question leaves the .newVer file in place.
            s.Answer(DialogResult.Cancel)
            frm.mnuCmdNewVerDel.PerformClick()
            Assert.True(File.Exists(s.P("Project1/Part1.newVer.ipt")))
            s.Answer(DialogResult.OK).Answer(DialogResult.OK)
            frm.mnuCmdNewVerDel.PerformClick()
            Assert.False(File.Exists(s.P("Project1/Part1.newVer.ipt")))
            s.Answer(DialogResult.OK).Answer(DialogResult.OK)
            frm.mnuCmdLockfileDel.PerformClick()
            Assert.False(File.Exists(s.P("Project1/lockfile.lck")))
            ' The sample tree has one lockfile, so the report counts 1; a second run finds none
            ' and shows a single box.
            Assert.Equal("Удалено файлов lockfile.lck — 1", s.Seen.Last)
            s.Answer(DialogResult.OK)
            frm.mnuCmdLockfileDel.PerformClick()
            Assert.Equal("Файлы lockfile.lck не найднены", s.Seen.Last)
        End Using
    End Sub

End Class
