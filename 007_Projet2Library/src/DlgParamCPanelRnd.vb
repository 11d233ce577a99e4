''' <summary>
''' A modal dialog edits the colours, font and alignment of one control held late-bound in cc, and
''' applies each change to the live control as soon as the user makes it. At load it copies the
''' control's original colours, font and image file, fills the RGB scrollbars and the font, size and
''' alignment lists from the control, and closes at once if DataSettings has no ForeColor type for
''' that control. Colour input from the two gradient pictures, the RGB scrollbars, the black, white
''' and transparent buttons and the FPickColor screen picker all goes through majDisplay, which
''' sends the colour to a control property chosen by pintColorMode and pintColorSelect. Style check
''' boxes and the font lists go through majstyle and majFont. OK stores the two background colours
''' in DataSettings; Cancel puts the copied originals back on the control.
''' </summary>
Public Class DlgParam

    'Champ public de la fiche
    Public cc As Object

#Region "variables privées"
    'Variable propres à la classe
    Private pcolorFORE As System.Drawing.Color
    Private pcolorBACK As System.Drawing.Color
    Private pcolorGradDeg As System.Drawing.Color
    Private pstringImgFileP As String
    Private pfontGen As System.Drawing.Font
    ''' <summary>
    ''' 1 sends picked colours to ForeColor; 2 sends them to the background properties, chosen by
    ''' pintColorSelect.
    ''' </summary>
    Private pintColorMode As Integer
    ''' <summary>
    ''' 1 means BackColor only, 2 means BackColor plus the first gradient swatch, 3 means BackColor2
    ''' plus the second swatch.
    ''' </summary>
    Private pintColorSelect As Integer
    ''' <summary>
    ''' Form name used as the first key for every DataSettings lookup and save; it becomes the
    ''' control's own name when the control has no parent.
    ''' </summary>
    Private pstringFormName As String
    Private pflagResetCharac As Boolean
    Private pflagResetGradien As Boolean
    Private pflagResetImage As Boolean
    ''' <summary>
    ''' 1 while the constructor runs and 0 afterwards; the alignment, font and size list handlers
    ''' act only when it is 0.
    ''' </summary>
    Private pflagInitProcess As Integer
    'Classe objet de la fiche pour accéder aux données Settings.serial.
    Private pDataSettingsObj As DataSettings

    ''' <summary>
    ''' Collection of open forms, passed on unchanged to FPickColor.
    ''' </summary>
    Private pIconObj As System.Windows.Forms.FormCollection

    Private pstringPathImage As String
    Private pstringFileImage As String
    Private pstringPathImageTmp As String
    Private pstringFileImageTmp As String
    ''' <summary>
    ''' Type name used to choose options at load: the base type name when that is CPanelRnd, else
    ''' the control's own type name.
    ''' </summary>
    Private pstringTypeName As String
    ''' <summary>
    ''' Overlay with a checkerboard, created on btnWhat mouse down and disposed on mouse up.
    ''' </summary>
    Private pPictureBox As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' The flag is raised before InitializeComponent so that events raised while the designer
    ''' builds the controls are ignored, and lowered before Load runs. Load therefore runs with the
    ''' flag at 0, so the selections it makes in cbPolice and cbFontSize do reach majFont.
    ''' </summary>
    Public Sub New(ByVal vLeft As Integer, ByVal vcc As Object, ByVal vFormName As String, ByVal oDataSettings As DataSettings, ByVal openforms As System.Windows.Forms.FormCollection, _
                   ByVal pathFileImage As String, ByVal fileImage As String, ByVal pathFileImageTemp As String, ByVal fileImageTemp As String)

        Me.pflagInitProcess = 1
        pDataSettingsObj = oDataSettings
        pIconObj = openforms
        pstringPathImage = pathFileImage
        pstringFileImage = fileImage
        pstringPathImageTmp = pathFileImageTemp
        pstringFileImageTmp = fileImageTemp

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        Me.cc = vcc
        Me.pstringFormName = vFormName
        Me.pflagInitProcess = 0
        Me.Left = vLeft

    End Sub

#End Region

