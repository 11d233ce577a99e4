Imports Projet2Library
Imports Microsoft.VisualBasic.ApplicationServices

Public NotInheritable Class dlgAbout

    Private sVersionApp As String
    Private sVersionDB As String

    Private oDataRsx As DataRsx

    Public Sub New(ByVal versionApp1 As Integer, _
                   ByVal versionApp2 As Integer, _
                   ByVal versionApp3 As Integer, _
                   ByVal versionPlateform As String, _
                   ByVal versionDB1 As Integer, _
                   ByVal versionDB2 As Integer)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.KeyPreview = True
        Me.Icon = My.Resources.myDoc3D_icon

        'Configuration des boutons
        MForm.setButton(Button1)

        ' The parts are joined with no separator before the platform, so 2, 1, 5 and "x64" give
        ' "2.1.5x64".
        sVersionApp = versionApp1 & "." & versionApp2 & "." & versionApp3 & "" & versionPlateform
        ' For example, 3 and 12 give "3.12".
        sVersionDB = versionDB1 & "." & versionDB2

        'Dynamique de langue du tableau des messages
        Dim resFile As String = My.Resources.ResourceManager.BaseName
        Dim prefixName As String = System.IO.Path.GetFileNameWithoutExtension(resFile)
        ' Me.Name is set by InitializeComponent, so this must run after it. Lookups use frmLogin's
        ' assembly and the application's current culture.
        oDataRsx = New DataRsx(prefixName, Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))

    End Sub

    Private Sub dlgAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Titre de la boîte de dialogue
        Dim ApplicationTitle As String
        ' An empty Title falls back to the assembly name without its extension.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' The "Text" resource takes the application title as {0}.
        Me.Text = String.Format(oDataRsx.GetDataRsx("Text"), ApplicationTitle)

        ' Texte affiché dans la boîte de dialogue
        Me.lbProductName.Text = My.Application.Info.ProductName
        Me.lbCopyright.Text = My.Application.Info.Copyright & " My Team"

        ' Each resource prefix is joined directly to its value, so the prefix must carry its own
        ' separator.
        Me.lbVersion.Text = oDataRsx.GetDataRsx("Version") & sVersionApp
        Me.lbCompany.Text = oDataRsx.GetDataRsx("Company") & My.Application.Info.CompanyName
        Me.lbDescription.Text = oDataRsx.GetDataRsx("Description")
        Me.lbVersionDB.Text = oDataRsx.GetDataRsx("VersionDB") & sVersionDB

    End Sub

    Private Sub dlgAbout_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        MHelp.showHelp(Me, "Help")
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ' Proxy (key1 Xor key2 = 39): copies a file.
    Friend Shared Sub CopyFile(ByVal source As String, ByVal dest As String, ByVal key1 As Integer, ByVal key2 As Integer)
        FileCopy(source, dest)
    End Sub

End Class
