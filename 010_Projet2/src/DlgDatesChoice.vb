Option Strict On
Option Explicit On
Public Class DlgDatesChoice
    Private ep1 As ErrorProvider
    Private oDataRsx As Projet2Library.DataRsx

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Cette procédure pour ajouter toute initialisation après l'appel InitializeComponent().

        Call oForm.setStartPosFromLastClosedForm(Me, True)

        'positionner l'icône dans la barre des tâches
        Me.Icon = My.Resources.myDoc3D_icon

        ' renvoit une chaîne formatée au format du Data Provider, en fonction des 
        ' ressources du projet
        Dim sConnString As String = MData.getConnString(My.Resources.ResourceManager)
        ' remplace la couleur du bouton OK et Cancel
        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)

        ' formatage des labels pour les dates
        Dim myculture As New Globalization.CultureInfo(My.Application.Culture.Name)
        Dim myDateTimeFormat As Globalization.DateTimeFormatInfo = myculture.DateTimeFormat
        Me.DtpWhenSince.Format = DateTimePickerFormat.Custom
        Me.DtpWhenSince.CustomFormat = MLabel.getDateFormat(myDateTimeFormat)
        Me.dtpWhenUntil.Format = DateTimePickerFormat.Custom
        Me.dtpWhenUntil.CustomFormat = MLabel.getDateFormat(myDateTimeFormat)

        ' classe commune de récupération des données des bases : le nom du formulaire permet 
        ' d'identifier les enregistrements relatifs à ce formulaire
        Me.oDataRsx = New Projet2Library.DataRsx(MData.getProviderConnString(sConnString), Me.Name, _
                                  GetType(frmLogin).Assembly, _
                                            New Globalization.CultureInfo(My.Application.Culture.Name))

        ' fournisseur des messages d'erreur
        ep1 = New ErrorProvider()
        ep1.BlinkRate = 200

        ep1.SetError(Me.dtpWhenUntil, My.Resources.SemptyString)
        ' Assigning SelectedIndex raises cbWhen_SelectedIndexChanged_1, which sets which pickers
        ' are visible; codeWhen must be 0 to 3 and the stored dates must lie within the pickers'
        ' MinDate and MaxDate, or the assignment throws.
        Me.cbWhen.SelectedIndex = MData.oDocChoice.codeWhen
        Me.DtpWhenSince.Value = MData.oDocChoice.dateSince
        Me.dtpWhenUntil.Value = MData.oDocChoice.dateUntil

    End Sub
    Private Sub cbWhen_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbWhen.SelectedIndexChanged
        ' Index 0 is all dates, 1 from a day, 2 up to a day, 3 a range, following the order of the
        ' items in the resources.
        If cbWhen.SelectedIndex = 0 Then
            ' pas de saisie de date
            lbWhenSince.Visible = False
            lbWhenUntil.Visible = False
            Me.DtpWhenSince.Visible = False
            Me.dtpWhenUntil.Visible = False
        Else
            If cbWhen.SelectedIndex = 3 Then
                ' intervalle de dates
                lbWhenSince.Visible = True
                lbWhenUntil.Visible = True
                Me.DtpWhenSince.Visible = True
                Me.dtpWhenUntil.Visible = True
            Else
                ' une seule valeur de date
                lbWhenSince.Visible = False
                lbWhenUntil.Visible = False
                Me.DtpWhenSince.Visible = True
                Me.dtpWhenUntil.Visible = False
            End If
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' When the check fails, the dialog stays open with the error shown on dtpWhenUntil.
        If verifWhen() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Cancelling resets codeWhen to 0, so any earlier date filter is dropped, not kept; the stored
    ''' dates stay as they were.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' efface les messages d'erreur éventuels
        Me.ep1.SetError(Me.dtpWhenUntil, My.Resources.SemptyString)
        Me.cbWhen.SelectedIndex = 0

        ' pas de sélection
        MData.oDocChoice.codeWhen = 0
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Function verifWhen() As Boolean
        ' renvoie False s'il y a une erreur de choix de dates
        Dim dateini As Date
        Dim dateWhen As DateTime

        Dim b As Boolean = True ' traitement correct des dates
        Me.ep1.SetError(Me.dtpWhenUntil, My.Resources.SemptyString)

        ' vérifie les dates saisies
        Select Case cbWhen.SelectedIndex
            Case 1
                ' au début de la date
                dateini = Me.DtpWhenSince.Value
                ' Trims to the start of the day, e.g. 14:32:10 becomes 00:00:00 on the same date.
                dateWhen = New DateTime(dateini.Year, dateini.Month, dateini.Day, _
                                                                        0, 0, 0)
                Me.DtpWhenSince.Value = dateWhen

            ' Both single-date choices read DtpWhenSince; dtpWhenUntil is hidden for them, so
            ' "after" is stored in dateSince with the time set to 23:59:59.
            Case 2
                ' à la fin de la date
                dateini = Me.DtpWhenSince.Value
                dateWhen = New DateTime(dateini.Year, dateini.Month, dateini.Day, _
                                                                        23, 59, 59)
                Me.DtpWhenSince.Value = dateWhen

            Case 3
                ' date de la période
                ' vérifie si Until < Since
                If Me.DtpWhenSince.Value.CompareTo(Me.dtpWhenUntil.Value) > 0 Then
                    b = False
                Else
                    ' première date
                    dateini = Me.DtpWhenSince.Value
                    ' au début de la date
                    dateWhen = New DateTime(dateini.Year, dateini.Month, dateini.Day, _
                                                                                      0, 0, 0)
                    Me.DtpWhenSince.Value = dateWhen

                    ' deuxième date
                    dateini = Me.dtpWhenUntil.Value
                    ' à la fin de la date
                    dateWhen = New DateTime(dateini.Year, dateini.Month, dateini.Day, _
                                                                                      23, 59, 59)
                    Me.dtpWhenUntil.Value = dateWhen
                End If
        End Select

        ' The shared choice is written only when the dates pass; on error it keeps its earlier
        ' values.
        If b Then
            ' sauvegarde des valeurs des dates
            ' conserve le choix saisi dans les objets de données globaux
            MData.oDocChoice.codeWhen = Me.cbWhen.SelectedIndex
            MData.oDocChoice.dateSince = Me.DtpWhenSince.Value
            MData.oDocChoice.dateUntil = Me.dtpWhenUntil.Value
            ep1.SetError(Me.dtpWhenUntil, My.Resources.SemptyString)
            Return True
        Else
            ep1.SetError(Me.dtpWhenUntil, Me.oDataRsx.GetDataRsx("SChoixdates"))
            Return False
        End If

    End Function

    ''' <summary>
    ''' ep1 is not in the components container, so it is disposed here.
    ''' </summary>
    Private Sub DlgDatesChoice_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ep1.Dispose()
    End Sub

End Class
