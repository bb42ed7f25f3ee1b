' Builds and reuses a text cache of the references of Autodesk Inventor files, and provides file
' and folder helpers around it. FindReferences walks the project file list. For each unchanged
' file it copies the part number, designer and references from the cache that
' FileReadProjectsPathTXT reads, and it opens the other files through Inventor Apprentice. Both
' paths fill the shared table gConRef and the line buffer gArrFilesListNew, and the buffer is then
' written back as the next cache. GetPartNumberFromFilesList, GetDesignerFromFilesList and
' ProjLibraryPaths read those two shared arrays, so they return results only after FindReferences
' has run. The deletion routines take candidates from the list files under W_DATA or from a disk
' scan, count matches against a Like mask, ask once, then delete item by item with prompts and log
' entries.
Option Explicit On

Module modWorkWithFiles


#Region "Объявления констант"
  ''' <summary>
  ''' ZERO is used both as the number zero and as the first-dimension index passed to
  ''' GetUpperBound(ZERO).
  ''' </summary>
  Public Const ZERO As Integer = 0
  Public Const REF_CONT_PATH As Integer = 0
  Public Const REF_PATH As Integer = 1
  Public Const REF_SUPP As Integer = 2
  Public Const REF_MISS As Integer = 3
  ''' <summary>
  ''' REF_MAX equals the last row index of gConRef and is the first bound in every ReDim of it, so
  ''' adding a row means adding an index constant and raising REF_MAX with it.
  ''' </summary>
  Public Const REF_MAX As Integer = 3

  Private Const FILE_R As String = "Файл"
  Private Const FOLD_R As String = "Папка"

  Private Const FOLD_LOG_FILES As String = "LogFiles"
  Private Const OPENED_FILES As String = "_OpenedFiles"

  ''' <summary>
  ''' Suffixes of the per-type list files. TeldenexFilesList compares its argument against these
  ''' exact strings, leading space included, so a caller must pass the constant itself: S1_IAM
  ''' selects BFLS &amp; " IAM" &amp; ".txt".
  ''' </summary>
  Private Const S1_IPJ_BAK As String = " IPJ.BAK"
  Private Const S1_IAM As String = " IAM"
  Private Const S1_IPT As String = " IPT"
  Private Const S1_IDW As String = " IDW"
  Private Const EXT_TXT As String = ".txt"

  ''' <summary>
  ''' When this folder exists, the cache, the list files and the LogFiles folder live under it;
  ''' otherwise each reader and writer below falls back to gsAppPath.
  ''' </summary>
  Public Const W_DATA As String = "W:\DATA"
  Private Const BDLS As String = "TeldenexDirsList"
  Private Const BFLS As String = "TeldenexFilesList"

  ''' <summary>
  ''' Full-path forms of the list files; the readers below build the same paths from W_DATA and the
  ''' *_TXT names with PathCombine.
  ''' </summary>
  Private Const W_DATA_BDLS As String = W_DATA & "\" & BDLS & EXT_TXT
  Private Const W_DATA_BFLS As String = W_DATA & "\" & BFLS & EXT_TXT
  Private Const W_DATA_BFLS_IAM As String = W_DATA & "\" & BFLS & S1_IAM & EXT_TXT
  Private Const W_DATA_BFLS_IPT As String = W_DATA & "\" & BFLS & S1_IPT & EXT_TXT
  Private Const W_DATA_BFLS_IDW As String = W_DATA & "\" & BFLS & S1_IDW & EXT_TXT
  Private Const W_DATA_BFLS_IPJ_BAK As String = W_DATA & "\" & BFLS & S1_IPJ_BAK & EXT_TXT

  Private Const BDLS_TXT As String = BDLS & EXT_TXT
  Private Const BFLS_TXT As String = BFLS & EXT_TXT
  Private Const BFLS_IPJ_BAK_TXT As String = BFLS & S1_IPJ_BAK & EXT_TXT
  Private Const BFLS_IAM_TXT As String = BFLS & S1_IAM & EXT_TXT
  Private Const BFLS_IPT_TXT As String = BFLS & S1_IPT & EXT_TXT
  Private Const BFLS_IDW_TXT As String = BFLS & S1_IDW & EXT_TXT

  Private Const S1_PPP As String = " ..."
  Private Const LOAD_S1 As String = "Загрузка "

  Public Const LOAD_DIRS_LIST As String = LOAD_S1 & "списка папок ..."
  Public Const LOAD_FILES_LIST As String = LOAD_S1 & "списка файлов ..."
  Public Const SEARCH_FILES_AI As String = "Поиск файлов Autodesk Inventor ..."
  Public Const FOUND_FILES_AI As String = "Найдено файлов Autodesk Inventor — "
  Public Const SEARCH_CONTAINERS As String = "Поиск контейнеров ... "
  Public Const SEARCH_REFERENCES As String = "Поиск ссылок ... "
  Public Const PROJECTS_PATH As String = "Папка проектов    "
  Public Const USER_NAME As String = "Пользователь      "
  Public Const FOUND_FILES As String = "Найдено файлов    "
  Public Const BEGINIG_SEARCH As String = "Начало поиска     "
  Public Const ENDING_SEARCH As String = "Окончание поиска  "
  Public Const SEARCH_TIME As String = "Время поиска      "

  Public Const SEARCH_TIME_PPP As String = "Время поиска ... "

  Public Const CAN_NOT_DELETE_FILE As String = "Невозможно удалить файл"
  Public Const CAN_NOT_DELETE_FOLD As String = "Невозможно удалить папку"

  Private Const UNIT_SEC As String = "с"
  Private Const UNIT_MIN As String = "мин"
  Private Const UNIT_HOUR As String = "ч"
  Private Const LESS_THEN As String = "менее"

  Public Const REF_IS_NOT_REPLACE As String = "Ссылка не может быть заменена"
  Public Const SUPP As String = "supp"
  Public Const MISS As String = "miss"
  Public Const BASE As String = "base"
  Public Const FORMAT_0_0 As String = "0.0"

  ''' <summary>
  ''' Character positions in a cached reference line, which FindReferences writes as a space, then
  ''' SYM_SUPPRESSED or a space, then the path: in " —C:\P\a.ipt" the mark sits at index 1 and the
  ''' path starts at index 2.
  ''' </summary>
  Private Const POS_SUPPRESSED As Integer = 1
  Private Const POS_REFER_FFN As Integer = 2
  Private Const SYM_SUPPRESSED As String = "—" ' &H2014

  ''' <summary>
  ''' Marks a file line in the cache. Only DateSizePath lines contain it, so meeting it ends the
  ''' block of PN, DE and reference lines that belongs to the previous file.
  ''' </summary>
  Public Const S1_AST_S1 As String = " * "
  ''' <summary>
  ''' Prefixes found at index 0 of the part-number and designer lines in the cache; readers strip
  ''' them with Substring of the prefix length.
  ''' </summary>
  Public Const S2_PNUM_S1 As String = "  PN "
  Public Const S2_DESI_S1 As String = "  DE "
  Public Const S1_PROC_S1 As String = " % "

  Public Const COLON As String = ":"

  Private Const POINT As String = "."
  Private Const ASTER As String = "*"
  ''' <summary>
  ''' Written as the part number of a file that Apprentice could not open, and returned by
  ''' GetFileLen on failure; a cached part number equal to it puts the file on the no-access list.
  ''' </summary>
  Private Const QQQQQQ As String = "??????"
  ''' <summary>
  ''' Returned by FileGetLastWriteTime when the date cannot be read, so DateSizePath still yields a
  ''' full line ending in " * " and the path.
  ''' </summary>
  Private Const DATE_TIME_QUESTIONS As String = "??.??.???? ??:??:??"

  Public Const OBJ_OLDVER As String = "OldVersions"
  Public Const OBJ_NEWVER As String = ".newVer."
  Public Const OBJ_LOCKFILE As String = "lockfile.lck"

  Public Const SEARCH_MODELS_OLDVER_PPP As String = "Поиск резервных копий моделей ..."
  Public Const SEARCH_PROJECTS_OLDVER_PPP As String = "Поиск резервных копий файлов проектов ..."
  Public Const SEARCH_OLDVER_DIRS_PPP As String = "Поиск пустых папок OldVersions ..."
  Public Const SEARCH_NEWVER_PPP As String = "Поиск файлов .newVer. ..."
  Public Const SEARCH_LOCKFILE_PPP As String = "Поиск файлов lockfile.lck ..."

  Public Const FOUND_OLDVER_MODELS As String = "Найдено резервных копий моделей — "
  Public Const FOUND_OLDVER_IPJ As String = "Найдено резервных копий файлов проектов — "
  Public Const FOUND_OLDVER_DIRS As String = "Найдено пустых папок OldVersions — "

  Public Const NOT_FOUND_OLDVER_MODELS As String = "Резервные копии моделей не найдены"
  Public Const NOT_FOUND_OLDVER_IPJ As String = "Резервные копии файлов проектов не найдены"
  Public Const NOT_FOUND_OLDVER_DIRS As String = "Пустые папки OldVersions не найдены"

  Public Const NOT_FOUND_NEWVER As String = "Файлы .newVer. не найдены"
  Public Const NOT_FOUND_LOCKFILE As String = "Файлы lockfile.lck не найднены"

  Public Const OLDVER_MODEL_DELETE_QUESTION As String = "Вы действительно хотите удалить" & vbCrLf & "все резервные копии моделей?"
  Public Const OLDVER_IPJ_DELETE_QUESTION As String = "Вы действительно хотите удалить" & vbCrLf & "все резервные копии файлов проектов?"
  Public Const OLDVER_DIRS_DELETE_QUESTION As String = "Вы действительно хотите удалить" & vbCrLf & "все пустые папки OldVersions?"

  Public Const DELETED_OLDVER_MODELS As String = "Удалено резервных копий моделей — "
  Public Const DELETED_OLDVER_IPJ As String = "Удалено резервных копий файлов проектов — "
  Public Const DELETED_OLDVER_DIRS As String = "Удалено пустых папок OldVersions — "

  Public Const DELETED_NEWVER As String = "Удалено файлов .newVer. — "
  Public Const DELETED_LOCKFILE As String = "Удалено файлов lockfile.lck — "

  Public Const DELETE_FOLDS_3P As String = "Удаление папок ..."
  Public Const DELETE_FILES_3P As String = "Удаление файлов ..."

  Private Const NOT_FOUNDED_CONTINUE_1 As String = "не найден." & vbCrLf & vbCrLf & "Продолжить?"
  Private Const NOT_DELETED_CONTINUE_1 As String = "не удален." & vbCrLf & vbCrLf & "Продолжить?"
  Private Const NOT_FOUNDED_CONTINUE_2 As String = "не найдена." & vbCrLf & vbCrLf & "Продолжить?"
  Private Const NOT_DELETED_CONTINUE_2 As String = "не удалена." & vbCrLf & vbCrLf & "Продолжить?"

  Public Const TYPE_IAM As String = "iam"
  Public Const TYPE_IPT As String = "ipt"
  Public Const TYPE_IDW As String = "idw"
  Public Const TYPE_OLE As String = "ole"

  ''' <summary>
  ''' Like patterns: each bracket matches one character in either case, so the extension test does
  ''' not depend on the Option Compare setting.
  ''' </summary>
  Public Const MASK_EXT_IPT As String = "[iI][pP][tT]"
  Public Const MASK_EXT_IAM As String = "[iI][aA][mM]"
  Public Const MASK_EXT_IDW As String = "[iI][dD][wW]"

  Public Const MASK_IPT As String = ASTER & POINT & MASK_EXT_IPT
  Public Const MASK_IAM As String = ASTER & POINT & MASK_EXT_IAM
  Public Const MASK_IDW As String = ASTER & POINT & MASK_EXT_IDW

  ''' <summary>
  ''' Each bracket is matched on its own, so this accepts idw, ipt and iam, and also any other mix
  ''' of those letters.
  ''' </summary>
  Public Const MASK_AI_EXT As String = ".[iI][dDpPaA][wWtTmM]"
  ''' <summary>
  ''' Like mask for backup copies, where # is one digit and ? one character:
  ''' "C:\P\OldVersions\part.0012.ipt" matches, "C:\P\OldVersions\part.ipt" does not.
  ''' </summary>
  Public Const MASK_PATH_OLDVER_AI As String = "*\OldVersions\*?.####.[iI][dDpPaA][wWtTmM]"
  Public Const MASK_PATH_OLDVER_IPJ As String = "*\OldVersions\*?.[iI][pP][jJ].[bB][aA][kK]"
  Public Const MASK_PATH_OLDVER_DIR As String = "*\OldVersions*"
  Public Const MASK_PATH_NEWVER_AI As String = "*\*?.newVer.i??"
  Public Const MASK_PATH_LOCKFILE As String = "*\lockfile.lck"

  ''' <summary>
  ''' PATTERN_ values are search patterns for Directory.GetFiles and GetDirectories, where ? is any
  ''' single character; the MASK_PATH_ values then re-check full paths with Like.
  ''' </summary>
  Public Const PATTERN_OLDVER As String = "OldVersions"
  Public Const PATTERN_OLDVER_AI As String = "*.????.i??"
  Public Const PATTERN_OLDVER_IPJ As String = "*.ipj.bak"
  Public Const PATTERN_NEWVER_AI As String = "*.newVer.i??"
  Public Const PATTERN_LOCKFILE As String = "lockfile.lck"

  Public Const MASK_FILE_AI As String = "*" & MASK_AI_EXT
  Public Const MASK_IAM_IPT As String = "*.[iI][aApP][mMtT]"
  Public Const MASK_IPT_IAM_IDW As String = "*.[iI][pPaAdD][tTmMwW]"
  Public Const MASK_ALL_FILES As String = "*.*"
  ''' <summary>
  ''' True for a name that contains any of / \ : * ? " &lt; &gt; | anywhere; the doubled quote
  ''' inside the brackets stands for one quote character.
  ''' </summary>
  Public Const MASK_NO_PATH As String = "*[/\:*?""<>|]*"
  Public Const MASK_FIRST_SPACE As String = " *"
  Public Const MASK_LAST_SPACE As String = "* "
  Public Const MASK_LAST_POINT As String = "*."
  Public Const MASK_FILES_IQQ As String = "*.i??"
  Public Const MASK_NEWVER_TOUPPER As String = "*.NEWVER.I??"
  Public Const MASK_OLDVER_TOUPPER As String = "*\OLDVERSIONS\*"

  Private Const TYPE_LOG As String = "log"
  Private Const EXT_LOG As String = "." & TYPE_LOG
  Private Const MASK_LOG As String = "*.log"

  Public Const IGNORE_CASE As StringComparison = StringComparison.CurrentCultureIgnoreCase
