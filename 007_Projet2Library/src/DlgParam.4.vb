' Handles the skin and theme choices of a settings dialog. Two picker handlers let the user choose
' an image, show it on a target control, copy an image file into a target directory under a name
' built from a template, and record that name through vDatasettings keyed by userDoc. Mouse
' handlers on the title-skin option move colors between the title-skin control, the theme control
' and the settings source, and a click blends the two colors into a vertical gradient bitmap. A
' mouse press builds a temporary checkerboard PictureBox that the matching mouse-up hides and
' releases, so the two run as a pair. iinversColor derives a contrasting color, with alpha lowered
' by up to 100, from its input.
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Public Class DlgParam
    Inherits Form

#Region "Declarations"
    ''' <summary>
    ''' Set to 1 by a click, and to 2 or 3 when the mouse enters the title-skin or theme option.
    ''' </summary>
    Dim xStyle As Integer
    Dim userDoc As String
    ''' <summary>
    ''' Receives every persisted choice; each setDataSettings call passes userDoc first, then a
    ''' value read from a member, a setting key and the value.
    ''' </summary>
    Dim vDatasettings As DataSettings
    Dim fCollection As System.Windows.Forms.FormCollection
    Dim xTargetDir As String
    ''' <summary>
    ''' Template whose token is replaced by a generated name to form the copied file's name.
    ''' </summary>
    Dim xFileTemplate As String
    Dim xPathImg As String
    Dim vImgDir As String
    Dim vType As String
    ''' <summary>
    ''' Exists only between ckVsk_MouseDown, which creates it, and ckVsk_MouseUp, which releases it
    ''' and sets it back to Nothing.
    ''' </summary>
    Dim PictureView As PictureBox
#End Region

