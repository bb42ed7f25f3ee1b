' Declares the form's settings and state flags with their starting values, builds the designer
' controls in the constructor and releases designer components when the form is disposed.
Imports <xmlns:wn="http://www.w3.org/2001/XMLSchema">
Imports <xmlns:bc="BelveVex_namespace.xsd">
Imports VB = Microsoft.VisualBasic

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Variables"
    Private mbRefsReplaceable As Boolean = False
    Private oColorWindowText As System.Drawing.Color = Drawing.Color.FromKnownColor(Drawing.KnownColor.WindowText)
    ''' <summary>
    ''' Enum ToString gives the member name, so this starts as the text "Normal".
    ''' </summary>
    Private msWinLocSize As String = FormWindowState.Normal.ToString
    Private mbStartWithLastDirs As Boolean = False
    Private msLastDirL As String = ""
    Private msLastDirR As String = ""
    Private msLastActivePanelName As String = LV_L
    Private mbStartInCenter As Boolean = True
    Private mbRequestToWorkingMode As Boolean = True
    Private mbAutoFind As Boolean = True
    Private mbCheckBeforeReplace As Boolean = True
    Private mbSplitFiftyFifty As Boolean = True
    Private mbShowImage As Boolean = True
    Private mbShowConsBySelFold As Boolean = False
    Private mbShowRefsBySelFold As Boolean = False
    Private mbShowDesi As Boolean = False
    Private mbGoToNewFold As Boolean = True
    Private mbShowSearchReport As Boolean = True
    ''' <summary>
    ''' A VB array bound is the upper index, so this holds eight strings, indices 0 to 7.
    ''' </summary>
    Private mColPanel(7) As String
    ''' <summary>
    ''' Six strings, indices 0 to 5.
    ''' </summary>
    Private mColConsRefs(5) As String
    Private mbFindWasExec As Boolean = False
    Private mbNotComboChanged As Boolean = False
    Private mbMoveRename As Boolean = False
    Private mbCopy As Boolean = False
    Private mbMakeDirectory As Boolean = False
    Private mbPanelGotFocus As Boolean = False
    Private mbListViewItemSelect As Boolean = False
    Private mbReplaceCheck As Boolean = False
    Private mbReplaceCheckCancel As Boolean = False
    Private mbReplacesReference As Boolean = False
    Private mbSelectFiles As Boolean = False
    Private msSelectedPath As String = ""
    Private mbGoToFold As Boolean = False
    Private mbGoToFile As Boolean = False
    Private mbLoad As Boolean = True
    Private bPreviewChecked As Boolean = False
#End Region

    'Required by the Windows Form Designer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit dispose, and the null check covers a
        ' form with no designer components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on every path, so the base form frees its own resources even when nothing above was
        ' disposed.
        MyBase.Dispose(disposing)
    End Sub

End Class
