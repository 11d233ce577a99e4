' Builds the right-click menu for the search-result form. It creates the cms2 strip and its items,
' orders them into groups split by four separators with one two-item submenu, labels them through
' oDataRsx.GetDataRsx, and hands the strip to MData.oCtrPrf.setCms. It then works out which items
' are enabled in two passes: a gapu check sets cms2Item10 and cms2Item101 outright, and license
' checks on _lvmd3d.QlmLicense are ANDed into the existing Enabled values, so they can switch
' items off but never back on. The finished strip is stored in the cms2 field and is also what the
' function returns.
Imports Projet2Library
Imports System.Windows.Forms

Partial Public Class frmDocSearchResult
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call builds a new strip and new item objects and replaces whatever the item fields held
    ''' before. It also resets cms2IndexColumn, so the returned menu carries nothing over from an
    ''' earlier build.
    ''' </summary>
    Private Function initCMS2(ByVal vSettings As Object) As ContextMenuStrip

        ' The separators are locals, so they are reachable only through the strip's Items. In
        ' display order they follow cms2Item6, cms2Item1, cms2Item5 and cms2Item12, which gives
        ' five groups: cms2Item2, cms2Item61, cms2Item6 first, then cms2Item1 alone, and cms2Item9
        ' with cms2Item91 last.
        Dim cmsSep1 As New System.Windows.Forms.ToolStripSeparator()
        Dim cmsSep2 As New System.Windows.Forms.ToolStripSeparator()
        Dim cmsSep3 As New System.Windows.Forms.ToolStripSeparator()
        Dim cmsSep4 As New System.Windows.Forms.ToolStripSeparator()

        'cms2
        Me.cms2 = New System.Windows.Forms.ContextMenuStrip()
        '
        'cms2Item1
        '
        Me.cms2Item1 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item2
        '
        Me.cms2Item2 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item3
        '
        Me.cms2Item3 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item4
        '
        Me.cms2Item4 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item5
        '
        Me.cms2Item5 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item6
        '
        Me.cms2Item6 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item61
        '
        Me.cms2Item61 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item7
        '
        Me.cms2Item7 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item8
        '
        Me.cms2Item8 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item81
        '
        Me.cms2Item81 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item9
        '
        Me.cms2Item9 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item91
        '
        Me.cms2Item91 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item10
        '
        Me.cms2Item10 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item101
        '
        Me.cms2Item101 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item11
        '
        Me.cms2Item11 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item12
        '
        Me.cms2Item12 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item17
        '
        Me.cms2Item17 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item171
        '
        Me.cms2Item171 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2Item172
        '
        Me.cms2Item172 = New System.Windows.Forms.ToolStripMenuItem()
        '
        'cms2
        '
        Me.cms2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms2Item2, Me.cms2Item61, Me.cms2Item6, cmsSep1, Me.cms2Item1, cmsSep2, Me.cms2Item4, Me.cms2Item11, Me.cms2Item7, Me.cms2Item5, cmsSep3, Me.cms2Item17, Me.cms2Item10, Me.cms2Item101, Me.cms2Item8, Me.cms2Item81, Me.cms2Item12, cmsSep4, Me.cms2Item9, Me.cms2Item91})

        '
        'cms2Item17
        '
        Me.cms2Item17.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms2Item171, Me.cms2Item172})

        ' Set to -1 on every rebuild, so any value left from an earlier menu is discarded.
        Me.cms2IndexColumn = -1

        '
        'cms2Item1
        '
        Me.cms2Item1.Name = My.MySettingsProperty.GetString1(1378149123)
        ' The item's accessibility properties and background image are cleared to Nothing. The
        ' items below repeat this, but ShortcutKeyDisplayString is cleared only on cms2Item1,
        ' cms2Item17, cms2Item171 and cms2Item172.
        Me.cms2Item1.AccessibleDescription = Nothing
        Me.cms2Item1.AccessibleName = Nothing
        Me.cms2Item1.BackgroundImage = Nothing
        Me.cms2Item1.ShortcutKeyDisplayString = Nothing
        ' Captions are resolved at run time by passing a looked-up key to oDataRsx.GetDataRsx, and
        ' Name values come from the same kind of lookup, so neither is fixed text in this method.
        Me.cms2Item1.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString2(303915490))
        '
        'cms2Item2
        '
        Me.cms2Item2.Name = CVol.GetString1(1709634321)
        Me.cms2Item2.AccessibleDescription = Nothing
        Me.cms2Item2.AccessibleName = Nothing
        Me.cms2Item2.BackgroundImage = Nothing
        Me.cms2Item2.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString4(512233580))
        '
        'cms2Item3
        '
        Me.cms2Item3.Name = My.MySettingsProperty.GetString3(63152621)
        Me.cms2Item3.AccessibleDescription = Nothing
        Me.cms2Item3.AccessibleName = Nothing
        Me.cms2Item3.BackgroundImage = Nothing
        Me.cms2Item3.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString1(1378149126))
        '
        'cms2Item4
        '
        Me.cms2Item4.Name = CVol.GetString2(1062258659)
        Me.cms2Item4.AccessibleDescription = Nothing
        Me.cms2Item4.AccessibleName = Nothing
        Me.cms2Item4.BackgroundImage = Nothing
        Me.cms2Item4.Text = Me.oDataRsx.GetDataRsx(CVol.GetString1(1709634155))
        '
        'cms2Item5
        '
        Me.cms2Item5.Name = My.MySettingsProperty.GetString2(303915468)
        Me.cms2Item5.AccessibleDescription = Nothing
        Me.cms2Item5.AccessibleName = Nothing
        Me.cms2Item5.BackgroundImage = Nothing
        Me.cms2Item5.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString3(63152579))
        '
        'cms2Item6
        '
        Me.cms2Item6.Name = My.MySettingsProperty.GetString4(512233583)
        Me.cms2Item6.AccessibleDescription = Nothing
        Me.cms2Item6.AccessibleName = Nothing
        Me.cms2Item6.BackgroundImage = Nothing
        Me.cms2Item6.Text = Me.oDataRsx.GetDataRsx(CVol.GetString2(1062258458))
        '
        'cms2Item61
        '
        Me.cms2Item61.Name = My.MySettingsProperty.GetString1(1378149352)
        Me.cms2Item61.AccessibleDescription = Nothing
        Me.cms2Item61.AccessibleName = Nothing
        Me.cms2Item61.BackgroundImage = Nothing
        Me.cms2Item61.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString2(303915471))
        '
        'cms2Item7
        '
        Me.cms2Item7.Name = CVol.GetString1(1709634107)
        Me.cms2Item7.AccessibleDescription = Nothing
        Me.cms2Item7.AccessibleName = Nothing
        Me.cms2Item7.BackgroundImage = Nothing
        Me.cms2Item7.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString4(512233486))
        '
        'cms2Item8
        '
        Me.cms2Item8.Name = My.MySettingsProperty.GetString3(63152620)
        Me.cms2Item8.AccessibleDescription = Nothing
        Me.cms2Item8.AccessibleName = Nothing
        Me.cms2Item8.BackgroundImage = Nothing
        Me.cms2Item8.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString1(1378149353))
        '
        'cms2Item81
        '
        Me.cms2Item81.Name = CVol.GetString2(1062258660)
        Me.cms2Item81.AccessibleDescription = Nothing
        Me.cms2Item81.AccessibleName = Nothing
        Me.cms2Item81.BackgroundImage = Nothing
        Me.cms2Item81.Text = Me.oDataRsx.GetDataRsx(CVol.GetString1(1709634106))
        '
        'cms2Item9
        '
        Me.cms2Item9.Name = My.MySettingsProperty.GetString2(303915470)
        Me.cms2Item9.AccessibleDescription = Nothing
        Me.cms2Item9.AccessibleName = Nothing
        Me.cms2Item9.BackgroundImage = Nothing
        Me.cms2Item9.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString3(63152611))
        '
        'cms2Item91
        '
        Me.cms2Item91.Name = My.MySettingsProperty.GetString4(512233521)
        Me.cms2Item91.AccessibleDescription = Nothing
        Me.cms2Item91.AccessibleName = Nothing
        Me.cms2Item91.BackgroundImage = Nothing
        Me.cms2Item91.Text = Me.oDataRsx.GetDataRsx(CVol.GetString2(1062258661))
        '
        'cms2Item10
        '
        Me.cms2Item10.Name = My.MySettingsProperty.GetString1(1378149123)
        Me.cms2Item10.AccessibleDescription = Nothing
        Me.cms2Item10.AccessibleName = Nothing
        Me.cms2Item10.BackgroundImage = Nothing
        Me.cms2Item10.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString2(303915473))
        '
        'cms2Item101
        '
        Me.cms2Item101.Name = CVol.GetString1(1709634321)
        Me.cms2Item101.AccessibleDescription = Nothing
        Me.cms2Item101.AccessibleName = Nothing
        Me.cms2Item101.BackgroundImage = Nothing
        Me.cms2Item101.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString4(512233520))
        '
        'cms2Item11
        '
        Me.cms2Item11.Name = My.MySettingsProperty.GetString3(63152610)
        Me.cms2Item11.AccessibleDescription = Nothing
        Me.cms2Item11.AccessibleName = Nothing
        Me.cms2Item11.BackgroundImage = Nothing
        Me.cms2Item11.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString1(1378149354))
        '
        'cms2Item12
        '
        Me.cms2Item12.Name = CVol.GetString2(1062258662)
        Me.cms2Item12.AccessibleDescription = Nothing
        Me.cms2Item12.AccessibleName = Nothing
        Me.cms2Item12.BackgroundImage = Nothing
        Me.cms2Item12.Text = Me.oDataRsx.GetDataRsx(CVol.GetString1(1709634105))
        '
        'cms2Item17
        '
        Me.cms2Item17.Name = My.MySettingsProperty.GetString2(303915493)
        Me.cms2Item17.AccessibleDescription = Nothing
        Me.cms2Item17.AccessibleName = Nothing
        Me.cms2Item17.BackgroundImage = Nothing
        Me.cms2Item17.ShortcutKeyDisplayString = Nothing
        Me.cms2Item17.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString3(63152576))
        '
        'cms2Item171
        '
        Me.cms2Item171.Name = My.MySettingsProperty.GetString4(512233488)
        Me.cms2Item171.AccessibleDescription = Nothing
        Me.cms2Item171.AccessibleName = Nothing
        Me.cms2Item171.BackgroundImage = Nothing
        Me.cms2Item171.ShortcutKeyDisplayString = Nothing
        Me.cms2Item171.Text = Me.oDataRsx.GetDataRsx(CVol.GetString2(1062258462))
        '
        'cms2Item172
        '
        Me.cms2Item172.Name = My.MySettingsProperty.GetString1(1378149123)
        Me.cms2Item172.AccessibleDescription = Nothing
        Me.cms2Item172.AccessibleName = Nothing
        Me.cms2Item172.BackgroundImage = Nothing
        Me.cms2Item172.ShortcutKeyDisplayString = Nothing
        Me.cms2Item172.Text = Me.oDataRsx.GetDataRsx(My.MySettingsProperty.GetString2(303915497))

        ' The strip is registered under the form's Name only after its items, captions and submenu
        ' are in place. This happens before any Enabled value below is computed.
        MData.oCtrPrf.setCms(Me.Name, Me.cms2)

        ' VB's Or evaluates both gapu calls. Unless at least one returns True, cms2Item10 and
        ' cms2Item101 start disabled. The later license lines only AND into Enabled, so a False
        ' set here stays False. For example, if both gapu calls return False, cms2Item10 stays off
        ' even when features (1, 1) and (1, 4) are both enabled.
        If (Not (MData.oCtrPrf.gapu(My.MySettingsProperty.GetString2(303915499)) Or MData.oCtrPrf.gapu(CVol.GetString1(1709634104)))) Then
            cms2Item10.Enabled = False
            cms2Item101.Enabled = False
        Else
            cms2Item10.Enabled = True
            cms2Item101.Enabled = True
        End If

        ' From here, each line ANDs the item's current Enabled with IsFeatureEnabledEx results, so
        ' a check can disable an item but cannot re-enable one. cms2Item1 and cms2Item2 share the
        ' (3, 4) check.
        Me.cms2Item1.Enabled = Me.cms2Item1.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 4)
        Me.cms2Item2.Enabled = Me.cms2Item2.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 4)

        Me.cms2Item4.Enabled = Me.cms2Item4.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 4)
        Me.cms2Item5.Enabled = Me.cms2Item5.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 32)

        ' cms2Item6 and cms2Item61 sit side by side in the menu but are gated separately, by (3,
        ' 1) and (3, 2).
        Me.cms2Item6.Enabled = Me.cms2Item6.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 1)
        Me.cms2Item61.Enabled = Me.cms2Item61.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 2)

        ' cms2Item8 and cms2Item81 are adjacent in the menu but use different checks, (1, 8) and
        ' (1, 16). The result for cms2Item8 also feeds cms2Item12 further down.
        Me.cms2Item7.Enabled = Me.cms2Item7.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 64)
        Me.cms2Item8.Enabled = Me.cms2Item8.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 8)

        Me.cms2Item81.Enabled = Me.cms2Item81.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 16)
        Me.cms2Item9.Enabled = Me.cms2Item9.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 8)

        Me.cms2Item91.Enabled = Me.cms2Item91.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 16)
        ' cms2Item10 passes when either (1, 1) or (1, 4) is enabled, on top of the gapu result set
        ' above. Both license calls run because Or does not short-circuit.
        Me.cms2Item10.Enabled = Me.cms2Item10.Enabled And (Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 1) Or Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4))

        ' cms2Item101 pairs (1, 2) with the same (1, 4) alternative that cms2Item10 uses, so
        ' enabling (1, 4) alone satisfies both.
        Me.cms2Item101.Enabled = Me.cms2Item101.Enabled And (Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 2) Or Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4))

        ' Both statements read results computed above, so they must stay after the cms2Item4 and
        ' cms2Item8 lines. cms2Item11 copies cms2Item4's final state and ignores its own previous
        ' value. cms2Item12 needs cms2Item8 enabled and feature (1, 128). If (1, 8) is off,
        ' cms2Item8 is off and cms2Item12 follows, even with (1, 128) on.
        Me.cms2Item11.Enabled = Me.cms2Item4.Enabled : Me.cms2Item12.Enabled = Me.cms2Item8.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 128)
        ' cms2Item17 and both of its submenu entries use the same (1, 1) or (1, 4) test as
        ' cms2Item10, without the gapu condition. The sub-entries are also reachable only while
        ' cms2Item17 itself is enabled.
        Me.cms2Item17.Enabled = Me.cms2Item17.Enabled And (Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 1) Or Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4))

        Me.cms2Item171.Enabled = Me.cms2Item171.Enabled And (Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 1) Or Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4))

        Me.cms2Item172.Enabled = Me.cms2Item172.Enabled And (Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 1) Or Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4))

        ' The returned object is the same instance held in Me.cms2. Its Enabled values reflect the
        ' gapu and license results read during this call.
        Return Me.cms2

    End Function

End Class