#Region "Forms Skin"

    ''' <summary>
    ''' Lets the user pick a title-skin image, then shows, copies and saves it.
    ''' </summary>
    Private Sub cmdTitleSkin_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim fpick As FPickImage
        Dim xpath, xappData, xFilename, xDest As String
        fpick = New FPickImage(fCollection)
        xpath = vImgDir

        ' The source path is built from xPathImg and vImgDir before the picker opens, and this
        ' same path is the one copied further down.
        xappData = DataDocType.JoinText(xPathImg, DataSearchMc.GetText(1518919741), xpath, 156, 250)

        ' The option decides whether the form is prepared and the picker hides the screen; a later
        ' check of the same option decides whether the login state is reapplied.
        If DataSettings.IsActive(PickOption(), 100, 26) Then
            SqlTool.PrepareForm(Me, 6, 3)
            fpick.HideScreen = True
        Else
            fpick.HideScreen = False
        End If

        fpick.FileImage = xpath
        fpick.PathImage = xappData
        DataDocFileMc.Refresh(719, 738)
        DataSearch.ShowPicker(fpick, 242, 206)
        DataDocFileMc.Refresh(885, 856)

        If DataSettings.IsActive(PickOption(), 1008, 910) Then
            DataLogin.ApplyLogin(Me, 114, 119)
        End If

        ' FileImage and vBitmap are read before Release, because the picker is released and
        ' dropped right after.
        DataDocImg.SetImage(ImageTarget(), fpick.FileImage, 351, 301)
        DocFile.CallMember(cc, Nothing, DataSearchMc.GetText(1518920317), New Object() {fpick.vBitmap}, Nothing, Nothing, 457, 509)
        DataDocFile.Release(fpick, 803, 849)
        fpick = Nothing

        ' Replace with start 1 and count -1 swaps every occurrence of the token, compared
        ' case-sensitively; a template without the token is used unchanged.
        xFilename = Replace(xFileTemplate, DataSearchMc.GetString(154108423), CStr(SerialFont.Combine(Global.Helpers.Ops.Join(userDoc, DataSearchMc.GetText(1518919720), 388, 463), DataMail.GetMember(cc, Nothing, DataSearchMc.GetValue(907187668), New Object() {}, Nothing, Nothing, Nothing, 296, 375), 650, 645)), 1, -1, CompareMethod.Binary)

        xDest = xTargetDir & DataSearchMc.GetString(154108316) & xFilename
        ' Overwrite is True, so a file of the same name already in xTargetDir is replaced instead
        ' of raising an IOException.
        File.Copy(xappData, xDest, True)

        ' Only the generated file name is stored, not the full destination path.
        vDatasettings.setDataSettings(userDoc, CStr(CallByName(cc, DataSearchMc.GetValue(907187668), CallType.Get)), DataSearchMc.GetValue(907187669), xFilename)
    End Sub

    ''' <summary>
    ''' Same pick, copy and save sequence as cmdTitleSkin_Click, run through wrapper helpers and
    ''' without the refresh calls around the picker, followed by a reset of both swatch colors.
    ''' </summary>
    Private Sub cmdTitleSkin_Click2(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim fpick As FPickImage
        Dim xpath, xappData, xFilename, xDest As String
        fpick = New FPickImage(fCollection)
        xpath = vImgDir

        xappData = DataDocType.JoinText(xPathImg, DataSearchMc.GetString(154108316), xpath, 74, 44)

        If DataSettings.IsActive(PickOption2(), 806, 856) Then
            SqlTool.PrepareForm(Me, 150, 147)
            fpick.HideScreen = True
        Else
            fpick.HideScreen = False
        End If

        fpick.FileImage = xpath
        fpick.PathImage = xappData
        DataSearch.ShowPicker(fpick, 583, 635)

        If DataSettings.IsActive(PickOption2(), 937, 983) Then
            DataLogin.ApplyLogin(Me, 889, 892)
        End If

        DataDocImg.SetImage(ImageTarget(), fpick.FileImage, 902, 1012)
        DocFile.CallMember(cc, Nothing, DataSearchMc.GetText(1518919742), New Object() {fpick.vBitmap}, Nothing, Nothing, 990, 1002)
        DataDocFile.Release(fpick, 264, 378)
        fpick = Nothing

        xFilename = DataEntitySub.ReplaceText(xFileTemplate, DataSearchMc.GetString(154108423), Global.Helpers.TextConvert.ToText(SerialFont.Combine(Global.Helpers.Ops.Join(userDoc, DataSearchMc.GetText(1518919720), 840, 771), DataMail.GetMember(cc, Nothing, DataSearchMc.GetValue(907187668), New Object() {}, Nothing, Nothing, Nothing, 262, 345), 681, 678), 766, 754), 1, -1, CompareMethod.Binary, 447, 471)

        xDest = DataDocType.JoinText(xTargetDir, DataSearchMc.GetString(154108316), xFilename, 59, 93)
        DataEntitySub.CopyFile(xappData, xDest, True, 6, 78)

        vDatasettings.setDataSettings(userDoc, CStr(CallByName(cc, DataSearchMc.GetValue(907187668), CallType.Get)), DataSearchMc.GetValue(907188160), xFilename)

        ' Both swatches become transparent and Transparent is saved under a second key, alongside
        ' the file name saved just above.
        TitleSkinCtrl().BackColor = Color.Transparent
        ThemeCtrl().BackColor = Color.Transparent
        vDatasettings.setDataSettings(userDoc, CStr(CallByName(cc, DataSearchMc.GetValue(907187668), CallType.Get)), DataSearchMc.GetValue(907188171), Color.Transparent)
    End Sub

    ''' <summary>
    ''' Hover preview: xStyle marks the entered option and the control takes the settings source's
    ''' back color.
    ''' </summary>
    Private Sub ckVsk_MouseEnter(ByVal Sender As Object, ByVal e As System.EventArgs)
        xStyle = 2
        TitleSkinCtrl().BackColor = DataSettings.GetBackColor(SettingsSource(), 443, 436)
    End Sub

    Private Sub rdbVrGv_MouseEnter(ByVal Sender As Object, ByVal e As System.EventArgs)
        xStyle = 3
        ThemeCtrl().BackColor = DataSettings.GetBackColor(SettingsSource(), 236, 227)
    End Sub

    ''' <summary>
    ''' Or evaluates both comparisons; if either swatch matches its reference color, the title color
    ''' moves to the settings source, both swatches get new colors and a member is set to Nothing.
    ''' Transparent is saved in every case.
    ''' </summary>
    Private Sub ckVsk_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        xStyle = 1
        If SerialColor.SameColor(DataSettings.GetBackColor(TitleSkinCtrl(), 946, 957), DataEntityType.GetColor(258, 378), 716, 683) Or SerialColor.SameColor(DataSettings.GetBackColor(ThemeCtrl(), 444, 435), DataEntityType.GetColor(793, 865), 533, 626) Then
            McImporter.SetBackColor(SettingsSource(), DataSettings.GetBackColor(TitleSkinCtrl(), 597, 602), 213, 245)
            McImporter.SetBackColor(TitleSkinCtrl(), DataEntityType.GetColor(199, 191), 953, 921)
            McImporter.SetBackColor(ThemeCtrl(), DataEntityType.GetColor(391, 511), 664, 696)
            CallByName(cc, DataSearchMc.GetValue(907187653), CallType.Set, New Object() {Nothing})
        End If
        vDatasettings.setDataSettings(userDoc, CStr(CallByName(cc, DataSearchMc.GetText(1518920202), CallType.Get)), DataSearchMc.GetText(1518919718), Color.Transparent)
    End Sub

    ''' <summary>
    ''' Runs only when both swatches match their reference colors; otherwise nothing is drawn or
    ''' saved.
    ''' </summary>
    Private Sub cmbVrGv_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim rect As Rectangle
        Dim b As Bitmap
        Dim br As LinearGradientBrush
        Dim g As Graphics

        If SerialColor.SameColor(DataSettings.GetBackColor(TitleSkinCtrl(), 55, 56), DataEntityType.GetColor(894, 774), 93, 58) And SerialColor.SameColor(DataSettings.GetBackColor(ThemeCtrl(), 487, 488), DataEntityType.GetColor(935, 991), 158, 249) Then
            ' Width and height come from two members of one nested object, and the bitmap below is
            ' created at that size.
            rect = New Rectangle(0, 0, McImporter.ToNumber(DataMail.GetMember(DataMail.GetMember(cc, Nothing, DataSearchMc.GetText(1518920318), New Object() {}, Nothing, Nothing, Nothing, 102, 57), Nothing, DataSearchMc.GetValue(907187658), New Object() {}, Nothing, Nothing, Nothing, 512, 607), 327, 305), McImporter.ToNumber(DataMail.GetMember(DataMail.GetMember(cc, Nothing, DataSearchMc.GetText(1518920318), New Object() {}, Nothing, Nothing, Nothing, 10, 85), Nothing, DataSearchMc.GetValue(907187659), New Object() {}, Nothing, Nothing, Nothing, 2, 93), 190, 200))
            g = CType(DataMail.GetMember(cc, Nothing, DataSearchMc.GetValue(907187656), New Object() {}, Nothing, Nothing, Nothing, 859, 772), Graphics)
            g.Dispose()
            b = New Bitmap(DataDocFile.RectWidth(rect, 189, 139), My.MyApplication.RectHeight(rect, 456, 399))
            g = DataEntity.GetGraphics(b, 584, 638)
            ' Vertical mode runs the gradient top to bottom, from the title swatch color to the
            ' theme swatch color.
            br = New LinearGradientBrush(rect, DataSettings.GetBackColor(TitleSkinCtrl(), 118, 121), DataSettings.GetBackColor(ThemeCtrl(), 561, 574), LinearGradientMode.Vertical)
            DataDocFileMc.FillArea(g, br, rect, 567, 566)
            g.Dispose()
            ' The bitmap is handed over and not disposed here, since it stays in use as the image;
            ' the Stretch layout then scales it to the area.
            DocFile.CallMember(cc, Nothing, DataSearchMc.GetText(1518920319), New Object() {b}, Nothing, Nothing, 465, 485)
            DocFile.CallMember(cc, Nothing, DataSearchMc.GetString(154107990), New Object() {ImageLayout.Stretch}, Nothing, Nothing, 38, 18)

            vDatasettings.setDataSettings(userDoc, Global.Helpers.TextConvert.ToText(DataMail.GetMember(cc, Nothing, DataSearchMc.GetString(154108534), New Object() {}, Nothing, Nothing, Nothing, 957, 994), 654, 642), DataSearchMc.GetString(154108530), DataSettings.GetBackColor(TitleSkinCtrl(), 13, 2))
            vDatasettings.setDataSettings(userDoc, CStr(CallByName(cc, DataSearchMc.GetValue(907187668), CallType.Get)), DataSearchMc.GetValue(907187657), ThemeCtrl().BackColor)

            ' vType picks which key and value are saved alongside the two colors.
            If vType = DataSearchMc.GetValue(907187662) Then
                vDatasettings.setDataSettings(userDoc, CStr(CallByName(cc, DataSearchMc.GetValue(907187668), CallType.Get)), DataSearchMc.GetValue(907187669), DataSearchMc.GetString(154107982))
            Else
                vDatasettings.setDataSettings(userDoc, CStr(CallByName(cc, DataSearchMc.GetText(1518920202), CallType.Get)), DataSearchMc.GetText(1518919742), DataSearchMc.GetValue(907188181))
            End If

            rect = Nothing
            ' The brush exists only inside this branch, so it is disposed here as well.
            br.Dispose()
            br = Nothing
        End If
    End Sub

