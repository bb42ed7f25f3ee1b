' Wraps Inventor's Apprentice server to open, inspect, modify and save Inventor files without
' running the full application. It also drives a running or newly started Inventor application
' when a file must be shown or refreshed. Every Apprentice open and save goes through the single
' moApprentice instance. ReferencesReplaced and ReferencesOLEDeleted follow the same path:
' ApprenticeDocOpen, change the references, ApprenticeDocSave, then AppRefreshCmd so an open
' Inventor session reloads the container. Whenever AppExit returns true, a long step is abandoned,
' and most paths still close the opened document.
Imports Inventor
Imports Microsoft.VisualBasic.Compatibility.VB6

Module modWorkWithAI

    Private Const INV_APP As String = "Inventor.Application"

    ''' <summary>
    ''' Created once when the module is first used; every ApprenticeDocOpen, ApprenticeDocSave and
    ''' version check below depends on this shared instance.
    ''' </summary>
    Private moApprentice As ApprenticeServerComponent = New ApprenticeServerComponentClass
    Private Const COMPS_AI_NO_ACCESS As String = "Компоненты Autodesk Inventor недоступны"
    Private Const AI_NO_ACCESS As String = "Autodesk Inventor не доступен"
    Private Const BIT_64 As String = "  64 bit"
    Private Const BIT_32 As String = "  32 bit"
    ''' <summary>
    ''' Filled only as a side effect of a successful GetProjectsPath call, so it stays empty until
    ''' that call has run.
    ''' </summary>
    Public gsCCPath As String = ""
    ''' <summary>
    ''' Get projects path from Apprentice.ProjectPath
    ''' </summary>
    Public Function GetProjectsPath(ByRef sAipVer As String) As String
        ' Returns the projects path and fills sAipVer through ByRef with a version label; on any
        ' failure it shows a message and returns "", and sAipVer may then be only partly built.
        Try
            If moApprentice IsNot Nothing Then
                With moApprentice
                    Dim osv As SoftwareVersion = .SoftwareVersion
                    sAipVer = osv.DisplayName
                    If osv.ServicePack > 0 And sAipVer.IndexOf(SP) < 0 Then sAipVer &= S1_SP & osv.ServicePack.ToString
                    sAipVer += IIf(osv.Is64BitVersion, BIT_64, BIT_32)
                    osv = Nothing
                    With .FileOptions
                        ' Set before the Return so that callers can read gsCCPath as soon as they
                        ' have the projects path.
                        gsCCPath = .ContentCenterPath
                        Return .ProjectsPath
                    End With
                End With
            End If

        Catch ex As Exception
            MessExce(COMPS_AI_NO_ACCESS, ex)
        End Try

        Return ""
    End Function

    Public Function ApprenticeDocOpen(ByVal ffnAI As String) As ApprenticeServerDocument
        Try
            ' Returns Nothing on any open failure, showing a message only when gbMessAboutBadFiles
            ' is set; every caller must test for Nothing before use.
            Return moApprentice.Open(ffnAI)

        Catch ex As Exception
            If gbMessAboutBadFiles Then MessExce("Не могу открыть файл" & ControlChars.NewLine & RelativePath(ffnAI), Nothing)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Function makes reference replacement in one file in case InventorServer
    ''' </summary>
    Public Function ReferencesReplaced(ByVal ffnCont As String, ByVal ffnRefOld As String, ByVal ffnRefNew As String, _
                                       Optional ByVal bReplaceCheck As Boolean = False) As Integer
        ' Returns how many references in ffnCont now point to ffnRefNew. An empty ffnRefOld turns
        ' this into a pure check that only counts existing ffnRefNew references and never saves. A
        ' return of 0 means nothing was found, replaced or saved.
        Dim oApprentDoc As ApprenticeServerDocument
        Dim iRefReplced As Integer = 0
        MainStatus(IIf(ffnRefOld.Length > 0, CONTAINER_LOADING_3P, REPLACE_CHECK_3P))
        oApprentDoc = ApprenticeDocOpen(ffnCont)
        ' Returns before the CloseContainer label, because there is no document to close.
        If oApprentDoc Is Nothing Then Return iRefReplced
        If AppExit() Then GoTo CloseContainer
        ' With bReplaceCheck, the unchanged container is saved first to prove it can be written;
        ' if that fails, no reference is touched.
        If bReplaceCheck Then
            MainStatus(CONTAINER_CHECK_SAVING_3P)
            If ApprenticeDocSave(oApprentDoc) Then
            Else
                MessExcl("Ссылка не может быть заменена", MessageBoxButtons.OK)
                GoTo CloseContainer
            End If
            If AppExit() Then GoTo CloseContainer
        End If
        Dim iFound As Integer = 0
        Dim sbRefLocal As New System.Text.StringBuilder
        MainStatus(FIND_REFER_3P & RelativePath(IIf(ffnRefOld.Length > 0, ffnRefOld, ffnRefNew)))
        ' And binds tighter than Or, so this reads as "old name is an Inventor file, or old is
        ' empty and new is an Inventor file". The pattern matches extensions such as .ipt, .iam
        ' and .idw. Those references live in ReferencedFileDescriptors, while every other file
        ' type is searched in the OLE descriptors below.
        If ffnRefOld Like "*.[iI][dDpPaA][wWtTmM]" Or ffnRefOld.Length = 0 And ffnRefNew Like "*.[iI][dDpPaA][wWtTmM]" Then
            For Each oRF As ReferencedFileDescriptor In oApprentDoc.ReferencedFileDescriptors
                ' Descriptors without a document descriptor or without a full name are skipped and
                ' are also left out of the list shown in the not-found message.
                If oRF.DocumentDescriptor Is Nothing Then Continue For
                Dim sFN As String = oRF.FullFileName
                If sFN.Length = 0 Then Continue For
                sbRefLocal.Append(RelativePath(sFN)).AppendLine()
                ' Names are compared case-insensitively, and the new name is tested first. A
                ' reference that already points to ffnRefNew counts as both found and replaced, so
                ' repeating a finished replacement still returns a nonzero count.
                If String.Compare(sFN, ffnRefNew, True) = 0 Then
                    iFound += 1 : iRefReplced += 1 'Уже в данном файле есть искомая ссылка
                ElseIf String.Compare(sFN, ffnRefOld, True) = 0 Then
                    iFound += 1
                    If ffnRefNew.Length > 0 Then
                        'Replace reference
                        Try : oRF.PutLogicalFileNameUsingFull(ffnRefNew)
                        Catch ex As Exception
                            ' A descriptor whose replacement throws is skipped silently; it counts
                            ' as found but not replaced.
                            Continue For
                        End Try
                        Try
                            ' Success is confirmed by re-reading FullFileName, so a call that
                            ' returns without error but leaves the old name does not raise the
                            ' count.
                            If String.Compare(oRF.FullFileName, ffnRefNew, True) = 0 Then iRefReplced += 1
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        ElseIf ffnRefOld Like "*.[iI][dDpPaA][wWtTmM]" = False Or ffnRefOld.Length = 0 And ffnRefNew Like "*.[iI][dDpPaA][wWtTmM]" = False Then
            ' Same scan as the Inventor-file branch, but for OLE references; here the change goes
            ' through FileDescriptor.ReplaceReference.
            For Each oRF As ReferencedOLEFileDescriptor In oApprentDoc.ReferencedOLEFileDescriptors
                If oRF.FileDescriptor Is Nothing Then Continue For
                Dim sFN As String = oRF.FullFileName
                If sFN.Length = 0 Then Continue For
                sbRefLocal.Append(RelativePath(sFN)).AppendLine()
                If String.Compare(sFN, ffnRefNew, True) = 0 Then
                    iFound += 1 : iRefReplced += 1 'Уже в данном файле есть искомая ссылка
                ElseIf String.Compare(sFN, ffnRefOld, True) = 0 Then
                    iFound += 1
                    If ffnRefNew.Length > 0 Then
                        'Replace reference
                        Try : oRF.FileDescriptor.ReplaceReference(ffnRefNew)
                        Catch ex As Exception
                            Continue For
                        End Try
                        Try
                            If String.Compare(oRF.FullFileName, ffnRefNew, True) = 0 Then iRefReplced += 1
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        End If

        ' A nonzero length converts to True. Check mode, with an empty ffnRefOld, therefore never
        ' reports a missing reference and never saves.
        If ffnRefOld.Length Then
            If iFound = 0 Then
                ' The message lists every reference collected in sbRefLocal, so the user can see
                ' what the container actually points to.
                Dim sMess As String = "Ссылка" & ControlChars.NewLine & RelativePath(ffnRefOld) & ControlChars.NewLine & _
                    NOT_FOUND & ControlChars.NewLine & ControlChars.NewLine & _
                    FOLLOWING_REFS_FOUND & ControlChars.NewLine & sbRefLocal.ToString
                MessExcl(sMess, MessageBoxButtons.OK)
            End If

            ' A save happens whenever the count is nonzero, even when the only hit was a reference
            ' that already pointed to the new file. If the save fails, the result is forced to 0
            ' so callers treat the replacement as not done.
            If iRefReplced Then
                MainStatus(CONTAINER_SAVING_3P)
                If ApprenticeDocSave(oApprentDoc) Then
                    AppRefreshCmd(ffnCont)
                Else
                    MessExcl(REF_NOT_REPLCED, vbOKOnly)
                    iRefReplced = 0
                End If
            End If
        End If

