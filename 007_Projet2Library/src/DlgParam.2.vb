' Runs a color-picking dialog that applies each chosen color at once, through late-bound
' CallByName calls on cc, and can roll those changes back on Cancel. A color can come from a click
' on the hexagonal gradient or the gray ramp, from the RGB scroll bars, or from the Black, White
' and Reset buttons. Every one of these paths ends in majDisplay, which refreshes the labels and
' swatch and then writes the color to the target that hs and ht select. ButtonBackColor_Click and
' ButtonForeColor_Click set hs and load the bars from current values, so majDisplay writes nothing
' until one of them has run.
Partial Public Class DlgParam
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' ButtonCancel_Click always writes hf through hj back; hi is written a second time when hv is
	''' set.
	''' </summary>
	Dim hf As Color
	Dim hg As Color
	Dim hi As String
	Dim hj As System.Drawing.Font
	Dim hk As Object
	Dim hl As System.Windows.Forms.BorderStyle
	Dim hm As Image
	Dim hn As String
	Dim ho As System.Windows.Forms.PictureBoxSizeMode
	Dim hp As Image
	Dim hq As String
	Dim hr As System.Windows.Forms.ImageLayout
	''' <summary>
	''' hs chooses the branch in majDisplay: 1 and 2 write to different targets, and any other value
	''' writes nothing before the final late-bound method call.
	''' </summary>
	Dim hs As Integer
	''' <summary>
	''' Only read when hs is 2: 1 sets a property on cc, 2 and 3 set BackColor on the two _Bis
	''' picture boxes, and other values change nothing.
	''' </summary>
	Dim ht As Integer
	''' <summary>
	''' hv through hz each guard one group of restores in ButtonCancel_Click, so unset flags leave
	''' those values as they are.
	''' </summary>
	Dim hv As Boolean
	Dim hw As Boolean
	Dim hx As Boolean
	Dim hy As Boolean
	Dim hz As Boolean
	''' <summary>
	''' Only when ij equals the string from GetTextC(907187650) does majDisplay also switch a flat
	''' style.
	''' </summary>
	Dim ij As String

	Private Sub DlgParam_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
		' The IsDisposed test keeps a repeated close from disposing PanelColors twice.
		If Not Me.PanelColors.IsDisposed Then
			Me.PanelColors.Visible = False
			Me.PanelColors.Dispose()
		End If
	End Sub

	Private Sub PictureBoxLeft_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim imcLocal As Bitmap
		Dim cc As Color

		' A fresh bitmap is made on each click and disposed at the end of the handler, whichever
		' branch runs.
		imcLocal = New Bitmap(Me.PictureBoxLeft.ClientRectangle.Width, Me.PictureBoxLeft.ClientRectangle.Height)

		If e.Button = MouseButtons.Left Then
			If (e.X >= 0) And (e.X < Me.PictureBoxLeft.Width) And (e.Y >= 0) And (e.Y < Me.PictureBoxLeft.Height) Then
				' DrawToBitmap renders the painted gradient, so GetPixel returns the color shown
				' under the pointer rather than a computed one.
				Me.PictureBoxLeft.DrawToBitmap(imcLocal, Me.PictureBoxLeft.ClientRectangle)
				cc = imcLocal.GetPixel(e.X, e.Y)
				' The channels are 0 to 255, so each bar must accept that range, since an
				' out-of-range Value throws; setting Value in code does not raise Scroll, so
				' majDisplay is called directly.
				Me.HScrollBarR.Value = cc.R
				Me.HScrollBarG.Value = cc.G
				Me.HScrollBarB.Value = cc.B
				Me.majDisplay(cc)
			End If
		End If

		imcLocal.Dispose()
		imcLocal = Nothing
	End Sub

	Private Sub PictureBoxRight_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
		Dim imcLocal As Bitmap
		Dim cc As Color

		imcLocal = New Bitmap(Me.PictureBoxRight.Width, Me.PictureBoxRight.Height)

		If e.Button = MouseButtons.Left Then
			' Clicks on the gray ramp give equal channels, e.g. a point halfway down gives about
			' (128,128,128).
			If (e.X > 0) And (e.Y > 0) And (e.X < Me.PictureBoxRight.Width) And (e.Y < Me.PictureBoxRight.Height) Then
				Me.PictureBoxRight.DrawToBitmap(imcLocal, Me.PictureBoxRight.ClientRectangle)
				cc = imcLocal.GetPixel(e.X, e.Y)
				Me.HScrollBarR.Value = cc.R
				Me.HScrollBarG.Value = cc.G
				Me.HScrollBarB.Value = cc.B
				Me.majDisplay(cc)
			End If
		End If

		imcLocal.Dispose()
		imcLocal = Nothing
	End Sub

	Private Sub HScrollBarLight_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
		' Refresh repaints the hexagon so its center gray follows the light bar.
		Me.PictureBoxLeft.Refresh()
	End Sub

	Private Sub ButtonBlack_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim cc As Color

		cc = Color.Black

		Me.HScrollBarR.Value = cc.R
		Me.HScrollBarG.Value = cc.G
		Me.HScrollBarB.Value = cc.B
		Me.majDisplay(cc)
	End Sub

	Private Sub ButtonWhite_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim cc As Color

		cc = Color.White

		Me.HScrollBarR.Value = cc.R
		Me.HScrollBarG.Value = cc.G
		Me.HScrollBarB.Value = cc.B
		Me.majDisplay(cc)
	End Sub

	Private Sub ButtonReset_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim cc As Color

		' Transparent leaves the bars and labels at their old numbers; with hs = 2 and a matching
		' ij it also selects FlatStyle.Popup.
		cc = Color.Transparent

		Me.majDisplay(cc)
	End Sub

	Private Sub HScrollBarRGB_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
		Dim cc As Color

		' Builds the color from the three bars, e.g. R=255, G=128, B=0 gives orange.
		cc = Color.FromArgb(Me.HScrollBarR.Value, Me.HScrollBarG.Value, Me.HScrollBarB.Value)
		majDisplay(cc)
	End Sub

	Public Sub majDisplay(ByVal vColor As Color)
		' The labels come from the bars, not from vColor, so after Reset they still show the
		' previous numbers.
		Me.LabelR.Text = CStr(Me.HScrollBarR.Value)
		Me.LabelG.Text = CStr(Me.HScrollBarG.Value)
		Me.LabelB.Text = CStr(Me.HScrollBarB.Value)
		Me.PanelColor.BackColor = vColor

		If hs = 1 Then
			CallByName(cc, DataSearchMc.GetTextA(154108014), CallType.Set, vColor)
		ElseIf hs = 2 Then
			' An exception from any late-bound set in this block is caught, so the final method
			' call still runs.
			Try
				If ij = DataSearchMc.GetTextC(907187650) Then
					If vColor = Color.Transparent Then
						CallByName(cc, DataSearchMc.GetTextB(1518920305), CallType.Set, FlatStyle.Popup)
					Else
						CallByName(cc, DataSearchMc.GetTextC(907187651), CallType.Set, FlatStyle.Standard)
					End If
				End If

				If ht = 1 Then
					CallByName(cc, DataSearchMc.GetTextC(907188170), CallType.Set, vColor)
				ElseIf ht = 2 Then
					Me.PictureBoxTextMl1_Bis.BackColor = vColor
				ElseIf ht = 3 Then
					Me.PictureBoxTextMr1_Bis.BackColor = vColor
				End If
			Catch ex As Exception
			End Try
		End If

		' Runs after every color change, whatever branch was taken.
		CallByName(cc, DataSearchMc.GetTextA(154108428), CallType.Method)
	End Sub

	'### Cette sub dessine le gradian de couleur
	Private Sub PictureBoxLeft_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
		Me.paintPicture1(e.Graphics)
	End Sub

	Public Sub paintPicture1(ByVal gp As Graphics)

		Dim pathPic1 As System.Drawing.Drawing2D.GraphicsPath
		Dim pathpicBr As System.Drawing.Drawing2D.PathGradientBrush
		Dim largeur As Integer
		Dim hauteur As Integer
		Dim x0 As Integer
		Dim y0 As Integer
		Dim gris As Integer
		Dim polygonPoints() As Point
		Dim surroundColor() As Color

		pathPic1 = New System.Drawing.Drawing2D.GraphicsPath
		largeur = Me.PictureBoxLeft.Width
		hauteur = Me.PictureBoxLeft.Height

		x0 = 0
		y0 = 0

		ReDim polygonPoints(5)
		' With width 100 and height 80 the hexagon is (50,0), (100,20), (100,60), (50,80), (0,60),
		' (0,20), and each surround color goes to the vertex with the same index: green on top,
		' yellow at the bottom.
		polygonPoints(0) = New Point(CInt(x0 + largeur / 2), y0)
		polygonPoints(1) = New Point(x0 + largeur, CInt(y0 + hauteur / 4))
		polygonPoints(2) = New Point(x0 + largeur, CInt(y0 + 3 * hauteur / 4))
		polygonPoints(3) = New Point(CInt((x0 + largeur) / 2), y0 + hauteur)
		polygonPoints(4) = New Point(x0, CInt(y0 + 3 * hauteur / 4))
		polygonPoints(5) = New Point(x0, CInt(y0 + hauteur / 4))
		pathPic1.AddPolygon(polygonPoints)

		pathpicBr = New System.Drawing.Drawing2D.PathGradientBrush(pathPic1)

		With pathpicBr
			.CenterPoint = New PointF(CSng(x0 + largeur / 2), CSng(y0 + hauteur / 2))

			' A higher light value darkens the center, e.g. 55 gives a center of (200,200,200).
			gris = 255 - Me.HScrollBarLight.Value
			.CenterColor = Color.FromArgb(gris, gris, gris)

			ReDim surroundColor(5)
			surroundColor(0) = Color.Green
			surroundColor(1) = Color.Cyan
			surroundColor(2) = Color.Blue
			surroundColor(3) = Color.Yellow
			surroundColor(4) = Color.Red
			surroundColor(5) = Color.Magenta

			.SurroundColors = surroundColor
		End With

		gp.FillRectangle(pathpicBr, Me.PictureBoxLeft.ClientRectangle)

		pathpicBr.Dispose()
		pathpicBr = Nothing

		surroundColor = Nothing

		pathPic1.Dispose()
		pathPic1 = Nothing

		polygonPoints = Nothing
	End Sub

	Private Sub PictureBoxRight_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
		Me.paintPicture2(e.Graphics)
	End Sub

	Public Sub paintPicture2(ByVal gp As Graphics)

		Dim box1 As Rectangle
		Dim picBr As System.Drawing.Drawing2D.LinearGradientBrush

		' The ramp runs from white at the top to black at the bottom.
		box1 = New Rectangle(0, 0, Me.PictureBoxRight.Width, Me.PictureBoxRight.Height)

		picBr = New System.Drawing.Drawing2D.LinearGradientBrush(box1, Color.White, Color.Black, Drawing2D.LinearGradientMode.Vertical)
		gp.FillRectangle(picBr, Me.PictureBoxRight.ClientRectangle)
		picBr.Dispose()
		picBr = Nothing

		box1 = Nothing

	End Sub

	Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' Colors were already applied as they were picked, so OK only closes the dialog.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		CallByName(cc, DataSearchMc.GetTextA(154108014), CallType.Set, hf)
		CallByName(cc, DataSearchMc.GetTextB(1518919717), CallType.Set, hg)
		CallByName(cc, DataSearchMc.GetTextC(907188168), CallType.Set, hi)
		CallByName(cc, DataSearchMc.GetTextC(907187665), CallType.Set, hj)

		If hw Then
			CallByName(cc, DataSearchMc.GetTextA(154108529), CallType.Set, hk)
		End If

		If hx Then
			CallByName(cc, DataSearchMc.GetTextC(907187671), CallType.Set, hl)
		End If

		If hv Then
			CallByName(cc, DataSearchMc.GetTextB(1518919743), CallType.Set, hi)
		End If

		If hy Then
			' The current value is read and handed to ic.setDataSettings together with hn before
			' hm and ho are written back.
			ic.setDataSettings(hu, CallByName(cc, DataSearchMc.GetTextC(907187668), CallType.Get), DataSearchMc.GetTextC(907187669), hn)
			CallByName(cc, DataSearchMc.GetTextC(907187648), CallType.Set, hm)
			CallByName(cc, DataSearchMc.GetTextC(907187677), CallType.Set, ho)
		End If

		If hz Then
			ic.setDataSettings(hu, CallByName(cc, DataSearchMc.GetTextB(1518920202), CallType.Get), DataSearchMc.GetTextB(1518919742), hq)
			CallByName(cc, DataSearchMc.GetTextB(1518919742), CallType.Set, hp)
			CallByName(cc, DataSearchMc.GetTextB(1518919712), CallType.Set, hr)
		End If

		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub TrackBarParam1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		' Each trackbar change is pushed at once, and Cancel does not write it back.
		CallByName(cc, DataSearchMc.GetTextC(907187837), CallType.Set, Me.TrackBarParam1.Value)
	End Sub

	Private Sub ButtonBackColor_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' hs = 1 routes majDisplay writes to the property named by GetTextA(154108014), the same
		' one that Cancel restores from hf.
		hs = 1
		Me.GroupBoxText.Enabled = False
		Me.ButtonBackColor.Enabled = False
		Me.LabelMode.Text = Me.ButtonForeColor.Text

		' Each channel is read through two nested late-bound Gets: first a color-valued property,
		' then a channel of it.
		Me.HScrollBarR.Value = CInt(CallByName(CallByName(cc, DataSearchMc.GetTextC(907188189), CallType.Get), DataSearchMc.GetTextA(154108533), CallType.Get))
		Me.HScrollBarG.Value = CInt(CallByName(CallByName(cc, DataSearchMc.GetTextA(154108014), CallType.Get), DataSearchMc.GetTextB(1518920207), CallType.Get))
		Me.HScrollBarB.Value = CInt(CallByName(CallByName(cc, DataSearchMc.GetTextB(1518920306), CallType.Get), DataSearchMc.GetTextC(907187672), CallType.Get))
		Me.majDisplay(CType(CallByName(cc, DataSearchMc.GetTextB(1518920306), CallType.Get), Color))
	End Sub

	Private Sub ButtonForeColor_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' hs = 2 enables the text group so ht picks the target, and majDisplay then writes through
		' the ht branch.
		hs = 2
		Me.GroupBoxText.Enabled = True
		Me.ButtonForeColor.Enabled = False
		Me.LabelMode.Text = Me.ButtonBackColor.Text

		Me.HScrollBarR.Value = CInt(CallByName(CallByName(cc, DataSearchMc.GetTextB(1518919717), CallType.Get), DataSearchMc.GetTextC(907187649), CallType.Get))
		Me.HScrollBarG.Value = CInt(CallByName(CallByName(cc, DataSearchMc.GetTextC(907188170), CallType.Get), DataSearchMc.GetTextA(154108429), CallType.Get))
		Me.HScrollBarB.Value = CInt(CallByName(CallByName(cc, DataSearchMc.GetTextA(154108426), CallType.Get), DataSearchMc.GetTextB(1518920307), CallType.Get))
		Me.majDisplay(CType(CallByName(cc, DataSearchMc.GetTextA(154108426), CallType.Get), Color))
	End Sub

End Class