#End Region ' Объявления констант

#Region "Объявления переменных"
  Public gbRequestToDelete As Boolean = True ' С подтверждением запросом на удаление. [1...]
  Public gbSendToRecycleBin As Boolean = False ' Файл удаляется в корзину. [CTRL+Y].

  ''' <summary>
  ''' Starts with a single column. FindReferences widens it to 1500001 columns, fills columns 0 to
  ''' iCon and trims it back, and ProjLibraryPaths scans every column up to the upper bound.
  ''' </summary>
  Public gConRef(REF_MAX, ZERO) As String
  ''' <summary>
  ''' Line buffer for the next cache file. FilesListNewNextIndex doubles it when full,
  ''' FindReferences trims it to the last written index before saving, and the getters search it
  ''' afterwards.
  ''' </summary>
  Public gArrFilesListNew(2000000) As String
  ''' <summary>
  ''' Every list, cache and log file in this module is read and written with this single encoding,
  ''' so readers and writers agree on the bytes.
  ''' </summary>
  Public goTextEncodDef As System.Text.Encoding = System.Text.Encoding.Default
#End Region ' Объявления переменных

#Region "Объявления функций и процедур"
  ''' <summary>
  ''' Seconds since midnight: 13:05:07 gives 13*3600 + 5*60 + 7 = 47107. SearchTime subtracts two
  ''' such values.
  ''' </summary>
  Private Function SecondsNow() As Integer
    Dim now As Date = Date.Now

    Return (now.Hour * 3600) + (now.Minute * 60) + now.Second
  End Function

  ''' <summary>
  ''' A single pass over arrAiFiles. For each file, its block is either copied from the previous
  ''' cache or rebuilt through Apprentice, and both ways append gConRef columns, gArrFilesListNew
  ''' lines and entries in arrCons, arrAiPnumb and arrRefs. arrAiFiles must be sorted
  ''' case-insensitively because FileAIMissing binary-searches it. The three output arrays are
  ''' reallocated here, so whatever they held on entry is discarded.
  ''' </summary>
  Public Sub FindReferences(ByRef arrAiFiles() As String, _
                            ByRef arrAiPnumb() As String, _
                            ByRef arrCons() As String, _
                            ByRef arrRefs() As String, _
                            ByVal oUsingItem As ListViewItem, _
                            ByVal oUsingItemSearchTime As ListViewItem, _
                            ByVal oRefsItem As ListViewItem, _
                            ByVal oRefsItemSearchTime As ListViewItem, _
                            ByVal sNoAccessFiles As Text.StringBuilder)
    ' Поиск зависимостей. Заполняется массив gConRef():
    ' 0 — контейнер, индекс REF_CONT_PATH.
    ' 1 — ссылка, индекс REF_PATH.
    ' 2 — признак подавления ссылки, индекс REF_SUPP.
    ' 3 — признак отсутствия файла ссылки, индекс REF_MISS.
    ' arrAiFiles — массив файлов проекта.
    ' arrAiPnumb — массив артикулов файлов проекта.
    ' arrCons — массив контейнеров, в которых есть зависимости.
    ' arrRefs — массив файлов, на которые есть ссылки из контейнеров.

    Dim sPctLength As String
    Dim iCon As Integer = -1
    Dim iProcShown As Integer = 0
    Dim iProc As Integer = 0
    Dim iConsCount As Integer = -1
    Dim iRefsCount As Integer = -1
    Dim bSuppressedNew As Boolean = False
    Dim sbPartNmbr As New System.Text.StringBuilder ' Артикул.
    Dim sbDesign As New System.Text.StringBuilder ' Конструктор.

    ' Начальная строка процента выполнения.
    sPctLength = Format(FORMAT_0_0) & S1_PROC_S1

    iProc = 0
    iProcShown = 0

    ' Reserves room for 1500001 links at once; the table is trimmed to iCon + 1 columns after the
    ' loop.
    ReDim Preserve gConRef(REF_MAX, 1500000)

    Dim iTimeStart As Integer = SecondsNow()

    oUsingItem.Text = LOAD_S1 & ProjectsPathTXT()
    oRefsItem.Text = LOAD_S1 & ProjectsPathTXT()

    ' Returning here leaves the cache file and the output arrays untouched.
    If AppExit() Then Exit Sub

    ' Nothing when the cache file is missing or unreadable; then no file can take the cached
    ' branch and every file is opened through Apprentice.
    Dim arrProjectsPathTXT() As String = FileReadProjectsPathTXT() ' "W:\DATA\W_%DATA%.txt"

    Dim iFilesListNewIndex As Integer = 2

    gArrFilesListNew(0) = "Fenbeza Коммандер " & gsAppVer
    gArrFilesListNew(1) = USER_NAME
    gArrFilesListNew(2) = PROJECTS_PATH & gsProjectsPath
    gArrFilesListNew(3) = FOUND_FILES
    gArrFilesListNew(4) = BEGINIG_SEARCH & DateTime.Now.ToString
    gArrFilesListNew(5) = ENDING_SEARCH
    gArrFilesListNew(6) = SEARCH_TIME

    ' FilesListNewNextIndex increments before it returns, so the first file line lands at index 8
    ' and index 7 stays unassigned.
    iFilesListNewIndex = 7

    ' The first caption uses sPctLength, which is Format applied to the text "0.0" alone, giving
    ' "0.0 % ".
    oUsingItem.Text = SEARCH_CONTAINERS & sPctLength
    oRefsItem.Text = SEARCH_REFERENCES & sPctLength

    frmMain.Text = sPctLength & gsAppTitle

    ' iLast is -1 for an empty arrAiFiles: the loop then does not run, and the output arrays are
    ' reallocated with upper bound -1, that is zero length.
    Dim iLast As Integer = arrAiFiles.GetUpperBound(0)

    ReDim arrCons(iLast)
    ReDim arrAiPnumb(iLast)
    ReDim arrRefs(iLast)

    ' Clears the caller's builder. Each file without access is then added as a line break from
    ' AppendLine followed by its relative path.
    sNoAccessFiles.Length = 0

    ' The opened-files log starts over for each search; FoundFilesAppend adds to it only while
    ' gbWriteOpenFileNames is set.
    Dim sOpenedFiles As String = FullPathOpenedFilesLog()
    If FileExists(sOpenedFiles) Then FileDelete(sOpenedFiles)

    Try
      For i As Integer = 0 To iLast
        iFilesListNewIndex = FilesListNewNextIndex(iFilesListNewIndex)
        ' The "date size * path" line is both written to the new cache and used as the lookup key
        ' in the old one, so any change of the file's date or size forces it to be reopened.
        gArrFilesListNew(iFilesListNewIndex) = DateSizePath(arrAiFiles(i))

        ' Устанавливаем процент выполнения.
        iProc = CInt((i + 1) * 1000 / (iLast + 1))

        ' The captions are refreshed only when the value has grown since the last shown value, so
        ' the form is not repainted on every file.
        If iProc > iProcShown Then

          ' iProc is in tenths of a percent: with 3 files, i = 0 gives CInt(1000 / 3) = 333, shown
          ' as "33.3 % ".
          Dim psProc As String = Format(iProc / 10, FORMAT_0_0) & S1_PROC_S1
          oUsingItem.Text = SEARCH_CONTAINERS & psProc
          oRefsItem.Text = SEARCH_REFERENCES & psProc
          ' Elapsed time is recomputed only on these refreshes, which happen at most 1000 times
          ' per search.
          Dim ppp As String = SearchTime(iTimeStart)
          oUsingItemSearchTime.Text = SEARCH_TIME_PPP & ppp
          oRefsItemSearchTime.Text = SEARCH_TIME_PPP & ppp
          frmMain.Text = psProc & gsAppTitle
          iProcShown = iProc
        End If

        ' Returning here skips the trimming and FileWriteProjectsPathTXT, so no new cache is
        ' written and gConRef keeps its enlarged size.
        If AppExit() Then Exit Sub

        ' Both builders are reset for each file, so a cached block without PN or DE lines cannot
        ' carry over the previous file's values.
        sbPartNmbr.Remove(ZERO, sbPartNmbr.Length)
        sbDesign.Remove(ZERO, sbDesign.Length)

        If arrProjectsPathTXT IsNot Nothing Then

          ' В массиве arrProjectsPathTXT находим строку файла "дата размер * C:\...\name.ixx",
          ' совпадающую с текущим файлом, ссылки которого уже записаны в "W:\DATA\W_%DATA%.txt".
          Dim nLast As Integer = arrProjectsPathTXT.GetUpperBound(0)
          ' Whole-line, case-sensitive match. Because the key holds the date text produced with
          ' the current culture, a culture change also makes every file miss and be reopened.
          Dim n As Integer = Array.IndexOf(arrProjectsPathTXT, gArrFilesListNew(iFilesListNewIndex))

          ' Найдена строка файла, то есть файл не изменился,
          ' и его ссылки известны и хранятся в «W:\DATA\W_%DATA%.txt».
          If n > -1 Then

            ' The block scan below treats a line as the next file only when " * " appears past
            ' index 0; a DateSizePath line always has the date before the marker, while PN, DE and
            ' reference lines start with spaces.
            Dim bRefFound As Boolean = False

            ' Смотрим вниз в "W:\DATA\W_%DATA%.txt", какие ссылки у файла.
            ' Идем не до конца документа, а до слова " * ", которое есть на каждой строке файла.
            For m As Integer = (n + 1) To arrProjectsPathTXT.GetUpperBound(0)

              ' Если оказались на строке следующего файла, то
              ' надо выйти из цикла.
              If arrProjectsPathTXT(m).IndexOf(S1_AST_S1) > 0 _
              Then Exit For

              ' The PN and DE lines only update the builders; they are still copied to the new
              ' cache at the end of the loop body.
              If arrProjectsPathTXT(m).IndexOf(S2_PNUM_S1) = ZERO Then

                sbPartNmbr.Remove(ZERO, sbPartNmbr.Length)
                sbPartNmbr.Append(arrProjectsPathTXT(m).Substring(S2_PNUM_S1.Length))

              ElseIf arrProjectsPathTXT(m).IndexOf(S2_DESI_S1) = ZERO Then

                sbDesign.Remove(ZERO, sbDesign.Length)
                sbDesign.Append(arrProjectsPathTXT(m).Substring(S2_DESI_S1.Length))

              Else

                ' Any other line in the block is a reference line, and each one becomes one
                ' gConRef column with the current file as its container.
                iCon += 1
                gConRef(REF_CONT_PATH, iCon) = arrAiFiles(i)

                ' Подавлена ли ссылка в Autodesk Inventor?
                bSuppressedNew = arrProjectsPathTXT(m).IndexOf(SYM_SUPPRESSED).Equals(POS_SUPPRESSED)
                Dim bAiFileMissing As Boolean = False
                ' The suppression test uses the first "—" in the line, so a path that contains "—"
                ' is still read correctly: an unsuppressed line has a space at index 1, and its
                ' first "—" lies further on, giving False.
                Dim ffn As String = arrProjectsPathTXT(m).Substring(POS_REFER_FFN) ' Ссылка.

                ' Part and assembly references are checked against the project list by binary
                ' search rather than on disk; a reference with any other extension is checked with
                ' FileExists.
                If ffn Like MASK_IAM_IPT Then

                  ' Является ли ссылка файлом Autodesk Inventor?
                  ' И файл отсутствует?
                  bAiFileMissing = FileAIMissing(arrAiFiles, ffn)

                Else

                  ' Является ссылка файлом любого другого формата и он отсутствует?
                  bAiFileMissing = Not FileExists(ffn)

                End If

                ' Сохраняем ссылку, признак подавления и признак отсутствия.
                gConRef(REF_PATH, iCon) = ffn
                ' IIf returns Object, and the result is converted to String on assignment; the
                ' columns hold "supp" or "miss", or an empty string.
                gConRef(REF_SUPP, iCon) = IIf(bSuppressedNew, SUPP, "")
                gConRef(REF_MISS, iCon) = IIf(bAiFileMissing, MISS, "")

                If Not bRefFound Then
                  bRefFound = True
                End If

                ' Добавляем ссылку в массив arrRefs.
                RefToArray(arrRefs, gConRef(REF_PATH, iCon), iRefsCount)

              End If
              ' Получаем следующий индекс для gArrFilesListNew().
              iFilesListNewIndex = FilesListNewNextIndex(iFilesListNewIndex)

              ' Every line of the block, PN and DE included, is copied unchanged to the new cache,
              ' so the block survives to the next search.
              gArrFilesListNew(iFilesListNewIndex) = arrProjectsPathTXT(m)

            Next m

            ' Артикул файла; "??????" — файл был без доступа.
            arrAiPnumb(i) = sbPartNmbr.ToString
            ' A cached "??????" means the file could not be opened when its block was created; the
            ' file is reported again on each search until its date or size changes.
            If arrAiPnumb(i).Equals(QQQQQQ) _
            Then sNoAccessFiles.AppendLine _
            .Append(RelativePath(arrAiFiles(i)))

            ' Добавляем контейнер в массив arrCons.
            If bRefFound Then
              ' A cached file counts as a container only if its block held at least one reference
              ' line; the Apprentice branch below uses a different test.
              iConsCount = iConsCount + 1
              arrCons(iConsCount) = arrAiFiles(i)
            End If

            ' Skips the Apprentice branch. A file whose line is not in the old cache, or any file
            ' when there is no cache, falls through to it.
            Continue For

          End If

        End If

        ' The relative path is shown only while the document is open; it is cleared after closing.
        MainStatus(RelativePath(arrAiFiles(i)))

        If gbWriteOpenFileNames _
        Then FoundFilesAppend(sOpenedFiles, RelativePath(arrAiFiles(i)))

        ' Открываем файл Autodesk Inventor (cdd).
        Dim oApprenticeServerDocument As Inventor.ApprenticeServerDocument = ApprenticeDocOpen(arrAiFiles(i))

        ' Проверяем, удалось ли открыть cdd.
        If oApprenticeServerDocument Is Nothing Then

          ' Получаем следующий индекс для gArrFilesListNew().
          iFilesListNewIndex = FilesListNewNextIndex(iFilesListNewIndex)

          ' Only a PN line with "??????" is written, with no DE line; the next search reads this
          ' block back through the cached branch and lists the file as without access again.
          gArrFilesListNew(iFilesListNewIndex) = S2_PNUM_S1 & QQQQQQ

          sNoAccessFiles.AppendLine _
          .Append(RelativePath(arrAiFiles(i)))

          MainStatus("")

          ' Ничего не добавляется в массив arrAiPnumb( ).
        Else

          ' Jumping to CloseDocument still closes the document before the method returns.
          If AppExit() Then GoTo CloseDocument

          ' По открытому документу Autodesk Inventor (cdd) получаем нужные свойства.
          sbPartNmbr.Remove(ZERO, sbPartNmbr.Length)
          ' The value at index 2 of property set 3 becomes the part number, kept in arrAiPnumb(i)
          ' and written as the PN line.
          sbPartNmbr.Append(oApprenticeServerDocument.PropertySets(3)(2).Value.ToString)
          arrAiPnumb(i) = sbPartNmbr.ToString

          iFilesListNewIndex = FilesListNewNextIndex(iFilesListNewIndex)
          gArrFilesListNew(iFilesListNewIndex) = S2_PNUM_S1 & sbPartNmbr.ToString

          sbDesign.Remove(ZERO, sbDesign.Length)
          ' The value at index 24 of the same set is written as the DE line, which
          ' GetDesignerFromFilesList reads back.
          sbDesign.Append(oApprenticeServerDocument.PropertySets(3)(24).Value.ToString)

          iFilesListNewIndex = FilesListNewNextIndex(iFilesListNewIndex)
          gArrFilesListNew(iFilesListNewIndex) = S2_DESI_S1 & sbDesign.ToString

          ' A file without references still gets its PN and DE lines but is not added to arrCons.
          If oApprenticeServerDocument.ReferencedFileDescriptors.Count > 0 _
          Or oApprenticeServerDocument.ReferencedOLEFileDescriptors.Count > 0 Then

            ' Находим ссылки на файлы Autodesk Inventor.
            If oApprenticeServerDocument.ReferencedFileDescriptors.Count > 0 Then

              For Each oReferenced As Inventor.ReferencedFileDescriptor In oApprenticeServerDocument.ReferencedFileDescriptors

                ' A descriptor without a DocumentDescriptor is skipped entirely: it gets no
                ' gConRef column, no cache line and no arrRefs entry.
                If oReferenced.DocumentDescriptor IsNot Nothing Then

                  ' Подавлена ли ссылка.
                  bSuppressedNew = oReferenced.DocumentDescriptor.ReferenceSuppressed

                  Dim sRefFFN As String = oReferenced.FullFileName
                  ' В массиве arrAiFiles(i) находим ссылку sRefFFN.
                  Dim bAiFileMissing As Boolean = FileAIMissing(arrAiFiles, sRefFFN)

                  If AppExit() Then GoTo CloseDocument

                  ' Добавляем в массив gConRef() значения.
                  iCon += 1
                  gConRef(REF_PATH, iCon) = sRefFFN
                  gConRef(REF_CONT_PATH, iCon) = arrAiFiles(i)
                  gConRef(REF_SUPP, iCon) = IIf(bSuppressedNew, SUPP, "")
                  gConRef(REF_MISS, iCon) = IIf(bAiFileMissing, MISS, "")

                  ' Добавляем в массив gArrFilesListNew() значения.
                  iFilesListNewIndex = FilesListNewNextIndex(iFilesListNewIndex)

                  ' Cache line format: a space, then "—" if suppressed or a space, then the path,
                  ' e.g. "  C:\P\a.ipt" or " —C:\P\b.ipt"; the cached branch reads it back at
                  ' POS_SUPPRESSED and POS_REFER_FFN.
                  gArrFilesListNew(iFilesListNewIndex) = " " & IIf(bSuppressedNew, SYM_SUPPRESSED, " ") & sRefFFN

                  ' Добавляем ссылку в массив arrRefs (все ссылки).
                  RefToArray(arrRefs, gConRef(REF_PATH, iCon), iRefsCount)

                End If

              Next

            End If

            ' Находим ссылки на OLE-обьекты.
            If oApprenticeServerDocument.ReferencedOLEFileDescriptors.Count > 0 Then

              ' OLE references are never marked suppressed, and they are checked on disk because
              ' they are not in the project list.
              For Each oReferencedOLE As Inventor.ReferencedOLEFileDescriptor In oApprenticeServerDocument.ReferencedOLEFileDescriptors

                If oReferencedOLE.FileDescriptor IsNot Nothing Then

                  ' Ссылка на OLE-обьект не подавляется.
                  bSuppressedNew = False

                  Dim sRefFFN As String = oReferencedOLE.FullFileName

                  ' Проверяем наличие файла sRefFFN.
                  Dim bAiFileMissing As Boolean = Not FileExists(sRefFFN)

                  If AppExit() Then GoTo CloseDocument

                  ' Добавляем значения в массив gConRef().
                  iCon += 1
                  gConRef(REF_PATH, iCon) = sRefFFN
                  gConRef(REF_CONT_PATH, iCon) = arrAiFiles(i)
                  gConRef(REF_SUPP, iCon) = IIf(bSuppressedNew, SUPP, "")
                  gConRef(REF_MISS, iCon) = IIf(bAiFileMissing, MISS, "")

                  ' Добавляем в массив gArrFilesListNew() ссылку.
                  iFilesListNewIndex = FilesListNewNextIndex(iFilesListNewIndex)

                  ' Same line format as above, so the cached branch re-reads OLE references too;
                  ' there their extension decides whether FileAIMissing or FileExists checks them.
                  gArrFilesListNew(iFilesListNewIndex) = " " & IIf(bSuppressedNew, SYM_SUPPRESSED, " ") & sRefFFN

                  ' Добавляем ссылку в массив arrRefs (все ссылки).
                  RefToArray(arrRefs, gConRef(REF_PATH, iCon), iRefsCount)

                End If

              Next

            End If

            ' Добавляем контейнер в массив arrCons.
            iConsCount = iConsCount + 1
            ' Here a file counts as a container as soon as either descriptor collection is
            ' non-empty, even when every descriptor in it was skipped.
            arrCons(iConsCount) = arrAiFiles(i)

          End If