' Reached both by normal flow and by each GoTo, so the opened container is closed on every path
' after a successful open.
CloseContainer:
        oApprentDoc.Close()
        oApprentDoc = Nothing

        Return iRefReplced
    End Function

    ''' <summary>
    ''' Counts case-insensitive matches of ffnRef among the container's references, using the same
    ''' extension split as ReferencesReplaced; an empty collection gives 0.
    ''' </summary>
    Private Function ReferencesCount(ByVal oDoc As ApprenticeServerDocument, ByVal ffnRef As String) As Integer
        Dim ic As Integer = 0
        If ffnRef Like "*.[iI][dDpPaA][wWtTmM]" Then
            For Each oRF As ReferencedFileDescriptor In oDoc.ReferencedFileDescriptors
                If String.Compare(oRF.FullFileName, ffnRef, True) = 0 Then ic += 1
            Next
        Else
            For Each oRF As ReferencedOLEFileDescriptor In oDoc.ReferencedOLEFileDescriptors
                If String.Compare(oRF.FullFileName, ffnRef, True) = 0 Then ic += 1
            Next
        End If
        Return ic
    End Function


    ''' <summary>
    ''' Attaches to an already running Inventor through GetObject. If the container is open there,
    ''' it runs the "AppRefreshCmd" command so the session picks up the file just saved on disk.
    ''' Every failure is swallowed, including having no Inventor running.
    ''' </summary>
    Private Sub AppRefreshCmd(ByVal ffnAI As String)
        Try
            Dim oApp As Application = CType(GetObject(Nothing, INV_APP), Application)
            If oApp Is Nothing Then Exit Sub
            Dim oD As Document = oApp.Documents.ItemByName(ffnAI)
            If oD Is Nothing Then
            Else
                Dim oCtrlDef As ControlDefinition = oApp.CommandManager.ControlDefinitions("AppRefreshCmd")
                oCtrlDef.Execute()
                oD = Nothing
            End If
            oApp = Nothing

        Catch ex As Exception
        End Try
    End Sub

    Public Const EXT_IPJ As String = ".ipj"
    Public Function FullFileNameIPJ(ByVal pt As String) As String
        ' Accepts either a file path, in which case the search starts at its folder, or a folder
        ' path; if the result is not an existing directory, it returns "".
        If pt.Length = 0 Then Return ""
        Dim ptIpj As String = ""
        If FileExists(pt, False) Then ptIpj = IO.Path.GetDirectoryName(pt) Else ptIpj = pt

        If DirectoryExists(ptIpj, False) = False Then Return ""
        Dim ip As Integer = ptIpj.Length
        Dim afnIPJ As String()
        ' Walks up from the deepest folder, returning the first .ipj found in the nearest folder.
        ' Example: C:\A\B\x.ipt checks C:\A\B, then C:\A, then C:. The loop ends when no separator
        ' is left before ip.
        While ip > 0
            afnIPJ = DirectoryGetFiles(ptIpj.Substring(0, ip), MASK_IPJ, IO.SearchOption.TopDirectoryOnly)
            If ArrayIsEmpty(afnIPJ) Then
            Else
                ' Only the first file that DirectoryGetFiles returns is used, so a folder holding
                ' several .ipj files yields whichever one comes first in that array.
                Return afnIPJ(0)
            End If
            ip = ptIpj.LastIndexOf(IO.Path.DirectorySeparatorChar, ip - 1)
        End While
        Return ""
    End Function

    Private Const DIFFERENT_VERIONS As String = "Текущая версия Autodesk Inventor не соответствует" & ControlChars.NewLine & _
                    "версии Autodesk Inventor, в которой был сохранен файл-контейнер." & ControlChars.NewLine & _
                    "Замена ссылки не возможна."
    Private Const PN_NOT_CHANGE As String = "Невозможно изменить Part Number в файле"
    Private Const REF_CAN_NOT_REPLCE As String = "Ссылка не может быть заменена."
    Private Const POSSIBLE_CAUSES As String = "Возможные причины:" & ControlChars.NewLine & _
            "1 Файл защищен от записи." & ControlChars.NewLine & _
            "2 Текущая версия Autodesk Inventor не соответствует" & ControlChars.NewLine & _
            "  версии Autodesk Inventor, в которой был сохранен файл."
    Private Const REF_NOT_FOUND As String = "Ссылка не найдена"
    Private Const REF_NOT_REPLCED As String = "Невозможно заменить ссылку"
    Private Const CONTAINER_LOADING_3P As String = "Загрузка контейнера ..."
    Private Const REPLACE_CHECK_3P As String = "Проверка замены ..."
    Private Const CONTAINER_CHECK_SAVING_3P As String = "Проверка сохраненения контейнера ..."
    Private Const CONTAINER_SAVING_3P As String = "Сохраненение контейнера ..."
    Private Const FIND_REFER_3P As String = "Поиск ссылки ... "
    Private Const REPLACE_REFER_3P As String = "Замена ссылки ... "
    Private Const REFER As String = "Ссылка"
    Private Const NOT_FOUND As String = "не найдена."
    Private Const FOLLOWING_REFS_FOUND As String = "Найдены следующие ссылки:"
    Private Const CANNOT_OPEN_FILE As String = "Не могу открыть файл"
    Private Const SP As String = "SP"
    Private Const S1_SP As String = " SP"
    Public Const MASK_IPJ As String = "*.ipj"

    Private Const GET_PART_NUMBER_3P As String = "Чтение Part Number ..."
    Private Const SET_PART_NUMBER_3P As String = "Запись Part Number ..."

    Public Sub RunAutodeskInventor(ByVal ffn As String)
        Try
            ' CreateObject starts Inventor or obtains an instance of it. If AppExit is already
            ' true, that instance is quit right away before anything is opened.
            Dim oApp As Application = CType(CreateObject(INV_APP), Application)
            If oApp Is Nothing Then MessExcl(AI_NO_ACCESS, vbOKOnly) : Exit Sub
            If AppExit() Then oApp.Quit() : Exit Sub
            Dim sFFN_IPJ As String = FullFileNameIPJ(ffn)


            If sFFN_IPJ.Length > 0 Then
                Dim oInvProject As DesignProject = Nothing

                Try

                    ' A project file that is not registered with the design project manager throws
                    ' here; the error is ignored and the active project stays as it is.
                    oInvProject = oApp.DesignProjectManager.DesignProjects.ItemByName(sFFN_IPJ)
                Catch ex As Exception

                End Try

                If oInvProject Is Nothing Then
                Else
                    oInvProject.Activate(True)
                End If
            End If
            oApp.WindowState = WindowsSizeEnum.kMaximize
            oApp.Visible = True
            If AppExit() Then Exit Sub
            ' Opens the file visibly (second argument True); the references are then released
            ' without closing Inventor, which stays open for the user.
            Dim oDoc As Document = oApp.Documents.Open(ffn, True)
            oApp = Nothing
            oDoc = Nothing
        Catch ex As Exception
            MessExce("RunAutodeskInventor", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every OLE reference in ffnCont whose name matches ffnRefOLE case-insensitively and
    ''' returns how many were deleted. It returns 0 when the container cannot be opened, when
    ''' nothing matched, or when the final save fails.
    ''' </summary>
    Public Function ReferencesOLEDeleted(ByVal ffnCont As String, ByVal ffnRefOLE As String) As Integer
        Dim ic As Integer = 0

        Dim oDoc As ApprenticeServerDocument = ApprenticeDocOpen(ffnCont)
        If oDoc Is Nothing Then Return 0
        If AppExit() Then
        Else
            For Each oRF As ReferencedOLEFileDescriptor In oDoc.ReferencedOLEFileDescriptors
                If String.Compare(oRF.FullFileName, ffnRefOLE, True) = 0 Then
                    Try
                        ' Every OLE type branch calls the same Delete; a failure on one reference
                        ' shows a message and the loop goes on with the rest.
                        Select Case oRF.OLEDocumentType
                            Case OLEDocumentTypeEnum.kOLETextType 'The OLE Type is Text.
                                oRF.Delete()
                            Case OLEDocumentTypeEnum.kOLEPictureMetafileType 'The OLE Type is Picture Metafile
                                oRF.Delete()
                            Case OLEDocumentTypeEnum.kOLEBitmapType 'The OLE Type is Bitmap.
                                oRF.Delete()
                            Case Else
                                oRF.Delete()
                        End Select
                        ic += 1
                    Catch ex As Exception
                        MessExcl("В файле" & ControlChars.NewLine & ffnCont & ControlChars.NewLine & "ссылка на файл" _
                                 & ControlChars.NewLine & ffnRefOLE & ControlChars.NewLine & "не удалена", MessageBoxButtons.OK)
                    End Try
                End If
            Next

            ' Saves once after all deletions rather than once per reference; on success a running
            ' Inventor is asked to refresh the container.
            If ic Then
                If ApprenticeDocSave(oDoc) Then
                    AppRefreshCmd(ffnCont)
                Else
                    ic = 0
                End If
            End If
        End If

        oDoc.Close()
        oDoc = Nothing

        Return ic
    End Function

    Private Function ApprenticeDocSave(ByVal oDoc As ApprenticeServerDocument, Optional ByVal bMess As Boolean = False) As Boolean
        Try
            ' Saving is refused when the major version that last saved the file differs from the
            ' Apprentice major version. This message is always shown, while bMess controls only
            ' the messages for exceptions.
            If Not oDoc.SoftwareVersionSaved.Major = moApprentice.SoftwareVersion.Major Then
                MessExcl(DIFFERENT_VERIONS, vbOKOnly) : Return False
            End If
        Catch ex As Exception
            ' The "Метка 1" or "Метка 2" suffix tells the user which stage failed: the version
            ' check or the save itself.
            If bMess Then MessExcl(REF_CAN_NOT_REPLCE & ControlChars.NewLine & ControlChars.NewLine & POSSIBLE_CAUSES & ControlChars.NewLine & "Метка 1", vbOKOnly)
            Return False
        End Try

        If AppExit() Then Return False
        Dim ic1 As Integer = 0, ic2 As Integer = 0
        Try
            ic1 = oDoc.FileSaveCounter
            With moApprentice.FileSaveAs
                .AddFileToSave(oDoc, oDoc.FullFileName)
                .ExecuteSave()
            End With
            FileSetLastWriteTime(oDoc.FullFileName)
            ic2 = oDoc.FileSaveCounter
        Catch ex As Exception
            If bMess Then MessExcl(REF_CAN_NOT_REPLCE & ControlChars.NewLine & ControlChars.NewLine & POSSIBLE_CAUSES & ControlChars.NewLine & "Метка 2", vbOKOnly)
            Return False
        End Try

        ' Success is judged by FileSaveCounter, not by the absence of errors. For example, a
        ' counter of 5 before and 6 after gives True, while an ExecuteSave that writes nothing
        ' leaves 5 and gives False.
        Return ic2 > ic1
    End Function

    ''' <summary>
    ''' Проверка возможности сохранения контейнера, при каторой обновляется File.LastWriteTime
    ''' </summary>
    Public Function ReplaceIsPossible(ByVal ffnCont As String) As Boolean
        Dim ocont As ApprenticeServerDocument
        Dim bPossible As Boolean = False
        Dim sDateSizePath As String
        ocont = ApprenticeDocOpen(ffnCont)
        If ocont Is Nothing Then
        Else
            ' DateSizePath is taken before the save because the save changes the file's write
            ' time; the earlier value is passed to UpdateArrayFilesListNew together with the path.
            sDateSizePath = DateSizePath(ffnCont)
            bPossible = ApprenticeDocSave(ocont, True)
            If AppExit() Then Return False
            If bPossible Then
                UpdateArrayFilesListNew(sDateSizePath, ffnCont, "", "", "")
            End If
            ocont.Close() : ocont = Nothing
        End If
        Return bPossible
    End Function

    Public Function GetPartNumberFromFile(ByVal ffn As String) As String
        ' Only names ending in "i" followed by a or p and then m or t, such as .ipt and .iam, are
        ' read; any other file returns "" without being opened.
        If ffn Like "*.[iI][aApP][mMtT]" = False Then Return ""
        MainStatus(GET_PART_NUMBER_3P)
        Dim oDoc As ApprenticeServerDocument = Nothing
        Try
            oDoc = ApprenticeDocOpen(ffn)
            ' Exit Try falls through to the close and status reset below, so an unopened file or
            ' an exit request returns "".
            If oDoc Is Nothing Then Exit Try
            If AppExit() Then Exit Try
            ' Reads the value at property set 3, item 2, the same slot that SetPartNumber writes.
            Dim sPN As String = oDoc.PropertySets.Item(3).Item(2).Value.ToString
            Try : oDoc.Close() : Catch ex As Exception
            End Try
            oDoc = Nothing
            ' Runs of doubled apostrophes are collapsed step by step, and each remaining
            ' apostrophe then becomes a double quote. For example, ab''c becomes ab'c and then
            ' ab"c, and '''' shrinks to '' and then to '.
            While sPN.IndexOf("''") >= 0
                sPN = sPN.Replace("''", "'")
            End While
            sPN = sPN.Replace("'", Chr(34))
            MainStatus("")
            Return sPN
        Catch ex As Exception
            MessExce("GetPartNumberFromFile", ex)
        End Try
        If oDoc IsNot Nothing Then oDoc.Close()
        MainStatus("")
        Return ""
    End Function

    ''' <summary>
    ''' Writes sPnum into property set 3, item 2 and returns True only when the flush and close
    ''' succeed; any other outcome returns False after a message.
    ''' </summary>
    Public Function SetPartNumber(ByVal ffn As String, ByVal sPnum As String) As Boolean
        Dim oApDoc As ApprenticeServerDocument
        MainStatus(SET_PART_NUMBER_3P)
        oApDoc = ApprenticeDocOpen(ffn)
        If oApDoc Is Nothing Then
        Else
            If AppExit() Then MainStatus("") : oApDoc = Nothing : Return False

            Try
                With oApDoc
                    With .PropertySets
                        .Item(3).Item(2).Value = sPnum
                        ' FlushToFile writes only the property sets, so this path does not go
                        ' through ApprenticeDocSave, its version check or its save counter.
                        .FlushToFile()
                    End With
                    oApDoc.Close()
                End With
                oApDoc = Nothing
                ' The last write time is updated only after a successful flush, just as
                ' ApprenticeDocSave does after a save.
                FileSetLastWriteTime(ffn)
                MainStatus("")
                Return True
            Catch ex As Exception
                MessExcl(PN_NOT_CHANGE & ControlChars.NewLine & ffn & ControlChars.NewLine _
                       & POSSIBLE_CAUSES, vbOKOnly)
            End Try

            Try
                ' Cleanup after a failed write; a close error here is ignored so that the status
                ' line is still cleared.
                oApDoc.Close()
            Catch ex As Exception
            End Try
        End If
        MainStatus("")
        oApDoc = Nothing
        Return False
    End Function

    Public Function GetImageFromThumbnailView(ByVal ffn As String) As System.Drawing.Image
        'Inventor.thumbnail view
        Try
            ' Reads the thumbnail through a separate thumbnail provider, without opening the file
            ' in Apprentice; any failure returns Nothing.
            Dim oThV As InventorThumbnailViewLib.ThumbnailProvider = New InventorThumbnailViewLib.ThumbnailProviderClass
            Dim oPictureDisp As stdole.IPictureDisp = oThV.GetThumbnail(ffn)
            Return IPictureDispToImage(oPictureDisp)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function


    Public Function GetImageFromApprentice(ByVal ffn As String) As System.Drawing.Image
        Dim oD As ApprenticeServerDocument = Nothing
        Try
            oD = ApprenticeDocOpen(ffn)
            If oD Is Nothing Then Return Nothing
            ' The thumbnail is taken before the document is closed, and the conversion runs after
            ' the close; on an exception the document is closed and Nothing is returned.
            Dim oPictureDisp As stdole.IPictureDisp = oD.Thumbnail()

            oD.Close() : oD = Nothing
            Return IPictureDispToImage(oPictureDisp)
        Catch ex As Exception
            If oD IsNot Nothing Then oD.Close()
        End Try
        Return Nothing
    End Function


End Module
