''' <summary>
''' A search dialog that lists the files frmMain.FoundFiles returns for the mask typed in cbFindMask
''' and previews each selected one. The list shows relative paths, and each item's Name keeps the
''' full path that every later handler reads. Selecting a row loads a preview, trying the thumbnail
''' view first and Apprentice second. When chkFileShowOnPanel is ticked, frmMain.GoToFile runs on
''' each selection. Otherwise it runs once, when the user leaves through the button, the
''' double-click or the shortcut, all of which then close the dialog.
''' </summary>
Public Class frmFind

#Region " Constants "
    Private Const FIND_RESULTS As String = "Результаты поиска"
    Private Const FILES_NOT_FOUND As String = "Файлы Autodesk Inventor не найдены"
#End Region

    '-------------------------------------------------------------------------------
    Private Sub frmFind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblResult.Text = FIND_RESULTS
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub mnuGoToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoToFile.Click
        ' Routes the menu item through the button handler, so the shortcut shares its selection
        ' checks and its closing of the form.
        btnGoToFile_Click(btnGoToFile, Nothing)
    End Sub

    '-------------------------------------------------------------------------------
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Mono gives no shortcut key to an item of a hidden menu strip, so Ctrl+Right is handed to mnuGoToFile here.
        If keyData = mnuGoToFile.ShortcutKeys Then mnuGoToFile.PerformClick() : Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    '-------------------------------------------------------------------------------
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        lvFiles.Items.Clear()
        lblResult.Text = FIND_RESULTS
        ' Disposes the old preview before dropping the reference, so its image resources are
        ' released at once rather than left to the garbage collector.
        If picImage.Image IsNot Nothing Then picImage.Image.Dispose()
        picImage.Image = Nothing
        ' The cursor change and the Refresh let the cleared list paint before the search blocks
        ' the UI thread.
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        ' Suppresses redrawing while items are added one by one; it is balanced by EndUpdate on
        ' both branches below.
        lvFiles.BeginUpdate()
        Dim aFiles As String() = frmMain.FoundFiles(cbFindMask.Text)
        If modCommon.ArrayIsEmpty(aFiles) Then
            lvFiles.Items.Add(FILES_NOT_FOUND)
        Else
            Dim ThisFile As String
            Dim ThisItem As ListViewItem
            For Each ThisFile In aFiles
                ThisItem = lvFiles.Items.Add(modCommon.RelativePath(ThisFile))
                ' The full path goes into Name because the visible text is only the relative path,
                ' and the preview and go-to code need the full one.
                ThisItem.Name = ThisFile
            Next
            ' Three found files, for example, make the label read the caption followed by two
            ' spaces and 3.
            lblResult.Text = "Результаты поиска  " & aFiles.Length.ToString
            lvFiles.Select()
            ' Selecting the first row raises ItemSelectionChanged, so its preview, and with the
            ' box ticked its navigation, happen without a click.
            lvFiles.Items(0).Selected = True
        End If
        lvFiles.EndUpdate()
        Me.Cursor = Cursors.Default
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub lvFiles_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvFiles.ItemSelectionChanged
        Me.Refresh()
        If picImage.Image IsNot Nothing Then picImage.Image.Dispose()
        picImage.Image = Nothing
        If Not e.IsSelected Then Exit Sub ' the row left behind shows nothing
        Dim ThisFile As String = e.Item.Name
        ' A file that no longer exists leaves the preview empty.
        If Not modWorkWithFiles.FileExists(ThisFile, False) Then Exit Sub
        Try
            ' Exceptions are swallowed so that a failed thumbnail read falls through to the second
            ' source instead of aborting the handler.
            picImage.Image = modWorkWithAI.GetImageFromThumbnailView(ThisFile)
        Catch ex As System.Exception
        End Try
        If picImage.Image Is Nothing Then
            Try
                picImage.Image = modWorkWithAI.GetImageFromApprentice(ThisFile)
            Catch ex As System.Exception
            End Try
        End If
        ' With the box ticked, the main panel follows the selection as the user moves through the
        ' list.
        If chkFileShowOnPanel.Checked Then GoToFile()
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub lvFiles_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvFiles.MouseDoubleClick
        btnGoToFile_Click(btnGoToFile, Nothing)
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub chkFileShowOnPanel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFileShowOnPanel.CheckedChanged
        ' Ticking the box jumps at once to whatever row is already selected.
        If chkFileShowOnPanel.Checked Then GoToFile()
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub btnGoToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoToFile.Click
        If lvFiles.Items.Count = 0 Then Exit Sub
        If lvFiles.SelectedItems.Count = 0 Then Exit Sub
        ' With the box ticked, the selection handler has already navigated, so the jump is not
        ' repeated here.
        If Not chkFileShowOnPanel.Checked Then GoToFile()
        ' Closing a form shown with ShowDialog only hides it, so its results list is kept; under
        ' Mono Hide would leave the main window disabled.
        Me.Close()
        ' Gives focus back to the main window after the dialog closes.
        frmMain.Select()
    End Sub

    '-------------------------------------------------------------------------------
    Private Function GoToFile() As Boolean
        ' Returns False when the list is empty or nothing is selected, and True once the full path
        ' has been handed to frmMain. The callers here ignore the result.
        GoToFile = False
        If lvFiles.Items.Count = 0 Then Exit Function
        If lvFiles.SelectedItems.Count = 0 Then Exit Function
        Me.Cursor = Cursors.WaitCursor
        frmMain.GoToFile(lvFiles.SelectedItems(0).Name)
        Me.Cursor = Cursors.Default
        GoToFile = True
    End Function

End Class
