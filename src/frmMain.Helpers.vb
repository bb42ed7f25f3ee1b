' Helpers for the main form: they mark list-view part numbers that differ from the file name, turn
' underscore runs into slashes, cache one icon per file extension, prompt for a valid entry name,
' load saved settings into form and global fields, size the project drop-downs and filter the file
' list by a mask. PartNumberForListView relies on FileNameEqualPartNumber, which reads the part
' number from the file itself. Both splitter handlers recompute the drop-down height.
Imports CommonModule.modCommon
Imports CommonModule.modMessages
Imports CommonModule.modStrings
Imports CommonModule.modWorkWithFiles
Imports CommonModule.modValidate
Imports Path = System.IO.Path
Imports File = System.IO.File
Imports System.Runtime.InteropServices.Marshal
Imports Inventor
Imports CommonModule.CallByNameVb
Imports System.Drawing.Drawing2D

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the part number with a "•" prefix when it does not match the file name, e.g. "123"
    ''' stays "123" on a match and becomes "•123" otherwise. A Nothing part number gives just "•".
    ''' </summary>
    Private Function PartNumberForListView(sPath As String,
                                           sType As String,
                                           sPnum As String) _
        As String

        If sPnum Is Nothing Then
            Return "•"
        End If
        Return IIf(FileNameEqualPartNumber(sPath, sType, sPnum), "", "•") + sPnum
    End Function 'PartNumberForListView

    ''' <summary>
    ''' Returns True, meaning no mark is needed, whenever the check does not apply; only a non-empty
    ''' part number on a matching file type is compared with the one read from the file.
    ''' </summary>
    Private Function FileNameEqualPartNumber(ffn As String,
                                             sType As String,
                                             sPartNumber As String) _
        As Boolean

        If MyBaseLoad() Then Return True
        If sType.Length = 0 Then Return True
        ' The type is prefixed with a dot, so "ipt" becomes ".ipt" and matches. A type such as
        ' "dwg" fails the pattern and counts as equal.
        If Not "." + sType Like "*.[iI][dDpPaA][wWtTmM]" Then Return True
        ' An empty part number is accepted only for idw types; for the other matched types it
        ' counts as a mismatch on the next line.
        If sPartNumber.Length = 0 And "." + sType Like "*.[iI][dD][wW]" Then Return True
        If sPartNumber.Length = 0 Then Return False
        ' The comparison is case-sensitive.
        Return PartNumberByFullFileName(ffn).Equals(sPartNumber)
    End Function 'FileNameEqualPartNumber

    ''' <summary>
    ''' Converts ULINE2 runs to "/" while leaving ULINE3 runs intact. Strings shorter than two
    ''' characters are returned unchanged.
    ''' </summary>
    Private Function UlinesToSlash(sStr As String) As String
        If sStr.Length < 2 Then Return sStr
        If sStr.Length = 2 Then Return sStr.Replace(ULINE2, "/")
        ' A leading ULINE2 that is not part of a ULINE3 run has its first two characters replaced
        ' by one "/"; the next line does the same at the end of the string.
        If sStr Like UL2_AST And Not sStr Like UL3_AST Then sStr = "/" & sStr.Substring(2)
        If sStr Like AST_UL2 And Not sStr Like AST_UL3 Then sStr =
            sStr.Substring(0, sStr.Length - 2) & "/"
        Dim arrS() As String = Split(sStr, ULINE3)
        If ArrayIsEmpty(arrS) Then Return sStr
        ' A single piece means no ULINE3 occurs, so every ULINE2 can be replaced.
        If arrS.Length = 1 Then Return sStr.Replace(ULINE2, "/")
        ' Pieces that begin or end with UL are left untouched. Rejoining with ULINE3 restores the
        ' separators that the split removed.
        For i = 0 To arrS.GetUpperBound(0)
            Select Case True
                Case arrS(i) Like UL_AST : Continue For
                Case arrS(i) Like AST_UL : Continue For
                Case Else : arrS(i) = arrS(i).Replace(ULINE2, "/")
            End Select
        Next
        Return Join(arrS, ULINE3)
    End Function 'UlinesToSlash

    ''' <summary>
    ''' Adds at most one image per extension, keyed without the dot, so the first file seen for an
    ''' extension sets the icon for all of them. Files without an extension share the ICON_NO_EXT
    ''' image.
    ''' </summary>
    Private Sub AddIcon(ffn As String, ilIcon As ImageList)
        Dim sExt As String = Path.GetExtension(ffn)
        If sExt.Length > 0 Then
            sExt = sExt.Substring(1)
            With ilIcon.Images
                If Not .ContainsKey(sExt) Then
                    Dim iIconHandle = GetIconHandle(ffn)
                    ' A non-positive handle means no icon was obtained, so the ICON_NOT_FOUND
                    ' image from ilConsRefs is used instead.
                    If iIconHandle > 0 Then
                        Dim icn As Icon = Icon.FromHandle(iIconHandle)
                        .Add(sExt, icn.Clone)
                    Else
                        .Add(sExt, ilConsRefs.Images.Item(ICON_NOT_FOUND).Clone)
                    End If 'iIconHandle > 0
                End If '.ContainsKey(sExt)
            End With 'ilIcon.Images
        Else
            With ilIcon.Images
                If Not .ContainsKey(ICON_NO_EXT) Then _
                    .Add(ICON_NO_EXT, ilConsRefs.Images.Item(ICON_NO_EXT).Clone)
            End With 'ilIcon.Images
        End If 'sExt.Length > 0
    End Sub 'AddIcon

    ''' <summary>
    ''' Moving a splitter changes the panel heights that the drop-down height is built from.
    ''' </summary>
    Private Sub SplitContainerVertical_SplitterMoved(
        sender As Object,
        e As SplitterEventArgs) _
        Handles SplitContainerVertical.SplitterMoved

        ComboBoxProjDropDownHeight()
    End Sub 'SplitContainerVertical_SplitterMoved

    Private Sub SplitContainerTop_SplitterMoved(
        sender As Object,
        e As SplitterEventArgs) _
        Handles SplitContainerTop.SplitterMoved

        ComboBoxProjDropDownHeight()
    End Sub 'SplitContainerTop_SplitterMoved

    ''' <summary>
    ''' Keeps asking until the name is valid or the user gives up, and returns "" in both the
    ''' empty-input and the cancel cases.
    ''' </summary>
    Private Function InputEntryName(
            sPrompt As String,
            oldName As String) As String

        Dim newName As String
        While True
            newName = FocusKept(Function() InputBox(
                    sPrompt, "Fenbeza Коммандер " & gsAppVer, oldName)).Trim
            If newName.Length = 0 Then Return ""
            If EntryNameIsValid(newName) Then Exit While
            If MessQues(INVALID_ENTRY_NAME, MessageBoxButtons.RetryCancel) = DialogResult.Cancel _
                Then Return ""
            ' On retry, the box opens with the rejected text, so the user can correct it instead
            ' of retyping.
            oldName = newName
        End While
        Return newName
    End Function 'InputEntryName

