' Records a new version note, or edits an existing one, for a document in the database, with
' fields for label, date, author and description. The constructor loads the version rows for the
' document into oDataDocVer. It then chooses add mode when code is 1 and edit mode otherwise, and
' fills the boxes from defaults or from the first matching row. If edit mode finds no row,
' m_closeOnLoad is set and the Load handler closes the form with Cancel. OK runs Verif first, then
' inserts a version or updates only when a field changed.
Imports Projet2Library

Public Class DlgNotesVersion

    Dim oDataRsx As DataRsx

    ''' <summary>
    ''' The value 1 selects add mode; any other value selects edit mode. OK_Button_Click reads it
    ''' again to choose between insert and update.
    ''' </summary>
    Private m_code As Integer
    ''' <summary>
    ''' This field and m_verDateLast are set only in add mode, where they are passed to insert. In
    ''' edit mode they keep their default values.
    ''' </summary>
    Private m_idTDocLast As Integer
    Private m_verDateLast As Date
    Private m_idTDoc As Integer
    Private m_idTDocVer As Integer
    Private m_fileName As String

    ''' <summary>
    ''' These hold the values as loaded, and OK compares the boxes against them so that an unchanged
    ''' version is not updated.
    ''' </summary>
    Private m_labelVersion As String
    Private m_verDate As Date
    Private m_verAuteur As String
    Private m_verDesc As String

    Private ep1 As ErrorProvider
    ''' <summary>
    ''' This is set by the constructor when edit mode finds no row for m_idTDoc. It is checked by
    ''' the Load handler.
    ''' </summary>
    Private m_closeOnLoad As Boolean

    Private oDataDocVer As DataDocVer

    'code et id d'un document de la Base
    Public Sub New(ByVal code As Integer, ByVal idTDocLast As Integer, ByVal verDateLast As Date, ByVal idTDoc As Integer, ByVal idTdocVer As Integer, ByVal fileName As String)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.KeyPreview = True

        'icones
        Me.Icon = My.Resources.myDoc3D_icon

        'Define display style
        MForm.setButton(OK_Button)
        MForm.setButton(Cancel_Button)

        m_code = code
        If code = 1 Then
            m_idTDocLast = idTDocLast
            m_verDateLast = verDateLast
        End If
        m_idTDoc = idTDoc
        m_idTDocVer = idTdocVer
        m_fileName = fileName

        Dim fileNameVer As String

        'charge resx
        Dim st As String
        st = My.Resources.ResourceManager.BaseName
        ' The resource base name is reduced to a file name without extension, the form name
        ' selects the strings, and the culture follows the application.
        oDataRsx = New DataRsx(System.IO.Path.GetFileNameWithoutExtension(st), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))

        oDataDocVer = New DataDocVer(CStr(MData.oDataSettings.getSettingsVal("App", "DataBase", "Connection")))
        'Remplit la table
        oDataDocVer.getDocVer(m_idTDoc)

        If code = 1 Then
            'ajout d'une version
            'titre de la fenetre
            Me.Text = oDataRsx.GetDataRsx("IDS_BDADDIDTVER") + fileName
            ' In add mode the row data only feeds lbLastLabelVersion. The field defaults below
            ' apply whether or not rows exist.
            If Not IsNothing(oDataDocVer.dt) AndAlso oDataDocVer.dt.Rows.Count > 0 Then
                ' Only the first row whose IdTDoc equals m_idTDoc is used.
                fileNameVer = CStr(oDataDocVer.dt.Select("IdTDoc=" + m_idTDoc.ToString)(0).Item("FileName"))

                If Not IsNothing(fileNameVer) Then
                    ' Replace swaps every "X" in the resource text for the stored file name.
                    lbLastLabelVersion.Text = Replace(oDataRsx.GetDataRsx("IDS_BDADDIDTVER"), "X", fileNameVer) + " pour le fichier " + m_fileName
                Else
                    lbLastLabelVersion.Text = oDataRsx.GetDataRsx("IDS_BDADDIDTVER") + " : " + m_fileName
                End If
            End If
            m_labelVersion = "V1"
            m_verDate = verDateLast
            m_verAuteur = "XYZ"
            m_verDesc = "initial"
        Else
            'modif d'une version
            lbLastLabelVersion.Visible = False

            'rechercher l'index de la table  pour la Version
            Dim row0() As DataRow
            row0 = oDataDocVer.dt.Select("IdTDoc=" + m_idTDoc.ToString)

            If Not IsNothing(row0) AndAlso row0.Length > 0 Then
                ' Only the first matching row is read, the same row that the title uses.
                m_labelVersion = row0(0).Item("LabelVersion")
                ' VersionDate may be DBNull in the table; today's date is shown instead.
                If Not IsDBNull(row0(0).Item("VersionDate")) Then
                    m_verDate = row0(0).Item("VersionDate")
                Else
                    m_verDate = Date.Today
                End If
                m_verAuteur = row0(0).Item("VerAuteur")
                m_verDesc = row0(0).Item("VerDesc")
                Me.Text = Replace(oDataRsx.GetDataRsx("IDS_BDMODIDTVER"), "X", m_labelVersion) + " : " + m_fileName
            Else
                'sortie anormale
                m_closeOnLoad = True
            End If

        End If

        tbLabelVersion.Text = m_labelVersion
        tbVerAuteur.Text = m_verAuteur
        tbVerDesc.Text = m_verDesc
        ' Setting Value outside MinDate..MaxDate raises an exception. An unset Date lies below
        ' MinDate, so in that case the picker keeps its own value.
        If m_verDate >= dtpVerDate.MinDate AndAlso m_verDate <= dtpVerDate.MaxDate Then
            dtpVerDate.Value = m_verDate
        End If

        'error provider
        ep1 = New ErrorProvider
    End Sub

    Private Sub DlgNotesVersion_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' A failed lookup in edit mode ends here, before the user can edit, and the caller
        ' receives Cancel.
        If m_closeOnLoad Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        ' The whole label is selected, so typing replaces it.
        tbLabelVersion.Select()
        tbLabelVersion.SelectionStart = 0
        tbLabelVersion.SelectionLength = tbLabelVersion.Text.Length()
    End Sub

    Private Sub DlgNotesVersion_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' ep1 is created in the constructor and released here.
        ep1.Dispose()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If Me.Verif = True Then
            If m_code = 1 Then
                'ajout de la version
                oDataDocVer.insert(m_idTDocLast, m_verDateLast, m_idTDoc, tbLabelVersion.Text, _
                                   dtpVerDate.Value, tbVerAuteur.Text, tbVerDesc.Text)
            Else
                'modif
                If m_labelVersion <> tbLabelVersion.Text Or m_verDate <> dtpVerDate.Value Or _
                m_verAuteur <> tbVerAuteur.Text Or m_verDesc <> tbVerDesc.Text Then
                    oDataDocVer.update(m_idTDoc, tbLabelVersion.Text, dtpVerDate.Value, tbVerAuteur.Text, tbVerDesc.Text)
                End If
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Function Verif() As Boolean
        Verif = True
        ' Rate is in milliseconds.
        ep1.BlinkRate = 200
        'Class de base 20 car. max
        If tbLabelVersion.Text.Length = 0 Then
            'message
            ep1.SetError(tbLabelVersion, oDataRsx.GetDataRsx("IDS_BDNEEDVERS"))
            Verif = False
        ElseIf tbLabelVersion.Text.Length > 20 Then
            'message
            ep1.SetError(tbLabelVersion, oDataRsx.GetDataRsx("IDS_BDNEEDTOOLONGTEXT"))
            Verif = False
        Else
            ' An empty string clears an error left by an earlier call, so a corrected field stops
            ' blinking.
            ep1.SetError(tbLabelVersion, "")
        End If
        ' This check runs even when the label failed, so both errors can show at once.
        If tbVerAuteur.Text.Length > 40 Then
            ep1.SetError(tbVerAuteur, oDataRsx.GetDataRsx("IDS_BDNEEDTOOLONGTEXT"))
            Verif = False
        Else
            ep1.SetError(tbVerAuteur, "")
        End If

    End Function

    ' Proxy (key1 Xor key2 = 75): a text without its surrounding spaces.
    Friend Shared Function TrimText(ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Trim(text)
    End Function

    ' Proxy (key1 Xor key2 = 54): the number of items of a list.
    Friend Shared Function CountItems(ByVal list As ICollection, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' A Nothing list raises NullReferenceException instead of returning zero.
        Return list.Count
    End Function
End Class
