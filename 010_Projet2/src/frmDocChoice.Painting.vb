' Shows and refreshes the document-choice state on this form. refreshTableaux rebuilds the
' binding-source filters from the ids in m_oDocChoice, selects the matching row in six grids,
' recolours their labels and copies each selected cell's text back into m_oDocChoice. The
' enablePaint flag is cleared during that update, so the PictureBox Paint handlers do nothing
' until it ends and PictureBox1 is refreshed. Each Paint handler draws into the shared workImage
' bitmap, copies it to its control and disposes it before returning. initGrid1 binds, styles and
' builds the columns of the first grid.
Imports Projet2Library
Imports Projet2Library.DataEngine
Imports myDoc3DLibScan
Imports myDoc3DLibMail
Imports myDoc3DLibPdf
Imports myDoc3DLibWeb
Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form

#Region "variables"

#End Region
#Region "refresh tableaux"
    ''' <summary>
    ''' Syncs grids, labels and m_oDocChoice text fields with the current ids, then redraws the
    ''' document picture.
    ''' </summary>
    Sub refreshTableaux()

        ' While this is False every Paint handler returns at once, so nothing is drawn from
        ' half-updated grids or fields.
        enablePaint = False
        ' Filters are rebuilt from the current ids before the grids are positioned, so rows are
        ' looked up among the filtered data.
        bindingSource2.Filter = "" & m_oDocChoice.idTentityDocType
        bindingSource21.Filter = "" & m_oDocChoice.idTentityDoc
        bindingSource4.Filter = "" & m_oDocChoice.idTDocType
        ' This filter joins two ids, the document type and the first class, into one string.
        bindingSource5.Filter = "" & m_oDocChoice.idTDocType & "" & m_oDocChoice.idTDocClass1

        ' Grid order follows the panels: the first three belong to Panel1 and the next three to
        ' Panel2.
        drawTableau(Panel1, LbGrd1, dgr1, "", m_oDocChoice.idTentityDocType)
        ' Table2
        drawTableau(Panel1, LbGrd2, dgr2, "", m_oDocChoice.idTentityDoc)
        ' Table21
        drawTableau(Panel1, LbGrd21, dgr21, "", m_oDocChoice.idTContactDoc)


        'table3
        drawTableau(Panel2, LbGrd3, dgr3, "", m_oDocChoice.idTDocType)
        'Table4
        drawTableau(Panel2, LbGrd4, dgr4, "", m_oDocChoice.idTDocClass1)
        ' Table5
        drawTableau(Panel2, LbGrd5, dgr5, "", m_oDocChoice.idTDocClass2)

        setPanel3()
        ' Each block below follows the same pattern: with a current cell its value becomes the
        ' text field, and without one the field gets a resource string from oDataRsx. GoTo then
        ' jumps on to the next grid.
        If IsNothing(dgr1.CurrentCell) Then
            GoTo treeNode
        Else
            m_oDocChoice.txtTentityDocType = CStr(dgr1.CurrentCell.Value)
            GoTo grid2
        End If
treeNode:
        ' Reached only when dgr1 has no current cell, for example after drawTableau cleared it
        ' because no row matched.
        m_oDocChoice.txtTentityDocType = oDataRsx.GetDataRsx("")
grid2:
        If IsNothing(dgr2.CurrentCell) Then
            GoTo treeNode2
        Else
            m_oDocChoice.txtTentityDoc = CStr(dgr2.CurrentCell.Value)
            GoTo panel_2
        End If

treeNode2:
        m_oDocChoice.txtTentityDoc = oDataRsx.GetDataRsx("")
panel_2:
        ' Table21
        If IsNothing(dgr21.CurrentCell) Then
            GoTo treeNode21
        Else
            m_oDocChoice.txtTContactDoc = CStr(dgr21.CurrentCell.Value)
            GoTo grid3
        End If
treeNode21:
        m_oDocChoice.txtTContactDoc = oDataRsx.GetDataRsx("")
grid3:
        If IsNothing(dgr3.CurrentCell) Then
            GoTo treeNode3
        Else
            m_oDocChoice.txtTDocType = CStr(dgr3.CurrentCell.Value)
            GoTo grid4
        End If
