' Refreshes, paints and lays out an import form built around a grid of document file rows.
' updateForm is the refresh entry point: it applies zoom, merges the toolstrip, and applies
' pending settings and culture changes, then on every call after the first it reloads rows and
' redraws. beforeDisplay and afterDisplay bracket a display change by clearing and restoring the
' enableBGI and enablePaint flags, which OnPaintBackground and the picture box paint handlers
' check. Those handlers share the workImage field as a scratch bitmap that is created and disposed
' within one paint. initCMS2 builds the grid's five-item context menu.
Imports Projet2Library

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form


    '-------------------------------------------------------------------------------------
    '
    ' updateForm
    '
    '-------------------------------------------------------------------------------------
    Public Sub updateForm()

        updateZoom(False)

        ' IniToolStrip3 reads MdiParent.Controls, so it is only reached outside dialog use and
        ' when m_changeUsed is 0.
        If m_changeUsed = 0 And Not m_useAsDlg Then
            IniToolStrip3()
        End If

        ' Each flag is cleared before its update runs, so one request is handled once even if
        ' updateForm is called again.
        If updateSettingsfImport Then
            updateSettingsfImport = False
            updateSettings()
        End If

        If updateCulturefImport Then
            updateCulturefImport = False
            updateCI()
        End If

        ' The first call only clears firstPlay and loads nothing; rows are loaded from the second
        ' call onward.
        If firstPlay Then
            firstPlay = False
        Else
            ' The first load creates DataDocFileTemp and binds its dt through bs1 to dgr1; later
            ' loads refill through the same object without rebinding the grid.
            If IsNothing(oDataDocFileTemp) Then
                oDataDocFileTemp = New DataDocFileTemp(CStr(oDataSettings.getSettingsVal("UNREADABLE_1", "UNREADABLE_2", "UNREADABLE_3")))

                oDataDocFileTemp.getDocFilesMain(idTLogin, m_changeUsed)
                bs1.DataSource = oDataDocFileTemp.dt

                dgr1.DataSource = bs1
            Else
                oDataDocFileTemp.getDocFilesMain(idTLogin, m_changeUsed)
            End If

            ' setIhm and showDoc run after getDocFilesMain, so they work on the rows just loaded.
            setIhm()

            showDoc()
        End If

    End Sub

    '-------------------------------------------------------------------------------------
    '
    ' beforeDisplay 
    '
    '-------------------------------------------------------------------------------------
    Public Sub beforeDisplay()
        ' Turns off background and picture box painting until afterDisplay is called; the two must
        ' be called as a pair or painting stays off.
        enableBGI = False
        enablePaint = False
    End Sub

    '-----------------------------------------------------------------------------------------------
    '
    ' afterDisplay
    '
    '-----------------------------------------------------------------------------------------------
    Public Sub afterDisplay()
        ' Refresh forces an immediate repaint of SplitContainer1, so areas skipped while painting
        ' was off are drawn now.
        enablePaint = True
        enableBGI = True
        SplitContainer1.Refresh()
    End Sub


    '-----------------------------------------------------------------------------------------------
    '
    ' OnPaintBackground
    '
    '-----------------------------------------------------------------------------------------------
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)

        ' While enableBGI is False the base background paint is skipped, so the background is not
        ' redrawn during a display change or a splitter drag.
        If enableBGI Then
            MyBase.OnPaintBackground(pevent)
        End If
    End Sub

    Private Sub SplitContainer1_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitContainer1.SplitterMoving
        ' Background painting stays off from the start of a splitter drag until SplitterMoved
        ' turns it back on.
        enableBGI = False
    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        enableBGI = True
    End Sub

    '-----------------------------------------------------------------------------------------------
    '
    ' updateSettings
    '
    '-----------------------------------------------------------------------------------------------
    Public Sub updateSettings()
        Dim oDrawControlLib As DrawControl
        Dim cPath As String


        ' Styles are applied under the same condition that guards the toolstrip merge in
        ' updateForm.
        If m_changeUsed = 0 And Not m_useAsDlg Then
            oDrawControlLib = New DrawControl
            cPath = CStr(oDataSettings.getSettingsVal("UNREADABLE_4", "UNREADABLE_5", "UNREADABLE_6"))

            ' libDrawControl styles this form from oDataFrmSettings and the path read from
            ' settings; nothing is drawn when oDataFrmSettings is Nothing.
            If Not IsNothing(oDataFrmSettings) Then
                Me.BackgroundImageLayout = ofrmSettings.frmMain_fmPanel1_BackgroundImageLayout

                oDrawControlLib.libDrawControl("B_SaveConfig", "Style_HEADER_GROUP", Me, oDataFrmSettings, cPath, True)
            End If
            oDrawControlLib = Nothing
        End If

    End Sub

    Public Sub saveSettings()
        ' Stores the current splitter position in the settings; ofrmSettings is only saved when it
        ' exists.
        oDataSettings.setDataSettings("UNREADABLE_7", "UNREADABLE_8", "UNREADABLE_9", SplitContainer1.SplitterDistance)
        If Not IsNothing(ofrmSettings) Then
            ofrmSettings.Save()
        End If
    End Sub

    '-----------------------------------------------------------------------------------
    '
    ' initToolstrip3 
    '
    '------------------------------------------------------------------------------------------------
    Public Sub IniToolStrip3()

        With ToolStrip3
            ' Label text comes from the resources and its fore color from the settings; Append
            ' makes the label go after the target's own items when merged.
            With ToolStrip3Label1
                .Text = oDataRsx.GetDataRsx("UNREADABLE_10")
                .Font = New Font("UNREADABLE_11", 12.0!, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                .ForeColor = CType(oDataSettings.getSettingsVal("UNREADABLE_12", "UNREADABLE_13", "UNREADABLE_14"), Color)
                .BackColor = Color.Transparent
                .MergeAction = System.Windows.Forms.MergeAction.Append
            End With
            ToolStrip3.Items.Add(ToolStrip3Label1)

            targetToolStrip3 = MdiParent.Controls("UNREADABLE_15")
        End With

        ' Undoing any earlier merge on the target first keeps repeated calls from stacking the
        ' label twice.
        ToolStripManager.RevertMerge(targetToolStrip3)
        ToolStripManager.Merge(ToolStrip3, targetToolStrip3)

        ' ToolStrip3 itself is hidden; its label is shown through the target toolstrip.
        ToolStrip3.Visible = False

    End Sub


    '--------------------------------------------------------------------------------------------------
    '
    'VIEW SETTINGS
    '
    '--------------------------------------------------------------------------------------------------
    Private Sub pb1bis_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb1bis.Paint
        Dim popGraphics As Graphics

        ' Draws a horizontal line across the box at mid height; CInt rounds halves to even, so a
        ' height of 21 gives y = 10 and a height of 23 gives y = 12.
        If enablePaint Then
            If Not IsNothing(workImage) Then
                workImage.Dispose()
                workImage = Nothing
            End If
            ' The bitmap matches the box size and the resolution of e.Graphics; the line is drawn
            ' off screen and copied in a single DrawImage.
            workImage = New Bitmap(pb1bis.Size.Width, pb1bis.Size.Height, e.Graphics)

            popGraphics = Graphics.FromImage(workImage)

            TraceDroite(popGraphics, New Point(0, CInt(pb1bis.Height / 2)), New Point(pb1bis.Width, CInt(pb1bis.Height / 2)), Color.FromArgb(50, 50, 128), True)

            e.Graphics.DrawImage(workImage, 0, 0)
            popGraphics.Dispose()
            popGraphics = Nothing

            ' workImage is disposed at the end of each paint, so it is Nothing between paints.
            workImage.Dispose()
            workImage = Nothing
        End If

    End Sub

    '--------------------------------------------------------------------------------------------------
    '
    'FILTER SETTINGS
    '
    '--------------------------------------------------------------------------------------------------
    Private Sub pb2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb2.Paint
        Dim popGraphics As Graphics

        ' Draws an arrow inset 5 pixels from the right and bottom edges, so a 40 by 20 box gives
        ' 35 and 15; pb2OK is passed through to TraceFlecheVB.
        If enablePaint Then
            If Not IsNothing(workImage) Then
                workImage.Dispose()
                workImage = Nothing
            End If
            workImage = New Bitmap(pb2.Size.Width, pb2.Size.Height, e.Graphics)

            popGraphics = Graphics.FromImage(workImage)

            TraceFlecheVB(popGraphics, pb2.Width - 5, pb2.Height - 5, Color.Black, pb2OK)

            e.Graphics.DrawImage(workImage, 0, 0)
            popGraphics.Dispose()
            popGraphics = Nothing

            workImage.Dispose()
            workImage = Nothing
        End If
    End Sub

    Private Sub pb3bis_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb3bis.Paint
        Dim popGraphics As Graphics

        ' Same mid-height line as pb1bis_Paint, sized to pb3bis.
        If enablePaint Then
            If Not IsNothing(workImage) Then
                workImage.Dispose()
                workImage = Nothing
            End If
            workImage = New Bitmap(pb3bis.Size.Width, pb3bis.Size.Height, e.Graphics)

            popGraphics = Graphics.FromImage(workImage)

            TraceDroite(popGraphics, New Point(0, CInt(pb3bis.Height / 2)), New Point(pb3bis.Width, CInt(pb3bis.Height / 2)), Color.FromArgb(50, 50, 128), True)

            e.Graphics.DrawImage(workImage, 0, 0)
            popGraphics.Dispose()
            popGraphics = Nothing

            workImage.Dispose()
            workImage = Nothing
        End If
    End Sub

    Private Sub pb4bis_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb4bis.Paint
        Dim popGraphics As Graphics

        ' Same mid-height line as pb1bis_Paint, sized to pb4bis.
        If enablePaint Then
            If Not IsNothing(workImage) Then
                workImage.Dispose()
                workImage = Nothing
            End If
            workImage = New Bitmap(pb4bis.Size.Width, pb4bis.Size.Height, e.Graphics)

            popGraphics = Graphics.FromImage(workImage)

            TraceDroite(popGraphics, New Point(0, CInt(pb4bis.Height / 2)), New Point(pb4bis.Width, CInt(pb4bis.Height / 2)), Color.FromArgb(50, 50, 128), True)

            e.Graphics.DrawImage(workImage, 0, 0)
            popGraphics.Dispose()
            popGraphics = Nothing

            workImage.Dispose()
            workImage = Nothing
        End If
    End Sub

    '------------------------------------------------------------------------------
    '
    'DATA GRID VIEW
    '
    '------------------------------------------------------------------------------
    Private Function initCMS2(ByVal vSettings As Object) As ContextMenuStrip

        ' Every call builds a new menu with new items and replaces cms2 and the cms2Item fields.
        cms2 = New ContextMenuStrip
        cms2Item1 = New ToolStripMenuItem
        cms2Item2 = New ToolStripMenuItem
        cms2Item3 = New ToolStripMenuItem
        cms2Item4 = New ToolStripMenuItem
        cms2Item5 = New ToolStripMenuItem
        cms2.Items.AddRange(New ToolStripItem() {cms2Item1, cms2Item2, cms2Item3, cms2Item4, cms2Item5})
        ' Each rebuild resets cms2IndexColumn to -1.
        cms2IndexColumn = -1

        ' Item texts come from the resources through GetDataRsx; only the first item also clears
        ' its Image.
        cms2Item1.Name = "B_MenuCMS2Item1"
        cms2Item1.AccessibleDescription = Nothing
        cms2Item1.AccessibleName = Nothing
        cms2Item1.BackgroundImage = Nothing
        cms2Item1.Image = Nothing
        cms2Item1.Text = oDataRsx.GetDataRsx("UNREADABLE_16")

        cms2Item2.Name = "cms2ID"
        cms2Item2.AccessibleDescription = Nothing
        cms2Item2.AccessibleName = Nothing
        cms2Item2.BackgroundImage = Nothing
        cms2Item2.Text = oDataRsx.GetDataRsx("UNREADABLE_17")

        cms2Item3.Name = "cms2Sender"
        cms2Item3.AccessibleDescription = Nothing
        cms2Item3.AccessibleName = Nothing
        cms2Item3.BackgroundImage = Nothing
        cms2Item3.Text = oDataRsx.GetDataRsx("UNREADABLE_18")

        cms2Item4.Name = "cms2Recipient"
        cms2Item4.AccessibleDescription = Nothing
        cms2Item4.AccessibleName = Nothing
        cms2Item4.BackgroundImage = Nothing
        cms2Item4.Text = oDataRsx.GetDataRsx("B_CMS2Item4")

        cms2Item5.Name = "cms2IdAttach"
        cms2Item5.AccessibleDescription = Nothing
        cms2Item5.AccessibleName = Nothing
        cms2Item5.BackgroundImage = Nothing
        cms2Item5.Text = oDataRsx.GetDataRsx("B_AttachID")

        ' The returned menu is the same object now held in cms2.
        Return cms2
    End Function
End Class
