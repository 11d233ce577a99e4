' Handles the display side of the document-choice form: localized captions, rescaling to the
' screen zoom, showing the chosen date filter, and clicks on the date labels and the picture box.
' When the form is shown, settings may be reloaded, the data is refreshed with mode 1 for dialog
' use or 0 otherwise, and the tables are rebuilt. The date filter lives in m_oDocChoice, and
' setPanel3 turns it into label visibility and text. Both paths that set or may change the filter
' end with refreshData(0). updateCI must build oDataRsx before any caption is read, and
' IniToolStrip3 relies on an MDI parent.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports Projet2Library
Imports myDoc3DLibScan
Imports myDoc3DLibPdf
Imports myDoc3DLibMail
Imports myDoc3DLibWeb
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Reflection

Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the form is first displayed. refreshData receives 1 when the form is used as a
    ''' dialog and 0 otherwise, and refreshTableaux runs last in both cases, after the data has been
    ''' reloaded.
    ''' </summary>
    Private Sub frmDocChoice_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        If MData.updateSettingsfDoc Then updateSettings()
        If m_useAsDlg Then
            refreshData(1)
        Else
            refreshData(0)
        End If
        refreshTableaux()
    End Sub
    ''' <summary>
    ''' Copies only the when-code and the two bounds from the given choice into m_oDocChoice,
    ''' leaving its other members as they were, then reloads with mode 0.
    ''' </summary>
    Public Sub setDateDocChoice(ByVal vDocChoice As DocChoice)
        m_oDocChoice.codeWhen = vDocChoice.codeWhen
        m_oDocChoice.dateSince = vDocChoice.dateSince
        m_oDocChoice.dateUntil = vDocChoice.dateUntil
        refreshData(0)
    End Sub
    ''' <summary>
    ''' Builds the localized bold italic 12pt label, adds it to ToolStrip3 and merges that strip
    ''' into the main tool strip, found by name among the MDI parent's controls. Me.MdiParent must
    ''' be set, otherwise reading its Controls throws. updateCI calls this only when the form is
    ''' neither a dialog nor an embedded control. The label colour comes from the settings store and
    ''' is cast to Color.
    ''' </summary>
    Public Sub IniToolStrip3()
        ToolStrip3Label1.Text = oDataRsx.GetDataRsx(My.Settings.duFont2)
        ToolStrip3Label1.Font = New Font(My.Settings.duFont, 12.0!, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
        ToolStrip3Label1.ForeColor = CType(MData.oDataSettings.getSettingsVal(My.Settings.docChoiseExplBackColor, "", ""), Color)
        ToolStrip3Label1.BackColor = Color.Transparent
        ToolStrip3Label1.MergeAction = MergeAction.Append
        ToolStrip3.Items.Add(ToolStrip3Label1)
        targetToolStrip3 = CType(Me.MdiParent.Controls(My.Settings.defaultFormPrincipal_MenuStrip4), ToolStrip)
        ToolStripManager.RevertMerge(targetToolStrip3) '3. Delete the traces of all the previous merges It happens that after execution of revertmerge, the toolstrip just merged became invisible.
        ToolStripManager.Merge(ToolStrip3, targetToolStrip3) '7. Merge the strip onto the target
        ' After the merge the appended label belongs to the target strip, so the emptied source
        ' strip is hidden.
        ToolStrip3.Visible = False
    End Sub
    ''' <summary>
    ''' Reloads the localized captions for the current UI culture. oDataRsx is recreated first
    ''' because every following caption lookup goes through it, so calling this again after a
    ''' culture change relabels the form.
    ''' </summary>
    Public Sub updateCI()
        Dim strRessource As String
        strRessource = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(Trim(strRessource), Me.Name, GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
        If Not m_useAsDlg And Not m_useAsCtrl Then IniToolStrip3()
        DocTitle1 = oDataRsx.GetDataRsx(My.Settings.duFont)
        DocTitle2 = oDataRsx.GetDataRsx(My.Settings.flux7)
        DocTitle2 = oDataRsx.GetDataRsx(My.Settings.duFont3)
        PictureBox1.Refresh()
        CmsSettingsListeDeChoix.Text = oDataRsx.GetDataRsx(My.Settings.cgrisPanel)
        CmsSettingsAide.Text = oDataRsx.GetDataRsx(My.Settings.fileter)
        CmssettingsParametrage.Text = oDataRsx.GetDataRsx(My.Settings.NewProject)
        chkTDocTypeFilter.Text = oDataRsx.GetDataRsx(My.Settings.advst2)
        Label1.Text = oDataRsx.GetDataRsx(My.Settings.NewDiag)
        Label2.Text = oDataRsx.GetDataRsx(My.Settings.gB2)
        Label3.Text = oDataRsx.GetDataRsx(My.Settings.gB3)
        Lb1.Text = oDataRsx.GetDataRsx(My.Settings.gB6)
        Lb2.Text = oDataRsx.GetDataRsx(My.Settings.gB8)
        Lb21.Text = oDataRsx.GetDataRsx(My.Settings.gB4)
        Lb3.Text = oDataRsx.GetDataRsx(My.Settings.gB5)
        Lb4.Text = oDataRsx.GetDataRsx(My.Settings.gB9)
        Lb5.Text = oDataRsx.GetDataRsx(My.Settings.gB10)
        lbWhenSince.Text = oDataRsx.GetDataRsx(My.Settings.gB11)
        lbWhenUntil.Text = oDataRsx.GetDataRsx(My.Settings.gB13)

        ' Brings the date-filter labels' visibility and values in line with m_oDocChoice along
        ' with the new captions.
        setPanel3()
        LbGrd1.Text = oDataRsx.GetDataRsx(My.Settings.gB1)
        LbGrd2.Text = oDataRsx.GetDataRsx(My.Settings.gB14)
        LbGrd21.Text = oDataRsx.GetDataRsx(My.Settings.godPart)
        LbGrd3.Text = oDataRsx.GetDataRsx(My.Settings.gB15)
        LbGrd4.Text = oDataRsx.GetDataRsx(My.Settings.gB16)
        LbGrd5.Text = oDataRsx.GetDataRsx(My.Settings.gB17)
    End Sub
    ''' <summary>
    ''' Rescales the form by the ratio between the screen zoom and the zoom last applied, then picks
    ''' one of two font sets. With currentZoom 100 and zoomScreen 80 the form is scaled by 0.8 and
    ''' the smaller set is used: 16pt titles, 8pt labels and grid rows, Lb3 shown and docTitre2Size
    ''' 12. At 100 or above it uses 18pt titles, 9pt labels and 10pt grid rows, hides Lb3 and sets
    ''' docTitre2Size to 18. Passing init reapplies the fonts even when the zoom is unchanged; the
    ''' scale factor is then 1, so the size stays the same.
    ''' </summary>
    Public Sub updateZoom(ByVal init As Boolean)
        Dim vZoom As Single
        Dim newSize As SizeF
        If currentZoom <> MData.zoomScreen Or init Then
            vZoom = MData.zoomScreen / currentZoom
            newSize = New SizeF(vZoom, vZoom)
            Me.Scale(newSize)
            ' Stored so that the next call scales relative to this zoom, which keeps repeated
            ' calls from compounding the factor.
            currentZoom = MData.zoomScreen
            If currentZoom < 100 Then
                Label1.Font = New Font(My.Settings.duFont, &H10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Label2.Font = New Font(My.Settings.gs8, &H10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Label3.Font = New Font(My.Settings.gB3, &H10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb1.Font = New Font(My.Settings.gB6, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb2.Font = New Font(My.Settings.gu5, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb21.Font = New Font(My.Settings.flux6, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb3.Font = New Font(My.Settings.duFont, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb3.Visible = True
                Lb4.Font = New Font(My.Settings.gs8, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb5.Font = New Font(My.Settings.gB3, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd1.Font = New Font(My.Settings.gB6, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd2.Font = New Font(My.Settings.gu5, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd21.Font = New Font(My.Settings.flux6, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd3.Font = New Font(My.Settings.duFont, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd4.Font = New Font(My.Settings.gs8, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd5.Font = New Font(My.Settings.gB3, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                lbWhenSince.Font = New Font(My.Settings.gB6, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                lbWhenUntil.Font = New Font(My.Settings.gu5, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                dgr1.RowsDefaultCellStyle.Font = New Font(My.Settings.duFont, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                dgr3.RowsDefaultCellStyle.Font = New Font(My.Settings.gB3, &H8, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                ' Refreshing the grids makes the new default row font appear without waiting for
                ' another repaint.
                dgr1.Refresh()
                dgr3.Refresh()
                docTitre2Size = &HC
            Else
                Label1.Font = New Font(My.Settings.gs8, &H12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Label2.Font = New Font(My.Settings.gB3, &H12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Label3.Font = New Font(My.Settings.gB6, &H12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb1.Font = New Font(My.Settings.gu5, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb2.Font = New Font(My.Settings.flux6, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb21.Font = New Font(My.Settings.duFont, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb3.Font = New Font(My.Settings.gs8, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb3.Visible = False
                Lb4.Font = New Font(My.Settings.gB3, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Lb5.Font = New Font(My.Settings.gB6, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd1.Font = New Font(My.Settings.gu5, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd2.Font = New Font(My.Settings.flux6, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd21.Font = New Font(My.Settings.duFont, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd3.Font = New Font(My.Settings.gs8, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd4.Font = New Font(My.Settings.gB3, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                LbGrd5.Font = New Font(My.Settings.gB6, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                lbWhenSince.Font = New Font(My.Settings.gu5, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                lbWhenUntil.Font = New Font(My.Settings.flux6, 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                dgr1.RowsDefaultCellStyle.Font = New Font(My.Settings.gs8, &HA, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                dgr3.RowsDefaultCellStyle.Font = New Font(My.Settings.gB6, &HA, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                dgr1.Refresh()
                dgr3.Refresh()
                docTitre2Size = &H12
            End If
            ' Places the filter checkbox 20 pixels above Panel2 and centers it on the panel. This
            ' runs after the font change because the checkbox size can follow its font. The
            ' division yields a Double, which is rounded when it is stored in Left.
            chkTDocTypeFilter.Top = Panel2.Top - chkTDocTypeFilter.Height - &H14
            chkTDocTypeFilter.Left = Panel2.Left + (Panel2.Width - chkTDocTypeFilter.Width) / 2
        End If
    End Sub
    ''' <summary>
    ''' Maps the when-code to the visible date labels. Code 0 hides all four, and code 3 shows both
    ''' captions and both values for a since-until range. Any other code shows only the since value,
    ''' without captions. The value labels are filled in every case, even while hidden.
    ''' </summary>
    Private Sub setPanel3()
        If m_oDocChoice.codeWhen = 0 Then
            lbWhenSince.Visible = False
            lbWhenUntil.Visible = False
            lbWhenSinceVal.Visible = False
            lbWhenUntilVal.Visible = False
        ElseIf m_oDocChoice.codeWhen = 3 Then
            lbWhenSince.Visible = True
            lbWhenUntil.Visible = True
            lbWhenSinceVal.Visible = True
            lbWhenUntilVal.Visible = True
        Else
            lbWhenSince.Visible = False
            lbWhenUntil.Visible = False
            lbWhenSinceVal.Visible = True
            lbWhenUntilVal.Visible = False
        End If
        ' txtCodesWhen is indexed by the code, so codeWhen must be a valid index into it. The
        ' dates use the short format of the current culture.
        lbWhenVal.Text = m_oDocChoice.txtCodesWhen(m_oDocChoice.codeWhen)
        lbWhenSinceVal.Text = m_oDocChoice.dateSince.ToShortDateString
        lbWhenUntilVal.Text = m_oDocChoice.dateUntil.ToShortDateString
    End Sub

    ''' <summary>
    ''' Opens the date dialog when any of the three date labels is clicked, then redraws the filter
    ''' labels and reloads the data and tables.
    ''' </summary>
    Private Sub lbWhenVal_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
lbWhenVal.MouseClick, lbWhenUntilVal.MouseClick, lbWhenSinceVal.MouseClick
        Dim fDatesChoice As DlgDatesChoice
        fDatesChoice = New DlgDatesChoice()
        ' The position is read late-bound from the clicked label. A property named by one setting
        ' is read from the sender, and a second named property is read from that result, so the
        ' names held in these settings must exist at run time.
        fDatesChoice.Left = CInt(CallByName(CallByName(sender, My.Settings.Frm6Width, CallType.Get), My.Settings.Frm24Left, CallType.Get))
        fDatesChoice.Top = CInt(CallByName(CallByName(sender, My.Settings.Frm6Top, CallType.Get), My.Settings.Frm24Top, CallType.Get))
        fDatesChoice.ShowDialog()
        ' Filters and tables are refreshed after OK and after Cancel, which drops the date filter.
        setPanel3()
        refreshData(0)
        refreshTableaux()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly once the refresh is done.
        fDatesChoice.Dispose()
    End Sub

    ''' <summary>
    ''' Acts on left clicks only. With at least one document available it shows the document list
    ''' and closes this form. With none, it shows a centered information dialog built from two
    ''' localized strings and leaves this form open.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        If e.Button = MouseButtons.Left Then 'show document list available for choice
            If nbDoc > &H0 Then
                showDocList()
                Me.Close()
            Else
                Dim dlgCInfo As DlgInfo
                dlgCInfo = New DlgInfo(oDataRsx.GetDataRsx(My.Settings.fileterButtonToolTip), oDataRsx.GetDataRsx(My.Settings.q2Font))
                With dlgCInfo
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowDialog()
                    .Close()
                    .Dispose()
                End With
                dlgCInfo = Nothing
            End If
        End If
    End Sub


End Class