treeNode3:
        m_oDocChoice.txtTDocType = oDataRsx.GetDataRsx("")
grid4:
        If IsNothing(dgr4.CurrentCell) Then
            GoTo treeNode4
        Else
            m_oDocChoice.txtTDocClass1 = CStr(dgr4.CurrentCell.Value)
            GoTo grid5
        End If
treeNode4:
        m_oDocChoice.txtTDocClass1 = oDataRsx.GetDataRsx("")
grid5:
        If IsNothing(dgr5.CurrentCell) Then
            GoTo treeNode5
        Else
            m_oDocChoice.txtTDocClass2 = CStr(dgr5.CurrentCell.Value)
            GoTo endr
        End If
treeNode5:
        m_oDocChoice.txtTDocClass2 = oDataRsx.GetDataRsx("")
endr:
        ' Painting is turned back on only after every field is set, and Refresh forces PictureBox1
        ' to repaint immediately.
        enablePaint = True
        PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Selects the grid row whose id matches idValue and colours the label to show whether a row
    ''' was found.
    ''' </summary>
    Sub drawTableau(ByVal cPanel As CPanelRnd, ByVal lb As Label, ByVal dGrx As DataGridView, _
                    ByVal idName As String, ByVal idValue As Integer)
        Dim i As Integer
        ' An id of -1 means nothing is chosen: the label gets the panel's BackColor and the
        ' selection is cleared.
        If idValue = -1 Then
            drawLabel(lb, True, cPanel)
            dGrx.CurrentCell = Nothing
            GoTo drawlb3
        End If

        ' getDgrIndex also returns -1 when no row matches, and that case is handled like an id of
        ' -1.
        i = getDgrIndex(dGrx, idName, idValue)

        If i = -1 Then
            drawLabel(lb, True, cPanel)
            dGrx.CurrentCell = Nothing
            GoTo drawlb3
        End If
        drawLabel(lb, False, cPanel)
        ' A match puts the current cell on row i, and the label takes the panel's BackColor2.
        dGrx.CurrentCell = dGrx.Rows(i).Cells("")
drawlb3:
    End Sub
    ''' <summary>
    ''' Gives the label the panel's BackColor when Selected is True and BackColor2 otherwise. Text
    ''' is black on bright backgrounds and white on dark ones.
    ''' </summary>
    Sub drawLabel(ByVal lb As Label, ByVal Selected As Boolean, ByVal vp As CPanelRnd)
        Dim myColor As Color
        If Not Selected Then GoTo drawlb2
        myColor = vp.BackColor

        ' The cut-off is brightness 0.6: white (1.0) gets black text, while pure yellow
        ' (255,255,0) has brightness 0.5 and gets white text.
        If myColor.GetBrightness > 0.6 Then GoTo drawlb

        lb.ForeColor = Color.White
        GoTo drawlb1
drawlb:
        lb.ForeColor = Color.Black
drawlb1:
        lb.BackColor = vp.BackColor
        GoTo drawlb0
drawlb2:
        myColor = vp.BackColor2
        If myColor.GetBrightness > 0.6 Then GoTo drawlb3
        lb.ForeColor = Color.White
        GoTo drawlb4
drawlb3:
        lb.ForeColor = Color.Black
drawlb4:
        lb.BackColor = vp.BackColor2
drawlb0:
    End Sub
#End Region
#Region "paint"
    ''' <summary>
    ''' Draws the document picture and its file-count caption through an off-screen bitmap.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        If Not enablePaint Then GoTo fp

        ' workImage is shared with the other Paint handlers, so any bitmap left in it is disposed
        ' before a new one is made.
        If IsNothing(workImage) Then GoTo ld1

        workImage.Dispose()
        workImage = Nothing

ld1:

        ' Caption by count: 1 gives "1 fichier", 3 gives "3 fichiers", and 0 or less gives a
        ' resource string. Trim removes the leading space that Str adds to positive numbers.
        If nbDoc <> 1 Then GoTo f1
        DocTitle2 = Trim(Str(nbDoc)) & " fichier"
        GoTo d1
f1:
        If nbDoc <= 1 Then GoTo eth
        DocTitle2 = Trim(Str(nbDoc)) & " fichiers"
        GoTo d1
