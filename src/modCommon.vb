Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO

Module modCommon

    '   MessageBoxButtons:
    '   OK - Отображает окно сообщений с помощью кнопки OK.
    '   OKCancel - Отображает окно сообщений с кнопками OK и Отмена.
    '   YesNoCancel - Отображает окно сообщения с кнопками Да, Нет и Отмена.
    '   YesNo - Отображает окно сообщения с кнопками Да и Нет.
    '
    '   MessageBoxIcon:
    '   None - Окно сообщения не содержит значков.
    '   Hand, Stop, Error - Окно сообщения содержит логотип Stop в кружке на красном фоне.
    '   Question - Окно сообщения содержит логотип Question в круге и знак вопроса.
    '   Exclamation, Warning - Окно сообщения содержит восклицательный знак в треугольнике на желтом фоне.
    '   Asterisk, Information - Окно сообщения содержит букву "i" в круге.

    Public gsAppName As String ' Application Name
    Public gsAppPath As String
    Public gsAppDir As String '  Path without exe file name without BackSlash
    Public gsAppVer As String ' Application Version
    Public gsAppTitle As String '  Applic.Name & App.Major & "." & App.Minor & "." & App.Revision
    Public gbMessAboutBadFiles As Boolean = False
    Public gbWriteOpenFileNames As Boolean = False
    Public gbReadOnly As Boolean = False
    Public gsComp As String = Environment.MachineName()      'My.Computer.Name
    Public gsUser As String = Environment.UserName           ' My.User.Name
    Public gsProjectsPath As String = ""
    Public giProjectsPathLen As Integer = 0
    Public giImageTop As Integer = 0
    Public giImageRight As Integer = 0

    Public gbMainMove As Boolean = False
    Public gbAppExit As Boolean = False

    Public Const LANMERO_R As String = "Брагин Коммандер"
    Public Const LANMERO_E As String = "BelveVex"
    Public Const START_SESSION As String = "Begining session  "
    Public Const END_SESSION As String = "End session  "
    Public Const FILE_MOVE As String = "Перемещение  "
    Public Const FILE_COPY As String = "Копирование файла  "
    Public Const FILE_DELETE As String = "Удаление файла  "
    Public Const FOLD_DELETE As String = "Удаление папки  "
    Public Const FOLD_CREATE As String = "Создание папки  "
    Public Const REF_REPLACE As String = "Замена ссылки  "
    Public Const REF_DELETE As String = "Удаление ссылки  "
    Public Const PN_CHANGE As String = "Изменение PN  "
    Public Const PN_DELETE_IN_FILE As String = "Удаление PN   "
    Public Const IN_FILE As String = "  в файле  "
    Public Const ARROW As String = "  ==>  "
    Public Const S2_READ_ONLY As String = "  Read only"
    Public Const MINUS_1 As Integer = -1
    Public Const NS As String = ""
    Public Const S1 As String = " "
    Public Const S2 As String = "  "
    Public Const S3 As String = "   "
    Public Const S4 As String = "    "
    Public Const S7 As String = "       "
    Public Const SYM_0 As String = "0"
    Public Const SYM_1 As String = "1"
    Public Const B_S2 As String = "\\"
    Public Const B_S As Char = "\"c
    Public Const CHR_SLASH As Char = "/"c
    Public Const SYM_SLASH As String = "/"
    Public Const ULINE As String = "_"
    Public Const SYM_MINUS As String = "-"
    Public Const SYM_POINT As String = "."
    Public Const SYM_QUOTE As String = """"
    Public Const SYM_COLON As String = ":"
    Public Const SYM_ASTERICS As String = "*"
    Public Const SYM_SEMICOLON As String = ";"
    Public Const SYM_PLUS As String = SYM_SEMICOLON
    Public Const SYM_QUESTION As String = "?"
    Public Const SYM_LT As String = "<"
    Public Const SYM_GT As String = ">"
    Public Const SYM_VLINE As String = "|"
    Public Const SYM_EXCLAMATION As String = "!"
    Public Const SYM_LCB As String = "{"
    Public Const SYM_RCB As String = "}"
    Public Const CHR_SQ_L As Char = "["c
    Public Const CHR_SQ_R As Char = "]"c
    Public Const SYM_APOS As String = "'"
    Public Const STR_APOS2 As String = SYM_APOS & SYM_APOS
    Public Const SYM_COMMA As String = ","

    Public Const SETTS As String = "Settings"

    Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    ''' <summary>
    ''' Passing 0 unlocks. Only one window can be locked at a time.
    ''' </summary>
    Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    Const SHGFI_ICON = &H100
    Const SHGFI_DISPLAYNAME = &H200
    Const SHGFI_TYPENAME = &H400
    Const SHGFI_ATTRIBUTES = &H800
    Const SHGFI_ICONLOCATION = &H1000
    Const SHGFI_EXETYPE = &H2000
    Const SHGFI_SYSICONINDEX = &H4000
    Const SHGFI_LINKOVERLAY = &H8000 '  Put a link overlay On icon 
    Const SHGFI_SELECTED = &H10000   '  show icon in selected state 
    Const SHGFI_LARGEICON = &H0    '  SHGFI_ICON Or SHGFI_LARGEICON
    Const SHGFI_SMALLICON = &H1    '  SHGFI_ICON Or SHGFI_SMALLICON
    Const SHGFI_OPENICON = &H2     '  SHGFI_ICON Or SHGFI_OPENICON
    Const SHGFI_SHELLICONSIZE = &H4
    Const SHGFI_PIDL = &H8         '  pszPath Is a pidl
    Const SHGFI_USEFILEATTRIBUTES = &H10

    Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfoA" _
        (ByVal pszPath As String, ByVal dwFileAttributes As Integer, _
        ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, _
        ByVal uFlags As Integer) As Integer

    Public Structure SHFILEINFO
        Public hIcon As Integer
        ' : icon
        Public iIcon As Integer
        ' : icoIndex
        Public dwAttributes As Integer
        ' : SFGAO_ flags
        <VBFixedString(260), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)>
        Public szDisplayName As String
        ' : display name (Or path)
        <VBFixedString(80), Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)>
        Public szTypeName As String
        ' : aname
    End Structure

    Declare Function DestroyIcon Lib "user32" (ByVal hIcon As Integer) As Integer

    Public Function AppExit() As Boolean
        ' Pumps pending window messages so a click that sets gbAppExit is seen by a long loop
        ' polling this function.
        Application.DoEvents()
        Return gbAppExit
    End Function

    Public Sub Main()
        Application.Run(frmMain)
    End Sub

    Public Function GetIconHandle(ByRef ffn As String) As Integer
        Dim result As Integer
        Dim shfi As SHFILEINFO

        ' The small icon handle belongs to the caller and must be released with DestroyIcon. shfi
        ' starts zeroed, so a call that returns no icon yields 0.
        result = SHGetFileInfo(ffn, 0, shfi, Len(shfi), SHGFI_ICON Or SHGFI_SMALLICON)

        GetIconHandle = shfi.hIcon
    End Function

    Public Function ExplorerOpen(ByVal pt As String) As Boolean

        If pt.Length = 0 Then Return False

        Dim ptExpl As String = ""

        ' A file opens its containing folder in Explorer, a folder opens itself. An empty or
        ' missing path returns False without starting anything.
        If FileExists(pt, False) Then
            ptExpl = System.IO.Path.GetDirectoryName(pt)
        ElseIf DirectoryExists(pt, False) Then
            ptExpl = pt
        Else : Return False
        End If

        Try
            ' Any failure to start is reported as False.
            Return ShellOpen(ptExpl) IsNot Nothing
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Hands a file or folder to the system to open. Mono's shell execute opens no document or
    ''' folder on Linux, so there the path goes to xdg-open.
    ''' </summary>
    Public Function ShellOpen(ByVal pt As String) As Process
        If Environment.OSVersion.Platform <> PlatformID.Unix Then Return Process.Start(pt)
        If Not pt.StartsWith("""") Then pt = """" & pt & """"
        Return Process.Start("xdg-open", pt)
    End Function

    Public Sub ProcessStart(ByVal pt As String)
        If pt.Length = 0 Then Exit Sub
        frmMain.Cursor = Cursors.WaitCursor
        Try
            ' Waits at most one second, so the wait cursor is shown only briefly. Process.Start
            ' can return Nothing, and the resulting exception is swallowed so the cursor is still
            ' restored.
            ShellOpen(pt).WaitForExit(1000)
        Catch ex As Exception
        End Try
        frmMain.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Each file line is followed by its reference lines, up to the next line containing " * ". The
    ''' entry is found by exact, case-sensitive match. With ffnContCopy it appends a copy, with
    ''' ffnCont it rewrites the entry, otherwise it blanks the entry and its references.
    ''' </summary>
    Public Function UpdateArrayFilesListNew(ByVal sDateSizePathOld As String, _
                 Optional ByVal ffnCont As String = "", Optional ByVal ffnRefOld As String = "", _
                 Optional ByVal ffnRefNew As String = "", Optional ByVal ffnContCopy As String = "") _
                 As Boolean

        Dim j As Integer, k As Integer
        '  Находим элемент массива gArrFilesListNew.
        j = Array.IndexOf(Of String)(gArrFilesListNew, sDateSizePathOld)
        If j < 0 Then Return False ' Нет элемента j. Выход из подпрограммы.

        If ffnContCopy.Length > 0 Then '  Есть новый элемент массива и ссылки.
            '   Есть новый файл.
            k = gArrFilesListNew.GetUpperBound(0) + 1
            ' The new entry goes to the end of the array, not next to the source entry.
            ReDim Preserve gArrFilesListNew(k)
            gArrFilesListNew(k) = DateSizePath(ffnContCopy)
            ' The For bound is fixed when the loop starts, so lines appended inside it are not
            ' scanned again. The source's reference lines are copied after the new entry in the
            ' same order.
            For i As Integer = j + 1 To k
                If gArrFilesListNew(i).IndexOf(" * ") > -1 Then Exit For
                k = k + 1
                ReDim Preserve gArrFilesListNew(k)
                gArrFilesListNew(k) = gArrFilesListNew(i)
            Next
        ElseIf ffnCont.Length > 0 Then '  Есть новый элемент массива и ссылки.
            gArrFilesListNew(j) = DateSizePath(ffnCont) ' Заменяем (j).
            ' Without ffnRefOld only the file line itself is updated.
            If ffnRefOld.Length = 0 Then Return False
            ' j is reused as the loop index, starting at the first reference line below the entry.
            For j = j + 1 To gArrFilesListNew.GetUpperBound(0)
                If gArrFilesListNew(j).IndexOf(" * ") > -1 Then Exit For
                ' Reference lines carry a two-space prefix, so the match includes S2. The
                ' comparison ignores case, and every matching line in the group is replaced.
                If String.Compare(gArrFilesListNew(j), S2 & ffnRefOld, True) = 0 Then
                    gArrFilesListNew(j) = S2 & ffnRefNew
                End If
            Next
        Else '  Удаляем строку.
            ' Lines are blanked rather than removed, so the array length and the indexes of other
            ' entries stay the same.
            gArrFilesListNew(j) = NS ' Вместо строки (j) пишем признак удаления.
            For j = j + 1 To gArrFilesListNew.GetUpperBound(0)
                If gArrFilesListNew(j).IndexOf(" * ") > -1 Then Exit For
                gArrFilesListNew(j) = NS
            Next
        End If
        Return True
    End Function

    Public Sub MainStatus(sStatus As String)

        With frmMain.lblStatus
            .Text = sStatus
            ' Refresh repaints the label at once, so the status shows during long work on the UI
            ' thread.
            .Refresh()
        End With
    End Sub

    Public Function RelativePath(ffn As String) As String

        ' giProjectsPathLen must equal gsProjectsPath.Length. For example, with "C:\Proj\" (8
        ' characters), "C:\Proj\a.ipt" becomes "a.ipt". Paths outside the projects folder come
        ' back unchanged.
        If ffn.IndexOf(gsProjectsPath, StringComparison.CurrentCultureIgnoreCase) = 0 Then
            Return ffn.Substring(giProjectsPathLen)
        Else : Return ffn
        End If
    End Function

#Region "Функции сообщений"

    Public Function ArrayIsEmpty(ByVal arrObj As Object()) As Boolean
        ' Nothing counts as empty, so callers need no separate null check.
        If arrObj Is Nothing Then Return True
        Return arrObj.Length = 0
    End Function

    Public Function MessExcl(ByVal sText As String, _
                 Optional ByVal mbb As MessageBoxButtons = MessageBoxButtons.OK) _
                 As DialogResult

        ' Every message box has the title LANMERO_R followed by the version.
        Return FocusKept(Function() MessageBox.Show(sText, LANMERO_R & " " & gsAppVer, mbb, MessageBoxIcon.Exclamation))
    End Function

    Public Function MessInfo(ByVal sText As String, _
                 Optional ByVal mbb As MessageBoxButtons = MessageBoxButtons.OK) _
                 As DialogResult

        Return FocusKept(Function() MessageBox.Show(sText, LANMERO_R & " " & gsAppVer, mbb, MessageBoxIcon.Information))
    End Function

    Public Function MessQues(ByVal sText As String, _
                 Optional ByVal mbb As MessageBoxButtons = MessageBoxButtons.OK) _
                 As DialogResult

        Return FocusKept(Function() MessageBox.Show(sText, LANMERO_R & " " & gsAppVer, mbb, MessageBoxIcon.Question))
    End Function

    ''' <summary>
    ''' Under Mono a closed modal box leaves the keyboard focus on no control; the list that had it
    ''' gets it back, as on Windows, so the commands that follow still find their list.
    ''' </summary>
    Public Function FocusKept(Of T)(ByVal show As Func(Of T)) As T
        Dim lvHad As ListView = Nothing
        For Each lv As ListView In {frmMain.lvL, frmMain.lvR, frmMain.lvCons, frmMain.lvRefs}
            If lv.Focused Then lvHad = lv
        Next
        ' Where no list had it (a command right after the start, a check box), the active panel gets it.
        If lvHad Is Nothing AndAlso frmMain.ContainsFocus Then lvHad = frmMain.ActivePanel()
        FocusKept = show()
        If lvHad IsNot Nothing AndAlso Not lvHad.Focused Then lvHad.Focus()
    End Function

    ''' <summary>
    ''' Shows the routine name, and if an exception is given, its message and stack trace on
    ''' separate lines.
    ''' </summary>
    Public Sub MessExce(ByVal sSubName As String, Optional ByVal ex As Exception = Nothing)

        Dim sText As New Text.StringBuilder
        sText.Append(sSubName)

        If ex IsNot Nothing Then
            sText.Append(":")
            sText.AppendLine()
            sText.Append(ex.Message)
            sText.AppendLine()
            sText.Append(ex.StackTrace)
        End If
        MessExcl(sText.ToString(), MessageBoxButtons.OK)

    End Sub

#End Region

End Module
