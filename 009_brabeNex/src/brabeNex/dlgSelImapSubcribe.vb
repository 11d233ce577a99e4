Imports myDoc3DLibMail
Imports myDoc3DLibrary
Namespace brabeNex
Partial Public Class dlgSelImapSubcribe
    Inherits System.Windows.Forms.Form

#Region "Déclaration des variables"
    Private objMail As MailingImpl
    Private objParent As frmExchOwa
    Private myDatas As TreeDatas
    Private Selectedlevel() As TreeView
    Private rootTreeView As TreeView
    Private objImapFolder As Folder
#End Region

#Region "Constructeur"
    ''' <summary>
    ''' Constructeur
    ''' </summary>
    ''' <param name="pObjForm"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal pObjForm As frmExchOwa, ByVal pObjMail As MailingImpl)
        ' Fields are assigned before InitializeComponent, so they are already set when designer
        ' code runs.
        objParent = pObjForm
        objMail = pObjMail
        ' Keys and Values start as empty lists rather than Nothing.
        myDatas = New TreeDatas
        myDatas.Keys = New ArrayList
        myDatas.Values = New ArrayList
        ' Selectedlevel starts with one slot, index 0, holding Nothing.
        ReDim Selectedlevel(0)
        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez un traitement d'initialisation quelconque après l'appel InitializeComponent().

    End Sub

#End Region

End Class
End Namespace
