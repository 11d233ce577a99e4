Option Strict On
Option Explicit On
Imports System.Globalization
Imports Projet2Library

''' <summary>
''' Dialog for changing the login and password read through DataLogin; editing is only reached after
''' the license dialog shown on load returns OK.
''' </summary>
Public Class DlgBdPwd

    Private oDataRsx As DataRsx

    Private ConnectionString As String
    ''' <summary>
    ''' Kept from the constructor so the Load handler can pass it on to dlgVerLi.
    ''' </summary>
    Private _lvmd3d As LicenseValidator
    Private odataLogin As DataLogin

    Sub New(ByRef lvmd3d As LicenseValidator)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        Me.DoubleBuffered = True
        Me.Icon = My.Resources.myDoc3D_icon

        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)

        _lvmd3d = lvmd3d

        Dim sBaseName As String = My.Resources.ResourceManager.BaseName
        Me.oDataRsx = New DataRsx(sBaseName, Me.Name, GetType(frmLogin).Assembly, New CultureInfo(My.Application.Culture.Name))

        ' The connection password comes from the "Connection" settings entry keyed by the database
        ' name, falling back to the default root password. The resulting connection string is what
        ' DataLogin reads and writes through.
        Dim PasswordCrypt As String = CType(MData.oDataSettings.getSettingsVal("Connection", My.MySettings.Default.DataBaseName, My.MySettings.Default.DefaultRootPwd), String)
        Me.ConnectionString = MSql.majConnectionString(MSql.DataBaseName, PasswordCrypt)
        odataLogin = New DataLogin(ConnectionString)
    End Sub

    Private Sub DlgBdPwd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any result other than OK closes this form before initLP runs, so nothing can be edited.
        ' The dialog is given this form's Left and Top.
        Dim oDlgVerLi As New dlgVerLi(Me._lvmd3d)
        oDlgVerLi.Left = Me.Left
        oDlgVerLi.Top = Me.Top

        oDlgVerLi.ShowDialog()

        If oDlgVerLi.DialogResult = Windows.Forms.DialogResult.OK Then
            initLP()
        Else
            Me.Close()
        End If
        ' Disposed explicitly because a form shown with ShowDialog is not disposed when it closes.
        oDlgVerLi.Dispose()
        oDlgVerLi = Nothing

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Runs before the dialog result is set, so an exception from the data layer stops the
        ' dialog from closing with OK.
        updateConnexion()

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub initLP()
        ' The same login fills both the label and the editable box, so an untouched box counts as
        ' no change in updateConnexion.
        Dim Lbl As String = Me.odataLogin.getLoginAdmin()

        Me.lbLoginOld.Text = Lbl
        Me.tbLoginNew.Text = Lbl

        Me.lbPwdOld.Text = Me.odataLogin.getPwdAdmin()
    End Sub

    Private Sub updateConnexion()

        Dim bLogin As Boolean = False
        Dim bPwd As Boolean = False

        ' A value is written only if its box is non-empty and differs from the old label. For
        ' example, "admin" left as "admin" writes nothing, and an empty password box keeps the
        ' current password.
        If Me.tbLoginNew.Text > "" Then
            If Me.tbLoginNew.Text <> Me.lbLoginOld.Text Then
                bLogin = True
            End If
        End If

        If Me.tbPwdNew.Text > "" Then
            If Me.tbPwdNew.Text <> Me.lbPwdOld.Text Then
                bPwd = True
            End If
        End If

        ' Login and password are written independently, login first.
        If bLogin Then
            odataLogin.setLoginAdmin(Me.tbLoginNew.Text)
        End If
        If bPwd Then
            odataLogin.setPwdAdmin(Me.tbPwdNew.Text)
        End If

    End Sub

    ' Proxy (key1 Xor key2 = 26): a text of the resources.
    Friend Shared Function GetRsxText(ByVal rsx As DataRsx, ByVal key As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return rsx.GetDataRsx(key)
    End Function
End Class
