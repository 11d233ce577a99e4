' A dialog that edits one contact row of a DataTable shared with the caller through its
' DataContact. The constructor either keeps the caller's row index or appends a new row, and the
' Load handler binds the text boxes and date pickers to the table and moves the binding position
' to that row. OK runs verif, commits the edit and detaches the controls before closing with
' DialogResult.OK. Cancel only detaches them. The caller reads DialogResult to see which way it
' ended.
Option Explicit On

Imports System.Globalization

Imports Projet2Library

Public Class DlgcontactDoc

    '-----------------------------------------------------------------------------------------------------------------------
    Dim dt As DataTable
    Dim m_idTentityDocType As Integer
    ''' <summary>
    ''' Stamped into the identitydoc column of any row created by the constructor.
    ''' </summary>
    Dim m_idTentityDoc As Integer

    ''' <summary>
    ''' Resolves the message keys used by verif into localized text.
    ''' </summary>
    Dim oDataRsx As Projet2Library.DataRsx
    ' 11/06/2013  add for cod version
    Dim m_oDataTypeParam As Projet2Library.DataTypeParam
    ''' <summary>
    ''' Row index that the currency manager is moved to in Load; it must be set before the form
    ''' loads.
    ''' </summary>
    Dim iRow As Integer
    Dim ep1 As System.Windows.Forms.ErrorProvider

    '-----------------------------------------------------------------------------------------------------------------------

    Public Sub New(ByVal Code As Integer, _
                   ByVal vIRow As Integer, _
                   ByVal oDataTypeParam As DataTypeParam, _
                   ByVal oDataContact As DataContact, _
                   ByVal idTentityDocType As Integer, _
                   ByVal idTentityDoc As Integer, _
                   ByVal oCDgeGen As CDgrGen)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        setForm(Me, True)

        Me.Icon = My.Resources.myDoc3D_icon
        MForm.setButton(OK_Button)
        MForm.setButton(Cancel_Button)

        '----------------------------
        Dim ResxmanagerDocType As System.Resources.ResourceManager
        ResxmanagerDocType = My.Resources.ResourceManager

        ' The project's resource base name, the form name and the current UI culture decide where
        ' DataRsx looks up messages.
        Dim resxNameVersion As String = ResxmanagerDocType.BaseName

        ' 28/04/2011 pour la gestion des messages 
        oDataRsx = New DataRsx(resxNameVersion, _
                                    Me.Name, _
                                    GetType(frmLogin).Assembly, _
                                    New CultureInfo(My.Application.UICulture.Name))

        '----------------------------
        iRow = vIRow


        dt = oDataContact.dt
        m_oDataTypeParam = oDataTypeParam


        m_idTentityDocType = idTentityDocType
        m_idTentityDoc = idTentityDoc

        ' Code 1 means a new contact: a blank row is appended and gets only the document id and
        ' two timestamps; fdIns and fdmaj, which the date pickers bind to, stay unset here.
        If Code = 1 Then
            Dim drv As DataRow = dt.NewRow

            drv.Item("identitydoc") = idTentityDoc
            drv.Item("fidentity") = Date.Now
            drv.Item("fcVersion") = Date.Now

            ' The row is inserted at the current count, so it lands at the end, e.g. with 3 rows
            ' it goes in at index 3.
            iRow = dt.Rows.Count
            dt.Rows.InsertAt(drv, iRow)

            ' pour trouver la 1 ligne avant la nouvelle ligne (info hidden)
            Dim iR As Integer
            ' The binding position is replaced by the index of the first grid row whose CDid cell
            ' is DBNull; if no such row exists, iRow keeps the appended row's index.
            For iR = 0 To oCDgeGen.Rows.Count - 1
                If IsDBNull(oCDgeGen.Rows(iR).Cells("CDid").Value) Then
                    iRow = iR
                    Exit For
                End If
            Next

        End If

        ep1 = New ErrorProvider

    End Sub
    Private Sub DlgContactDoc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'reload options

        If m_oDataTypeParam.dt.Rows.Count > 0 Then

            ' The whole block is skipped when the parameter table is empty, so the labels and
            ' boxes keep their designer text and visibility.
            m_oDataTypeParam.getControlParam("idcontact_name", LbName.Text, LbName.Visible, TbName.Visible)

            m_oDataTypeParam.getControlParam("idcontact_subname", LbSubName.Text, LbSubName.Visible, TbSubName.Visible)

            m_oDataTypeParam.getControlParam("idcontact_address1", LbAddress1.Text, LbAddress1.Visible, TbAddress1.Visible)

            m_oDataTypeParam.getControlParam("idcontact_mobile", LbMobile.Text, LbMobile.Visible, TbMobile.Visible)

            m_oDataTypeParam.getControlParam("idcontact_tel", LbTel.Text, LbTel.Visible, TbTel.Visible)

            m_oDataTypeParam.getControlParam("idcontact_email", LbMail.Text, LbMail.Visible, TbMail.Visible)

            m_oDataTypeParam.getControlParam("idcontact_department", LbDepartment.Text, LbDepartment.Visible, TbDepartment.Visible)

            m_oDataTypeParam.getControlParam("idcontact_notes", LbNotes.Text, LbNotes.Visible, TbNotes.Visible)

            m_oDataTypeParam.getControlParam("idcontact_crea", LbCreaDate.Text, LbCreaDate.Visible, DtpCreaDate.Visible)

            m_oDataTypeParam.getControlParam("idcontact_maj", LbMajDate.Text, LbMajDate.Visible, DtpMajDate.Visible)

        End If

        ' The name box edits the contact name column.
        TbName.DataBindings.Add("Text", dt, "fcName")
        TbSubName.DataBindings.Add("Text", dt, "fcsubName")
        TbAddress1.DataBindings.Add("Text", dt, "fcAddress1")
        TbMobile.DataBindings.Add("Text", dt, "fcmobile")
        TbTel.DataBindings.Add("Text", dt, "fctel")
        TbMail.DataBindings.Add("Text", dt, "fcEmail")
        TbDepartment.DataBindings.Add("Text", dt, "fcdepartment")
        TbNotes.DataBindings.Add("Text", dt, "fcnotes")
        DtpCreaDate.DataBindings.Add("Value", dt, "fdIns")
        DtpMajDate.DataBindings.Add("Value", dt, "fdmaj")
        ' The position is set after every binding is added, so all the controls show the same row.
        Me.BindingContext.Item(dt).Position = iRow

        TbName.Select()

    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Me.verif Then
            ' Pushes the pending control values into the row; it must run before clearBindings, or
            ' the last edits would not reach the table.
            Me.BindingContext.Item(dt).EndCurrentEdit()
            clearBindings(dt)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Unlike OK, no EndCurrentEdit is called here before the bindings are removed.
        clearBindings(dt)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Every check runs, even after one fails, so every bad field shows its error icon at once. The
    ''' length limits are 30 for name, sub-name, phone, mail and department, 80 for the address and
    ''' 16 for the mobile. A 31-character name fails, and 30 characters passes.
    ''' </summary>
    Public Function verif() As Boolean
        verif = True
        ' Removes the icons left from the previous click before the fields are checked again.
        ep1.Clear()
        ' 11/06/2013 verif fileName obligatoire
        If Len(CStr(TbName.Text)) > 30 Then
            ep1.SetError(TbName, oDataRsx.GetDataRsx("idAnomalieFileNameLong"))
            verif = False
        Else
            ep1.SetError(TbName, "")
        End If

        If Len(CStr(TbSubName.Text)) > 30 Then
            ep1.SetError(TbSubName, oDataRsx.GetDataRsx("idAnomalieFileNameLong"))
            verif = False
        Else
            ep1.SetError(TbSubName, "")
        End If

        If Len(CStr(TbAddress1.Text)) > 80 Then
            ep1.SetError(TbAddress1, oDataRsx.GetDataRsx("idAnomalieFCVersiomLong"))
            verif = False
        Else
            ep1.SetError(TbAddress1, "")
        End If

        If Len(CStr(TbMobile.Text)) > 16 Then
            ep1.SetError(TbMobile, oDataRsx.GetDataRsx("idAnomalieFolderListeLong"))
            verif = False
        Else
            ep1.SetError(TbMobile, "")
        End If

        If Len(CStr(TbTel.Text)) > 30 Then
            ep1.SetError(TbTel, oDataRsx.GetDataRsx("idAnomalieContactValue"))
            verif = False
        Else
            ep1.SetError(TbTel, "")
        End If

        If Len(CStr(TbMail.Text)) > 30 Then
            ep1.SetError(TbMail, oDataRsx.GetDataRsx("idAnomaliePictVersiomLong"))
            verif = False
        Else
            ep1.SetError(TbMail, "")
        End If

        If Len(CStr(TbDepartment.Text)) > 30 Then
            ep1.SetError(TbDepartment, oDataRsx.GetDataRsx("idAnomalieFileNameLong"))
            verif = False
        Else
            ep1.SetError(TbDepartment, "")
        End If


        If Me.DtpCreaDate.Value > Date.Now Then
            ep1.SetError(DtpCreaDate, oDataRsx.GetDataRsx("idAnomalieFCVersiomLong"))
            verif = False
        Else
            ep1.SetError(DtpCreaDate, "")
        End If

        If Me.DtpMajDate.Value > Date.Now Then
            ep1.SetError(DtpMajDate, oDataRsx.GetDataRsx("idAnomalieDateNOW"))
            verif = False
        Else
            ep1.SetError(DtpMajDate, "")
        End If

        ' The order check runs only when neither date is in the future, so it cannot clear the
        ' future-date error just set on DtpMajDate. For example, a creation date of yesterday and
        ' an update date of two days ago fails.
        If Me.DtpCreaDate.Value <= Date.Now And Me.DtpMajDate.Value <= Date.Now Then
            If Me.DtpCreaDate.Value > Me.DtpMajDate.Value Then
                ep1.SetError(DtpMajDate, oDataRsx.GetDataRsx("idAnomalieDateMajINFCCreaDate"))
                verif = False
            Else
                ep1.SetError(DtpMajDate, "")
            End If
        End If


    End Function

    ''' <summary>
    ''' Detaches every control bound to the table, so the table is no longer tied to this form once
    ''' it closes.
    ''' </summary>
    Private Sub clearBindings(ByVal dtBinding As DataTable)

        Dim iCount As Integer
        iCount = Me.BindingContext.Item(dtBinding).Bindings.Count - 1


        Dim i As Integer
        ' Clearing a control's DataBindings also removes its entries from this collection, so
        ' counting down from the last index keeps the remaining indexes valid.
        For i = iCount To 0 Step -1

            Me.BindingContext.Item(dtBinding).Bindings(i).Control.DataBindings.Clear()

        Next

    End Sub


End Class
