' Builds the second context menu strip of the document list form, then limits which items of that
' strip and of the first strip can be used. initCMS2 creates new item objects and sets their
' display order, with separators and a two-entry submenu. It fills each item's Name from a
' settings value or a CrStr result, and its Text through oDataRsx.GetDataRsx. updateAuto applies
' MData.oCtrPrf.setCms to each strip, sets some cms2 items from gapu results, and finally ANDs
' item states with license feature checks. updateAuto works on the same item fields that initCMS2
' assigns, so it only affects the strip built by the most recent initCMS2 call.
Imports Projet2Library

Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset to -1 each time initCMS2 rebuilds the strip; no other value is assigned to it in this
    ''' code.
    ''' </summary>
    Private cms2IndexColumn As Integer

    ''' <summary>
    ''' Creates new item objects on every call and stores them in the form's cms2 fields, so a
    ''' second call replaces the items an earlier strip held. The returned strip is the same object
    ''' as Me.cms2.
    ''' </summary>
    Private Function initCMS2(ByVal vSettings As Object) As ContextMenuStrip

        ' Separators are locals because, once they are placed in the strip's item list, no later
        ' step needs to reach them.
        Dim CmsSep11 As New ToolStripSeparator
        Dim CmsSep12 As New ToolStripSeparator
        Dim CmsSep13 As New ToolStripSeparator
        Dim CmsSep14 As New ToolStripSeparator
        Dim CmsSep15 As New ToolStripSeparator

        Me.cms2 = New System.Windows.Forms.ContextMenuStrip()
        Me.cms2Item1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item111 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item171 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item172 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms2Item19 = New System.Windows.Forms.ToolStripMenuItem()
        ' cms2
        Me.cms2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms2Item3, Me.cms2Item5, Me.cms2Item4, Me.cms2Item6, CmsSep11, Me.cms2Item1, Me.cms2Item13, Me.cms2Item10, Me.cms2Item2, Me.cms2Item7, CmsSep12, Me.cms2Item8, Me.cms2Item17, Me.cms2Item18, Me.cms2Item9, Me.cms2Item11, Me.cms2Item111, Me.cms2Item14, CmsSep13, Me.cms2Item12, CmsSep14, Me.cms2Item15, CmsSep15, Me.cms2Item19})

        ' The order of the AddRange array above sets the display order, not the item numbers. The
        ' groups are 3, 5, 4, 6; then 1, 13, 10, 2, 7; then 8, 17, 18, 9, 11, 111, 14; then 12;
        ' then 15; then 19, with a separator between each group. cms2Item171 and cms2Item172 are
        ' not in the top-level list and appear only as cms2Item17's submenu.
        Me.cms2Item17.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms2Item171, Me.cms2Item172})

        ' Set here, after the items exist, so every rebuild of the strip starts with this field at
        ' -1.
        Me.cms2IndexColumn = -1
        ' cms2Item1
        Me.cms2Item1.Name = My.Settings.CmsTxt_5
        ' Accessibility texts, background image and shortcut display string are cleared, so only
        ' the Name and Text assignments give the item its content.
        Me.cms2Item1.AccessibleDescription = Nothing
        Me.cms2Item1.AccessibleName = Nothing
        Me.cms2Item1.BackgroundImage = Nothing
        Me.cms2Item1.ShortcutKeyDisplayString = Nothing
        ' The caption is whatever GetDataRsx returns for the settings value, not the settings
        ' value itself, so changing the caption means changing that lookup's data.
        Me.cms2Item1.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_12)
        ' cms2Item2
        Me.cms2Item2.Name = CrStr(1709634320)
        ' The Name comes from CrStr rather than a setting; items 4, 8, 10, 13, 15 and 18 are built
        ' the same way.
        Me.cms2Item2.AccessibleDescription = Nothing
        Me.cms2Item2.AccessibleName = Nothing
        Me.cms2Item2.BackgroundImage = Nothing
        Me.cms2Item2.Text = oDataRsx.GetDataRsx(My.Settings.Cms5Itm_1)
        ' cms2Item3
        Me.cms2Item3.Name = My.Settings.CmsTxt_9
        Me.cms2Item3.AccessibleDescription = Nothing
        Me.cms2Item3.AccessibleName = Nothing
        Me.cms2Item3.BackgroundImage = Nothing
        Me.cms2Item3.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_15)
        ' cms2Item4
        Me.cms2Item4.Name = CrStr(1062258355)
        Me.cms2Item4.AccessibleDescription = Nothing
        Me.cms2Item4.AccessibleName = Nothing
        Me.cms2Item4.BackgroundImage = Nothing
        Me.cms2Item4.Text = oDataRsx.GetDataRsx(CrStr(1709634155))
        ' cms2Item5
        Me.cms2Item5.Name = My.Settings.CmsTxt_6
        Me.cms2Item5.AccessibleDescription = Nothing
        Me.cms2Item5.AccessibleName = Nothing
        Me.cms2Item5.BackgroundImage = Nothing
        Me.cms2Item5.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_20)
        ' cms2Item6
        Me.cms2Item6.Name = My.Settings.CmsTxt_23
        Me.cms2Item6.AccessibleDescription = Nothing
        Me.cms2Item6.AccessibleName = Nothing
        Me.cms2Item6.BackgroundImage = Nothing
        Me.cms2Item6.Text = oDataRsx.GetDataRsx(CrStr(1062258458))
        ' cms2Item7
        Me.cms2Item7.Name = My.Settings.CmsTxt_24
        Me.cms2Item7.AccessibleDescription = Nothing
        Me.cms2Item7.AccessibleName = Nothing
        Me.cms2Item7.BackgroundImage = Nothing
        Me.cms2Item7.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_1)
        ' cms2Item8
        Me.cms2Item8.Name = CrStr(1709634321)
        Me.cms2Item8.AccessibleDescription = Nothing
        Me.cms2Item8.AccessibleName = Nothing
        Me.cms2Item8.BackgroundImage = Nothing
        Me.cms2Item8.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_25)
        ' cms2Item9
        Me.cms2Item9.Name = My.Settings.CmsTxt_9
        ' cms2Item9 takes its Name from the same setting as cms2Item3 and cms2Item19, so these
        ' three items share one Name. A lookup by key in the strip's item collection returns the
        ' first match in display order, which is cms2Item3.
        Me.cms2Item9.AccessibleDescription = Nothing
        Me.cms2Item9.AccessibleName = Nothing
        Me.cms2Item9.BackgroundImage = Nothing
        Me.cms2Item9.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_26)
        ' cms2Item10
        Me.cms2Item10.Name = CrStr(1062258459)
        Me.cms2Item10.AccessibleDescription = Nothing
        Me.cms2Item10.AccessibleName = Nothing
        Me.cms2Item10.BackgroundImage = Nothing
        Me.cms2Item10.ShortcutKeyDisplayString = Nothing
        Me.cms2Item10.Text = oDataRsx.GetDataRsx(CrStr(1709634154))
        ' cms2Item11
        Me.cms2Item11.Name = My.Settings.CmsTxt_11
        Me.cms2Item11.AccessibleDescription = Nothing
        Me.cms2Item11.AccessibleName = Nothing
        Me.cms2Item11.BackgroundImage = Nothing
        Me.cms2Item11.ShortcutKeyDisplayString = Nothing
        Me.cms2Item11.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_13)
        ' cms2Item111
        Me.cms2Item111.Name = My.Settings.CmsTxt_14
        Me.cms2Item111.AccessibleDescription = Nothing
        Me.cms2Item111.AccessibleName = Nothing
        Me.cms2Item111.BackgroundImage = Nothing
        Me.cms2Item111.ShortcutKeyDisplayString = Nothing
        Me.cms2Item111.Text = oDataRsx.GetDataRsx(CrStr(1062258460))
        ' cms2Item12
        Me.cms2Item12.Name = My.Settings.CmsTxt_16
        Me.cms2Item12.AccessibleDescription = Nothing
        Me.cms2Item12.AccessibleName = Nothing
        Me.cms2Item12.BackgroundImage = Nothing
        Me.cms2Item12.ShortcutKeyDisplayString = Nothing
        Me.cms2Item12.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_17)
        ' cms2Item13
        Me.cms2Item13.Name = CrStr(1709634319)
        Me.cms2Item13.AccessibleDescription = Nothing
        Me.cms2Item13.AccessibleName = Nothing
        Me.cms2Item13.BackgroundImage = Nothing
        Me.cms2Item13.ShortcutKeyDisplayString = Nothing
        Me.cms2Item13.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_19)
        ' cms2Item14
        Me.cms2Item14.Name = My.Settings.CmsTxt_2
        Me.cms2Item14.AccessibleDescription = Nothing
        Me.cms2Item14.AccessibleName = Nothing
        Me.cms2Item14.BackgroundImage = Nothing
        Me.cms2Item14.ShortcutKeyDisplayString = Nothing
        Me.cms2Item14.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_0)
        ' cms2Item15
        Me.cms2Item15.Name = CrStr(1062258461)
        Me.cms2Item15.AccessibleDescription = Nothing
        Me.cms2Item15.AccessibleName = Nothing
        Me.cms2Item15.BackgroundImage = Nothing
        Me.cms2Item15.ShortcutKeyDisplayString = Nothing
        Me.cms2Item15.Text = oDataRsx.GetDataRsx(CrStr(1709634153))
        ' cms2Item17
        Me.cms2Item17.Name = My.Settings.CmsTxt_6
        ' cms2Item17 shares its Name setting with cms2Item5; it also owns the submenu holding
        ' cms2Item171 and cms2Item172.
        Me.cms2Item17.AccessibleDescription = Nothing
        Me.cms2Item17.AccessibleName = Nothing
        Me.cms2Item17.BackgroundImage = Nothing
        Me.cms2Item17.ShortcutKeyDisplayString = Nothing
        Me.cms2Item17.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_7)
        ' cms2Item171
        Me.cms2Item171.Name = My.Settings.CmsTxt_8
        Me.cms2Item171.AccessibleDescription = Nothing
        Me.cms2Item171.AccessibleName = Nothing
        Me.cms2Item171.BackgroundImage = Nothing
        Me.cms2Item171.ShortcutKeyDisplayString = Nothing
        Me.cms2Item171.Text = oDataRsx.GetDataRsx(CrStr(1062258462))
        ' cms2Item172
        Me.cms2Item172.Name = My.Settings.CmsTxt_3
        Me.cms2Item172.AccessibleDescription = Nothing
        Me.cms2Item172.AccessibleName = Nothing
        Me.cms2Item172.BackgroundImage = Nothing
        Me.cms2Item172.ShortcutKeyDisplayString = Nothing
        Me.cms2Item172.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_21)
        ' cms2Item18
        Me.cms2Item18.Name = CrStr(1709634152)
        Me.cms2Item18.AccessibleDescription = Nothing
        Me.cms2Item18.AccessibleName = Nothing
        Me.cms2Item18.BackgroundImage = Nothing
        Me.cms2Item18.ShortcutKeyDisplayString = Nothing
        Me.cms2Item18.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_22)
        ' cms2Item19
        Me.cms2Item19.Name = My.Settings.CmsTxt_9
        Me.cms2Item19.AccessibleDescription = Nothing
        Me.cms2Item19.AccessibleName = Nothing
        Me.cms2Item19.BackgroundImage = Nothing
        Me.cms2Item19.ShortcutKeyDisplayString = Nothing
        Me.cms2Item19.Text = oDataRsx.GetDataRsx(My.Settings.CmsTxt_27)

        ' Returns the same strip that was stored in Me.cms2, so the caller and the form refer to
        ' one object.
        Return cms2

    End Function

#Region "LicenseValidator"
    ''' <summary>
    ''' Each strip is first passed to setCms, and its items are then narrowed by license checks.
    ''' Most license lines AND an item's current Enabled with a check, so a license can only switch
    ''' such an item off. Example: if cms1Item3 was left enabled and its check returns False, it
    ''' ends disabled; if it was left disabled, a True check leaves it disabled. The checks
    ''' therefore must follow setCms and the gapu block.
    ''' </summary>
    Private Sub updateAuto()

        ' Runs before the cms1 license lines so that those lines combine with whatever state
        ' setCms leaves on the items.
        MData.oCtrPrf.setCms(Me.Name, Me.cms1)

        ' cms1Item1 through cms1Item6 and cms1Item11 all use the same feature and option pair;
        ' only cms1Item7 is checked against a different pair.
        Me.cms1Item1.Enabled = cms1Item1.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0000, LicenseFeature.lvmd3d_Options.f02)
        Me.cms1Item11.Enabled = cms1Item11.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0000, LicenseFeature.lvmd3d_Options.f02)
        Me.cms1Item2.Enabled = cms1Item2.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0000, LicenseFeature.lvmd3d_Options.f02)
        Me.cms1Item3.Enabled = cms1Item3.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0000, LicenseFeature.lvmd3d_Options.f02)
        Me.cms1Item4.Enabled = cms1Item4.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0000, LicenseFeature.lvmd3d_Options.f02)
        Me.cms1Item5.Enabled = cms1Item5.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0000, LicenseFeature.lvmd3d_Options.f02)
        Me.cms1Item6.Enabled = cms1Item6.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0000, LicenseFeature.lvmd3d_Options.f02)
        Me.cms1Item7.Enabled = cms1Item7.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0003, LicenseFeature.lvmd3d_Options.f06)


        ' The cms2 strip gets the same treatment, but first passes through the gapu block, which
        ' overwrites Enabled on items 8, 9 and 17 regardless of what setCms set.
        MData.oCtrPrf.setCms(Me.Name, Me.cms2)

        ' Or, not OrElse, so both gapu calls always run. Example: if the first returns False and
        ' the second True, items 8, 9 and 17 are enabled, and the submenu entries then depend on
        ' their own gapu calls.
        If MData.oCtrPrf.gapu(CrStr(1709634318)) Or MData.oCtrPrf.gapu(My.Settings.CmsTxt_10) Then
            Me.cms2Item8.Enabled = True
            Me.cms2Item9.Enabled = True
            Me.cms2Item17.Enabled = True

            ' The two submenu entries are decided only inside this branch, each by its own gapu
            ' key, independent of each other.
            If MData.oCtrPrf.gapu(My.Settings.CmsTxt_4) Then
                Me.cms2Item171.Enabled = True
            Else
                Me.cms2Item171.Enabled = False
            End If

            If MData.oCtrPrf.gapu(My.Settings.Cms5Itm_2) Then
                Me.cms2Item172.Enabled = True
            Else
                Me.cms2Item172.Enabled = False
            End If
        Else
            ' In this branch cms2Item171 and cms2Item172 keep whatever state setCms gave them, but
            ' they sit under the now disabled cms2Item17.
            Me.cms2Item8.Enabled = False
            Me.cms2Item9.Enabled = False
            Me.cms2Item17.Enabled = False
        End If


        ' Each cms2 item is matched to its own feature and option pair. Changing a pair here
        ' changes only that item, except for cms2Item1 and cms2Item11, whose results are read
        ' again below.
        Me.cms2Item1.Enabled = cms2Item1.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0002, LicenseFeature.lvmd3d_Options.f02)
        Me.cms2Item2.Enabled = cms2Item2.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f05)
        Me.cms2Item3.Enabled = cms2Item3.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0003, LicenseFeature.lvmd3d_Options.f02)
        Me.cms2Item4.Enabled = cms2Item4.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0003, LicenseFeature.lvmd3d_Options.f00)
        Me.cms2Item5.Enabled = cms2Item5.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0003, LicenseFeature.lvmd3d_Options.f03)
        Me.cms2Item6.Enabled = cms2Item6.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0003, LicenseFeature.lvmd3d_Options.f01)
        Me.cms2Item7.Enabled = cms2Item7.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0002, LicenseFeature.lvmd3d_Options.f00)

        ' cms2Item8 stays usable if either of two options of the same feature is licensed;
        ' cms2Item9 uses the same pattern with a different first option. Both also need the
        ' Enabled value set by the gapu block.
        Me.cms2Item8.Enabled = cms2Item8.Enabled And (_lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f00) Or _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f02))
        Me.cms2Item9.Enabled = cms2Item9.Enabled And (_lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f01) Or _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f02))

        Me.cms2Item10.Enabled = cms2Item10.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0000, LicenseFeature.lvmd3d_Options.f06)
        Me.cms2Item11.Enabled = cms2Item11.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f03)
        Me.cms2Item111.Enabled = cms2Item111.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f03)
        Me.cms2Item12.Enabled = cms2Item12.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0002, LicenseFeature.lvmd3d_Options.f03)
        ' Copies cms2Item1's already license-gated state, so cms2Item13 follows cms2Item1 and must
        ' stay after the cms2Item1 line; its own earlier state is discarded.
        Me.cms2Item13.Enabled = cms2Item1.Enabled
        ' Both depend on cms2Item11's final state plus their own check, ignoring their own earlier
        ' state. Example: if cms2Item11 was disabled, cms2Item14 ends disabled whatever its
        ' license check returns.
        Me.cms2Item14.Enabled = cms2Item11.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f07)
        ' cms2Item15 is hidden rather than greyed out, so when the condition is False the entry
        ' disappears from the menu.
        Me.cms2Item15.Visible = cms2Item11.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0003, LicenseFeature.lvmd3d_Options.f06)

        ' The submenu parent and both children share one condition, so a license lacking both
        ' options disables all three. The children also keep their gapu results from above.
        Me.cms2Item17.Enabled = cms2Item17.Enabled And (_lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f00) Or _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f02))
        Me.cms2Item171.Enabled = cms2Item171.Enabled And (_lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f00) Or _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f02))
        Me.cms2Item172.Enabled = cms2Item172.Enabled And (_lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f00) Or _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0001, LicenseFeature.lvmd3d_Options.f02))
        ' The last two items follow the usual pattern; cms2Item19 uses the same pair as cms2Item3.
        Me.cms2Item18.Enabled = cms2Item18.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0000, LicenseFeature.lvmd3d_Options.f05)
        Me.cms2Item19.Enabled = cms2Item19.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(LicenseFeature.lvmd3d_Features.f0003, LicenseFeature.lvmd3d_Options.f02)

    End Sub


#End Region

End Class
