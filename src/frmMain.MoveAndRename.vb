' Moves and renames project files and folders shown in the two file panels, and keeps the list
' views and in-memory indexes in step with each change. A move runs through MoveRenameEntries,
' which checks the selection and the destination. It then calls MoveRenameEntry, which copies the
' file, lets ReferencesReplace rewrite the containers that point to it (with backups in a temp
' folder for rollback), deletes the source and updates the sorted arrays and the gConRef link
' table. Flags such as mbMoveRename, mbReplacesReference and mbGoToFile are raised while that work
' runs. The remaining code converts between part numbers and file names, navigates the panels and
' drives the toolbar labels.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps mArrAiCons, a sorted list of container paths, in step with a rename, a copy or a
    ''' removal. The lookup is a binary search, so the array must already be sorted, and each branch
    ''' re-sorts after changing it. If ffnContOld is not in the array, nothing changes.
    ''' </summary>
    Private Sub UpdateArrayAiCons(ByVal ffnContOld As String, ByVal ffnContNew As String, Optional ByVal ffnContCopy As String = "")
        Dim i As Integer = -1

        i = System.Array.BinarySearch(mArrAiCons, ffnContOld, System.Collections.CaseInsensitiveComparer.Default)
        If i < 0 Then
            Exit Sub
        End If
        ' A non-empty ffnContCopy means the old container stays and ffnContNew is appended as an
        ' extra entry; the value of ffnContCopy is only tested, never stored.
        If ffnContCopy.Length > 0 Then
            ReDim Preserve mArrAiCons(mArrAiCons.GetUpperBound(0) + 1)
            mArrAiCons(mArrAiCons.GetUpperBound(0)) = ffnContNew
            System.Array.Sort(mArrAiCons)
        Else
            ' For a removal the slot gets the placeholder "Я", and after sorting the last slot is
            ' dropped, so the code relies on the placeholder sorting after every path. Example:
            ' removing B from {A, B, C} gives {A, Я, C}, which sorts to {A, C, Я} and is trimmed
            ' to {A, C}.
            mArrAiCons(i) = IIf(ffnContNew.Length > 0, ffnContNew, "Я")
            System.Array.Sort(mArrAiCons)
            If ffnContNew.Length = 0 Then
                ReDim Preserve mArrAiCons(mArrAiCons.GetUpperBound(0) - 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the file's write time and size once and pushes the new part number into all four list
    ''' views. lvCons and lvRefs get no size or date, so those columns become empty strings there.
    ''' </summary>
    Private Sub SetPartNumberInListViews(ffn As String, sNewPnum As String)
        Dim sDate As String = FileGetLastWriteTime(ffn)
        Dim sSize As String = FileSize(ffn)

        SetPartNumberInListView(lvCons, ffn, sNewPnum)
        SetPartNumberInListView(lvL, ffn, sNewPnum, sSize, sDate)
        SetPartNumberInListView(lvR, ffn, sNewPnum, sSize, sDate)
        SetPartNumberInListView(lvRefs, ffn, sNewPnum)
    End Sub

    Private Sub SetPartNumberInListView(lv As ListView, ffn As String, sNewPnum As String, _
                                        Optional sSize As String = "", Optional sDate As String = "")
        ' Items are matched by Name, which holds the full path, ignoring case, and every match is
        ' updated, not just the first.
        For Each lvi As ListViewItem In lv.Items
            With lvi
                If .Name.Equals(ffn, StringComparison.CurrentCultureIgnoreCase) Then
                    .SubItems(SUB_PNUM).Text = PartNumberForListView(ffn, .SubItems(SUB_TYPE).Tag, sNewPnum)
                    .SubItems(SUB_SIZE).Text = sSize
                    .SubItems(SUB_DATE).Text = sDate
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Derives a part number from a file name and reverses the quote encoding of
    ''' FileNameFromPartNumber. The extension and a bracketed suffix are dropped, runs of
    ''' apostrophes collapse to one, each apostrophe becomes a double quote, and UlinesToSlash makes
    ''' the last pass. Example: "C:\p\AB ''12'' [v2].dwg" becomes "AB ''12'' [v2]", then "AB
    ''' ''12''", then "AB '12'", then AB "12" before UlinesToSlash.
    ''' </summary>
    Private Function PartNumberByFullFileName(ffn As String) As String '                    На входе полное имя файла
        PartNumberByFullFileName = System.IO.Path.GetFileNameWithoutExtension(ffn)

        Dim f As Integer = PartNumberByFullFileName.IndexOf("["c)
        If f > -1 Then
            Dim l As Integer = PartNumberByFullFileName.LastIndexOf("]"c)

            ' The cut runs from the first "[" to the last "]" and happens only when that "]" comes
            ' after the "["; a name with only a "[" or with a reversed pair is kept whole.
            If f < l Then
                PartNumberByFullFileName = PartNumberByFullFileName.Remove(f, l - f + 1).Trim
            End If
        End If
        ' One Replace pass only halves a run, so the loop repeats until no pair is left: "''''"
        ' becomes "''" and then "'".
        Do While PartNumberByFullFileName.IndexOf("''") >= 0
            PartNumberByFullFileName = PartNumberByFullFileName.Replace("''", "'")
        Loop
        PartNumberByFullFileName = PartNumberByFullFileName.Replace("'", """")

        PartNumberByFullFileName = UlinesToSlash(PartNumberByFullFileName)
    End Function

    ''' <summary>
    ''' Builds a file name, without extension, from the focused item's part number, so lv must have
    ''' a focused item. Bullet markers are stripped, a double quote becomes two apostrophes, "/"
    ''' becomes ULINE2, and the other characters Windows forbids in file names become "_".
    ''' </summary>
    Private Function FileNameFromPartNumber(lv As ListView) As String '                      На входе - обозначение детали. Сформировать ему имя файла
        Dim sPnum As String = lv.FocusedItem.SubItems(SUB_PNUM).Text.Replace("•", "")
        Dim ffn As String = lv.FocusedItem.Name
        Dim fnName As String = _
            sPnum.Replace("""", "''").Replace("*", "_").Replace("/", ULINE2).Replace("\", "_").Replace(":", "_") _
                 .Replace("?", "_").Replace("<", "_").Replace(">", "_").Replace("|", "_")
        Dim fExt As String = Path.GetExtension(ffn)
        Dim sName As String = Path.GetFileNameWithoutExtension(ffn)
        Dim sSuffix As String = ""

        ' A bracketed suffix at the end of the current base name is carried over from the last "["
        ' onward. Example: part number "A/1" with file "Old [v2].dwg" gives "A" & ULINE2 & "1
        ' [v2]". With no suffix, TrimStart turns " " into "", so no trailing space is added.
        If sName Like "*[[]*[]]" Then
            sSuffix = sName.Substring(sName.LastIndexOf("["))
        End If
        Return fnName & (" " & sSuffix).TrimStart
    End Function

    ''' <summary>
    ''' The six toolbar labels share these handlers, and sender is late-bound under Option Strict
    ''' Off. Pressing shows a sunken border, hovering shows a single border, and leaving or
    ''' releasing clears it.
    ''' </summary>
    Private Sub lblF_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblFileRename.MouseDown, lblFileCopy.MouseDown, lblFileMove.MouseDown, lblFileMakeDir.MouseDown, lblFileDelete.MouseDown, lblAltF4.MouseDown
        sender.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub lblF_MouseHover(sender As Object, e As System.EventArgs) Handles lblFileRename.MouseHover, lblFileCopy.MouseHover, lblFileMove.MouseHover, lblFileMakeDir.MouseHover, lblFileDelete.MouseHover, lblAltF4.MouseHover
        ' Keeps the pressed look when the left button is held while the pointer rests on the
        ' label.
        If sender.MouseButtons = Windows.Forms.MouseButtons.Left Then
            sender.BorderStyle = BorderStyle.Fixed3D
        Else
            sender.BorderStyle = BorderStyle.FixedSingle
        End If
    End Sub

    Private Sub lblF_MouseLeave(sender As Object, e As System.EventArgs) Handles lblFileRename.MouseLeave, lblFileCopy.MouseLeave, lblFileMove.MouseLeave, lblFileMakeDir.MouseLeave, lblFileDelete.MouseLeave, lblAltF4.MouseLeave
        sender.BorderStyle = BorderStyle.None
    End Sub

    Private Sub lblF_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblFileRename.MouseUp, lblFileCopy.MouseUp, lblFileMove.MouseUp, lblFileMakeDir.MouseUp, lblFileDelete.MouseUp, lblAltF4.MouseUp
        sender.BorderStyle = BorderStyle.None
        ' Select Case True runs the branch whose label is the sender and calls the matching menu
        ' handler with Nothing as event arguments, so those handlers get no event data from here.
        Select Case True
            Case (sender Is lblFileRename) : mnuFileRename_Click(mnuFileRename, Nothing)
            Case (sender Is lblFileCopy) : mnuFileCopy_Click(mnuFileCopy, Nothing)
            Case (sender Is lblFileMove)
                ' Only Ctrl on its own counts, because ModifierKeys is compared for equality;
                ' Ctrl+Shift takes the plain move. The two calls differ only in the menu item
                ' passed as sender.
                If Control.ModifierKeys = Keys.Control Then
                    mnuFileMove_Click(mnuFileMoveRequest, Nothing)
                Else
                    mnuFileMove_Click(mnuFileMove, Nothing)
                End If
            Case (sender Is lblFileMakeDir) : mnuFileMakeDir_Click(mnuFileMakeDir, Nothing)
            Case (sender Is lblFileDelete) : mnuFileDelete_Click(mnuFileDelete, Nothing)
            Case (sender Is lblAltF4) : mnuFileExit_Click(mnuFileExit, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Shows a file in the active panel. It opens the file's folder without the usual selection
    ''' step, clears the old selection and focuses the item whose key is the full path. That item
    ''' must exist after the refill, because Items(ffn) is used directly. mbGoToFile stays True for
    ''' the whole step.
    ''' </summary>
    Public Sub GoToFile(ffn As String) 'ListView = ActivePanel
        mbGoToFile = True
        Dim lvPanel As ListView = ActivePanel()
        GoToDirectory(lvPanel, Path.GetDirectoryName(ffn), False)

        For Each lvi As ListViewItem In lvPanel.SelectedItems
            lvi.Selected = False
        Next
        With lvPanel.Items(ffn)
            .EnsureVisible()
            .Focused = True
            .Selected = True
        End With
        ListViewItemSelect(lvPanel)
        mbGoToFile = False
    End Sub

    ''' <summary>
    ''' Opens a folder in lvPanel. With no fdn, the focused item decides: only folder items are
    ''' followed, and item 0 (the ".." entry) leads to the parent. Going up stops at a drive root,
    ''' where GetDirectoryName returns Nothing, or at a path shorter than giProjectsPathLen. fdn is
    ''' the folder to show, and fdn2, taken from the focused item, is what ListViewSelect highlights
    ''' after the refill.
    ''' </summary>
    Private Sub GoToDirectory(ByRef lvPanel As ListView, Optional fdn As String = "", Optional bListViewSelect As Boolean = True)

        Dim fdn2 As String = ""

        If fdn.Length = 0 Then
            If lvPanel.FocusedItem.ImageKey.IndexOf(ICON_FLD) < 0 Then
                Exit Sub
            End If
            fdn2 = DirectoryExisting(lvPanel.FocusedItem.Name)
            If lvPanel.FocusedItem.Index = 0 Then '                                      ".."
                fdn = Path.GetDirectoryName(fdn2)
                If fdn Is Nothing OrElse fdn.Length < giProjectsPathLen Then
                    Exit Sub
                End If
            Else
                fdn = fdn2
            End If
        Else
            fdn2 = fdn
        End If

        ' mbGoToFold is raised only while the panel is refilled and its menus updated. The last
        ' folders and the active panel are saved afterwards whichever branch ran, with each
        ' panel's folder read from its item 0.
        If DirectoryExists(fdn2, False) Then
            mbGoToFold = True
            FillingPanels(fdn, lvPanel, "", Nothing)
            If bListViewSelect Then ListViewSelect(lvPanel, fdn2)
            FileSubMenusEnabled(lvPanel)
            mbGoToFold = False
        Else
            MessExcl("Не найдена папка: " & vbCrLf & fdn, MessageBoxButtons.OK)
        End If

        'Берём относительные пути
        SaveSetting(gsAppName, "Settings", LAST_DIR_LEFT, RelativePath(lvL.Items(0).Name))
        SaveSetting(gsAppName, "Settings", LAST_DIR_RIGHT, RelativePath(lvR.Items(0).Name))
        SaveSetting(gsAppName, "Settings", LAST_ACTIVE_PANEL_NAME, lvPanel.Name)
    End Sub

    ''' <summary>
    ''' Moves or renames the first selected entry of lv. With lvOther it moves the entry into the
    ''' folder lvOther shows; without it, it renames the entry in place. sNewName is a base name,
    ''' and the extension kept in the item's type tag is added back. Returns the result of
    ''' MoveRenameEntry, or False when the entry is "..", no longer exists, is unchanged or the
    ''' application is closing.
    ''' </summary>
    Private Function MoveRenameEntries(lv As ListView, sNewName As String, _
                                       Optional lvOther As ListView = Nothing) As Boolean
        Dim bFile As Boolean = False
        Dim bFold As Boolean = False
        ' bOneList is True when there is no lvOther, a rename within one panel. bTwoLists marks a
        ' move into lvOther's folder.
        Dim bOneList As Boolean = (lvOther Is Nothing)
        Dim bTwoLists As Boolean = Not (bOneList)
        Dim isMove As Boolean = False
        Dim moveResult As Boolean = True
        Dim iTopIndex As Integer
        Dim sTopName As String
        Dim sBaseName As String = ""
        Dim fExt As String
        Dim dfn As String = ""
        Dim ffn As String = ""
        ' Item 0 of a panel is the ".." entry, and its Name holds the folder the panel shows,
        ' which is why fdn and dFold are read from it.
        Dim fdn As String = lv.Items(0).Name
        Dim dFold As String = ""
        Dim lvi As ListViewItem = Nothing
        Dim iIndex As Integer
        Dim nIndex As Integer

        If lv.SelectedItems.Count = 0 Then
            Return False
        End If
        lvi = lv.SelectedItems.Item(0)
        If lvi Is Nothing Then
            Return False
        End If
        iIndex = lvi.Index
        If iIndex = 0 Then '                                     Не могут быть перемещены файлы в ".."
            Return False
        End If

        Select Case True
            Case bTwoLists : dFold = lvOther.Items(0).Name
            Case bOneList : dFold = fdn
        End Select
        ' The top visible item is remembered so the scroll position can be restored after the
        ' panel is refilled.
        iTopIndex = lv.TopItem.Index
        sTopName = lv.TopItem.Name

        With lvi
            sBaseName = .Text.Trim
            ffn = .Name
            fExt = .SubItems(SUB_TYPE).Tag
        End With
        Select Case True
            Case bOneList
                If String.Compare(sNewName, sBaseName, True) = 0 Then
                    Return False '                           Так как это одна и та же локальная папка
                End If
            Case bTwoLists
        End Select
        If fExt.Length > 0 Then
            fExt = "." & fExt
        End If
        bFile = FileExists(ffn, False)
        bFold = DirectoryExists(ffn, False)
        If (Not bFile And Not bFold) Then '                                  Файла или папки уже не существует
            Return False
        End If
        dfn = PathCombine(dFold, sNewName & fExt)

        ' Only files are checked for a name clash. At this point moveResult still holds its
        ' initial True, so the caller receives True here.
        If bFile AndAlso FileExists(dfn, False) Then
            MessExcl("Файл с именем" & vbCrLf & dfn & vbCrLf & _
                     "уже существует", MessageBoxButtons.OK)
            Return moveResult
        End If

        ' Catches a move into the folder the entry already lives in, such as when both panels show
        ' the same folder.
        If ffn.Equals(dfn, StringComparison.CurrentCultureIgnoreCase) Then
            Return False '                   OK - это означает, что переименования на самом деле не было.
        End If
        If AppExit() Then
            Return False
        End If

        MainStatus(IIf(bOneList, RENAMING_3P, MOVING_3P))
        mbMoveRename = True '                                              Идёт перемещение

        moveResult = MoveRenameEntry(ffn, dfn, bFile, bFold)

        ' isMove starts False, so this only copies moveResult.
        If Not isMove Then isMove = moveResult

        If isMove Then
            ' After a move, the target panel is refilled and the old item is simply removed from
            ' the source. After a rename, both panels are refilled when their labels show the same
            ' folder; otherwise only lv is refilled.
            If lvOther IsNot Nothing Then
                FillingPanels(dFold, lvOther, "", Nothing)
                lvOther.Items(dfn).EnsureVisible()
                lv.BeginUpdate()
                lv.Items(ffn).Remove()
                FoldsFilesCount(lv)
                lv.EndUpdate()
            ElseIf lblL.Text.Equals(lblR.Text) Then
                FillingPanels(fdn, lvL, fdn, lvR)
            Else
                FillingPanels(fdn, lv, "", Nothing)
            End If
            lvi = Nothing
            Select Case True
                Case bTwoLists : lvi = lvOther.Items(dfn)
                Case bOneList
                    lvi = lv.Items(dfn)
                    ' In a rename the new item can be missing, such as a folder left in place
                    ' because it holds files; the old item is used instead.
                    If lvi Is Nothing Then
                        lvi = lv.Items(ffn)
                    End If
            End Select
            FileWriteProjectsPathTXT()
        End If

        ' When the move failed, lvi still holds the item selected at the start, so focus returns
        ' to it.
        If lvi IsNot Nothing Then
            If lvOther IsNot Nothing Then
                For Each lvi2 As ListViewItem In lvOther.SelectedItems
                    lvi2.Selected = False 'focus may still be left mark in another panel
                Next
            End If
            ' If the old top item was above the renamed one, scrolling to the last item and then
            ' back to the old top item puts it at the top again, which restores the view before
            ' the renamed item is focused.
            If (bOneList) AndAlso (iTopIndex < iIndex) Then
                nIndex = lv.Items.Count - 1
                lv.Items(nIndex).EnsureVisible()
                lv.Items(sTopName).EnsureVisible()
            End If
            With lvi
                .Focused = True
                .Selected = True
                .EnsureVisible()
                ShowRelativePath(.Name, lvi.ImageKey)
                .ListView.Focus()
            End With
        End If
        MainStatus("")
        mbMoveRename = False

        Return moveResult
    End Function

    ''' <summary>
    ''' Performs one move as copy, reference rewrite and delete, so a failure at any step leaves the
    ''' source in place. The copy is deleted when ReferencesReplace returns 0 or when the source
    ''' cannot be deleted. ReferencesReplace returns -1 when only relative paths change, and that
    ''' counts as success here. The arrays and the log are updated only after the source is gone.
    ''' </summary>
    Private Function MoveRenameEntry(sfn As String, dfn As String, bFile As Boolean, bFold As Boolean) As Boolean
        Dim asFiles As String()
        Dim sDate As String
        Dim Result As Boolean = True

        Try
            If bFile Then
                ' The source's date, size and path are captured before the copy for
                ' UpdateArrayFilesListNew.
                sDate = DateSizePath(sfn)

                MainStatus(COPYING_FILE_3P) '                      Файл

                If Not FileCopy(sfn, dfn, True) Then
                    Return False
                End If
                'Заменить ссылки в файле на новый
                If ReferencesReplace(sfn, dfn) = 0 Then
                    MainStatus(DELETING_FILE_3P)
                    FileDelete(dfn, False, False)
                    Return False
                End If

                'Здесь-то и произойдёт переименование
                MainStatus(DELETING_FILE_3P)

                If Not FileDelete(sfn, False, False) Then
                    FileDelete(dfn, False, False)
                    Return False
                End If

                UpdateArrayAiFiles(sfn, dfn)
                UpdateArraysConsRefs(sfn, dfn)
                UpdateArrayFilesListNew(sDate, dfn, "", "", "") '               Обновляем сведения об обрабатываемом файле
                FileLogAppend("Перемещение  " & sfn & "  ==>  " & dfn)

            ElseIf bFold Then
                ' A folder is moved only when it holds no files at any depth; empty subfolders are
                ' allowed. Otherwise nothing happens and the result is still True.
                asFiles = IO.Directory.GetFiles(sfn, "*.*", IO.SearchOption.AllDirectories)
                If asFiles.GetUpperBound(0) < 0 Then
                    IO.Directory.Move(sfn, dfn)
                End If
            End If

        Catch ex As Exception
            ' Any exception, including one from the folder scan or the folder move, is reported
            ' and turned into False.
            MessExce("MoveRenameEntry", ex)
            Return False
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Works like UpdateArrayAiCons, but mArrAiFiles and mArrAiPnums are parallel arrays. The
    ''' two-array Sort reorders the part numbers along with the file names, and both arrays are
    ''' trimmed together, so each index stays paired. A removal relies on the "Я" placeholder
    ''' sorting last.
    ''' </summary>
    Private Sub UpdateArrayAiFiles(ffnOld As String, ffnNew As String)
        Dim i As Integer = Array.BinarySearch(mArrAiFiles, ffnOld, System.Collections.CaseInsensitiveComparer.Default)
        If i < 0 Then
            Exit Sub
        End If
        mArrAiFiles(i) = IIf(ffnNew.Length > 0, ffnNew, "Я")
        Array.Sort(mArrAiFiles, mArrAiPnums, StringComparer.CurrentCultureIgnoreCase)
        If ffnNew.Length = 0 Then
            ReDim Preserve mArrAiFiles(mArrAiFiles.GetUpperBound(0) - 1)
            ReDim Preserve mArrAiPnums(mArrAiPnums.GetUpperBound(0) - 1)
        End If
    End Sub

    ''' <summary>
    ''' Updates gConRef, a table whose columns are container-to-reference links and whose rows are
    ''' REF_CONT_PATH, REF_PATH, REF_SUPP and REF_MISS. The mode follows the arguments. A non-empty
    ''' ffnRefOld retargets the links of ffnCont from ffnRefOld to ffnRefNew. Otherwise a non-empty
    ''' ffnContNew renames the container's links or, with bContCopy, copies them. With both empty,
    ''' ffnCont is removed. Removed links are blanked but stay in the table.
    ''' </summary>
    Private Sub UpdateArraysConsRefs(ffnCont As String, _
                                     Optional ffnContNew As String = "", _
                                     Optional ffnRefOld As String = "", _
                                     Optional ffnRefNew As String = "", _
                                     Optional bContCopy As Boolean = False)
        Dim i As Integer
        Dim ffnRefTemp As String 'Key
        Dim iRefTemp As Integer
        Dim iContTemp As Integer

        If ffnRefOld.Length > 0 Then
            For i = 0 To gConRef.GetUpperBound(1)
                If gConRef(REF_CONT_PATH, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) _
                    AndAlso gConRef(REF_PATH, i).Equals(ffnRefOld, StringComparison.CurrentCultureIgnoreCase) Then

                    gConRef(REF_PATH, i) = ffnRefNew
                    gConRef(REF_MISS, i) = "" '                                                Чтобы после переименования
                Else '                                                                  не загорался значок "Повтор"
                End If
            Next
            ' The pattern matches a three-letter extension made of "i", one of d/p/a and one of
            ' w/t/m in any case, such as ".IPT" or ".iam"; only such references also update the
            ' reference and container lists.
            If ffnRefOld Like "*.[iI][dDpPaA][wWtTmM]" Then
                UpdateArrayAiRefs(ffnRefOld, ffnRefNew)
                UpdateArrayAiCons(ffnRefOld, ffnRefNew)
            End If
        Else
            If ffnContNew.Length > 0 Then
                If bContCopy Then
                    ' VB evaluates the For bound once, so columns appended inside the loop are not
                    ' rescanned. ReDim Preserve can grow only the last dimension, which is why
                    ' links run along dimension 1. ConToArray is called once for each duplicated
                    ' link.
                    For i = 0 To gConRef.GetUpperBound(1)
                        If gConRef(REF_CONT_PATH, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then
                            iContTemp = gConRef.GetUpperBound(1) + 1
                            ReDim Preserve gConRef(REF_MAX, iContTemp)
                            gConRef(REF_CONT_PATH, iContTemp) = ffnContNew
                            gConRef(REF_PATH, iContTemp) = gConRef(REF_PATH, i)
                            gConRef(REF_SUPP, iContTemp) = gConRef(REF_SUPP, i)
                            gConRef(REF_MISS, iContTemp) = gConRef(REF_MISS, i)
                            ConToArray(mArrAiCons, ffnContNew)
                        End If
                    Next
                Else
                    For i = 0 To gConRef.GetUpperBound(1)
                        If gConRef(REF_CONT_PATH, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then
                            gConRef(REF_CONT_PATH, i) = ffnContNew
                        End If
                    Next
                    UpdateArrayAiCons(ffnCont, ffnContNew)
                End If
            Else
                ' For each link from ffnCont, the link is blanked first so the search below
                ' ignores it. If no other link still names the same reference, that reference
                ' leaves the AiRefs list. A For loop that finds nothing leaves its counter one
                ' past the bound: with columns 0 to 4 it ends at 5, which is greater than 4. Links
                ' that point at ffnCont are blanked as well.
                For i = 0 To gConRef.GetUpperBound(1)
                    If gConRef(REF_CONT_PATH, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then
                        gConRef(REF_CONT_PATH, i) = ""
                        ffnRefTemp = gConRef(REF_PATH, i)
                        gConRef(REF_PATH, i) = ""
                        iRefTemp = 0
                        For iRefTemp = 0 To gConRef.GetUpperBound(1)
                            If gConRef(REF_PATH, iRefTemp).Equals(ffnRefTemp, StringComparison.CurrentCultureIgnoreCase) Then
                                Exit For
                            End If
                        Next
                        If iRefTemp > gConRef.GetUpperBound(1) Then
                            UpdateArrayAiRefs(ffnRefTemp, "")
                        End If
                        gConRef(REF_SUPP, i) = ""
                        gConRef(REF_MISS, i) = ""
                    ElseIf gConRef(REF_PATH, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then
                        gConRef(REF_CONT_PATH, i) = ""
                        gConRef(REF_PATH, i) = ""
                        gConRef(REF_SUPP, i) = ""
                        gConRef(REF_MISS, i) = ""
                    End If
                Next
                UpdateArrayAiRefs(ffnCont, "")
                UpdateArrayAiCons(ffnCont, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts the container items drawn in WindowText; ReferencesReplace treats this count as the
    ''' number of containers that must all be updated. Items in other colours, such as the gray
    ''' non-project files, are not counted.
    ''' </summary>
    Private Function ContainersWithRefsCount() As Integer
        Dim iCount As Integer = 0

        For Each lvi As ListViewItem In lvCons.Items
            If lvi.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText) Then
                iCount += 1
            End If
        Next
        Return iCount
    End Function

    ''' <summary>
    ''' Rewrites the references from ffnRefOld to ffnRefNew in every project container, all or
    ''' nothing. Each container is backed up into a temp folder first. If any container fails, stops
    ''' the run or cannot be backed up, every container already switched to the new path is restored
    ''' and 0 is returned. Otherwise the result is the sum returned by EqualItemsUpdate, or -1 when
    ''' only the relative paths in lvRefs change.
    ''' </summary>
    Private Function ReferencesReplace(ffnRefOld As String, ffnRefNew As String) As Integer 'Key

        Dim resPath As String
        Dim pathTemp As String
        Dim pathBack As String
        Dim ffnBack As String
        Dim iContCurr As Integer
        Dim iContCount As Integer
        Dim ffnContTemp As String
        Dim ffnContBack As String
        Dim iReplaced As Integer
        Dim currentCont As String
        Dim ffnCont As String
        Dim temp As String
        Dim NeedRestoreCont As Boolean

        ReferencesReplace = 0
        ' The header icon is set at the end of each run; once a run fails it becomes
        ' ICON_REFS_NOREPLACEABLE, and later calls return 0 here while it stays.
        If lvCons.Columns(0).ImageKey.Equals(ICON_REFS_NOREPLACEABLE) Then
            Exit Function '                                     Нет ни одного файла с возможными заменами ссылок
        End If

        Dim relOldPath As String = RelativePath(ffnRefOld)
        Dim relNewPath As String = RelativePath(ffnRefNew)

        ' When item 0 has fewer than five subitems, no container file is touched: only the
        ' relative paths in lvRefs are updated, and -1 reports that to the caller. lvCons must
        ' hold at least one item here.
        If lvCons.Items(0).SubItems.Count < 5 Then
            RelativePathUpdate(lvRefs, relOldPath, relNewPath)
            ReferencesReplace = -1
            Exit Function
        End If
        resPath = SpecialDirectories.Temp
        pathTemp = PathCombine(resPath, FOLD_LANMERO)
        If Not DirectoryCreate(pathTemp, True) Then
            Exit Function
        End If
        pathBack = PathCombine(pathTemp, FOLD_BACKUP)
        If Not DirectoryCreate(pathBack, True) Then
            Exit Function
        End If

        mbReplacesReference = True '                                       Идёт замена ссылок
        iContCount = ContainersWithRefsCount()
        iContCurr = 0 '                                                Номер контейнера по списку

        For Each lvi As ListViewItem In lvCons.Items
            If lvi.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.GrayText) Then
                Continue For '                                                        Это файл, не входящий в проект
            End If
            iContCurr += 1
            With lvCons.Columns(0)
                ' The header shows progress as current/total, with the count of project containers
                ' between them when chkConsWithFileName is checked, for example "Контейнеры
                ' (2/3/7)".
                .Text = "Контейнеры (" & iContCurr.ToString & "/"
                If chkConsWithFileName.Checked Then
                    .Text &= iContCount.ToString & "/"
                End If
                .Text &= lvCons.Items.Count.ToString & ")"
            End With

            ffnContTemp = lvi.Name
            If ffnContTemp.Length = 0 Then
                ReferencesReplace = -1
                Exit Function
            End If
            ' A container whose other-path column already shows the new relative path is skipped.
            If lvi.SubItems(SUB_PATH_OTHER).Text.Equals(relNewPath) Then
                Continue For
            End If
            temp = lvi.ImageKey
            ' The first three characters of the icon key are kept so the container's icon can
            ' later be rebuilt with SUFF_REP or SUFF_NOREP.
            currentCont = temp.Substring(0, 3) '                                            Позволяют сбросить значёк
            With lvi
                .Focused = True
                .EnsureVisible()
            End With

            ' A container already marked not replaceable ends the loop, and one marked replaceable
            ' skips the check. Otherwise ReplaceIsPossible is consulted only when
            ' mbCheckBeforeReplace is set.
            If temp Like MASK_NOREP Then
                Exit For
            ElseIf temp Like MASK_REP Then
            ElseIf mbCheckBeforeReplace Then
                MainStatus(CHECKING_REF_REPLACE_3P)
                EqualItemsUpdate(lvCons, ffnContTemp, ICON_SCAN, System.Drawing.Color.Green, relOldPath)
                If Not ReplaceIsPossible(ffnContTemp) Then
                    EqualItemsUpdate(lvCons, ffnContTemp, currentCont & SUFF_NOREP, System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText), relOldPath)
                    Exit For
                End If
            End If

            EqualItemsUpdate(lvCons, ffnContTemp, ICON_REPLACE, System.Drawing.Color.DarkMagenta, relOldPath)

            ' Backups sit in one flat folder, so the list index is added to each name to keep
            ' same-named containers apart. lvi.Tag keeps the file details from before the change
            ' for the array update or the restore below.
            ffnContBack = FileNameWithIndex(ffnContTemp, lvi.Index)
            ffnBack = PathCombine(pathBack, ffnContBack)
            lvi.Tag = DateSizePath(ffnContTemp)

            MainStatus(BACKUPING_CONTAINER_3P)

            If FileCopy(ffnContTemp, ffnBack, True) Then
                ' A positive count adds the return of EqualItemsUpdate to the result. A count of 0
                ' marks the container not replaceable, and a negative count restores its icon;
                ' both reset the result to 0 and stop the loop. AppExit jumps straight to cleanup
                ' and skips both the array update and the restore.
                iReplaced = ReferencesReplaced(ffnContTemp, ffnRefOld, ffnRefNew, False)
                If AppExit() Then
                    GoTo next_refs
                End If
                If iReplaced > 0 Then
                    ReferencesReplace += EqualItemsUpdate(lvCons, ffnContTemp, currentCont & SUFF_REP, System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText), relNewPath)
                Else
                    If iReplaced = 0 Then
                        EqualItemsUpdate(lvCons, ffnContTemp, currentCont & SUFF_NOREP, System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText), relOldPath)
                    Else
                        EqualItemsUpdate(lvCons, ffnContTemp, temp, System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText), relOldPath)
                    End If
                    ReferencesReplace = 0
                    Exit For
                End If
            Else
                ' A failed backup stops the loop with the icon restored; the result keeps what was
                ' summed so far, so it falls short of iContCount below.
                EqualItemsUpdate(lvCons, ffnContTemp, temp, System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText), relOldPath)
                Exit For
            End If
        Next '                          For Each lvi
        ' NeedRestoreCont is True when the summed result equals the number of project containers.
        ' Example: if each of 3 containers adds 1, the result is 3, 3 = 3 and the changes stay. If
        ' a backup fails after two containers, the result is 2, 2 ≠ 3 and both are restored.
        NeedRestoreCont = ReferencesReplace = iContCount

        'Обновление массивов
        If NeedRestoreCont Then
            For Each lvi As ListViewItem In lvCons.Items
                If lvi.SubItems(SUB_PATH_OTHER).Text.Equals(relNewPath) Then
                    ffnCont = lvi.Name
                    UpdateArraysConsRefs(ffnCont, , ffnRefOld, ffnRefNew)
                    UpdateArrayFilesListNew(CStr(lvi.Tag), ffnCont, ffnRefOld, ffnRefNew, "") 'Проект в целом
                End If
            Next
            RelativePathUpdate(lvRefs, relOldPath, relNewPath)
        Else
            MainStatus(RESTORE_CONTAINERS_3P)
            ' Every container now showing the new path gets its backup moved back over it; the
            ' same index gives the same backup name. Its array entry is reset from the details in
            ' Tag, and its item goes back to the old path.
            For Each lvi As ListViewItem In lvCons.Items
                If lvi.SubItems(SUB_PATH_OTHER).Text.Equals(relNewPath) Then
                    ffnCont = lvi.Name
                    ffnContBack = FileNameWithIndex(ffnCont, lvi.Index)
                    ffnBack = PathCombine(pathBack, ffnContBack)

                    FileMove(ffnBack, ffnCont, False)

                    UpdateArrayFilesListNew(CStr(lvi.Tag), ffnCont, "", "", "") '                                  Проект в целом
                    EqualItemsUpdate(lvCons, ffnCont, "", lvi.ForeColor, relOldPath)
                End If
            Next
            ReferencesReplace = 0
        End If
        mbReplacesReference = False '                                      Замена ссылок закончилась

        lvCons.Items(0).EnsureVisible()

' Also reached from the AppExit jump. The temp folder is removed and the header is rebuilt without
' progress, with its icon recording whether this run succeeded.
next_refs:
        MainStatus(DELETING_BACKUP_COPYES_3P)
        DirectoryDelete(pathTemp, True, False, False)
        MainStatus("")
        With lvCons
            With .Columns(0)
                .ImageKey = IIf(NeedRestoreCont, ICON_REFS_REPLACEABLE, ICON_REFS_NOREPLACEABLE)
                .Text = "Контейнеры ("
                If chkConsWithFileName.Checked Then
                    .Text &= iContCount.ToString & "/"
                End If
                .Text &= lvCons.Items.Count.ToString & ")"
            End With
            .Items(0).EnsureVisible()
        End With

        mbReplacesReference = False
    End Function

    ''' <summary>
    ''' Example: "C:\a\Box.iam" at index 3 gives "Box3.iam".
    ''' </summary>
    Private Function FileNameWithIndex(ffn As String, iIndex As Integer) As String
        Return Path.GetFileNameWithoutExtension(ffn) & iIndex.ToString & Path.GetExtension(ffn)
    End Function

    ''' <summary>
    ''' Converts both paths to relative form once and applies the change to the container list and
    ''' the reference list.
    ''' </summary>
    Private Sub RelativePathsUpdate(ffnOld As String, ffnNew As String)
        Dim rPathOld As String = RelativePath(ffnOld)
        Dim rPathNew As String = RelativePath(ffnNew)

        RelativePathUpdate(lvCons, rPathOld, rPathNew)
        RelativePathUpdate(lvRefs, rPathOld, rPathNew)
    End Sub
End Class
