' Builds the right-click menu of the result grid and handles its item clicks. initCMS2 creates the
' menu items into form fields and orders them with separators in a ContextMenuStrip. It sets their
' captions from resources, then narrows their Enabled states through the profile controller and
' license checks. Each Click handler reads the current document id from oSearchTComb, then opens a
' document-choice dialog, displays the file, or rebuilds typed data objects and passes the
' selected row to updateDoc. The handlers share form state: oDataDoc's table and its view sort,
' the settings object, and the NotesChanged flag.
Imports Projet2Library

Partial Public Class frmSearchResult
    Inherits System.Windows.Forms.Form


#Region "Menu Popup, accueil, click droit dans la grille."




    ''' <summary>
    ''' Fills the cms2 field and its item fields and returns that same strip, so the handlers below
    ''' always act on the instance built here; calling it again replaces every item object and
    ''' re-binds the Handles clauses to the new ones.
    ''' </summary>
    Private Function initCMS2(ByVal vSettings) As ContextMenuStrip

        ' Separators are locals because no code refers to them after they are placed in the strip.
        Dim menuSearch As New ToolStripSeparator
        Dim menuCopieMoveComps1 As New ToolStripSeparator
        Dim menuCopieMoveComps2 As New ToolStripSeparator
        Dim menuSm As New ToolStripSeparator


        ' Items must exist before AddRange below, because AddRange takes the references held at
        ' that moment.
        cms2 = New ContextMenuStrip


        cms2Item1 = New ToolStripMenuItem
        cms2Item2 = New ToolStripMenuItem
        cms2Item3 = New ToolStripMenuItem
        cms2Item4 = New ToolStripMenuItem
        cms2Item5 = New ToolStripMenuItem
        cms2Item6 = New ToolStripMenuItem
        cms2Item61 = New ToolStripMenuItem
        cms2Item7 = New ToolStripMenuItem
        cms2Item8 = New ToolStripMenuItem
        cms2Item81 = New ToolStripMenuItem
        cms2Item9 = New ToolStripMenuItem
        cms2Item91 = New ToolStripMenuItem
        cms2Item10 = New ToolStripMenuItem
        cms2Item101 = New ToolStripMenuItem
        cms2Item11 = New ToolStripMenuItem

        ' The array order is the display order; the three separators split the menu into view/add,
        ' document actions, copy-move and association groups.
        With cms2
            .Items.AddRange(New System.Windows.Forms.ToolStripItem() { _
             cms2Item2, _
             cms2Item61, _
             cms2Item6, _
             menuSearch, _
             cms2Item1, _
             menuCopieMoveComps1, _
             cms2Item4, _
             cms2Item11, _
             cms2Item7, _
             cms2Item5, _
             menuCopieMoveComps2, _
             cms2Item10, _
             cms2Item101, _
             cms2Item8, _
             cms2Item81, _
             menuSm, _
             cms2Item9, _
             cms2Item91 _
        })
        End With

        ' Reset to -1 so no grid column counts as the one the menu was opened on until other code
        ' sets it.
        cms2IndexColumn = -1

        ' Captions come from the localized resource reader oDataRsx, so the displayed text follows
        ' the UI culture while Name stays fixed.
        cms2Item1.Name = My.MySettingsProperty.Ⴗ(1378149123)
        cms2Item1.AccessibleDescription = Nothing
        cms2Item1.AccessibleName = Nothing
        cms2Item1.BackgroundImage = Nothing
        cms2Item1.Image = Nothing
        cms2Item1.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915490))


        cms2Item2.Name = CVol.Ⴈ(1709634321)
        cms2Item2.AccessibleDescription = Nothing
        cms2Item2.AccessibleName = Nothing
        cms2Item2.BackgroundImage = Nothing
        cms2Item2.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴃ(512233580))

        ' cms2Item3 is configured like the others, but it is absent from the AddRange list above.
        cms2Item3.Name = "Add_IconeDoc"
        cms2Item3.AccessibleDescription = Nothing
        cms2Item3.AccessibleName = Nothing
        cms2Item3.BackgroundImage = Nothing
        cms2Item3.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378149126))

        cms2Item4.Name = "ajoutDocsCollecteEvents"
        cms2Item4.AccessibleDescription = Nothing
        cms2Item4.AccessibleName = Nothing
        cms2Item4.BackgroundImage = Nothing
        cms2Item4.Text = oDataRsx.GetDataRsx(CVol.Ⴈ(1709634155))


        cms2Item5.Name = "SaisirNote"
        cms2Item5.AccessibleDescription = Nothing
        cms2Item5.AccessibleName = Nothing
        cms2Item5.BackgroundImage = Nothing
        cms2Item5.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴓ(63152579))

        cms2Item6.Name = "Select_Doc_Attrib_Saisies"
        cms2Item6.AccessibleDescription = Nothing
        cms2Item6.AccessibleName = Nothing
        cms2Item6.BackgroundImage = Nothing
        cms2Item6.Text = oDataRsx.GetDataRsx(CVol.Ⴃ(1062258458))

        cms2Item61.Name = "Ajout_Doc"
        cms2Item61.AccessibleDescription = Nothing
        cms2Item61.AccessibleName = Nothing
        cms2Item61.BackgroundImage = Nothing
        cms2Item61.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915471))

        cms2Item7.Name = "AjoutDocDossier"
        cms2Item7.AccessibleDescription = Nothing
        cms2Item7.AccessibleName = Nothing
        cms2Item7.BackgroundImage = Nothing
        cms2Item7.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴃ(512233486))

        cms2Item8.Name = "CopierDocsEntiteFonctionnelle"
        cms2Item8.AccessibleDescription = Nothing
        cms2Item8.AccessibleName = Nothing
        cms2Item8.BackgroundImage = Nothing
        cms2Item8.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378149353))

        cms2Item81.Name = "DeplacerDocsEntiteFonctionnelle"
        cms2Item81.AccessibleDescription = Nothing
        cms2Item81.AccessibleName = Nothing
        cms2Item81.BackgroundImage = Nothing
        cms2Item81.Text = oDataRsx.GetDataRsx(CVol.Ⴈ(1709634106))

        cms2Item9.Name = "AssocierEvents"
        cms2Item9.AccessibleDescription = Nothing
        cms2Item9.AccessibleName = Nothing
        cms2Item9.BackgroundImage = Nothing
        cms2Item9.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴓ(63152611))

        cms2Item91.Name = "SupprimerAssociationEvents"
        cms2Item91.AccessibleDescription = Nothing
        cms2Item91.AccessibleName = Nothing
        cms2Item91.BackgroundImage = Nothing
        cms2Item91.Text = oDataRsx.GetDataRsx(CVol.Ⴃ(1062258661))

        cms2Item10.Name = My.MySettingsProperty.Ⴗ(1378149123)
        cms2Item10.AccessibleDescription = Nothing
        cms2Item10.AccessibleName = Nothing
        cms2Item10.BackgroundImage = Nothing
        cms2Item10.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915473))


        cms2Item101.Name = CVol.Ⴈ(1709634321)
        cms2Item101.AccessibleDescription = Nothing
        cms2Item101.AccessibleName = Nothing
        cms2Item101.BackgroundImage = Nothing
        cms2Item101.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴃ(512233520))

        cms2Item11.Name = "ZoomImageCouleurs10x15DocId_"
        cms2Item11.AccessibleDescription = Nothing
        cms2Item11.AccessibleName = Nothing
        cms2Item11.BackgroundImage = Nothing
        cms2Item11.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378149354))

        ' initialisation des services tenus par le logiciel. (enable/disable)
        oCtrPrf.setCms(Me.Name, cms2)

        ' Items 10 and 101 are set outright from either of two profile permissions, replacing
        ' whatever setCms chose for them; with both permissions false they stay disabled whatever
        ' the license says.
        If oCtrPrf.gapu(My.MySettingsProperty.Ⴗ(1378148472)) Or _
         oCtrPrf.gapu(CVol.Ⴃ(1062258358)) Then
            cms2Item10.Enabled = True
            cms2Item101.Enabled = True
        Else
            cms2Item10.Enabled = False
            cms2Item101.Enabled = False
        End If

        ' Each item keeps its current Enabled state ANDed with a license feature check, so
        ' licensing can only turn items off, never back on. For that reason these lines must run
        ' after setCms and the profile test above.
        cms2Item1.Enabled = cms2Item1.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 4)
        cms2Item2.Enabled = cms2Item2.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 4)

        cms2Item4.Enabled = cms2Item4.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 4)
        cms2Item5.Enabled = cms2Item5.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 32)

        cms2Item6.Enabled = cms2Item6.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 1)
        cms2Item61.Enabled = cms2Item61.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 2)

        cms2Item7.Enabled = cms2Item7.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 64)
        cms2Item8.Enabled = cms2Item8.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 8)

        cms2Item81.Enabled = cms2Item81.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 16)
        cms2Item9.Enabled = cms2Item9.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 8)

        cms2Item91.Enabled = cms2Item91.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 16)
        ' Items 10 and 101 each accept either of two license features. Example: if the profile
        ' allows them and feature (1,4) is on, both are enabled even with (1,1) and (1,2) off.
        cms2Item10.Enabled = cms2Item10.Enabled And (_lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 1) Or _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4))

        cms2Item101.Enabled = cms2Item101.Enabled And (_lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 2) Or _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4))

        ' Item 11 mirrors item 4's final state, so this line must stay after item 4's license
        ' check.
        cms2Item11.Enabled = cms2Item4.Enabled

        Return cms2

    End Function

    ''' <summary>
    ''' Opens the document-choice dialog modally for the current document, with a DocChoice object
    ''' built on the application's resources and current UI culture.
    ''' </summary>
    Private Sub cms2Item1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item1.Click
        Dim frmDocChoice1 As frmDocChoice
        ' The current id is passed to the dialog as returned, with no check for a missing
        ' selection.
        Dim curId As Integer = oSearchTComb.getCurrentIdDocFile()

        Dim Gt1 As String = My.Resources.ResourceManager.BaseName

        ' A new DataRsx is built from the resource base name and the UI culture name, so the
        ' dialog's texts match the rest of the application.
        Dim oDocChoice As New Projet2Library.DocChoice(New Projet2Library.DataRsx(Gt1.ToString(), My.MySettingsProperty.Ⴓ(63152452), GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name)))
        oDocChoice.init(True)

        ' The boolean flags select the dialog's mode; oDocChoice, _lvmd3d and curId carry the
        ' selection and context into it.
        frmDocChoice1 = New frmDocChoice(False, True, False, False, True, False, False, False, True, oDocChoice, True, _lvmd3d, curId, Nothing)

        frmDocChoice1.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴓ(63152751))

        ' ShowDialog blocks until the dialog closes, so Dispose only runs once the user is done
        ' with it.
        frmDocChoice1.ShowDialog()
        frmDocChoice1.Dispose()

        oDocChoice = Nothing

    End Sub
    ''' <summary>
    ''' Shows the file of the selected document through MDoc.viewFileDoc, passing the current filter
    ''' buffer bufFilterMc.
    ''' </summary>
    Private Sub cms2Item2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item2.Click

        Dim idDocFile As Integer = oSearchTComb.getCurrentIdDocFile()
        ' A negative id means no current document row, so nothing is shown.
        If idDocFile < 0 Then Return
        Dim fileName As String = getCurrentFileName(False)

        MDoc.viewFileDoc(Me, idDocFile, bufFilterMc, fileName, _lvmd3d)

    End Sub
    Private Sub cms2Item3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item3.Click

    End Sub
    ''' <summary>
    ''' Rebuilds the type parameters and the four sub-data tables for the selected document, then
    ''' hands them with settings values and license/zip context to updateDoc.
    ''' </summary>
    Private Sub cms2Item4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item4.Click

        Dim oDocChoice As Projet2Library.DocChoice = Nothing
        Dim oDataTypeParam As Projet2Library.DataTypeParam = Nothing

        ' Libellé Colonne vide pour les types de document. En tête.
        Dim libelColemptydoc As String = CVol.Ⴈ(1709633961)

        ' These strings name the label columns each data object uses; the constructors below take
        ' them in groups of three.
        Dim libelColmodeleDocType As String = "libel_numdeniateregexpdocclass1"

        Dim libelColmodeleSignature As String = CVol.Ⴃ(1062257789)

        Dim libelColmodeleDocTypeNonEtrait As String = My.MySettingsProperty.Ⴜ(303915565)
        Dim libelColmodeleDocClasse2NonEtrait As String = My.MySettingsProperty.Ⴜ(303915015)
        Dim libelColmodeleSignatureNonEtrait As String = "libel_profildocclass2"

        ' Libellé Colonne Template  pour les muettage de modèles clients.
        Dim libelColclientusertemplate As String = "libel_numdoc"

        ' Libellé Colonne Template  pour les valeurs de modèles clients.
        Dim libelColclientvaluetemplate As String = My.MySettingsProperty.Ⴃ(512233897)
        Dim libelColmodeleImage As String = "libel_typdocument"

        Dim libelColmodeleDocTypeEtrait As String = "libel_typedeniateregexpdoc"
        Dim libelColmodeleDocClasse2Etrait As String = CVol.Ⴈ(1709634315)
        Dim libelColmodeleSignatureEtrait As String = My.MySettingsProperty.Ⴓ(63152750)

        Dim libelColmodeleDocClasse2 As String = "codepdf_utilise"
        Dim libelColmodeleImageNonEtrait As String = My.MySettingsProperty.Ⴜ(303915015)
        Dim libelColmodeleImageEtrait As String = "libel_na1tdenmata"

        Dim idDoc As Integer = oSearchTComb.getCurrentIdDocFile()

        Dim exist As Integer


        ' Without a current document, nothing is created, so the cleanup at the end has nothing to
        ' release.
        If idDoc < 0 Then
            Return
        End If
        Dim Gt1 As String = My.Resources.ResourceManager.BaseName


        oDocChoice = New Projet2Library.DocChoice(New Projet2Library.DataRsx(Gt1.ToString(), CVol.Ⴃ(1062257790), GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name)))
        oDocChoice.init(True)

        ' The loader must succeed before the oDataDoc getters below return this document's ids; on
        ' failure the handler only releases what it made.
        If oDataDoc.getDocumentFromDocFile(idDoc) Then

            oDocChoice.idTentityDocType = oDataDoc.getCurrentidTentityDocType

            oDocChoice.idTentityDoc = oDataDoc.getCurrentidTentityDoc

            oDocChoice.idTContactDoc = oDataDoc.getCurrentidTContactDoc

            oDocChoice.idTDocType = oDataDoc.getCurrentidTDocType
            oDocChoice.idTDocClass1 = oDataDoc.getCurrentidTDocClass1
            oDocChoice.idTDocClass2 = oDataDoc.getCurrentidTDocClass2

            Dim oDataDocSubContactFile As Projet2Library.DataDocSub
            Dim oDataDocSubClientFile As Projet2Library.DataDocSub

            Dim oDataDocSubClientTemplate As Projet2Library.DataDocSub
            Dim oDataDocSubUserTemplate As Projet2Library.DataDocSub

            ' The first settings-based argument selects the source for each object. The type
            ' parameters are then loaded with mode 1 for the document's type.
            oDataTypeParam = New Projet2Library.DataTypeParam(CStr(oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴗ(1378148957), My.MySettingsProperty.Ⴃ(512233957), My.MySettingsProperty.Ⴜ(303915218))), libelColemptydoc, libelColmodeleDocType, libelColmodeleSignature)

            oDataTypeParam.getDataTypeParam(1, oDocChoice.idTDocType)

            ' Each DataDocSub is created with its own label columns and then filled for the same
            ' document type through AddInfosBDDDocImg.
            oDataDocSubContactFile = New Projet2Library.DataDocSub(CStr(oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴃ(512233968), My.MySettingsProperty.Ⴜ(303915132), CVol.Ⴃ(1062258251))), libelColmodeleDocTypeNonEtrait, libelColmodeleDocClasse2NonEtrait, libelColmodeleSignatureNonEtrait)

            ' Integration données resultat CBR ds doc.
            AddInfosBDDDocImg(oDataDocSubContactFile, oDocChoice.idTDocType)

            oDataDocSubClientTemplate = New Projet2Library.DataDocSub(CStr(oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378148928), My.MySettingsProperty.Ⴃ(512233619))), libelColclientusertemplate, libelColclientvaluetemplate, libelColmodeleImage)

            ' Integration données resultat CBR ds doc.
            AddInfosBDDDocImg(oDataDocSubClientTemplate, oDocChoice.idTDocType)

            oDataDocSubUserTemplate = New Projet2Library.DataDocSub(CStr(oDataSettings.getSettingsVal(CVol.Ⴃ(1062258248), My.MySettingsProperty.Ⴓ(63152198), CVol.Ⴈ(1709634527))), libelColmodeleDocTypeEtrait, libelColmodeleDocClasse2Etrait, libelColmodeleSignatureEtrait)

            ' Integration données resultat CBR ds doc.
            AddInfosBDDDocImg(oDataDocSubUserTemplate, oDocChoice.idTDocType)

            ' Uses the same settings value as the client-template object above but different label
            ' columns.
            oDataDocSubClientFile = New Projet2Library.DataDocSub(CStr(oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378148928), My.MySettingsProperty.Ⴃ(512233619))), libelColmodeleDocClasse2, libelColmodeleImageNonEtrait, libelColmodeleImageEtrait)

            ' Integration données resultat CBR ds doc.
            AddInfosBDDDocImg(oDataDocSubClientFile, oDocChoice.idTDocType)

            Dim tabSCAN() As DataRow
            Dim id_Scan As Integer
            Dim id_ScanVide As Integer = idDoc
            Dim colsort As String

            ' Looks up the row of this document in oDataDoc.dt; the row is expected to exist once
            ' getDocumentFromDocFile has succeeded.
            tabSCAN = oDataDoc.dt.Select("id_docfile" & "=" & id_ScanVide.ToString())


            ' id_Scan is the row's position in the unsorted Rows collection, while exist below is
            ' its position in the sorted view; updateDoc receives both.
            id_Scan = oDataDoc.dt.Rows.IndexOf(tabSCAN(0))

            ' The current view sort is saved because DataView.Find searches only on the sort key,
            ' which is switched here and restored after updateDoc.
            colsort = oDataDoc.dt.DefaultView.Sort
            oDataDoc.dt.DefaultView.Sort = CVol.Ⴈ(1709634262)

            ' Find returns -1 when no view row matches idDoc.
            exist = oDataDoc.dt.DefaultView.Find(id_ScanVide)

            ' A positive result from updateDoc marks the notes as changed; zero or less leaves
            ' NotesChanged as it was.
            If updateDoc(Me, exist, id_Scan, id_ScanVide, oDataTypeParam, oDataDoc, oDataDocSubContactFile, oDataDocSubClientTemplate, oDataDocSubUserTemplate, oDataDocSubClientFile, CStr(oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378148928), My.MySettingsProperty.Ⴃ(512233619))), CStr(oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378148928), My.MySettingsProperty.Ⴃ(512233963))), GdLicense, GdLicenseTessera, liZipFile, CStr(oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378149035), My.MySettingsProperty.Ⴃ(512233624))), TempDirPdf, pwdZipFile) > 0 Then

                NotesChanged = True

            End If

            ' Restoring the saved sort keeps the grid's row order as it was before the lookup.
            oDataDoc.dt.DefaultView.Sort = colsort

        End If

        ' oDataTypeParam is only created when the document loaded, hence the Nothing check before
        ' Dispose.
        If Not IsNothing(oDataTypeParam) Then
            oDataTypeParam.dispose()
            oDataTypeParam = Nothing
        End If


        If Not IsNothing(oDocChoice) Then
            oDocChoice = Nothing
        End If

    End Sub

#End Region


    ''' <summary>Loads the index list of a document type into an index table of the property editor.</summary>
    Private Sub AddInfosBDDDocImg(ByVal oDataDocSub As Projet2Library.DataDocSub, ByVal idTDocType As Integer)
        ' Each of the four calls in cms2Item4_Click goes through here, so every DataDocSub is
        ' filled for the same idTDocType before updateDoc reads it.
        oDataDocSub.getDocSubType(idTDocType)
    End Sub
End Class
