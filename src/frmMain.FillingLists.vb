Imports System.IO
Imports System.Text


Partial Public Class frmMain
    Inherits Form

#Region "Копирование файлов, панелей"

    ''' <summary>
    ''' Replaces the "Relative path" cell of the items that hold sRelPathOld
    ''' </summary>
    ''' <param name="lv">ListView, в котором обновляются ячейки относительного пути</param>
    ''' <param name="sRelPathOld">Старый относительный путь к файлу/папке в ячейке ListView</param>
    ''' <param name="sRelPathNew">Новый относительный путь к файлу/папке в ячейке ListView</param>
    Private Sub RelativePathUpdate(ByVal lv As ListView, ByVal sRelPathOld As String, ByVal sRelPathNew As String)
        Try
            For Each lvi As ListViewItem In lv.Items
                If lvi.SubItems(SUB_PATH_OTHER).Text.Equals(sRelPathOld, StringComparison.CurrentCultureIgnoreCase) Then
                    lvi.SubItems(SUB_PATH_OTHER).Text = sRelPathNew
                End If
            Next lvi
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the "Relative path" cell of the items whose key equals the passed file name
    ''' </summary>
    ''' <param name="lv">ListView, в котором нужно обновить относительные пути для найденных файлов</param>
    ''' <param name="ffn">Имя файла -- ключ для поиска одинакового имени среди файлов ListView</param>
    ''' <param name="sRelRef">Новое значение для ячейки относительного пути</param>
    ''' <returns>Количество файлов, найденных в ListView по ключу</returns>
    Private Function EqualItemsUpdate(ByVal lv As ListView, ByVal ffn As String, ByVal sImageKey As String, ByVal oForecolor As Color, ByVal sRelRef As String) As Integer
        EqualItemsUpdate = 0
        Dim i As Integer
        ' Find matches item Name, which ListViewItemAdd sets to the full path. An empty sImageKey
        ' leaves the icon and colour unchanged.
        For Each lvi As ListViewItem In lv.Items.Find(ffn, False)
            If sImageKey.Length > 0 Then
                lvi.ImageKey = sImageKey
                lvi.ForeColor = oForecolor
            End If
            Try
                ' Sub-item 5 is the cell ListViewItemAdd fills from arr(9) for container/reference
                ' entries.
                lvi.SubItems(SUB_PATH_OTHER).Text = sRelRef
            Catch ex As Exception
                MessExce("EqualItemsUpdate", ex)
            End Try
            i += 1
        Next lvi

        Me.Refresh()
        Return i
    End Function

    ''' <summary>
    ''' Deleting some Items from a List View panel
    ''' </summary>
    ''' <param name="lv">a panel with files list</param>
    ''' <returns>a count of the deleting items</returns>
    Private Function EqualItemsDelete(ByVal lv As ListView, ByVal ffn As String) As Integer
        EqualItemsDelete = 0
        ' Find returns an array, so removing items inside this loop does not disturb the
        ' iteration.
        For Each lvi As ListViewItem In lv.Items.Find(ffn, False)
            lvi.Remove()
            EqualItemsDelete += 1
        Next lvi
    End Function
