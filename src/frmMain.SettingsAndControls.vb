' Connects the main form's settings menu, toolbar buttons, splitter, panel buttons and list views
' to the shared form state and to helpers kept elsewhere in the class. Each settings toggle copies
' its menu item's Checked state into a field, saves it as "1" or "0" under the "Settings" section
' and reopens the settings drop-down so several options can be changed in one visit. Most toolbar
' buttons forward to the matching menu handler, and several first return early when MyBaseLoad()
' reports True. The two file panels lvL and lvR switch the active label colour and the visible
' selection between them as focus moves. Filter checkboxes on the containers list (lvCons) and
' references list (lvRefs) restyle themselves and then ask RefillListViewConsOrRefs to rebuild the
' list they filter.
Imports System.IO
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles Click rather than CheckedChanged, so the setting is saved only on a user click;
    ''' assigning Checked in code does not raise Click and saves nothing.
    ''' </summary>
    Private Sub mnuSettsStartInCenter_CheckedChanged( _
          ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsStartInCenter.Click

        mbStartInCenter = mnuSettsStartInCenter.Checked
        ' Booleans are stored as the strings "1" and "0", the same pattern every toggle in this
        ' file follows.
        SaveSetting(gsAppName, "Settings", START_IN_CENTER, _
                 IIf(mbStartInCenter, "1", "0"))
        ' Reopens the settings menu with this item selected, unless SettsShowDropDown decides to
        ' stay quiet.
        SettsShowDropDown(mnuSettsStartInCenter)
    End Sub

    ''' <summary>
    ''' Also wired to Click, so only user clicks persist this option.
    ''' </summary>
    Private Sub mnuSettsStartWithLastDirs_CheckedChanged( _
          ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsStartWithLastDirs.Click

        mbStartWithLastDirs = mnuSettsStartWithLastDirs.Checked
        SaveSetting(gsAppName, "Settings", START_WITH_LAST_DIRS, _
                 IIf(mbStartWithLastDirs, "1", "0"))
        SettsShowDropDown(mnuSettsStartWithLastDirs)
    End Sub
    Private Sub mnuSettsRequestToWorkingMode_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsRequestToWorkingMode.CheckedChanged

        mbRequestToWorkingMode = mnuSettsRequestToWorkingMode.Checked
        SaveSetting(gsAppName, "Settings", REQUEST_TO_WORKING_MODE, _
                 IIf(mbRequestToWorkingMode, "1", "0"))
        SettsShowDropDown(mnuSettsRequestToWorkingMode)
    End Sub
    Private Sub mnuSettsAutoFind_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsAutoFind.CheckedChanged

        mbAutoFind = mnuSettsAutoFind.Checked
        SaveSetting(gsAppName, "Settings", AUTO_FIND, _
                 IIf(mbAutoFind, "1", "0"))
        SettsShowDropDown(mnuSettsAutoFind)
    End Sub

    Private Sub mnuSettsCheckBeforeReplace_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsCheckBeforeReplace.CheckedChanged

        mbCheckBeforeReplace = mnuSettsCheckBeforeReplace.Checked
        SaveSetting(gsAppName, "Settings", CHECK_BEFORE_REPLACE, _
                 IIf(mbCheckBeforeReplace, "1", "0"))
        SettsShowDropDown(mnuSettsCheckBeforeReplace)
    End Sub

    ''' <summary>
    ''' Besides saving the flag, re-runs the splitter handler so turning the option on centres the
    ''' divider at once instead of waiting for the next drag.
    ''' </summary>
    Private Sub mnuSettsSplitFiftyFifty_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsSplitFiftyFifty.CheckedChanged

        mbSplitFiftyFifty = mnuSettsSplitFiftyFifty.Checked
        SaveSetting(gsAppName, "Settings", SPLIT_50_50, _
                IIf(mbSplitFiftyFifty, "1", "0"))
        SplitContainerPanels_SplitterMoved(SplitContainerPanels, Nothing)
        SettsShowDropDown(mnuSettsSplitFiftyFifty)
    End Sub

    ''' <summary>
    ''' Writes a g-prefixed field instead of an m-prefixed one, so the value is read beyond this
    ''' form's own fields.
    ''' </summary>
    Private Sub mnuSendToRecycleBin_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsSendToRecycleBin.CheckedChanged

        gbSendToRecycleBin = mnuSettsSendToRecycleBin.Checked
        SaveSetting(gsAppName, "Settings", SEND_TO_RECYCLEBIN, _
                 IIf(gbSendToRecycleBin, "1", "0"))
        SettsShowDropDown(mnuSettsSendToRecycleBin)
    End Sub

    Private Sub mnuSettsRequestToDelete_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsRequestToDelete.CheckedChanged

        gbRequestToDelete = mnuSettsRequestToDelete.Checked
        SaveSetting(gsAppName, "Settings", REQUEST_TO_DELETE, _
                 IIf(gbRequestToDelete, "1", "0"))
        SettsShowDropDown(mnuSettsRequestToDelete)
    End Sub
    ''' <summary>
    ''' Keeps the menu item and the toolbar preview button in step; the two handlers set each
    ''' other's Checked value.
    ''' </summary>
    Private Sub mnuSettsShowImage_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsShowImage.CheckedChanged

        mbShowImage = mnuSettsShowImage.Checked
        ' Setting the button raises tsbPreview_CheckedChanged, which assigns the same value back
        ' here; an unchanged Checked value raises no further event, so this does not loop.
        tsbPreview.Checked = mnuSettsShowImage.Checked

        SaveSetting(gsAppName, "Settings", SHOW_IMAGE, _
                 IIf(mbShowImage, "1", "0"))
        SettsShowDropDown(mnuSettsShowImage)
        ' Turning preview on redraws it for the current selection of the active panel; turning it
        ' off just hides the image window.
        If mbShowImage Then
            ListViewItemSelect(ActivePanel)
        Else
            frmImage.Hide()
        End If
    End Sub

    Private Sub mnuSettsShowCons_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsShowConsBySelFold.CheckedChanged

        mbShowConsBySelFold = mnuSettsShowConsBySelFold.Checked
        SaveSetting(gsAppName, "Settings", SHOW_CONS_BY_SEL_FOLD, _
                    IIf(mbShowConsBySelFold, "1", "0"))
        SettsShowDropDown(mnuSettsShowConsBySelFold)
    End Sub
    Private Sub mnuSettsShowRefs_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsShowRefsBySelFold.CheckedChanged

        mbShowRefsBySelFold = mnuSettsShowRefsBySelFold.Checked
        SaveSetting(gsAppName, "Settings", SHOW_REFS_BY_SEL_FOLD, _
                IIf(mbShowRefsBySelFold, "1", "0"))
        SettsShowDropDown(mnuSettsShowRefsBySelFold)
    End Sub
    ''' <summary>
    ''' After saving, refills the designer column of both file panels so it appears or clears at
    ''' once.
    ''' </summary>
    Private Sub mnuSettsShowDesi_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsShowDesi.CheckedChanged

        mbShowDesi = mnuSettsShowDesi.Checked
        SaveSetting(gsAppName, "Settings", SHOW_DESI, _
                 IIf(mbShowDesi, "1", "0"))
        SettsShowDropDown(mnuSettsShowDesi)
        ' FillingDesigner itself does nothing while the cursor is AppStarting.
        FillingDesigner()
    End Sub
    Private Sub mnuSettsGoToNewFold_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsGoToNewFold.CheckedChanged

        mbGoToNewFold = mnuSettsGoToNewFold.Checked
        SaveSetting(gsAppName, "Settings", GO_TO_NEW_FOLD, _
                IIf(mbGoToNewFold, "1", "0"))
        SettsShowDropDown(mnuSettsGoToNewFold)
    End Sub

    ''' <summary>
    ''' Another Click-bound toggle: only user clicks are saved.
    ''' </summary>
    Private Sub mnuMessAboutBadFiles_Click(
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuMessAboutBadFiles.Click

        gbMessAboutBadFiles = mnuMessAboutBadFiles.Checked
        SaveSetting(gsAppName, "Settings", MESS_ABOUT_BAD_FILES, _
                 IIf(gbMessAboutBadFiles, "1", "0"))
        SettsShowDropDown(mnuMessAboutBadFiles)
    End Sub
    Private Sub mnuShowSearchReport_CheckedChanged(
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuShowSearchReport.CheckedChanged

        mbShowSearchReport = mnuShowSearchReport.Checked
        SaveSetting(gsAppName, "Settings", SHOW_SEARCH_REPORT, _
                 IIf(mbShowSearchReport, "1", "0"))
        SettsShowDropDown(mnuShowSearchReport)
    End Sub
    Private Sub mnuWriteOpenFileNames_CheckedChanged(
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuWriteOpenFileNames.CheckedChanged

        gbWriteOpenFileNames = mnuWriteOpenFileNames.Checked
        SaveSetting(gsAppName, "Settings", WRITE_OPEN_FILE_NAMES, _
                 IIf(gbWriteOpenFileNames, "1", "0"))
        SettsShowDropDown(mnuWriteOpenFileNames)
    End Sub

    ''' <summary>
    ''' Gives the user an explicit way to close the settings menu, which the other items keep
    ''' reopening.
    ''' </summary>
    Private Sub mnuSettsHide_Click(
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuSettsHide.Click

        mnuSetts.HideDropDown()
    End Sub

    ''' <summary>
    ''' Shared by every settings toggle. It stays silent while the form shows the AppStarting cursor
    ''' and while tsbPreview_CheckedChanged sets bPreviewChecked, so a change made in code or from
    ''' the toolbar does not pop the menu open.
    ''' </summary>
    Private Sub SettsShowDropDown(ByVal mnuMenuItem As ToolStripMenuItem)
        If Me.Cursor = Cursors.AppStarting Then Exit Sub
        If bPreviewChecked Then Exit Sub
        mnuSetts.ShowDropDown()
        mnuMenuItem.Select()
    End Sub

    ''' <summary>
    ''' Fills or clears the designer subitem of every row in both file panels, using each row's Name
    ''' as the lookup key for GetDesignerFromFilesList.
    ''' </summary>
    Private Sub FillingDesigner()
        ' The AppStarting cursor doubles as a guard here, as in SettsShowDropDown.
        If Me.Cursor = Cursors.AppStarting Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' Refresh paints the wait cursor before the loop, which can be long for large folders.
        Me.Refresh()
        Dim lvi As ListViewItem

        For Each lvi In lvL.Items
            With lvi
                ' IIf evaluates both arguments, so GetDesignerFromFilesList runs for each row even
                ' when the text is being cleared.
                .SubItems(SUB_DESI).Text = IIf(mbShowDesi, _
                        GetDesignerFromFilesList(.Name), "")
            End With
        Next

        For Each lvi In lvR.Items
            With lvi
                .SubItems(SUB_DESI).Text = IIf(mbShowDesi, _
                               GetDesignerFromFilesList(.Name), "")
            End With
        Next

        ' Restores the cursor only on the normal path; an exception in the loop would leave the
        ' wait cursor showing.
        Me.Cursor = Cursors.Default
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Looks in the application folder for a manual named after the application title plus a space
    ''' plus gsAppVer, trying .doc, then .docx, then .pdf, and opens the first one that exists.
    ''' </summary>
    Private Sub mnuHelpManual_Click(
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuHelpManual.Click

        Dim sb As New StringBuilder("Брагин Коммандер")
        Dim sFile_doc As String
        Dim sFile_docx As String
        Dim sFile_pdf As String

        ' The same base name feeds all three candidates, so only the extension differs between
        ' them.
        sb.Append(" ").Append(gsAppVer)
        sFile_doc = Path.Combine(gsAppDir, sb.ToString & ".doc")
        sFile_docx = Path.Combine(gsAppDir, sb.ToString & ".docx")
        sFile_pdf = Path.Combine(gsAppDir, sb.ToString & ".pdf")

        Try
            If FileExists(sFile_doc, False) Then
                ' A path that contains a space anywhere after its first character is wrapped in
                ' double quotes before it is passed to ShellOpen.
                If sFile_doc.IndexOf(" ") > 0 Then
                    sFile_doc = """" & sFile_doc & """"
                End If
                ShellOpen(sFile_doc)
            ElseIf FileExists(sFile_docx, False) Then
                If sFile_docx.IndexOf(" ") > 0 Then
                    sFile_docx = """" & sFile_docx & """"
                End If
                ShellOpen(sFile_docx)
            ElseIf FileExists(sFile_pdf, False) Then
                If sFile_pdf.IndexOf(" ") > 0 Then
                    sFile_pdf = """" & sFile_pdf & """"
                End If
                ShellOpen(sFile_pdf)
            Else
                ' No candidate file exists: the user sees a "not found" message.
                MessExcl("Руководство пользователя не найдено", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessExcl("Руководство пользователя не доступно", MessageBoxButtons.OK)
            Exit Sub
        End Try
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim messAbout As String = "Брагин Коммандер"

        messAbout &= vbCrLf & _
                    String.Format("Версия файла {0}", _
                               My.Application.Info.Version.ToString)

        messAbout &= vbCrLf & _
                    My.Application.Info.Copyright
        FocusKept(Function() MessageBox.Show(messAbout, _
                        "О программе", _
                        MessageBoxButtons.OK, MessageBoxIcon.Information))
    End Sub
    ''' <summary>
    ''' Runs the same code as the menu command; both arguments are Nothing, so that handler must not
    ''' depend on sender or e.
    ''' </summary>
    Private Sub tsbReplaceCheck_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbReplaceCheck.Click
        mnuCmdReplaceCheck_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Does nothing when MyBaseLoad() returns True; otherwise it runs the menu command.
    ''' </summary>
    Private Sub tsbLibrPathsUpdate_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbLibrPathsUpdate.Click
        If MyBaseLoad() Then Exit Sub
        mnuCmdLibrPathUpdate_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbFindRefs_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbFindRefs.Click
        If MyBaseLoad() Then Exit Sub
        ' Repaints the form before FindFilesAndRefs starts, so the click is visibly handled before
        ' the search runs.
        Me.Refresh()
        FindFilesAndRefs()
    End Sub

    ''' <summary>
    ''' Passes the menu item itself as sender, so the menu handler sees the same sender as when the
    ''' menu is clicked.
    ''' </summary>
    Private Sub tsbFindFiles_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbFindFiles.Click
        If MyBaseLoad() Then Exit Sub
        mnuCmdFindFiles_Click(mnuCmdFindFiles, Nothing)
    End Sub

    ''' <summary>
    ''' Mirrors the toolbar state into the settings menu item, whose handler then saves the setting
    ''' and shows or hides the preview.
    ''' </summary>
    Private Sub tsbPreview_CheckedChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbPreview.CheckedChanged
        ' The flag is raised only for the duration of the assignment so SettsShowDropDown skips
        ' opening the settings menu for a toolbar click.
        bPreviewChecked = True
        mnuSettsShowImage.Checked = tsbPreview.Checked
        bPreviewChecked = False
    End Sub

    Private Sub tsbOlVerDel_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbOlVerDel.Click
        If MyBaseLoad() Then Exit Sub
        mnuCmdOldVerDel_Click(mnuCmdOldVerDel, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the old-version button, this one and the lock-file button have no MyBaseLoad guard
    ''' and pass Nothing as sender.
    ''' </summary>
    Private Sub tsbNewVerDel_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbNewVerDel.Click
        mnuCmdNewVerDel_Click(Nothing, Nothing)
    End Sub

    Private Sub tsbLockfileDel_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbLockfileDel.Click
        mnuCmdLockfileDel_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' When the 50/50 option is on, every splitter move snaps the divider back to the middle, so
    ''' the user cannot drag it elsewhere.
    ''' </summary>
    Private Sub SplitContainerPanels_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) _
        Handles SplitContainerPanels.SplitterMoved
        If Not mbSplitFiftyFifty Then Exit Sub
        With SplitContainerPanels
            ' Half the width minus the splitter width, converted to an integer: a width of 800
            ' with a 4-pixel splitter gives 396.
            .SplitterDistance = .Width * 0.5 - .SplitterWidth
        End With
    End Sub

    ''' <summary>
    ''' Double-clicking re-centres the divider using the same formula, whether or not the 50/50
    ''' option is on.
    ''' </summary>
    Private Sub SplitContainerPanels_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles SplitContainerPanels.MouseDoubleClick
        With SplitContainerPanels
            .SplitterDistance = .Width * 0.5 - .SplitterWidth
        End With
    End Sub

    ''' <summary>
    ''' Returns the opposite file panel; any other list view, including lvCons and lvRefs, gives
    ''' Nothing.
    ''' </summary>
    Private Function PanelOther(ByVal lvPanel As ListView) As ListView
        Select Case True
            Case lvPanel Is lvR
                PanelOther = lvL
            Case lvPanel Is lvL
                PanelOther = lvR
            Case Else
                PanelOther = Nothing
        End Select
    End Function

    ''' <summary>
    ''' The cases are tested in order, and the result is Nothing when none of the four lists has
    ''' focus.
    ''' </summary>
    Private Function GetFocusedListView() As ListView
        Select Case True
            Case lvL.Focused
                GetFocusedListView = lvL
            Case lvR.Focused
                GetFocusedListView = lvR
            Case lvCons.Focused
                GetFocusedListView = lvCons
            Case lvRefs.Focused
                GetFocusedListView = lvRefs
            Case Else
                GetFocusedListView = Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns True whenever one of the four lists has focus, even when nothing in it is selected.
    ''' The outputs carry the focused list, its opposite file panel (Nothing for lvCons and lvRefs),
    ''' the selected row's text and its Name.
    ''' </summary>
    Private Function ListViewFocused(ByRef lvFocused As ListView, _
                                     ByRef sSelectedItemText As String, _
                                     Optional ByRef lvOther As ListView = Nothing, _
                                     Optional ByRef ffnSelected As String = "") As Boolean
        ' All outputs are reset first, so a False result always leaves them Nothing or empty.
        lvFocused = Nothing
        lvOther = Nothing
        sSelectedItemText = ""
        ffnSelected = ""

        If lvL.Focused Then
            lvFocused = lvL
            lvOther = lvR
        ElseIf lvR.Focused Then
            lvFocused = lvR
            lvOther = lvL
        ElseIf lvCons.Focused Then
            lvFocused = lvCons
        ElseIf lvRefs.Focused Then
            lvFocused = lvRefs
        End If

        If lvFocused IsNot Nothing Then
            Try
                If lvFocused.SelectedItems Is Nothing Then Exit Try
                ' With no selection, Item(0) throws; the empty Catch swallows it, leaves the text
                ' and name empty and still returns True.
                With lvFocused.SelectedItems.Item(0)
                    ' Text is taken only when the index is above 0. Row 0 is skipped because
                    ' MakeDirectory and btnAsOther_Click treat its Name as the panel's own
                    ' directory, while ffnSelected still gets row 0's Name.
                    If 0 < .Index Then sSelectedItemText = .Text
                    ffnSelected = .Name
                End With
            Catch ex As Exception
            End Try
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Asks for a folder name, creates it under the focused panel's directory, logs the creation,
    ''' refreshes whichever panels list that directory, and then either enters the new folder or
    ''' selects it, depending on mbGoToNewFold.
    ''' </summary>
    Private Function MakeDirectory() As Boolean
        Const ME_STR As String = "MakeDirectory"
        Dim lvSelected As ListView = Nothing
        Dim sSelectedDir As String = ""
        With Me
            ' Gives up when no list has focus. The selected row's text becomes the default
            ' suggestion in the name prompt.
            If Not .ListViewFocused(lvSelected, sSelectedDir) Then Exit Function
        End With

        Dim newName As String = InputEntryName(INPUT_MAKE_DIR, sSelectedDir)
        ' An empty name is treated as a cancelled prompt.
        If newName.Length = 0 Then Exit Function
        ' The parent folder is the Name of row 0 of the focused list.
        Dim nameParent As String = lvSelected.Items.Item(0).Name
        newName = My.Computer.FileSystem.CombinePath(nameParent, newName)

        ' An existing folder of that name stops the method before anything is created.
        If DirectoryExists(newName, True) Then Exit Function

        Dim topIndex As Integer
        Dim sFocusedName As String
        Try
            Directory.CreateDirectory(newName)
            FileLogAppend("Создание папки  " & newName)
            ' Both panels show the same folder (compared case-insensitively), so the other panel
            ' must be reloaded too, keeping its scroll position and selection.
            If lvL.Items.Item(0).Name.Equals(lvR.Items.Item(0).Name, _
                                                StringComparison.CurrentCultureIgnoreCase) Then
                Dim lvOther As ListView = PanelOther(lvSelected)
                ' Scroll position and selected or focused item name are saved now, because
                ' reloading the panel replaces its items.
                topIndex = lvOther.TopItem.Index
                sFocusedName = ""
                If 0 < lvOther.SelectedItems.Count Then
                    sFocusedName = lvOther.SelectedItems.Item(0).Name
                ElseIf Not lvOther.FocusedItem Is Nothing Then
                    sFocusedName = lvOther.FocusedItem.Name
                End If
                ' When the new folder will be entered, only the other panel is reloaded here;
                ' otherwise both panels are reloaded on the parent.
                If mbGoToNewFold Then
                    FillingPanels(nameParent, lvOther, "", Nothing)
                Else
                    FillingPanels(nameParent, lvL, nameParent, lvR)
                End If

                With lvOther
                    ' Scrolling to the last item and then back to the saved index leaves that item
                    ' at the top of the view, restoring the old scroll position.
                    .Items.Item(.Items.Count - 1).EnsureVisible()
                    .Items.Item(topIndex).EnsureVisible()

                    If 0 < sFocusedName.Length Then
                        ' Looks the item up by its key, which is its Name, so it finds the same
                        ' file or folder even if its position changed.
                        .Items.Item(sFocusedName).Focused = True
                        .Items.Item(sFocusedName).Selected = True
                    End If
                End With
            ElseIf Not mbGoToNewFold Then
                ' Panels on different folders: only the focused panel needs reloading, and not
                ' even that when navigation will follow.
                FillingPanels(nameParent, lvSelected, "", Nothing)
            End If

            ' With mbGoToNewFold set, the focused panel navigates into the new folder regardless
            ' of which branch ran above.
            If mbGoToNewFold Then
                'переходим в любом случае
                GoToDirectory(lvSelected, newName, True)
            Else
                With lvSelected
                    ' Clears the old selection first so that only the new folder ends up selected.
                    For Each lviSelected As ListViewItem In .SelectedItems
                        lviSelected.Selected = False
                    Next
                End With

                ListViewSelect(lvSelected, newName)
            End If
        Catch ex As Exception
            ' Any failure while creating or refreshing is reported with this method's name.
            MessExce(ME_STR, ex)
        End Try
    End Function

    ''' <summary>
    ''' Double-clicking a container or reference opens it, but only when FileSubMenusEnabled returns
    ''' True for that list.
    ''' </summary>
    Private Sub lvConsRefs_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles lvCons.MouseDoubleClick, _
                lvRefs.MouseDoubleClick
        If FileSubMenusEnabled(sender) Then mnuFileOpen_Click(mnuFileOpen, Nothing)
    End Sub

    Private Sub lvConsRefs_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles lvCons.MouseDown, _
                lvRefs.MouseDown
        ' Called for its effect on the file menu before a click; the return value is not used.
        FileSubMenusEnabled(sender)
    End Sub

    Private Sub lvConsRefs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvCons.SelectedIndexChanged, _
                lvRefs.SelectedIndexChanged
        Dim lv As ListView = sender
        ' In either replace mode the lists do not keep a selection: every item is deselected at
        ' once, so the preview is not updated.
        If (mbReplaceCheck Or mbReplacesReference) Then
            For Each lvi As ListViewItem In lv.Items
                lvi.Selected = False
            Next
        Else
            ListViewItemSelect(lv)
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables both groups of filter checkboxes together.
    ''' </summary>
    Private Sub CheckBoxesConsRefsEnabled(ByVal bEnabled As Boolean)
        CheckBoxesConsEnabled(bEnabled)
        CheckBoxesRefsEnabled(bEnabled)
    End Sub

    Private Sub CheckBoxesConsEnabled(ByVal bEnabled As Boolean)
        With Me
            .chkConsWithFileName.Enabled = bEnabled

            .chkAllCons.Enabled = bEnabled

            .chkShowIam.Enabled = bEnabled
            .chkShowIamOLE.Enabled = bEnabled
            .chkShowIptOLE.Enabled = bEnabled
            .chkShowIptIpt.Enabled = bEnabled
            .chkShowIptIam.Enabled = bEnabled
            .chkShowIdw.Enabled = bEnabled
        End With
    End Sub

    Private Sub CheckBoxesRefsEnabled(ByVal bEnabled As Boolean)
        With Me
            .chkAllRefs.Enabled = bEnabled
            .chkFilesAI.Enabled = bEnabled
            .chkFilesNoAI.Enabled = bEnabled
            .chkExistsRefs.Enabled = bEnabled
            .chkMissingRefs.Enabled = bEnabled
        End With
    End Sub

    ''' <summary>
    ''' Reloads the containers list when this option changes, except when MyBaseLoad() reports True.
    ''' </summary>
    Private Sub chkConsWithFileName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles chkConsWithFileName.CheckedChanged
        Dim chk As CheckBox = sender
        If MyBaseLoad() Then Exit Sub
        RefillListViewConsOrRefs(lvCons)
    End Sub

    ''' <summary>
    ''' Shared by the two "all" checkboxes: bold marks the unchecked state, and each box refills its
    ''' own list.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles chkAllCons.CheckedChanged, _
                chkAllRefs.CheckedChanged
        Dim chk As CheckBox = sender
        ' The font changes before the load guard, so the look stays correct even when the refill
        ' is skipped.
        With chk
            .Font = If(.Checked, _
                           New Font(.Font, FontStyle.Regular), _
                           New Font(.Font, FontStyle.Bold))
        End With
        If MyBaseLoad() Then Exit Sub

        Select Case True
            Case sender Is chkAllCons
                RefillListViewConsOrRefs(lvCons)
            Case sender Is chkAllRefs
                RefillListViewConsOrRefs(lvRefs)
        End Select
    End Sub

    ''' <summary>
    ''' Swaps each container-type checkbox's icon between the checked and unchecked images and then
    ''' refills the containers list.
    ''' </summary>
    Private Sub chkShowContainers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles chkShowIam.CheckedChanged, _
                chkShowIamOLE.CheckedChanged, _
                chkShowIptOLE.CheckedChanged, _
                chkShowIptIpt.CheckedChanged, _
                chkShowIptIam.CheckedChanged, _
                chkShowIdw.CheckedChanged
        ' Nothing happens while the form is hidden, including its icon swap.
        If Not Me.Visible Then Exit Sub
        Dim chk As CheckBox = sender
        ' Dropping the first seven characters ("chkShow") gives the image key, so chkShowIamOLE
        ' looks up "iamole" when checked and NO_ & "iamole" when unchecked; a checkbox renamed
        ' without that prefix would look up the wrong key.
        Dim ftName As String = chk.Name.Substring(7).ToLower
        If chk.Checked Then
            chk.Image = ilConsRefs.Images(ftName)
        Else
            chk.Image = ilConsRefs.Images(NO_ & ftName)
        End If

        ' During loading the icon is still updated, but the list is not refilled.
        If mbLoad Then Exit Sub
        RefillListViewConsOrRefs(lvCons)
    End Sub

    ''' <summary>
    ''' Uses the same bold-when-unchecked styling as the "all" checkboxes and refills the references
    ''' list.
    ''' </summary>
    Private Sub chkRefs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles chkExistsRefs.CheckedChanged, _
                chkMissingRefs.CheckedChanged, _
                chkFilesAI.CheckedChanged, _
                chkFilesNoAI.CheckedChanged
        Dim chk As CheckBox = sender
        With chk
            .Font = If(.Checked, _
                           New Font(.Font, FontStyle.Regular), _
                           New Font(.Font, FontStyle.Bold))
        End With
        If MyBaseLoad() Then Exit Sub
        RefillListViewConsOrRefs(lvRefs)
    End Sub

    ''' <summary>
    ''' Marks the left panel as active through the label colours, then moves the visible selection
    ''' over to it.
    ''' </summary>
    Private Sub lvL_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvL.GotFocus
        lblL.BackColor = Color.FromName(COLOR_LABEL_ACTIVE)
        lblR.BackColor = Color.FromName(COLOR_LABEL_INACTIVE)

        If Not lvL.FocusedItem Is Nothing Then
            ' Resets the focused row's text colour to the normal window text colour when the panel
            ' becomes active.
            lvL.FocusedItem.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
        End If
        ' When the left panel already shows its selection and the right one hides it, the left
        ' panel is already active and PanelGotFocus is skipped.
        If lvR.HideSelection And Not lvL.HideSelection Then Exit Sub

        lvR.HideSelection = True
        lvL.HideSelection = False
        ' While mbMoveRename is set, the panel switch is shown but PanelGotFocus is not called.
        If mbMoveRename Then Exit Sub
        PanelGotFocus(lvL)

    End Sub

    Private Sub lvL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvL.LostFocus
        PanelLostFocus(lvL, lblL)
    End Sub

    ''' <summary>
    ''' Mirror of lvL_GotFocus with the two panels swapped.
    ''' </summary>
    Private Sub lvR_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvR.GotFocus
        lblR.BackColor = Color.FromName(COLOR_LABEL_ACTIVE)
        lblL.BackColor = Color.FromName(COLOR_LABEL_INACTIVE)

        If Not lvR.FocusedItem Is Nothing Then
            lvR.FocusedItem.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
        End If
        If lvL.HideSelection And Not lvR.HideSelection Then Exit Sub
        lvL.HideSelection = True
        lvR.HideSelection = False
        If mbMoveRename Then Exit Sub
        PanelGotFocus(lvR)
    End Sub
    Private Sub lvR_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvR.LostFocus
        PanelLostFocus(lvR, lblR)
    End Sub

    ''' <summary>
    ''' Loads the chosen project's folder into the panel paired with that combo box. It is ignored
    ''' while mbGoToFold is set or when MyBaseLoad() reports True.
    ''' </summary>
    Private Sub cbPj_SelectedIndexChanged( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cbPjL.SelectedIndexChanged, _
                cbPjR.SelectedIndexChanged
        If mbGoToFold Then Exit Sub
        If MyBaseLoad() Then Exit Sub
        Dim cb As ComboBox = sender

        Dim ix As Integer = cb.SelectedIndex
        Dim lv As ListView = GetPanel(sender, cbPjL, cbPjR)

        Dim newPath As String = gsProjectsPath
        ' mProjectsPaths is indexed by the combo position. An empty entry falls back to
        ' gsProjectsPath; otherwise its parent folder is used, so a stored path D:\A\B\c opens
        ' D:\A\B.
        If 0 < mProjectsPaths(ix).Length Then
            newPath = Path.GetDirectoryName(mProjectsPaths(ix))
        End If
        FillingPanels(newPath, lv, "", Nothing)
        ListViewSelect(lv, newPath)
    End Sub

    Private Sub cbLastDirs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cbLastDirsL.SelectedIndexChanged, cbLastDirsR.SelectedIndexChanged

        If MyBaseLoad() Then Exit Sub
    End Sub
    ''' <summary>
    ''' btnAsR loads the right panel's folder (row 0's Name) into the left panel, and btnAsL does
    ''' the reverse.
    ''' </summary>
    Private Sub btnAsOther_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnAsR.Click, btnAsL.Click

        Select Case True
            Case sender Is btnAsR
                FillingPanels(lvR.Items.Item(0).Name, lvL, "", Nothing)
            Case sender Is btnAsL
                FillingPanels(lvL.Items.Item(0).Name, lvR, "", Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Sends the paired panel to the first project entry.
    ''' </summary>
    Private Sub btnTopDir_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnTopDirL.Click, btnTopDirR.Click
        Dim cb As ComboBox = Nothing
        Select Case True
            Case sender Is btnTopDirL
                cb = cbPjL
            Case sender Is btnTopDirR
                cb = cbPjR
        End Select
        ' Setting SelectedIndex to the value it already has raises no SelectedIndexChanged, so the
        ' handler is called directly in that case.
        If cb.SelectedIndex = 0 Then
            cbPj_SelectedIndexChanged(cb, Nothing)
        Else
            cb.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnUpDir_Click( _
              ByVal sender As System.Object, ByVal e As System.EventArgs) _
          Handles btnUpDirL.Click, btnUpDirR.Click
        ' Focuses row 0 and calls GoToDirectory with an empty path, the same call lv_KeyPress
        ' makes for Enter on a row that is not a file.
        Dim lv As ListView = GetPanel(sender, btnUpDirL, btnUpDirR)
        lv.Items(0).EnsureVisible()
        lv.Items(0).Focused = True
        GoToDirectory(lv, "", True)
    End Sub

    Private Sub btnShowFocusedItem_Click(
            ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnShowFocusedItemL.Click, btnShowFocusedItemR.Click
        Dim lv As ListView = GetPanel(sender, btnShowFocusedItemL, btnShowFocusedItemR)
        ' Falls back to row 0 when the panel has no focused row, so FocusedItem is not Nothing on
        ' the next line.
        If lv.FocusedItem Is Nothing Then lv.Items(0).Focused = True
        lv.FocusedItem.EnsureVisible()
        ' Keyboard focus goes to the panel only if it is already the active one, so clicking this
        ' button beside the inactive panel does not switch panels.
        If lv Is ActivePanel() Then lv.Select()
    End Sub

    Private Sub lv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles lvL.KeyPress, lvR.KeyPress
        ' Enter on a row: an existing file is started, anything else is navigated with
        ' GoToDirectory. sender is Object, so FocusedItem is reached through late binding.
        If e.KeyChar = Chr(13) Then
            If sender.FocusedItem Is Nothing Then Exit Sub
            Dim fileName As String = sender.FocusedItem.Name
            If FileExists(fileName, False) Then
                ProcessStart(fileName)
            Else
                GoToDirectory(sender, "", True)
            End If
        End If
    End Sub

    Private Sub lv_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles lvL.KeyUp, lvR.KeyUp
        Select Case True
            ' The Delete key uses the same enabled state as the menu item, so a disabled delete
            ' command also ignores the key.
            Case e.KeyCode = Keys.Delete
                If mnuFileDelete.Enabled Then mnuFileDelete_Click(mnuFileDelete, Nothing)
            Case (e.KeyCode = Keys.Right) Or (e.KeyCode = Keys.Left)
        End Select
    End Sub

End Class
