' Wires the two file panels, lvL and lvR, to the form's menus, preview window and dependent lists,
' and checks whether references can be replaced. A selection change runs ListViewItemSelect, which
' sets up the menus through FileSubMenusEnabled, shows a preview and, for the two panels, refills
' lvCons and lvRefs. Shared flags such as mbListViewItemSelect, mbReplaceCheck and msSelectedPath
' stop this chain from running again while it is in progress. ReplaceCheck marks each container
' row in lvCons as replaceable or not. SetPartsNumbers writes part numbers to files and then
' updates the list views, the cached arrays and the file list kept in modWorkWithFiles.
Option Strict Off
Option Explicit On
Imports System.IO
Imports Inventor
Imports VB = Microsoft.VisualBasic
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
#Region "lv"
	'
	' lvL, lvR
	'
	Private Sub lvPanel_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvL.MouseDoubleClick, lvR.MouseDoubleClick
		' Each item's Name holds its full path, so the focused row gives the target without
		' reading its text; with Option Strict Off, FocusedItem is resolved on the sender at run
		' time.
		Dim sPath As String = sender.FocusedItem.Name
		' A path that is an existing file is opened with its associated program.
		If FileExists(sPath, False) Then
			ProcessStart(sPath)
		Else
			' Anything that is not a file, such as a folder row, goes to GoToDirectory for this
			' same panel with an empty second argument.
			GoToDirectory(sender, "", True)
		End If
	End Sub
	Private Sub lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvL.SelectedIndexChanged, lvR.SelectedIndexChanged
		' Each flag tested here stops the handler, but only mbGoToFold also skips the Refresh, so
		' the order of these guards matters.
		If mbGoToFile Then Exit Sub
		If Not mbGoToFold Then Refresh()
		If mbSelectFiles Then Exit Sub
		Dim lv As ListView = sender
		If Not lv.Focused Then Exit Sub
		' Counts are updated before the empty-selection exit, so clearing the selection still
		' refreshes them.
		FoldsFilesCount(lv)
		If lv.SelectedItems.Count = 0 Then Exit Sub
		' msSelectedPath remembers the last path handled, so reselecting the same row does not
		' rebuild the menus, preview and dependent lists.
		If msSelectedPath = lv.SelectedItems(0).Name Then Exit Sub
		If mbMoveRename Then Exit Sub
		ListViewItemSelect(lv)
		msSelectedPath = lv.SelectedItems(0).Name
	End Sub
	''' <summary>
	''' An empty panel is left as it is; otherwise one row is made visible and selected, and the
	''' panel state is saved.
	''' </summary>
	Private Sub PanelGotFocus(ByVal lvPanel As ListView)
		If lvPanel.Items.Count = 0 Then Exit Sub
		mbPanelGotFocus = True
		' The row is chosen in order: the focused row, else the first selected row (kept
		' selected), else row 0.
		If lvPanel.FocusedItem IsNot Nothing Then
			With lvPanel.FocusedItem
				.EnsureVisible()
				.Selected = True
			End With
		ElseIf lvPanel.SelectedItems.Count > 0 Then
			With lvPanel.SelectedItems(0)
				.EnsureVisible()
			End With
		Else
			With lvPanel.Items(0)
				.EnsureVisible()
				.Selected = True
			End With
		End If
		ListViewItemSelect(lvPanel)
		' If either panel has no rows, Items(0) throws and the catch drops the rest of the saves;
		' the left directory is written first, so an empty right panel still keeps it.
		Try
			' Row 0's Name of each panel is stored as a relative path.
			SaveSetting(gsAppName, "Settings", LAST_DIR_LEFT, RelativePath(lvL.Items(0).Name))
			SaveSetting(gsAppName, "Settings", LAST_DIR_RIGHT, RelativePath(lvR.Items(0).Name))
			SaveSetting(gsAppName, "Settings", LAST_ACTIVE_PANEL_NAME, lvPanel.Name)
		Catch ex As Exception
		End Try
		mbPanelGotFocus = False
	End Sub
	''' <summary>
	''' With HideSelection False the selected row stays highlighted after focus leaves, and
	''' ActivePanel reads this same property.
	''' </summary>
	Private Sub PanelLostFocus(ByVal lvPanel As ListView, ByVal lblPanel As Label)
		lvPanel.HideSelection = False
		lblPanel.BackColor = Color.FromName(COLOR_LABEL_INACTIVE)
	End Sub
	Friend Function ActivePanel() As ListView
		' The active panel is the one whose HideSelection is False, because a panel's GotFocus sets
		' the other's to True. If neither is False, Nothing is returned.
		If Not lvL.HideSelection Then Return lvL
		If Not lvR.HideSelection Then Return lvR
		Return Nothing
	End Function
	''' <summary>
	''' Returns lvL or lvR by reference identity of the sender against a pair of controls given by
	''' the caller, and Nothing when the sender is neither of them.
	''' </summary>
	Private Function GetPanel(ByVal sender As Object, ByVal oObjL As Object, ByVal oObjR As Object) As ListView
		If sender Is oObjL Then Return lvL
		If sender Is oObjR Then Return lvR
		Return Nothing
	End Function
