' Dialog event handlers that apply font, border, background image, image sizing and colour choices
' to cc, and record several of them through ic under the key hu and cc.Name. The bold, italic and
' underline handlers go through majstyle, which settles the Normal radio before calling majFont to
' rebuild the font. The three border handlers store their style through majBorderStyle. A
' background pick goes through SelectFichier, then shows the image, records it and copies the file
' into folder ie. Most handlers act only when ib is 0.
Partial Public Class DlgParam
    Inherits System.Windows.Forms.Form

#Region "Gestion de l'affichage des compteurs de page et de l'apperçu"

    ''' <summary>
    ''' Reads the array stored under "file" for cc.Name and shows the entry at the combo's position,
    ''' so selecting the third item shows element 2. Nothing happens when the combo has no selection
    ''' (index -1) or ib is not 0.
    ''' </summary>
    Private Sub btmajdisplay_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim valeurs As Object
        Dim valeur As Object

        If ib = 0 AndAlso cmbTexte.SelectedIndex >= 0 Then
            valeurs = CType(ic.getSettingsType(hu, CStr(cc.Name), "file"), Array)
            valeur = valeurs(cmbTexte.SelectedIndex)

            cc.Text = valeur
        End If
    End Sub

#End Region

#Region "Gestion des polices"

    ''' <summary>
    ''' Both font buttons only rebuild the font, so the family always comes from cmbFamilles and not
    ''' from the button that was clicked.
    ''' </summary>
    Private Sub btfonthelv_Click(ByVal sender As Object, ByVal e As EventArgs)
        If ib = 0 Then
            Call majFont()
        End If
    End Sub

    Private Sub btFontTNR_Click(ByVal sender As Object, ByVal e As EventArgs)
        If ib = 0 Then
            Call majFont()
        End If
    End Sub

    Private Sub lbbt_Gras(ByVal sender As Object, ByVal e As EventArgs)
        Call majstyle()
    End Sub

    Private Sub lbbt_Italique(ByVal sender As Object, ByVal e As EventArgs)
        Call majstyle()
    End Sub

    Private Sub lbbt_Ref_Sousligne(ByVal sender As Object, ByVal e As EventArgs)
        Call majstyle()
    End Sub

    ''' <summary>
    ''' Checking Normal clears the other three flags, so majstyle then leaves Normal checked and
    ''' majFont builds a Regular font.
    ''' </summary>
    Private Sub lbbt_IsSousligne(ByVal sender As Object, ByVal e As EventArgs)
        If rdNormal.Checked = True Then
            rdGras.Checked = False
            rdItalique.Checked = False
            rdsoulign.Checked = False
        End If

        Call majstyle()
    End Sub

    ''' <summary>
    ''' Mise à jour du style de la police
    ''' </summary>
    Public Sub majstyle()
        ' Normal is reset to the opposite of the other three, so unchecking the last flag switches
        ' back to Normal by itself.
        If rdGras.Checked = True Or rdItalique.Checked = True Or rdsoulign.Checked = True Then
            rdNormal.Checked = False
        Else
            rdNormal.Checked = True
        End If

        Call majFont()
    End Sub

    ''' <summary>
    ''' Mise à jour de la police
    ''' </summary>
    Public Sub majFont()
        ' The family is found by the combo's index in the installed font collection, so the combo
        ' items must be listed in the same order as InstalledFontCollection.Families.
        Dim families() As FontFamily
        Dim family As FontFamily
        Dim style As FontStyle
        Dim customFont As System.Drawing.Text.InstalledFontCollection = New System.Drawing.Text.InstalledFontCollection
        families = customFont.Families
        Dim i As Integer = 0

        If cmbFamilles.SelectedIndex < 0 Then
            Exit Sub
        End If
        family = families(cmbFamilles.SelectedIndex)

        If cmbtaillecaracteres.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' i counts the flags already applied: the first flag sets style and later ones are OR-ed
        ' in, so bold plus underline gives Bold Or Underline (1 Or 4 = 5).
        i = 0

        If rdGras.Checked = True Then
            style = FontStyle.Bold
            i = i + 1
        End If

        If rdItalique.Checked = True Then
            If i > 0 Then
                style = style Or FontStyle.Italic
            Else
                style = FontStyle.Italic
            End If
            i = i + 1
        End If

        If rdsoulign.Checked = True Then
            If i > 0 Then
                style = style Or FontStyle.Underline
            Else
                style = FontStyle.Underline
            End If
            i = i + 1
        End If

        ' Normal overrides any flags, and with no radio checked style keeps its default value of
        ' Regular.
        If rdNormal.Checked = True Then
            style = FontStyle.Regular
        End If


        ' The size is the selected combo item converted with CSng; any exception here, for example
        ' from a non-numeric item, leaves cc.Font unchanged.
        Try
            cc.Font = New System.Drawing.Font(family, CSng(cmbtaillecaracteres.Items(cmbtaillecaracteres.SelectedIndex)), style)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Gestion des bordures"

    ''' <summary>
    ''' Each border handler acts only when its own radio has just become checked, so the handler
    ''' fired for the radio being unchecked does nothing.
    ''' </summary>
    Private Sub btline_Click(ByVal sender As Object, ByVal e As EventArgs)
        If rdbordureline.Checked = True Then
            rdbordure3D.Checked = False
            rdbordurenaucune.Checked = False
            Call majBorderStyle(BorderStyle.FixedSingle)
        End If
    End Sub

    Private Sub btfond3d_Click(ByVal sender As Object, ByVal e As EventArgs)
        If rdbordure3D.Checked = True Then
            rdbordureline.Checked = False
            rdbordurenaucune.Checked = False
            Call majBorderStyle(BorderStyle.Fixed3D)
        End If
    End Sub

    Private Sub btbordurerienaucun_Click(ByVal sender As Object, ByVal e As EventArgs)
        If rdbordurenaucune.Checked = True Then
            rdbordureline.Checked = False
            rdbordure3D.Checked = False
            Call majBorderStyle(BorderStyle.None)
        End If
    End Sub

    ''' <summary>
    ''' This only records the style under "CFBorder"; cc's border is not changed here.
    ''' </summary>
    Public Sub majBorderStyle(ByVal vBorderStyle As Windows.Forms.BorderStyle)
        ic.setSettingsVal(hu, CStr(cc.Name), "CFBorder", vBorderStyle)
    End Sub

