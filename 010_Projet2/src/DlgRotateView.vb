' Shows a preview of a document's first page and lets the user rotate it in 90-degree steps,
' leaving the chosen angle in the public Rotation field for the caller. The constructor reads
' licence, temp-folder and zip-password settings once. Load builds a DocFile from these only when
' page bytes were given, and draws the page sized to the picture box. Each rotate click advances
' the angle and redraws. OK keeps the angle, Cancel resets it to zero, and closing the form
' releases the DocFile.
Imports Projet2Library

Public Class DlgRotateView
    ''' <summary>
    ''' Angle in degrees that the caller reads after the dialog closes; it is always one of 0, 90,
    ''' 180 or 270.
    ''' </summary>
    Public Rotation As Integer
    Private oDocFile As DocFile
    Private GdLicense As String
    Private GdLicenseTessera As String
    Private tempDirPdf As String
    Private pwdZipFile As String
    Private m_bFirstPage() As Byte

    Public Sub New(ByVal bFirstPage() As Byte)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        setForm(Me, True)
        Me.Icon = My.Resources.myDoc3D_icon

        MForm.setButton(BtnOk)
        MForm.setButton(BtnCancel)
        MForm.setButton(btnRotate)


        m_bFirstPage = bFirstPage
        ' Settings are read here and kept in fields because Load needs them later to construct the
        ' DocFile.
        GdLicense = MData.oDataSettings.getSettingsVal(MySettingsPropertyLib.Setting.SettingsBase, _
                                                       MySettingsPropertyLib.Setting.CommonSettings, _
                                                       MySettingsPropertyLib.Setting.DEB_License)

        GdLicenseTessera = MData.oDataSettings.getSettingsVal(MySettingsPropertyLib.Setting.SettingsBase, _
                                                       MySettingsPropertyLib.Setting.CommonSettings, _
                                                       MySettingsPropertyLib.Setting.Gd2License)

        tempDirPdf = CType(MData.oDataSettings.getSettingsVal(MySettingsPropertyLib.Setting.SettingsBase, _
                                                         MySettingsPropertyLib.Setting.CommonSettings, _
                                                         MySettingsPropertyLib.Setting.TempPdfPath), String)

        pwdZipFile = CType(MData.oDataSettings.getSettingsVal(MySettingsPropertyLib.Setting.SettingsBase, _
                                                              MySettingsPropertyLib.Setting.CommonSettings, _
                                                              MySettingsPropertyLib.Setting.ZipPwd), String)
    End Sub

    Private Sub DlgRotateView_FormClosed(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.FormClosedEventArgs) _
    Handles Me.FormClosed

        oDocFile = Nothing
    End Sub

    Private Sub DlgRotateView_Load(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles MyBase.Load


        ' An empty byte array leaves oDocFile as Nothing, so no preview is shown and the rotate
        ' button only counts the angle.
        If m_bFirstPage.Length > 0 Then
            oDocFile = New DocFile(MData.oDataSettings.getSettingsVal(MySettingsPropertyLib.Setting.SettingsBase, _
                                        MySettingsPropertyLib.Setting.Profili, _
                                        MySettingsPropertyLib.Setting.DbDirectory), _
                                                GdLicense, _
                                                GdLicenseTessera, _
                                                MData.oDataSettings.getSettingsVal(MySettingsPropertyLib.Setting.SettingsBase, _
                                              MySettingsPropertyLib.Setting.Profili, _
                                              MySettingsPropertyLib.Setting.DEB_DefDocDB), _
                                              tempDirPdf, pwdZipFile, _
                                              My.Application.Info.DirectoryPath, _
                                              MData.oDataSettings.getSettingsVal(MySettingsPropertyLib.Setting.SettingsBase, _
                                                           MySettingsPropertyLib.Setting.Preferenze, _
                                                           MySettingsPropertyLib.Setting.NumRowInGrid))

            ' Draws the page unrotated, fitted to the picture box's current height and width.
            oDocFile.getFirstPageResized(m_bFirstPage, PictureBox1.Height, PictureBox1.Width, PictureBox1.Image)
            PictureBox1.Refresh()
        Else
            PictureBox1.Image = Nothing
            PictureBox1.Refresh()
        End If
        ' Each time the form loads, it starts from an unrotated preview.
        Rotation = 0
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles BtnOk.Click

        ' Rotation is left as it is, so the caller gets the angle the user chose.
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Cancel clears the angle so the caller sees no rotation.
        Rotation = 0
        Me.Close()
    End Sub

    Private Sub btnRotate_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnRotate.Click

        ' This wraps around at a full turn. For example, 270 + 90 = 360, and 360 Mod 360 = 0, so
        ' the value cycles 0, 90, 180, 270.
        Rotation = (Rotation + 90) Mod 360
        ' The check covers the case where Load skipped creating the DocFile because there were no
        ' page bytes.
        If oDocFile IsNot Nothing Then
            ' Draws the same page again at the new angle, so each click shows the total rotation
            ' rather than adding another turn to the previous image.
            oDocFile.getFirstPageResized(m_bFirstPage, PictureBox1.Height, PictureBox1.Width, Rotation, PictureBox1.Image)
        End If
        PictureBox1.Refresh()
    End Sub


    ' Proxy (key1 Xor key2 = 27): a = b, compared as Visual Basic compares objects.
    Friend Shared Function ObjectsEqual(ByVal a As Object, ByVal b As Object, ByVal textCompare As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        ' With textCompare True, strings are compared as text rather than by binary value.
        Return Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectEqual(a, b, textCompare)
    End Function

    ' Proxy (key1 Xor key2 = 18): sets the form's cursor.
    Friend Shared Sub SetFormCursor(ByVal frm As Form, ByVal c As Cursor, ByVal key1 As Integer, ByVal key2 As Integer)
        frm.Cursor = c
    End Sub
End Class
