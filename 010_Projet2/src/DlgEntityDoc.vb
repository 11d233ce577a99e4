' A modal dialog for editing one row of the caller's entity document table through Windows Forms
' data binding. The constructor takes the caller's tables. When Code is 1 it appends a new row. It
' then binds each text box, combo box and date picker to a column, applies label text and
' visibility from the type parameters, and moves the binding position to the row to edit. OK
' validates with verif, commits the pending edit and then clears every binding before closing.
' Cancel clears the bindings without committing.
Imports Projet2Library

Public Class DlgEntityDoc
    Private oDataRsx As DataRsx
#Region "Membres"
    Private dt As DataTable
    Private m_dtSub1 As DataTable
    Private m_idTentityDocType As Integer

    Private m_oDataTypeParam As DataTypeParam

    Private iRow As Integer
    Private ep1 As ErrorProvider
#End Region
#Region "Constructeurs"
    ''' <summary>
    ''' Code 1 means a new document is being added. Otherwise vIRow is the position of the existing
    ''' row to edit. oCDgeGen is read only to find the position when adding.
    ''' </summary>
    Public Sub New(ByVal Code As Integer, ByVal vIRow As Integer, ByVal oDataTypeParam As DataTypeParam, ByVal oDataEntity As DataEntity, ByVal vDtSub1 As DataTable, ByVal idTentityDocType As Integer, ByVal oCDgeGen As CDgrGen)

        InitializeComponent()
        Me.KeyPreview = True
        'ajoute l'icone du formulaire
        Me.Icon = My.Resources.myDoc3D_icon
        'mise en forme des boutons
        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)

        'Appel du module de ressource
        oDataRsx = New DataRsx(My.Resources.ResourceManager.BaseName.ToString, Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.ToString))

        'Assigne les valeurs envoyées par le formulaire appelant au variables de classe
        iRow = vIRow
        dt = oDataEntity.dt
        m_dtSub1 = vDtSub1
        m_oDataTypeParam = oDataTypeParam
        m_idTentityDocType = idTentityDocType

        'Rajout des nouveaux documents choisis
        If Code = 1 Then

            Dim oDr1 As DataRow = dt.NewRow
            oDr1.Item("idTentityDocType") = idTentityDocType
            oDr1.Item("entityDocCreaDate") = Now
            oDr1.Item("entityDocMajDate") = Now
            ' Inserting at the current count appends the row at the end. With 5 rows, the new row
            ' goes to index 5, and iRow keeps that value unless the loop below finds a match.
            iRow = dt.Rows.Count
            dt.Rows.InsertAt(oDr1, iRow)

            'Recherche la ligne du document choisi
            For i As Integer = 0 To oCDgeGen.Rows.Count - 1
                ' Takes the index of the first grid row whose entityDocTypeNewTypeName cell
                ' converts to True. If no cell does, iRow still points at the appended row.
                If CBool(oCDgeGen.Rows(i).Cells("entityDocTypeNewTypeName").Value) Then
                    iRow = i
                    Exit For
                End If
            Next
        End If

        ' Create a new ErrorProvider
        ep1 = New ErrorProvider

        ' If the caller left binding suspended on this table, it is resumed so the bound controls
        ' show and accept values, and so setting Position at the end has an effect.
        If Me.BindingContext(dt).IsBindingSuspended Then
            Me.BindingContext(dt).ResumeBinding()
        End If

        ' The data source and value member are set before the SelectedValue binding is added, so
        ' the bound iddocSubType1 value can be matched against the list.
        CbDocSubType1.DataSource = m_dtSub1 'Rajout sous type1
        CbDocSubType1.DisplayMember = "docSubType1"
        CbDocSubType1.ValueMember = "iddocSubType1"

        'Ajoute les paramètres associés aux Controles
        If m_oDataTypeParam.dt.Rows.Count > 0 Then
            ' Each parameter key is paired with one label and its input control. This is done only
            ' when the parameter table has rows; otherwise the designer's texts and visibility
            ' stay.
            m_oDataTypeParam.getControlParam("MED050", LbName.Text, LbName.Visible, TbName.Visible)
            m_oDataTypeParam.getControlParam("MED051", LbName.Text, LbName.Visible, TbName.Visible)
            m_oDataTypeParam.getControlParam("MED052", LbSubName.Text, LbSubName.Visible, TbSubName.Visible)
            m_oDataTypeParam.getControlParam("MED053", LbDocSubType1.Text, LbDocSubType1.Visible, CbDocSubType1.Visible)
            m_oDataTypeParam.getControlParam("MED054", LbAddress1.Text, LbAddress1.Visible, TbAddress1.Visible)
            m_oDataTypeParam.getControlParam("MED055", LbAddress2.Text, LbAddress2.Visible, TbAddress2.Visible)
            m_oDataTypeParam.getControlParam("MED056", LbTel.Text, LbTel.Visible, TbTel.Visible)

            m_oDataTypeParam.getControlParam("medNotes", LbNotes.Text, LbNotes.Visible, TbNotes.Visible)

            m_oDataTypeParam.getControlParam("DOC1048", LbCreaDate.Text, LbCreaDate.Visible, DtpCreaDate.Visible)
            m_oDataTypeParam.getControlParam("CREATION_DATE", LbMajDate.Text, LbMajDate.Visible, DtpMajDate.Visible)
        End If
        'Ajoute les DataBindings-----------------------------------------------------------------------------------------------------+
        TbName.DataBindings.Add("Text", dt, "entityDocName")
        TbSubName.DataBindings.Add("Text", dt, "entityDocSubName")

        CbDocSubType1.DataBindings.Add("SelectedValue", dt, "iddocSubType1")

        TbAddress1.DataBindings.Add("Text", dt, "entityDocAddress1")
        TbAddress2.DataBindings.Add("Text", dt, "entityDocAddress2")

        TbTel.DataBindings.Add("Text", dt, "entityDocTel")
        TbNotes.DataBindings.Add("Text", dt, "entityDocNotes")

        DtpCreaDate.DataBindings.Add("Value", dt, "entityDocCreaDate")
        DtpMajDate.DataBindings.Add("Value", dt, "entityDocMajDate")

        ' Setting Position once all bindings exist makes every control show the row at iRow.
        Me.BindingContext(dt).Position = iRow
    End Sub
