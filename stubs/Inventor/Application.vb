' Stand-in declarations of Autodesk Inventor's application types, so the program compiles. No
' Inventor runs here: nothing implements them, GetObject finds no running Inventor, and the
' program's Catch blocks take over as on a machine where Inventor is closed.
Namespace Inventor

    Public Interface Application
        ReadOnly Property Documents As Documents
        ReadOnly Property DesignProjectManager As DesignProjectManager
        ReadOnly Property CommandManager As CommandManager
        Property WindowState As WindowsSizeEnum
        Property Visible As Boolean
        Sub Quit()
    End Interface

    Public Interface Documents
        Function ItemByName(ByVal fullDocumentName As String) As Document
        Function Open(ByVal fullDocumentName As String, Optional ByVal openVisible As Boolean = True) As Document
    End Interface

    Public Interface Document
    End Interface

    Public Interface DesignProjectManager
        ReadOnly Property DesignProjects As DesignProjects
    End Interface

    Public Interface DesignProjects
        Function ItemByName(ByVal fullFileName As String) As DesignProject
    End Interface

    Public Interface DesignProject
        Sub Activate(Optional ByVal setAsDefaultProject As Boolean = True)
    End Interface

    Public Interface CommandManager
        ReadOnly Property ControlDefinitions As ControlDefinitions
    End Interface

    Public Interface ControlDefinitions
        Default ReadOnly Property Item(ByVal name As String) As ControlDefinition
    End Interface

    Public Interface ControlDefinition
        Sub Execute()
    End Interface

    Public Enum WindowsSizeEnum
        kNormal
        kMaximize
    End Enum

    Public Enum OLEDocumentTypeEnum
        kOLEDocumentLinkObject
        kOLETextType
        kOLEPictureMetafileType
        kOLEBitmapType
    End Enum

End Namespace