#Region "startupProcess"

    ''' <summary>
    ''' Load handler. The early Close when no ForeColor type is registered must stay ahead of every
    ''' late-bound read below, because the remaining steps assume a control that DataSettings knows.
    ''' </summary>
    Private Sub InitFromParent(ByVal _sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim aListFonts As System.Drawing.FontFamily()
        Dim aFontFamily As System.Drawing.FontFamily
        Dim aFontFamilySel As System.Drawing.FontFamily
        Dim aIntSizeday As Integer()
        Dim aIntSize As Integer
        Dim cominfo As String()
        Dim sEnumName As String
        Dim i As Integer
        Dim iSelIndex As Integer

        ' A control with no parent is treated as a top-level form, so its own name serves as the
        ' form key in the settings lookups.
        If IsNothing(Me.cc.Parent) Then
            pstringFormName = CStr(Me.cc.Name)
        End If

        Me.rbForeColor.Visible = False
        If IsNothing(pDataSettingsObj.getSettingsType(pstringFormName, CStr(Me.cc.Name), "ForeColor")) Then
            Me.Close()
            Return
        End If

        ' Subclasses of CPanelRnd are grouped under the base name; only the name CPanelImage turns
        ' on the image reset and the transparent button.
        If Me.cc.GetType().BaseType.Name = "CPanelRnd" Then
            pstringTypeName = Me.cc.GetType().BaseType.Name
        Else
            pstringTypeName = Me.cc.GetType().Name
        End If

        Select Case pstringTypeName
            Case "CPanelImage"
                pflagResetCharac = False
                pflagResetImage = True
        End Select

        ' -- '
        ' Sauvegarde des propriétés d'origine.
        ' -- '
        Me.pcolorFORE = CType(Me.cc.ForeColor, System.Drawing.Color)
        Me.pcolorBACK = CType(Me.cc.BackColor, System.Drawing.Color)
        Me.pcolorGradDeg = CType(Me.cc.BackColor2, System.Drawing.Color)
        Me.pfontGen = CType(Me.cc.Font, System.Drawing.Font)
        Me.pstringImgFileP = CStr(Me.cc.ImageFile)

        ' The dialog opens in background mode, so the scrollbars and swatches start from BackColor
        ' and BackColor2 and selection 1 targets BackColor alone.
        Me.ValueRed.Value = CInt(Me.cc.BackColor.R)
        Me.ValueGreen.Value = CInt(Me.cc.BackColor.G)
        Me.ValueBlue.Value = CInt(Me.cc.BackColor.B)
        ' Moving the light scrollbar to its maximum sets the hexagon centre brightness to 255
        ' minus Maximum (see paintPicture1).
        Me.vsLight.Value = Me.vsLight.Maximum
        Me.pintColorMode = 2
        Me.pintColorSelect = 1

        Me.rbBackColor.Checked = True
        Me.gpCouleurDegrad.Visible = True
        Me.Label5.Text = Me.rbBackColor.Text

        majDisplay(CType(Me.cc.BackColor, System.Drawing.Color))
        Me.lbDegColor1.BackColor = CType(Me.cc.BackColor, System.Drawing.Color)
        Me.lbDegColor2.BackColor = CType(Me.cc.BackColor2, System.Drawing.Color)

        ' -- '
        ' Options de police
        ' -- '
        If Me.cc.Font.Bold Then
            Me.chkBold.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        If Me.cc.Font.Italic Then
            Me.chkItalique.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        If Me.cc.Font.Underline Then
            Me.chkUnderline.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        ' Regular is checked only when none of the three style flags is set, matching the rule
        ' majstyle keeps later.
        If Not Me.cc.Font.Bold And Not Me.cc.Font.Italic And Not Me.cc.Font.Underline Then
            Me.chkRegular.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        '
        ' Remplissage de la combobox des polices.
        '
        Dim oInstalledFontCollection As New System.Drawing.Text.InstalledFontCollection()
        ' The combo items are added in the same order as InstalledFontCollection.Families, and
        ' majFont relies on that order by indexing a new Families array with
        ' cbPolice.SelectedIndex. If the current font is not installed the index stays -1 and
        ' majFont does nothing.
        aListFonts = oInstalledFontCollection.Families
        i = 0
        iSelIndex = -1
        Me.cbPolice.Items.Clear()
        For Each aFontFamily In aListFonts
            Me.cbPolice.Items.Add(aFontFamily.Name)
            If Me.cc.Font.Name = aFontFamily.Name Then
                iSelIndex = i
                aFontFamilySel = aFontFamily
            End If
            i += 1
        Next
        Me.cbPolice.SelectedIndex = iSelIndex

        '
        ' Remplissage de la combobox des tailles.
        '
        aIntSizeday = New Integer() {8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}
        iSelIndex = -1
        i = 0
        For Each aIntSize In aIntSizeday
            Me.cbFontSize.Items.Add(aIntSize)
            If CInt(Me.cc.Font.Size) = aIntSize Then
                iSelIndex = i
            End If
            i += 1
        Next
        Me.cbFontSize.SelectedIndex = iSelIndex
        iSelIndex = -1
        i = 0

        ' Enum.GetNames and Enum.GetValues return items in the same order, so index i links each
        ' listed name to the value compared with the control's TextAlign;
        ' cbAlign_SelectedIndexChanged uses the same link in reverse.
        If pflagResetGradien Then
            '
            ' Remplissage de la combobox d'alignement.
            '
            cominfo = [Enum].GetNames(pDataSettingsObj.getSettingsType(pstringFormName, CStr(Me.cc.Name), "TextAlign"))
            For Each sEnumName In cominfo
                Me.cbAlign.Items.Add(sEnumName)
                If Me.cc.TextAlign = [Enum].GetValues(pDataSettingsObj.getSettingsType(pstringFormName, CStr(Me.cc.Name), "TextAlign"))(i) Then
                    iSelIndex = i
                End If
                i += 1
            Next
            Me.cbAlign.SelectedIndex = iSelIndex
        Else
            Me.lbAlign.Visible = False
            Me.cbAlign.Visible = False
        End If

        '
        ' Reset Character control.
        '
        If Not pflagResetCharac Then
            ' When pflagResetCharac is False the Characters tab page is removed from TBGen for the
            ' life of this dialog.
            Me.TBGen.TabPages.Remove(Me.TBGen.TabPages("tpgCaracteres"))
        End If

        If pflagResetImage Then
            Me.btnTransparent.Visible = True
        Else
            Me.btnTransparent.Visible = False
        End If
    End Sub

#End Region

#Region "Color Code"

    ''' <summary>
    ''' Handles both MouseDown and MouseMove, so dragging with the left button keeps picking. The
    ''' picture is drawn into a bitmap and the pixel under the cursor is read. The bounds test is
    ''' needed because a held button keeps sending MouseMove with coordinates outside the box, and
    ''' GetPixel throws when coordinates fall outside the bitmap.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal _sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown, PictureBox1.MouseMove
        Dim bm As System.Drawing.Bitmap
        Dim vColor As System.Drawing.Color

        bm = New System.Drawing.Bitmap(Me.PictureBox1.ClientRectangle.Width, Me.PictureBox1.ClientRectangle.Height)
        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then

            If (e.X >= 0 And e.X < Me.PictureBox1.Width And e.Y >= 0 And e.Y < Me.PictureBox1.Height) Then
                Me.PictureBox1.DrawToBitmap(bm, Me.PictureBox1.ClientRectangle)
                vColor = bm.GetPixel(e.X, e.Y)
                ' The scrollbars are set before majDisplay because majDisplay shows the scrollbar
                ' values, not the values of vColor.
                Me.ValueRed.Value = vColor.R
                Me.ValueGreen.Value = vColor.G
                Me.ValueBlue.Value = vColor.B
                majDisplay(vColor)
            End If

        End If
        bm.Dispose()
        bm = Nothing
    End Sub

    Private Sub PictureBox2_MouseMove(ByVal _sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown, PictureBox2.MouseMove
        Dim bmTmp As System.Drawing.Bitmap
        Dim vColor As System.Drawing.Color

        bmTmp = New System.Drawing.Bitmap(Me.PictureBox2.Width, Me.PictureBox2.Height)
        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
            ' Same picking as PictureBox1, applied to the vertical white-to-black strip, so it
            ' gives shades of grey.
            If ((e.X > 0) And (e.Y > 0) And (e.X < Me.PictureBox2.Width) And (e.Y < Me.PictureBox2.Height)) Then
                Me.PictureBox2.DrawToBitmap(bmTmp, Me.PictureBox2.ClientRectangle)
                vColor = bmTmp.GetPixel(e.X, e.Y)
                Me.ValueRed.Value = vColor.R
                Me.ValueGreen.Value = vColor.G
                Me.ValueBlue.Value = vColor.B
                majDisplay(vColor)
            End If
        End If
        bmTmp.Dispose()
        bmTmp = Nothing

    End Sub

    ''' <summary>
    ''' Refresh causes a new Paint, which rebuilds the hexagon with the new centre brightness.
    ''' </summary>
    Private Sub vsLight_Scroll(ByVal _sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsLight.Scroll
        Me.PictureBox1.Refresh()
    End Sub

    Private Sub btnBlack_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles btnBlack.Click
        Dim vColor As System.Drawing.Color = System.Drawing.Color.Black
        Me.ValueRed.Value = vColor.R
        Me.ValueGreen.Value = vColor.G
        Me.ValueBlue.Value = vColor.B
        majDisplay(vColor)
    End Sub

    Private Sub btnWhite_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles btnWhite.Click
        Dim vColor As System.Drawing.Color = System.Drawing.Color.White
        Me.ValueRed.Value = vColor.R
        Me.ValueGreen.Value = vColor.G
        Me.ValueBlue.Value = vColor.B
        majDisplay(vColor)
    End Sub

    ''' <summary>
    ''' The scrollbars are left alone, so the RGB labels keep showing the previous colour while the
    ''' swatch and the control become transparent.
    ''' </summary>
    Private Sub btnTransparent_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles btnTransparent.Click
        Dim vColor As System.Drawing.Color = System.Drawing.Color.Transparent
        majDisplay(vColor)
    End Sub

    ''' <summary>
    ''' One handler for all three scrollbars; it rebuilds the colour from the current values of all
    ''' three, with alpha fixed at 255.
    ''' </summary>
    Private Sub ValueRed_Scroll(ByVal _sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ValueRed.Scroll, ValueGreen.Scroll, ValueBlue.Scroll
        Dim vColor As System.Drawing.Color = System.Drawing.Color.FromArgb(Me.ValueRed.Value, Me.ValueGreen.Value, Me.ValueBlue.Value)
        majDisplay(vColor)
    End Sub

#End Region

#Region "Display"

    ''' <summary>
    ''' Mode 1 writes ForeColor. Mode 2 writes according to pintColorSelect: 1 sets BackColor, 2
    ''' sets BackColor and the first swatch, 3 sets BackColor2 and the second swatch.
    ''' </summary>
    Public Sub majDisplay(ByVal vColor As System.Drawing.Color)
        ' --'
        ' Affiche la valeur des composantes RGB
        ' --'
        Me.NumberRed.Text = CStr(Me.ValueRed.Value)
        Me.NumberGreen.Text = CStr(Me.ValueGreen.Value)
        Me.NumberBlue.Text = CStr(Me.ValueBlue.Value)

        Me.lbCaptColor.BackColor = vColor
        ' Mode 1 writes outside the Try, so an error setting ForeColor reaches the caller. In mode
        ' 2 any exception from the late-bound assignments is discarded, for example when a control
        ' rejects a transparent BackColor or has no BackColor2, and the control keeps its earlier
        ' colour.
        If (Me.pintColorMode = 1) Then
            Me.cc.ForeColor = vColor
        ElseIf (Me.pintColorMode = 2) Then
            Try
                If (pintColorSelect = 1) Then
                    Me.cc.BackColor = vColor
                ElseIf (pintColorSelect = 2) Then
                    Me.lbDegColor1.BackColor = vColor
                    Me.cc.BackColor = vColor
                ElseIf (pintColorSelect = 3) Then
                    Me.lbDegColor2.BackColor = vColor
                    Me.cc.BackColor2 = vColor
                End If
            Catch ex As Exception

            End Try
        End If

        Me.cc.Refresh()
    End Sub
#End Region

#Region "Paint Gradien"

    Private Sub PictureBox1_Paint(ByVal _sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Me.paintPicture1(e.Graphics)
    End Sub

    ''' <summary>
    ''' Fills PictureBox1 with a hexagonal path gradient: each vertex carries one saturated colour
    ''' and the centre carries a grey set by vsLight. For a 120 by 100 box the vertices are (60,0),
    ''' (120,25), (120,75), (60,100), (0,75) and (0,25), clockwise from the top.
    ''' </summary>
    Public Sub paintPicture1(ByVal gp As System.Drawing.Graphics)
        Dim gpold As System.Drawing.Drawing2D.GraphicsPath
        gpold = New System.Drawing.Drawing2D.GraphicsPath()
        Dim ofWidth As Integer
        Dim ofHeight As Integer
        ofWidth = Me.PictureBox1.Width
        ofHeight = Me.PictureBox1.Height
        Dim x As Integer
        Dim y As Integer
        x = 0
        y = 0
        Dim aPointz As System.Drawing.Point() = New System.Drawing.Point(5) {}
        ' The / operator gives a Double and CInt rounds halves to even, so a width of 121 puts the
        ' top vertex at x 60, not 61.
        aPointz(0) = New System.Drawing.Point(CInt(x + ofWidth / 2), y)
        aPointz(1) = New System.Drawing.Point(x + ofWidth, CInt(y + ofHeight / 4))
        aPointz(2) = New System.Drawing.Point(x + ofWidth, CInt(y + 3 * ofHeight / 4))
        aPointz(3) = New System.Drawing.Point(CInt((x + ofWidth) / 2), y + ofHeight)
        aPointz(4) = New System.Drawing.Point(x, CInt(y + 3 * ofHeight / 4))
        aPointz(5) = New System.Drawing.Point(x, CInt(y + ofHeight / 4))

        gpold.AddPolygon(aPointz)
        Dim pPathGradient As New System.Drawing.Drawing2D.PathGradientBrush(gpold)
        pPathGradient.CenterPoint = New System.Drawing.PointF(CSng(x + ofWidth / 2), CSng(y + ofHeight / 2))

        ' Luminosité du centre
        Dim iLight As Integer
        ' The grey is inverted from the scrollbar: a value of 55 gives a centre of
        ' RGB(200,200,200).
        iLight = 255 - Me.vsLight.Value
        pPathGradient.CenterColor = System.Drawing.Color.FromArgb(iLight, iLight, iLight)

        ' SurroundColors pairs with aPointz by index, so Lime sits at the top, then Cyan, Blue,
        ' Yellow, Red and Magenta going clockwise. Both arrays must keep six entries in the same
        ' order.
        Dim colors As System.Drawing.Color() = New System.Drawing.Color(5) {}
        colors(0) = System.Drawing.Color.Lime
        colors(1) = System.Drawing.Color.Cyan
        colors(2) = System.Drawing.Color.Blue
        colors(3) = System.Drawing.Color.Yellow
        colors(4) = System.Drawing.Color.Red
        colors(5) = System.Drawing.Color.Magenta
        pPathGradient.SurroundColors = colors

        gp.FillRectangle(pPathGradient, Me.PictureBox1.ClientRectangle)
        pPathGradient.Dispose()
        pPathGradient = Nothing
        colors = Nothing
        gpold.Dispose()
        gpold = Nothing
        aPointz = Nothing

    End Sub

    Private Sub PictureBox2_Paint(ByVal _sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        Me.paintPicture2(e.Graphics)
    End Sub

    ''' <summary>
    ''' The brush rectangle matches the box size, so the vertical blend goes from white at the top
    ''' edge to black at the bottom edge with no repeat.
    ''' </summary>
    Public Sub paintPicture2(ByVal gp As System.Drawing.Graphics)
        '
        ' Deuxieme Gradient
        '
        Dim rcbrush As New System.Drawing.Rectangle(0, 0, Me.PictureBox2.Width, Me.PictureBox2.Height)
        Dim brush2 As New System.Drawing.Drawing2D.LinearGradientBrush(rcbrush, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        gp.FillRectangle(brush2, Me.PictureBox2.ClientRectangle)

        brush2.Dispose()
        brush2 = Nothing
        rcbrush = Nothing
    End Sub

#End Region

#Region "Closing"

    'Bouton OK
    Private Sub CmdOK_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim color1 As System.Drawing.Color
        Dim gradDeg As System.Drawing.Color

        color1 = CType(Me.cc.BackColor, System.Drawing.Color)
        gradDeg = CType(Me.cc.BackColor2, System.Drawing.Color)

        'Save data to settings
        pDataSettingsObj.setDataSettings(Me.pstringFormName, CStr(Me.cc.Name), "BackColor", color1)
        pDataSettingsObj.setDataSettings(Me.pstringFormName, CStr(Me.cc.Name), "BackColor2", gradDeg)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    'Annulation : restaure les propriétés d'origine
    Private Sub CmdExit_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.cc.ForeColor = Me.pcolorFORE
        Me.cc.BackColor = Me.pcolorBACK
        Me.cc.BackColor2 = Me.pcolorGradDeg
        Me.cc.ImageFile = Me.pstringImgFileP
        Me.cc.Font = Me.pfontGen
        If pflagResetCharac Then
            Me.cc.Text = Me.pstringImgFileP
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
#End Region

#Region "Characters"

    ''' <summary>
    ''' Text typed in the box is copied to the control on every keystroke; Cancel resets it only
    ''' when pflagResetCharac is True.
    ''' </summary>
    Private Sub txtTexte_TextChanged(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles txtTexte.TextChanged
        Me.cc.Text = Me.txtTexte.Text
    End Sub

#End Region

#Region " SELECT BACKCOLOR FORECOLOR "

    ''' <summary>
    ''' Switches majDisplay to foreground mode, hides the gradient group and loads the scrollbars
    ''' from the current ForeColor, so the next colour edit starts from it.
    ''' </summary>
    Private Sub rbForeColor_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles rbForeColor.Click
        Me.pintColorMode = 1
        Me.gpCouleurDegrad.Visible = False
        Me.rbBackColor.Checked = False
        Me.Label5.Text = Me.rbForeColor.Text
        Me.ValueRed.Value = CInt(Me.cc.ForeColor.R)
        Me.ValueGreen.Value = CInt(Me.cc.ForeColor.G)
        Me.ValueBlue.Value = CInt(Me.cc.ForeColor.B)
        Me.majDisplay(CType(Me.cc.ForeColor, System.Drawing.Color))
    End Sub

    ''' <summary>
    ''' Switches back to background mode. pintColorSelect keeps its earlier value, so a swatch
    ''' picked before still decides which background property is written.
    ''' </summary>
    Private Sub rbBackColor_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles rbBackColor.Click
        Me.pintColorMode = 2
        Me.gpCouleurDegrad.Visible = True
        Me.rbForeColor.Checked = False
        Me.Label5.Text = Me.rbBackColor.Text
        Me.ValueRed.Value = CInt(Me.cc.BackColor.R)
        Me.ValueGreen.Value = CInt(Me.cc.BackColor.G)
        Me.ValueBlue.Value = CInt(Me.cc.BackColor.B)
        Me.majDisplay(CType(Me.cc.BackColor, System.Drawing.Color))
    End Sub

#End Region

#Region "Menu Font"

    ''' <summary>
    ''' Turns the list index back into an enum value through the TextAlign type from DataSettings,
    ''' using the name and value order that the load loop relies on.
    ''' </summary>
    Private Sub cbAlign_SelectedIndexChanged(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles cbAlign.SelectedIndexChanged
        Dim oValue As Object
        If (Me.pflagInitProcess = 0) Then
            oValue = [Enum].GetValues(pDataSettingsObj.getSettingsType(pstringFormName, CStr(Me.cc.Name), "TextAlign"))(Me.cbAlign.SelectedIndex)
            Me.cc.TextAlign = oValue
        End If
    End Sub

    Private Sub cbPolice_SelectedIndexChanged(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles cbPolice.SelectedIndexChanged
        If (Me.pflagInitProcess = 0) Then
            majFont()
        End If
    End Sub

    Private Sub cbFontSize_SelectedIndexChanged(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles cbFontSize.SelectedIndexChanged
        If (Me.pflagInitProcess = 0) Then
            majFont()
        End If
    End Sub

#End Region

#Region "Menu Options"

    Private Sub chkBold_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles chkBold.Click
        majstyle()
    End Sub

    Private Sub chkItalique_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles chkItalique.Click
        majstyle()
    End Sub

    Private Sub chkUnderline_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles chkUnderline.Click
        majstyle()
    End Sub

    ''' <summary>
    ''' Checking Regular clears the three style boxes. Unchecking it clears nothing, and majstyle
    ''' then checks it again because no style is set.
    ''' </summary>
    Private Sub chkRegular_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles chkRegular.Click
        If Me.chkRegular.Checked Then
            Me.chkBold.Checked = False
            Me.chkItalique.Checked = False
            Me.chkUnderline.Checked = False
        End If
        majstyle()
    End Sub

    ''' <summary>
    ''' Keeps Regular checked exactly when no other style box is checked, then rebuilds the font.
    ''' </summary>
    Public Sub majstyle()
        If Me.chkBold.Checked Or Me.chkItalique.Checked Or Me.chkUnderline.Checked Then
            Me.chkRegular.Checked = False
        Else
            Me.chkRegular.Checked = True
        End If
        majFont()
    End Sub

    ''' <summary>
    ''' A new font is built only when both a family and a size are selected. The family is taken by
    ''' index from a fresh InstalledFontCollection, so it is correct only while the installed font
    ''' list still has the order used when cbPolice was filled.
    ''' </summary>
    Public Sub majFont()
        Dim iCount As Integer
        Dim ifntStyle As System.Drawing.FontStyle
        Dim aListFonts As System.Drawing.FontFamily()
        Dim iFontFamily As System.Drawing.FontFamily
        Dim oInstalledFontCollection As System.Drawing.Text.InstalledFontCollection

        oInstalledFontCollection = New System.Drawing.Text.InstalledFontCollection()
        aListFonts = oInstalledFontCollection.Families
        If Me.cbPolice.SelectedIndex >= 0 Then
            iFontFamily = aListFonts(Me.cbPolice.SelectedIndex)
            If Me.cbFontSize.SelectedIndex >= 0 Then

                ' -- '
                ' Options de police
                ' -- '
                iCount = 0
                If (Me.chkBold.Checked) Then
                    ifntStyle = System.Drawing.FontStyle.Bold
                    iCount += 1
                End If

                If (Me.chkItalique.Checked) Then
                    If (iCount > 0) Then
                        ifntStyle = ifntStyle Or System.Drawing.FontStyle.Italic
                    Else
                        ifntStyle = System.Drawing.FontStyle.Italic
                    End If
                    iCount += 1
                End If

                If (Me.chkUnderline.Checked) Then
                    If (iCount > 0) Then
                        ifntStyle = ifntStyle Or System.Drawing.FontStyle.Underline
                    Else
                        ifntStyle = System.Drawing.FontStyle.Underline
                    End If
                    iCount += 1
                End If

                ' Regular overrides the other flags. When nothing is checked ifntStyle keeps its
                ' default of 0, which is also Regular.
                If (Me.chkRegular.Checked) Then
                    ifntStyle = System.Drawing.FontStyle.Regular
                End If

                Me.cc.Font = New System.Drawing.Font(iFontFamily, CSng(Me.cbFontSize.Items(Me.cbFontSize.SelectedIndex)), ifntStyle)
            End If
        End If
    End Sub

#End Region

#Region "Menu Couleur"

    ''' <summary>
    ''' Opens the screen colour picker. When ChkColorSreenHide is checked this dialog is hidden for
    ''' the duration of the modal ShowDialog and shown again afterwards. The picked colour is read
    ''' from vColor before the picker is disposed.
    ''' </summary>
    Private Sub btnColor_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles BtnCaptureColor.Click
        Dim oFormPickColor As FPickColor
        oFormPickColor = New FPickColor(Me.pIconObj)

        If (Me.ChkColorSreenHide.Checked) Then
            ' -- '
            ' Masque la fiche pendant la capture.
            ' -- '
            Me.Hide()
            oFormPickColor.HideScreen = True
        Else
            oFormPickColor.HideScreen = False
        End If
        ' --'
        ' PickColor().
        ' -- '

        oFormPickColor.ShowDialog()

        If (Me.ChkColorSreenHide.Checked) Then
            Me.Show()
        End If

        ' The scrollbars are set before majDisplay so that the RGB labels show the picked colour.
        Me.ValueRed.Value = oFormPickColor.vColor.R
        Me.ValueGreen.Value = oFormPickColor.vColor.G
        Me.ValueBlue.Value = oFormPickColor.vColor.B

        majDisplay(oFormPickColor.vColor)

        oFormPickColor.Dispose()
        oFormPickColor = Nothing

    End Sub

#End Region

#Region " SELECT FONT COLOR1 OR COLOR2 "

    ''' <summary>
    ''' Selection 2 makes later edits update the first swatch and BackColor. The current captured
    ''' colour is applied right away through majDisplay.
    ''' </summary>
    Private Sub lbDegColor1_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles lbDegColor1.Click
        Me.pintColorSelect = 2
        Me.lbDegColor1.BackColor = Me.lbCaptColor.BackColor
        Me.majDisplay(Me.lbDegColor1.BackColor)
    End Sub

    Private Sub lbDegColor2_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles lbDegColor2.Click
        ' Selection 3 sends later colour changes to BackColor2.
        Me.pintColorSelect = 3
        Me.lbDegColor2.BackColor = Me.lbCaptColor.BackColor
        Me.majDisplay(Me.lbDegColor2.BackColor)
    End Sub

    ''' <summary>
    ''' Goes back to selection 1 and, unless both swatches are already transparent, moves the first
    ''' swatch's colour into the capture label and sets both swatches and both control backgrounds
    ''' to transparent. The scrollbars are not changed.
    ''' </summary>
    Private Sub btnResetDeg_Click(ByVal _sender As System.Object, ByVal e As System.EventArgs) Handles btnResetDeg.Click
        Me.pintColorSelect = 1
        If Me.lbDegColor1.BackColor <> System.Drawing.Color.Transparent Or Me.lbDegColor2.BackColor <> System.Drawing.Color.Transparent Then
            Me.lbCaptColor.BackColor = Me.lbDegColor1.BackColor
            Me.lbDegColor1.BackColor = System.Drawing.Color.Transparent
            Me.lbDegColor2.BackColor = System.Drawing.Color.Transparent
            Me.cc.BackColor = System.Drawing.Color.Transparent
            Me.cc.BackColor2 = System.Drawing.Color.Transparent
        End If
    End Sub
#End Region

#Region "MOVEMOUSEPICTUREOBJ EVENT"

    ''' <summary>
    ''' While the button is held down, a PictureBox the size of the control is placed on it, with a
    ''' checkerboard of 10-pixel cells, Navy and LightBlue, as a stretched background.
    ''' btnWhat_MouseUp removes it, so this handler must run first to set pPictureBox.
    ''' </summary>
    Private Sub btnWhat_MouseDown(ByVal _sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnWhat.MouseDown
        Dim oBrush As System.Drawing.Brush
        Dim oGraphics As System.Drawing.Graphics
        Dim iStepY As Integer
        Dim x As Integer
        Dim y As Integer
        Dim rcImage As System.Drawing.Rectangle
        Dim bmGrid As System.Drawing.Bitmap
        Dim iStepX As Integer

        pPictureBox = New System.Windows.Forms.PictureBox()
        pPictureBox.Visible = True
        pPictureBox.Parent = CType(Me.cc, System.Windows.Forms.Control)
        pPictureBox.Size = CType(Me.cc.Size, System.Drawing.Size)
        rcImage = New System.Drawing.Rectangle(0, 0, CInt(Me.cc.ClientSize.Width), CInt(Me.cc.ClientSize.Height))
        oGraphics = pPictureBox.CreateGraphics()
        oGraphics.Dispose()
        bmGrid = New System.Drawing.Bitmap(rcImage.Width, rcImage.Height)
        oGraphics = System.Drawing.Graphics.FromImage(bmGrid)

        iStepX = CInt(Me.cc.Width / 20)
        If iStepX < 10 Then
            iStepX = 10
        End If
        iStepY = CInt(Me.cc.Height / 20)
        If iStepY < 10 Then
            iStepY = 10
        End If
        iStepX = 10
        iStepY = 10

        ' -- '
        ' Dessine une grille en damier sur le contrôle.
        ' -- '
        oBrush = System.Drawing.Brushes.LightBlue
        ' The loop limit is rounded by CInt: a control 205 pixels wide gives 19.5, which rounds to
        ' 20, so 21 columns are drawn and the last one is clipped at the bitmap edge. Each column
        ' starts on the opposite colour to the one before it, and the colour alternates down each
        ' column.
        For x = 0 To CInt(Me.cc.Width / iStepX - 1)
            If x Mod 2 = 0 Then
                oBrush = System.Drawing.Brushes.Navy
            Else
                oBrush = System.Drawing.Brushes.LightBlue
            End If
            For y = 0 To CInt(Me.cc.Height / iStepY - 1)
                oGraphics.FillRectangle(oBrush, x * iStepX, y * iStepX, iStepX, iStepY)
                ' Brushes.LightBlue returns a cached shared brush, so Equals tells which of the
                ' two colours was just used. These system brushes are not disposed here.
                If oBrush.Equals(System.Drawing.Brushes.LightBlue) Then
                    oBrush = System.Drawing.Brushes.Navy
                Else
                    oBrush = System.Drawing.Brushes.LightBlue
                End If
            Next
        Next

        oGraphics.Dispose()
        pPictureBox.BackgroundImage = bmGrid
        pPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        rcImage = Nothing
    End Sub

    ''' <summary>
    ''' Disposes the background bitmap and the overlay, which removes the overlay from the control
    ''' and ends the display begun on mouse down.
    ''' </summary>
    Private Sub btnWhat_MouseUp(ByVal _sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnWhat.MouseUp
        pPictureBox.Visible = False
        pPictureBox.BackgroundImage.Dispose()
        pPictureBox.Dispose()
        pPictureBox = Nothing
    End Sub

#End Region

End Class