#End Region
#Region "Menus, popups"
	'
	' Menus, popups
	'
	Private Sub FileSubMenusEnabledFalse()
		' Each file command, in both the main menu and the popup, is reset to disabled together
		' with its label button, and the reference items are hidden; FileSubMenusEnabled runs this
		' first, so each of its early returns leaves everything off.
		mnuFileOpen.Enabled = False
		popupFileOpen.Enabled = False
		mnuFileOpenFold.Enabled = False
		popupFileOpenFold.Enabled = False
		mnuFileShow.Enabled = False
		popupFileShow.Enabled = False
		mnuFileShowUsing.Enabled = False
		popupFileShowUsing.Enabled = False
		mnuFileShowRefer.Enabled = False
		popupFileShowRefer.Enabled = False
		mnuFileOpenUsing.Enabled = False
		popupFileOpenUsing.Enabled = False
		mnuFileOpenRefer.Enabled = False
		popupFileOpenRefer.Enabled = False
		mnuFileRename.Enabled = False
		popupFileRename.Enabled = False
		mnuFileCopy.Enabled = False
		popupFileCopy.Enabled = False
		mnuFileMove.Enabled = False
		popupFileMove.Enabled = False
		mnuFileMoveRequest.Enabled = False
		popupFileMoveRequest.Enabled = False
		mnuFileMakeDir.Enabled = False
		popupFileMakeDir.Enabled = False
		mnuFileDelete.Enabled = False
		popupFileDelete.Enabled = False
		mnuFileCopyPath.Enabled = False
		popupFileCopyPath.Enabled = False
		mnuFileEditPnum.Enabled = False
		popupFileEditPnum.Enabled = False
		mnuFileNameToPnum.Enabled = False
		popupFileNameToPnum.Enabled = False
		mnuFilePnumToName.Enabled = False
		popupFilePnumToName.Enabled = False
		mnuFileDeletePnum.Enabled = False
		popupFileDeletePnum.Enabled = False
		mnuFileSepaRef.Visible = False
		popupFileSepaRef.Visible = False
		mnuFileRefReplace.Visible = False
		popupFileRefReplace.Visible = False
		mnuFileRefOLERemove.Visible = False
		popupFileRefOLERemove.Visible = False
		' Mono runs the shortcut of a hidden item too: Ctrl+R goes only to the one shown.
		mnuFileRefReplace.Enabled = False
		popupFileRefReplace.Enabled = False
		mnuFileRefOLERemove.Enabled = False
		popupFileRefOLERemove.Enabled = False
		lblFileRename.Enabled = False
		lblFileCopy.Enabled = False
		lblFileMove.Enabled = False
		lblFileMakeDir.Enabled = False
		lblFileDelete.Enabled = False
	End Sub
	''' <summary>
	''' Any exception, for example a missing path or denied access, returns False, so a folder that
	''' cannot be read counts as not empty; subfolders are checked first and the file list is
	''' skipped when any subfolder exists.
	''' </summary>
	Private Function DirectoryIsEmpty(ByVal sPath As String) As Boolean
		Try
			Dim arrDirs() As String = Directory.GetDirectories(sPath, "*", SearchOption.TopDirectoryOnly)
			If Not ArrayIsEmpty(arrDirs) Then
				Return False
			End If
		Catch ex As Exception
			Return False
		End Try
		Try
			Dim arrFiles() As String = Directory.GetFiles(sPath, "*", SearchOption.TopDirectoryOnly)
			If Not ArrayIsEmpty(arrFiles) Then
				Return False
			End If
		Catch ex As Exception
			Return False
		End Try
		Return True
	End Function
	''' <summary>
	''' Returns whether the first selected row's path is an existing file; every other return value
	''' is False, with all commands already disabled.
	''' </summary>
	Private Function FileSubMenusEnabled(ByVal lv As ListView) As Boolean
		Dim bFileExists, bFileSubMenusEnabled, bDirExists, bDirIsEmpty As Boolean
		Dim bFileOpenUsEnabled, bFileOrContainer, bFileMakeDirEnabled, bFileRenameEnabled As Boolean
		Dim bFileCopyEnabled, bFileMoveEnabled, bFileDeleteEnabled, bHardDisabled As Boolean
		Dim bContainerOnly, bIsUsed As Boolean
		Dim bListViewCons, bListViewRefer As Boolean
		Dim sPath, sPathUsing, sPnum, sPnumOld As String
		Dim lvitem As ListViewItem
		Dim sCutFilePath, sIsUsed As String

		FileSubMenusEnabledFalse()
		If lv Is Nothing Then Return False
		Dim iCntSel As Integer = lv.SelectedItems.Count
		If iCntSel = 0 Then Return False
		If lv.SelectedItems(0).SubItems.Count < 2 Then Return False

		' Despite its name, bHardDisabled is True for lists whose name matches MASK_LV_LR, and
		' only those lists can enable rename, copy, move, make-folder and delete.
		bHardDisabled = lv.Name Like MASK_LV_LR
		bListViewCons = lv.Name.Equals(LV_CONS)
		bListViewRefer = lv.Name.Equals(LV_REFS)
		' Visibility is set before the MyBaseLoad and mbReplaceCheck guards, so the right items
		' are shown even when those guards return.
		mnuFileShow.Visible = bListViewCons Or bListViewRefer
		popupFileShow.Visible = bListViewCons Or bListViewRefer
		mnuFileOpenUsing.Visible = bListViewRefer
		popupFileOpenUsing.Visible = bListViewRefer
		mnuFileShowUsing.Visible = bListViewRefer
		popupFileShowUsing.Visible = bListViewRefer
		mnuFileOpenRefer.Visible = bListViewCons
		popupFileOpenRefer.Visible = bListViewCons
		mnuFileShowRefer.Visible = bListViewCons
		popupFileShowRefer.Visible = bListViewCons
		If MyBaseLoad Then Return False
		If mbReplaceCheck Then Return False
		lvitem = lv.SelectedItems(0)
		sPath = lvitem.Name
		' The part-number column may carry a "•" marker, which is stripped before it is compared
		' with the number read from the file.
		sPnumOld = lvitem.SubItems(SUB_PNUM).Text.Replace("•", "")
		sPathUsing = lvitem.SubItems(SUB_PATH_OTHER).Text
		' A path with no colon is treated as relative to gsProjectsPath: "Sub\a.ipt" becomes
		' gsProjectsPath & "Sub\a.ipt", while "C:\x.ipt" is kept as it is.
		sCutFilePath = IIf(sPathUsing.IndexOf(":") < 0, gsProjectsPath & sPathUsing, sPathUsing)
		sIsUsed = lvitem.SubItems(SUB_USED).Text
		bContainerOnly = sIsUsed.Equals(NOT_USED) Or sIsUsed.Length = 0
		bIsUsed = sIsUsed.Equals(IS_USED)
		' The Like mask matches any extension of i, then d/p/a, then w/t/m, so ".ipt", ".iam" and
		' ".idw" pass, and so does a mix such as ".iaw".
		bFileSubMenusEnabled = sPath Like "*.[iI][dDpPaA][wWtTmM]"
		bFileOrContainer = bFileSubMenusEnabled Or bIsUsed
		bFileExists = FileExists(sPath, False)
		bDirExists = DirectoryExists(sPath, False)
		bFileOpenUsEnabled = FileExists(sCutFilePath, False)
		' Index > 0 keeps the first row from ever counting as a deletable empty folder.
		bDirIsEmpty = DirectoryIsEmpty(sPath) And lvitem.Index > 0

		bFileRenameEnabled = bHardDisabled And (bFileOrContainer Or sIsUsed.Equals(IS_USED)) And mbFindWasExec And Not gbReadOnly And iCntSel = 1
		bFileCopyEnabled = bHardDisabled And bFileOrContainer And mbFindWasExec And Not gbReadOnly And iCntSel = 1
		bFileMoveEnabled = bHardDisabled And bFileOrContainer And mbFindWasExec And Not gbReadOnly And iCntSel = 1
		bFileMakeDirEnabled = bHardDisabled And Not gbReadOnly
		' An empty directory below the first row can be deleted before the search too.
		bFileDeleteEnabled = bHardDisabled And (bFileSubMenusEnabled And bContainerOnly And mbFindWasExec Or bDirIsEmpty) And Not gbReadOnly And iCntSel = 1

		' For a folder the path tag is cleared, so Open and Show carry an empty tag.
		If Not bFileExists And bDirExists Then sPath = ""
		If Not bFileOpenUsEnabled Then sCutFilePath = ""

		mnuFileOpen.Enabled = bFileExists
		popupFileOpen.Enabled = bFileExists
		mnuFileOpen.Tag = sPath
		popupFileOpen.Tag = sPath
		mnuFileOpenFold.Enabled = bFileExists Or bDirExists
		popupFileOpenFold.Enabled = bFileExists Or bDirExists
		' Open Folder and Copy Path take the row's own Name, so they still work for a folder whose
		' sPath was cleared above.
		mnuFileOpenFold.Tag = lvitem.Name
		popupFileOpenFold.Tag = lvitem.Name
		mnuFileOpenUsing.Enabled = bFileOpenUsEnabled
		popupFileOpenUsing.Enabled = bFileOpenUsEnabled
		mnuFileOpenUsing.Tag = sCutFilePath
		popupFileOpenUsing.Tag = sCutFilePath
		mnuFileOpenRefer.Enabled = bFileOpenUsEnabled
		popupFileOpenRefer.Enabled = bFileOpenUsEnabled
		mnuFileOpenRefer.Tag = sCutFilePath
		popupFileOpenRefer.Tag = sCutFilePath
		mnuFileShow.Enabled = bFileExists
		popupFileShow.Enabled = bFileExists
		mnuFileShow.Tag = sPath
		popupFileShow.Tag = sPath
		mnuFileShowUsing.Enabled = bFileOpenUsEnabled
		popupFileShowUsing.Enabled = bFileOpenUsEnabled
		mnuFileShowUsing.Tag = sCutFilePath
		popupFileShowUsing.Tag = sCutFilePath
		mnuFileShowRefer.Enabled = bFileOpenUsEnabled
		popupFileShowRefer.Enabled = bFileOpenUsEnabled
		mnuFileShowRefer.Tag = sCutFilePath
		popupFileShowRefer.Tag = sCutFilePath
		mnuFileRename.Enabled = bFileRenameEnabled
		popupFileRename.Enabled = bFileRenameEnabled
		lblFileRename.Enabled = bFileRenameEnabled
		mnuFileCopy.Enabled = bFileCopyEnabled
		popupFileCopy.Enabled = bFileCopyEnabled
		lblFileCopy.Enabled = bFileCopyEnabled
		mnuFileMove.Enabled = bFileMoveEnabled
		popupFileMove.Enabled = bFileMoveEnabled
		lblFileMove.Enabled = bFileMoveEnabled
		mnuFileMoveRequest.Enabled = bFileMoveEnabled
		popupFileMoveRequest.Enabled = bFileMoveEnabled
		mnuFileMakeDir.Enabled = bFileMakeDirEnabled
		popupFileMakeDir.Enabled = bFileMakeDirEnabled
		lblFileMakeDir.Enabled = bFileMakeDirEnabled
		mnuFileDelete.Enabled = bFileDeleteEnabled
		popupFileDelete.Enabled = bFileDeleteEnabled
		lblFileDelete.Enabled = bFileDeleteEnabled
		mnuFileCopyPath.Enabled = True
		popupFileCopyPath.Enabled = True
		mnuFileCopyPath.Tag = lvitem.Name
		popupFileCopyPath.Tag = lvitem.Name

		If bFileSubMenusEnabled Then
			Dim bPnumChanged As Boolean
			' The number derived from the full file name is compared with the displayed one;
			' Name-to-PN is offered only when they differ, and PN-to-Name also needs a non-empty
			' displayed number.
			sPnum = PartNumberByFullFileName(sPath)
			bPnumChanged = Not sPnumOld.Equals(sPnum)

			mnuFileNameToPnum.Enabled = bFileExists And bPnumChanged And mbFindWasExec And Not gbReadOnly
			popupFileNameToPnum.Enabled = bFileExists And bPnumChanged And mbFindWasExec And Not gbReadOnly
			mnuFilePnumToName.Enabled = bFileExists And bHardDisabled And bPnumChanged And sPnumOld.Length > 0 And mbFindWasExec And Not gbReadOnly
			popupFilePnumToName.Enabled = bFileExists And bHardDisabled And bPnumChanged And sPnumOld.Length > 0 And mbFindWasExec And Not gbReadOnly
			mnuFileEditPnum.Enabled = bFileExists And mbFindWasExec And Not gbReadOnly
			popupFileEditPnum.Enabled = bFileExists And mbFindWasExec And Not gbReadOnly
			mnuFileDeletePnum.Enabled = bFileExists And sPnumOld.Length > 0 And mbFindWasExec And Not gbReadOnly
			popupFileDeletePnum.Enabled = bFileExists And sPnumOld.Length > 0 And mbFindWasExec And Not gbReadOnly

			' Replace applies to Inventor rows in the references list and OLE Remove to the other
			' rows there, so at most one of the two is shown.
			mnuFileRefReplace.Visible = bListViewRefer And mbFindWasExec And Not gbReadOnly
			popupFileRefReplace.Visible = bListViewRefer And mbFindWasExec And Not gbReadOnly
			mnuFileRefReplace.Enabled = bListViewRefer And mbFindWasExec And Not gbReadOnly
			popupFileRefReplace.Enabled = bListViewRefer And mbFindWasExec And Not gbReadOnly
		Else
			mnuFileRefOLERemove.Visible = bListViewRefer And mbFindWasExec And Not gbReadOnly
			popupFileRefOLERemove.Visible = bListViewRefer And mbFindWasExec And Not gbReadOnly
			mnuFileRefOLERemove.Enabled = bListViewRefer And mbFindWasExec And Not gbReadOnly
			popupFileRefOLERemove.Enabled = bListViewRefer And mbFindWasExec And Not gbReadOnly
		End If
		mnuFileSepaRef.Visible = bListViewRefer
		popupFileSepaRef.Visible = bListViewRefer
		Return bFileExists
	End Function
#End Region
#Region "Panels, Labels, ListViews, Treeviews"
	'
	' Panels, Labels, ListViews, Treeviews
	'
	Private Sub ShowRelativePath(ByVal ffn As String, ByVal sImageKey As String)
		With lblRelPathCont
			' The leading spaces leave room for the icon drawn at the label's left; both labels
			' get the same text and image.
			.Text = "       " & RelativePath(ffn)
			.Image = ilPanels.Images(sImageKey)
		End With
		With lblRelPathRefs
			.Text = "       " & RelativePath(ffn)
			.Image = ilPanels.Images(sImageKey)
		End With
	End Sub
	Private Sub ListViewItemSelect(ByVal lv As ListView)
		Dim sPath As String
		' The menus are set up even while mbMoveRename is set; only the preview and list refill
		' are skipped.
		FileSubMenusEnabled(lv)
		If mbMoveRename Then Exit Sub
		mbListViewItemSelect = True
		Try
			If lv Is Nothing Then GoTo Ending
			If lv.SelectedItems.Count = 0 Then GoTo Ending
			With lv.SelectedItems(0)
				.Focused = True
				sPath = .Name
				Dim bFocused As Boolean = lv.Focused
				ShowImage(sPath)
				' Under Mono the preview window keeps the keyboard focus; the list gets it back.
				If bFocused AndAlso Not lv.Focused Then lv.Focus()
				' Only the two file panels update the relative-path labels and refill lvCons and
				' lvRefs, and the refill is skipped while MyBaseLoad is set.
				If lv.Name Like MASK_LV_LR Then
					ShowRelativePath(sPath, .ImageKey)
					If MyBaseLoad Then GoTo Ending
					FillingListViewUsingAndRefs()
				End If
			End With
		Catch ex As Exception
			MessExce("ListViewItemSelect", ex)
		End Try
' Every path, including a caught exception, clears mbListViewItemSelect here.
Ending:
		mbListViewItemSelect = False
	End Sub
	Private Sub ShowImage(ByVal sPath As String)
		' A preview is shown only for the Inventor extension mask and while mbShowImage is set;
		' otherwise the window is cleared and hidden.
		If sPath Like "*.[iI][dDpPaA][wWtTmM]" And mbShowImage Then
			Try
				If Not frmImage.Visible Then
					frmImage.Show(Me)
					' Show gives focus to the preview window, so focus goes back to the main form.
					Me.Focus()
				End If
				frmImage.lblFileName.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
				' The old image is disposed before it is replaced, so its resources are freed.
				If frmImage.picImage.Image IsNot Nothing Then frmImage.picImage.Image.Dispose()
				frmImage.picImage.Image = Nothing
				Try
					' The label colour tells where the image came from: blue for the thumbnail,
					' green for Apprentice, and WindowText when neither call gave an image.
					frmImage.picImage.Image = GetImageFromThumbnailView(sPath)
					frmImage.lblFileName.ForeColor = Color.FromKnownColor(KnownColor.Blue)
				Catch ex As Exception
				End Try
				If frmImage.picImage.Image Is Nothing Then
					Try
						frmImage.picImage.Image = GetImageFromApprentice(sPath)
						frmImage.lblFileName.ForeColor = Color.FromKnownColor(KnownColor.Green)
					Catch ex As Exception
					End Try
				End If
				frmImage.lblFileName.Text = IO.Path.GetFileName(sPath)
				frmImage.TopLevel = True
			Catch ex As Exception
			End Try
		Else
			Try
				frmImage.picImage.Image = Nothing
				frmImage.Hide()
			Catch ex As Exception
			End Try
		End If
	End Sub
	Private Sub FillingListViewUsingAndRefs()
		' The wait cursor is set and restored only when the cursor was the default, so a caller
		' that already shows a wait cursor keeps it.
		Dim bCursorArrow As Boolean = (Cursor = Cursors.Default)

		If bCursorArrow Then Cursor = Cursors.WaitCursor
		' BeginUpdate/EndUpdate around the clear and refill stop each list from repainting row by
		' row.
		lvCons.BeginUpdate()
		lvRefs.BeginUpdate()
		lvCons.Items.Clear()
		lvRefs.Items.Clear()
		FillingListViewConsOrRefs(lvCons)
		FillingListViewConsOrRefs(lvRefs)
		lvCons.EndUpdate()
		lvRefs.EndUpdate()
		If bCursorArrow Then Cursor = Cursors.Default
	End Sub
	Private Sub RefillListViewConsOrRefs(ByVal lv As ListView)
		Dim bCursorArrow As Boolean = (Cursor = Cursors.Default)

		If bCursorArrow Then Cursor = Cursors.WaitCursor
		lv.BeginUpdate()
		lv.Items.Clear()
		FillingListViewConsOrRefs(lv)
		lv.EndUpdate()
		If bCursorArrow Then Cursor = Cursors.Default
	End Sub
	''' <summary>
	''' Returns how many rows were marked replaceable in this pass; it returns 0 at once when the
	''' first row has no name or the application is exiting.
	''' </summary>
	Private Function ReplaceCheck() As Integer
		ReplaceCheck = 0

		If lvCons.Items.Count = 0 Then Exit Function
		If lvCons.Items(0).Name.Length = 0 Then Exit Function
		Try
			Dim iReplace, iNoRep, iReplaceOne, iContainersWithRefsCount As Integer
			Dim lvItemCons, lvItemScan, lvItemNoRep As ListViewItem
			Dim sFfnCons, sIcoKeyLeft3 As String

			iReplaceOne = 0
			iNoRep = 0
			lvCons.Columns(0).ImageKey = ICON_USING
			lvCons.Refresh()
			' Cutting each key to its first three characters removes the replace and no-replace
			' suffixes of an earlier pass, so the MASK_REP/MASK_NOREP tests below only see rows
			' marked in this pass.
			For Each lvItemCons In lvCons.Items
				With lvItemCons
					.ImageKey = .ImageKey.Substring(0, 3)
					.Selected = False
				End With
			Next
			iContainersWithRefsCount = ContainersWithRefsCount()
			iReplace = 0
			For Each lvItemScan In lvCons.Items
				' Grey rows are skipped and not counted, so the header reads (scanned/[containers
				' with refs/]total), for example "(3/5)".
				If lvItemScan.ForeColor = Color.FromKnownColor(KnownColor.GrayText) Then GoTo ext
				iReplace += 1
				With lvCons.Columns(0)
					.Text = "Контейнеры " _
					& "(" & iReplace.ToString _
					& "/"
					If chkConsWithFileName.Checked Then .Text &= iContainersWithRefsCount.ToString & "/"
					.Text &= lvCons.Items.Count.ToString _
					& ")"
				End With
				' Jumping to ext instead of leaving at once lets the cancel test at the loop's end
				' undo the marks up to this row.
				If mbReplaceCheckCancel Then GoTo ext
				sFfnCons = lvItemScan.Name
				If sFfnCons.Length = 0 Then GoTo ext
				With lvItemScan
					If .ImageKey Is Nothing Then GoTo ext
					If .ImageKey Like MASK_REP Then GoTo ext
					If .ImageKey Like MASK_NOREP Then GoTo ext
				End With
				sIcoKeyLeft3 = lvItemScan.ImageKey.Substring(0, 3)
				With lvItemScan
					.ForeColor = Color.Green
					.ImageKey = ICON_SCAN
					.Focused = True
					.EnsureVisible()
				End With
				If AppExit() Then Return 0
				Refresh()
				If ReplaceIsPossible(sFfnCons) Then
					' Every row with the same key gets the verdict together, so a container listed
					' twice is checked only once, because the later rows already match MASK_REP or
					' MASK_NOREP.
					For Each lvItemCons In lvCons.Items.Find(sFfnCons, False)
						iReplaceOne += 1
						ReplaceCheck += 1
						lvItemCons.ImageKey = sIcoKeyLeft3 & SUFF_REP
					Next
					GoTo vse
				End If
				For Each lvItemNoRep In lvCons.Items.Find(sFfnCons, False)
					iNoRep += 1
					lvItemNoRep.ImageKey = sIcoKeyLeft3 & SUFF_NOREP
				Next
vse:
				lvItemScan.ForeColor = lvCons.ForeColor
ext:			lvCons.Refresh()
				If mbReplaceCheckCancel Then ReplaceUncheck(lvItemScan) : mbReplaceCheckCancel = False : Exit For
			Next lvItemScan
			With lvCons.Columns(0)
				.Text = "Контейнеры " _
				& "("
				If chkConsWithFileName.Checked Then .Text &= iContainersWithRefsCount.ToString & "/"
				.Text &= lvCons.Items.Count.ToString _
				& ")"
				' Grey rows still count in Items.Count, so with 5 rows all 5 must be marked
				' replaceable for the replaceable icon; 4 replaceable and 1 not shows the
				' no-replace icon.
				If iReplaceOne = lvCons.Items.Count Then
					.ImageKey = ICON_REFS_REPLACEABLE
					mbRefsReplaceable = True
				ElseIf iNoRep > 0 Then
					.ImageKey = ICON_REFS_NOREPLACEABLE
					mbRefsReplaceable = False
				Else
					.ImageKey = ICON_USING
					mbRefsReplaceable = False
				End If
			End With
			If ReplaceCheck > 0 Then FileWriteProjectsPathTXT()
			' Clearing mbReplaceCheck lets FileSubMenusEnabled go past its early return again.
			mbReplaceCheck = False
			With lvCons.Items(0)
				.Focused = True
				.Selected = True
				.EnsureVisible()
			End With

		Catch ex As Exception
			MessExce("ReplaceCheck", ex)
		End Try
	End Function
	''' <summary>
	''' Removes the suffixes from the rows' image keys and stops after oListItemUsing; with Nothing
	''' every row is processed, and rows with an empty Name are left as they are.
	''' </summary>
	Private Sub ReplaceUncheck(Optional ByVal oListItemUsing As ListViewItem = Nothing)
		mbRefsReplaceable = False
		lvCons.Columns(0).ImageKey = ICON_USING
		Dim lvItm As ListViewItem
		For Each lvItm In lvCons.Items
			With lvItm
				If .Name.Length > 0 Then
					If Not .ImageKey Is Nothing Then .ImageKey = .ImageKey.Substring(0, 3)
				End If
			End With
			If lvItm Is oListItemUsing Then Exit Sub
		Next
	End Sub
#End Region
#Region "Part numbers"
	'
	' Part numbers
	'
	Private Sub SetPartsNumbers(ByVal oListView As ListView, Optional ByVal sEditPnum As String = Nothing)
		' Focused or selected Inventor rows get the number derived from the file name when
		' sEditPnum is Nothing, and otherwise sEditPnum; an empty string is logged as a deletion.
		Dim sListViewItemPath, sNewPnum As String
		MyBase.Cursor = Cursors.WaitCursor
		For Each lvi As ListViewItem In oListView.Items
			With lvi
				If .Focused Or .Selected Then
					sListViewItemPath = .Name
					If sListViewItemPath Like "*.[iI][dDpPaA][wWtTmM]" Then
						sNewPnum = IIf(sEditPnum Is Nothing, PartNumberByFullFileName(sListViewItemPath), sEditPnum)
						Do
							Try
								' The date-size key is read before the write, because writing
								' changes the file, and the old key is needed to find its entry in
								' gArrFilesListNew.
								Dim sDateSize As String = modWorkWithFiles.DateSizePath(sListViewItemPath)
								Refresh()
								If SetPartNumber(sListViewItemPath, sNewPnum) Then
									If AppExit() Then Exit Sub
									SetPartNumberInListViews(sListViewItemPath, sNewPnum)
									UpdateArrayAiPnum(sListViewItemPath, sNewPnum)
									Dim iIndexOld As Integer
									iIndexOld = Array.IndexOf(Of String)(modWorkWithFiles.gArrFilesListNew, sDateSize)
									' The entry right after a file's key holds its "  PN " line,
									' so both slots are rewritten.
									If iIndexOld > -1 Then
										modWorkWithFiles.gArrFilesListNew(iIndexOld) = modWorkWithFiles.DateSizePath(sListViewItemPath)
										iIndexOld += 1
										modWorkWithFiles.gArrFilesListNew(iIndexOld) = "  PN " & sNewPnum
									End If
									If sNewPnum.Length = 0 Then
										modWorkWithFiles.FileLogAppend("Удаление PN   " & sListViewItemPath)
									Else
										modWorkWithFiles.FileLogAppend("Изменение PN  " & sNewPnum & "  в файле  " & sListViewItemPath)
									End If
								End If
								Exit Do

							Catch ex As Exception
								MyBase.Cursor = Cursors.Default
								' Abort leaves the loop over items, Ignore moves to the next item,
								' and Retry repeats the same file.
								Select Case MessExcl("SetPartsNumbers: " & vbCrLf & ex.Message, MessageBoxButtons.AbortRetryIgnore)
									Case Windows.Forms.DialogResult.Abort
										Exit For
									Case Windows.Forms.DialogResult.Ignore
										MyBase.Cursor = Cursors.WaitCursor
										Refresh()
									Case Windows.Forms.DialogResult.Retry
										MyBase.Cursor = Cursors.WaitCursor
										Refresh()
										Continue Do
								End Select
								Exit Do
							End Try
						Loop
					End If
				End If
			End With
		Next
		modWorkWithFiles.FileWriteProjectsPathTXT()
		MyBase.Cursor = Cursors.Default
	End Sub
	Private Sub UpdateArrayAiPnum(ByVal ffn As String, ByVal sNewPnum As String)
		Dim iFileIndx As Integer
		' BinarySearch needs mArrAiFiles sorted case-insensitively; mArrAiPnums is parallel to it
		' by index.
		iFileIndx = Array.BinarySearch(mArrAiFiles, ffn, Collections.CaseInsensitiveComparer.Default)
		If iFileIndx < 0 Then Exit Sub
		mArrAiPnums(iFileIndx) = sNewPnum
	End Sub
	Private Sub UpdateArrayAiRefs(ByVal ffnRefOld As String, ByVal ffnRefNew As String)
		Dim iRefIndx As Integer
		iRefIndx = Array.BinarySearch(mArrAiRefs, ffnRefOld, Collections.CaseInsensitiveComparer.Default)
		If iRefIndx < 0 Then Exit Sub
		' An empty new path puts "Я" in place of the entry, re-sorts the array and cuts off its
		' last element, so the array shrinks by one.
		mArrAiRefs(iRefIndx) = IIf(ffnRefNew.Length > 0, ffnRefNew, "Я")
		Array.Sort(Of String)(mArrAiRefs)
		If ffnRefNew.Length = 0 Then
			ReDim Preserve mArrAiRefs(mArrAiRefs.GetUpperBound(0) - 1)
		End If
	End Sub
#End Region
End Class