#End Region

    ''' <summary>
    ''' Filling one or two file panels.
    ''' </summary>
    ''' <param name="sDir">Which directory will show on the panel</param>
    ''' <param name="lv">What panel will filled</param>
    ''' <param name="sDirOther">If we fill two panels display, 
    ''' it will be two values: sDir and sDirOther, and we will be fill one panel, with sDir to lv,
    ''' and another panel, with sDirOther to lvOther. If sDirOther doesn`t set, we will filled only one panel</param>
    ''' <param name="lvOther">See sDirOther</param>
    Private Sub FillingPanels(ByVal sDir As String, ByVal lv As ListView, _
            Optional ByVal sDirOther As String = "", Optional ByVal lvOther As ListView = Nothing)
        ' Each array is 12 rows (0..11) by one column per entry. FillingArray re-dimensions the
        ' column count, so the single column here is only a starting size.
        Dim arr(F_MAX, 0) As String
        Dim arrOther(F_MAX, 0) As String
        ' The cursor is switched and restored only if it was the default one. A caller that
        ' already shows the wait cursor keeps it when this method returns.
        Dim bNeedRestoreDefaultCursor As Boolean = Me.Cursor Is Cursors.Default

        If bNeedRestoreDefaultCursor Then
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
        End If

        MainStatus(UPDATING_PANELS_3P)

        ' Both arrays are built before either panel is touched, so the directory reads are
        ' finished before the ListViews go into BeginUpdate.
        FillingArrays(sDir, arr, sDirOther, arrOther)

        lv.BeginUpdate()
        FillingPanel(sDir, lv, arr)

        ' sDirOther and lvOther must both be given for the second panel to be filled. An empty
        ' sDirOther leaves arrOther unfilled.
        If sDirOther.Length > 0 And lvOther IsNot Nothing Then
            lvOther.BeginUpdate()
            FillingPanel(sDirOther, lvOther, arrOther)
            lvOther.EndUpdate()
        End If
        lv.EndUpdate()

        If bNeedRestoreDefaultCursor Then
            Me.Cursor = Cursors.Default
        End If

        MainStatus("")
    End Sub

    ''' <summary>
    ''' Выделение елемента ListView.
    ''' </summary>
    ''' <param name="lv">Панель, елемент которой выделяется</param>
    ''' <param name="sKey">Ключ выделяемого элемента. Указывать надо для выделения половинки,
    ''' бывшей неактивной, до клика по ней мышью; или курсором, если lv.FocusedItem=Nothing.
    ''' Если ключ указан, то выделяется елемент с этим ключем. Если ключ не указан, то выделяется
    ''' елемент, на котором, на момент вызова метода, находится курсор</param>
    Private Sub ListViewSelect(ByVal lv As ListView, Optional ByVal sKey As String = "")
        If lv Is Nothing Then Exit Sub

        Dim lvi As ListViewItem = Nothing

        With lv
            '  Select active panel
            .Select()
            Select Case True
                ' Select Case True takes the first true case, so a given key wins over the focused
                ' item.
                Case sKey.Length > 0
                    lvi = .Items.Item(sKey)
                Case .FocusedItem IsNot Nothing
                    lvi = .FocusedItem
            End Select
        End With

        If lvi IsNot Nothing Then
            With lvi
                Me.ShowRelativePath(.Name, .ImageKey)
                ' Устанавливаем фокус
                .Focused = True
                ' и выделяем
                .Selected = True
                'делаем элемент видимым, если требуется скролинг
                .EnsureVisible()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Заполнение массивов, по которым будут заполняться панели
    ''' </summary>
    ''' <param name="sDir">Директория, которая будет выводится на первой панели и
    ''' имеет ключ для сравнения с sDirOther, если вторая панель указана</param>
    ''' <param name="arr">Массив, в который будет загружена информация о файлах и папках
    ''' директории, относящейся к первой панели, ключ=sDir</param>
    ''' <param name="sDirOther">Директория, которая будет выводиться на второй панели.
    ''' Если это та же директория, что и sDir, то arrOther получает ссылку на arr и
    ''' повторное чтение директории не выполняется. Если не указана и является пустой строкой,
    ''' то заполнение второго массива не выполняется</param>
    ''' <param name="arrOther">Массив, в который будет загружена информация о файлах и
    ''' папках о директории, относящейся ко второй панели, ключ=sDirOther</param>
    Private Sub FillingArrays(ByVal sDir As String, ByRef arr(,) As String,
                              Optional ByVal sDirOther As String = "", Optional ByRef arrOther(,) As String = Nothing)
        FillingArray(sDir, arr)
        If sDirOther.Length > 0 Then
            If sDir.Equals(sDirOther, StringComparison.CurrentCultureIgnoreCase) Then
                ' Both panels show the same folder, so arrOther becomes the same array object as
                ' arr. The directory is read once and both panels are built from that one array.
                arrOther = arr
            Else
                FillingArray(sDirOther, arrOther)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Заполнение массива сведениями о файлах и папках переданной директории
    ''' </summary>
    ''' <param name="sDir">Директория, файлы и папки которой требуется загрузить</param>
    ''' <param name="arr">Массив, в который нужно загрузить сведения о файлах и папках.
    ''' В нулевом столбце двумерного массива содержится строка '..'</param>
    Private Function FillingArray(ByVal sDir As String, ByRef arr(,) As String) As Long
        Dim sExt As String = ""
        Dim maxItems, j, maxFiles, maxFolders As Integer
        j = 0
        maxFolders = 0
        maxFiles = 0
        maxItems = -1

        ' Если передан корень диска без обратной косой черты
        If sDir.IndexOf(Path.DirectorySeparatorChar) < 0 Then sDir += Path.DirectorySeparatorChar

        ' Считываем массивы папок и файлов с полными путями
        mArrFolds = Directory.GetDirectories(sDir)
        mArrFiles = Directory.GetFiles(sDir)
        ' Windows gives them sorted by name, case ignored; Linux in no order.
        Array.Sort(mArrFolds, StringComparer.OrdinalIgnoreCase)
        Array.Sort(mArrFiles, StringComparer.OrdinalIgnoreCase)
        ' GetUpperBound of an empty array is -1. The Select below relies on this to tell which of
        ' the two lists has entries.
        maxFolders = mArrFolds.GetUpperBound(0)
        maxFiles = mArrFiles.GetUpperBound(0)

        Select Case True
            Case maxFolders >= 0 And maxFiles >= 0
                ' Example: 3 folders and 5 files give 2 + 4 + 1 = 7. The increment below makes it
                ' 8, so arr gets columns 0..8: the "..", entry plus 8 entries. With neither
                ' folders nor files, maxItems goes from -1 to 0 and only the ".." column exists.
                maxItems = maxFolders + maxFiles + 1
            Case maxFolders >= 0
                maxItems = maxFolders
            Case maxFiles >= 0
                maxItems = maxFiles
        End Select
        maxItems += 1

        ReDim arr(F_MAX, maxItems)

        ' Column 0 is always the ".." entry. arr(8, 0) holds the listed directory itself, so going
        ' up starts from sDir.
        arr(F_NAME, 0) = DIR_UP
        arr(F_EXTE, 0) = ""
        arr(F_SIZE, 0) = FOLDER
        arr(F_TIME, 0) = Directory.GetLastWriteTime(sDir).ToString

        arr(F_PNUM, 0) = ""
        arr(F_DESI, 0) = ""
        arr(F_ICON, 0) = ICON_FLD_EXP
        arr(F_PATH, 0) = sDir

        arr(F_USED, 0) = ""
        arr(F_REFS, 0) = ""

        Try
            If maxFolders >= 0 Then
                ' Перебираем все элементы массива, заполняем arr() на каждом шаге, добавляя к 
                ' j единицу
                For g As Integer = 0 To maxFolders
                    ' j is shared by both loops, so file columns follow folder columns in the
                    ' array.
                    j += 1
                    arr(F_NAME, j) = Path.GetFileName(mArrFolds(g))
                    arr(F_EXTE, j) = ""
                    arr(F_SIZE, j) = FOLDER ' папка
                    arr(F_TIME, j) = Directory.GetLastWriteTime(mArrFolds(g)).ToString

                    arr(F_PNUM, j) = ""  ' Номер детали
                    arr(F_DESI, j) = ""  ' Проектировщик автор
                    ' иконка свернутой папки
                    arr(F_ICON, j) = ICON_FLD_COLL
                    arr(F_PATH, j) = mArrFolds(g)

                    arr(F_USED, j) = ""
                    arr(F_REFS, j) = ""
                Next g
            End If
        Catch ex As Exception
            MessExce("FillingArray.Folders", ex)
        End Try

        Try
            ' Теперь файлы
            If maxFiles >= 0 Then
                ' Перебираем все элементы массива, заполняем arr() на каждом шаге, добавляя к 
                ' j единицу
                For g As Integer = 0 To maxFiles
                    j += 1
                    arr(F_NAME, j) = Path.GetFileNameWithoutExtension(mArrFiles(g))
                    'для файлов 1-е поле = расширение
                    ' без точки
                    sExt = Path.GetExtension(mArrFiles(g))
                    ' The extension is stored without its leading dot. An empty extension stays
                    ' empty.
                    If sExt.Length > 0 Then sExt = sExt.Substring(1)
                    arr(F_EXTE, j) = sExt
                    'длина файла
                    arr(F_SIZE, j) = FileSize(mArrFiles(g))
                    arr(F_TIME, j) = Directory.GetLastWriteTime(mArrFiles(g)).ToString
                    'Fill part number
                    arr(F_PNUM, j) = PartNumberFromAiFiles(mArrFiles(g))
                    'Fill designer if option is switched on
                    If mbShowDesi Then
                        ' The designer is looked up only when the option is on, otherwise the cell
                        ' stays empty.
                        arr(F_DESI, j) = modWorkWithFiles.GetDesignerFromFilesList(mArrFiles(g))
                    Else
                        arr(F_DESI, j) = ""
                    End If
                    'полный путь к файлу / папке
                    arr(F_PATH, j) = mArrFiles(g)
                    ' Для файлов ключ иконки = расширение
                    arr(F_ICON, j) = sExt
                    ' Not used / is used
                    arr(F_USED, j) = UsedOrUnused(arr(F_PATH, j))
                    'Признак не-пустых ссылок/суб-элементов для контейнеров
                    arr(F_REFS, j) = ReferOrNotRefer(arr(F_PATH, j))

                    ' The file's icon is added to ilPanels here, so it exists before
                    ' ListViewItemAdd chooses an ImageKey.
                    AddIcon(arr(F_PATH, j), ilPanels)
                Next g
            End If
        Catch ex As Exception
            MessExce("FillingArray.Files", ex)
        End Try
    End Function

    ''' <summary>
    ''' Return file length of the file, formating its size to 3 tokens separated by "space"
    ''' </summary>
    ''' <param name="ffn">Full file name</param>
    ''' <returns>String of the file length.</returns>
    Private Function FileSize(ByVal ffn As String) As String
        Dim sSize As String = My.Computer.FileSystem.GetFileInfo(ffn).Length.ToString
        Dim iLen As Integer = sSize.Length
        ' Numbers of up to 3 digits are returned unchanged.
        If iLen < 4 Then Return sSize
        Dim iGroups As Integer = iLen \ 3
        Dim iGroup As Integer = 0
        ' Example: "1234567" gives iGroups = 2. The first 3-digit group is "567", the loop adds
        ' "234", and the leftover "1" is prefixed, giving "1 234 567". For "123456" nothing is
        ' left over, and the result is "123 456".
        iLen -= 3
        Dim sReturn As String = sSize.Substring(iLen, 3)
        sSize = sSize.Remove(iLen, 3)
        For iGroup = 1 To iGroups - 1
            iLen -= 3
            sReturn = sSize.Substring(iLen, 3) & " " & sReturn
            sSize = sSize.Remove(iLen, 3)
        Next iGroup
        If sSize.Length > 0 Then
            Return sSize & " " & sReturn
        End If
        Return sReturn
    End Function

    ''' <summary>
    ''' Getting PartNumber from AI_PartsList file.
    ''' </summary>
    ''' <param name="ffn">A path to file, which will find in AI_PartsList</param>
    ''' <returns>Part number</returns>
    Private Function PartNumberFromAiFiles(ByVal ffn As String) As String
        Try
            ' BinarySearch needs mArrAiFiles sorted with the same case-insensitive comparer.
            ' mArrAiPnums must be index-parallel to mArrAiFiles.
            Dim iIndex As Integer = Array.BinarySearch(mArrAiFiles, ffn, Collections.CaseInsensitiveComparer.Default)
            ' When the file is not found, iIndex is negative and the access throws. The Catch then
            ' makes the function return "".
            Return mArrAiPnums(iIndex)
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Filling one panel after reading directory and fill arrays values.
    ''' </summary>
    ''' <param name="sDir">Directory which will read to array arr</param>
    ''' <param name="lvPanel">ListView,Which will be filling from values the arr</param>
    ''' <param name="arr">Array, with values of a directory items</param>
    Private Sub FillingPanel(ByVal sDir As String, ByVal lvPanel As ListView, ByRef arr(,) As String)
        Dim cbPJ As ComboBox = Nothing
        Dim iMaxItems As Integer = arr.GetUpperBound(1)
        Dim i, j, iRow As Integer
        Dim larr(iMaxItems) As ListViewItem
        Dim lvi As ListViewItem = Nothing
        Dim sFocusedItem As String = ""
        Dim sProjectFN As String = ""
        Dim sPathProj As String

        ' Сохраняем Item курсора, если панель активна
        If Not lvPanel.HideSelection AndAlso lvPanel.Items.Count > 0 AndAlso lvPanel.FocusedItem IsNot Nothing Then sFocusedItem = lvPanel.FocusedItem.Name
        'Директория задана: ищем проект, который в ней находится
        If sDir.Length > 0 AndAlso Not ArrayIsEmpty(mProjectsPaths) Then
            For iRow = 0 To mProjectsPaths.GetUpperBound(0)
                If mProjectsPaths(iRow).Length > 0 AndAlso _
                   sDir.Equals(Path.GetDirectoryName(mProjectsPaths(iRow))) Then
                    sProjectFN = Path.GetFileNameWithoutExtension(mProjectsPaths(iRow))
                    Exit For
                End If
            Next iRow
        End If

        ' sDir must be at least giProjectsPathLen characters long. The label shows the path
        ' relative to the projects root, with doubled backslashes collapsed.
        sPathProj = sDir.Substring(giProjectsPathLen).Replace("\\", "\") & "\*.*"

        Select Case lvPanel.Name
            Case LV_L
                cbPJ = cbPjL
            Case LV_R
                cbPJ = cbPjR
        End Select

        ' The project combo box is synchronised only outside loading (mbLoad) and only when a
        ' project file lies in sDir.
        If Not mbLoad AndAlso sProjectFN.Length > 0 Then
            ' Устанавливаем выделенный индекс в cbPJ
            ' на элемент содержащий sProjectFN
            For i = 0 To cbPJ.Items.Count - 1
                If sProjectFN.CompareTo(cbPJ.Items(i)) = 0 Then
                    cbPJ.SelectedIndex = i
                    Exit For
                End If
            Next i
        End If
        ' Заполняем массив элементов ListView
        For j = 0 To iMaxItems
            ' Создаём и заполняем очередной элемент
            larr(j) = New ListViewItem
            ListViewItemAdd(larr(j), ilPanels, arr, j)
        Next j
        With lvPanel
            With .Items
                .Clear()
                .AddRange(larr)
                ' Selection is restored only if an item with the saved full-path key still exists.
                If .ContainsKey(sFocusedItem) Then
                    .Item(sFocusedItem).Selected = True
                End If
            End With
            Select Case .Name
                Case LV_L
                    lblL.Text = sPathProj
                    lblL.Refresh()
                Case LV_R
                    lblR.Text = sPathProj
                    lblR.Refresh()
            End Select
            ' Вывод информации о количестве всех и выделенных папок/файлов
            FoldsFilesCount(lvPanel)

            ' The file context menu is attached only when the panel has items.
            .ContextMenuStrip = IIf(.Items.Count > 0, popupFile, Nothing)
        End With
    End Sub

    ''' <summary>
    ''' Return a reference to Label which show count selected files and folders
    ''' for focused ListView
    ''' </summary>
    ''' <param name="lv">ListView for which the Label is searched</param>
    ''' <returns>A Label reference</returns>
    Private Function LabelCount(ByVal lv As ListView) As Label
        Select Case True
            Case lv.Name.Equals(LV_L)
                Return Me.lblCountL
            Case lv.Name.Equals(LV_R)
                Return Me.lblCountR
        End Select
    End Function

    ''' <summary>
    ''' Вывод в метку панели количества всех и выделенных папок/файлов
    ''' </summary>
    Private Sub FoldsFilesCount(ByVal lv As ListView)
        Dim lblCount As Label = LabelCount(lv)
        Dim iFo As Integer = 0
        Dim iSFo As Integer = 0
        Dim iFi As Integer = 0
        Dim iSFi As Integer = 0
        Dim lvi As ListViewItem
        For Each lvi In lv.Items
            Select Case True
                Case lvi.Text.Equals(DIR_UP) 'Папка ".." не учитывается
                ' Folders are told apart by FOLDER in the size cell (sub-item 2). The ".." entry
                ' is excluded from both counts.
                Case lvi.SubItems(SUB_SIZE).Text.Equals(FOLDER)  'это Папка
                    iFo += 1
                    If lvi.Selected Then
                        iSFo += 1
                    End If
                Case Else  'Это Файл
                    iFi += 1
                    If lvi.Selected Then
                        iSFi += 1
                    End If
            End Select
        Next lvi
        ' For folders and for files, the selected count is written first and the total second.
        lblCount.Text = FOLDS_COLON & iSFo.ToString & S_FOR_S & iFo.ToString & ", файлов: " & iSFi.ToString & S_FOR_S & iFi.ToString
        ' Вывод в строку статуса относительного пути
        If lv.SelectedItems.Count > 0 Then
            With lv.SelectedItems(0)
                ShowRelativePath(.Name, .ImageKey)
            End With

        ElseIf lv.FocusedItem IsNot Nothing Then
            With lv.FocusedItem
                ShowRelativePath(.Name, .ImageKey)
            End With
        End If

    End Sub

    Private Function SelectedItemPath() As String
        Dim lv As ListView = ActivePanel()
        If lv Is Nothing Then Return ""

        ' A selected item takes precedence over the focused one. "" means there is nothing to act
        ' on.
        If lv.SelectedItems.Count > 0 Then Return lv.SelectedItems(0).Name

        If lv.FocusedItem IsNot Nothing Then Return lv.FocusedItem.Name
        Return ""
    End Function

    ''' <summary>
    ''' Filling the references or the containers ListView control
    ''' </summary>
    ''' <param name="lv">a ListView for filling</param>
    Private Sub FillingListViewConsOrRefs(ByRef lv As ListView)
        Dim arr(,) As String
        Dim j As Integer
        Dim bSelectedItemIsFolder, bSelectedItemIsFile, bMissing, bDistinct, bWasShowIam, bWasShowIamOLE, bWasShowIptOLE,
            bWasShowIptIpt, bWasShowIptIam, bWasShowIdw As Boolean
        Dim iMaxFiles, iLen, i, iControlColumn, iRelativeColumn As Integer
        Dim lvItems() As ListViewItem
        Dim sImageKey, sTitle As String
        Dim sb As StringBuilder
        Dim sNotFoundText As String

        Dim ffn As String = SelectedItemPath()
        If ffn.Length = 0 Then Exit Sub

        bSelectedItemIsFolder = modWorkWithFiles.DirectoryExists(ffn, False)
        bSelectedItemIsFile = Not bSelectedItemIsFolder

        ' For folders, a disabled option puts an explanation into the list instead of entries. The
        ' caller's list is not cleared here.
        If bSelectedItemIsFolder AndAlso lv Is lvCons And Not mbShowConsBySelFold Then
            'В шапку списка контейнеров выводим отказ от показа для папок
            lvCons.Columns(0).Text = CONS_S1
            lvCons.Items.Add(CONS_FOR_FOLDS_OFF)
            'Проверяем, было ли уже выполнение команды Найти
            If Not mbFindWasExec Then lvCons.Items.Add(CONS_NOT_SEARCHING)
            Exit Sub
        End If

        If bSelectedItemIsFolder AndAlso lv Is lvRefs And Not mbShowRefsBySelFold Then
            'В шапку списка ссылок выводим отказ от показа для папок
            lvRefs.Columns(0).Text = REFS_S1
            lvRefs.Items.Add(REFS_FOR_FOLDS_OFF)
            'Проверяем, было ли уже выполнение команды Найти
            If Not mbFindWasExec Then lvRefs.Items.Add(REFS_NOT_SEARCHING)
            Exit Sub
        End If

        ' Из всех элементов выбираем лишь те, пути которых содержат ffn
        Dim sPathInSelectedFolder As String = ""
        Select Case True
            Case bSelectedItemIsFolder  'Выбрана папка
                ' The trailing separator stops folder "C:\A" from matching paths under "C:\AB".
                ffn += Path.DirectorySeparatorChar
            Case bSelectedItemIsFile AndAlso chkConsWithFileName.Checked 'Выбран файл и отмечен поиск
                ' контейнеров с тем же именем файла
                sPathInSelectedFolder = "*[\/]" & Path.GetFileName(ffn)
        End Select


        ' Устанавливаем значения переменных, индивидуальных 
        ' для ссылок или контейнеров
        iControlColumn = REF_CONT_PATH
        iRelativeColumn = REF_PATH
        iMaxFiles = gConRef.GetUpperBound(1)
        ' arr is sized for every gConRef entry and trimmed later. Only its last dimension can
        ' change with ReDim Preserve, which is why entries are columns.
        ReDim arr(F_MAX, iMaxFiles)

        'Устанавливаем значения переменных, включающих различную обработку в
        'зависимости от типа списка
        sTitle = ""
        sImageKey = ""
        sNotFoundText = ""

        bDistinct = True
        bWasShowIam = chkShowIam.Checked
        bWasShowIamOLE = chkShowIamOLE.Checked
        bWasShowIptOLE = chkShowIptOLE.Checked
        bWasShowIptIpt = chkShowIptIpt.Checked
        bWasShowIptIam = chkShowIptIam.Checked
        bWasShowIdw = chkShowIdw.Checked

        lv.Sorting = System.Windows.Forms.SortOrder.Ascending

        Select Case lv.Name
            Case LV_CONS
                ' For containers, the selected file is looked up in the reference column (1) and
                ' the container column (0) is shown. For references it is the other way round.
                iControlColumn = REF_PATH
                iRelativeColumn = REF_CONT_PATH
                sTitle = CONS_S1
                sImageKey = ICON_USING
                sNotFoundText = IIf(mbFindWasExec, CONS_NOT_FOUND, CONS_NOT_SEARCHING)
                bDistinct = Not chkAllCons.Checked

            Case LV_REFS
                iControlColumn = REF_CONT_PATH
                iRelativeColumn = REF_PATH
                sTitle = REFS_S1
                sImageKey = ICON_REFER
                sNotFoundText = IIf(mbFindWasExec, REFS_NOT_FOUND, REFS_NOT_SEARCHING)
                bDistinct = Not chkAllRefs.Checked
                sPathInSelectedFolder = ""
        End Select
        sb = New StringBuilder
        'Перебираем все элементы массива, заполняем arr() на каждом шаге, добавляя к j единицу
        j = -1
        Dim iCountContainers, iCountFiles, iCountMissRefs, iCountExistsRefs As Integer
        iCountContainers = 0
        iCountFiles = 0
        iCountMissRefs = 0
        iCountExistsRefs = 0

        ' An empty first entry in the control column is taken to mean there is no
        ' containers/references data at all.
        If gConRef(iControlColumn, 0) IsNot Nothing Then
            'Выполняем перебор данных по контейнерам или ссылкам
            'Перед этим нужно задать массив для хранения неповторяющихся элементов
            Dim arrFilesDistinct(iMaxFiles) As String
            Dim iFilesDistinct As Integer = -1
            For g As Integer = 0 To iMaxFiles
                Dim oColor As Drawing.Color = Nothing
                ' Проверяем, содержится ли ffn в пути текущего элемента
                If gConRef(iControlColumn, g).IndexOf(ffn, StringComparison.CurrentCultureIgnoreCase) < 0 Then
                    'Если ffn не входит в путь к данному элементу,
                    ' то проверяем совпадение имени файла.
                    If sPathInSelectedFolder.Length > 0 AndAlso gConRef(iControlColumn, g) Like sPathInSelectedFolder Then
                        ' Имя файла совпадает, но путь другой:
                        ' выделяем серым цветом
                        oColor = Drawing.Color.FromKnownColor(System.Drawing.KnownColor.GrayText)
                    Else
                        'Выделенный ffn не является основой пути
                        'текущего элемента и имя файла не совпадает
                        Continue For
                    End If
                Else
                    ' Файл является основой пути текущего элемента,
                    ' соответственно, надо установить обычный цвет текста
                    oColor = Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
                End If

                ' With bDistinct, a path already shown is skipped. Array.IndexOf compares exactly,
                ' so paths differing only in case are both shown.
                If bDistinct AndAlso Array.IndexOf(arrFilesDistinct, gConRef(iRelativeColumn, g)) > -1 Then Continue For

                ' Проверяем, помечен ли файл как отсутствующий
                bMissing = gConRef(REF_MISS, g).Equals("miss")

                sb.Length = 0
                'Расширение файла - основа ключа иконки
                Dim sExt As String = IO.Path.GetExtension(gConRef(iRelativeColumn, g)).TrimStart("."c)
                sb.Append(sExt)

                If iRelativeColumn = REF_PATH Then
                    'Это ссылка:
                    ' добавляем к ключу признак базовой детали и признак отсутствия
                    If gConRef(REF_PATH, g) Like "*.[iI][aApP][mMtT]" Then
                        ' The icon key gets "base" when the container is a .ipt file, then
                        ' gConRef(2) and the "miss" mark from gConRef(3). ListViewItemAdd colours
                        ' an item red when its key contains "miss".
                        Dim sBase As String = IIf(gConRef(REF_CONT_PATH, g) Like "*.[iI][pP][tT]", "base", "")
                        sb.Append(sBase).Append(gConRef(REF_SUPP, g))
                    End If
                    sb.Append(gConRef(REF_MISS, g))
                ElseIf iRelativeColumn = REF_CONT_PATH Then
                    'Контейнер: дополняем ключ типом ссылки
                    'и проверяем, показывать ли такой тип
                    If gConRef(REF_PATH, g) Like "*.[iI][aApP][mMtT]" Then
                        If gConRef(REF_CONT_PATH, g) Like "*.[iI][pP][tT]" Then
                            ' A .ipt container adds the reference's extension to the key. A
                            ' reference that is not an idw/ipt/iam-type file adds "ole".
                            sb.Append(IO.Path.GetExtension(gConRef(REF_PATH, g)).Substring(1))
                        End If
                    ElseIf Not gConRef(REF_PATH, g) Like "*.[iI][dDpPaA][wWtTmM]" Then
                        sb.Append("ole")
                    End If

                    Dim s As String = sb.ToString
                    ' Each recognised key is hidden when its checkbox is off. Keys matching none
                    ' of these constants are always shown.
                    Select Case s
                        Case ICON_IAM
                            If Not bWasShowIam Then Continue For
                        Case ICON_IDW
                            If Not bWasShowIdw Then Continue For
                        Case ICON_IPT_IPT
                            If Not bWasShowIptIpt Then Continue For
                        Case ICON_IPT_IAM
                            If Not bWasShowIptIam Then Continue For
                        Case ICON_IAM_OLE
                            If Not bWasShowIamOLE Then Continue For
                        Case ICON_IPT_OLE
                            If Not bWasShowIptOLE Then Continue For
                    End Select
                End If

                If iRelativeColumn = REF_CONT_PATH Then
                    ' Missing containers are never listed. Missing references are counted and then
                    ' filtered by the checkboxes below.
                    If bMissing Then Continue For
                ElseIf iRelativeColumn = REF_PATH Then
                    iCountFiles += 1
                    If bMissing Then
                        iCountMissRefs += 1
                    Else
                        iCountExistsRefs += 1
                    End If

                    Dim ariIsAiFile As Boolean = gConRef(iRelativeColumn, g) Like "*.[iI][dDpPaA][wWtTmM]"
                    Dim ariNoFilterFilesAI As Boolean = chkFilesAI.Checked And ariIsAiFile
                    Dim ariNoFilterFilesNoAI As Boolean = chkFilesNoAI.Checked And Not ariIsAiFile
                    Dim ariNoFilterRefsExists As Boolean = chkExistsRefs.Checked And Not bMissing
                    Dim ariNoFilterRefsMissing As Boolean = chkMissingRefs.Checked And bMissing

                    ' An entry is shown only if at least one file-type box and at least one
                    ' exists/missing box allow it. Clearing both boxes of a group hides every
                    ' reference.
                    If Not (ariNoFilterFilesAI Or ariNoFilterFilesNoAI) Then Continue For
                    If Not (ariNoFilterRefsMissing Or ariNoFilterRefsExists) Then Continue For

                End If
                ' Заполнение массива arr элементами, удовлетворяющими критериям отбора
                j += 1

                'Column 0
                arr(F_NAME, j) = RelativePath(gConRef(iRelativeColumn, g))
                'Column 1
                arr(F_EXTE, j) = sExt
                'Column 2
                arr(F_SIZE, j) = ""
                'Column 3
                arr(F_TIME, j) = ""
                'Column 4
                arr(F_PNUM, j) = PartNumberFromAiFiles(gConRef(iRelativeColumn, g))
                'Column 5
                arr(F_DESI, j) = ""
                'Column 6 icoKEY
                arr(F_ICON, j) = sb.ToString
                'Column 7. Это ForeColor
                arr(F_COLR, j) = oColor.ToString
                'FileFullName
                arr(F_PATH, j) = gConRef(iRelativeColumn, g)
                'KeyFileFullName
                arr(F_PATH_OTHER, j) = RelativePath(gConRef(iControlColumn, g))

                If bDistinct Then
                    iFilesDistinct += 1
                    arrFilesDistinct(iFilesDistinct) = gConRef(iRelativeColumn, g)
                End If
            Next
        End If

        If j > -1 Then
            ' arr is trimmed to the j + 1 entries actually filled.
            ReDim Preserve arr(F_MAX, j)
        Else
            j = 0
            ' When nothing matched, one empty column is kept so that lvItems gets a single
            ' placeholder item.
            ReDim arr(F_MAX, 0)
        End If

        ReDim lvItems(j)
        iLen = 0
        If arr(F_PATH, 0) Is Nothing Then
            lvItems(0) = New ListViewItem
            ' The "not found" text is shown only when no references were counted. If references
            ' exist but all are filtered out, the placeholder stays blank.
            If iCountFiles = 0 Then
                lvItems(0).Text = sNotFoundText
            End If
        Else
            For i = 0 To j
                lvItems(i) = New ListViewItem
                ListViewItemAdd(lvItems(i), ilConsRefs, arr, i)
            Next i
            iLen = j + 1
        End If

        With lv
            With .Items
                .AddRange(lvItems)
            End With
            With .Columns(0)
                .ImageKey = sImageKey
                ' The header reads "title(n)", or "title(containers/n)" when containers are
                ' searched by file name. n is 0 for the placeholder.
                .Text = sTitle & "("
                If lv Is lvCons AndAlso chkConsWithFileName.Checked Then
                    .Text += ContainersWithRefsCount().ToString & "/"
                End If
                .Text += iLen.ToString & ")"
            End With
        End With
    End Sub

    Private Function IfOneUsed(ByVal arrFiles() As String) As String
        If Me.MyBaseLoad() Then Return ""
        Dim sFile As String
        For Each sFile In arrFiles
            ' Returns IS_USED as soon as one file is used. An empty array gives NOT_USED.
            If UsedOrUnused(sFile).Equals(IS_USED) Then Return IS_USED
        Next
        Return NOT_USED
    End Function

    ''' <summary>
    ''' If a file is reference in his container, return IS_USED, if it is container or standalone file
    ''' float, else return NOT_USED
    ''' </summary>
    ''' <param name="ffn">Full file name to compare</param>
    ''' <returns>Return String value IS_USED or NOT_USED or "" for other type of file or empty string</returns>
    Private Function UsedOrUnused(ByVal ffn As String) As String
        If Me.MyBaseLoad() Then Return ""
        Try
            If FileIsReference(ffn) Then
                Return IS_USED
            Else
                ' A file that is not a reference is NOT_USED only if it matches the part/assembly
                ' pattern. Other types get "".
                Return IIf(ffn Like "*.[iI][aApP][mMtT]", NOT_USED, "")
            End If
        Catch ex As Exception

        End Try
        ' Reached only when the check throws, which then counts as NOT_USED.
        Return NOT_USED
    End Function

    Private Function ReferOrNotRefer(ByVal ffn As String) As String
        If Me.MyBaseLoad() Then Return ""
        ' Only files matching the idw/ipt/iam-type pattern get a references mark. Others get "".
        If Not ffn Like "*.[iI][dDpPaA][wWtTmM]" Then Return ""

        Try
            Return IIf(FileIsContainer(ffn), REFS_EXISTS, REFS_NOT_FOUND)
        Catch ex As Exception

        End Try
        Return REFS_NOT_FOUND
    End Function

    Public Function FileIsContainer(ByVal ffn As String) As Boolean
        ' BinarySearch gives a correct answer only if mArrAiCons is sorted with this same
        ' case-insensitive comparer.
        Return Array.BinarySearch(mArrAiCons, ffn, Collections.CaseInsensitiveComparer.Default) > -1
    End Function

    Public Function FileIsReference(ByVal ffn As String) As Boolean
        ' mArrAiRefs must be sorted with this same case-insensitive comparer for BinarySearch to
        ' be reliable.
        Return Array.BinarySearch(mArrAiRefs, ffn, Collections.CaseInsensitiveComparer.Default) > -1
    End Function

    ''' <summary>
    ''' Заполнение одного Item-а listView
    ''' </summary>
    ''' <param name="lvItem">Item ListView</param>
    ''' <param name="ilIcons">ImageList, в который добавляется иконка файла</param>
    ''' <param name="arrF">Массив файлов, из которого берутся значения для Item-а</param>
    ''' <param name="i">Индекс Item-а</param>
    Private Sub ListViewItemAdd(ByRef lvItem As ListViewItem, ByVal ilIcons As ImageList, ByRef arrF(,) As String, ByVal i As Integer)
        Dim sNewIcon As String = arrF(F_ICON, i)
        With lvItem
            ' Files-panel entries always have a size or date (the ".." entry has FOLDER in row 2).
            ' Container/reference entries have both empty, which selects the other layout.
            If arrF(F_SIZE, i).Length > 0 Or arrF(F_TIME, i).Length > 0 Then  'Item of a files panel
                .SubItems.AddRange(mColPanel)
                .SubItems(SUB_TYPE).Text = arrF(F_EXTE, i)
                .SubItems(SUB_USED).Text = arrF(F_USED, i)
                .SubItems(SUB_REFS).Text = arrF(F_REFS, i)
                .SubItems(SUB_DESI).Text = arrF(F_DESI, i)
            Else                                  'Item of the containers or references list
                .SubItems.AddRange(mColConsRefs)
                If arrF(F_COLR, i).Equals(COLOR_GRAY_TEXT, StringComparison.CurrentCultureIgnoreCase) Then
                    .ForeColor = Drawing.Color.FromKnownColor(System.Drawing.KnownColor.GrayText)
                Else
                    .ForeColor = IIf(sNewIcon.IndexOf("miss") < 0, Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText), Drawing.Color.Red)
                End If
                .SubItems(SUB_PATH_OTHER).Text = arrF(F_PATH_OTHER, i)
            End If
            .SubItems(SUB_NAME).Text = arrF(F_NAME, i)
            .SubItems(SUB_TYPE).Tag = arrF(F_EXTE, i)
            .SubItems(SUB_SIZE).Text = arrF(F_SIZE, i)
            .SubItems(SUB_DATE).Text = arrF(F_TIME, i)
            .SubItems(SUB_PNUM).Text = PartNumberForListView(arrF(F_PATH, i), arrF(F_EXTE, i), arrF(F_PNUM, i))
            ' Items are keyed by full path, so Items.Find(ffn) in
            ' EqualItemsUpdate/EqualItemsDelete locates them.
            .Name = arrF(F_PATH, i)      ' This is full path to file. We use .Find(s) instead .Items.Items("key")
            .ToolTipText = arrF(F_PATH, i)
            AddIcon(arrF(F_PATH, i), ilIcons)
            ' Falls back to ICON_NO_EXT when the image list has no image for the key.
            If ilIcons.Images.ContainsKey(sNewIcon) Then
                .ImageKey = sNewIcon
            Else
                .ImageKey = ICON_NO_EXT
            End If
        End With
    End Sub

    Private Function ListViewItemForeColor(ByVal sPath As String, ByVal sType As String, ByVal sPnum As String) As Drawing.Color
        Return IIf(FileNameEqualPartNumber(sPath, sType, sPnum), Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText), Drawing.Color.Blue)
    End Function

End Class
