' Edits one row of a caller-supplied document DataTable in a modal form, positioned on row vIRow.
' The constructor stores the table, the field-parameter object and four sub-type sources, and
' restores a saved window location. Load binds controls to columns and sets labels and enablement
' from the parameter table. It also narrows shared class and sub-type lookup views to the row's
' document type. OK validates with verif, writes back the three NumReal boxes by hand, maps -1
' classes to DBNull and sets NotesChanged and DocChoiceChanged before teardown, while Cancel does
' only the teardown (clearing bindings and restoring the class filters saved by setQQQInfo).
Imports System.Globalization
Imports Projet2Library
Public Class DlgDoc

  ''' <summary>
  ''' Set on OK from TbNotes.Modified, so the caller can tell after the dialog closes whether the
  ''' notes text was edited.
  ''' </summary>
  Public NotesChanged As Boolean
  ''' <summary>
  ''' Set on OK to True when class 1 or class 2 differs from the value captured in Load, with DBNull
  ''' counted as -1 on both sides.
  ''' </summary>
  Public DocChoiceChanged As Boolean

  Dim oDataRsx As DataRsx
  ''' <summary>
  ''' Table owned by the caller; bindings write straight into its row at iRow, so edits land in the
  ''' caller's data rather than in a copy.
  ''' </summary>
  Private m_dtTDoc As DataTable
  Dim m_oDataTypeParam As DataTypeParam
  ''' <summary>
  ''' Load replaces the DefaultView.RowFilter of each of these four sources with a document-type
  ''' filter; restoreRowFilter puts back only the two class filters.
  ''' </summary>
  Dim m_oSub1 As DataDocSub
  Dim m_oSub2 As DataDocSub
  Dim m_oSub3 As DataDocSub
  Dim m_oSub4 As DataDocSub

  ''' <summary>
  ''' Class ids of the row as found in Load, -1 standing for DBNull; OK compares them with the final
  ''' values to set DocChoiceChanged.
  ''' </summary>
  Dim m_idTDocClass1 As Integer
  Dim m_idTDocClass2 As Integer

  ''' <summary>
  ''' RowFilter strings of the shared DocClass1/DocClass2 views as they were before setQQQInfo
  ''' narrowed them; restoreRowFilter writes them back.
  ''' </summary>
  Dim save_dtTDocClass1_RowFilter As String
  Dim save_dtTDocClass2_RowFilter As String

  ''' <summary>
  ''' Position of the edited row in m_dtTDoc's binding manager; every Current read below depends on
  ''' it.
  ''' </summary>
  Dim iRow As Integer

  Dim ep1 As ErrorProvider
  ''' <summary>
  ''' Set when binding a date picker throws in Load; Shown then shows a message once the form is
  ''' visible.
  ''' </summary>
  Dim errDate As Boolean

  ''' <summary>
  ''' Guard read by CbDocClass1_SelectedIndexChanged: False while Load binds the combos and again
  ''' once OK or Cancel starts teardown, so selection changes made by binding or filter restoring
  ''' are ignored.
  ''' </summary>
  Dim enableUpdate As Boolean

  Public Sub New(ByVal vIRow As Integer, _
                  ByVal oDataTypeParam As DataTypeParam, _
                  ByVal dtTDoc As DataTable, _
                  ByVal oSub1 As DataDocSub, _
                  ByVal oSub2 As DataDocSub, _
                  ByVal oSub3 As DataDocSub, _
                  ByVal oSub4 As DataDocSub)

    ' Cet appel est requis par le concepteur.
    InitializeComponent()
    ' Cleared before any control is bound so that early SelectedIndexChanged events do nothing.
    enableUpdate = False
    ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
    Me.KeyPreview = True
    Me.Icon = My.Resources.myDoc3D_icon
    MForm.setButton(Me.OK_Button)
    MForm.setButton(Me.Cancel_Button)
    ' Both pickers show the application culture's short date pattern, e.g. dd/MM/yyyy under fr-FR.
    Dim myCulture As New CultureInfo(My.Application.Culture.Name)
    Dim myDateFormatInfo As DateTimeFormatInfo = myCulture.DateTimeFormat
    Me.DtpCreaDate.Format = DateTimePickerFormat.Custom
    Me.DtpCreaDate.CustomFormat = myDateFormatInfo.ShortDatePattern
    Me.DtpMajDate.Format = DateTimePickerFormat.Custom
    Me.DtpMajDate.CustomFormat = myDateFormatInfo.ShortDatePattern
    Dim SettingsVal As Object
    Dim baseName As String = My.Resources.ResourceManager.BaseName
    ' Resource reader keyed on this form's name; verif and Shown take their localized messages
    ' from it.
    oDataRsx = New DataRsx(baseName.Trim, Me.Name, GetType(frmLogin).Assembly, New CultureInfo(My.Application.Culture.Name))

    iRow = vIRow

    errDate = False

    m_dtTDoc = dtTDoc
    m_oSub1 = oSub1
    m_oSub2 = oSub2
    m_oSub3 = oSub3
    m_oSub4 = oSub4
    m_oDataTypeParam = oDataTypeParam

    ep1 = New ErrorProvider

    ' Saved dialog position; Nothing means centre on the parent, otherwise the stored value is
    ' assigned to Location, so it must convert to a Point.
    SettingsVal = MData.oDataSettings.getSettingsVal(CVol.IDT_DOCUMENT, _
                                                      CVol.IPROFDIALOG_POSITION, _
                                                      CVol.DEFAULT_PROFDIALOG_POSITION)

    If IsNothing(SettingsVal) Then
      Me.StartPosition = FormStartPosition.CenterParent
    Else
      Me.StartPosition = FormStartPosition.Manual
      Me.Location = SettingsVal
    End If

  End Sub

  Private Sub DlgDoc_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    ' Size is saved on every close, whichever button was used; Shown reads the same setting back.
    MData.oDataSettings.setSettingsVal(CVol.IDT_DOCUMENT, CVol.DIT_PROFDIALOG_SIZE, CVol.IPROFDIALOG_SIZE, New System.Drawing.Size(Me.Width, Me.Height))
    ' The error provider is disposed here, so verif must not run after the form closes.
    ep1.Dispose()

  End Sub

  'Chargement du formulaire avec les valeurs du document sélectionné.
  Private Sub DlgDoc_Load(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles MyBase.Load
    Dim MyDTBind As Binding
    Dim idx As Integer

    ' The shared calendar stays hidden until one of the three date text boxes is clicked.
    mcTermDate.Visible = False

    ' Lookup combos show ILABEL and return the id column as SelectedValue; their sources are
    ' shared MData tables, whose default views setQQQInfo filters below.
    CbDocClass1.DataSource = MData.oDataDocClass1.dt
    CbDocClass1.DisplayMember = CVol.ILABEL
    CbDocClass1.ValueMember = CVol.ITYPE_DOCCLASS1
    CbDocClass2.DataSource = MData.oDataDocClass2.dt
    CbDocClass2.DisplayMember = CVol.ILABEL
    CbDocClass2.ValueMember = CVol.IDOC_CLASS2

    CbDocSubType1.DataSource = m_oSub1.dt
    CbDocSubType1.DisplayMember = CVol.ILABEL
    CbDocSubType1.ValueMember = CVol.IDOC_CLASS_SUB1
    CbDocSubType2.DataSource = m_oSub2.dt
    CbDocSubType2.DisplayMember = CVol.ILABEL
    CbDocSubType2.ValueMember = CVol.IDOC_CLASS_SUB2
    CbDocSubType3.DataSource = m_oSub3.dt
    CbDocSubType3.DisplayMember = CVol.ILABEL
    CbDocSubType3.ValueMember = CVol.IDOC_CLASS_SUB3
    CbDocSubType4.DataSource = m_oSub4.dt
    CbDocSubType4.DisplayMember = CVol.ILABEL
    CbDocSubType4.ValueMember = CVol.IDOC_CLASS_SUB4

    ' Each call handles one column with its label and input control; it is skipped entirely when
    ' the parameter table is empty, leaving designer defaults.
    If m_oDataTypeParam.dt.Rows.Count > 0 Then
      m_oDataTypeParam.getControlParam(CVol.ITYPE_DOCTERMDATE, Me.LbTermDate.Text, Me.LbTermDate.Enabled, Me.tbTermDate.Enabled)
      m_oDataTypeParam.getControlParam(CVol.ITYPE_DOCDATE1, Me.LbDate1.Text, Me.LbDate1.Enabled, Me.tbDate1.Enabled)
      m_oDataTypeParam.getControlParam(CVol.ITYPE_DOCDATE2, Me.LbDate2.Text, Me.LbDate2.Enabled, Me.tbDate2.Enabled)
      m_oDataTypeParam.getControlParam(CVol.INUM_ID_DOC, Me.LbId.Text, Me.LbId.Enabled, Me.TbId.Enabled)
      m_oDataTypeParam.getControlParam(CVol.INUM_REAL1, Me.LbNumReal1.Text, Me.LbNumReal1.Enabled, Me.TbNumReal1.Enabled)
      m_oDataTypeParam.getControlParam(CVol.INUM_REAL2, Me.LbNumReal2.Text, Me.LbNumReal2.Enabled, Me.TbNumReal2.Enabled)
      m_oDataTypeParam.getControlParam(CVol.INUM_REAL3, Me.LbNumReal3.Text, Me.LbNumReal3.Enabled, Me.TbNumReal3.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IENTITY, Me.LbEntity.Text, Me.LbEntity.Enabled, Me.TbEntity.Enabled)
      m_oDataTypeParam.getControlParam(CVol.ICONTACT, Me.LbContact.Text, Me.LbContact.Enabled, Me.TbContact.Enabled)
      m_oDataTypeParam.getControlParam(CVol.ID_TYPE_DOC, Me.LbDocType.Text, Me.LbDocType.Enabled, Me.TbDocType.Enabled)
      m_oDataTypeParam.getControlParam(CVol.ITYPE_DOCCLASS1, Me.LbDocClass1.Text, Me.LbDocClass1.Enabled, Me.CbDocClass1.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDOC_CLASS2, Me.LbDocClass2.Text, Me.LbDocClass2.Enabled, Me.CbDocClass2.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDOC_CLASS_SUB1, Me.LbDocSubType1.Text, Me.LbDocSubType1.Enabled, Me.CbDocSubType1.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDOC_CLASS_SUB2, Me.LbDocSubType2.Text, Me.LbDocSubType2.Enabled, Me.CbDocSubType2.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDOC_CLASS_SUB3, Me.LbDocSubType3.Text, Me.LbDocSubType3.Enabled, Me.CbDocSubType3.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDOC_CLASS_SUB4, Me.LbDocSubType4.Text, Me.LbDocSubType4.Enabled, Me.CbDocSubType4.Enabled)
      m_oDataTypeParam.getControlParam(CVol.INUM_MOBILE, Me.LbMobile.Text, Me.LbMobile.Enabled, Me.TbMobile.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDOC_URL, Me.LbUrl.Text, Me.LbUrl.Enabled, Me.TbUrl.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDOC_TEXT1, Me.LbNotes.Text, Me.LbNotes.Enabled, Me.TbNotes.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDOC_DATE1, Me.LbCreaDate.Text, Me.LbCreaDate.Enabled, Me.DtpCreaDate.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDOC_CHANGEDATE, Me.LbMajDate.Text, Me.LbMajDate.Enabled, Me.DtpMajDate.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDT_DOC_TEXT1, Me.lbText1.Text, Me.lbText1.Enabled, Me.tbText1.Enabled)
      m_oDataTypeParam.getControlParam(CVol.IDT_DOC_TEXT2, Me.lbText2.Text, Me.lbText2.Enabled, Me.tbText2.Enabled)
      m_oDataTypeParam.getControlParam(CVol.ITYPE_DOCLIST1, Me.lbText3.Text, Me.lbText3.Enabled, Me.tbText3.Enabled)
    End If

    ' Entity, entity type, contact and document type are forced read-only whatever the parameters
    ' say, since setQQQInfo fills them with looked-up labels that are never written back.
    Me.LbEntityType.Enabled = False
    Me.TbEntityType.Enabled = False
    Me.LbEntity.Enabled = False
    Me.TbEntity.Enabled = False
    Me.LbContact.Enabled = False
    Me.TbContact.Enabled = False
    Me.LbDocType.Enabled = False
    Me.TbDocType.Enabled = False

    ' Disabled labels are re-enabled but greyed so their text stays readable; only direct children
    ' of the form are visited, so labels inside containers keep their state.
    For idx = 0 To Me.Controls.Count - 1
      If Me.Controls(idx).GetType.Name = CVol.ICTRL_LABEL And Not Me.Controls(idx).Enabled Then
        Me.Controls(idx).Enabled = True
        Me.Controls(idx).ForeColor = System.Drawing.Color.Gray
      End If
    Next

    ' Formatting is on, and DTParser turns empty text into DBNull so a date column can be cleared
    ' from its text box.
    MyDTBind = New Binding(CVol.IPROP_TEXT, Me.m_dtTDoc, CVol.ITYPE_DOCTERMDATE, True)
    AddHandler MyDTBind.Parse, AddressOf DTParser
    Me.tbTermDate.DataBindings.Add(MyDTBind)
    MyDTBind = New Binding(CVol.IPROP_TEXT, Me.m_dtTDoc, CVol.ITYPE_DOCDATE1, True)
    AddHandler MyDTBind.Parse, AddressOf DTParser
    Me.tbDate1.DataBindings.Add(MyDTBind)
    MyDTBind = New Binding(CVol.IPROP_TEXT, Me.m_dtTDoc, CVol.ITYPE_DOCDATE2, True)
    AddHandler MyDTBind.Parse, AddressOf DTParser
    Me.tbDate2.DataBindings.Add(MyDTBind)
    ' Selects the edited row; setQQQInfo and all later Current reads must come after this.
    Me.BindingContext(Me.m_dtTDoc).Position = iRow

    ' Must run before the enablement checks below, because it filters the class views whose counts
    ' they read.
    setQQQInfo()
    ' With no class 1 choices, class 2 is disabled too, since its choices depend on class 1.
    If MData.oDataDocClass1.dt.DefaultView.Count = 0 Then
      CbDocClass1.Enabled = False
      CbDocClass2.Enabled = False
    Else
      CbDocClass1.Enabled = True
      If MData.oDataDocClass2.dt.DefaultView.Count = 0 Then
        CbDocClass2.Enabled = False
      Else
        CbDocClass2.Enabled = True
      End If
    End If

    'fill the filters
    'Filter doc class 1 on open
    If Not IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ITYPE_DOCCLASS1)) Then
      Me.m_idTDocClass1 = Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ITYPE_DOCCLASS1)
    Else
      m_idTDocClass1 = -1
    End If

    'Filter doc class 2 on open
    If Not IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IDOC_CLASS2)) Then
      Me.m_idTDocClass2 = Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IDOC_CLASS2)
    Else
      m_idTDocClass2 = -1
    End If

    'Filter sub doc type 1 On open
    Me.m_oSub1.dt.DefaultView.RowFilter = CVol.ID_TYPE_DOC & " = " & _
            Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ID_TYPE_DOC)

    'Filter sub doc type 2 On open
    Me.m_oSub2.dt.DefaultView.RowFilter = CVol.ID_TYPE_DOC & " = " & _
            Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ID_TYPE_DOC)

    'Filter sub doc type 3 On open
    Me.m_oSub3.dt.DefaultView.RowFilter = CVol.ID_TYPE_DOC & " = " & _
            Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ID_TYPE_DOC)

    'Filter sub doc type 4 On open
    Me.m_oSub4.dt.DefaultView.RowFilter = CVol.ID_TYPE_DOC & " = " & _
            Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ID_TYPE_DOC)

    Me.TbId.DataBindings.Add(CVol.IPROP_TEXT, Me.m_dtTDoc, CVol.INUM_ID_DOC)

    ' The NumReal boxes are not bound: filled here and written back only by OK, so Cancel leaves
    ' these three columns untouched.
    If IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL1)) Then
      Me.TbNumReal1.Text = ""
    Else
      Me.TbNumReal1.Text = Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL1)
    End If
    If IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL2)) Then
      Me.TbNumReal2.Text = ""
    Else
      Me.TbNumReal2.Text = Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL2)
    End If
    If IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL3)) Then
      Me.TbNumReal3.Text = ""
    Else
      Me.TbNumReal3.Text = Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL3)
    End If

    ' Class combos are bound after their views are filtered, so SelectedValue is resolved against
    ' the narrowed lists.
    CbDocClass1.DataBindings.Add(CVol.IPROP_SELECTEDVALUE, Me.m_dtTDoc, CVol.ITYPE_DOCCLASS1)
    CbDocClass2.DataBindings.Add(CVol.IPROP_SELECTEDVALUE, Me.m_dtTDoc, CVol.IDOC_CLASS2)

    CbDocSubType1.DataBindings.Add(CVol.IPROP_SELECTEDVALUE, Me.m_dtTDoc, CVol.IDOC_CLASS_SUB1)
    CbDocSubType2.DataBindings.Add(CVol.IPROP_SELECTEDVALUE, Me.m_dtTDoc, CVol.IDOC_CLASS_SUB2)

    CbDocSubType3.DataBindings.Add(CVol.IPROP_SELECTEDVALUE, Me.m_dtTDoc, CVol.IDOC_CLASS_SUB3)
    CbDocSubType4.DataBindings.Add(CVol.IPROP_SELECTEDVALUE, Me.m_dtTDoc, CVol.IDOC_CLASS_SUB4)

    TbMobile.DataBindings.Add(CVol.IPROP_TEXT, Me.m_dtTDoc, CVol.INUM_MOBILE)
    TbUrl.DataBindings.Add(CVol.IPROP_TEXT, Me.m_dtTDoc, CVol.IDOC_URL)
    TbNotes.DataBindings.Add(CVol.IPROP_TEXT, Me.m_dtTDoc, CVol.IDOC_TEXT1)

    ' If binding the picker's Value throws, the row's date is set to now and the picker is bound
    ' with the alternate property and column instead; errDate triggers the message in Shown.
    Try
      DtpCreaDate.DataBindings.Add(CVol.IPROP_VALUE, Me.m_dtTDoc, CVol.IDOC_DATE1)
    Catch ex As Exception
      ' Handle exceptions here
      errDate = True
      ' Reset the value to the current date.
      Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IDOC_DATE1) = Date.Now

      ' Assign a replacement value.
      DtpCreaDate.DataBindings.Add(CVol.IMIDT_DOCDATE1, Me.m_dtTDoc, CVol.IMIDOC_DATE1)
    End Try

    ' Same fallback as for the creation date, applied to the change date.
    Try
      DtpMajDate.DataBindings.Add(CVol.IPROP_VALUE, Me.m_dtTDoc, CVol.IDOC_CHANGEDATE)
    Catch ex As Exception
      ' Handle exceptions here
      errDate = True
      ' Reset the value to the current date.
      Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IDOC_CHANGEDATE) = Date.Now

      ' Assign a replacement value.
      DtpMajDate.DataBindings.Add(CVol.IMIDT_DOCCHANGEDATE, Me.m_dtTDoc, CVol.IMIDOC_CHANGEDATE)
    End Try

    tbText1.DataBindings.Add(CVol.IPROP_TEXT, Me.m_dtTDoc, CVol.IDT_DOC_TEXT1)
    tbText2.DataBindings.Add(CVol.IPROP_TEXT, Me.m_dtTDoc, CVol.IDT_DOC_TEXT2)

    tbText3.DataBindings.Add(CVol.IPROP_TEXT, Me.m_dtTDoc, CVol.ITYPE_DOCLIST1)

    ' Turned on only once every binding is in place, so from now on user changes to class 1
    ' refilter class 2.
    enableUpdate = True

  End Sub

  Private Sub DlgDoc_Shown(ByVal sender As System.Object, _
                       ByVal e As System.EventArgs) Handles Me.Shown
    ' Size is restored here rather than in the constructor; the stored setting is used late-bound
    ' and must expose Width and Height.
    Me.Width = MData.oDataSettings.getSettingsVal(CVol.IDT_DOCUMENT, CVol.DIT_PROFDIALOG_SIZE, CVol.IPROFDIALOG_SIZE).Width
    Me.Height = MData.oDataSettings.getSettingsVal(CVol.IDT_DOCUMENT, CVol.DIT_PROFDIALOG_SIZE, CVol.IPROFDIALOG_SIZE).Height

    'Si syntaxe date invalide...
    If errDate Then
      Dim dlg As New DlgQuestion(Me.oDataRsx.GetDataRsx(CVol.IQ_DATE_TITLE), Me.oDataRsx.GetDataRsx(CVol.IQ_DATE_MSG), False)
      dlg.ShowDialog()
    End If

  End Sub

  ''' <summary>
  ''' Parse handler for the three date text boxes: empty text becomes DBNull, and any other text is
  ''' left for the binding's normal conversion to the column type.
  ''' </summary>
  Private Sub DTParser(ByVal sender As Object, ByVal e As ConvertEventArgs)

    Dim strValue As String = CStr(e.Value)
    If strValue.Equals("") Then
      e.Value = System.DBNull.Value
    End If

  End Sub

  ''' <summary>
  ''' Refilters class 2 to the newly chosen class 1 within the document type.
  ''' </summary>
  Private Sub CbDocClass1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbDocClass1.SelectedIndexChanged

    If enableUpdate = False Then Exit Sub

    ' Pushes the new class 1 into the row first, since the filter below reads it from the row, not
    ' from the combo.
    Me.BindingContext(Me.m_dtTDoc).EndCurrentEdit()

    MData.oDataDocClass2.dt.DefaultView.RowFilter = CVol.ID_TYPE_DOC & " = " & _
                    Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ID_TYPE_DOC) & _
                    " and " & CVol.ITYPE_DOCCLASS1 & " = " & _
                    Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ITYPE_DOCCLASS1)
    ' An empty class 2 list disables its combo; otherwise the first entry is selected, which
    ' through the binding also writes it into the row.
    If MData.oDataDocClass2.dt.DefaultView.Count <= 0 Then
      Me.CbDocClass2.Enabled = False
    Else
      Me.CbDocClass2.Enabled = True
      Me.CbDocClass2.SelectedIndex = 0
    End If
  End Sub

  ''' <summary>
  ''' Nothing is written and the dialog stays open when verif fails; the error icons show which
  ''' fields to correct.
  ''' </summary>
  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

    Dim idClass1 As Integer
    Dim idClass2 As Integer

    'vérif de la cohérence dans les données du document
    If verif() Then

      'Si renseigné,...
      If Len(Me.TbNumReal1.Text) > 0 Then
        ' The text is assigned as is and converted by the DataTable to the column's type; an empty
        ' box clears the column.
        Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL1) = Me.TbNumReal1.Text
      Else
        Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL1) = System.DBNull.Value
      End If
      If Len(Me.TbNumReal2.Text) > 0 Then
        Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL2) = Me.TbNumReal2.Text
      Else
        Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL2) = System.DBNull.Value
      End If
      If Len(Me.TbNumReal3.Text) > 0 Then
        Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL3) = Me.TbNumReal3.Text
      Else
        Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.INUM_REAL3) = System.DBNull.Value
      End If

      ' AndAlso keeps DBNull out of the comparison; a -1 class is stored as DBNull.
      If Not IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ITYPE_DOCCLASS1)) AndAlso _
         Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ITYPE_DOCCLASS1) = -1 Then
        Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ITYPE_DOCCLASS1) = System.DBNull.Value
      End If

      If Not IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IDOC_CLASS2)) AndAlso _
         Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IDOC_CLASS2) = -1 Then
        Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IDOC_CLASS2) = System.DBNull.Value
      End If

      ' Read before clearBindings, while the text box still reflects the edit.
      Me.NotesChanged = Me.TbNotes.Modified

      'Categorie 1
      If Not IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ITYPE_DOCCLASS1)) Then
        idClass1 = Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ITYPE_DOCCLASS1)
      Else
        idClass1 = -1
      End If

      'Categorie 2
      If Not IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IDOC_CLASS2)) Then
        idClass2 = Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IDOC_CLASS2)
      Else
        idClass2 = -1
      End If

      ' E.g. opened with class 1 = 3 and class 2 = DBNull (-1), closed with class 1 = 4: 3 <> 4,
      ' so True.
      Me.DocChoiceChanged = False
      If Me.m_idTDocClass1 <> idClass1 Or Me.m_idTDocClass2 <> idClass2 Then
        Me.DocChoiceChanged = True
      End If
      ' Bindings are removed before the shared filters are restored, so refiltering the combo
      ' sources cannot change SelectedValue and write back into the row.
      clearBindings(m_dtTDoc)
      'when update datetime (date changed )
      Me.BindingContext(Me.m_dtTDoc).EndCurrentEdit()
      'Desactiver la mise à jour de la liste déroulante si utilisateur avance
      Me.enableUpdate = False
      restoreRowFilter()
      Me.DialogResult = Windows.Forms.DialogResult.OK
      ' Location is saved only on OK and Cancel; other ways of closing keep the previous position.
      MData.oDataSettings.setDataSettings(CVol.IDT_DOCUMENT, CVol.IPROFDIALOG_POSITION, CVol.DEFAULT_PROFDIALOG_POSITION, Me.Location)
      Close()
    End If
  End Sub

  ''' <summary>
  ''' Same teardown as OK without validation or write-back; edits already pushed through bindings
  ''' stay in the row.
  ''' </summary>
  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    clearBindings(m_dtTDoc)
    enableUpdate = False
    restoreRowFilter()
    Me.DialogResult = Windows.Forms.DialogResult.Cancel

    MData.oDataSettings.setDataSettings(CVol.IDT_DOCUMENT, CVol.IPROFDIALOG_POSITION, CVol.DEFAULT_PROFDIALOG_POSITION, Me.Location)

    Me.Close()
  End Sub

  ''' <summary>
  ''' Checks every field, not stopping at the first failure; each failing control gets a message and
  ''' each passing one has its error cleared, so a later call removes stale icons.
  ''' </summary>
  Public Function verif() As Boolean

    Dim result As Boolean = True
    Dim d1 As Date
    Dim d2 As Date

    ' Blink rate in milliseconds for the error icons.
    ep1.BlinkRate = 200
    d1 = Me.DtpCreaDate.Value
    d2 = Me.DtpMajDate.Value

    ' ******************************************************************
    'TEST DU FORMAT DES CHAMPS DE SAISIE du panel 2
    ' ******************************************************************

    If Len(Me.TbNumReal1.Text) > 0 Then
      If Not IsDate(Me.TbNumReal1.Text) Then
        ep1.SetError(Me.TbNumReal1, Me.oDataRsx.GetDataRsx(CVol.IERR_DATE))
        result = False
      Else
        ep1.SetError(Me.TbNumReal1, "")
      End If
    Else
      ep1.SetError(Me.TbNumReal1, "")
    End If

    If Len(Me.TbNumReal2.Text) > 0 Then
      If Not IsDate(Me.TbNumReal2.Text) Then
        ep1.SetError(Me.TbNumReal2, Me.oDataRsx.GetDataRsx(CVol.IERR_DATE))
        result = False
      Else
        ep1.SetError(Me.TbNumReal2, "")
      End If
    Else
      ep1.SetError(Me.TbNumReal2, "")
    End If

    If Len(Me.TbNumReal3.Text) > 0 Then
      If Not IsDate(Me.TbNumReal3.Text) Then
        ep1.SetError(Me.TbNumReal3, Me.oDataRsx.GetDataRsx(CVol.IERR_DATE))
        result = False
      Else
        ep1.SetError(Me.TbNumReal3, "")
      End If
    Else
      ep1.SetError(Me.TbNumReal3, "")
    End If

    ' Length limits in characters: 100 for the id, 30 for mobile, 400 for the URL.
    If Len(Me.TbId.Text) > 100 Then
      ep1.SetError(Me.TbId, Me.oDataRsx.GetDataRsx(CVol.IERR_ID_LENGTH))
      result = False
    Else
      ep1.SetError(Me.TbId, "")
    End If

    If Len(Me.TbMobile.Text) > 30 Then
      ep1.SetError(Me.TbMobile, Me.oDataRsx.GetDataRsx(CVol.IERR_MOBILE_LENGTH))
      result = False
    Else
      ep1.SetError(Me.TbMobile, "")
    End If

    If Len(Me.TbUrl.Text) > 400 Then
      ep1.SetError(Me.TbUrl, Me.oDataRsx.GetDataRsx(CVol.IERR_URL_LENGTH))
      result = False
    Else
      ep1.SetError(Me.TbUrl, "")
    End If

    'Date de création
    If Me.DtpCreaDate.Value.Date > Date.Now.Date Then
      ep1.SetError(Me.DtpCreaDate, Me.oDataRsx.GetDataRsx(CVol.IMC_V))
      result = False
    Else
      ep1.SetError(Me.DtpCreaDate, "")
    End If

    'Date de clôture du document
    If Me.DtpMajDate.Value.Date > Date.Now.Date Then
      ep1.SetError(Me.DtpMajDate, Me.oDataRsx.GetDataRsx(CVol.IMC_OK))
      result = False
    Else
      ep1.SetError(Me.DtpMajDate, "")
    End If

    ' Order is checked only when neither date is in the future, so one field never carries two
    ' messages at once; e.g. created 10 March and changed 9 March gives the order error.
    If Me.DtpCreaDate.Value.Date <= Date.Now.Date And Me.DtpMajDate.Value.Date <= Date.Now.Date Then
      If Me.DtpCreaDate.Value.Date > Me.DtpMajDate.Value.Date Then
        If Me.DtpCreaDate.Value.Date = Me.DtpMajDate.Value.Date Then
          Me.DtpMajDate.Value = New Date(DtpCreaDate.Value.Ticks)
          ep1.SetError(Me.DtpMajDate, "")
        Else
          ep1.SetError(Me.DtpMajDate, Me.oDataRsx.GetDataRsx(CVol.IERR_DATE_ORDER))
          result = False
        End If
      Else
        ep1.SetError(Me.DtpMajDate, "")
      End If
    End If

    Return result

  End Function

  ''' <summary>
  ''' Fills the read-only label boxes by looking up the row's ids in shared MData tables and taking
  ''' the first match, then narrows the class views for this document.
  ''' </summary>
  Private Sub setQQQInfo()
    Dim idEntityType As Integer

    ' The row's entity and its entity type, and later its document type, must exist in those
    ' tables, since the first element of each Select result is read without a count check.
    idEntityType = MData.oDataEntity.dt.Select(CVol.INUM_ID & " = " & _
              Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IENTITY))(0).Item(CVol.IENTITY_TYPE)
    Me.TbEntityType.Text = MData.oDataEntityType.dt.Select(CVol.INUM_ID & " = " & idEntityType)(0).Item(CVol.ILABEL)
    Me.TbEntity.Text = MData.oDataEntity.dt.Select(CVol.INUM_ID & " = " & _
              Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.IENTITY))(0).Item(CVol.ILABEL)

    ' A DBNull or -1 contact shows an empty box instead of a lookup.
    If Not IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ICONTACT)) AndAlso _
       Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ICONTACT) <> -1 Then
      Me.TbContact.Text = MData.oDataContact.dt.Select(CVol.INUM_ID & " = " & _
              Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ICONTACT))(0).Item(CVol.ILABEL)
    Else
      Me.TbContact.Text = ""
    End If

    Me.TbDocType.Text = MData.oDataDocType.dt.Select(CVol.ID_TYPE_DOC & " = " & _
              Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ID_TYPE_DOC))(0).Item(CVol.ILABEL)

    ' The filters are saved before being overwritten; restoreRowFilter depends on this having run
    ' once.
    save_dtTDocClass1_RowFilter = MData.oDataDocClass1.dt.DefaultView.RowFilter
    save_dtTDocClass2_RowFilter = MData.oDataDocClass2.dt.DefaultView.RowFilter

    MData.oDataDocClass1.dt.DefaultView.RowFilter = CVol.ID_TYPE_DOC & " = " & _
              Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ID_TYPE_DOC)

    ' With class 1 set, class 2 is limited to that class within the document type; otherwise only
    ' rows whose class 1 column is null are offered.
    If Not IsDBNull(Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ITYPE_DOCCLASS1)) Then
      MData.oDataDocClass2.dt.DefaultView.RowFilter = CVol.ID_TYPE_DOC & " = " & _
             Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ID_TYPE_DOC) & _
              " and " & CVol.ITYPE_DOCCLASS1 & " = " & _
             Me.BindingContext(Me.m_dtTDoc).Current.Item(CVol.ITYPE_DOCCLASS1)
    Else
      MData.oDataDocClass2.dt.DefaultView.RowFilter = CVol.ITYPE_DOCCLASS1 & " is null"
    End If

  End Sub

  ''' <summary>
  ''' Called from OK and Cancel after clearBindings, so the shared views return to their state
  ''' before this dialog without writing into the row.
  ''' </summary>
  Private Sub restoreRowFilter()

    MData.oDataDocClass1.dt.DefaultView.RowFilter = Me.save_dtTDocClass1_RowFilter

    MData.oDataDocClass2.dt.DefaultView.RowFilter = Me.save_dtTDocClass2_RowFilter

  End Sub

  ''' <summary>
  ''' Each pass clears every binding of the control owning that entry, which also drops entries from
  ''' the collection, hence the walk from last to first.
  ''' </summary>
  Private Sub clearBindings(ByVal dtBinding As DataTable)
    Dim idxColumn As Integer

    'Supprimer tout les databindings du grid
    For idxColumn = Me.BindingContext(dtBinding).Bindings.Count - 1 To 0 Step -1
      'Retirer le binding
      Me.BindingContext.Item(dtBinding).Bindings(idxColumn).Control.DataBindings.Clear()
    Next
  End Sub

  ''' <summary>
  ''' One MonthCalendar serves three date boxes; Tag holds the column name of the box that opened it
  ''' so DateSelected knows where to write.
  ''' </summary>
  Private Sub tbTermDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTermDate.Click

    ' The calendar is preselected only when the current text parses as a date; otherwise it keeps
    ' its previous selection.
    If IsDate(Me.tbTermDate.Text) Then
      Me.mcTermDate.SelectionStart = CDate(Me.tbTermDate.Text)
      Me.mcTermDate.SelectionEnd = CDate(Me.tbTermDate.Text)
    End If
    Me.mcTermDate.Tag = CVol.ITYPE_DOCTERMDATE
    Me.mcTermDate.Visible = True
    Me.mcTermDate.Focus()
    ' The border is drawn once on a temporary Graphics, so the next repaint of the calendar erases
    ' it.
    Using g As System.Drawing.Graphics = mcTermDate.CreateGraphics()
      g.DrawRectangle(Pens.Black, 0, 0, mcTermDate.Width - 1, mcTermDate.Height - 1)
    End Using
  End Sub

  ''' <summary>
  ''' Same as for the term date, with the calendar aimed at the first date column.
  ''' </summary>
  Private Sub tbDate1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbDate1.Click

    If IsDate(Me.tbDate1.Text) Then
      Me.mcTermDate.SelectionStart = CDate(Me.tbDate1.Text)
      Me.mcTermDate.SelectionEnd = CDate(Me.tbDate1.Text)
    End If
    Me.mcTermDate.Tag = CVol.ITYPE_DOCDATE1
    Me.mcTermDate.Visible = True
    Me.mcTermDate.Focus()
    Using g As System.Drawing.Graphics = mcTermDate.CreateGraphics()
      g.DrawRectangle(Pens.Black, 0, 0, mcTermDate.Width - 1, mcTermDate.Height - 1)
    End Using
  End Sub

  ''' <summary>
  ''' Same as for the term date, with the calendar aimed at the second date column.
  ''' </summary>
  Private Sub tbDate2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbDate2.Click

    If IsDate(Me.tbDate2.Text) Then
      Me.mcTermDate.SelectionStart = CDate(Me.tbDate2.Text)
      Me.mcTermDate.SelectionEnd = CDate(Me.tbDate2.Text)
    End If
    Me.mcTermDate.Tag = CVol.ITYPE_DOCDATE2
    Me.mcTermDate.Visible = True
    Me.mcTermDate.Focus()
    Using g As System.Drawing.Graphics = mcTermDate.CreateGraphics()
      g.DrawRectangle(Pens.Black, 0, 0, mcTermDate.Width - 1, mcTermDate.Height - 1)
    End Using
  End Sub

  ''' <summary>
  ''' Writes the chosen day as a short date string into the box named by Tag, then EndCurrentEdit
  ''' pushes it through the binding into the row.
  ''' </summary>
  Private Sub mcTermDate_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles mcTermDate.DateSelected

    If Me.mcTermDate.Tag = CVol.ITYPE_DOCTERMDATE Then
      Me.tbTermDate.Text = e.Start.ToShortDateString
      Me.tbTermDate.BindingContext(Me.m_dtTDoc).EndCurrentEdit()
    ElseIf Me.mcTermDate.Tag = CVol.ITYPE_DOCDATE1 Then
      Me.tbDate1.Text = e.Start.ToShortDateString
      Me.tbDate1.BindingContext(Me.m_dtTDoc).EndCurrentEdit()
    ElseIf Me.mcTermDate.Tag = CVol.ITYPE_DOCDATE2 Then
      Me.tbDate2.Text = e.Start.ToShortDateString
      Me.tbDate2.BindingContext(Me.m_dtTDoc).EndCurrentEdit()
    End If

    Me.mcTermDate.Visible = False

  End Sub

  ''' <summary>
  ''' Hides the calendar when it loses focus or when the form background is clicked.
  ''' </summary>
  Private Sub mcTermDate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcTermDate.LostFocus, Me.Click
    Me.mcTermDate.Visible = False
  End Sub

  ' Proxy (key1 Xor key2 = 47): shows the dialog and gives its result.
  Friend Shared Function ShowFileDialog(ByVal dlg As OpenFileDialog, ByVal key1 As Integer, ByVal key2 As Integer) As DialogResult
    ' Shared, so callable without a DlgDoc instance; returns the user's choice from the file
    ' dialog.
    Return dlg.ShowDialog()
  End Function
End Class
