<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgParam
    Inherits System.Windows.Forms.Form

    'Form Remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TBGen As System.Windows.Forms.TabControl
    Friend WithEvents tpgTexte As System.Windows.Forms.TabPage
    Friend WithEvents tpgCouleur As System.Windows.Forms.TabPage
    Friend WithEvents gpTexte As System.Windows.Forms.GroupBox
    Friend WithEvents txtTexte As System.Windows.Forms.TextBox
    Friend WithEvents lbText As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbPolice As System.Windows.Forms.ComboBox
    Friend WithEvents cbAlign As System.Windows.Forms.ComboBox
    Friend WithEvents cbFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents lbAlign As System.Windows.Forms.Label
    Friend WithEvents chkBold As System.Windows.Forms.CheckBox
    Friend WithEvents lbFontSize As System.Windows.Forms.Label
    Friend WithEvents chkItalique As System.Windows.Forms.CheckBox
    Friend WithEvents lbPolice As System.Windows.Forms.Label
    Friend WithEvents chkUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents chkRegular As System.Windows.Forms.CheckBox
    Friend WithEvents gpCouleurDef As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents btnWhite As System.Windows.Forms.Button
    Friend WithEvents btnBlack As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelRed As System.Windows.Forms.Label
    Friend WithEvents ValueRed As System.Windows.Forms.HScrollBar
    Friend WithEvents btnTransparent As System.Windows.Forms.Button
    Friend WithEvents NumberRed As System.Windows.Forms.Label
    Friend WithEvents LabelGreen As System.Windows.Forms.Label
    Friend WithEvents ValueGreen As System.Windows.Forms.HScrollBar
    Friend WithEvents vsLight As System.Windows.Forms.VScrollBar
    Friend WithEvents NumberGreen As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelBlue As System.Windows.Forms.Label
    Friend WithEvents NumberBlue As System.Windows.Forms.Label
    Friend WithEvents ValueBlue As System.Windows.Forms.HScrollBar
    Friend WithEvents tpgBordures As System.Windows.Forms.TabPage
    Friend WithEvents gpBordures As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkFixedSingle As System.Windows.Forms.CheckBox
    Friend WithEvents chkFixed3D As System.Windows.Forms.CheckBox
    Friend WithEvents chkNone As System.Windows.Forms.CheckBox
    Friend WithEvents tpgImage As System.Windows.Forms.TabPage
    Friend WithEvents gpImageFichier As System.Windows.Forms.GroupBox
    Friend WithEvents btnSupImage As System.Windows.Forms.Button
    Friend WithEvents rbZoom As System.Windows.Forms.RadioButton
    Friend WithEvents rbCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rbStretch As System.Windows.Forms.RadioButton
    Friend WithEvents rbNormal As System.Windows.Forms.RadioButton
    Friend WithEvents btnImage As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblImage As System.Windows.Forms.Label
    Friend WithEvents tpgImageFond As System.Windows.Forms.TabPage
    Friend WithEvents gpImageFondFichier As System.Windows.Forms.GroupBox
    Friend WithEvents btnSupBackgroundImage As System.Windows.Forms.Button
    Friend WithEvents lblBackgroundImage As System.Windows.Forms.Label
    Friend WithEvents rbbTile As System.Windows.Forms.RadioButton
    Friend WithEvents rbbZoom As System.Windows.Forms.RadioButton
    Friend WithEvents rbbCenter As System.Windows.Forms.RadioButton
    Friend WithEvents rbbStretch As System.Windows.Forms.RadioButton
    Friend WithEvents rbbNone As System.Windows.Forms.RadioButton
    Friend WithEvents btnBackgroundImage As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents rbBackColor As System.Windows.Forms.RadioButton
    Friend WithEvents rbForeColor As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gpCouleurCapture As System.Windows.Forms.GroupBox
    Friend WithEvents BtnCaptureColor As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ChkColorSreenHide As System.Windows.Forms.CheckBox
    Friend WithEvents gpImageCapture As System.Windows.Forms.GroupBox
    Friend WithEvents btnCaptureImage As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkImageScreenHide As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents gpImageFondCapture As System.Windows.Forms.GroupBox
    Friend WithEvents btnBackgroundCapture As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkBackgroundScreenHide As System.Windows.Forms.CheckBox
    Friend WithEvents gpCouleurDegrad As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnResetDeg As System.Windows.Forms.Button
    Friend WithEvents lbDegColor2 As System.Windows.Forms.Label
    Friend WithEvents lbDegColor1 As System.Windows.Forms.Label
    Friend WithEvents btnOkDeg As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lbCaptColor As System.Windows.Forms.Label
    Friend WithEvents btnWhat As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ValueOpacity As System.Windows.Forms.HScrollBar
    Friend WithEvents numberOpacity As System.Windows.Forms.Label

    Public TargetControl As Object
    Private BackColorValue As System.Drawing.Color
    Private ForeColorValue As System.Drawing.Color
    Private TextValue As String
    Private FontValue As System.Drawing.Font
    Private AlignValue As Object
    Private BorderStyleValue As System.Windows.Forms.BorderStyle
    Private ImageValue As System.Drawing.Image
    Private ImagePath As String
    Private ImageSizeMode As System.Windows.Forms.PictureBoxSizeMode
    Private BackgroundImageValue As System.Drawing.Image
    Private BackgroundImagePath As String
    Private BackgroundImageLayoutValue As System.Windows.Forms.ImageLayout
    Private GradientColor1 As Integer
    Private GradientColor2 As Integer
    Private ControlKind As String
    Private ShowText As Boolean
    Private ShowColor As Boolean
    Private ShowBorder As Boolean
    Private ShowImage As Boolean
    Private ShowBackgroundImage As Boolean
    Private IsCapturing As Boolean
    Private OpacityValue As Integer
    Private Settings As DataSettings
    Private OpenFormsList As System.Windows.Forms.FormCollection
    Private Message1 As String
    Private Message2 As String
    Private Message3 As String
    Private Message4 As String
    Private Message5 As String
    Private CapturePicture As System.Windows.Forms.PictureBox
End Class
