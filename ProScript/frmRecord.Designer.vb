Partial Class frmRecord
    Inherits DorteTia.VB6Library.VB6Form

    Public WithEvents cmdGrab As DorteTia.VB6Library.VB6CommandButton
    Public WithEvents picStop As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents picRec As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents picPlay As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents picStopD As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents picStopE As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents picPlayD As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents picRecD As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents picPlayE As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents picRecE As DorteTia.VB6Library.VB6PictureBox
    Public WithEvents cmbSess As DorteTia.VB6Library.VB6ComboBox
    Public WithEvents cmdRecord As DorteTia.VB6Library.VB6CommandButton
    Public WithEvents cmdRun As DorteTia.VB6Library.VB6CommandButton
    Public WithEvents cmdStop As DorteTia.VB6Library.VB6CommandButton
    Public WithEvents chkAutoGrab As DorteTia.VB6Library.VB6CheckBox
    Public WithEvents lblSys As DorteTia.VB6Library.VB6Label
    Public WithEvents lblSess As DorteTia.VB6Library.VB6Label
    Public WithEvents lblSecs As DorteTia.VB6Library.VB6Label
    Public WithEvents imgInfo As DorteTia.VB6Library.VB6Image
End Class
