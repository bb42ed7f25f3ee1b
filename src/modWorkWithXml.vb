' Rewrites the paths section of an XML project file so that it lists the given library folders.
' LibraryPathsUpdate loads the file through DocXmlLoad and keeps only the ProjectPaths children
' whose first attribute is Workspace. It then clones the Workspace entry once per library path,
' sets the clone's pathtype to Library and fills in its name and path. Finally it writes the
' document back through DocXmlSave to the file it was loaded from. A failure at any step shows a
' message, and the function returns False.
Option Strict Off
Option Explicit On

Module modWorkWithXml
    '----------------------------------------
    '
    ' Работа с XML файлами проектов
    '
    '----------------------------------------
    Private Const PROJECT_PATHS As String = "ProjectPaths"
    Private Const PATHTYPE As String = "pathtype"
    Private Const LIBRARY As String = "Library"
    Private Const WORKSPACE As String = "Workspace"

    Private Const CAN_NOT_SAVE As String = "Невозможно сохранить файл"
    Private Const TAG_PROJECT_PATHS_NOT_FOUND As String = "Тэг <ProjectPaths> не найден."
    Public Const LIBR_PATHS_NOT_FOUND As String = "Пути библиотек не найдены"
    Private Const LIBR_PATHS_NOT_UPDATE As String = vbCrLf & vbCrLf & "Пути библиотек не обновлены."
    Private Const LIBR_S1 As String = "Library "

    Public Function LibraryPathsUpdate(ffnIpj As String, arrLibrPaths() As String) As Boolean
        '----------------------
        ' Обновление библиотек
        '----------------------
        LibraryPathsUpdate = False
        ' DocXmlLoad returns Nothing on any load error and shows nothing itself, because bMess
        ' defaults to False, so this is the only message the user sees.
        Dim oDocXml As System.Xml.XmlDocument = DocXmlLoad(ffnIpj)
        If oDocXml Is Nothing Then
            modCommon.MessExcl("Невозможно загрузить файл" & vbCrLf & ffnIpj & LIBR_PATHS_NOT_UPDATE, System.Windows.Forms.MessageBoxButtons.OK)
        Else
            ' Only the first ProjectPaths element in the document is edited; Item(0) yields
            ' Nothing when there is none.
            Dim oProjectPaths As System.Xml.XmlNode = oDocXml.GetElementsByTagName(PROJECT_PATHS).Item(0)
            ' Parent for library (Workspace parent)
            Dim oParentLibr As System.Xml.XmlNode = Nothing
            ' Checking points...
            If oProjectPaths Is Nothing Then
                MessExcl(TAG_PROJECT_PATHS_NOT_FOUND & vbCrLf & vbCrLf & LIBR_PATHS_NOT_UPDATE, System.Windows.Forms.MessageBoxButtons.OK)
            Else
                ' Purge the tree
                For i As Integer = oProjectPaths.ChildNodes.Count - 1 To 0 Step -1
                    With oProjectPaths
                        ' The loop runs backwards so that RemoveChild does not shift the indexes
                        ' of children not yet visited. Children with no attributes are removed,
                        ' and only the first attribute is compared, trimmed and case-insensitive.
                        If .ChildNodes.Item(i).Attributes.Count > 0 Then
                            If .ChildNodes.Item(i).Attributes(0).InnerText.Trim.Equals(WORKSPACE, StringComparison.CurrentCultureIgnoreCase) Then
                                ' If several children match, all are kept, and the template ends
                                ' as the first one in document order, because the backward loop
                                ' assigns it last.
                                oParentLibr = .ChildNodes.Item(i)
                            Else
                                .RemoveChild(.ChildNodes.Item(i))
                            End If
                        Else
                            .RemoveChild(.ChildNodes.Item(i))
                        End If
                    End With
                Next
                If oParentLibr Is Nothing Then
                    MessExcl("В свойствах проекта не задан путь Workspace" & vbCrLf & vbCrLf & LIBR_PATHS_NOT_UPDATE, System.Windows.Forms.MessageBoxButtons.OK)
                Else
                    ' Add libraries
                    If Not ArrayIsEmpty(arrLibrPaths) Then
                        Dim cCont As Integer = 0
                        For Each strLibrPath As String In arrLibrPaths
                            ' The deep clone brings the child elements along. The first child
                            ' receives the name and the last child the path, so with a single
                            ' child the path overwrites the name.
                            Dim oLibr As System.Xml.XmlNode = oParentLibr.CloneNode(True)
                            ' Set pathtype="Library"
                            For Each oAttribute As System.Xml.XmlAttribute In oLibr.Attributes
                                If oAttribute.Name.Equals(PATHTYPE, StringComparison.CurrentCultureIgnoreCase) Then
                                    oAttribute.Value = LIBRARY
                                    Exit For
                                End If
                            Next
                            ' Strips the project root plus one separator. For example, with
                            ' giProjectsPathLen 11, "C:\Projects\__Bolts" becomes "__Bolts". The
                            ' path must be at least giProjectsPathLen + 1 characters long, or
                            ' Substring throws.
                            Dim strLibrName As String = strLibrPath.Substring(giProjectsPathLen + 1)
                            ' Leading underscores are dropped, so "__Bolts" becomes "Bolts". A
                            ' name made only of underscores shrinks to "_" and becomes "Library
                            ' 1", and cCont keeps counting across the array. An empty name skips
                            ' the loop and stays empty.
                            Do While strLibrName.IndexOf("_") = 0
                                If strLibrName.Length > 1 Then
                                    strLibrName = strLibrName.Substring(1)
                                Else
                                    cCont += 1
                                    strLibrName = LIBR_S1 & cCont.ToString
                                End If
                            Loop
                            ' Set the Library name
                            oLibr.FirstChild.InnerText = strLibrName
                            ' Set path of library
                            oLibr.LastChild.InnerText = strLibrPath
                            ' Add library
                            oProjectPaths.AppendChild(oLibr)
                        Next
                    End If
                    ' The file is saved even when the array is empty, leaving only the Workspace
                    ' entries.
                    LibraryPathsUpdate = DocXmlSave(oDocXml)
                    If Not LibraryPathsUpdate Then
                        modCommon.MessExcl(CAN_NOT_SAVE & vbCrLf & ffnIpj & LIBR_PATHS_NOT_UPDATE, System.Windows.Forms.MessageBoxButtons.OK)
                    End If
                End If
            End If
        End If
    End Function

    Private Function DocXmlSave(oDocXml As System.Xml.XmlDocument, Optional bMess As Boolean = False) As Boolean
        '-----------------------
        ' Save XML file
        '-----------------------
        Try
            ' BaseURI is a file:// URI; its local path is the file that was loaded.
            oDocXml.Save(New Uri(oDocXml.BaseURI).LocalPath)
            Return True
        Catch ex As Exception
            ' Both callers here leave bMess False, so exceptions are swallowed and only the return
            ' value reports failure.
            If bMess Then modCommon.MessExce("DocXmlSave", ex)
        End Try
        Return False
    End Function

    Private Function DocXmlLoad(ffnXml As String, Optional bMess As Boolean = False) As System.Xml.XmlDocument
        '------------------------------
        ' Load file into XmlDocument
        '------------------------------
        Dim oDocXml As New System.Xml.XmlDocument()
        ' Turns off resolution of external resources such as DTDs or entities referenced by the
        ' file.
        oDocXml.XmlResolver = Nothing
        Try
            oDocXml.Load(ffnXml)
            Return oDocXml
        Catch ex As Exception
            If bMess Then modCommon.MessExce("DocXmlLoad", ex)
        End Try
        Return Nothing
    End Function
End Module
