Imports Projet2Library

Public Class DlgNotes

    Private oDataRsx As DataRsx
    ''' <summary>
    ''' Original file name, whose extension is put back on OK.
    ''' </summary>
    Dim m_fileName As String

    ''' <summary>
    ''' Pour gérer la validation
    ''' </summary>
    ''' <remarks></remarks>
    Dim ep1 As ErrorProvider

    Public Sub New(ByVal fileName As String, ByVal dateCrea As Date, ByVal Notes As Object)


        ' This call is required by the designer.
        InitializeComponent()

        ' Set the formof the dialog, ie. add some buttons to the title bar specific to the dialog
        setForm(Me, True)

        Me.Icon = My.Resources.myDoc3D_icon

        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)

        ' L0271:Gestion des ressources multilingues 
        Dim _resBase As String = My.Resources.ResourceManager.BaseName

        oDataRsx = New DataRsx(Trim(_resBase), Me.Name,
                        GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))

        ' Mettre à jour le nom de fichier dans la zone TbNom
        If IsDBNull(fileName) = False Then
            Me.tbFilename.Text = fileName
            m_fileName = fileName
        End If

        ' Mettre à jour la date
        If IsDBNull(dateCrea) = False Then
            Me.dtpCreation.Value = dateCrea
        End If

        ' Mettre à jour les notes
        If IsDBNull(Notes) = False Then
            Me.TbNotes.Text = CStr(Notes)
        End If

        ep1 = New System.Windows.Forms.ErrorProvider

    End Sub

    Private Sub DlgNotes_FormClosed(ByVal sender As Object, ByVal e As _
        System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' The error provider created in the constructor is released here.
        Me.ep1.Dispose()

    End Sub

    Private Sub DlgNotes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Sélectionner le texte dans le TextBox pour permettre sa modification
        Me.tbFilename.Focus()
        ' Select the whole name so typing replaces it.
        Me.tbFilename.SelectionStart = 0
        Me.tbFilename.SelectionLength = Me.tbFilename.Text.Length
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' When validation fails the dialog stays open with the error shown.
        If Verif() Then

            ' Si l'extension a changé, rétablir l'extension d'origine
            Dim Extension As String = System.IO.Path.GetExtension(m_fileName)
            Dim NewExtension As String = System.IO.Path.GetExtension(Me.tbFilename.Text)

            ' Case-sensitive compare, so ".PDF" against ".pdf" also counts as a change. For
            ' example, an original "a.pdf" with "b.txt" typed gives "b.pdf", and a typed "b" gives
            ' "b.pdf" too.
            If String.Compare(Extension, NewExtension, False) <> 0 Then
                Me.tbFilename.Text = System.IO.Path.GetFileNameWithoutExtension(Me.tbFilename.Text) & Extension
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()

        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True when the file name contains none of the characters Windows forbids; an empty
    ''' name passes.
    ''' </summary>
    Public Function Verif() As Boolean

        ' Code permettant de valider les données saisies dans les controls

        Dim _IllegalChars() As Char
        Dim _verifDb As Boolean = True

        ' Contrôler les caractères invalides
        ' ---------------------------------------

        ' Contrôler le nom de fichier       
        _IllegalChars = System.IO.Path.GetInvalidFileNameChars
        Me.ep1.BlinkRate = 200
        For Each ch As Char In _IllegalChars

            ' The loop does not stop at the first match, so the message names the last invalid
            ' character found.
            If InStr(Me.tbFilename.Text, ch, CompareMethod.Binary) > 0 Then
                ep1.SetError(Me.tbFilename, oDataRsx.GetDataRsx("DB79") & ch & oDataRsx.GetDataRsx("DB08"))
                _verifDb = False
            End If

        Next

        If _verifDb Then
            ep1.SetError(Me.tbFilename, "")
        End If

        ' Return resultat
        Return _verifDb

    End Function

End Class
