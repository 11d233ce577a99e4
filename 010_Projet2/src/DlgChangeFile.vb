' Lets the user change the file of an existing document through an import form embedded in this
' dialog. The constructor keeps the document row and the web file bytes, then adds the import form
' as a borderless child, which the Shown handler sizes and displays. OK saves through that form
' for the stored row, and Cancel clears the temporary document files for the current login. Both
' re-enable dropping on the main form before closing.
Imports myDoc3DLibrary
Imports myDoc3dLibScan
Imports QlmLicenseLib
Imports Projet2Library

Public Class DlgChangeFile
    Private oDataRsx As DataRsx
    ''' <summary>
    ''' Row of oDataDoc.dt being changed. A negative value skips the title suffix but is still
    ''' passed to saveImport.
    ''' </summary>
    Private m_irowDtDoc As Integer
    Private m_fileBytesWeb() As Byte
    Protected _lvmd3d As LicenseValidator
    Private ofrmImport As frmImport

    Public Sub New(ByVal code As Integer, ByVal irowDtDoc As Integer,
                   ByVal oDataDoc As DataDoc, ByVal lvmd3d As LicenseValidator, ByVal fileBytesWeb() As Byte)
        MyBase.New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.AutoSize = True
        Me.Icon = My.Resources.myDoc3D_icon
        setButton(OK_Button)
        setButton(Cancel_Button)

        m_irowDtDoc = irowDtDoc
        m_fileBytesWeb = fileBytesWeb
        _lvmd3d = lvmd3d
        'création de ressources

        oDataRsx = New DataRsx(My.Resources.ResourceManager.BaseName, Me.Name,
                               GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))

        ' Only a real row adds its DocName to the title. For example, row 3 appends " : " and that
        ' row's name.
        If m_irowDtDoc >= 0 Then
            Me.Text = Me.Text & " : " & oDataDoc.dt.Rows(m_irowDtDoc).Item("DocName") 'Gestion des documents / 01/03/2011
        End If

        Dim oDocChoice As New DocChoice(oDataRsx)
        oDocChoice.init(True)
        ofrmImport = New frmImport(1, False, oDocChoice, _lvmd3d, m_fileBytesWeb)
        ' A form must stop being top-level before it can go into Controls, or WinForms rejects the
        ' add.
        ofrmImport.TopLevel = False
        ofrmImport.Top = 0
        ofrmImport.Left = 0
        ofrmImport.Text = "Modifier Document"
        ofrmImport.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ofrmImport.ControlBox = False
        Me.Controls.Add(ofrmImport)

    End Sub

    Private Sub DlgChangeFile_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' cette opération pourrait être à l'origine de DlgInterruptAutoEnter
        frmProjet2.ShowInTaskbar = False
        lastFormNameDrop = "DlgChangeFile"
        ' Sizing waits for Shown, when the dialog's final size is known. A dialog 600 pixels high
        ' gives a child 490 high.
        ofrmImport.Height = Me.Height - 110
        ofrmImport.Width = Me.Width - 170
        ofrmImport.Show()
        ofrmImport.afterDisplay()
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Cursor = Cursors.WaitCursor
        ofrmImport.saveImport(m_irowDtDoc)
        Me.Cursor = Cursors.Default
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        frmProjet2.AllowDrop = True
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        oDataDocFileTemp.clearDocFilesMain(idTLogin, 1)
        frmProjet2.AllowDrop = True
        Me.Close()
    End Sub


    ' Proxy (key1 Xor key2 = 47): the grid's selected rows.
    Friend Shared Function GetSelectedRows(ByVal dgr As DataGridView, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewSelectedRowCollection
        Return dgr.SelectedRows
    End Function

    ' Proxy (key1 Xor key2 = 115): the files chosen in the dialog.
    Friend Shared Function GetFileNames(ByVal dlg As OpenFileDialog, ByVal key1 As Integer, ByVal key2 As Integer) As String()
        Return dlg.FileNames
    End Function

    ' Proxy (key1 Xor key2 = 65): waits, in milliseconds.
    Friend Shared Sub SleepMilliseconds(ByVal milliseconds As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        ' This blocks the calling thread. On the UI thread, the window stops repainting while it
        ' waits.
        Threading.Thread.Sleep(milliseconds)
    End Sub
End Class
