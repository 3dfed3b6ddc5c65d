Partial Class APGanttView
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblPlus As System.Windows.Forms.Label
    Friend WithEvents lblMinus As System.Windows.Forms.Label
    Friend WithEvents dtpGanttEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpGanttStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboColorScheme As System.Windows.Forms.ComboBox
    Friend WithEvents mnuExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuColorEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHiLo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents cmdScaleMin As System.Windows.Forms.Button
    Friend WithEvents mnuGanttRelated As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHiLiteRelated As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDetails1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridLine1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLeft1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRight1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBoth1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGanttRelated1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHiLiteRelated1 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlScale As System.Windows.Forms.Panel
    Friend WithEvents theDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents mnuPrintPreview As System.Windows.Forms.MenuItem
    Friend WithEvents printPreviewDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents SBPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents entMnuLockUnlock As System.Windows.Forms.MenuItem
    Friend WithEvents cmdResetEnd As System.Windows.Forms.Button
    Friend WithEvents cmdResetStart As System.Windows.Forms.Button
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents picGantt As System.Windows.Forms.PictureBox
    Friend WithEvents picEntity As System.Windows.Forms.PictureBox
End Class
