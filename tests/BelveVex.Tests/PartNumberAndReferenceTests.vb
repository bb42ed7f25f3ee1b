''' <summary>
''' Checks the part-number and reference commands. Part numbers are read back from disk with
''' PnOnDisk through Inventor's ApprenticeServer classes, references with Session.RefsOnDisk, and
''' the panels are checked for what they show. Each test writes its extra sample files with WriteDoc
''' before StartEditing, so they exist when the program starts, and then points the left panel at
''' Project1. Commands are reached by menu clicks or by shortcuts sent with Session.Shortcut.
''' </summary>
Public Class PartNumberAndReferenceTests

    Private Shared Function PnOnDisk(ByVal ffn As String) As String
        ' PropertySets(3)(2) of the opened document is the value these tests compare as the part
        ' number.
        Return CStr(New Inventor.ApprenticeServerComponentClass().Open(ffn).PropertySets(3)(2).Value)
    End Function

    <Fact>
    Public Sub PartNumbers_FromName_Edit_Delete_AndNameFromPartNumber()
        Using s As New Session
            ' The name carries both rules tested below: a bracketed suffix and a double
            ' underscore.
            s.WriteDoc("Project1/Bracket__A [2].ipt", "Version 19", "PartNumber old", "Designer X")
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Bracket__A [2].ipt"))
            frm.mnuFileNameToPnum.PerformClick() ' "[...]" dropped, "__" read as "/"
            Assert.Equal("Bracket/A", PnOnDisk(s.P("Project1/Bracket__A [2].ipt")))
            ' Column 4 shows the new part number without the bullet that appears after the hand
            ' edit below.
            Assert.Equal("Bracket/A", frm.lvL.Items(s.P("Project1/Bracket__A [2].ipt")).SubItems(4).Text)

            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            ' The queued answer types a part number containing a double quote into the input box
            ' that Ctrl+E opens.
            s.Answer(DialogResult.OK, "Shaft 10""")
            Session.Shortcut(frm.lvL, Keys.Control Or Keys.E) ' not Открыть папку, which shares the key
            Assert.Equal("Shaft 10""", PnOnDisk(s.P("Project1/Part1.ipt")))
            Assert.Equal("•Shaft 10""", frm.lvL.Items(s.P("Project1/Part1.ipt")).SubItems(4).Text)

            frm.mnuFile.ShowDropDown() : frm.mnuFile.HideDropDown() ' the menu follows the new part number
            frm.mnuFilePnumToName.PerformClick() ' the quote becomes two apostrophes
            ' The file is renamed and Assembly1.iam rewritten to point at it, as for a plain
            ' rename.
            Assert.True(File.Exists(s.P("Project1/Shaft 10''.ipt")))
            Assert.Contains(s.P("Project1/Shaft 10''.ipt"), Session.RefsOnDisk(s.P("Project1/Assembly1.iam")))

            Session.SelectItem(frm.lvL, s.P("Project1/Shaft 10''.ipt"))
            frm.mnuFileDeletePnum.PerformClick()
            ' Deleting the part number leaves an empty value in the file.
            Assert.Equal("", PnOnDisk(s.P("Project1/Shaft 10''.ipt")))
            frm.mnuFile.ShowDropDown() : frm.mnuFile.HideDropDown()
            Assert.False(frm.mnuFilePnumToName.Enabled) ' no part number to name the file by
            ' Session deletes LogFiles at every start, so this log holds only this session's
            ' entries, which must include the deletion.
            Assert.Contains("Удаление PN", File.ReadAllText(Path.Combine(Application.StartupPath, "LogFiles", Environment.UserName.ToLower & ".log")))
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceReference_ChosenInTheFileDialog_IsWrittenIntoTheContainer()
        Using s As New Session
            s.WriteDoc("Project1/Part3.ipt", "Version 19", "PartNumber Part3", "Designer X")
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Assembly1.iam"))
            ' The reference list is filled for the selected assembly, and selecting Part1.ipt in
            ' it makes the replace command available.
            Session.SelectItem(frm.lvRefs, s.P("Project1/Part1.ipt"))
            Assert.True(frm.mnuFileRefReplace.Available)
            ' The file dialog answer is queued before Ctrl+R opens the dialog; AnswerFile types
            ' the path and presses Open.
            s.AnswerFile(s.P("Project1/Part3.ipt"))
            Session.Shortcut(frm.lvRefs, Keys.Control Or Keys.R)
            Assert.True(frm.lvRefs.Focused) ' kept after the file dialog
            Dim refs = Session.RefsOnDisk(s.P("Project1/Assembly1.iam"))
            Assert.Contains(s.P("Project1/Part3.ipt"), refs)
            Assert.DoesNotContain(s.P("Project1/Part1.ipt"), refs)
            Assert.Contains(s.P("Project1/Part3.ipt"), Session.Names(frm.lvRefs))
            ' Column 5 of Part3.ipt in the left panel must now read as applied.
            Assert.Equal("Применен", frm.lvL.Items(s.P("Project1/Part3.ipt")).SubItems(5).Text)
            ' Comparing Seen's count before and after shows that Ctrl+R in a panel opened no box.
            Dim iSeen As Integer = s.Seen.Count
            Session.SelectItem(frm.lvL, s.P("Project1/Plate.ipt"))
            Session.Shortcut(frm.lvL, Keys.Control Or Keys.R) ' no reference command in a panel
            Assert.Equal(iSeen, s.Seen.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceReference_InAContainerOfAnotherVersion_IsRefused()
        Using s As New Session
            ' Version 18, as for Zeta in the rename tests, gets this container refused.
            s.WriteDoc("Project1/Old.iam", "Version 18", "PartNumber Old", "Designer X", "Ref Part1.ipt")
            Dim before = File.ReadAllText(s.P("Project1/Old.iam"))
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Old.iam"))
            Session.SelectItem(frm.lvRefs, s.P("Project1/Part1.ipt"))
            ' The file choice plus three OKs covers the boxes shown on refusal; the test only
            ' requires the version message among them.
            s.AnswerFile(s.P("Project1/Plate.ipt")).Answer(DialogResult.OK).Answer(DialogResult.OK).Answer(DialogResult.OK)
            frm.mnuFileRefReplace.PerformClick()
            Assert.Contains(s.Seen, Function(t) t.Contains("Текущая версия Autodesk Inventor не соответствует"))
            ' Compared as text, so nothing at all may have been written to the refused container.
            Assert.Equal(before, File.ReadAllText(s.P("Project1/Old.iam")))
        End Using
    End Sub

    <Fact>
    Public Sub RemoveOleReference_FromItsContainer()
        Using s As New Session
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Plate.ipt"))
            ' Plate.ipt's reference here is an OLE link to Docs/spec.txt; the test expects it to
            ' be the only one.
            Session.SelectItem(frm.lvRefs, s.P("Project1/Docs/spec.txt"))
            Assert.True(frm.mnuFileRefOLERemove.Available)
            ' The same Ctrl+R that replaces a file reference removes this OLE reference, so the
            ' key acts on the kind of reference selected.
            Session.Shortcut(frm.lvRefs, Keys.Control Or Keys.R)
            Assert.Empty(Session.RefsOnDisk(s.P("Project1/Plate.ipt")))
            Assert.Null(frm.lvRefs.Items(s.P("Project1/Docs/spec.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceCheck_MarksEachContainer()
        Using s As New Session
            s.WriteDoc("Project1/Old.iam", "Version 18", "PartNumber Old", "Designer X", "Ref Part1.ipt")
            Dim frm = s.StartEditing()
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Part1.ipt"))
            s.Answer(DialogResult.OK).Answer(DialogResult.OK)
            frm.mnuCmdReplaceCheck.PerformClick()
            ' Assembly1.iam gets the replaceable icon, Old.iam of Version 18 the not-replaceable
            ' one, and the column header marks that not every container is replaceable.
            Assert.Equal("iamrep", frm.lvCons.Items(s.P("Project1/Assembly1.iam")).ImageKey)
            Assert.Equal("iamnorep", frm.lvCons.Items(s.P("Project1/Old.iam")).ImageKey)
            Assert.Equal("refsnoreplaceable", frm.lvCons.Columns(0).ImageKey)
        End Using
    End Sub

End Class
