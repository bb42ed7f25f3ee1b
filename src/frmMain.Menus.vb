' Handles the main form's menu and popup commands. These cover file actions (open folder, show,
' rename, copy, move, new folder, delete, copy path, part-number edits, replacing or removing
' references), selecting panel items by model type, and maintenance commands (replacement check,
' library paths, backup and lock-file cleanup, refresh, search). Most file handlers first ask
' ListViewFocused for the focused panel, the item and the opposite panel. They then raise a busy
' flag such as mbMoveRename or mbCopy and disable the consumer/reference check boxes while the
' work runs. Operations that change files keep mArrAiFiles/mArrAiPnums, the consumer/reference
' arrays and the files list in step, then save the projects list and append to the log. Panels lvL
' and lvR key their items by full path and use the Name of Items(0) as the folder they show;
' lvRefs lists references.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Inventor
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Меню Файл"
    ''' <summary>
    ''' Both the menu item and its popup twin share this handler, and the folder to open is read
    ''' from the clicked item's Tag, so the Tag must hold a path when the menu is shown.
    ''' </summary>
    Private Sub mnuFileOpenFold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpenFold.Click, popupFileOpenFold.Click
        Dim mnuitem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Call ExplorerOpen(mnuitem.Tag)
    End Sub
    ''' <summary>
    ''' The panel to navigate is the one whose HideSelection is True; lvL is tested first, so it
    ''' wins when both are flagged.
    ''' </summary>
    Private Sub mnuFileShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileShow.Click, mnuFileShowRefer.Click, mnuFileShowUsing.Click, popupFileShow.Click, popupFileShowRefer.Click, popupFileShowUsing.Click
        Dim lv As ListView = Nothing
        Dim lvitems() As ListViewItem
        Select Case True
            Case lvL.HideSelection
                lv = lvL
            Case lvR.HideSelection
                lv = lvR
        End Select
        ' Late-bound Tag read, allowed by Option Strict Off; it holds the full path of the file to
        ' show, and its directory is opened in the chosen panel.
        Dim fullname As String = sender.Tag
        Dim directory As String = System.IO.Path.GetDirectoryName(fullname)
        Call GoToDirectory(lv, directory, False)
        ' Find with searchAllSubItems False matches item Name (the key), which is the full path,
        ' not the displayed text.
        lvitems = lv.Items.Find(fullname, False)
        If lvitems IsNot Nothing AndAlso lvitems.Length > 0 Then
            With lvitems(0)
                .EnsureVisible()
                .Focused = True
                ' The found file is brought into view, focused and tinted DarkMagenta so it stands
                ' out among the refilled items.
                .ForeColor = Color.FromKnownColor(KnownColor.DarkMagenta)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Returns True silently only when all six show check boxes are checked; if any one is cleared,
    ''' the user is warned and the result is True only on Yes. Rename and move call this before
    ''' touching files; copy does not.
    ''' </summary>
    Private Function ReplaceContinue() As Boolean
        If chkShowIam.Checked AndAlso _
            chkShowIamOLE.Checked AndAlso _
            chkShowIptOLE.Checked AndAlso _
            chkShowIptIpt.Checked AndAlso _
            chkShowIptIam.Checked AndAlso _
            chkShowIdw.Checked Then
            Return True
        Else
            Return (MessExcl(ATTENSION, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes)
        End If
    End Function
    Private Sub mnuFileRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileRename.Click, popupFileRename.Click
        If Not ReplaceContinue() Then Exit Sub
        Dim lv As ListView = Nothing, sFileNameOld, sFileNameNew As String
        sFileNameOld = ""
        ' ListViewFocused fills lv and the focused file name; False means nothing usable is
        ' focused.
        If Not ListViewFocused(lv, sFileNameOld, Nothing, "") Then Exit Sub
        sFileNameNew = InputEntryName(INPUT_FILE_NAME, sFileNameOld)
        ' An empty answer is treated as cancel.
        If sFileNameNew.Length = 0 Then Exit Sub
        ' The comparison ignores case, so a rename that only changes letter case is dropped here.
        If sFileNameNew.Equals(sFileNameOld, StringComparison.CurrentCultureIgnoreCase) Then Exit Sub
        ' mbMoveRename stays True for the whole MoveRenameEntries call and the check boxes stay
        ' disabled; Refresh makes the wait cursor visible before the long work starts.
        mbMoveRename = True
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        CheckBoxesConsRefsEnabled(False)
        ' Nothing as the third argument means there is no target panel, unlike mnuFileMove_Click,
        ' which passes the other panel.
        Call MoveRenameEntries(lv, sFileNameNew, Nothing)
        mbMoveRename = False
        Me.Cursor = Cursors.Default
        CheckBoxesConsRefsEnabled(True)
    End Sub
    Private Sub mnuFileCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileCopy.Click, popupFileCopy.Click
        Dim lvFrom As ListView = Nothing, lvTo As ListView = Nothing, _
            sFileNameOld, sFileNameNew, sFileNameExtOld, sFolderTo, sFilePathNew As String
        sFileNameOld = "" : sFileNameExtOld = ""
        ' Besides the source panel and name, this returns the opposite panel in lvTo and the
        ' focused item's full path in sFileNameExtOld.
        If Not ListViewFocused(lvFrom, sFileNameOld, lvTo, sFileNameExtOld) Then Exit Sub
        sFileNameNew = InputEntryName(INPUT_FILE_NAME, sFileNameOld)
        If sFileNameNew.Length = 0 Then Exit Sub

        ' The target folder is the Name of the opposite panel's first item.
        sFolderTo = lvTo.Items(0).Name
        ' The new name keeps the source extension: copying C:\A\b.ipt as "c" into D:\X gives
        ' D:\X\c.ipt.
        sFilePathNew = sFileNameNew & System.IO.Path.GetExtension(sFileNameExtOld)
        sFilePathNew = PathCombine(sFolderTo, sFilePathNew)
        ' An existing target stops the copy with a message, so no file is overwritten.
        If FileExists(sFilePathNew, False) Then
            MessExcl("Файл с именем" & vbNewLine & sFileNameNew & vbNewLine & "уже существует", MessageBoxButtons.OK)
            Exit Sub
        End If
        mbCopy = True
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        CheckBoxesConsRefsEnabled(False)
        If modWorkWithFiles.FileCopy(sFileNameExtOld, sFilePathNew, False) Then
            ' The source part number is read before the arrays grow, so the copy inherits it.
            Dim part As String = PartNumberFromAiFiles(sFileNameExtOld)
            ' Both arrays grow by one and receive the new path and part at the end. Array.Sort
            ' with keys and items then reorders them together by path, ignoring case, so each part
            ' number stays paired with its file.
            ReDim Preserve mArrAiFiles(mArrAiFiles.GetUpperBound(0) + 1)
            ReDim Preserve mArrAiPnums(mArrAiPnums.GetUpperBound(0) + 1)
            mArrAiFiles(mArrAiFiles.GetUpperBound(0)) = sFilePathNew
            mArrAiPnums(mArrAiPnums.GetUpperBound(0)) = part
            Array.Sort(mArrAiFiles, mArrAiPnums, StringComparer.CurrentCultureIgnoreCase)
            ' The final True is the copy case; mnuFileDelete_Click passes False with an empty new
            ' path.
            Call UpdateArraysConsRefs(sFileNameExtOld, sFilePathNew, "", "", True)
            ' The stamp is taken from the source file and passed with the new path, so the files
            ' list gains an entry for the copy.
            Dim DateSizePath As String = modWorkWithFiles.DateSizePath(sFileNameExtOld)
            Call modCommon.UpdateArrayFilesListNew(DateSizePath, "", "", "", sFilePathNew)
            Call FileWriteProjectsPathTXT()
            Call FileLogAppend("Копирование файла  " & sFileNameExtOld & "  ==>  " & sFilePathNew)
            ' i saves the target panel's scroll position so it can be restored after the panel is
            ' refilled.
            Dim iTopItem As Integer, i As Integer = lvTo.TopItem.Index
            With lvTo
                ' When both panels show the same folder, both are refilled. The source panel is
                ' scrolled to its end and then back to its saved top item, which puts that item
                ' back near the top.
                If lvL.Items(0).Name.Equals(lvR.Items(0).Name, StringComparison.CurrentCultureIgnoreCase) Then
                    iTopItem = lvFrom.TopItem.Index
                    Call FillingPanels(sFolderTo, lvL, sFolderTo, lvR)
                    With lvFrom
                        .Items(lvFrom.Items.Count - 1).EnsureVisible()
                        .Items(iTopItem).EnsureVisible()
                    End With
                Else
                    Call FillingPanels(sFolderTo, lvTo, "", Nothing)
                End If
                ' The same end-then-back scroll restores the target panel's view before the new
                ' file is focused.
                .Items(lvTo.Items.Count - 1).EnsureVisible()
                .Items(i).EnsureVisible()
                If sFilePathNew.Length > 0 Then
                    ' The string indexer looks the item up by its key, the full path just created.
                    .Items(sFilePathNew).Focused = True
                    .Items(sFilePathNew).Selected = True
                End If
                .Select()
            End With
            Me.Refresh()
        Else
            ' Any False from FileCopy leaves the arrays and panels unchanged; only a message is
            ' shown.
            MessExcl("Файл не скопирован в папку" & vbNewLine & sFolderTo & vbNewLine & "Провертье права доступа.", MessageBoxButtons.OK)
        End If
        ' The flag, cursor and check boxes are reset on both the success and failure paths.
        mbCopy = False
        Me.Cursor = Cursors.Default
        CheckBoxesConsRefsEnabled(True)
    End Sub
    Private Sub mnuFileMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileMove.Click, mnuFileMoveRequest.Click, popupFileMove.Click, popupFileMoveRequest.Click
        If Not ReplaceContinue() Then Exit Sub
        Dim lvFrom As ListView = Nothing, lvTo As ListView = Nothing, _
            sFileNameOld, sFileNameNew As String
        sFileNameOld = ""
        If Not ListViewFocused(lvFrom, sFileNameOld, lvTo, "") Then Exit Sub
        ' A plain move keeps the file name; only the "request" menu and popup items ask for a new
        ' one.
        sFileNameNew = sFileNameOld
        If (sender Is mnuFileMoveRequest) Or (sender Is popupFileMoveRequest) Then
            sFileNameNew = InputEntryName(INPUT_FILE_NAME_AFTER_MOVE, sFileNameOld)
        End If
        ' An empty name, which comes from cancelling the request dialog, aborts the move.
        If sFileNameNew.Length = 0 Then Exit Sub
        mbMoveRename = True
        Me.Cursor = Cursors.WaitCursor
        CheckBoxesConsRefsEnabled(False)
        ' Passing lvTo makes this a move into the other panel's folder; rename passes Nothing
        ' here.
        Call MoveRenameEntries(lvFrom, sFileNameNew, lvTo)
        mbMoveRename = False
        Me.Cursor = Cursors.Default
        CheckBoxesConsRefsEnabled(True)
    End Sub
    Private Sub mnuFileMakeDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileMakeDir.Click, popupFileMakeDir.Click
        ' mbMakeDirectory is True only while MakeDirectory runs, with the check boxes disabled
        ' around it.
        mbMakeDirectory = True
        Call CheckBoxesConsRefsEnabled(False)
        Call MakeDirectory()
        mbMakeDirectory = False
        Call CheckBoxesConsRefsEnabled(True)
    End Sub
    Private Sub mnuFileDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileDelete.Click, popupFileDelete.Click
        Dim lvFrom As ListView = Nothing, lvTo As ListView = Nothing, _
            sFilePathOld, DateSizePath As String, _
            sFileName As String
        sFilePathOld = "" : sFileName = ""
        ' The fourth argument receives the focused item's full path, which may be a file or a
        ' folder.
        If Not ListViewFocused(lvFrom, sFileName, lvTo, sFilePathOld) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call CheckBoxesConsRefsEnabled(False)
        Dim aiFiles() As String = Nothing
        ' FileExists decides between the two cases; anything that is not an existing file is
        ' handled as a folder.
        If FileExists(sFilePathOld, False) Then  ' это файл? 
            ' A failed or declined deletion jumps to TheExit, skipping all array and panel updates
            ' but still restoring the cursor and check boxes.
            If Not FileDelete(sFilePathOld, True, gbRequestToDelete) Then GoTo TheExit
            ReDim aiFiles(0) : aiFiles(0) = sFilePathOld
        Else  ' это папка?
            ' A folder's files are collected before it is deleted, because afterwards there is
            ' nothing left to list.
            aiFiles = System.IO.Directory.GetFiles(sFilePathOld, "*.i??", IO.SearchOption.AllDirectories)
            If Not DirectoryDelete(sFilePathOld, True, True, gbRequestToDelete) Then GoTo TheExit
        End If
        If Not ArrayIsEmpty(aiFiles) Then
            Dim i As Integer, bModelRemoved As Boolean = False
            For i = 0 To aiFiles.GetUpperBound(0)
                ' Like tests each extension letter separately: "x.IPT" and "y.idw" match, while
                ' "z.ipj" does not because j is not in the last set.
                If aiFiles(i) Like "*.[iI][dDpPaA][wWtTmM]" Then
                    ' Each removed model is cleared from mArrAiFiles, the consumer/reference
                    ' arrays and the files list, using the same calls as copy but with empty new
                    ' paths.
                    Call UpdateArrayAiFiles(aiFiles(i), "")
                    Call UpdateArraysConsRefs(aiFiles(i), "", "", "", False)
                    DateSizePath = modWorkWithFiles.DateSizePath(aiFiles(i))
                    Call modCommon.UpdateArrayFilesListNew(DateSizePath, "", "", "", "")
                    ' bModelRemoved records that at least one model file was removed. The project list and
                    ' log are written only in that case.
                    If bModelRemoved = False Then
                        bModelRemoved = True
                    End If
                End If
            Next i
            If bModelRemoved Then
                Call FileWriteProjectsPathTXT()
                Call FileLogAppend("Удаление файла  " & sFilePathOld)
            End If
        End If

        Dim iPos As Integer
        ' The panels are queried again because the deletion may have changed focus; lvTo is reset
        ' so it is refilled from scratch.
        lvTo = Nothing
        sFileName = ""
        Call ListViewFocused(lvFrom, sFileName, lvTo, "")
        With lvFrom
            iPos = .FocusedItem.Index
            ' When the focused item is the only one left, at index 0, it is kept in the panel.
            If Not (.Items.Count = 1 And iPos = 0) Then
                ' sFilePathOld now holds the removed item's key, which is used below to drop the
                ' same entry from the other panel.
                sFilePathOld = .FocusedItem.Name
                .FocusedItem.Remove()
                ' Focus moves to the item that slid into the removed slot, or back one step if the
                ' last item was removed: with 5 items and iPos 4, the count drops to 4 and iPos
                ' becomes 3.
                If iPos > .Items.Count - 1 Then iPos = iPos - 1
                With .Items(iPos)
                    .Focused = True
                    .Selected = True
                End With
            End If
        End With
        If lvTo IsNot Nothing Then
            ' The other panel shows the same folder when its Items(0) Name matches, so it holds
            ' the same entry.
            If lvFrom.Items(0).Name = lvTo.Items(0).Name Then
                lvTo.Items(sFilePathOld).Remove()
            End If
        End If
        Dim lvitem As ListViewItem
        ' The used/unused column is recomputed for every item in both panels, because removing a
        ' file can change whether the remaining files are referenced.
        For Each lvitem In lvFrom.Items
            lvitem.SubItems(SUB_USED).Text = UsedOrUnused(lvitem.Name)
        Next lvitem
        Dim lvitem2 As ListViewItem
        If lvTo IsNot Nothing Then
            For Each lvitem2 In lvTo.Items
                lvitem2.SubItems(SUB_USED).Text = UsedOrUnused(lvitem2.Name)
            Next lvitem2
        End If
TheExit:
        Me.Cursor = Cursors.Default
        Call CheckBoxesConsRefsEnabled(True)
    End Sub
    ''' <summary>
    ''' Copies the clicked item's Tag path to the clipboard; any clipboard exception is caught and
    ''' dropped, so the command simply does nothing.
    ''' </summary>
    Private Sub mnuFileCopyPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileCopyPath.Click, popupFileCopyPath.Click
        Try
            Clipboard.Clear()
            Clipboard.SetText(CStr(sender.Tag))
        Catch ex As Exception
        End Try
    End Sub
    Private Sub mnuFileNameToPnum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNameToPnum.Click, popupFileNameToPnum.Click
        Dim lv As ListView = Nothing, sFocusedPath As String = ""
        If ListViewFocused(lv, sFocusedPath, Nothing, "") Then
            ' Passing Nothing as the part number asks SetPartsNumbers to derive it;
            ' mnuFileDeletePnum_Click passes "" and mnuFileEditPnum_Click passes typed text.
            Call SetPartsNumbers(lv, Nothing)
            Call ListViewItemSelect(lv)
        End If
    End Sub
    Private Sub mnuFilePnumToName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePnumToName.Click, popupFilePnumToName.Click
        Dim lv As ListView = Nothing, sFileName, sFocusedPath As String
        sFocusedPath = ""
        If Not ListViewFocused(lv, sFocusedPath, Nothing, "") Then Exit Sub
        ' The new name is built from the part number and applied as an in-place rename. Unlike
        ' menu rename, this path does not call ReplaceContinue.
        sFileName = FileNameFromPartNumber(lv)
        MoveRenameEntries(lv, sFileName, Nothing)
    End Sub
    Private Sub mnuFileEditPnum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileEditPnum.Click, popupFileEditPnum.Click
        Dim lv As ListView = Nothing, sPartNumber, sPartNumberOld, sFocusedPath As String
        sFocusedPath = ""
        If Not ListViewFocused(lv, sFocusedPath, Nothing, "") Then Exit Sub
        If lv.FocusedItem Is Nothing Then Exit Sub
        ' The "•" marker is removed from the displayed part number so it does not appear in the
        ' edit box.
        sPartNumberOld = lv.FocusedItem.SubItems(SUB_PNUM).Text.Replace("•", "")
        sPartNumber = FocusKept(Function() InputBox(INPUT_PART_NUMBER, "Модель Коммандер " & gsAppVer, sPartNumberOld, -1, -1))
        ' An empty answer, which is also what cancel returns, aborts; clearing a part number is
        ' done through mnuFileDeletePnum_Click instead.
        If sPartNumber.Length = 0 Then Exit Sub
        ' This comparison is case-sensitive, so a change only in letter case is still applied.
        If sPartNumber.Equals(sPartNumberOld) Then Exit Sub
        Call SetPartsNumbers(lv, sPartNumber)
    End Sub
    Private Sub mnuFileDeletePnum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileDeletePnum.Click, popupFileDeletePnum.Click
        Dim lv As ListView = Nothing, sFocusedPath As String = ""
        ' An empty string clears the part number of the focused selection.
        If ListViewFocused(lv, sFocusedPath, Nothing, "") Then Call SetPartsNumbers(lv, "")
    End Sub
    Private Sub mnuFileRefReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileRefReplace.Click, popupFileRefReplace.Click
        ' FileName is the referenced file, taken from the lvRefs item key. SUB_PATH_OTHER holds
        ' the referencing file's path, which is appended directly to gsProjectsPath.
        Dim FileName As String = lvRefs.FocusedItem.Name, _
            DateSizePath As String, FileNameNew As String, refItem As ListViewItem, _
            LVFiles() As ListViewItem, ReplResult As Integer, extension As String = System.IO.Path.GetExtension(FileName), _
            FileNameExtension As String = lvRefs.FocusedItem.SubItems(SUB_PATH_OTHER).Text, _
            FilePathName As String = gsProjectsPath & FileNameExtension, _
            DirectoryName As String = System.IO.Path.GetDirectoryName(FileName)
        With ofdFile
            .InitialDirectory = DirectoryExisting(DirectoryName)
            .Title = SELECT_NEW_REFERENCE
            .FileName = System.IO.Path.GetFileName(FileName)
            ' The dialog filter follows the old reference's extension; any extension other than
            ' .ipt or .iam leaves the filter as it was.
            Select Case True
                Case extension Like "*.[iI][pP][tT]"
                    .Filter = FILTER_IPT
                Case extension Like "*.[iI][aA][mM]"
                    .Filter = FILTER_IAM
            End Select
            If FocusKept(Function() .ShowDialog()) <> Windows.Forms.DialogResult.OK Then GoTo TheExit
        End With
        FileNameNew = ofdFile.FileName
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        If AppExit() Then GoTo TheExit
        ' The stamp is taken before the referencing file is rewritten, so the files-list entry is
        ' updated under the pre-change key.
        DateSizePath = modWorkWithFiles.DateSizePath(FilePathName)
        ' The count from replacing old with new is checked by a second call with an empty old
        ' name. If the two counts differ, the result is forced to 0 and the change is reported as
        ' failed.
        ReplResult = ReferencesReplaced(FilePathName, FileName, FileNameNew, False)
        If ReplResult > 0 Then
            If ReplResult <> ReferencesReplaced(FilePathName, "", FileNameNew, False) Then
                ReplResult = 0
            End If
        End If
        If ReplResult = 0 Then
            MessExcl(REFERENCE_NOT_REPLACED, MessageBoxButtons.OK)
            GoTo TheExit
        End If
        If AppExit() Then GoTo TheExit
        ' The consumer/reference arrays swap FileName for FileNameNew in the referencing file.
        Call UpdateArraysConsRefs(FilePathName, "", FileName, FileNameNew, False)
        Call modCommon.UpdateArrayFilesListNew(DateSizePath, FilePathName, "", "", "")
        Call FileLogAppend("Замена ссылки  " & FileName & "  ==>  " & FileNameNew & _
            "  в файле  " & FilePathName)

        ' замена атрибута файла на "Используется"
        ' Mark the new target as used in whichever panel lists it. Only NOT_USED is changed.
        LVFiles = lvL.Items.Find(FileNameNew, False)
        If Not ArrayIsEmpty(LVFiles) Then
            With LVFiles(0).SubItems(SUB_USED)
                If .Text.Equals(NOT_USED) Then .Text = IS_USED
            End With
        End If
        LVFiles = lvR.Items.Find(FileNameNew, False)
        If Not ArrayIsEmpty(LVFiles) Then
            With LVFiles(0).SubItems(SUB_USED)
                If .Text.Equals(NOT_USED) Then .Text = IS_USED
            End With
        End If

        ' Several lvRefs rows can share the old target; only those whose referencing file matches
        ' FileNameExtension, ignoring case, are touched.
        LVFiles = lvRefs.Items.Find(FileName, False)
        For Each refItem In LVFiles
            If refItem.SubItems(SUB_PATH_OTHER).Text.Equals(FileNameExtension, StringComparison.CurrentCultureIgnoreCase) Then
                ' With chkExistsRefs checked the row is rewritten to point at the new file;
                ' otherwise it is removed, since the list then shows other references.
                If chkExistsRefs.Checked Then
                    ' For a referencing .ipt the icon key gets a "base" suffix: new target x.ipt
                    ' inside a part gives "iptbase", inside an assembly just "ipt".
                    Dim prefix As String = IIf(FilePathName Like "*.[iI][pP][tT]", "base", ""), part As String = GetPartNumberFromFilesList(FileNameNew)
                    With refItem
                        .ForeColor = Color.FromKnownColor(KnownColor.WindowText)
                        .ImageKey = System.IO.Path.GetExtension(FileNameNew).Substring(1) & prefix
                        .Name = FileNameNew
                        .SubItems(SUB_PNUM).Text = PartNumberForListView(FileNameNew, .SubItems(SUB_TYPE).Tag, part)
                        .Text = RelativePath(FileNameNew)
                    End With
                Else
                    ' After removal, selection moves to the row that took the old index, or to the
                    ' one before it if the last row was removed; any out-of-range error is
                    ' swallowed.
                    Dim iItemPos As Integer = refItem.Index
                    refItem.Remove()
                    Try
                        lvRefs.Items(iItemPos).Selected = True
                    Catch ex As Exception
                        Try
                            lvRefs.Items(iItemPos - 1).Selected = True
                        Catch ex2 As Exception
                        End Try
                    End Try
                End If
            End If
        Next refItem
        ' The first column header shows the current number of references.
        lvRefs.Columns(0).Text = "Ссылки (" & lvRefs.Items.Count.ToString & ")"
        Call FileWriteProjectsPathTXT()
TheExit:
        Call MainStatus("")
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub mnuFileRefOLERemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileRefOLERemove.Click, popupFileRefOLERemove.Click
        ' MyBaseLoad returning True stops the command before any file is touched.
        If MyBaseLoad() Then Exit Sub
        Dim sDateSizePath As String, ffnOle As String, lviOle As ListViewItem, bRemoved As Boolean = False, FileNameExtension As String, _
            FilePathName As String
        For Each lviOle In lvRefs.SelectedItems
            ffnOle = lviOle.Name
            ' Rows whose key ends in a model extension are skipped, so only the other (OLE)
            ' references among the selection are removed.
            If ffnOle Like "*.[iI][dDpPaA][wWtTmM]" Then Continue For
            FileNameExtension = lviOle.SubItems(SUB_PATH_OTHER).Text
            FilePathName = gsProjectsPath & FileNameExtension
            ' Stamp captured before ReferencesOLEDeleted rewrites the file, as in
            ' mnuFileRefReplace_Click.
            sDateSizePath = modWorkWithFiles.DateSizePath(FilePathName)
            Me.Refresh()
            ' Arrays, files list, row and log are updated only when at least one link was deleted
            ' from that file.
            If ReferencesOLEDeleted(FilePathName, ffnOle) > 0 Then
                If AppExit() Then Exit Sub
                Call UpdateArraysConsRefs(FilePathName, "", ffnOle, "", False)
                Call modCommon.UpdateArrayFilesListNew(sDateSizePath, FilePathName, ffnOle, "", "")
                lviOle.Remove()
                Call FileLogAppend("Удаление ссылки  " & ffnOle & "  в файле  " & FilePathName)
                ' bRemoved records that any reference was removed, so the project list is saved once
                ' after the loop.
                If Not bRemoved Then bRemoved = True
            End If
        Next
        If bRemoved Then Call FileWriteProjectsPathTXT()
    End Sub
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        ' Closing the main form ends the program in frmMain_FormClosed, which logs the end of the
        ' session; Mono's Application.Exit disposes the forms without raising FormClosed.
        Me.Close()
    End Sub
#End Region
#Region "Меню Выделить"
    Private Sub mnuSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelAllFiles.Click, mnuSelAssmPart.Click, mnuSelOnlyAssm.Click, mnuSelOnlyDraw.Click, mnuSelOnlyPart.Click
        ' Each menu item sets the three flags: for example, mnuSelAssmPart gives assemblies and
        ' parts True and drawings False, and mnuSelAllFiles sets all three.
        Call SelectFiles((sender Is mnuSelAllFiles) Or (sender Is mnuSelOnlyAssm) Or (sender Is mnuSelAssmPart), _
            (sender Is mnuSelAllFiles) Or (sender Is mnuSelOnlyPart) Or (sender Is mnuSelAssmPart), _
            (sender Is mnuSelAllFiles) Or (sender Is mnuSelOnlyDraw))
    End Sub
    ''' <summary>
    ''' Selects items whose type matches the True flags and deselects every other item, including
    ''' non-model items, in the focused list.
    ''' </summary>
    Private Sub SelectFiles(Optional ByVal bAssm As Boolean = False, Optional ByVal bPart As Boolean = False, _
        Optional ByVal bDraw As Boolean = False)
        ' mbSelectFiles is True only while the Selected properties are being changed in bulk.
        mbSelectFiles = True
        Dim FocListView As ListView = GetFocusedListView()
        If (FocListView Is lvL) Or (FocListView Is lvR) Then
            Dim lviFile As ListViewItem, TypeFile As String
            For Each lviFile In FocListView.Items
                ' The two file panels keep the type in the SUB_TYPE column; every other list
                ' derives it from the extension of the item text, minus the dot.
                TypeFile = lviFile.SubItems(SUB_TYPE).Text.ToLower()
                If TypeFile = ICON_IAM Then
                    lviFile.Selected = bAssm
                ElseIf TypeFile = ICON_IPT Then
                    lviFile.Selected = bPart
                ElseIf TypeFile = ICON_IDW Then
                    lviFile.Selected = bDraw
                Else
                    lviFile.Selected = False
                End If
            Next lviFile
            Call FoldsFilesCount(FocListView)
            Call ListViewItemSelect(FocListView)
        Else
            Dim FoundedItem As ListViewItem, TypeFile As String
            For Each FoundedItem In FocListView.Items
                TypeFile = System.IO.Path.GetExtension(FoundedItem.Text).Substring(1).ToLower()
                If TypeFile = ICON_IAM Then
                    FoundedItem.Selected = bAssm
                ElseIf TypeFile = ICON_IPT Then
                    FoundedItem.Selected = bPart
                ElseIf TypeFile = ICON_IDW Then
                    FoundedItem.Selected = bDraw
                Else
                    FoundedItem.Selected = False
                End If
            Next FoundedItem
        End If
        ' Scrolling to the last selected item and then to the first keeps as much of the selection
        ' on screen as possible, with the first item focused.
        With FocListView.SelectedItems
            If .Count > 0 Then
                .Item(.Count - 1).EnsureVisible()
                With .Item(0)
                    .EnsureVisible()
                    .Focused = True
                End With
            End If
        End With
        mbSelectFiles = False
    End Sub
#End Region
#Region "Меню Команды"
    Private Sub mnuCmdReplaceCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdReplaceCheck.Click
        ' While a check is running, the same menu command only requests cancellation through
        ' mbReplaceCheckCancel; both flags are cleared once ReplaceCheck returns.
        If mbReplaceCheck Then
            mbReplaceCheckCancel = True
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        mbReplaceCheck = True
        Call CheckBoxesConsRefsEnabled(False)
        Call ReplaceCheck()
        Me.Cursor = Cursors.Default
        mbReplaceCheck = False
        mbReplaceCheckCancel = False
        Call CheckBoxesConsRefsEnabled(True)
    End Sub
    Private Sub mnuCmdLibrPathUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdLibrPathUpdate.Click
        If MyBaseLoad() Then Exit Sub
        Dim sFocusedPath As String = "", sProjectPathIpj As String, sProjectPath As String
        Dim aLibr() As String
        ' Only the fourth argument is wanted here: the full path of the focused item, used to
        ' locate its project file.
        If Not ListViewFocused(Nothing, "", Nothing, sFocusedPath) Then
            MessExcl(PROJECT_PATH_NOT_FOUND, MessageBoxButtons.OK)
            Exit Sub
        End If
        ' An empty result means no project file was found for that path.
        sProjectPathIpj = FullFileNameIPJ(sFocusedPath)
        If sProjectPathIpj.Length = 0 Then
            MessExcl(PROJECT_PATH_NOT_FOUND, MessageBoxButtons.OK)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        sProjectPath = System.IO.Path.GetDirectoryName(sProjectPathIpj)
        ' Library paths are gathered from the project's folder, which is the directory of the .ipj
        ' file.
        aLibr = ProjLibraryPaths(sProjectPath)
        Dim sbLibrNames As New System.Text.StringBuilder(), ll As String

        ' If no library paths are found, the user is asked whether to remove all library paths
        ' from the .ipj. Otherwise the found paths are listed, relative to the projects path, and
        ' the user confirms replacing them.
        If ArrayIsEmpty(aLibr) Then
            If MessExcl("Для проекта " & System.IO.Path.GetFileNameWithoutExtension(sProjectPathIpj) & vbNewLine & _
                "пути библиотек не найдены." & vbNewLine & _
                "Удалить из файла " & System.IO.Path.GetFileName(sProjectPathIpj) & vbNewLine & _
                "все пути библиотек?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then GoTo TheExit
        Else
            sbLibrNames.AppendLine()
            For Each ll In aLibr
                sbLibrNames.AppendLine().Append(modCommon.RelativePath(ll))
            Next
            sbLibrNames.AppendLine().AppendLine()
            If MessQues("Для проекта " & System.IO.Path.GetFileNameWithoutExtension(sProjectPathIpj) & " найдены" & vbNewLine & _
                "следующие пути библиотек:" & sbLibrNames.ToString & _
                "Заменить пути библиотек в файле " & System.IO.Path.GetFileName(sProjectPathIpj) & "?", _
                MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then GoTo TheExit
        End If
        ' The same array, empty in the removal case, is written to the project file, and
        ' sbLibrNames is reused in the result message.
        If LibraryPathsUpdate(sProjectPathIpj, aLibr) Then
            If ArrayIsEmpty(aLibr) Then
                MessInfo("В файле проекта " & System.IO.Path.GetFileName(sProjectPathIpj) & vbNewLine & "пути библиотек удалены.", MessageBoxButtons.OK)
            Else
                MessInfo("В файле проекта " & System.IO.Path.GetFileName(sProjectPathIpj) & vbNewLine & "пути библиотек заменены на:" & sbLibrNames.ToString(), MessageBoxButtons.OK)
            End If
        End If
TheExit:
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub mnuCmdOldVerDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdOldVerDel.Click
        If MyBaseLoad() Then Exit Sub
        ' Three cleanup passes run in order: model backups, project backups, then empty
        ' OldVersions folders. Running the folder pass last lets it find folders emptied by the
        ' first two. In the Like pattern # matches one digit, so "C:\P\OldVersions\bolt.0003.ipt"
        ' qualifies.
        modWorkWithFiles.DeleteOldVerFiles("Поиск резервных копий моделей ...", "*.????.i??", _
            "*[\/]OldVersions[\/]*?.####.[iI][dDpPaA][wWtTmM]", "Найдено резервных копий моделей — ", _
            "Резервные копии моделей не найдены", "Удалено резервных копий моделей — ", _
            "Вы действительно хотите удалить" & vbNewLine & "все резервные копии моделей?")
        modWorkWithFiles.DeleteOldVerFiles("Поиск резервных копий файлов проектов ...", "*.ipj.bak", _
            "*[\/]OldVersions[\/]*?.[iI][pP][jJ].[bB][aA][kK]", "Найдено резервных копий файлов проектов — ", _
            "Резервные копии файлов проектов не найдены", "Удалено резервных копий файлов проектов — ", _
            "Вы действительно хотите удалить" & vbNewLine & "все резервные копии файлов проектов?")
        modWorkWithFiles.DeleteOldVerDirs("Поиск пустых папок OldVersions ...", OLD_VERSIONS, "*[\/]OldVersions*", _
            "Найдено пустых папок OldVersions — ", _
            "Пустые папки OldVersions не найдены", "Удалено пустых папок OldVersions — ", _
            "Вы действительно хотите удалить" & vbNewLine & "все пустые папки OldVersions?")
        ' Both panels are refilled afterwards so deleted entries disappear from the lists.
        Call mnuCmdRefresh_Click(mnuCmdRefresh, Nothing)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub mnuCmdNewVerDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdNewVerDel.Click
        If MyBaseLoad() Then Exit Sub
        ' DeleteFiles returns the number of files deleted; 0 skips the panel refresh.
        If modWorkWithFiles.DeleteFiles("Поиск файлов .newVer. ...", "*.newVer.i??", _
            "*[\/]*?.newVer.i??", "Файлы .newVer. не найдены", _
                        "Удалено файлов .newVer. — ", ".newVer.") = 0 Then Exit Sub
        Call mnuCmdRefresh_Click(mnuCmdRefresh, Nothing)
    End Sub
    Private Sub mnuCmdLockfileDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdLockfileDel.Click
        If MyBaseLoad() Then Exit Sub
        ' Same flow as mnuCmdNewVerDel_Click, applied to lock files found under the projects.
        If modWorkWithFiles.DeleteFiles("Поиск файлов lockfile.lck ...", "lockfile.lck", "*[\/]lockfile.lck", _
                        "Файлы lockfile.lck не найднены", "Удалено файлов lockfile.lck — ", _
                        "lockfile.lck") = 0 Then Exit Sub
        Call mnuCmdRefresh_Click(mnuCmdRefresh, Nothing)
    End Sub
    Private Sub mnuCmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdRefresh.Click
        Me.Cursor = Cursors.WaitCursor
        ' Each panel is refilled with its own current folder, read from the Name of its first
        ' item.
        Call FillingPanels(lvL.Items(0).Name, lvL, lvR.Items(0).Name, lvR)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub mnuCmdFindRefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdFindRefs.Click
        If MyBaseLoad() Then Exit Sub
        Call FindFilesAndRefs()
    End Sub
    Private Sub mnuCmdFindFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCmdFindFiles.Click
        If MyBaseLoad() Then Exit Sub
        ' The search dialog is opened modally through FocusKept.
        FocusKept(Function() frmFind.ShowDialog())
    End Sub
#End Region
#Region "Меню Справка"
    Private Sub mnuProjF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjF5.Click

    End Sub
#End Region
End Class
