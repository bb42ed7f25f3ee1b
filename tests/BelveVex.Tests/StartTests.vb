''' <summary>
''' Drives the main form through a scripted session, checking the startup prompts, that both panels
''' list the project roots, and that selecting an assembly fills its drawing and reference lists.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_AsksWorkingMode_FillsBothPanels_AndSearchesReferences()
        Using s As New Session
            s.Answer(DialogResult.Yes).Answer(DialogResult.OK) ' working mode: edit; search report
            Dim frm = s.Start()
            ' The answers above are consumed in prompt order, so Yes goes to this working-mode
            ' question and the title must then lack the read-only marker.
            Assert.Contains("Вы планируете", s.Seen(0))
            Assert.Contains("Broken.ipt", s.Seen(1)) ' the file the stand-in cannot read
            Assert.Contains("[" & s.Projects & "]", frm.Text)
            Assert.DoesNotContain("Только чтение", frm.Text)
            For Each lv In {frm.lvL, frm.lvR}
                Assert.NotNull(lv.Items(s.P("Project1")))
                Assert.NotNull(lv.Items(s.P("Library")))
            Next
            frm.cbPjL.SelectedItem = "Project1"
            Session.SelectItem(frm.lvL, s.P("Project1/Assembly1.iam"))
            Assert.Equal("Assembly1", frm.lvL.Items(s.P("Project1/Assembly1.iam")).SubItems(4).Text)
            Assert.Equal(s.P("Project1/Assembly1.idw"), Assert.Single(frm.lvCons.Items.Cast(Of ListViewItem)).Name)
            Dim refs = frm.lvRefs.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.Name)
            ' Three references: two parts inside Project1 and one library part, so the search must
            ' reach outside the selected project.
            Assert.Equal(3, refs.Count)
            Assert.Equal("•P-002", refs(s.P("Project1/Parts/Part2.ipt")).SubItems(4).Text)
            Assert.Equal("Bolt", refs(s.P("Library/Bolt.ipt")).SubItems(4).Text)
            Assert.Contains(s.P("Project1/Part1.ipt"), refs.Keys)
        End Using
    End Sub

End Class
