' Stand-in for Inventor's thumbnail provider and for the VB6 compatibility library's
' IPictureDispToImage, which cannot be had here. A thumbnail is a small bitmap with the file's
' name drawn on it, made for any file the stand-in server can read.
Namespace Inventor

    Friend Class Picture
        Implements stdole.IPictureDisp
        Public ReadOnly Image As Bitmap

        Public Sub New(ByVal ffn As String)
            Image = New Bitmap(160, 120)
            Using g As Graphics = Graphics.FromImage(Image)
                g.Clear(Color.White)
                g.DrawRectangle(Pens.SteelBlue, 0, 0, Image.Width - 1, Image.Height - 1)
                Using f As New Font(FontFamily.GenericSansSerif, 9)
                    g.DrawString(Path.GetFileName(ffn), f, Brushes.Black, New RectangleF(4, 4, Image.Width - 8, Image.Height - 8))
                End Using
            End Using
        End Sub

        Public ReadOnly Property Handle As Integer Implements stdole.IPictureDisp.Handle
            Get
                Return 0
            End Get
        End Property

        Public Property hPal As Integer Implements stdole.IPictureDisp.hPal

        Public ReadOnly Property Type As Short Implements stdole.IPictureDisp.Type
            Get
                Return 1
            End Get
        End Property

        ''' <summary>HIMETRIC units: 2540 to the inch, 96 pixels to the inch.</summary>
        Public ReadOnly Property Width As Integer Implements stdole.IPictureDisp.Width
            Get
                Return Image.Width * 2540 \ 96
            End Get
        End Property

        Public ReadOnly Property Height As Integer Implements stdole.IPictureDisp.Height
            Get
                Return Image.Height * 2540 \ 96
            End Get
        End Property

        Public Sub Render(hdc As Integer, x As Integer, y As Integer, cx As Integer, cy As Integer, xSrc As Integer, ySrc As Integer, cxSrc As Integer, cySrc As Integer, prcWBounds As IntPtr) Implements stdole.IPictureDisp.Render
            Throw New NotSupportedException("No device context here")
        End Sub
    End Class

End Namespace

Namespace InventorThumbnailViewLib

    Public Interface ThumbnailProvider
        Function GetThumbnail(ByVal fullFileName As String) As stdole.IPictureDisp
    End Interface

    Public Class ThumbnailProviderClass
        Implements ThumbnailProvider

        ''' <summary>Throws for a file the stand-in server cannot read.</summary>
        Public Function GetThumbnail(ByVal fullFileName As String) As stdole.IPictureDisp Implements ThumbnailProvider.GetThumbnail
            Return New Inventor.ApprenticeServerComponent().Open(fullFileName).Thumbnail()
        End Function
    End Class

End Namespace

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        ''' <summary>Turns a stand-in picture back into its Image; Nothing for anything else.</summary>
        Public Function IPictureDispToImage(ByVal pict As stdole.IPictureDisp) As Image
            Dim oPicture As Inventor.Picture = TryCast(pict, Inventor.Picture)
            If oPicture Is Nothing Then Return Nothing
            Return oPicture.Image
        End Function
    End Module

End Namespace
