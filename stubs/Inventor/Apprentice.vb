' Stand-in for Autodesk Inventor's Apprentice server: no Inventor can be had here. It reads and
' writes stand-in documents, UTF-8 text files with one entry a line:
'   Version 19 / PartNumber A-100 / Designer Petrov / Ref Sub/Part1.ipt /
'   SuppressedRef Sub/Part2.ipt / OLE Docs/spec.txt
' Reference paths are relative to the document's folder or absolute; a relative one not found
' there is looked up from the project's workspace, the folder of the nearest .ipj above it.
Namespace Inventor

    Public Class ApprenticeServerComponent
        ''' <summary>The one major version this server saves; other versions are refused by the caller.</summary>
        Public Const MAJOR_VERSION As Integer = 19

        Public ReadOnly Property SoftwareVersion As New SoftwareVersion
        Public ReadOnly Property FileOptions As New FileOptions
        Public ReadOnly Property FileSaveAs As New FileSaveAs

        Public Function Open(ByVal fullFileName As String) As ApprenticeServerDocument
            Return New ApprenticeServerDocument(fullFileName)
        End Function
    End Class

    Public Class ApprenticeServerComponentClass
        Inherits ApprenticeServerComponent
    End Class

    Public Class SoftwareVersion
        Public ReadOnly Property DisplayName As String = "Apprentice stand-in " & ApprenticeServerComponent.MAJOR_VERSION
        Public ReadOnly Property ServicePack As Integer = 0
        Public ReadOnly Property Is64BitVersion As Boolean = Environment.Is64BitProcess
        Public ReadOnly Property Major As Integer

        Public Sub New(Optional ByVal iMajor As Integer = ApprenticeServerComponent.MAJOR_VERSION)
            Major = iMajor
        End Sub
    End Class

    Public Class FileOptions
        ''' <summary>INVENTOR_PROJECTS_PATH, always ending with a separator; "" when unset.</summary>
        Public ReadOnly Property ProjectsPath As String
            Get
                Dim pt As String = Environment.GetEnvironmentVariable("INVENTOR_PROJECTS_PATH")
                If String.IsNullOrEmpty(pt) Then Return ""
                Return Path.GetFullPath(pt).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            End Get
        End Property

        Public ReadOnly Property ContentCenterPath As String
            Get
                ' Both paths come from environment variables in this stub, whereas Inventor takes
                ' them from its file options.
                Return If(Environment.GetEnvironmentVariable("INVENTOR_CONTENT_CENTER_PATH"), "")
            End Get
        End Property
    End Class

    Public Class FileSaveAs
        Private ReadOnly mToSave As New List(Of KeyValuePair(Of ApprenticeServerDocument, String))

        Public Sub AddFileToSave(ByVal doc As ApprenticeServerDocument, ByVal fullFileName As String)
            mToSave.Add(New KeyValuePair(Of ApprenticeServerDocument, String)(doc, fullFileName))
        End Sub

        Public Sub ExecuteSave()
            Try
                For Each kv In mToSave
                    kv.Key.WriteTo(kv.Value)
                Next
            Finally
                mToSave.Clear()
            End Try
        End Sub
    End Class

    Public Class ApprenticeServerDocument
        Private ReadOnly mRefs As New List(Of ReferencedFileDescriptor)
        Private ReadOnly mOles As New List(Of ReferencedOLEFileDescriptor)
        Friend PartNumber As String = ""
        Friend Designer As String = ""

        Public ReadOnly Property FullFileName As String
        Public ReadOnly Property SoftwareVersionSaved As SoftwareVersion
        Public ReadOnly Property FileSaveCounter As Integer
        Public ReadOnly Property PropertySets As PropertySets

        ''' <summary>Throws for a missing file or one that is not a stand-in document.</summary>
        Friend Sub New(ByVal ffn As String)
            FullFileName = Path.GetFullPath(ffn)
            Dim lines() As String = File.ReadAllLines(FullFileName, Text.Encoding.UTF8)
            Dim iMajor As Integer
            If lines.Length = 0 OrElse Not lines(0).StartsWith("Version ") OrElse _
               Not Integer.TryParse(lines(0).Substring(8), iMajor) Then
                Throw New InvalidDataException("Not an Inventor document: " & FullFileName)
            End If
            SoftwareVersionSaved = New SoftwareVersion(iMajor)
            For i As Integer = 1 To lines.Length - 1
                Dim sLine As String = lines(i)
                If sLine.Trim.Length = 0 Then Continue For
                Dim ip As Integer = sLine.IndexOf(" "c)
                Dim sKey As String = If(ip < 0, sLine, sLine.Substring(0, ip))
                Dim sValue As String = If(ip < 0, "", sLine.Substring(ip + 1))
                Select Case sKey
                    Case "PartNumber" : PartNumber = sValue
                    Case "Designer" : Designer = sValue
                    Case "Ref", "SuppressedRef"
                        mRefs.Add(New ReferencedFileDescriptor(Me, sValue, sKey = "SuppressedRef"))
                    Case "OLE" : mOles.Add(New ReferencedOLEFileDescriptor(Me, sValue))
                    Case Else : Throw New InvalidDataException("Unknown entry in " & FullFileName & ": " & sLine)
                End Select
            Next
            PropertySets = New PropertySets(Me)
        End Sub

        Public ReadOnly Property ReferencedFileDescriptors As ReferencedFileDescriptors
            Get
                Return New ReferencedFileDescriptors(mRefs)
            End Get
        End Property

        Public ReadOnly Property ReferencedOLEFileDescriptors As ReferencedOLEFileDescriptors
            Get
                Return New ReferencedOLEFileDescriptors(mOles)
            End Get
        End Property

        ''' <summary>
        ''' This stub draws the file name on a blank bitmap instead of returning the thumbnail
        ''' Inventor saves inside the file.
        ''' </summary>
        Public Function Thumbnail() As stdole.IPictureDisp
            Return New Picture(FullFileName)
        End Function

        ''' <summary>
        ''' Close does nothing in this stub, whereas Inventor's Close releases the document.
        ''' </summary>
        Public Sub Close()
        End Sub

        Friend Sub RemoveOle(ByVal ole As ReferencedOLEFileDescriptor)
            mOles.Remove(ole)
        End Sub

        ''' <summary>
        ''' A relative path is taken from the document's folder; where no file is there, from the
        ''' folder of the nearest .ipj above it, so a container moved within its project keeps
        ''' its references.
        ''' </summary>
        Friend Function Resolve(ByVal sStored As String) As String
            Dim sDir As String = Path.GetDirectoryName(FullFileName)
            Dim ffn As String = Path.GetFullPath(Path.Combine(sDir, sStored))
            If File.Exists(ffn) Then Return ffn
            While sDir IsNot Nothing
                If Directory.GetFiles(sDir, "*.ipj").Length > 0 Then
                    Dim ffnWorkspace As String = Path.GetFullPath(Path.Combine(sDir, sStored))
                    Return If(File.Exists(ffnWorkspace), ffnWorkspace, ffn)
                End If
                sDir = Path.GetDirectoryName(sDir)
            End While
            Return ffn
        End Function

        Friend Sub WriteTo(ByVal ffn As String)
            Dim sb As New Text.StringBuilder
            sb.Append("Version ").Append(SoftwareVersionSaved.Major).AppendLine()
            sb.Append("PartNumber ").Append(PartNumber).AppendLine()
            sb.Append("Designer ").Append(Designer).AppendLine()
            For Each oRef In mRefs
                sb.Append(If(oRef.DocumentDescriptor.ReferenceSuppressed, "SuppressedRef ", "Ref ")).Append(oRef.Stored).AppendLine()
            Next
            For Each oOle In mOles
                sb.Append("OLE ").Append(oOle.Stored).AppendLine()
            Next
            File.WriteAllText(ffn, sb.ToString, New Text.UTF8Encoding(False))
            _FileSaveCounter += 1
        End Sub
    End Class

    Public Class ReferencedFileDescriptor
        Private ReadOnly mDoc As ApprenticeServerDocument
        Friend Stored As String
        Public ReadOnly Property DocumentDescriptor As DocumentDescriptor

        Friend Sub New(ByVal doc As ApprenticeServerDocument, ByVal sStored As String, ByVal bSuppressed As Boolean)
            mDoc = doc : Stored = sStored
            DocumentDescriptor = New DocumentDescriptor(bSuppressed)
        End Sub

        Public ReadOnly Property FullFileName As String
            Get
                Return mDoc.Resolve(Stored)
            End Get
        End Property

        Public Sub PutLogicalFileNameUsingFull(ByVal fullFileName As String)
            Stored = Path.GetFullPath(fullFileName)
        End Sub
    End Class

    Public Class DocumentDescriptor
        Public ReadOnly Property ReferenceSuppressed As Boolean

        Friend Sub New(ByVal bSuppressed As Boolean)
            ReferenceSuppressed = bSuppressed
        End Sub
    End Class

    Public Class ReferencedOLEFileDescriptor
        Private ReadOnly mDoc As ApprenticeServerDocument
        Friend Stored As String
        Public ReadOnly Property FileDescriptor As FileDescriptor
        ''' <summary>Every stand-in OLE reference is a linked file.</summary>
        Public ReadOnly Property OLEDocumentType As OLEDocumentTypeEnum = OLEDocumentTypeEnum.kOLEDocumentLinkObject

        Friend Sub New(ByVal doc As ApprenticeServerDocument, ByVal sStored As String)
            mDoc = doc : Stored = sStored
            FileDescriptor = New FileDescriptor(Me)
        End Sub

        Public ReadOnly Property FullFileName As String
            Get
                Return mDoc.Resolve(Stored)
            End Get
        End Property

        Public Sub Delete()
            mDoc.RemoveOle(Me)
        End Sub
    End Class

    Public Class FileDescriptor
        Private ReadOnly mOle As ReferencedOLEFileDescriptor

        Friend Sub New(ByVal ole As ReferencedOLEFileDescriptor)
            mOle = ole
        End Sub

        Public Sub ReplaceReference(ByVal fullFileName As String)
            mOle.Stored = Path.GetFullPath(fullFileName)
        End Sub
    End Class

    ''' <summary>A snapshot of the references, so deleting one while walking them is safe.</summary>
    Public Class DescriptorSnapshot(Of T)
        Implements IEnumerable
        Private ReadOnly mItems As T()

        Friend Sub New(ByVal items As List(Of T))
            mItems = items.ToArray
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Length
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mItems.GetEnumerator
        End Function
    End Class

    Public Class ReferencedFileDescriptors
        Inherits DescriptorSnapshot(Of ReferencedFileDescriptor)

        Friend Sub New(ByVal items As List(Of ReferencedFileDescriptor))
            MyBase.New(items)
        End Sub
    End Class

    Public Class ReferencedOLEFileDescriptors
        Inherits DescriptorSnapshot(Of ReferencedOLEFileDescriptor)

        Friend Sub New(ByVal items As List(Of ReferencedOLEFileDescriptor))
            MyBase.New(items)
        End Sub
    End Class

    ''' <summary>Set 3 holds the part number (item 2) and the designer (item 24).</summary>
    Public Class PropertySets
        Private ReadOnly mDoc As ApprenticeServerDocument

        Friend Sub New(ByVal doc As ApprenticeServerDocument)
            mDoc = doc
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As PropertySet
            Get
                ' Any index other than 3 throws in this stub, whereas Inventor documents carry
                ' several property sets.
                If index <> 3 Then Throw New ArgumentException("No property set " & index)
                Return New PropertySet(mDoc)
            End Get
        End Property

        ''' <summary>Writes the document back with its properties, with no check of its version.</summary>
        Public Sub FlushToFile()
            mDoc.WriteTo(mDoc.FullFileName)
        End Sub
    End Class

    Public Class PropertySet
        Private ReadOnly mDoc As ApprenticeServerDocument

        Friend Sub New(ByVal doc As ApprenticeServerDocument)
            mDoc = doc
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As [Property]
            Get
                ' Only the part number and designer items exist here, and any other item index
                ' throws.
                If index <> 2 AndAlso index <> 24 Then Throw New ArgumentException("No property " & index)
                Return New [Property](mDoc, index)
            End Get
        End Property
    End Class

    Public Class [Property]
        Private ReadOnly mDoc As ApprenticeServerDocument
        Private ReadOnly mIndex As Integer

        Friend Sub New(ByVal doc As ApprenticeServerDocument, ByVal index As Integer)
            mDoc = doc : mIndex = index
        End Sub

        Public Property Value As Object
            Get
                Return If(mIndex = 2, mDoc.PartNumber, mDoc.Designer)
            End Get
            Set(ByVal value As Object)
                If mIndex = 2 Then mDoc.PartNumber = CStr(value) Else mDoc.Designer = CStr(value)
            End Set
        End Property
    End Class

End Namespace
