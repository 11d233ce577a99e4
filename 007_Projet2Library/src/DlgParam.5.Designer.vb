Partial Class DlgParam
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button11 As Button
    Friend WithEvents txtEntete As Label
    Friend WithEvents FileDialogImage As OpenFileDialog
    Friend WithEvents rdoHexa As RadioButton
    Friend WithEvents rdoAscii As RadioButton
    Friend WithEvents lblErreurBas As Label
    Friend WithEvents butEntete As Button
    Friend WithEvents chkEntete As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents butMedia As Button
    Friend WithEvents chkMedia As CheckBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents butImage As Button
    Friend WithEvents chkImage As CheckBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents butFin As Button
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Button12 As Button
    Friend WithEvents Label25 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Button13 As Button
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Hs_Scroll As HScrollBar
End Class
