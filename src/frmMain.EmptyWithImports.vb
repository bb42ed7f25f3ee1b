Imports Inventor
Imports Microsoft.Win32


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

End Class