' Reached both at the end of normal processing and by GoTo on cancel; in both cases the document
' is closed before any exit.
CloseDocument:
          ' Закрываем документ cdd.
          oApprenticeServerDocument.Close()
          oApprenticeServerDocument = Nothing

          MainStatus("")
          If AppExit() Then Exit Sub

        End If

      Next i

      ' Изменяем длину массива arrCons().
      If iConsCount > -1 Then
        ' Trimmed to the containers found, then sorted case-insensitively so that callers can
        ' BinarySearch it, as ConToArray requires.
        ReDim Preserve arrCons(iConsCount)
        Array.Sort(arrCons, StringComparer.CurrentCultureIgnoreCase)
      End If

      ' Изменяем длину массива arrRefs().
      If iRefsCount > -1 Then
        ' RefToArray grows arrRefs by doubling, so trimming to iRefsCount removes the unused
        ' Nothing tail before the sort.
        ReDim Preserve arrRefs(iRefsCount)
        Array.Sort(arrRefs, StringComparer.CurrentCultureIgnoreCase)
      End If

      gArrFilesListNew(3) = FOUND_FILES & (iLast + 1).ToString
      frmMain.Text = gsAppTitle

      Try

        ' Shrinks gConRef to the iCon + 1 links found, so later scans in ProjLibraryPaths cover
        ' only filled columns.
        ReDim Preserve gConRef(REF_MAX, iCon)

      Catch ex As Exception
        MessExce("FindReferences1", ex)

      End Try

      Try

        ' Trims the buffer so that WriteAllLines writes no unused slots; the header fields are
        ' completed before the write.
        ReDim Preserve gArrFilesListNew(iFilesListNewIndex)
        gArrFilesListNew(5) = ENDING_SEARCH & DateTime.Now.ToString
        gArrFilesListNew(6) = SEARCH_TIME & SearchTime(iTimeStart)
        gArrFilesListNew(1) = USER_NAME & Environment.UserName

        ' Overwrites the cache with this search's lines; the next search reads it back as
        ' arrProjectsPathTXT.
        FileWriteProjectsPathTXT()

      Catch ex As Exception
        MessExce("FindReferences2", ex)
      End Try

    Catch ex As Exception
      MessExce("FindReferences", ex)
    End Try

  End Sub

  ''' <summary>
  ''' True when ffn is not found in arrAiFiles using a case-insensitive comparison. BinarySearch
  ''' gives a negative result for a missing item, and its answer is meaningful only when arrAiFiles
  ''' is sorted in an order consistent with that comparer.
  ''' </summary>
  Private Function FileAIMissing(ByVal arrAiFiles() As String, _
                                 ByVal ffn As String) As Boolean

   Return (Array.BinarySearch(arrAiFiles, ffn, Collections.CaseInsensitiveComparer.Default) < ZERO)

  End Function

  ''' <summary>
  ''' Collects folders outside fdnPrj that files under fdnPrj reference, either directly or through
  ''' referenced containers. It reads gConRef, so FindReferences must have filled it first, and it
  ''' returns Nothing when no such folder is found.
  ''' </summary>
  Public Function ProjLibraryPaths(ByVal fdnPrj As String) As String()
    ' В массиве gConRef(), в котором есть PrjName,
    ' ищем пути учтенной библиотеки (полные и частичные) со строками FFN "...\PrjName\...".

    Dim arrLibrPaths() As String = Nothing

    For i As Integer = ZERO To gConRef.GetUpperBound(1)

      ' Prefix test: only links whose container path starts with fdnPrj are examined, e.g. fdnPrj
      ' "C:\P\Proj" takes the container "C:\P\Proj\a.iam".
      If gConRef(REF_CONT_PATH, i).IndexOf(fdnPrj, StringComparison.CurrentCultureIgnoreCase) = ZERO Then

        MainStatus(gConRef(REF_CONT_PATH, i))

        ' The link's referenced path, not its container, is what gets classified here; it is added
        ' when fdnPrj appears nowhere in it.
        Dim ffnCont As String = gConRef(REF_PATH, i)

        ' Не ссылка проекта «fdnPrj»?
        If ffnCont.IndexOf(fdnPrj, StringComparison.CurrentCultureIgnoreCase) < ZERO _
        Then ProjLibraryPathsAdd(ffnCont, arrLibrPaths)

        ' Called for every reference, inside the project or not, so libraries reached through the
        ' project's own subassemblies are found too.
        ProjLibraryPathsSearch(ffnCont, fdnPrj, arrLibrPaths)

      End If

    Next

    MainStatus("")

    Return arrLibrPaths

  End Function

  ''' <summary>
  ''' Depth-first walk: for each gConRef column whose container equals ffnCont (ignoring case), the
  ''' referenced path is classified and then searched in turn. Each call scans the whole table.
  ''' </summary>
  Private Sub ProjLibraryPathsSearch(ByVal ffnCont As String, _
                                     ByVal fdnPrj As String, _
                                     ByRef arrLibrPaths() As String)
    ' Если ссылка сама является контейнером, то рекурсивно
    ' ищем пути учтенной библиотеки по её ссылкам.

    ' Не является контейнером?
    If frmMain.FileIsContainer(ffnCont) = False Then Exit Sub

    For i As Integer = ZERO To gConRef.GetUpperBound(1)

      If gConRef(REF_CONT_PATH, i).Equals(ffnCont, StringComparison.CurrentCultureIgnoreCase) Then

        Dim ffnRef As String = gConRef(REF_PATH, i)

        ' Не ссылка проекта «fdnPrj»?
        If ffnRef.Length > fdnPrj.Length Then

          ' Only references longer than fdnPrj reach this test; shorter or equal ones are never
          ' added here, though they are still searched below.
          If ffnRef.IndexOf(fdnPrj, StringComparison.CurrentCultureIgnoreCase) < ZERO Then

            ProjLibraryPathsAdd(ffnRef, arrLibrPaths)

          End If

        End If

        ProjLibraryPathsSearch(ffnRef, fdnPrj, arrLibrPaths)

      End If

    Next

  End Sub

  ''' <summary>
  ''' Same result as Not String.IsNullOrEmpty.
  ''' </summary>
  Public Function StringHasText(ByVal sString As String) As Boolean

    ' As System.String = «Nothing» 
    If sString Is Nothing Then Return False
    ' As String = «», без любого текста.
    If sString.Length = 0 Then Return False
    Return True

  End Function

  ''' <summary>
  ''' Keeps arrLibrPaths as a small set of folders. A new folder that starts with an existing entry
  ''' is dropped, and an entry that starts with the new folder is replaced by it. References under
  ''' gsCCPath are ignored, and arrLibrPaths is created on the first add.
  ''' </summary>
  Public Sub ProjLibraryPathsAdd(ByVal ffnRef As String, _
                                 ByRef arrLibrPaths() As String)
    ' Добавляется путь библиотеки ffnRef.

    If gsCCPath.Length > 0 Then

      If ffnRef.IndexOf(gsCCPath, StringComparison.CurrentCultureIgnoreCase) = ZERO Then Exit Sub

    End If

    ' Only the folder of the reference is stored, e.g. "C:\Lib\Std\bolt.ipt" gives "C:\Lib\Std".
    Dim sLibrPath As String = IO.Path.GetDirectoryName(ffnRef)

    If arrLibrPaths Is Nothing Then

      ReDim Preserve arrLibrPaths(ZERO)
      arrLibrPaths(ZERO) = sLibrPath

    Else

      Dim nLast As Integer = arrLibrPaths.GetUpperBound(ZERO)

      For i As Integer = ZERO To nLast

        ' Example: with "C:\Lib" stored, "C:\Lib\Std" is dropped; with "C:\Lib\Std" stored,
        ' "C:\Lib" takes its place.
        If sLibrPath.IndexOf(arrLibrPaths(i), StringComparison.CurrentCultureIgnoreCase) = ZERO Then

          ' Текущий путь sLibrPath содержится в массиве arrLibrPaths(i).

          Exit Sub

        ElseIf arrLibrPaths(i).IndexOf(sLibrPath, StringComparison.CurrentCultureIgnoreCase) = ZERO Then

          ' Текущая строка arrLibrPaths(i) содержит текущий путь sLibrPath.

          arrLibrPaths(i) = sLibrPath

          Exit Sub

        End If

      Next

      nLast += 1
      ' Reached only when no entry covers the new folder or is covered by it; the array then grows
      ' by one.
      ReDim Preserve arrLibrPaths(nLast)
      arrLibrPaths(nLast) = sLibrPath

      ' After each append the array is sorted case-insensitively.
      Array.Sort(arrLibrPaths, StringComparer.CurrentCultureIgnoreCase)

    End If

  End Sub

  ''' <summary>
  ''' Returns j + 1, first doubling the buffer if j + 1 passes its upper bound: from the initial
  ''' bound 2000000 the next bound is 4000001, and Preserve keeps the lines already written.
  ''' </summary>
  Private Function FilesListNewNextIndex(ByVal j As Integer) As Integer
    ' Проверяем, необходимо ли увеличить размер массива gArrFilesListNew().
    j += 1

    If j > gArrFilesListNew.GetUpperBound(ZERO) _
    Then ReDim Preserve _
    gArrFilesListNew(gArrFilesListNew.GetUpperBound(ZERO) * 2 + 1)

    Return j

  End Function

  ''' <summary>
  ''' arrCons must not be Nothing and must be sorted for BinarySearch. The new item is appended at
  ''' the end and the array sorted again.
  ''' </summary>
  Public Sub ConToArray(ByRef arrCons() As String, _
                        ByVal ffnCon As String)
    ' Добаляем контейнер в массив.
    If Array.BinarySearch(arrCons, ffnCon, collections.CaseInsensitiveComparer.Default) < ZERO Then
      ' Увеличиваем размер массива.
      Dim iCon As Integer = (arrCons.GetUpperBound(ZERO) + 1)
      ' Grows by one: a 3-item array receives ffnCon at index 3, and the sort then restores the
      ' order needed by the next BinarySearch.
      ReDim Preserve arrCons(iCon)

      arrCons(iCon) = ffnCon
      Array.Sort(arrCons, StringComparer.CurrentCultureIgnoreCase)
    End If

  End Sub

  ''' <summary>
  ''' rf is the caller's index of the last used slot, so arrRefs may be longer than rf + 1, with a
  ''' Nothing tail. The duplicate check is a case-sensitive linear search over the whole array, tail
  ''' included.
  ''' </summary>
  Private Sub RefToArray(ByRef arrRefs() As String, _
                         ByVal ffnRef As String, _
                         ByRef rf As Integer)
    ' Добаляем ссылку в массив.
    If Array.IndexOf(arrRefs, ffnRef) < ZERO Then

      ' When the array is full, its upper bound goes from b to b * 2 + 1, so a bound of 0 becomes
      ' 1, then 3, then 7; FindReferences trims the array to rf at the end.
      rf = rf + 1

      ' Увеличиваем размер массива.
      If rf > arrRefs.GetUpperBound(ZERO) _
      Then ReDim Preserve arrRefs(arrRefs.GetUpperBound(ZERO) * 2 + 1)

      arrRefs(rf) = ffnRef

    End If

  End Sub

  ''' <summary>
  ''' Any failure, such as a missing or locked file, gives False instead of an exception.
  ''' </summary>
  Public Function FileSetLastWriteTime(ByVal ffn As String) As Boolean
    ' Присваиваем текущую дату файлу.

    Try
      IO.File.SetLastWriteTime(ffn, DateTime.Now)
      Return True
    Catch ex As Exception
    End Try

    Return False

  End Function

  ''' <summary>
  ''' Looks up the file's current DateSizePath line in gArrFilesListNew, so it finds a value only
  ''' for an iam or ipt file whose date and size are unchanged since the list was built; otherwise
  ''' it returns an empty string.
  ''' </summary>
  Public Function GetPartNumberFromFilesList(ByVal ffn As String) As String

    If ffn Like MASK_IAM_IPT Then

      ' Возвращаем PartNumber из списка файлов.

      Dim iFileNameIndexInList As Integer = Array.IndexOf(gArrFilesListNew, DateSizePath(ffn))

      If iFileNameIndexInList > -1 Then

        For i As Integer = (iFileNameIndexInList + 1) To gArrFilesListNew.GetUpperBound(ZERO)

          If gArrFilesListNew(i).IndexOf(S1_AST_S1) > -1 _
          Then Exit For

          If gArrFilesListNew(i).IndexOf(S2_PNUM_S1) = ZERO Then

            ' PartNumber без префикса.
            Dim sPartNumber As String = gArrFilesListNew(i).Substring(S2_PNUM_S1.Length)

            ' Shortens every run of apostrophes to one, then turns it into a double quote: 12''''3
            ' (four apostrophes) becomes 12'3 after the loop and 12"3 after the Replace.
            While sPartNumber.IndexOf("''") >= ZERO
              sPartNumber = sPartNumber.Replace("''", "'")
            End While

            sPartNumber = sPartNumber.Replace("'", """")

            Return sPartNumber

          End If

        Next

      End If

    End If

    Return ""

  End Function

  ''' <summary>
  ''' Same lookup and stop rule as GetPartNumberFromFilesList, but it accepts any path matching
  ''' MASK_FILE_AI and returns the DE text unchanged.
  ''' </summary>
  Public Function GetDesignerFromFilesList(ByVal ffn As String) As String

    If ffn Like MASK_FILE_AI Then

      ' Возвращаем конструктора из списка файлов.

      Dim iFileNameIndexInList As Integer = Array.IndexOf(gArrFilesListNew, DateSizePath(ffn))

      If iFileNameIndexInList > -1 Then

        For i As Integer = (iFileNameIndexInList + 1) To gArrFilesListNew.GetUpperBound(ZERO)

          If gArrFilesListNew(i).IndexOf(S1_AST_S1) > -1 _
          Then Exit For

          If gArrFilesListNew(i).IndexOf(S2_DESI_S1) = ZERO Then

            ' Конструктор без префикса.
            Return gArrFilesListNew(i).Substring(S2_DESI_S1.Length)

          End If

        Next

      End If

    End If

    Return ""

  End Function

  ''' <summary>
  ''' Two passes over the same array. The first counts matching folders that exist and are empty;
  ''' after one confirmation, the second re-checks each folder and deletes it. Folders that are no
  ''' longer empty are skipped silently, while missing or undeletable ones prompt whether to
  ''' continue, and No stops the pass.
  ''' </summary>
  Public Sub DeleteOldVerDirs(ByVal sSearchStatus As String, _
                              ByVal sSearchPattern As String, _
                              ByVal sMaskPath As String, _
                              ByVal sMessFound As String, _
                              ByVal sMessNotFound As String, _
                              ByVal sMessDeleted As String, _
                              ByVal sQuesDelete As String)

    frmMain.Cursor = Cursors.WaitCursor
    frmMain.Refresh()

    Dim arrObjects() As String
    Dim nDirsCount As Integer = ZERO

    arrObjects = GetArrayDirs(sSearchStatus, sSearchPattern, sMaskPath, sMessNotFound, nDirsCount)

    ' When the count is zero, GetArrayDirs has already shown the not-found message.
    If nDirsCount <> ZERO Then

      Dim nOldVerCount As Integer = ZERO

      ' Проверяем наличие искомых папок.
      For Each sObject As String In arrObjects

        ' The mask is applied again because a disk scan returns every folder matching the search
        ' pattern, whether or not it matches the mask.
        If sObject Like sMaskPath Then

          ' Проверяем наличие пустой папки на диске.
          If DirectoryExists(sObject) AndAlso DirectoryIsEmpty(sObject) Then
            nOldVerCount += 1
          End If

        End If

      Next

      ' Искомые папки не найдены.
      If nOldVerCount = ZERO Then

        ' Reached when folders matched the mask but none is both present and empty.
        MessExcl(sMessNotFound, MessageBoxButtons.OK)

      Else
        Dim sMess As String = sMessFound & nOldVerCount.ToString & vbCrLf & vbCrLf & sQuesDelete

        ' Only an explicit No cancels the deletion.
        If MessQues(sMess, MessageBoxButtons.YesNo) <> DialogResult.No Then

          MainStatus(DELETE_FOLDS_3P)

          Dim iDirecsDeleted As Integer = 0

          For Each sObject As String In arrObjects

            If sObject Like sMaskPath Then

              ' Проверяем наличие папки на диске.
              If DirectoryExists(sObject) = False Then

                If MessExcl("Папка" & vbCrLf & sObject & vbCrLf & _
                            NOT_FOUNDED_CONTINUE_2, MessageBoxButtons.YesNo) = DialogResult.No _
                Then Exit For

              ' Если папка пустая, то удаляем её.
              ElseIf DirectoryIsEmpty(sObject) Then

                MainStatus("Удаление папки  " & sObject)

                ' DirectoryDelete runs non-recursively by default, so a folder that gained content
                ' since the check fails to delete and triggers the prompt; each success is
                ' appended to the user's log.
                If DirectoryDelete(sObject) Then

                  iDirecsDeleted += 1
                  FileLogAppend("Удаление папки  " & sObject)

                Else

                  If MessExcl("Папка" & vbCrLf & sObject & vbCrLf & _
                                NOT_DELETED_CONTINUE_2, MessageBoxButtons.YesNo) = DialogResult.No _
                  Then Exit For

                End If

              End If

            End If

          Next sObject

          MainStatus("")

          MessInfo(sMessDeleted & iDirecsDeleted.ToString, MessageBoxButtons.OK)

        End If

      End If

    End If

    MainStatus("")
    frmMain.Cursor = Cursors.Default

  End Sub

  ''' <summary>
  ''' Returns the number of files deleted, which is 0 when nothing was found or the user declined.
  ''' Unlike the folder version, the count shown before confirmation comes from GetArrayFiles and is
  ''' not checked against the disk first.
  ''' </summary>
  Public Function DeleteOldVerFiles(ByVal sSearchStatus As String, _
                                    ByVal sSearchPattern As String, _
                                    ByVal sMaskPath As String, _
                                    ByVal sMessFound As String, _
                                    ByVal sMessNotFound As String, _
                                    ByVal sMessDeleted As String, _
                                    ByVal sQuesDelete As String) As Integer

    frmMain.Cursor = Cursors.WaitCursor
    frmMain.Refresh()

    Dim arrObjects() As String
    Dim iFilesDeleted As Integer
    Dim iFilesCount As Integer = 0

    arrObjects = GetArrayFiles(sSearchStatus, sSearchPattern, sMaskPath, sMessNotFound, iFilesCount)

    If iFilesCount <> ZERO Then

      Dim sMess As String = sMessFound & iFilesCount.ToString & vbCrLf & vbCrLf & sQuesDelete

      If MessQues(sMess, MessageBoxButtons.YesNo) <> DialogResult.No Then

        MainStatus(DELETE_FILES_3P)

        iFilesDeleted = 0

        For Each sObject As String In arrObjects

          ' Entries that do not match the mask are skipped without a message; this covers list
          ' lines for other file types.
          If sObject Like sMaskPath Then

            ' Проверяем наличие файла на диске.
            If FileExists(sObject) = False Then

              If MessExcl("Файл" & vbCrLf & sObject & vbCrLf & _
                            NOT_FOUNDED_CONTINUE_1, MessageBoxButtons.YesNo) = DialogResult.No _
              Then Exit For

            Else

              MainStatus("Удаление файла  " & sObject)

              ' Удаляем файл.
              If FileDelete(sObject) Then

                iFilesDeleted += 1
                FileLogAppend("Удаление файла  " & sObject)

              Else

                If MessExcl("Файл" & vbCrLf & sObject & vbCrLf & _
                              NOT_DELETED_CONTINUE_1, MessageBoxButtons.YesNo) = DialogResult.No _
                Then Exit For

              End If

            End If

          End If

        Next

        MainStatus("")

        MessInfo(sMessDeleted & iFilesDeleted.ToString, MessageBoxButtons.OK)

      End If

    End If

    MainStatus("")
    frmMain.Cursor = Cursors.Default
    Return iFilesDeleted

  End Function

  ''' <summary>
  ''' Same flow as DeleteOldVerFiles, but it builds its own messages from sObjectForDelete and
  ''' confirms with OK/Cancel, where only Cancel stops it.
  ''' </summary>
  Public Function DeleteFiles(ByVal sSearchStatus As String, _
                                   ByVal sSearchPattern As String, _
                                   ByVal sMaskPath As String, _
                                   ByVal sMessNotFound As String, _
                                   ByVal sMessDeleted As String, _
                                   ByVal sObjectForDelete As String) As Integer

    frmMain.Cursor = Cursors.WaitCursor

    Dim arrObjects() As String
    Dim iFilesDeleted As Integer
    Dim iFilesCount As Integer

    ' Returning here gives 0, since no file was deleted.
    If AppExit() Then Exit Function

    iFilesDeleted = 0 ' Элементов не удалено.
    iFilesCount = 0 ' Элементов не найдено.

    arrObjects = GetArrayFiles(sSearchStatus, sSearchPattern, sMaskPath, sMessNotFound, iFilesCount)

    If iFilesCount <> ZERO Then

      Dim sMess As String = "Найдено файлов " & sObjectForDelete & " — " & _
                            iFilesCount.ToString & vbCrLf & vbCrLf & _
                            "Вы действительно хотите удалить" & vbCrLf & _
                            "все файлы " & sObjectForDelete & "?"

      If MessQues(sMess, MessageBoxButtons.OKCancel) <> DialogResult.Cancel Then

        MainStatus(DELETE_FILES_3P)

        For Each sObject As String In arrObjects

          If sObject Like sMaskPath Then

            MainStatus(DELETE_FILES_3P & sObject)

            ' Проверяем наличие файла на диске.
            If Not FileExists(sObject) Then

              If MessExcl("Файл" & vbCrLf & sObject & vbCrLf & _
                            NOT_FOUNDED_CONTINUE_1, MessageBoxButtons.YesNo) = DialogResult.No _
              Then Exit For

            Else

              ' Удаляем файл.
              If FileDelete(sObject) Then

                iFilesDeleted = iFilesDeleted + 1 'Выбранный тип файлов успешно удален.
                FileLogAppend("Удаление файла  " & sObject)

              Else

                If MessExcl("Файл" & vbCrLf & sObject & vbCrLf & _
                              NOT_DELETED_CONTINUE_1, MessageBoxButtons.YesNo) = DialogResult.No _
                Then Exit For

              End If

            End If

          End If

        Next

        MainStatus("")

        MessInfo(sMessDeleted & iFilesDeleted.ToString, MessageBoxButtons.OK)

      End If

    End If

    frmMain.Cursor = Cursors.Default

    Return iFilesDeleted

  End Function


  ''' <summary>
  ''' The network list TeldenexDirsList.txt is preferred to a disk scan. From the list only entries
  ''' matching sMaskPath are counted. From the disk scan every folder returned for sSearchPattern is
  ''' counted, and the callers filter by mask again.
  ''' </summary>
  Private Function GetArrayDirs(ByVal sSearchStatus As String, _
                                  ByVal sSearchPattern As String, _
                                  ByVal sMaskPath As String, _
                                  ByVal sMessNotFound As String, _
                                  ByRef iDirsCount As Integer) As String()


    iDirsCount = ZERO

    ' Загружаем список папок "W:\DATA\TeldenexDirsList.txt" в сети.
    MainStatus(LOAD_DIRS_LIST)
    ' Nothing when the list file is missing or unreadable, which leads to the disk scan below.
    Dim arrObjects() As String = TeldenexDirsList()

    ' Проверяем наличие списка папок, полученного из файла "W:\DATA\TeldenexDirsList.txt".
    If ArrayIsEmpty(arrObjects) Then

      ' Если файл отсутствует, то получаем список папок из папки проектов.
      MainStatus(sSearchStatus)

      If AppExit() Then Return Nothing

      ' The scan starts at gsProjectsPath plus a separator. DirectoryGetDirs returns Nothing on
      ' any error, which leaves the count at 0.
      arrObjects = DirectoryGetDirs(gsProjectsPath & IO.Path.DirectorySeparatorChar, sSearchPattern, IO.SearchOption.AllDirectories)

      If ArrayIsEmpty(arrObjects) = False Then iDirsCount = arrObjects.Length

    Else

      ' Если список загружен из файла "W:\DATA\TeldenexDirsList.txt", то считаем подходящие папки.
      For Each sObject As String In arrObjects

        If sObject Like sMaskPath Then

          iDirsCount += 1

        End If

      Next

    End If

    MainStatus("")
    ' Проверяем наличие списка папок.
    If iDirsCount = ZERO Then

      MessExcl(sMessNotFound, MessageBoxButtons.OK)

    End If

    ' The array is returned even when the count is 0, and it may be Nothing after a failed scan;
    ' callers decide by the count.
    Return arrObjects

  End Function

  ''' <summary>
  ''' Prefers the network files list and otherwise scans gsProjectsPath for sSearchPattern; in both
  ''' cases iFilesCount counts only entries matching sMaskPath. When no list at all is obtained, it
  ''' shows the message and returns Nothing.
  ''' </summary>
  Private Function GetArrayFiles(ByVal sSearchStatus As String, _
                                 ByVal sSearchPattern As String, _
                                 ByVal sMaskPath As String, _
                                 ByVal sMessNotFound As String, _
                                 ByRef iFilesCount As Integer) As String()


    iFilesCount = ZERO

    ' Загружаем список файлов "W:\DATA\TeldenexFilesList.txt" в сети.
    MainStatus(LOAD_FILES_LIST)
    ' Called with an empty suffix, so the general files list is read.
    Dim arrObjects() As String = TeldenexFilesList("")

    ' Проверяем наличие списка файлов, полученного из файла "W:\DATA\TeldenexFilesList.txt".
    If ArrayIsEmpty(arrObjects) Then

      ' Если файл отсутствует, то получаем список файлов из папки проектов.
      MainStatus(sSearchStatus)

      If AppExit() Then Return Nothing

      arrObjects = DirectoryGetFiles(gsProjectsPath & IO.Path.DirectorySeparatorChar, sSearchPattern, IO.SearchOption.AllDirectories)

    End If

    MainStatus("")
    ' Проверяем наличие списка файлов.
    If ArrayIsEmpty(arrObjects) Then

      MessExcl(sMessNotFound, MessageBoxButtons.OK)

      Return Nothing

    End If

    ' Проверяем наличие искомых файлов.
    If arrObjects IsNot Nothing AndAlso _
        arrObjects.Length > 0 Then

      For Each sObject As String In arrObjects

        If sObject Like sMaskPath Then

          iFilesCount += 1

        End If

      Next

    End If

    ' Искомые файлы не найдены.
    If iFilesCount = ZERO Then MessExcl(sMessNotFound, MessageBoxButtons.OK)

    ' When the array is non-empty but none of its entries matches, it is still returned, with a
    ' count of 0 and the message already shown.
    Return arrObjects

  End Function

  ''' <summary>
  ''' Builds the cache key as the last write time, a space, the size, " * " and the path, e.g.
  ''' "&lt;time&gt; 5120 * C:\P\a.ipt". For an unreadable file both leading parts become question
  ''' marks, so the key still ends in " * " and the path.
  ''' </summary>
  Public Function DateSizePath(ByVal ffn As String) As String

    Dim sDate As String = FileGetLastWriteTime(ffn)
    Dim sFileLen As String = GetFileLen(ffn)

    Return sDate & " " & sFileLen & S1_AST_S1 & ffn

  End Function

  Public Function GetFileLen(ByVal ffn As String) As String
    ' Получаем размер файла.

    Try
      ' FileLen returns a Long, and any error gives "??????".
      Return FileLen(ffn).ToString
    Catch ex As Exception
    End Try

    Return QQQQQQ

  End Function

  Public Function FileGetLastWriteTime(ByVal ffn As String) As String
    ' Получаем дату изменения файла.

    Try
      Return IO.File.GetLastWriteTime(ffn).ToString
    Catch ex As Exception
    End Try

    Return DATE_TIME_QUESTIONS

  End Function

  Public Function DirectoryGetDirs(ByVal sPath As String, _
                                   ByVal sSearchPattern As String, _
                                   Optional ByVal searchOption As System.IO.SearchOption = System.IO.SearchOption.AllDirectories) As String()
    ' Служит для получения путей всех подкаталогов в указанном каталоге.

    Try
      ' Any exception, such as an inaccessible folder anywhere in the tree, makes the whole result
      ' Nothing rather than a partial list.
      Return IO.Directory.GetDirectories(sPath, sSearchPattern, searchOption)
    Catch ex As Exception
    End Try

    Return Nothing

  End Function

  Public Function DirectoryGetFiles(ByVal sPath As String, _
                                    ByVal sSearchPattern As String, _
                                    Optional ByVal searchOption As System.IO.SearchOption = System.IO.SearchOption.AllDirectories) As String()
    ' Служит для получения путей всех файлов в указанном каталоге.

    Try
      ' As with DirectoryGetDirs, one failing folder in the tree makes the whole result Nothing.
      Return IO.Directory.GetFiles(sPath, sSearchPattern, searchOption)
    Catch ex As Exception
    End Try

    Return Nothing

  End Function

  Public Function TeldenexDirsList() As String()
    ' Получаем список папок "W:\DATA\TeldenexDirsList.txt"
    Try
      ' The list is read from disk on every call; nothing is kept between calls.
      Return IO.File.ReadAllLines(PathCombine(W_DATA, BDLS_TXT), goTextEncodDef)
    Catch ex As Exception
    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' With a suffix it reads the per-type list, e.g. S1_IAM reads the IAM list, and if that file
  ''' cannot be read it returns the general list instead. An unrecognised suffix returns Nothing
  ''' without that fallback.
  ''' </summary>
  Public Function TeldenexFilesList(Optional ByVal sSuffix As String = "") As String()
    ' Получаем список файлов "W:\DATA\TeldenexFilesList.txt"

    If sSuffix.Length = ZERO Then

      Try
        Return IO.File.ReadAllLines(PathCombine(W_DATA, BFLS_TXT), goTextEncodDef)
      Catch ex As Exception
        Return Nothing
      End Try

    Else

      Try

        Select Case sSuffix
          Case S1_IPJ_BAK : Return IO.File.ReadAllLines(PathCombine(W_DATA, BFLS_IPJ_BAK_TXT), goTextEncodDef)
          Case S1_IAM : Return IO.File.ReadAllLines(PathCombine(W_DATA, BFLS_IAM_TXT), goTextEncodDef)
          Case S1_IPT : Return IO.File.ReadAllLines(PathCombine(W_DATA, BFLS_IPT_TXT), goTextEncodDef)
          Case S1_IDW : Return IO.File.ReadAllLines(PathCombine(W_DATA, BFLS_IDW_TXT), goTextEncodDef)
          Case Else : Return Nothing
        End Select

      Catch ex As Exception

        Try
          ' Нет файла с суффиксом — читаем общий список файлов.
          Return IO.File.ReadAllLines(PathCombine(W_DATA, BFLS_TXT), goTextEncodDef)
        Catch ex2 As Exception
          Return Nothing
        End Try

      End Try

    End If

  End Function

  ''' <summary>
  ''' The cache lives in W_DATA when that folder exists and in gsAppPath otherwise.
  ''' FileWriteProjectsPathTXT makes the same choice, so the read and the write hit the same file as
  ''' long as W_DATA stays available or unavailable in between.
  ''' </summary>
  Public Function FileReadProjectsPathTXT() As String()
    ' Чтение "W:\DATA\W_%DATA%.txt"

    ' Проверяем наличие в сети папки.
    Dim sFDN As String = PathCombine(IIf(DirectoryExists(W_DATA), W_DATA, gsAppPath), ProjectsPathTXT)

    Try
      Return IO.File.ReadAllLines(sFDN, goTextEncodDef) 

    Catch ex As Exception

    End Try

    Return Nothing

  End Function

  Public Sub FileWriteProjectsPathTXT()
    ' Запись "W:\DATA\W_%DATA%.txt"

    ' Проверяем наличие в сети папки.
    Dim sFDN As String = PathCombine(IIf(DirectoryExists(W_DATA), W_DATA, gsAppPath), ProjectsPathTXT)

    ' Write failures are ignored, so the next search finds the previous cache or none.
    Try
      ' "W:\DATA\W_%DATA%.txt" с массивом
      IO.File.WriteAllLines(sFDN, gArrFilesListNew, goTextEncodDef) 

    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Cache file name derived from the project folder: "C:\Projects\Main" becomes
  ''' "C%Projects%Main.txt", so each project folder gets its own cache.
  ''' </summary>
  Public Function ProjectsPathTXT() As String

    Return gsProjectsPath.Replace(COLON, "").Replace(IO.Path.DirectorySeparatorChar, "%"c) & EXT_TXT

  End Function

  ''' <summary>
  ''' Nothing on any read error, which UserWhoRunCopyApp treats the same as an empty log.
  ''' </summary>
  Public Function FileReadAllLines(ByVal ffn As String) As String()
    ' Проверка на возможность открыть файл.

    Try
      Return IO.File.ReadAllLines(ffn, goTextEncodDef)
    Catch ex As Exception
    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Appends to "&lt;user name in lower case&gt;.log" in LogFiles. Each entry starts with a line
  ''' break, so the newest entry is the last line, which is the line UserWhoRunCopyApp inspects.
  ''' </summary>
  Public Sub FileLogAppend(ByVal sContents As String)
    ' Проверяем наличие в сети папки.
    Dim sFDN As String = PathCombine(IIf(DirectoryExists(W_DATA), W_DATA, gsAppPath), FOLD_LOG_FILES)
    If DirectoryExists(sFDN) = False Then DirectoryCreate(sFDN)

    Dim sFN As String = Environment.UserName.ToLower & EXT_LOG
    Dim sFFN As String = PathCombine(sFDN, sFN)

    Try
      IO.File.AppendAllText(sFFN, vbCrLf & Now.ToString & " " & sContents, goTextEncodDef)
    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Each entry is a line break, the current time and the relative path; errors are ignored.
  ''' </summary>
  Public Sub FoundFilesAppend(ByVal ffnOpenedFiles As String, ByVal sRelFileName As String)
    ' Все открытые при поиске документы Autodesk Inventor.
    Try
      IO.File.AppendAllText(ffnOpenedFiles, vbCrLf & Now.ToString & " " & sRelFileName, goTextEncodDef)
    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Shared log of documents opened during searches. Its name contains OPENED_FILES, which
  ''' UserWhoRunCopyApp uses to skip it.
  ''' </summary>
  Public Function FullPathOpenedFilesLog() As String
    ' Проверяем наличие в сети папки.
    Dim sFDN As String = PathCombine(IIf(DirectoryExists(W_DATA), W_DATA, gsAppPath), FOLD_LOG_FILES)
    If DirectoryExists(sFDN) = False Then DirectoryCreate(sFDN)

    Dim sFN As String = OPENED_FILES & EXT_LOG

    Return PathCombine(sFDN, sFN)

  End Function

  ''' <summary>
  ''' Returns the base name of the first per-user log whose last line contains neither "  Read only"
  ''' nor "End session  ". Since FileLogAppend names logs after the lower-cased user, that is the
  ''' user name. Returns an empty string when there is no such log or no log folder.
  ''' </summary>
  Public Function UserWhoRunCopyApp() As String

    ' Проверяем наличие в сети папки.
    Dim sFDN As String = PathCombine(IIf(DirectoryExists(W_DATA), W_DATA, gsAppPath), FOLD_LOG_FILES)

    ' Проверяем наличие в сети папки.
    If DirectoryExists(sFDN) = False Then

      Return ""

    Else
      ' Получаем список файлов в папке.
      Dim arrLogFiles() As String = IO.Directory.GetFiles(sFDN, MASK_LOG, IO.SearchOption.TopDirectoryOnly)

      If ArrayIsEmpty(arrLogFiles) Then

        Return ""

      Else
        Dim sFN As String
        Dim arrLines() As String

        For Each ffn As String In arrLogFiles

          sFN = ffn

          ' The skip goes by name: any log whose path contains "_OpenedFiles" is ignored.
          If sFN.IndexOf(OPENED_FILES) < ZERO _
          Then
            ' Проверяем, завершена ли сессия пользователя.
            arrLines = FileReadAllLines(sFN)

            If ArrayIsEmpty(arrLines) = False Then

              ' Only the last line is examined, and And evaluates both tests.
              If arrLines(arrLines.GetUpperBound(ZERO)).IndexOf("  Read only") < ZERO And _
                 arrLines(arrLines.GetUpperBound(ZERO)).IndexOf("End session  ") < ZERO _
              Then
                ' В конце файла журнала нет строки "End session  ".
                Return IO.Path.GetFileNameWithoutExtension(ffn)

              End If

            End If

          End If

        Next

      End If

    End If

    Return ""

  End Function

  ''' <summary>
  ''' Copy, then delete. If the delete fails, the copy stays in place and False is returned, so both
  ''' files exist; if the copy fails, the source is untouched.
  ''' </summary>
  Public Function FileMove(ByVal sffn As String, _
                           ByVal dffn As String, _
                  Optional ByVal bMess As Boolean = False) As Boolean

    Try

      ' Копируем файл в другое место.
      If FileCopy(sffn, dffn) Then ' Копируем файл в другое место.
        Return FileDelete(sffn)

      End If

    Catch ex As Exception
      If bMess Then MessExce("FileMove", ex)

    End Try

    Return False

  End Function

  ''' <summary>
  ''' Directory.Move cannot move a folder to another volume; that case, like any other exception,
  ''' returns False here.
  ''' </summary>
  Public Function FoldMove(ByVal sffn As String, _
                           ByVal dffn As String, _
                  Optional ByVal bMess As Boolean = False) As Boolean

    Try

      ' Перемещаем папку в другое место.
      IO.Directory.Move(sffn, dffn)

      Return True

    Catch ex As Exception

      If bMess Then MessExce("FoldMove", ex)

    End Try

    Return False

  End Function

  Public Function FileExists(ByVal ffn As String, _
                    Optional ByVal bMess As Boolean = False) As Boolean

    Try

      Return IO.File.Exists(ffn)

    Catch ex As Exception

      If bMess Then MessExce("FileExists", ex)

    End Try

    Return False

  End Function

  ''' <summary>
  ''' Overwrites dffn, and success is confirmed by checking that dffn exists afterwards.
  ''' </summary>
  Public Function FileCopy(ByVal sffn As String, _
                           ByVal dffn As String, _
                  Optional ByVal bMess As Boolean = False) As Boolean

    Try

      ' Копируем файл в другое место.
      IO.File.Copy(sffn, dffn, True) ' Копируем файл в другое место.

      Return FileExists(dffn, bMess)

    Catch ex As Exception

      If bMess Then MessExce("FileCopy", ex)

    End Try

    Return False

  End Function

  ''' <summary>
  ''' With bRequestToDelete set, a No answer returns False without touching the file. Success means
  ''' the file no longer exists afterwards; with bMess set, failure shows CAN_NOT_DELETE_FILE.
  ''' </summary>
  Public Function FileDelete(ByVal ffn As String, _
                    Optional ByVal bMess As Boolean = False, _
                    Optional ByVal bRequestToDelete As Boolean = False) As Boolean
    ' Удаляем файл.

    Try

      If bRequestToDelete AndAlso _
         MessQues("Вы действительно хотите удалить" & vbCrLf & _
                          "файл """ & IO.Path.GetFileName(ffn) & """ ?", _
                  MessageBoxButtons.YesNo) = DialogResult.No Then Return False

      ' Mono has no recycle bin (its DeleteFile to the bin throws): there the file is deleted for good.
      If gbSendToRecycleBin AndAlso Environment.OSVersion.Platform <> PlatformID.Unix Then
        ' Удаляем с отправкой в корзину.
        My.Computer.FileSystem.DeleteFile(ffn, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
      Else
        ' Удаляем без отправки в корзину.
        IO.File.Delete(ffn)
      End If

      Return Not FileExists(ffn, bMess)

    Catch ex As Exception

      If bMess Then MessExcl(CAN_NOT_DELETE_FILE & vbCrLf & ffn, MessageBoxButtons.OK)

    End Try

    Return False

  End Function

  ''' <summary>
  ''' Path.Combine returns sPath2 alone when it is rooted. On an exception both parts are shown and
  ''' an empty string is returned.
  ''' </summary>
  Public Function PathCombine(ByVal sPath1 As String, ByVal sPath2 As String) As String
    ' Cовмещение путей в Windows.
    Try

      Return IO.Path.Combine(sPath1, sPath2)

    Catch ex As Exception

      MessExcl("PathCombine" & vbCrLf & _
               "sPath1 = " & sPath1 & vbCrLf & _
               "sPath2 = " & sPath2, MessageBoxButtons.OK)

    End Try

    Return ""

  End Function

  ''' <summary>
  ''' Checks a single file or folder name: "a.txt" passes, while "a:b", " a", "a " and "a." fail, as
  ''' do an empty name and a name over 256 characters.
  ''' </summary>
  Public Function EntryNameIsValid(ByVal fn As String) As Boolean

    ' Содержание строки.
    If fn Is Nothing Then Return False

    ' Количество символов в объекте.
    If fn.Length = ZERO Or fn.Length > 256 Then Return False

    ' Специальные символы не буквы цифры и точки.
    If fn Like MASK_NO_PATH Then Return False

    ' « *»
    If fn Like MASK_FIRST_SPACE Then Return False
    ' «* »
    If fn Like MASK_LAST_SPACE Then Return False
    ' «*.»
    If fn Like MASK_LAST_POINT Then Return False

    Return True

  End Function

  ''' <summary>
  ''' Trims at the last separator until an existing folder is found. Example: "W:\A\B\C" with only
  ''' "W:\A" present gives "W:\A". Some ancestor must exist, otherwise Substring receives -1.
  ''' </summary>
  Public Function DirectoryExisting(ByVal fdn As String) As String
    ' Получаем нижний существующий путь.

    Do While DirectoryExists(fdn) = False
      fdn = fdn.Substring(0, fdn.LastIndexOf(IO.Path.DirectorySeparatorChar))
    Loop

    Return fdn

  End Function

  Public Function DirectoryExists(ByVal fdn As String, _
                         Optional ByVal bMess As Boolean = False) As Boolean

    Try

      Return IO.Directory.Exists(fdn)

    Catch ex As Exception

      If bMess Then MessExce("DirectoryExists", ex)

    End Try

    Return False

  End Function

  ''' <summary>
  ''' Non-recursive by default, so a non-empty folder raises an exception and gives False. Success
  ''' means the folder no longer exists; with bRequestToDelete set, a No answer returns False first.
  ''' </summary>
  Public Function DirectoryDelete(ByVal fdn As String, _
                         Optional ByVal bRecursive As Boolean = False, _
                         Optional ByVal bMess As Boolean = False, _
                         Optional ByVal bRequestToDelete As Boolean = False) As Boolean
    ' Работает, когда каталог пуст.

    Try

      If bRequestToDelete _
      AndAlso MessQues("Вы действительно хотите удалить" & vbCrLf & _
                       "папку """ & IO.Path.GetFileName(fdn) & """ ?", _
                        MessageBoxButtons.YesNo) = DialogResult.No _
      Then Return False

      If gbSendToRecycleBin Then
        ' Удаляем с отправкой в корзину.
        My.Computer.FileSystem.DeleteDirectory(fdn, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
      Else
        ' Удаляем без отправки в корзину.
        IO.Directory.Delete(fdn, bRecursive)
      End If

      Return Not DirectoryExists(fdn)


    Catch ex As Exception

      If bMess Then MessExcl("Невозможно удалить папку" & vbCrLf & fdn, MessageBoxButtons.OK)

    End Try

    Return False

  End Function

  ''' <summary>
  ''' CreateDirectory also makes every missing parent folder and succeeds when the folder already
  ''' exists.
  ''' </summary>
  Public Function DirectoryCreate(ByVal fdn As String, _
                         Optional ByVal bMess As Boolean = False) As Boolean
    ' Создаем путь.

    Try

      IO.Directory.CreateDirectory(fdn)

      Return DirectoryExists(fdn)

    Catch ex As Exception

      If bMess Then MessExce("DirectoryCreate", ex)

    End Try

    Return False

  End Function

  ''' <summary>
  ''' Not wrapped in Try, so a missing or inaccessible folder raises an exception; DeleteOldVerDirs
  ''' checks DirectoryExists first. Both listings run, because And does not short-circuit.
  ''' </summary>
  Public Function DirectoryIsEmpty(ByVal fdn As String) As Boolean
    ' Получаем список файлов и папок в текущей папке (TopDirectoryOnly).
    ' Если массивы arrFiles и arrFdrs пустые, то папка пустая.

    Dim arrFiles() As String = IO.Directory.GetFiles(fdn, MASK_ALL_FILES, IO.SearchOption.TopDirectoryOnly)
    Dim arrFdrs() As String = IO.Directory.GetDirectories(fdn, MASK_ALL_FILES, IO.SearchOption.TopDirectoryOnly)

    Return (ArrayIsEmpty(arrFiles) And ArrayIsEmpty(arrFdrs))

  End Function

  ''' <summary>
  ''' Formats elapsed seconds: 3725 gives 62 minutes, then 1 hour, 2 minutes left and 5 seconds,
  ''' shown as "1 ч 2 мин 5 с"; 45 gives "45 с", and 0 is shown as " менее 1 с" with a leading
  ''' space.
  ''' </summary>
  Private Function SearchTime(ByVal iStartTime As Integer) As String

    Dim iEndTime As Integer
    Dim iSearchTime As Integer
    Dim iMinutes As Integer
    Dim iHours As Integer
    Dim iSeconds As Integer
    Dim iMin As Integer

    iEndTime = SecondsNow()

    iSearchTime = iEndTime - iStartTime
    If iSearchTime < 0 Then iSearchTime += 86400 ' the search went past midnight
    iMinutes = iSearchTime \ 60
    iHours = iMinutes \ 60
    iSeconds = iSearchTime - (iMinutes * 60)
    iMin = iMinutes - (iHours * 60)

    Dim sb As New System.Text.StringBuilder

    If iHours > ZERO Then
      sb.Append(iHours.ToString).Append(" ").Append(UNIT_HOUR)
    End If

    If iMin > ZERO Then
      If iHours > ZERO Then
        sb.Append(" ")
      End If
      sb.Append(iMin.ToString).Append(" ").Append(UNIT_MIN)
    End If

    ' When hours or minutes are shown, the seconds always follow, even when they are 0: 120 gives
    ' "2 мин 0 с".
    If iHours > ZERO Or iMin > ZERO Then
      sb.Append(" ")
    ElseIf iSeconds = ZERO Then
      iSeconds = 1
      sb.Append(" ").Append(LESS_THEN).Append(" ")
    End If

    Return sb.Append(iSeconds.ToString).Append(" ").Append(UNIT_SEC).ToString


  End Function

#End Region ' Объявления функций и процедур

End Module
