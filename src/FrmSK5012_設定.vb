Option Strict Off
Option Explicit On

''' <summary>
''' The F17 settings dialog: the printer the report goes to.
''' </summary>
Public Class FrmSK5012_設定
    Inherits System.Windows.Forms.Form

    Private lblPrinter As System.Windows.Forms.Label
    ''' <summary>
    ''' The installed printers to choose from; a name may also be typed. Blank is the default
    ''' printer.
    ''' </summary>
    Friend WithEvents cmbPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblPrinter = New System.Windows.Forms.Label
        Me.cmbPrinter = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblPrinter
        '
        Me.lblPrinter.Location = New System.Drawing.Point(12, 18)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(80, 20)
        Me.lblPrinter.Text = "プリンター"
        '
        'cmbPrinter
        '
        Me.cmbPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cmbPrinter.Location = New System.Drawing.Point(96, 15)
        Me.cmbPrinter.Name = "cmbPrinter"
        Me.cmbPrinter.Size = New System.Drawing.Size(300, 20)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(220, 52)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 28)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(311, 52)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 28)
        Me.btnCancel.Text = "キャンセル"
        '
        'FrmSK5012_設定
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(410, 92)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.cmbPrinter)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSK5012_設定"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = gstrPGMID & " 設定"
        Me.ResumeLayout(False)
    End Sub

    'フォームロード処理
    Private Sub FrmSK5012_設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list holds the installed printers; since the box is a drop-down, a name not in it
        ' can still be typed.
        For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cmbPrinter.Items.Add(strPrinter)
        Next
        ' The current choice is shown even when it is not installed; a blank name leaves the box
        ' empty.
        cmbPrinter.Text = gstrPrinterNm
    End Sub

    ''' <summary>
    ''' Keeps the printer and shows it in the range screen's header.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The text is kept as typed. When printing, Document.Print uses the default printer for a
        ' blank name and writes a PDF into the PRINT folder for a name that is not installed.
        gstrPrinterNm = cmbPrinter.Text
        With gFrmプリント範囲
            ' The range screen's header slot 11 shows the printer, and mcntHP_Disp redraws it.
            .CntHP.mcntHP_NAME(11) = gstrPrinterNm
            .CntHP.mcntHP_Disp()
        End With
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Leaves the printer as it was.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' gstrPrinterNm and the header are left unchanged.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
