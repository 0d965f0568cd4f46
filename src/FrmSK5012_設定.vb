''' <summary>
''' The F17 settings dialog: the printer the report goes to.
''' </summary>
Public Class FrmSK5012_設定
    Inherits System.Windows.Forms.Form
End Class