#End Region
#Region "Méthodes"
    Private Sub DlgEntityDoc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        TbName.Select()
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If verif() Then
            ' Pushes the values still held in the controls into the DataRow; without it the last
            ' edit may stay pending.
            Me.BindingContext(dt).EndCurrentEdit()
            clearBindings(dt)
            DialogResult = DialogResult.OK
            Close()
        End If


    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        clearBindings(dt)
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Every check runs even after one fails, and each one either sets or clears its own error, so
    ''' all problems show at once. The limits are 30 characters for name, subname and phone, 80 for
    ''' each address line, no future dates, and creation not later than update. For example, a
    ''' 31-character name gets ERR050 and the result is False.
    ''' </summary>
    Public Function verif() As Boolean
        Dim Retour As Boolean = True
        ep1.Clear()

        'Contrôle du TbName
        If TbName.Text.Length > 30 Then
            ep1.SetError(TbName, oDataRsx.GetDataRsx("ERR050"))
            Retour = False
        Else
            ep1.SetError(TbName, "")
        End If

        'Contrôle du TbSubName

        If TbSubName.Text.Length > 30 Then
            ep1.SetError(TbSubName, oDataRsx.GetDataRsx("ERR051"))
            Retour = False
        Else
            ep1.SetError(TbSubName, "")
        End If

        If TbAddress1.Text.Length > 80 Then
            ep1.SetError(TbAddress1, oDataRsx.GetDataRsx("ERR052"))
            Retour = False
        Else
            ep1.SetError(TbAddress1, "")
        End If
        If TbAddress2.Text.Length > 80 Then
            ep1.SetError(TbAddress2, oDataRsx.GetDataRsx("ERR053"))
            Retour = False
        Else
            ep1.SetError(TbAddress2, "")
        End If

        If TbTel.Text.Length > 30 Then
            ep1.SetError(TbTel, oDataRsx.GetDataRsx("ERR054"))
            Retour = False
        Else
            ep1.SetError(TbTel, "")
        End If

        If DateTime.Compare(DtpCreaDate.Value, DateTime.Now) > 0 Then
            ep1.SetError(DtpCreaDate, oDataRsx.GetDataRsx("DOC1048"))
            Retour = False
        Else
            ep1.SetError(DtpCreaDate, "")
        End If

        If DateTime.Compare(DtpMajDate.Value, System.DateTime.Now) > 0 Then
            ep1.SetError(DtpMajDate, oDataRsx.GetDataRsx("MED057"))
            Retour = False
        Else
            ep1.SetError(DtpMajDate, "")
        End If

        ' The order of the two dates is checked only when neither is in the future, so MED058
        ' cannot overwrite the MED057 message on DtpMajDate. A creation date one day after the
        ' update date sets MED058.
        If DateTime.Compare(DtpCreaDate.Value, DateTime.Now) <= 0 And DateTime.Compare(DtpMajDate.Value, DateTime.Now) <= 0 Then
            If DateTime.Compare(DtpCreaDate.Value, DtpMajDate.Value) > 0 Then
                ep1.SetError(DtpMajDate, oDataRsx.GetDataRsx("MED058"))
                Retour = False
            Else
                ep1.SetError(DtpMajDate, "")
            End If
        End If

        Return Retour
    End Function

    Private Sub clearBindings(ByVal dtBinding As DataTable)

        ' The loop runs from the last index down, so bindings removed while clearing don't shift
        ' the indexes still to be visited.
        For iControle As Integer = Me.BindingContext(dtBinding).Bindings.Count - 1 To 0 Step -1
            Me.BindingContext(dtBinding).Bindings(iControle).Control.DataBindings.Clear()
        Next

    End Sub

#End Region

End Class