#End Region

#Region "InverseColor"
    ''' <summary>
    ''' Shifts all three parts by the same amount so the largest part lands at 254 minus itself,
    ''' then clamps. Example: parts 200, 150, 50 give over = -2*(200-127) = -146, so 54, 4, -96,
    ''' clamped to 54, 4, 0; black gets +254 on every part.
    ''' </summary>
    Public Function iinversColor(ByVal vColor As Color) As System.Drawing.Color
        Dim r As Integer
        Dim g As Integer
        Dim b As Integer
        Dim over As Integer
        Dim nMax As Integer
        Dim rInversColor As System.Drawing.Color
        Dim aUneColor As Byte

        ' Starting at 0, nMax ends as the largest of the three parts, and stays 0 for black.
        nMax = 0
        If nMax < My.MyApplication.ColorPart(vColor, 640, 723) Then
            nMax = My.MyApplication.ColorPart(vColor, 1009, 930)
        End If
        If nMax < DataDocClass2.ColorPart(vColor, 724, 758) Then
            nMax = DataDocClass2.ColorPart(vColor, 690, 656)
        End If
        If nMax < DataDocClass2.ColorPart(vColor, 972, 1007) Then
            nMax = DataDocClass2.ColorPart(vColor, 598, 629)
        End If

        over = -2 * (nMax - 127)
        r = My.MyApplication.ColorPart(vColor, 623, 572) + over
        g = DataDocClass2.ColorPart(vColor, 784, 818) + over
        b = DataDocClass2.ColorPart(vColor, 391, 420) + over

        ' Clamping keeps each part in 0..255, since Color.FromArgb throws ArgumentException
        ' outside that range.
        If r > 255 Then
            r = 255
        End If
        If g > 255 Then
            g = 255
        End If
        If b > 255 Then
            b = 255
        End If
        If r < 0 Then
            r = 0
        End If
        If g < 0 Then
            g = 0
        End If
        If b < 0 Then
            b = 0
        End If

        rInversColor = System.Drawing.Color.FromArgb(r, g, b)
        aUneColor = vColor.A
        ' Byte minus Integer is computed as Integer, so the result is held at 0 or more
        ' before CByte; alpha 255 gives 155.
        aUneColor = CByte(Math.Max(aUneColor - 100, 0))
        ' This FromArgb overload keeps the clamped RGB values and replaces only the alpha.
        rInversColor = System.Drawing.Color.FromArgb(aUneColor, rInversColor)
        Return rInversColor
    End Function
#End Region

    ''' <summary>
    ''' Builds a temporary preview box filled with a navy and light-blue checkerboard while the
    ''' button is held.
    ''' </summary>
    Private Sub ckVsk_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim br As Brush
        Dim x, y, cellW, cellH As Integer
        Dim rect As Rectangle
        Dim b As Bitmap
        Dim g As Graphics

        PictureView = New PictureBox
        Entity.SetVisible(PictureView, True, 588, 594)
        ErrLog.AttachTo(PictureView, CType(cc, Control), 278, 358)
        DataDbGen.SetSize(PictureView, CType(DataMail.GetMember(cc, Nothing, DataSearchMc.GetString(154108420), New Object() {}, Nothing, Nothing, Nothing, 535, 584), Size), 925, 971)

        rect = New Rectangle(0, 0, McImporter.ToNumber(DataMail.GetMember(DataMail.GetMember(cc, Nothing, DataSearchMc.GetText(1518920318), New Object() {}, Nothing, Nothing, Nothing, 928, 1023), Nothing, DataSearchMc.GetValue(907187658), New Object() {}, Nothing, Nothing, Nothing, 954, 997), 933, 979), McImporter.ToNumber(DataMail.GetMember(DataMail.GetMember(cc, Nothing, DataSearchMc.GetText(1518920318), New Object() {}, Nothing, Nothing, Nothing, 936, 1015), Nothing, DataSearchMc.GetValue(907187659), New Object() {}, Nothing, Nothing, Nothing, 255, 160), 526, 632))

        ' The Bitmap constructor throws for a zero width or height, so drawing is skipped unless
        ' both are positive; the box is still created and shown.
        If My.MyApplication.RectHeight(rect, 608, 551) > 0 And DataDocFile.RectWidth(rect, 603, 621) > 0 Then
            ' A Graphics from the box is taken and disposed at once; all drawing goes to the
            ' bitmap.
            g = DataPUDoc.GetGraphics(PictureView, 77, 30)
            g.Dispose()
            b = New Bitmap(DataDocFile.RectWidth(rect, 13, 59), My.MyApplication.RectHeight(rect, 94, 25))
            g = DataEntity.GetGraphics(b, 662, 672)

            cellW = McImporter.ToNumber(DataSearch.Compute(DataMail.GetMember(cc, Nothing, DataSearchMc.GetValue(907187658), New Object() {}, Nothing, Nothing, Nothing, 899, 988), 20, 46, 103), 651, 765)
            If cellW < 10 Then
                cellW = 10
            End If
            cellH = McImporter.ToNumber(DataSearch.Compute(DataMail.GetMember(cc, Nothing, DataSearchMc.GetText(1518920312), New Object() {}, Nothing, Nothing, Nothing, 512, 607), 20, 429, 484), 55, 65)
            If cellH < 10 Then
                cellH = 10
            End If

            cellW = 10
            cellH = 10
            br = ErrLog.GetBrush(554, 628)

            ' Each column starts with Navy for even x and LightBlue for odd x, and colors swap
            ' after every cell, so cell (0,0) is navy while (0,1) and (1,0) are light blue.
            For x = 0 To McImporter.ToNumber(SerialFont.Combine(DataSearch.Compute(DataMail.GetMember(cc, Nothing, DataSearchMc.GetText(1518920313), New Object() {}, Nothing, Nothing, Nothing, 281, 326), cellW, 144, 217), 1, 485, 500), 527, 633)
                If x Mod 2 = 0 Then
                    br = Brushes.Navy
                Else
                    br = Brushes.LightBlue
                End If

                ' CInt rounds half to even: a value of 95 gives 95/10-1 = 8.5, rounded to 8, so
                ' rows 0 to 8 are drawn; 100 gives rows 0 to 9.
                For y = 0 To CInt(CallByName(cc, DataSearchMc.GetValue(907187663), CallType.Get) / cellH - 1)
                    g.FillRectangle(br, x * cellW, y * cellW, cellW, cellH)
                    If br.Equals(Brushes.LightBlue) Then
                        br = Brushes.Navy
                    Else
                        br = Brushes.LightBlue
                    End If
                Next
            Next

            g.Dispose()
            ' Stretch scales the bitmap to the box size set above.
            PictureView.BackgroundImage = b
            PictureView.BackgroundImageLayout = ImageLayout.Stretch
        End If

        rect = Nothing
    End Sub

    ''' <summary>
    ''' Follows ckVsk_MouseDown, which creates PictureView; clearing the field lets the next press
    ''' build a new box.
    ''' </summary>
    Private Sub ckVsk_MouseUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Entity.SetVisible(PictureView, False, 626, 620)
        DataDocFile.Release(PictureView, 343, 293)
        PictureView = Nothing
    End Sub

End Class