#Region "Работа с реестром"

    ''' <summary>
    ''' Reads settings from the application's "Settings" section. Flags are stored as strings, and
    ''' any value other than "1" counts as False.
    ''' </summary>
    Private Sub GetSettingReg()

        msWinLocSize =
            GetSetting(gsAppName, "Settings", WINDOW_LOC_SIZE, FormWindowState.Normal.ToString)
        mbStartInCenter =
            GetSetting(gsAppName, "Settings", START_IN_CENTER, "1").Equals("1")
        mbStartWithLastDirs =
            GetSetting(gsAppName, "Settings", START_WITH_LAST_DIRS, "1").Equals("1")
        msLastDirL =
            GetSetting(gsAppName, "Settings", LAST_DIR_LEFT, "")
        Dim iLen As Int32 = msLastDirL.Length
        ' A leading separator is removed from the saved folder.
        If iLen > 0 AndAlso msLastDirL.IndexOf(Path.DirectorySeparatorChar) = 0 Then msLastDirL = msLastDirL.Substring(1)
        msLastDirR =
            GetSetting(gsAppName, "Settings", LAST_DIR_RIGHT, "")
        iLen = msLastDirR.Length
        If iLen > 0 AndAlso msLastDirR.IndexOf(Path.DirectorySeparatorChar) = 0 Then msLastDirR = msLastDirR.Substring(1)
        ' Defaults to the left list view on first start.
        msLastActivePanelName =
            GetSetting(gsAppName, "Settings", LAST_ACTIVE_PANEL_NAME, LV_L)
        mbSplitFiftyFifty =
            GetSetting(gsAppName, "Settings", SPLIT_50_50, "1").Equals("1")
        mbRequestToWorkingMode =
            GetSetting(gsAppName, "Settings", REQUEST_TO_WORKING_MODE, "1").Equals("1")
        mbAutoFind =
            GetSetting(gsAppName, "Settings", AUTO_FIND, "1").Equals("1")
        mbCheckBeforeReplace =
            GetSetting(gsAppName, "Settings", CHECK_BEFORE_REPLACE, "1").Equals("1")
        mbShowImage =
            GetSetting(gsAppName, "Settings", SHOW_IMAGE, "1").Equals("1")
        mbShowConsBySelFold = _
            GetSetting(gsAppName, "Settings", SHOW_CONS_BY_SEL_FOLD, "0").Equals("1")
        mbShowRefsBySelFold = _
            GetSetting(gsAppName, "Settings", SHOW_REFS_BY_SEL_FOLD, "0").Equals("1")
        mbShowDesi =
            GetSetting(gsAppName, "Settings", SHOW_DESI, "0").Equals("1")
        mbGoToNewFold =
            GetSetting(gsAppName, "Settings", GO_TO_NEW_FOLD, "1").Equals("1")
        gbRequestToDelete =
            GetSetting(gsAppName, "Settings", REQUEST_TO_DELETE, "1").Equals("1")
        gbSendToRecycleBin =
            GetSetting(gsAppName, "Settings", SEND_TO_RECYCLEBIN, "0").Equals("1")
        gbMessAboutBadFiles =
            GetSetting(gsAppName, "Settings", MESS_ABOUT_BAD_FILES, "0").Equals("1")
        mbShowSearchReport =
            GetSetting(gsAppName, "Settings", SHOW_SEARCH_REPORT, "1").Equals("1")
        gbWriteOpenFileNames =
            GetSetting(gsAppName, "Settings", WRITE_OPEN_FILE_NAMES, "0").Equals("1")
    End Sub 'GetSettingReg

