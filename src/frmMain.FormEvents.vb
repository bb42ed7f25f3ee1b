' Runs the main window's lifecycle: startup, closing after a period of inactivity, saving the
' window's placement, and the first scan for Autodesk Inventor files and the references between
' them. frmMain_Load reads settings and chooses between normal and read-only mode. It then
' resolves the projects root, fills both file panels, restores the window's placement, shows the
' form and may finish by running FindFilesAndRefs. The shared mbLoad flag stays True while loading
' or searching, so Move/Resize do not save the placement and Deactivate does not start the close
' timer. Every way of closing the form passes through frmMain_FormClosed, which ends the
' application.
Option Explicit On

#Region " Imports "

Imports System.Text
Imports System.IO
Imports BelveVex.modCommon
Imports BelveVex.modWorkWithFiles

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Public Subs and Functions "

    ''' <summary>
    ''' True while the form is loading or searching, or is not yet visible; frmMain_Move uses it to
    ''' skip saving the placement during those phases.
    ''' </summary>
    Private Function MyBaseLoad() As Boolean
        Return (mbLoad Or Not Visible)
    End Function

#End Region

#Region " Form events "

    ''' <summary>
    ''' The timer is started only by frmMain_Deactivate, so this fires only after the window has
    ''' stayed inactive for the whole interval.
    ''' </summary>
    Private Sub tmrEnd_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrEnd.Tick
        Me.Close()
    End Sub

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Any return to the window cancels the pending close.
        tmrEnd.Enabled = False
    End Sub

    Private Sub frmMain_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' The close countdown is never started while loading, in read-only mode, or when the
        ' startup directory does not begin with the fixed path below (compared
        ' case-insensitively).
        If mbLoad Then Exit Sub
        If gbReadOnly Then Exit Sub
        If gsAppDir.IndexOf("W:\DATA", StringComparison.CurrentCultureIgnoreCase) <> 0 Then Exit Sub
        ' 360000 ms is six minutes of inactivity before tmrEnd_Tick closes the form.
        tmrEnd.Interval = 360000
        tmrEnd.Enabled = True
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Stays True until the end of this method, so the Move, Resize and Deactivate events
        ' raised while the form is being built do nothing.
        mbLoad = True

        gsAppName = Application.ProductName
        gsAppDir = Application.StartupPath
        gsAppPath = Application.StartupPath

        Dim sVer As String = Application.ProductVersion
        Dim saVer() As String = sVer.Split("."c)

        If saVer(1).Length = 1 Then saVer(1) = "0" & saVer(1)

        gsAppVer = saVer(0) & "." & saVer(1)

        '===================================

        GetSettingReg()   ' 09.10.2014

        '===================================

        ' Программа запускается пользователем ...
        Dim sFileAutor As String = modWorkWithFiles.UserWhoRunCopyApp()

        ' A non-empty result names the user already running the program; this user may then
        ' continue only in read-only mode or close the program.
        If sFileAutor.Length > 0 Then

            FileLogAppend("Begining session  BelveVex " & gsAppVer)
            FileLogAppend("Программа запущена пользователем " & sFileAutor)

            If MessExcl(APP_ALREADY_RUN_BY_USER & sFileAutor.ToLower & "." & vbCrLf & "Во избежание ошибок не допускается" & vbCrLf _
                & "запуск более одного экземпляра программы." & vbCrLf & vbCrLf & "Продолжить работу в режиме ""Только чтение""?",  _
                MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then

                Me.Close()
                Exit Sub

            End If

            gbReadOnly = True

        ElseIf mbRequestToWorkingMode Then

            ' Only asked when no other user is running it: Cancel closes the form, No switches to
            ' read-only, and Yes keeps full mode.
            Select Case modCommon.MessQues(SELECT_WORKING_MODE, MessageBoxButtons.YesNoCancel)

                Case Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub

                Case Windows.Forms.DialogResult.No
                    gbReadOnly = True

            End Select

        End If


        ' Read-only sessions are logged here. Full-mode sessions are logged only after the
        ' projects path has been checked below.
        If gbReadOnly Then FileLogAppend("Begining session  BelveVex " & gsAppVer & "  Read only")

        FileSubMenusEnabledFalse()

        '===== 03.08.2015 ========================================
        Dim sVerAI As String = ""
        gsProjectsPath = modWorkWithAI.GetProjectsPath(sVerAI)

        ' Without an existing projects root nothing can be shown, so the form closes before any
        ' panel is filled.
        If Not modWorkWithFiles.DirectoryExists(gsProjectsPath, False) Then
            MessExcl(PATH_NOT_FOUND, MessageBoxButtons.OK)
            Me.Close()
            Exit Sub
        End If

        ' Removes the last character whatever it is, leaving the root without a trailing
        ' separator; FindFilesAndRefs adds Path.DirectorySeparatorChar back when it scans.
        gsProjectsPath = gsProjectsPath.Substring(0, gsProjectsPath.Length - 1)
        giProjectsPathLen = gsProjectsPath.Length
        '=========================================================

        If Not gbReadOnly Then FileLogAppend("Begining session  BelveVex " & gsAppVer)

        gsAppTitle = "Брагин Коммандер " & gsAppVer & "  " & "[" & gsProjectsPath & "]" & IIf(gbReadOnly, READ_ONLY, "")

        Me.Text = gsAppTitle
        tsbAppVer.Text = CURR_VER_AI & sVerAI
        ComboBoxProjDropDownHeight()

        ' When automatic search is off in the settings, the user can still ask for a search this
        ' once.
        Dim bFindFiles As Boolean = False
        If Not mbAutoFind Then
            bFindFiles = (MessQues("Поиск ссылок ""сразу после загрузки""" & vbCrLf & _
                             "отключен в настройках." & vbCrLf & vbCrLf & _
                             "Не смотря на это, выполнить поиск?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes)
        End If

        ' Clears the per-panel caches: mColPanel needs at least eight slots and mColConsRefs at
        ' least six.
        For ix As Integer = 0 To 5 ' Количество панелей
            mColPanel(ix) = ""
            mColConsRefs(ix) = ""
        Next
        mColPanel(6) = ""
        mColPanel(7) = ""

        ' Calls the splitter handler directly so the panel layout is applied before the panels are
        ' filled.
        SplitContainerPanels_SplitterMoved(SplitContainerPanels, Nothing)

        mnuSettsStartInCenter.Checked = mbStartInCenter
        mnuSettsStartWithLastDirs.Checked = mbStartWithLastDirs
        mnuSettsSplitFiftyFifty.Checked = mbSplitFiftyFifty
        mnuSettsRequestToWorkingMode.Checked = mbRequestToWorkingMode
        mnuSettsAutoFind.Checked = mbAutoFind
        mnuSettsCheckBeforeReplace.Checked = mbCheckBeforeReplace
        mnuSettsShowImage.Checked = mbShowImage
        mnuSettsSendToRecycleBin.Checked = gbSendToRecycleBin
        mnuSettsRequestToDelete.Checked = gbRequestToDelete
        mnuSettsShowConsBySelFold.Checked = mbShowConsBySelFold
        mnuSettsShowRefsBySelFold.Checked = mbShowRefsBySelFold
        mnuSettsShowDesi.Checked = mbShowDesi
        mnuSettsGoToNewFold.Checked = mbGoToNewFold
        mnuMessAboutBadFiles.Checked = gbMessAboutBadFiles
        mnuShowSearchReport.Checked = mbShowSearchReport
        mnuWriteOpenFileNames.Checked = gbWriteOpenFileNames

        ' ================    FillingPanels ==================
        Dim sPathL As String = gsProjectsPath
        Dim sPathR As String = gsProjectsPath

        ' The saved last directories are relative to the projects root. Each panel falls back to
        ' the root when its saved directory no longer exists.
        Dim sPathLastDirL As String = PathCombine(sPathL, msLastDirL)
        Dim sPathLastDirR As String = PathCombine(sPathR, msLastDirR)

        If mbStartWithLastDirs Then
            If DirectoryExists(sPathLastDirL, False) Then sPathL = sPathLastDirL
            If DirectoryExists(sPathLastDirR, False) Then sPathR = sPathLastDirR
        End If

        FillingPanels(sPathL, lvL, sPathR, lvR)

        ' Восстанавливаем рабочую панель 
        lvL.HideSelection = (msLastActivePanelName.Equals(LV_R))
        lvR.HideSelection = (msLastActivePanelName.Equals(LV_L))

        ' Позиционирование на первом элементе списка файлов
        If lvL.HideSelection Then

            ' Assumes FillingPanels has left at least one item in the active list.
            lvR.Items.Item(0).Selected = True
            lvR.Items.Item(0).Focused = True

        ElseIf lvR.HideSelection Then

            lvL.Items.Item(0).Selected = True
            lvL.Items.Item(0).Focused = True

        End If
        ' ==================================================

        If Not mbStartInCenter Then
            Me.StartPosition = FormStartPosition.Manual
            ' msWinLocSize is either an enum name or "Left,Top,Width,Height" as written by
            ' MainWinLocSize, e.g. "100,50,800,600".
            Select Case msWinLocSize
                Case FormWindowState.Minimized.ToString
                    Me.WindowState = FormWindowState.Minimized
                Case FormWindowState.Maximized.ToString
                    Me.WindowState = FormWindowState.Maximized
                Case Else
                    Try
                        Dim saLocSize() As String = Split(msWinLocSize, ",")
                        ' A value with any other number of fields is ignored and the default size
                        ' is kept; a field that cannot be parsed falls back to Normal state.
                        If saLocSize.Length = 4 Then
                            Me.Left = CInt(saLocSize(0))
                            Me.Top = CInt(saLocSize(1))
                            Me.Width = CInt(saLocSize(2))
                            Me.Height = CInt(saLocSize(3))
                        End If
                    Catch ex As Exception
                        Me.WindowState = FormWindowState.Normal
                    End Try
            End Select
        End If

        ' 02.07.2012
        Me.Show()
        ' Shows the form before the search, so the user can watch progress in the lists during the
        ' long scan.
        Me.Select()

        If mbAutoFind Or bFindFiles Then FindFilesAndRefs()

        mbLoad = False

        ' The exit flag may have been set while this method was still running, for example by
        ' frmMain_FormClosed; End then stops the process at once.
        If gbAppExit Then End

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        FileLogAppend("End session  BelveVex " & gsAppVer & vbCrLf)

        ' Sets the shared exit flag that frmMain_Load checks at its end.
        If Not gbAppExit Then gbAppExit = True

        Application.Exit()

    End Sub

    Private Sub frmMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move

        ' The flag is raised while the image form is moved and while the placement is saved; other
        ' handlers can read it.
        gbMainMove = True

        Try
            ' Keeps frmImage anchored to the top-right corner. E.g. main Left 100, Width 800,
            ' image Width 200, giImageRight 10 gives image Left 690, so its right edge is 10 px
            ' inside the main window's. Any exception here is ignored.
            frmImage.Top = Me.Top - giImageTop
            frmImage.Left = Me.Left + Me.Width - (frmImage.Width + giImageRight)
        Catch ex As Exception
        End Try

        gbMainMove = False

        ' While loading or hidden, only the image form is moved; the combo height and the saved
        ' placement are left unchanged.
        If MyBaseLoad() Then Exit Sub

        gbMainMove = True
        ComboBoxProjDropDownHeight()
        SaveSetting(gsAppName, "Settings", WINDOW_LOC_SIZE, MainWinLocSize())
        gbMainMove = False

        Me.Refresh()

    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' A resize changes the right edge and placement just as a move does, so it reuses the same
        ' handler.
        frmMain_Move(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Produces the string that frmMain_Load parses: the state name when minimized or maximized,
    ''' otherwise the four comma-separated bounds.
    ''' </summary>
    Private Function MainWinLocSize() As String

        Select Case Me.WindowState

            Case FormWindowState.Minimized
                Return FormWindowState.Minimized.ToString

            Case FormWindowState.Maximized
                Return FormWindowState.Maximized.ToString

            Case Else
                Return Me.Left.ToString & "," & _
                        Me.Top.ToString & "," & _
                        Me.Width.ToString & "," & _
                        Me.Height.ToString

        End Select

    End Function

#End Region

    Private Sub FindFilesAndRefs()

        ' mbLoad blocks placement saving and the close timer during the scan. mbFindWasExec stays
        ' False until the results exist.
        mbLoad = True
        mbFindWasExec = False

        With lvCons
            .Columns(0).Text = CONS_S1
            With .Items
                .Clear()
                .Add("Загрузка списка файлов ...")
            End With
        End With

        With lvRefs
            .Columns(0).Text = REFS_S1
            With .Items
                .Clear()
                .Add("Загрузка списка файлов ...")
            End With
        End With

        Me.Refresh()

        ' ============ Find Files ==================

        ' Здесь собираем только списки контейнеров и файлов назначения.

        Dim raFiles() As String = modWorkWithFiles.TeldenexFilesList("")

        ' Uses the prepared file list when there is one. Otherwise it scans the projects root
        ' recursively for any ".i" plus two-character extension.
        If ArrayIsEmpty(raFiles) Then

            lvCons.Items(0).Text = "Поиск файлов Autodesk Inventor ..."
            lvRefs.Items(0).Text = "Поиск файлов Autodesk Inventor ..."
            Me.Refresh()

            raFiles = DirectoryGetFiles(gsProjectsPath & Path.DirectorySeparatorChar, "*.i??", SearchOption.AllDirectories)

        End If

        If ArrayIsEmpty(raFiles) Then
            MessExcl(FILES_NOT_FOUND, MessageBoxButtons.OK)
            ' ExitFind still resets the cursor and the flags, so mbFindWasExec ends up True even
            ' when no files were found.
            GoTo ExitFind
        End If

        Dim iAiFilesLast As Integer = -1

        ' Sized for the worst case and trimmed to the filled count after the loop.
        ReDim mArrAiFiles(raFiles.GetUpperBound(0))

        Try

            ' ==========================
            Dim isName As String
            Dim isUpper As String
            Dim ic As Integer = 0
            For Each isName In raFiles

                isUpper = isName.ToUpper

                ' Project files go to mProjectsPaths, which grows by one slot per project.
                If isUpper Like "*.ipj".ToUpper Then

                    ReDim Preserve mProjectsPaths(ic)
                    mProjectsPaths(ic) = isName

                    ic += 1

                ElseIf isName Like "*.[iI][dDpPaA][wWtTmM]" Then

                    ' Skips copies named with ".NEWVER." before the extension and anything inside
                    ' an OLDVERSIONS folder, whichever separator is used.
                    If isUpper Like "*.NEWVER.I??" Then
                        Continue For
                    End If

                    If isUpper Like "*[\/]OLDVERSIONS[\/]*" Then
                        Continue For
                    End If

                    iAiFilesLast += 1
                    mArrAiFiles(iAiFilesLast) = isName

                End If

            Next
            ' Adds one extra empty slot. E.g. B.ipj and A.ipj give names {"B","A",""}, which sort
            ' to {"","A","B"} with their paths kept in step. Combo index k therefore matches
            ' mProjectsPaths(k), and index 0 is the empty entry.
            ReDim Preserve mProjectsPaths(ic)

            Dim isaName(ic) As String
            Dim ix As Integer
            mProjectsPaths(ic) = ""
            For ix = 0 To ic
                If mProjectsPaths(ix).Length > 0 Then
                    isaName(ix) = Path.GetFileNameWithoutExtension(mProjectsPaths(ix))
                Else
                    isaName(ix) = ""
                End If
            Next
            Array.Sort(isaName, mProjectsPaths)

            Dim iName As String
            cbPjL.Items.Clear()
            cbPjR.Items.Clear()
            cbPjR.BeginUpdate()
            cbPjL.BeginUpdate()
            For Each iName In isaName
                ' Every slot holds a string here, so the empty name is added too and keeps the
                ' combo indexes aligned.
                If iName Is Nothing Then Continue For
                cbPjL.Items.Add(iName)
                cbPjR.Items.Add(iName)
            Next
            cbPjR.EndUpdate()
            cbPjL.EndUpdate()

            ' Only trims when at least one model file was found.
            If iAiFilesLast > -1 Then ReDim Preserve mArrAiFiles(iAiFilesLast)

        Catch ex As Exception
        End Try

        ' Shows the number of model files kept after filtering, e.g. 0 when none passed.
        lvCons.Items(0).Text = "Найдено файлов Autodesk Inventor — " & (iAiFilesLast + 1).ToString
        lvRefs.Items(0).Text = "Найдено файлов Autodesk Inventor — " & (iAiFilesLast + 1).ToString
        Me.Refresh()
        ' ==================================================

        lvCons.Sorting = SortOrder.None
        lvRefs.Sorting = SortOrder.None

        Dim lviConsSearchTime As ListViewItem
        Dim lviRefsSearchTime As ListViewItem

        Dim lviCons As ListViewItem
        Dim lviRefs As ListViewItem

        lviCons = lvCons.Items.Add("Поиск контейнеров ... ")
        lviConsSearchTime = lvCons.Items.Add("Время поиска      ")

        lviRefs = lvRefs.Items.Add("Поиск ссылок ... ")
        lviRefsSearchTime = lvRefs.Items.Add("Время поиска      ")

        Dim sFileNoRead As New StringBuilder()

        Me.Refresh()

        System.Array.Sort(mArrAiFiles, StringComparer.CurrentCultureIgnoreCase)

        ' Gets the case-insensitively sorted file list, the status items it updates with progress
        ' and timing, and a builder that collects the names of files it could not read.
        FindReferences(mArrAiFiles, _
                mArrAiPnums, _
                mArrAiCons, _
                mArrAiRefs, _
                lviCons, lviConsSearchTime, _
                lviRefs, lviRefsSearchTime, _
                sFileNoRead)

        ' Stops early if the application is exiting while the search runs.
        If AppExit() Then GoTo ExitFind

        If mbShowSearchReport AndAlso sFileNoRead.Length > 0 Then

            MessExcl("Нет возможности получить данные из файлов:" & vbCrLf & sFileNoRead.ToString, MessageBoxButtons.OK)

        End If

        ' The flags are cleared before mnuCmdRefresh_Click so the refresh runs as ordinary work,
        ' with search results marked as available.
        mbLoad = False
        mbFindWasExec = True

        mnuCmdRefresh_Click(Nothing, Nothing)

        If AppExit() Then GoTo ExitFind

        Me.Cursor = Cursors.WaitCursor

        FillingListViewUsingAndRefs()

ExitFind:
        ' Common exit for every path, including failed or aborted searches.
        Me.Cursor = Cursors.Default
        mbLoad = False
        mbFindWasExec = True

    End Sub


    Private Sub mnuFile_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile.DropDownOpening

        Dim lviFileCmd As Windows.Forms.ListView = Nothing
        Dim sTitleCmd As String = ""  ' "File and Folder operations"
        Dim lviFoldCmd As Windows.Forms.ListView = Nothing
        Dim sTitleFoldCmd As String = ""

        ' Finds the focused list through ByRef arguments; when no list is focused, the menu items
        ' keep their current enabled state.
        If Not ListViewFocused(lviFileCmd, sTitleCmd, lviFoldCmd, sTitleFoldCmd) Then Exit Sub

        FileSubMenusEnabled(lviFileCmd)

    End Sub

    Private Sub popupFile_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles popupFile.Opening

        Dim lviFileCmd As Windows.Forms.ListView = Nothing
        Dim sTitleCmd As String = ""  ' "File and Folder operations"
        Dim lviFoldCmd As Windows.Forms.ListView = Nothing
        Dim sTitleFoldCmd As String = ""

        ' The context menu uses the same enabling logic as the File menu, so the two stay
        ' consistent.
        If Not ListViewFocused(lviFileCmd, sTitleCmd, lviFoldCmd, sTitleFoldCmd) Then Exit Sub

        FileSubMenusEnabled(lviFileCmd)

    End Sub


    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click, popupFileOpen.Click, mnuFileOpenUsing.Click, mnuFileOpenRefer.Click, popupFileOpenUsing.Click, popupFileOpenRefer.Click
        ' Six menu items share this handler; each item's Tag must hold the target to start before
        ' it is clicked.
        ProcessStart(sender.Tag.ToString)
    End Sub


End Class