eth:
        DocTitle2 = oDataRsx.GetDataRsx("")
d1:

        ' Passing e.Graphics gives the bitmap the same resolution as the screen surface.
        workImage = New Bitmap(PictureBox1.Size.Width, PictureBox1.Size.Height, e.Graphics)
        Dim canvas As Graphics
        canvas = Graphics.FromImage(workImage)

        traceDocuments(canvas, PictureBox1.Width, PictureBox1.Height, DocTitle1, DocTitle2)


        e.Graphics.DrawImage(workImage, 0, 0)
        canvas.Dispose()
        canvas = Nothing
        ' The bitmap is disposed on every paint, so workImage is Nothing between calls.
        workImage.Dispose()
        workImage = Nothing
fp:
    End Sub
    ''' <summary>
    ''' The three arrow handlers differ only in panel colour and the index passed to traceFleches:
    ''' Panel1 with 1, Panel2 with 2 and Panel3 with 3.
    ''' </summary>
    Private Sub PictureBox11_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox11.Paint
        If Not enablePaint Then GoTo fp

        If IsNothing(workImage) Then GoTo nxt
        workImage.Dispose()
        workImage = Nothing
nxt:
        Dim myColor As Color
        myColor = Panel1.BackColor
        ' A second colour is derived from the panel colour with setColorLight and a value of 150,
        ' and both colours are passed to traceFleches.
        Dim ColorBrid = setColorLight(myColor, 150)

        workImage = New Bitmap(PictureBox11.Size.Width, PictureBox11.Size.Height, e.Graphics)
        Dim canvas As Graphics
        canvas = Graphics.FromImage(workImage)

        traceFleches(canvas, 1, PictureBox11.Width, PictureBox11.Height, myColor, ColorBrid)
        e.Graphics.DrawImage(workImage, 0, 0)
        canvas.Dispose()
        canvas = Nothing
        workImage.Dispose()
        workImage = Nothing
fp:
    End Sub
    Private Sub PictureBox12_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox12.Paint
        If Not enablePaint Then GoTo fp
        If IsNothing(workImage) Then GoTo nxt
        workImage.Dispose()
        workImage = Nothing
nxt:
        Dim myColor As Color
        myColor = Panel2.BackColor
        Dim ColorBrid = setColorLight(myColor, 150)

        workImage = New Bitmap(PictureBox12.Size.Width, PictureBox12.Size.Height, e.Graphics)
        Dim canvas As Graphics
        canvas = Graphics.FromImage(workImage)

        traceFleches(canvas, 2, PictureBox12.Width, PictureBox12.Height, myColor, ColorBrid)
        e.Graphics.DrawImage(workImage, 0, 0)
        canvas.Dispose()
        canvas = Nothing
        workImage.Dispose()
        workImage = Nothing
fp:
    End Sub
    Private Sub PictureBox13_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox13.Paint
        If Not enablePaint Then GoTo fp
        If IsNothing(workImage) Then GoTo nxt
        workImage.Dispose()
        workImage = Nothing

nxt:
        Dim myColor As Color
        myColor = Panel3.BackColor
        Dim ColorBrid = setColorLight(myColor, 150)

        workImage = New Bitmap(PictureBox13.Size.Width, PictureBox13.Size.Height, e.Graphics)
        Dim canvas As Graphics
        canvas = Graphics.FromImage(workImage)

        traceFleches(canvas, 3, PictureBox13.Width, PictureBox13.Height, myColor, ColorBrid)
        e.Graphics.DrawImage(workImage, 0, 0)
        canvas.Dispose()
        canvas = Nothing
        workImage.Dispose()
        workImage = Nothing