#End Region 'Работа с реестром

    ''' <summary>
    ''' Both combos get the same height. For example, with 300 + 40 + 21 the height is 361 pixels.
    ''' </summary>
    Private Sub ComboBoxProjDropDownHeight()

        Dim iDropDownHeight As Int32 = tlpLeft.Height + tlpBottom.Height + cbPjL.Height
        cbPjL.DropDownHeight = iDropDownHeight
        cbPjR.DropDownHeight = iDropDownHeight
    End Sub 'ComboBoxProjDropDownHeight

    ''' <summary>
    ''' Matches only the file-name part of each path against a Like mask. Both sides are
    ''' upper-cased, so the match ignores case: "*.ipt" finds "C:\a\Bolt.IPT".
    ''' </summary>
    Public Function FoundFiles(sFindMask As String) As String()

        Dim arrSFoundFiles(mArrAiFiles.GetUpperBound(0)) As String
        Dim iNFoundFile As Int32 = -1
        Dim sFindMaskUpper As String = sFindMask.ToUpper
        Dim sFileName As String

        For Each sFileName In mArrAiFiles
            If Path.GetFileName(sFileName).ToUpper Like sFindMaskUpper Then
                iNFoundFile += 1
                arrSFoundFiles(iNFoundFile) = sFileName
            End If 'Path.GetFileName(sFileName).ToUpper Like sFindMaskUpper
        Next sFileName

        ' Returns Nothing, not an empty array, when no file matches.
        If iNFoundFile < 0 Then Return Nothing
        ReDim Preserve arrSFoundFiles(iNFoundFile)
        Return arrSFoundFiles

    End Function 'FoundFiles

    Private Sub mnuSettsShowImage_Click(
        sender As Object,
        e As EventArgs) _
        Handles mnuSettsShowImage.Click

    End Sub 'mnuSettsShowImage_Click

    Private Sub mnuShowSearchReport_Click(
        sender As Object,
        e As EventArgs) _
        Handles mnuShowSearchReport.Click

    End Sub 'mnuShowSearchReport_Click

    Private Sub mnuWriteOpenFileName_Click(
        sender As Object,
        e As EventArgs) _
        Handles mnuWriteOpenFileNames.Click

    End Sub 'mnuWriteOpenFileName_Click

End Class 'frmMain
