Partial Class DlgParam
    Inherits System.Windows.Forms.Form

    Friend WithEvents DlgTimeSlider As System.Windows.Forms.VScrollBar
    Friend WithEvents DlgTimeText As System.Windows.Forms.Label
    Friend WithEvents PicDepth As System.Windows.Forms.PictureBox
    Friend WithEvents LblPixelY As System.Windows.Forms.Label
    Friend WithEvents LblPixelX As System.Windows.Forms.Label
    Friend WithEvents HscrollName As System.Windows.Forms.HScrollBar
    Friend WithEvents TabImgList As System.Windows.Forms.TabPage
    Friend WithEvents pnlFile As System.Windows.Forms.GroupBox
    Friend WithEvents ChkSortOdd As System.Windows.Forms.CheckBox
    Friend WithEvents ChkSortEven As System.Windows.Forms.CheckBox
    Friend WithEvents ChkImgInList As System.Windows.Forms.CheckBox
    Friend WithEvents TabImgParam As System.Windows.Forms.TabPage
    Friend WithEvents pnlImgParam As System.Windows.Forms.GroupBox
    Friend WithEvents BtnDlgBrowser As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents DlgImgPreview As System.Windows.Forms.Button
    Friend WithEvents DlgDocQaxis As System.Windows.Forms.Label
    Friend WithEvents DlgDocFOV As System.Windows.Forms.Label
    Friend WithEvents TabDocList As System.Windows.Forms.TabPage
    Friend WithEvents pnlDocFilter As System.Windows.Forms.GroupBox
    Friend WithEvents btnCameraNone As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents RadioButton42 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton41 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton50 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton49 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton48 As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonCustomCategory As System.Windows.Forms.Button
End Class