fp:
    End Sub
    ''' <summary>
    ''' Works out the document area from the picture size and draws traceTitle2 centred in white in
    ''' a band near the bottom.
    ''' </summary>
    Sub traceDocuments(ByVal canvas As Graphics, ByVal PictureW As Integer, ByVal pictureH As Integer, _
                       ByVal traceTitle1 As String, ByVal traceTitle2 As String)

        canvas.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

        Dim padTop As Integer = 5, padBottom As Integer = 8

        Dim PictureWork As Single
        ' aire doc
        PictureWork = (PictureW - (padBottom - padTop)) * 4 / 5

        Dim heightdoc As Single
        Dim WidthDoc As Single
        Dim gap As Single


        ' With pictureH = 100 this gives heightdoc = 80, WidthDoc = 40 (from 400) and gap = 8.
        heightdoc = (pictureH * 8) / 10
        WidthDoc = PictureWork / 10
        gap = heightdoc / 10

        Dim posX As Single
        Dim posY As Single

        posX = ((PictureW - (padBottom - padTop)) / 2) - ((PictureWork + (2 * WidthDoc)) / 2) + (2 * WidthDoc)
        posY = (pictureH / 2) - ((heightdoc + (2 * gap)) / 2)

        Dim myPen As Pen = New Pen(Color.Black, 2)
        Dim myBrush As Brush = New SolidBrush(Color.White)

        ' Using the same numbers, posY = 50 - 96 / 2 = 2, so the band starts at y = 2 + 80 - 25 =
        ' 57, is 440 wide and 80 high.
        Dim rec As New Rectangle(0, CInt(posY + (heightdoc) - 25), CInt(PictureWork + WidthDoc), 80)

        Dim recF As RectangleF = rec

        Dim titreFont As Font = New Font("MS Reference Sans Serif", docTitre2Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))

        Dim stringFormat As New StringFormat

        stringFormat.Alignment = StringAlignment.Center
        stringFormat.Alignment = StringAlignment.Center

        canvas.DrawString(traceTitle2, titreFont, Brushes.White, recF, stringFormat)

        titreFont.Dispose()
        titreFont = Nothing
        stringFormat.Dispose()
        rec = Nothing
        recF = Nothing

        If Not (IsNothing(myBrush)) Then myBrush.Dispose()
        If Not (IsNothing(myPen)) Then myPen.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Binds dgr1 to the entity-type table and builds one hidden id column and one visible label
    ''' column.
    ''' </summary>
    Sub initGrid1()

        bindingSource1.DataSource = oDataEntityType.dt

        Dim dtc As DataGridViewColumn
        dgr1.AutoGenerateColumns = False

        dgr1.DataSource = bindingSource1

        dgr1.BorderStyle = BorderStyle.Fixed3D

        ' Cells can be changed only from code, so users cannot edit the grid.
        dgr1.EditMode = DataGridViewEditMode.EditProgrammatically

        dgr1.AllowUserToAddRows = False
        dgr1.AllowUserToDeleteRows = False

        dgr1.BackgroundColor = Color.Black

        dgr1.ColumnHeadersVisible = False
        dgr1.RowHeadersVisible = False

        dgr1.DefaultCellStyle.BackColor = Color.White
        dgr1.DefaultCellStyle.ForeColor = Color.Black
        dgr1.DefaultCellStyle.Font = New Font("", 10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        dgr1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgr1.CellBorderStyle = DataGridViewCellBorderStyle.None

        dgr1.DefaultCellStyle.Tag = New MForm.DatagridViewTag(5, 1)
        dgr1.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        dgr1.RowTemplate.Height = 40


        ' This column holds the id and stays hidden. Its width is set to the minimum.
        dtc = New DataGridViewTextBoxColumn()
        dgr1.Columns.Add(dtc)
        dtc.DataPropertyName = "nm_doc_type_entite"
        dtc.Name = ""
        dtc.Width = dtc.MinimumWidth
        dtc.Visible = False

        ' The visible label column is a DataGridViewColumnColor that fills the rest of the grid's
        ' width.
        dtc = New DataGridViewColumnColor
        dgr1.Columns.Add(dtc)
        dtc.DataPropertyName = "lb_doc_type_entite"
        dtc.Name = ""
        dtc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        dtc = Nothing

        dgrx_paint_more(dgr1, Panel1)

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only if it is attached with AddHandler. It gets the panel
    ''' by a late-bound property read on sender through CallByName.
    ''' </summary>
    Private Sub dgr1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        dgrx_paint_more(CType(sender, DataGridView), CType(CallByName(sender, "", CallType.Get), CPanelRnd))
    End Sub
End Class