#End Region

#Region "Gestion du fond"
    Private Sub btRfau_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim _strNomFichier As String
        Dim _strFichierImage As String
        Dim _strFichierDest As String

        _strNomFichier = ""
        _strFichierImage = ""

        If SelectFichier(ie, _strNomFichier, _strFichierImage) = False Then
            lrfau.Text = ""
            Exit Sub
        End If

        lrfau.Text = _strFichierImage
        ' The previous image is disposed only after the new one is assigned, which releases the
        ' file that Image.FromFile kept open.
        Dim oldImage As Image = cc.BackgroundImage
        cc.BackgroundImage = Image.FromFile(_strFichierImage)
        If oldImage IsNot Nothing Then oldImage.Dispose()

        ' The destination keeps only the picked file's bare name, placed in folder ie; that name
        ' is also what gets stored.
        _strFichierDest = ie & "\" & _strNomFichier

        Call ic.setDataSettings(hu, CStr(cc.Name), "BackgroundImage", _strNomFichier)

        ' An image replaces the colour fill, so the old background colour is kept in
        ' pnlCouleurPrec and both swatches become transparent.
        If pnlCouleurFond.BackColor <> Color.Transparent Or pnlCouleurTexte.BackColor <> Color.Transparent Then
            pnlCouleurPrec.BackColor = pnlCouleurFond.BackColor
            pnlCouleurFond.BackColor = Color.Transparent
            pnlCouleurTexte.BackColor = Color.Transparent
        End If

        Call ic.setDataSettings(hu, CStr(cc.Name), "backgroundColor", Color.Transparent)

        ' The copy is skipped when the picked file already is the destination, compared without
        ' case. A failed copy is reported and the saved file name is cleared.
        If String.Compare(_strFichierImage, _strFichierDest, True) <> 0 Then
            Try
                System.IO.File.Copy(_strFichierImage, _strFichierDest, True)
            Catch ex As Exception
                Call ic.setDataSettings(hu, CStr(cc.Name), "BackgroundImage", "")
                MessageBox.Show(ex.Message)

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Permet de seectionner un fichier image
    ''' </summary>
    ''' <param name="_strDossier"></param>
    ''' <param name="_strNomFichier"></param>
    ''' <param name="_strFichierImage"></param>
    Private Function SelectFichier(ByVal _strDossier As String, ByRef _strNomFichier As String, ByRef _strFichierImage As String) As Boolean
        ' Returns True and fills both ByRef values when a file is picked; on Cancel, FileName
        ' stays empty, so the result is False and the ByRef name keeps its old value.
        Dim _strReponse As String

        ofdImage.InitialDirectory = _strDossier
        ofdImage.Filter = "Images|*.jpg;*.jpeg;*.png;*.bmp"
        ofdImage.FileName = ""

        ' RestoreDirectory puts the process's current directory back after the dialog closes, so
        ' later relative paths are not affected by where the user browsed.
        ofdImage.RestoreDirectory = True
        ofdImage.ShowDialog()
        _strFichierImage = ofdImage.FileName

        If _strFichierImage > "" Then
            SelectFichier = True

            _strNomFichier = ofdImage.SafeFileName
            _strReponse = Strings.Right(CStr(SelectFichier), 3)

            If _strReponse = "yes" Or _strReponse = "oui" Then
                Exit Function
            End If
        Else
            SelectFichier = False
        End If

    End Function

    ''' <summary>
    ''' The first checked radio, in the order below, decides SizeMode; if none is checked, the mode
    ''' stays as it was.
    ''' </summary>
    Private Sub passimage(ByVal sender As Object, ByVal e As EventArgs)
        If ib = 0 Then
            If rdImageNormal.Checked = True Then
                cc.SizeMode = PictureBoxSizeMode.Normal
            ElseIf rdImageEtiree.Checked = True Then
                cc.SizeMode = PictureBoxSizeMode.StretchImage
            ElseIf rdImageCentree.Checked = True Then
                cc.SizeMode = PictureBoxSizeMode.CenterImage
            ElseIf rdImageZoom.Checked = True Then
                cc.SizeMode = PictureBoxSizeMode.Zoom
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the background layout: the first checked radio wins, and with none checked the
    ''' layout is left unchanged.
    ''' </summary>
    Private Sub choixLayout(ByVal sender As Object, ByVal e As EventArgs)
        If ib = 0 Then
            If rdFondCentre.Checked = True Then
                cc.BackgroundImageLayout = ImageLayout.Center
            ElseIf rdFondAucun.Checked = True Then
                cc.BackgroundImageLayout = ImageLayout.None
            ElseIf rdFondEtire.Checked = True Then
                cc.BackgroundImageLayout = ImageLayout.Stretch
            ElseIf rdFondMosaique.Checked = True Then
                cc.BackgroundImageLayout = ImageLayout.Tile
            ElseIf rdFondZoom.Checked = True Then
                cc.BackgroundImageLayout = ImageLayout.Zoom
            End If
        End If
    End Sub

    ''' <summary>
    ''' The label shows the scroll value followed by a percent sign, and the same value is stored
    ''' under a fixed group name rather than hu.
    ''' </summary>
    Private Sub lettransparence(ByVal sender As Object, ByVal e As ScrollEventArgs)
        lbtransparence.Text = sbtransparence.Value & "%"

        ic.setDataSettings("ParamWriteGroup", "BackgroundImage", "totaltransparency", sbtransparence.Value)
    End Sub

    ''' <summary>
    ''' Clears the foreground image and empties the "file" entry that btmajdisplay_Click reads.
    ''' </summary>
    Private Sub lerfau(ByVal sender As Object, ByVal e As EventArgs)
        cc.Image = Nothing

        ic.setDataSettings(hu, CStr(cc.Name), "file", "")
    End Sub

    ''' <summary>
    ''' Removes the background image and records "aucun" under "fond".
    ''' </summary>
    Private Sub supprimerFond(ByVal sender As Object, ByVal e As EventArgs)
        cc.BackgroundImage = Nothing

        ic.setDataSettings(hu, CStr(cc.Name), "fond", "aucun")
    End Sub

#End Region

#Region "Gestion de la couleur de la fiche"

    ''' <summary>
    ''' If chkMasquer is checked, the dialog is hidden while the modal picker is open and shown
    ''' again once it returns.
    ''' </summary>
    Private Sub choisirCouleur(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As FPickColor
        f = New FPickColor(id)

        If chkMasquer.Checked = True Then
            Me.Hide()
            f.HideScreen = True
        Else
            f.HideScreen = False
        End If

        Call f.ShowDialog()

        If chkMasquer.Checked = True Then
            Me.Show()
        End If

        ' The scrollbars must accept 0 to 255, because a Value outside a scrollbar's Minimum and
        ' Maximum raises an exception.
        SB_ColorR.Value = f.vColor.R
        SB_ColorG.Value = f.vColor.G
        SB_ColorB.Value = f.vColor.B
        majDisplay(f.vColor)

        ' The picker is disposed only after vColor has been read.
        f.Dispose()
        f = Nothing
    End Sub

#End Region

End Class
