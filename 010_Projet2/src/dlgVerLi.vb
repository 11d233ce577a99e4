' Asks for a license activation key and reports through its DialogResult whether the key was
' accepted. On load, an evaluation license closes the dialog at once with OK. Otherwise the
' validate button checks the trimmed key against the LicenseValidator, allowing three attempts.
' The verif flag links the two steps: OK returns OK only after a valid key.
Option Explicit On
Option Strict On

Imports Projet2Library

Public Class dlgVerLi
    Private oDataRsx As DataRsx
    ''' <summary>
    ''' Counts validate clicks; the fourth click closes the dialog with Cancel.
    ''' </summary>
    Private iteration As Integer
    Private _lvmd3d As LicenseValidator
    ''' <summary>
    ''' True only in evaluation mode or after a matching key; OK_Button turns it into the dialog
    ''' result.
    ''' </summary>
    Private verif As Boolean
    Sub New(ByRef lvmd3d As LicenseValidator)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        MForm.setButton(OK_Button)
        MForm.setButton(Cancel_Button)
        MForm.setButton(btValidate)
        _lvmd3d = lvmd3d
    End Sub

    Private Sub dlgVerLi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        Dim msg As String
        msg = My.Resources.ResourceManager.BaseName
        ' Every message shown in lbResult is read through this resource reader, which uses the
        ' form name and the current culture.
        oDataRsx = New DataRsx(msg.ToString(), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
        iteration = 0
        '
        If _lvmd3d.IsEvaluation = True Then
            verif = True
            ' An evaluation license needs no key, so the dialog closes with OK before it is used.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            verif = False
        End If

    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If verif = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btValidate.Click
        Dim key As String = String.Empty
        Dim vals As Boolean
        Dim keyComputer As String
        Try
            iteration += 1
            ' The count goes up before the test, so clicks 1 to 3 check the key and click 4
            ' cancels.
            If iteration <= 3 Then
                vals = False
                keyComputer = String.Empty
                If _lvmd3d.versake(Me.tbPwd.Text.Trim()) = True Then

                    ' A key must first pass versake and then equal ActivationKey exactly; the
                    ' comparison is case sensitive, since ignoreCase is False.
                    If String.Compare(_lvmd3d.ActivationKey, Me.tbPwd.Text.Trim(), False) = 0 Then
                        ' key valid
                        lbResult.Text = oDataRsx.GetDataRsx("msg_07")
                        verif = True
                    Else
                        ' key invalid
                        lbResult.Text = oDataRsx.GetDataRsx("msg_80")
                    End If
                Else
                    lbResult.Text = oDataRsx.GetDataRsx("msg_09")
                End If
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            End If
        Catch Exception As Exception
            ' On an exception the dialog stays open, and the attempt has already been counted.
            lbResult.Text = oDataRsx.GetDataRsx("error_08") & My.Resources.read_version & Exception.Message
        End Try

    End Sub

    ' Proxy (key1 Xor key2 = 62): reads the documents of a choice again.
    Friend Shared Sub LoadDocuments(ByVal oDataDoc As DataDoc, ByVal code As Integer, ByVal idTEntityDocType As Integer, ByVal idTEntityDoc As Integer, ByVal idTContactDoc As Integer, ByVal idTDocType As Integer, ByVal idTDocClass1 As Integer, ByVal idTDocClass2 As Integer, ByVal codeWhen As Integer, ByVal dateSince As Date, ByVal dateUntil As Date, ByVal versionsCurrent As Boolean, ByVal versionsLast As Integer, ByVal liIdTDoc As String, ByVal key1 As Integer, ByVal key2 As Integer)
        oDataDoc.getDocuments(code, idTEntityDocType, idTEntityDoc, idTContactDoc, idTDocType, idTDocClass1, idTDocClass2, codeWhen, dateSince, dateUntil, versionsCurrent, versionsLast, liIdTDoc)
    End Sub
End Class
