' Fills a settings dialog from a target object that is read entirely through late-bound CallByName
' property gets, with the property names supplied by DataSearchMc. The load handler first resolves
' the settings section and checks through m_oSettings that a settings type exists, closing the
' form if it does not. It then picks a set of capability flags from the target's type name, copies
' the target's current colors, font, text, border and images into m_ fields, and sets the dialog's
' controls to match. Tab pages for capabilities the target lacks are removed, so later code cannot
' assume those pages exist.
Imports System.Drawing.Text

Partial Public Class DlgParam
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in a fixed order: the section and type check comes first because every later settings
    ''' lookup uses m_sSection, and the capability flags are set before the m_ fields, controls and
    ''' tab pages that depend on them.
    ''' </summary>
    Private Sub DlgParam_Load(sender As Object, e As EventArgs)
        Dim cColor As Color
        Dim iIndex As Integer, iSelected As Integer
        Dim oFamilies As FontFamily()
        Dim oFamily As FontFamily
        Dim iSizes As Integer()
        Dim iLevel As Integer
        Dim oFontCollection As InstalledFontCollection
        Dim oSelFamily As FontFamily

        ' When the property named by GetString1(154108537) reads as Nothing, the section name is
        ' taken from another target property; otherwise m_sSection keeps whatever value it already
        ' holds.
        If IsNothing(CallByName(m_oTarget, DataSearchMc.GetString1(154108537), CallType.Get)) Then
            m_sSection = CStr(CallByName(m_oTarget, DataSearchMc.GetString1(154108534), CallType.Get))
        End If
        ' A Nothing settings type for this section and key means there is no entry to edit, so the
        ' dialog closes at once and none of the controls below are filled.
        If IsNothing(m_oSettings.getSettingsType(m_sSection, CStr(CallByName(m_oTarget, DataSearchMc.GetString1(154108534), CallType.Get)), DataSearchMc.GetString1(154108014))) Then
            Close()
            Return
        End If

        ' Checking the base type first lets a class derived from the type named by
        ' GetString2(1518920192) be treated as that base type; any other target is matched by its
        ' own type name.
        If m_oTarget.GetType().BaseType.Name = DataSearchMc.GetString2(1518920192) Then
            m_sTypeName = m_oTarget.GetType().BaseType.Name
        Else
            m_sTypeName = m_oTarget.GetType().Name
        End If

        ' Each case sets all six capability flags together. A type name matching no case leaves
        ' the flags at their previous values, which for Boolean fields not yet assigned is False,
        ' so such a target loses every optional tab removed below.
        Select Case m_sTypeName
            Case DataSearchMc.GetString2(1518920192)
                m_bHasType = False
                m_bHasBorder = False
                m_bHasText = True
                m_bHasImage = False
                m_bHasBackImage = True
                m_bHasExtra = False
            Case DataSearchMc.GetString2(1518920193)
                m_bHasType = True
                m_bHasBorder = True
                m_bHasText = True
                m_bHasImage = False
                m_bHasBackImage = False
                m_bHasExtra = False
            Case DataSearchMc.GetString2(1518920194)
                m_bHasType = True
                m_bHasBorder = True
                m_bHasText = True
                m_bHasImage = False
                m_bHasBackImage = False
                m_bHasExtra = True
            Case DataSearchMc.GetString2(1518920195)
                m_bHasType = True
                m_bHasBorder = False
                m_bHasText = True
                m_bHasImage = False
                m_bHasBackImage = False
                m_bHasExtra = True
            Case DataSearchMc.GetString2(1518920204)
                m_bHasType = False
                m_bHasBorder = True
                m_bHasText = False
                m_bHasImage = True
                m_bHasBackImage = False
                m_bHasExtra = True
            Case DataSearchMc.GetString2(1518920205)
                m_bHasType = False
                m_bHasBorder = False
                m_bHasText = False
                m_bHasImage = False
                m_bHasBackImage = True
                m_bHasExtra = False
            Case DataSearchMc.GetString2(1518920206)
                m_bHasType = False
                m_bHasBorder = False
                m_bHasText = False
                m_bHasImage = False
                m_bHasBackImage = False
                m_bHasExtra = True
        End Select

        ' Colors and font are read for every target; the remaining values are read only when the
        ' matching flag says the target has that feature, so properties a type lacks are never
        ' requested.
        m_Color1 = CType(CallByName(m_oTarget, DataSearchMc.GetString1(154108014), CallType.Get), Color)
        m_Color2 = CType(CallByName(m_oTarget, DataSearchMc.GetString2(1518919717), CallType.Get), Color)
        m_Font = CType(CallByName(m_oTarget, DataSearchMc.GetString3(907187665), CallType.Get), Font)
        If m_bHasType Then
            m_Value = CallByName(m_oTarget, DataSearchMc.GetString3(907187670), CallType.Get)
        End If
        If m_bHasBorder Then
            m_BorderStyle = CType(CallByName(m_oTarget, DataSearchMc.GetString3(907187671), CallType.Get), BorderStyle)
        End If
        If m_bHasText Then
            m_Text = CStr(CallByName(m_oTarget, DataSearchMc.GetString3(907188168), CallType.Get))
        End If
        If m_bHasImage Then
            ' The image file name comes from the settings store, keyed by section and the target
            ' property from GetString3(907187668), while the Image itself and its size mode are
            ' read straight from the target.
            m_ImageFile = m_oSettings.GetImageFile(m_sSection, CStr(CallByName(m_oTarget, DataSearchMc.GetString3(907187668), CallType.Get)), DataSearchMc.GetString3(907187669))
            m_Image = CType(CallByName(m_oTarget, DataSearchMc.GetString1(154108535), CallType.Get), Image)
            m_SizeMode = CType(CallByName(m_oTarget, DataSearchMc.GetString3(907187674), CallType.Get), PictureBoxSizeMode)
        End If
        If m_bHasBackImage Then
            m_BackImageFile = m_oSettings.GetImageFile(m_sSection, CStr(CallByName(m_oTarget, DataSearchMc.GetString3(907187668), CallType.Get)), DataSearchMc.GetString3(907188160))
            m_BackImage = CType(CallByName(m_oTarget, DataSearchMc.GetString1(154108532), CallType.Get), Image)
            m_BackImageLayout = CType(CallByName(m_oTarget, DataSearchMc.GetString3(907188161), CallType.Get), ImageLayout)
        End If

        ' Each color track bar is set from a nested property read on the target; assigning a
        ' TrackBar Value outside its Minimum to Maximum range raises ArgumentOutOfRangeException.
        trkColor1.Value = CInt(CallByName(CallByName(m_oTarget, DataSearchMc.GetString3(907187675), CallType.Get), DataSearchMc.GetString1(154108533), CallType.Get))
        trkColor2.Value = CInt(CallByName(CallByName(m_oTarget, DataSearchMc.GetString1(154108530), CallType.Get), DataSearchMc.GetString2(1518920207), CallType.Get))
        trkColor3.Value = CInt(CallByName(CallByName(m_oTarget, DataSearchMc.GetString2(1518920200), CallType.Get), DataSearchMc.GetString3(907187672), CallType.Get))
        trkColor4.Value = trkColor4.Maximum
        ' Both options get fixed starting values and both option boxes start checked, so
        ' chkOption3 starts enabled because its Enabled state follows chkOption1.
        m_Option1 = 2
        m_Option2 = 1
        chkOption1.Checked = True
        chkOption2.Checked = True
        chkOption3.Enabled = chkOption1.Checked
        txtValue.Text = CStr(CallByName(m_oTarget, DataSearchMc.GetString2(1518920201), CallType.Get))
        Me.majDisplay(CType(CallByName(m_oTarget, DataSearchMc.GetString1(154108530), CallType.Get), Color))

        ' A Transparent color in the settings acts as no color and clears both the label and the
        ' panel; any other value shows the target's color on the label and the stored color on the
        ' panel.
        cColor = CType(m_oSettings.getSettingsVal(m_sSection, CStr(CallByName(m_oTarget, DataSearchMc.GetString3(907187668), CallType.Get)), DataSearchMc.GetString3(907188171)), Color)
        If cColor <> Color.Transparent Then
            lblColor.BackColor = CType(CallByName(m_oTarget, DataSearchMc.GetString2(1518920200), CallType.Get), Color)
            pnlColor.BackColor = cColor
        Else
            lblColor.BackColor = Color.Transparent
            pnlColor.BackColor = Color.Transparent
        End If
        ' Targets without a background image still get m_BackImageFile, looked up under a
        ' different property and key.
        If Not m_bHasBackImage Then
            m_BackImageFile = m_oSettings.GetImageFile(m_sSection, CStr(CallByName(m_oTarget, DataSearchMc.GetString2(1518920202), CallType.Get)), DataSearchMc.GetString2(1518919742))
        End If
        pnlOption1.Enabled = True
        pnlOption2.Enabled = True

        'Font style
        If CBool(CallByName(CallByName(m_oTarget, DataSearchMc.GetString1(154107985), CallType.Get), DataSearchMc.GetString2(1518920203), CallType.Get)) Then
            ' These style boxes are only ever set to Checked here, never cleared, so a false flag
            ' leaves a box in whatever state the designer gave it.
            chkFontStyle1.CheckState = CheckState.Checked
        End If
        If CBool(CallByName(CallByName(m_oTarget, DataSearchMc.GetString2(1518919716), CallType.Get), DataSearchMc.GetString3(907187673), CallType.Get)) Then
            chkFontStyle2.CheckState = CheckState.Checked
        End If
        If CBool(CallByName(CallByName(m_oTarget, DataSearchMc.GetString3(907187665), CallType.Get), DataSearchMc.GetString1(154108531), CallType.Get)) Then
            chkFontStyle3.CheckState = CheckState.Checked
        End If
        ' chkFontStyle4 is checked only when all three nested values read false.
        If CBool(Not CallByName(CallByName(m_oTarget, DataSearchMc.GetString1(154107985), CallType.Get), DataSearchMc.GetString2(1518920203), CallType.Get) And Not CallByName(CallByName(m_oTarget, DataSearchMc.GetString1(154107985), CallType.Get), DataSearchMc.GetString2(1518920308), CallType.Get) And Not CallByName(CallByName(m_oTarget, DataSearchMc.GetString2(1518919716), CallType.Get), DataSearchMc.GetString3(907187678), CallType.Get)) Then
            chkFontStyle4.CheckState = CheckState.Checked
        End If

        'Installed fonts
        oFontCollection = New InstalledFontCollection()
        ' Family names are added in enumeration order, so the combo index equals iIndex at the
        ' time of the add. iSelected stays -1, leaving nothing selected, when no installed family
        ' name equals the target's font family name; if several matched, the last one would win.
        oFamilies = oFontCollection.Families
        iIndex = 0
        iSelected = -1
        cboFontFamily.Items.Clear()
        For Each oFamily In oFamilies
            cboFontFamily.Items.Add(oFamily.Name)
            If CallByName(CallByName(m_oTarget, DataSearchMc.GetString1(154107985), CallType.Get), DataSearchMc.GetString2(1518919697), CallType.Get) = oFamily.Name Then
                iSelected = iIndex
                oSelFamily = oFamily
            End If
            iIndex += 1
        Next
        cboFontFamily.SelectedIndex = iSelected

        'Font sizes
        iSizes = New Integer() {8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 22, 24, 26, 28, 32, 36, 40, 44, 48, 52, 56}
        ' The size list is fixed: a target size of 24 selects index 14, while a size not in the
        ' list, such as 23, leaves iSelected at -1 and the combo blank.
        iSelected = -1
        iIndex = 0
        For Each iSize As Integer In iSizes
            cboFontSize.Items.Add(iSize)
            If CInt(CallByName(CallByName(m_oTarget, DataSearchMc.GetString3(907187679), CallType.Get), DataSearchMc.GetString1(154108528), CallType.Get)) = iSize Then
                iSelected = iIndex
            End If
            iIndex += 1
        Next
        cboFontSize.SelectedIndex = iSelected

        ' iSelected and iIndex are reset because the type combo reuses them. The enum type comes
        ' from the settings store, its names fill cboType, and the value at the same position in
        ' Enum.GetValues is compared with the target's current value; GetNames and GetValues list
        ' members in the same order, which keeps that index pairing valid.
        iSelected = -1
        iIndex = 0
        If m_bHasType Then
            For Each sName As String In [Enum].GetNames(m_oSettings.getSettingsType(m_sSection, CStr(CallByName(m_oTarget, DataSearchMc.GetString1(154108534), CallType.Get)), DataSearchMc.GetString1(154108529)))
                cboType.Items.Add(sName)
                If CallByName(m_oTarget, DataSearchMc.GetString3(907187670), CallType.Get) = [Enum].GetValues(m_oSettings.getSettingsType(m_sSection, CStr(CallByName(m_oTarget, DataSearchMc.GetString1(154108534), CallType.Get)), DataSearchMc.GetString1(154108529)))(iIndex) Then
                    iSelected = iIndex
                End If
                iIndex += 1
            Next
            cboType.SelectedIndex = iSelected
        Else
            ' Targets without a type only hide the label and combo; the controls stay on the form.
            lblType.Visible = False
            cboType.Visible = False
        End If

        'Border
        If m_bHasBorder Then
            ' Only the box matching the target's current BorderStyle is checked; the others keep
            ' their existing state.
            If CallByName(m_oTarget, DataSearchMc.GetString2(1518920309), CallType.Get) = BorderStyle.FixedSingle Then
                chkBorderFixedSingle.CheckState = CheckState.Checked
            ElseIf CallByName(m_oTarget, DataSearchMc.GetString2(1518920309), CallType.Get) = BorderStyle.Fixed3D Then
                chkBorderFixed3D.CheckState = CheckState.Checked
            ElseIf CallByName(m_oTarget, DataSearchMc.GetString2(1518920309), CallType.Get) = BorderStyle.None Then
                chkBorderNone.CheckState = CheckState.Checked
            End If
        Else
            ' The border page is removed from tabParam by its key, so it no longer exists in
            ' TabPages for the rest of the dialog's life.
            tabParam.TabPages.Remove(tabParam.TabPages(DataSearchMc.GetString2(1518920310)))
        End If

        If Not m_bHasText Then
            tabParam.TabPages.Remove(tabParam.TabPages(DataSearchMc.GetString3(907187676)))
        End If

        'Image
        If m_bHasImage Then
            ' A size mode other than the four listed, such as AutoSize, checks no radio button.
            Select Case CallByName(m_oTarget, DataSearchMc.GetString3(907187677), CallType.Get)
                Case PictureBoxSizeMode.Normal
                    rdoSizeNormal.Checked = True
                Case PictureBoxSizeMode.StretchImage
                    rdoSizeStretch.Checked = True
                Case PictureBoxSizeMode.CenterImage
                    rdoSizeCenter.Checked = True
                Case PictureBoxSizeMode.Zoom
                    rdoSizeZoom.Checked = True
            End Select
        Else
            tabParam.TabPages.Remove(tabParam.TabPages(DataSearchMc.GetString2(1518920311)))
        End If

        'Background image
        If m_bHasBackImage Then
            ' lblBackImage is hidden whenever the background image page is kept.
            lblBackImage.Visible = False
            Select Case CallByName(m_oTarget, DataSearchMc.GetString2(1518920304), CallType.Get)
                Case ImageLayout.Center
                    rdoLayoutCenter.Checked = True
                Case ImageLayout.None
                    rdoLayoutNone.Checked = True
                Case ImageLayout.Stretch
                    rdoLayoutStretch.Checked = True
                Case ImageLayout.Tile
                    rdoLayoutTile.Checked = True
                Case ImageLayout.Zoom
                    rdoLayoutZoom.Checked = True
            End Select
            ' The level is read from a fixed section rather than m_sSection and capped at 100
            ' before it reaches the track bar, so a stored 150 is shown and labelled as 100.
            iLevel = CInt(m_oSettings.getSettingsVal(DataSearchMc.GetString1(154108430), DataSearchMc.GetString2(1518919742), DataSearchMc.GetString3(907188169)))
            If iLevel > 100 Then
                iLevel = 100
            End If
            trkLevel.Value = iLevel
            ' The label shows the same capped number followed by a suffix string from
            ' DataSearchMc.
            lblLevel.Text = CStr(iLevel) & DataSearchMc.GetString1(154108431)
        Else
            tabParam.TabPages.Remove(tabParam.TabPages(DataSearchMc.GetString1(154108518)))
        End If

        ' pnlExtra visibility is set in both branches, so it follows m_bHasExtra regardless of its
        ' designer default.
        If m_bHasExtra Then
            pnlExtra.Visible = True
        Else
            pnlExtra.Visible = False
        End If
    End Sub
End Class
