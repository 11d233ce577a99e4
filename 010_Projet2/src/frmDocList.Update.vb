' Partial form code that resizes the document grid when the splitter moves, reloads its data,
' applies colour settings, merges a title label into the MDI parent's strip and builds a context
' menu. The flags firstDisplay, lockShowDoc and enableBGI are shared with the rest of the form and
' gate when resizing and reloading actually run. On its first call, updateData only clears
' firstDisplay, so later splitter moves and reloads take effect. resetDocList disposes oCDgeGen
' before frmLoad runs again.
Imports Projet2Library
Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip3Label1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cms1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cms1Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1Item11 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents cms1Item2 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Holds the MDI parent's strip that ToolStrip3 was last merged into, found by the name stored
    ''' in My.Settings.
    ''' </summary>
    Dim targetToolStrip3 As ToolStrip

    ''' <summary>
    ''' Set back to -1 each time initCMS1 builds the menu.
    ''' </summary>
    Dim cms1IndexColumn As Integer

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' While firstDisplay is still set, nothing is resized, but enableBGI is still switched on
        ' at returnNow.
        If firstDisplay Then
            GoTo returnNow
        End If
        If Not IsNothing(oCDgeGen) Then
            oCDgeGen.Width = SplitContainer1.Panel1.Width
            ' The grid gets the panel height less panel1DeltaHeight and the label above it; for
            ' example, a 600 high panel with a delta of 40 and a 20 high label leaves 540.
            oCDgeGen.Height = SplitContainer1.Panel1.Height - panel1DeltaHeight - lbCdgeGen.Height

            lbCdgeGen.Width = SplitContainer1.Panel1.Width

            showDoc(-1)
            oCDgeGen.Focus()
        End If

        If beginDisplay Then
            enableBGI = True
        End If
returnNow:
        enableBGI = True
    End Sub

    Public Sub resetDataImg()
        oDataDocImg = New DataDocImg(CStr(oDataSettings.getSettingsVal("", "", "")))

    End Sub

    Public Sub resetDocList()
        oCDgeGen.Dispose()
        oCDgeGen = Nothing

        frmLoad()

    End Sub

    Public Sub updateData()
        ' lockShowDoc stays set during the whole reload and is cleared at returnNow on every path,
        ' including the early exits.
        lockShowDoc = True


        If firstDisplay Then

            firstDisplay = False
            GoTo returnNow

        End If

        oDataDbGen.getDbGen()

        ' When readDataDoc returns False, the sub-type lists and the grid keep their previous
        ' contents.
        If Not readDataDoc(True, oDocChoice, False) Then

            GoTo returnNow

        End If

        ' All four sub-type lists are loaded for the same oDocChoice.idTDocType before the grid
        ' reads its parameters and the new table.
        oDataDocSub1.getDocSubType(oDocChoice.idTDocType)

        oDataDocSub2.getDocSubType(oDocChoice.idTDocType)

        oDataDocSub3.getDocSubType(oDocChoice.idTDocType)


        oDataDocSub4.getDocSubType(oDocChoice.idTDocType)

        oCDgeGen.getDataParam(oDocChoice.idTDocType, 2)
        oCDgeGen.actualize(oDataDoc.dt)

returnNow:
        lockShowDoc = False
    End Sub

    Public Sub updateSettings()

        Dim oDrawControl As DrawControl
        Dim property2Value As String
        oDrawControl = New DrawControl
        ' property2 is read before oDataFrmSettings is checked, so it is fetched even when drawing
        ' is skipped.
        property2Value = CStr(oDataSettings.getSettingsVal("", "frmDocList", "property2"))

        ' Without frame settings, the background layout and the drawing step are both skipped;
        ' oDrawControl is released on either path.
        If IsNothing(oDataFrmSettings) Then GoTo returnNow
        Me.BackgroundImageLayout = ofrmSettings.frmMain_fmPanel1_BackgroundImageLayout

        oDrawControl.libDrawControl("frmDocList", "property2", Me, oDataFrmSettings, property2Value, True)

returnNow:
        oDrawControl = Nothing
    End Sub
    Public Sub IniToolStrip3()
        ToolStrip3Label1.Text = oDataRsx.GetDataRsx("5")

        ToolStrip3Label1.Font = New Font("", 12.0!, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))

        ToolStrip3Label1.ForeColor = CType(oDataSettings.getSettingsVal("", "frmDocList", "property2"), Color)
        ToolStrip3Label1.BackColor = Color.Transparent
        ' Append places the label after whatever items the target strip already holds.
        ToolStrip3Label1.MergeAction = MergeAction.Append
        ToolStrip3.Items.Add(ToolStrip3Label1)
        ' This requires MdiParent to be set; the title joins its strip frmMain and frmSearch merge
        ' into.
        targetToolStrip3 = CType(MdiParent.Controls(My.Settings.defaultFormPrincipal_MenuStrip4), ToolStrip)

        ' Reverting the target first undoes an earlier merge, so calling this again does not leave
        ' a second copy of the label.
        ToolStripManager.RevertMerge(targetToolStrip3)
        ToolStripManager.Merge(ToolStrip3, targetToolStrip3)
        ' After the merge the label is shown in the parent's strip, so the form's own strip is
        ' hidden.
        ToolStrip3.Visible = False
    End Sub

    Private Function initCMS1(ByVal vSettings As Object) As ContextMenuStrip
        cms1 = New ContextMenuStrip
        cms1Item1 = New ToolStripMenuItem
        cms1Item11 = New ToolStripTextBox
        cms1Item2 = New ToolStripMenuItem
        cms1Item3 = New ToolStripMenuItem
        cms1Item4 = New ToolStripMenuItem
        cms1Item5 = New ToolStripMenuItem
        cms1Item6 = New ToolStripMenuItem
        cms1Item7 = New ToolStripMenuItem
        ' The menu's display order (Item1, Item2, Item6, Item3, Item7, Item5) differs from the
        ' order in which the items are created and set up below.
        cms1.Items.AddRange(New ToolStripItem() {cms1Item1, cms1Item2, cms1Item6, cms1Item3, cms1Item7, cms1Item5})
        cms1IndexColumn = -1

        cms1Item1.Name = ""
        cms1Item1.AccessibleDescription = Nothing
        cms1Item1.AccessibleName = Nothing
        cms1Item1.BackgroundImage = Nothing
        cms1Item1.ShortcutKeyDisplayString = Nothing
        cms1Item1.Text = oDataRsx.GetDataRsx("")
        ' The text box cms1Item11 is not a top-level item; it appears only in cms1Item1's
        ' drop-down.
        cms1Item1.DropDownItems.AddRange(New ToolStripItem() {cms1Item11})

        cms1Item11.Name = ""
        cms1Item11.AccessibleDescription = Nothing
        cms1Item11.AccessibleName = Nothing
        cms1Item11.BackgroundImage = Nothing
        cms1Item11.ToolTipText = oDataRsx.GetDataRsx("")
        cms1Item11.TextBox.Text = ""

        cms1Item2.Name = ""
        cms1Item2.AccessibleDescription = Nothing
        cms1Item2.AccessibleName = Nothing
        cms1Item2.BackgroundImage = Nothing
        cms1Item2.ShortcutKeyDisplayString = Nothing
        cms1Item2.Text = oDataRsx.GetDataRsx("")

        cms1Item3.Name = ""
        cms1Item3.AccessibleDescription = Nothing
        cms1Item3.AccessibleName = Nothing
        cms1Item3.BackgroundImage = Nothing
        cms1Item3.ShortcutKeyDisplayString = Nothing
        cms1Item3.Text = oDataRsx.GetDataRsx("")

        cms1Item5.Name = ""
        cms1Item5.AccessibleDescription = Nothing
        cms1Item5.AccessibleName = Nothing
        cms1Item5.BackgroundImage = Nothing
        cms1Item5.ShortcutKeyDisplayString = Nothing
        cms1Item5.Text = oDataRsx.GetDataRsx("")

        cms1Item6.Name = ""
        cms1Item6.AccessibleDescription = Nothing
        cms1Item6.AccessibleName = Nothing
        cms1Item6.BackgroundImage = Nothing
        cms1Item6.ShortcutKeyDisplayString = Nothing
        cms1Item6.Text = oDataRsx.GetDataRsx("")

        cms1Item7.Name = ""
        cms1Item7.AccessibleDescription = Nothing
        cms1Item7.AccessibleName = Nothing
        cms1Item7.BackgroundImage = Nothing
        cms1Item7.ShortcutKeyDisplayString = Nothing
        cms1Item7.Text = oDataRsx.GetDataRsx("")

        ' The new menu is both stored in cms1, whose events the form handles through WithEvents,
        ' and returned to the caller.
        Return cms1
    End Function

End Class
