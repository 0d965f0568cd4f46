''' <summary>
''' Runs RptSK5012_Out over gdtbMain and, by gintPrintType, shows it (1), prints it (2) or writes
''' it as PDF (3).
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form
End Class
