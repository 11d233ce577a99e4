' Edits one user row of the login table in a modal dialog, either an existing row or a new blank
' row appended when Code is 1. The constructor fixes the row index. Load binds the text boxes and
' the profile combo to that row's columns. OK commits the edit only when verif passes, then stamps
' the modification date. verif and loginExists check lengths, emptiness, login uniqueness and the
' chosen profile, and show each failure beside its field through the shared ErrorProvider.
Imports Projet2Library

Public Class DlgUser
    ''' <summary>
    ''' Gives localized versions of the French error texts, looked up under this form's name in the
    ''' current UI culture.
    ''' </summary>
    Private oDataRsx As DataRsx
    Private m_odatalogin As DataLogin
    Private m_odataPU As DataPU
    ''' <summary>
    ''' Index in DataLogin.dt of the row being edited; Load, OK and loginExists all rely on it.
    ''' </summary>
    Private m_iRow As Int32
    Private ep1 As ErrorProvider
    Private m_Code As Int32
    Sub New(ByVal Code As Int32, ByVal iRow As Int32, ByVal oDataLogin As DataLogin, ByVal odataPU As DataPU)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        setForm(Me, True)
        Me.Icon = My.Resources.myDoc3D_icon
        ' Il faut forcer la couleur du bouton Ok Cancel
        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)

        Dim strResource As String = My.Resources.ResourceManager.BaseName
        Dim drRsx As System.Data.DataRow
        Me.oDataRsx = New DataRsx(Trim(strResource), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))

        m_Code = Code
        m_iRow = iRow
        m_odatalogin = oDataLogin
        m_odataPU = odataPU
        ' A new user gets a blank row with profile id -1, Blocage 0 and both dates set to now.
        If Code = 1 Then
            drRsx = m_odatalogin.dt.NewRow()
            drRsx.Item(ID_TPU) = -1
            drRsx.Item(BLOCAGE) = 0
            drRsx.Item(DATE_CREATE) = Date.Now()
            drRsx.Item(DATE_MODIFY) = Date.Now()
            ' Taking the count before the insert makes m_iRow the index of the new last row: with
            ' 5 rows it becomes 5.
            m_iRow = m_odatalogin.dt.Rows.Count
            m_odatalogin.dt.Rows.InsertAt(drRsx, m_iRow)
        End If
        ' Created last; verif sets its errors and the FormClosed handler passes it to
        ' ClearErrProv.
        ep1 = New ErrorProvider()
    End Sub
    Private Sub DlgUser_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ClearErrProv(ep1)

    End Sub

    Private Sub DlgUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The combo is filled from the profile table, and its SelectedValue is then bound to the
        ' user row's iPU column below.
        setComboBoxDataSource(Me.CbIdTPU, m_odataPU.dt)
        ' The profile table (DataPU) holds its id as iPU and its name as nameProfil (frmProfils).
        Me.CbIdTPU.DisplayMember = "nameProfil"
        Me.CbIdTPU.ValueMember = "iPU"

        Me.TbName.DataBindings.Add("Text", m_odatalogin.dt, CLastName)

        Me.TbFirstNAme.DataBindings.Add("Text", m_odatalogin.dt, CFirstName)

        Me.TbFunction.DataBindings.Add("Text", m_odatalogin.dt, CFunction)

        Me.TbLogin.DataBindings.Add("Text", m_odatalogin.dt, CLogin)

        Me.TbPwd.DataBindings.Add("Text", m_odatalogin.dt, CEnCrypt)
        Me.CbIdTPU.DataBindings.Add("SelectedValue", m_odatalogin.dt, ID_TPU)

        ' Moving the table's CurrencyManager to m_iRow makes every bound control show the chosen
        ' row rather than the first one.
        Me.BindingContext(m_odatalogin.dt).Position = Me.m_iRow
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' On a failed check the dialog stays open with the error icons showing, so the user can
        ' correct and retry.
        If verif() Then
            ' Bindings are removed before the current edit is ended, and the modification date is
            ' written straight to the row afterwards.
            clearBindings(m_odatalogin.dt)
            Me.BindingContext(m_odatalogin.dt).EndCurrentEdit()
            m_odatalogin.dt(Me.m_iRow).Item(DATE_MODIFY) = Date.Now()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Return
        End If
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Clearing here as well lets the same table be bound again by a later dialog.
        clearBindings(Me.m_odatalogin.dt)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Public Function verif() As Boolean
        '-----------------------------
        ' Verification de la cohérence
        '-----------------------------
        verif = True
        ' Every check below runs even after an earlier one fails, so all faulty fields are flagged
        ' at once. A passing check resets its field's error, which removes a stale icon.
        Me.ep1.BlinkRate = 200

        ' Verif longueur du nom = 30
        If (getLength(Me.TbName.Text) > 30) Then
            Me.ep1.SetError(Me.TbName, Me.oDataRsx.GetDataRsx("Le nom est trop long (30 caractéres maximum)."))
            verif = False
        Else
            Me.ep1.SetError(Me.TbName, MY_NO_ERROR)
        End If

        ' Verif longueur du prénom = 30
        If (getLength(Me.TbFirstNAme.Text) > 30) Then
            Me.ep1.SetError(Me.TbFirstNAme, Me.oDataRsx.GetDataRsx("Le prénom est trop long (30 caractéres maximum)."))
            verif = False
        Else
            Me.ep1.SetError(Me.TbFirstNAme, MY_NO_ERROR)
        End If

        ' Verif longueur de la fonction = 30
        If (getLength(Me.TbFunction.Text) > 30) Then
            Me.ep1.SetError(Me.TbFunction, Me.oDataRsx.GetDataRsx("La fonction est trop longue (30 caractéres maximum)."))
            verif = False
        Else
            Me.ep1.SetError(Me.TbFunction, MY_NO_ERROR)
        End If

        ' Verif longueur = 20
        If (getLength(Me.TbLogin.Text) > 20) Then
            Me.ep1.SetError(Me.TbLogin, Me.oDataRsx.GetDataRsx("Le login choisi est trop long (20 caractéres maximum)."))
            verif = False
        ElseIf (getLength(Me.TbLogin.Text) = 0) Then
            Me.ep1.SetError(Me.TbLogin, Me.oDataRsx.GetDataRsx("Le login est vide."))
            verif = False
        ElseIf (loginExists(Me.TbLogin.Text)) Then
            'Vérif si le login existe déjà
            Me.ep1.SetError(Me.TbLogin, Me.oDataRsx.GetDataRsx("Ce login existe déjà."))
            ' Reached when another row already holds this login; single quotes in the login are
            ' doubled so a value such as l'admin does not break the Select filter.
            verif = False
        Else
            Me.ep1.SetError(Me.TbLogin, MY_NO_ERROR)
        End If
        '----------------
        ' Vérif Password
        '----------------
        If (Me.TbPwd.Text.Length > 10) Then
            Me.ep1.SetError(Me.TbPwd, Me.oDataRsx.GetDataRsx("Le Mot de passe est trop long (10 caractéres maximum)."))
            verif = False
        ElseIf (Me.TbPwd.Text.Length = 0) Then
            Me.ep1.SetError(Me.TbPwd, Me.oDataRsx.GetDataRsx("Le Mot de passe ne doit pas être vide."))
            verif = False
        Else
            Me.ep1.SetError(Me.TbPwd, MY_NO_ERROR)
        End If

        ' Verif TPU
        If (Me.CbIdTPU.SelectedIndex = -1) Then
            Me.ep1.SetError(CbIdTPU, Me.oDataRsx.GetDataRsx("TPU non saisi."))
            verif = False
        Else
            Me.ep1.SetError(CbIdTPU, MY_NO_ERROR)
        End If

    End Function
    Private Function loginExists(ByVal login As String) As Boolean
        Dim dr As System.Data.DataRow
        ' The doubled quote turns l'admin into the filter Login = 'l''admin'.
        For Each dr In Me.m_odatalogin.dt.Select(CLogin & " = '" & Replace(login, "'", "''") & "'")
            ' The row being edited is skipped by reference, so saving a user without changing the
            ' login does not match itself.
            If dr IsNot Me.m_odatalogin.dt(Me.m_iRow) Then Return True
        Next
        Return False
    End Function
    Private Sub clearBindings(ByVal dtBinding As System.Data.DataTable)
        Dim i As Int32
        ' Walks from the last binding down to the first so that removals do not shift the indexes
        ' still to visit.
        i = Me.BindingContext(dtBinding).Bindings.Count() - 1
        While (i >= 0)
            Me.BindingContext(dtBinding).Bindings(i).Control.DataBindings.Clear()
            i = i - 1
        End While

    End Sub

    ' Columns of the user table (DataLogin.dt) this dialog binds, and the text of no error.
    Private Const ID_TPU As String = "iPU"
    Private Const BLOCAGE As String = "Blocage"
    Private Const DATE_CREATE As String = "DateCrea"
    Private Const DATE_MODIFY As String = "DateModif"
    Private Const CLastName As String = "LastName"
    Private Const CFirstName As String = "FirstName"
    Private Const CFunction As String = "Function"
    Private Const CLogin As String = "Login"
    Private Const CEnCrypt As String = "Pwd"
    Private Const MY_NO_ERROR As String = ""
End Class
