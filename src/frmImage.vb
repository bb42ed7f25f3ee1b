''' <summary>
''' A floating image window that keeps its place relative to the top-right corner of frmMain. The
''' place is two offsets: giImageTop, the main window's top minus this window's top, and
''' giImageRight, the gap between the two right edges. These are saved as "top,right" under
''' IMAGE_LOCATION. Load turns them back into a position, and Move recomputes and saves them. mbLoad
''' and gbMainMove stop moves made by code from being saved.
''' </summary>
Public Class frmImage

#Region " Constants "

    Private Const IMAGE_LOCATION As String = "ImageLocation"

#End Region

    '-------------------------------------------------------------------------------
    Private mbLoad As Boolean = False

    '-------------------------------------------------------------------------------
    Private Sub frmImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set while Load positions the window, so the Move events that follow do not overwrite the
        ' stored offsets.
        mbLoad = True
        Dim sCoord As String = GetSetting(gsAppName, "Settings", IMAGE_LOCATION, _
            "0,0")
        Try
            Dim asPaneCoord() As String = Split(sCoord, ",")
            ' A stored value without exactly two parts leaves the designer position. For example,
            ' "20,10" with the main window at Top 100, Left 0 and Width 800, and this window 300
            ' wide, gives Top 80 and Left 490.
            If asPaneCoord.Length = 2 Then
                giImageTop = CInt(asPaneCoord(0))
                giImageRight = CInt(asPaneCoord(1))
                Me.Top = frmMain.Top - giImageTop
                Me.Left = frmMain.Left + frmMain.Width - (Me.Width + giImageRight)
            End If
        Catch ex As System.Exception
            ' A non-numeric part falls back to lining up with the main window's top-right corner.
            Me.Top = frmMain.Top
            Me.Left = frmMain.Left + frmMain.Width - Me.Width
        End Try
        mbLoad = False
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub frmImage_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Move
        If gbMainMove Then Exit Sub
        If mbLoad Then Exit Sub
        ' These are the Load formulas inverted, so saving and restoring round-trip.
        giImageTop = frmMain.Top - Me.Top
        giImageRight = frmMain.Left + frmMain.Width - (Me.Left + Me.Width)
        SaveSetting(gsAppName, "Settings", IMAGE_LOCATION, _
            giImageTop.ToString & "," & giImageRight.ToString)
    End Sub

End Class
