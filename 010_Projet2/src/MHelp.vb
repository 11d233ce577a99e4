' Holds the string keys that name help topics for the screens, import, classification, menus and
' settings, plus the help file path that is set at runtime. showHelp opens that file for a
' control. It returns quietly if the path is unset or no file matches it. Otherwise it shows the
' table of contents and then the entry for the key passed as idHelp. helpfile must be assigned
' before showHelp can display anything.
Option Explicit On
Imports Projet2.MLog
Module MHelp
#Region " Constantes "
    Public Const HmyDoc3D As String = "myDoc3D"
    'Identification ecran
    Public Const HTypDoc As String = "TypDoc"
    Public Const HIdeUti As String = "IdeUti"
    Public Const HChoBas As String = "ChoBas"
    Public Const HPriCom As String = "PriCom"
    'Importation
    Public Const HImportation As String = "Imp"
    Public Const HImpSouDD As String = "ImpSouDD"
    Public Const HImpsouMai As String = "ImpSouMai"
    Public Const HImpSouInt As String = "ImpSouInt"
    Public Const HImpSouSca As String = "ImpSouSca"
    Public Const HImpRec As String = "ImpRec"
    Public Const HImpDest As String = "ImpDest"
    Public Const HImpImp As String = "ImpImp"
    'Classement
    Public Const HClasQQQ As String = "ClasQQQ"
    Public Const HClasTabPar As String = "ClasTabPar"
    Public Const HTabAct As String = "ClasTabAct"
    Public Const HVerDoc As String = "VerDoc"
    Public Const HSau As String = "Sau"
    Public Const HRec As String = "Rec"
    Public Const HRecMot As String = "RecMot"
    Public Const HRecOu As String = "RecOu"
    Public Const HRecLan As String = "RecLan"
    Public Const HRecPre3D As String = "RecPre3D"
    Public Const HRecVis As String = "RecVis"
    Public Const HRecAct As String = "RecAct"
    Public Const HRecPreLis As String = "RecPreLis"
    'MenuDoc
    Public Const HMenuDocOpt As String = "MenuDocOpt"
    Public Const HMenuDocInd As String = "MenuDocInd"
    Public Const HMenuDocSupp As String = "MenuDocSupp"
    Public Const HMenuDocCry As String = "MenuDocCry"
    Public Const HMenuDocVer As String = "MenuDocVer"
    'MenuUti
    Public Const HMenuUtiUti As String = "MenuUtiUti"
    Public Const HMenuUtiPro As String = "MenuUtiPro"

    'MenuConfig
    Public Const HMenuMesPar As String = "MenuMesPar"
    Public Const HFonMenHorSca As String = "FonMenHorSca"

    'AutrmenuDoc
    Public Const HMenuLicence As String = "MenuLicence"
    'Menu Param
    Public Const HPersoAccFon As String = "PersoAccFon"
    Public Const HPersoAccTxt As String = "PersoAccTxt"
    Public Const HPersoQQQFon As String = "PersoQQQFon"
    'Param Avance
    Public Const HFoncRes As String = "FoncRes"
    Public Const HPreReq As String = "PreReq"
    Public Const HDef As String = "Def"

#End Region

#Region " Variables Globales "
    ''' <summary>
    ''' Path read by showHelp. When it is Nothing or empty, help is disabled.
    ''' </summary>
    Public helpfile As String
    Public helpStartfile As String

#End Region

#Region "Fonctions"

#Region "Fonctions Help"
    Public Sub showHelp(ByVal oControl As System.Windows.Forms.Control, ByVal idHelp As String)

        ' With no help file configured, return without showing anything.
        If String.IsNullOrEmpty(helpfile) Then Exit Sub

        ' Dir returns an empty string when no normal file matches the path. The test stops
        ' Help.ShowHelp from being called on a missing file.
        If Dir(helpfile, Microsoft.VisualBasic.FileAttribute.Normal) <= "" Then Exit Sub

        ' The contents view is opened first. The next call then moves the same help window to the
        ' requested entry.
        System.Windows.Forms.Help.ShowHelp(oControl, helpfile, Windows.Forms.HelpNavigator.TableOfContents)
        ' idHelp goes in as the keyword argument. Concatenating it with empty strings turns
        ' Nothing into an empty string.
        System.Windows.Forms.Help.ShowHelp(oControl, helpfile, "" + idHelp + "")

    End Sub
#End Region

#End Region

End Module
