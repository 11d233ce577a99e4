' Shared helpers for the Windows Forms screens: color math in an HSL model, GDI+ drawing of
' ellipses, arrows, dotted lines and rounded shaded shapes, progress bar setup, culture switching
' and re-localizing of open forms, OCR dictionary choice, button styling and small window
' settings. The color functions build on one another: RGB_to_HSL and HSL_to_RGB convert through
' the clamping HSL class, SetBrightness and inversBrightness use that pair, and TraceEllipse1 uses
' inversBrightness for its gradient. Drawing methods take a caller's Graphics and dispose the
' pens, brushes and fonts they create before returning. Culture switching sets the thread cultures
' first, then pushes the culture through DataRsx into DataSettings, then refreshes forms.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Projet2Library

Module MForm
    ''' <summary>
    ''' Read once from the application settings when the module is first used; later changes to the
    ''' setting are not seen here.
    ''' </summary>
    Public SoftwareVersion As String = My.Settings.Version
    Public TextForm As String
    Public m_fDocList As frmDocList

    ''' <summary>
    ''' Bounds of the Win32 mouse message range, passed as the filter to PeekMessage so only mouse
    ''' messages are matched.
    ''' </summary>
    Private Const WM_MOUSEFIRST As UInteger = &H200
    Private Const WM_MOUSELAST As UInteger = &H20D
    Private Const PM_REMOVE As Integer = &H1

    ''' <summary>
    ''' Empties the calling thread's message queue of pending mouse messages, so clicks or moves
    ''' queued during a long operation are discarded instead of acting on the form afterwards.
    ''' </summary>
    Public Sub FlushMouseMessages()
        Dim msg As NativeMessage
        ' With PM_REMOVE each successful call takes one message out of the queue; the loop ends
        ' when PeekMessage returns False because no mouse message is left. A zero window handle
        ' matches messages for any window of the thread.
        Do While PeekMessage(msg, IntPtr.Zero, WM_MOUSEFIRST, WM_MOUSELAST, PM_REMOVE)
        Loop
    End Sub
    ''' <summary>
    ''' Win32 PeekMessage; lpMsg is ByRef so the native call can fill the structure it removed.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="PeekMessage", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Function PeekMessage( _
      ByRef lpMsg As NativeMessage, _
      ByVal hWnd As IntPtr, _
      ByVal wMsgFilterMin As UInteger, _
      ByVal wMsgFilterMax As UInteger, _
      ByVal flags As UInteger) As Boolean
    End Function
    ''' <summary>
    ''' Sequential layout keeps the field order of the Win32 MSG structure (window, message, wParam,
    ''' lParam, time, cursor point), which PeekMessage writes into; reordering fields would corrupt
    ''' the read.
    ''' </summary>
    <StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Private Structure NativeMessage
        Public handle As IntPtr
        Public msg As UInteger
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As UInteger
        Public p As Point
    End Structure
    ''' <summary>
    ''' Pairs a cell margin with a numeric gradient value, for use as a DataGridView tag.
    ''' </summary>
    Public NotInheritable Class DatagridViewTag
        Private _CellMargin As Integer
        Public Property CellMargin() As Integer
            Get
                Return _CellMargin
            End Get
            Set(ByVal value As Integer)
                _CellMargin = value
            End Set
        End Property

        Private _LinearGradientColor As Double
        Public Property LinearGradientColor() As Double
            Get
                Return CDbl(_LinearGradientColor)
            End Get
            Set(ByVal value As Double)
                _LinearGradientColor = value
            End Set
        End Property

        ''' <summary>
        ''' Parameters are Object and converted with CInt and CDbl, so numeric strings such as "5"
        ''' are accepted; a value that cannot be converted raises an exception here.
        ''' </summary>
        Sub New(ByVal vCellMargin As Object, ByVal cLinearGradientColor As Object)
            _CellMargin = CInt(vCellMargin)
            _LinearGradientColor = CDbl(cLinearGradientColor)
        End Sub


    End Class
    ''' <summary>
    ''' Fuller tag than DatagridViewTag: adds a fore color, an integer alignment code and two back
    ''' colors, with a typed constructor so no conversion happens.
    ''' </summary>
    Public NotInheritable Class DatagridViewTag2
        Private _CellMargin As Integer
        Public Property CellMargin() As Integer
            Get
                Return _CellMargin
            End Get
            Set(ByVal value As Integer)
                _CellMargin = value
            End Set
        End Property

        Private _LinearGradientColor As Double
        Public Property LinearGradientColor() As Double
            Get
                Return _LinearGradientColor
            End Get
            Set(ByVal value As Double)
                _LinearGradientColor = value
            End Set
        End Property
        Private _ForeColor As Color
        Public Property ForeColor() As Color
            Get
                Return _ForeColor
            End Get
            Set(ByVal value As Color)
                _ForeColor = value
            End Set
        End Property
        Private _CodeAlign As Integer
        Public Property CodeAlign() As Integer
            Get
                Return _CodeAlign
            End Get
            Set(ByVal value As Integer)
                _CodeAlign = value
            End Set
        End Property
        Private _BackColor1 As Color
        Public Property BackColor1() As Color
            Get
                Return _BackColor1
            End Get
            Set(ByVal value As Color)
                _BackColor1 = value
            End Set
        End Property
        Private _BackColor2 As Color
        Public Property BackColor2() As Color
            Get
                Return _BackColor2
            End Get
            Set(ByVal value As Color)
                _BackColor2 = value
            End Set
        End Property
        Sub New(ByVal vCellMargin As Integer, ByVal cLinearGradientColor As Double, ByVal vForeColor As Color, ByVal vCodeAlign As Integer, ByVal vBackColor1 As Color, ByVal vBackColor2 As Color)
            _CellMargin = vCellMargin
            _LinearGradientColor = cLinearGradientColor
            _ForeColor = vForeColor
            _CodeAlign = vCodeAlign
            _BackColor1 = vBackColor1
            _BackColor2 = vBackColor2

        End Sub


    End Class
    ''' <summary>
    ''' Get DataGridView row index for Text native data
    ''' </summary>
    ''' <param name="dgr">the dgr to load</param>
    ''' <param name="columnName">the column to seek</param>
    ''' <param name="searchedValue">the searched Text value</param>
    ''' <returns>the DataGridView row index</returns>
    Public Function getDgrIndex(ByVal dgr As DataGridView, ByVal columnName As String, ByVal searchedValue As Integer) As Integer
        ' Scans rows in order and keeps the first whose cell in columnName equals searchedValue;
        ' -1 means no row matched, including an empty grid. Example: values 7, 3, 3 searched for 3
        ' give 1.
        Dim foundIndex As Integer = -1

        For i As Integer = 0 To dgr.Rows.Count - 1
            ' Value is an Object, so the comparison with the Integer is resolved at run time; a
            ' cell holding "3" as text also matches 3.
            If dgr.Rows(i).Cells(columnName).Value = searchedValue Then
                foundIndex = i
                Exit For
            End If
        Next
        Return foundIndex
    End Function
    ''' <summary>
    ''' Load Text field of a Datagridview Columncell
    ''' </summary>
    ''' <param name="dgr">the dgr to load</param>
    ''' <param name="dgrColShow">the column to display</param>
    ''' <param name="dgrInd">the dgr index</param>
    ''' <returns>the cellText</returns>
    ''' <remarks>it can be used when the cell is hidden</remarks>
    Public Function getDgrText(ByVal dgr As DataGridView, ByVal dgrColShow As String, ByVal dgrInd As Integer)
        ' The not-found resource text is the result whenever no row is read, so a -1 index from
        ' getDgrIndex yields that message instead of an error.
        Dim cellText As String = My.Resources.msgNotFound

        ' Only a non-negative index is used; an index past the last row is not checked here and
        ' fails on the Rows access.
        If dgrInd >= 0 Then
            cellText = dgr.Rows(dgrInd).Cells(dgrColShow).Value
        End If

        Return cellText
    End Function
    ''' <summary>
    ''' Returns a copy of the image where every pixel that is not fully transparent black gets alpha
    ''' 150, so it looks paler over its background; the source image is left as it was.
    ''' </summary>
    Public Function setLighter(ByVal imgLight As Image) As Image
        Dim bcolor As Color

        ' Working on a new Bitmap keeps the caller's image unchanged and gives a bitmap that
        ' supports SetPixel.
        Dim newImg = New Bitmap(imgLight)
        For x = 0 To newImg.Width - 1
            For y = 0 To newImg.Height - 1
                bcolor = newImg.GetPixel(x, y)
                ' Pixels equal to ARGB 0,0,0,0 stay untouched, keeping fully transparent areas
                ' transparent instead of turning them into semi-transparent black.
                If bcolor <> Color.FromArgb(0, 0, 0, 0) Then
                    newImg.SetPixel(x, y, Color.FromArgb(150, bcolor.R, bcolor.G, bcolor.B))
                End If

            Next
        Next
        Return newImg

    End Function
    ''' <summary>
    ''' Keeps hue and saturation and replaces lightness; the HSL setter clamps brightness to 0..1,
    ''' so 1.5 gives white and -0.2 gives black.
    ''' </summary>
    Public Function SetBrightness(ByVal c As Color, ByVal brightness As Double) As Color
        Dim hsl As MForm.HSL = RGB_to_HSL(c)
        hsl.L = brightness
        Return HSL_to_RGB(hsl)
    End Function

    ''' <summary>
    ''' Converts HSL with all parts in 0..1 to an opaque Color. Example H=0, S=1, L=0.5: temp2=1,
    ''' temp1=0; red t=1/3 falls in the second band and gets 1, green t=0 gets 0, blue t=2/3 gets
    ''' temp1=0, giving 255,0,0.
    ''' </summary>
    Public Function HSL_to_RGB(ByVal hsl As HSL) As Color
        Dim r As Double
        Dim g As Double
        Dim b As Double

        ' Zero lightness is black whatever the hue and saturation.
        If hsl.L = 0 Then
            r = 0 : g = 0 : b = 0
        Else
            ' Zero saturation is a grey whose three channels all equal the lightness, e.g. L=0.5
            ' gives 128,128,128.
            If hsl.S = 0 Then
                r = hsl.L : g = hsl.L : b = hsl.L
            Else
                ' temp2 is the upper channel level and temp1 the lower one; above L=0.5 the
                ' formula changes so temp2 never exceeds 1.
                Dim temp2 As Double = IIf(hsl.L <= 0.5, hsl.L * (1.0 + hsl.S), hsl.L + hsl.S - (hsl.L * hsl.S))
                Dim temp1 As Double = 2.0 * hsl.L - temp2

                Dim t3(2) As Double
                Dim val(2) As Double

                ' Red, green and blue read the hue shifted by +1/3, 0 and -1/3, i.e. 120 degrees
                ' apart on the color wheel.
                t3(0) = hsl.H + 1.0 / 3.0
                t3(1) = hsl.H
                t3(2) = hsl.H - 1.0 / 3.0

                ' Each shifted hue is wrapped into 0..1, then mapped by a four-part curve: rising
                ' from temp1 to temp2 below 1/6, flat at temp2 up to 1/2, falling back to temp1 up
                ' to 2/3, and temp1 after that.
                For i = 0 To 2
                    If (t3(i) < 0) Then t3(i) += 1.0
                    If (t3(i) > 1) Then t3(i) -= 1.0
                    If (6.0 * t3(i) < 1.0) Then
                        val(i) = temp1 + (temp2 - temp1) * t3(i) * 6.0
                    ElseIf (2.0 * t3(i) < 1.0) Then
                        val(i) = temp2
                    ElseIf (3.0 * t3(i) < 2.0) Then
                        val(i) = temp1 + (temp2 - temp1) * (2.0 / 3.0 - t3(i)) * 6.0
                    Else
                        val(i) = temp1
                    End If
                Next
                r = val(0) : g = val(1) : b = val(2)
            End If
        End If

        ' Channels in 0..1 are scaled to 0..255; CInt rounds, so 0.5 gives 128. Alpha is always
        ' 255.
        Return Color.FromArgb(CInt(255 * r), CInt(255 * g), CInt(255 * b))
    End Function

    ''' <summary>
    ''' Hue, saturation and lightness each stored in 0..1; every setter clamps out-of-range input,
    ''' e.g. 1.2 becomes 1 and -0.1 becomes 0.
    ''' </summary>
    Public NotInheritable Class HSL
        Public Sub New()

        End Sub
        Private _h As Double = 0 '0 to 1
        Public Property H() As Double
            Get
                Return _h
            End Get
            Set(ByVal value As Double)
                _h = value
                _h = IIf(_h > 1, 1, IIf(_h < 0, 0, _h))
            End Set
        End Property

        Private _s As Double = 0    '0 to 1
        Public Property S() As Double
            Get
                Return _s
            End Get
            Set(ByVal value As Double)
                _s = value
                _s = IIf(_s > 1, 1, IIf(_s < 0, 0, _s))
            End Set
        End Property

        Private _l As Double = 0    '0 to 1
        Public Property L() As Double
            Get
                Return _l
            End Get
            Set(ByVal value As Double)
                _l = value
                _l = IIf(_l > 1, 1, IIf(_l < 0, 0, _l))
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Uses the framework Color methods; GetBrightness gives the HSL lightness (mean of the largest
    ''' and smallest channel) and GetSaturation the matching HSL saturation, so the result fits
    ''' HSL_to_RGB.
    ''' </summary>
    Public Function RGB_to_HSL(ByVal c As Color) As HSL
        Dim hsl As New HSL()
        ' GetHue is in degrees from 0 up to below 360, so dividing by 360 brings it into the 0..1
        ' range HSL expects.
        hsl.H = c.GetHue / 360
        hsl.L = c.GetBrightness
        hsl.S = c.GetSaturation
        Return hsl

    End Function


    ''' <summary>
    ''' Fills an ellipse covering the whole picture size and writes the title centred in it in bold;
    ''' an invalid state draws a grey ellipse with light grey text instead of the given colors.
    ''' </summary>
    Public Sub TraceEllipse1(ByVal canvas As Graphics, ByVal PictureW As Integer, ByVal pictureH As Integer, ByVal sourceTitle As String, ByVal backColor As Color, ByVal foreColor As Color, ByVal fontSize As Single, ByVal valid As Boolean)
        ' Infostate to paint Back
        Dim rectX As RectangleF = New RectangleF(0, 0, PictureW, pictureH)
        Dim backBrush As Brush
        Dim infoBackcolor2 As Color
        If valid Then
            ' Gradient from the back color to a shade whose lightness is 0.3 times (1 - its own
            ' lightness), running left to right (angle 0).
            infoBackcolor2 = inversBrightness(backColor, 0.3)
            backBrush = New LinearGradientBrush(rectX, backColor, infoBackcolor2, CSng(0))
        Else
            ' Invalid state ignores backColor and foreColor entirely.
            backBrush = New SolidBrush(Color.FromArgb(150, 150, 150))
        End If
        Dim textBrush As Brush
        If valid Then textBrush = New SolidBrush(foreColor) Else textBrush = New SolidBrush(Color.FromArgb(200, 200, 200))
        ' Washout text
        Dim InfoFont As Font = New Font(My.Settings.FontInfo, fontSize, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Dim stringFormat As StringFormat = New StringFormat()
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.LineAlignment = StringAlignment.Center
        canvas.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        canvas.FillEllipse(backBrush, rectX)
        ' Write text
        canvas.DrawString(sourceTitle, InfoFont, textBrush, rectX, stringFormat)
        ' The canvas passed in is disposed here, so callers must not draw on that Graphics after
        ' this call.
        canvas.Dispose()
        canvas = Nothing
        rectX = New RectangleF
        backBrush.Dispose()
        textBrush.Dispose()
        InfoFont.Dispose()
        stringFormat.Dispose()

    End Sub
    ''' <summary>
    ''' Draws a vertical arrow from the top centre down to the bottom edge: a 2 pixel line ending at
    ''' the head's notch and a filled four-point head. When not valid, pen and brush use alpha 50 so
    ''' the arrow appears faded.
    ''' </summary>
    Public Sub TraceFlecheVB(ByVal canvas As Graphics, ByVal PictureW As Integer, ByVal pictureH As Integer, ByVal lineColor As Color, ByVal valid As Boolean)
        Dim xT As Integer = CInt(PictureW / 2)
        Dim yT As Integer = pictureH
        Dim wT As Integer = 20
        Dim HT As Integer = 20
        Dim HtPoint As Integer = 10
        Dim ArrowLineColor As Pen
        Dim ArrowBrush As Brush
        If valid Then
            ArrowLineColor = New Pen(lineColor, 2)
            ArrowBrush = New SolidBrush(lineColor)
        Else
            ArrowLineColor = New Pen(Color.FromArgb(50, lineColor.R, lineColor.G, lineColor.B), 2)
            ArrowBrush = New SolidBrush(Color.FromArgb(50, lineColor.R, lineColor.G, lineColor.B))
        End If
        ' Draw arrow
        Dim Arrow As New Drawing.Point(xT, yT)
        ' Head points for a 100 by 60 picture: tip 50,60, left wing 40,40, notch 50,50, right wing
        ' 60,40.
        Dim TG As New Drawing.Point(CInt(xT - wT / 2), yT - HT)
        Dim HP As New Drawing.Point(xT, yT - HtPoint)
        Dim TD As New Drawing.Point(CInt(xT + wT / 2), yT - HT)
        Dim ArrowPoints(3) As Drawing.Point
        ArrowPoints(0) = Arrow
        ArrowPoints(1) = TG
        ArrowPoints(2) = HP
        ArrowPoints(3) = TD

        ' end of arrow
        canvas.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' The shaft stops at the notch (pictureH - 10), so the 2 pixel line does not poke through
        ' the head's tip.
        canvas.DrawLine(ArrowLineColor, xT, 0, xT, pictureH - HtPoint)
        canvas.FillPolygon(ArrowBrush, ArrowPoints)
        Arrow = Nothing
        TG = Nothing
        HP = Nothing
        TD = Nothing
        ArrowPoints = Nothing
        ArrowLineColor.Dispose()
        ArrowLineColor = Nothing
        ArrowBrush.Dispose()
        ArrowBrush = Nothing
    End Sub
    ''' <summary>
    ''' Draws a horizontal arrow pointing right, at vertical centre plus offsetY, kept hedgeW pixels
    ''' from each side; 6 pixel shaft and a 40 pixel long, 30 pixel wide head, faded with alpha 50
    ''' when not valid.
    ''' </summary>
    Public Sub TraceFlecheHD(ByVal canvas As Graphics, ByVal PictureW As Integer, ByVal pictureH As Integer, ByVal hedgeW As Integer, ByVal offsetX As Integer, ByVal offsetY As Integer, ByVal lineColor As Color, ByVal valid As Boolean)
        Dim xT As Integer = PictureW - hedgeW
        ' pictureH / 2 is a Double; CInt rounds it to even on halves, so 51 / 2 = 25.5 gives 26
        ' only after offsetY is added.
        Dim yT As Integer = CInt(pictureH / 2 + offsetY)
        Dim wT As Integer = 30
        Dim LongT As Integer = 40
        Dim HT As Integer = 20

        Dim ArrowLineColor As Pen
        Dim ArrowBrush As Brush
        If valid Then
            ArrowLineColor = New Pen(lineColor, 6)
            ArrowBrush = New SolidBrush(lineColor)
        Else
            ArrowLineColor = New Pen(Color.FromArgb(50, lineColor.R, lineColor.G, lineColor.B), 6)
            ArrowBrush = New SolidBrush(Color.FromArgb(50, lineColor.R, lineColor.G, lineColor.B))
        End If
        ' Draw arrow
        Dim Arrow As New Drawing.Point(xT, yT)
        ' For PictureW 200, hedgeW 10, pictureH 50, offsetY 0: tip 190,25, wings 150,40 and
        ' 150,10, notch 170,25.
        Dim TG As New Drawing.Point(xT - LongT, CInt(yT + wT / 2))
        Dim HP As New Drawing.Point(CInt(xT - HT), yT)
        Dim TD As New Drawing.Point(xT - LongT, CInt(yT - wT / 2))
        Dim ArrowPoints(3) As Drawing.Point
        ArrowPoints(0) = Arrow
        ArrowPoints(1) = TG
        ArrowPoints(2) = HP
        ArrowPoints(3) = TD

        ' end of arrow
        canvas.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' The shaft runs from hedgeW to the notch x (PictureW - hedgeW - 20); in the example
        ' above, 10 to 170.
        canvas.DrawLine(ArrowLineColor, hedgeW, yT, PictureW - hedgeW - HT, yT)
        canvas.FillPolygon(ArrowBrush, ArrowPoints)
        Arrow = Nothing
        TG = Nothing
        HP = Nothing
        TD = Nothing
        ArrowPoints = Nothing
        ArrowLineColor.Dispose()
        ArrowLineColor = Nothing
        ArrowBrush.Dispose()
        ArrowBrush = Nothing


    End Sub
    ''' <summary>
    ''' Draws a dotted 2 pixel line between two points; when valid is False nothing is drawn, though
    ''' the pen is still created and disposed.
    ''' </summary>
    Public Sub TraceDroite(ByVal canvas As Graphics, ByVal fromPoint As Point, ByVal toPoint As Point, ByVal lineColor As Color, ByVal valid As Boolean)
        Dim currentLineColor As New Pen(lineColor, 2)

        currentLineColor.DashStyle = Drawing2D.DashStyle.Dot
        If valid Then
            canvas.DrawLine(currentLineColor, fromPoint.X, fromPoint.Y, toPoint.X, toPoint.Y)
        End If
        currentLineColor.Dispose()
        currentLineColor = Nothing
    End Sub
    ''' <summary>
    ''' Gives the color a lightness of (1 - L) times percent, so light colors become dark and dark
    ''' ones lighter. Example L=0.8, percent 0.3: new L = 0.06. A percent of zero or below returns
    ''' the color unchanged.
    ''' </summary>
    Public Function inversBrightness(ByVal vColor As Color, ByVal percent As Double) As Color
        Dim br As Double
        Dim newColor As Color
        If percent > 0 Then
            br = RGB_to_HSL(vColor).L
            newColor = SetBrightness(vColor, (1 - br) * percent)
        Else
            newColor = vColor
        End If
        Return newColor
    End Function
    ''' <summary>
    ''' Adds deltaColor to each channel, capping at 255. Example with delta 20: R=100 becomes 120,
    ''' R=240 becomes 255 because 240 &gt; 235. Alpha of the result is always 255.
    ''' </summary>
    Public Function setColorLight(ByVal vColor As Color, ByVal deltaColor As Integer) As Color
        Dim r As Integer = 255
        Dim g As Integer = 255
        Dim b As Integer = 255

        If vColor.R <= 255 - deltaColor Then r = vColor.R + deltaColor
        If vColor.G <= 255 - deltaColor Then g = vColor.G + deltaColor
        If vColor.B <= 255 - deltaColor Then b = vColor.B + deltaColor
        Return Color.FromArgb(r, g, b)

    End Function


    ''' <summary>
    ''' Fills a rounded rectangle built from four arcs of diameter 20, with a path gradient from
    ''' yellow at the outline to translucent grey inside. The shape is placed at shadowWith + rect
    ''' size, not at rect's own position.
    ''' </summary>
    Public Sub GetRndPath(ByVal g As Graphics, ByVal rect As RectangleF, ByVal shadowOffset As Integer, ByVal shadowWith As Integer)
        ' define round path
        Dim pathRect As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
        Dim d As Integer = 10
        Dim rx As Integer = 0
        Dim ry As Integer = 1
        Dim rt As Integer = 1
        ' Width and height of the shape. Example rect 100 by 50, shadowWith 5, shadowOffset 3:
        ' xp=102, yp=52, so the shape spans x 105..207 and y 55..107.
        Dim xp As Integer = CInt(rect.Width + shadowWith - shadowOffset)
        Dim yp As Integer = CInt(rect.Height + shadowWith - shadowOffset)
        ' round top right
        rt = d * 2
        ' Arcs are added clockwise from top right with start angles 270, 0, 90 and 180;
        ' GraphicsPath joins consecutive arcs with straight edges.
        pathRect.AddArc(shadowWith + rect.Width + xp - rt, shadowWith + rect.Height + rx, rt, rt, 270.0F, 90.0F)
        ' round bottom right
        rt = d * 2
        pathRect.AddArc(shadowWith + rect.Width + xp - rt, shadowWith + rect.Height + yp - rt, rt, rt, 0.0F, 90.0F)
        ' round bottom left
        rt = d * 2
        pathRect.AddArc(shadowWith + rect.Width + rx, shadowWith + rect.Height + yp - rt, rt, rt, 90.0F, 90.0F)
        ' round top left
        rt = d * 2
        pathRect.AddArc(shadowWith + rect.Width + rx, shadowWith + rect.Height + rx, rt, rt, 180.0F, 90.0F)
        ' bind paths
        Dim b As PathGradientBrush
        Dim cb As ColorBlend
        ' Closing the figure adds the last edge from top-left back to top-right before the path is
        ' used as the gradient boundary.
        pathRect.CloseFigure()
        b = New PathGradientBrush(pathRect)
        cb = New ColorBlend
        ' For a path gradient, position 0 is the outline and 1 the centre: yellow only at the rim,
        ' blending to alpha 180 grey by 10% inward and grey through the rest.
        cb.Colors = New Color() {Color.Yellow, Color.FromArgb(180, 100, 100, 100), Color.FromArgb(180, 100, 100, 100)}
        cb.Positions = New Single() {0.0F, 0.1F, 1.0F}
        b.WrapMode = WrapMode.Clamp
        b.InterpolationColors = cb
        g.FillPath(b, pathRect)
        pathRect.Dispose()
        pathRect = Nothing
        b.Dispose()
        b = Nothing
        cb = Nothing

    End Sub
    ''' <summary>
    ''' Sets the bar to count pixels of its width (Minimum 1, Maximum Width) and returns how many
    ''' values share one step; -1 means there is nothing to show and the bar is untouched.
    ''' </summary>
    Public Function initPBar(ByVal nbVals As Integer, ByVal pBar As ProgressBar) As Integer
        Dim showPBar As Integer
        If nbVals > 0 Then
            If pBar.Width > nbVals Then
                ' Fewer values than pixels: each value advances Width / nbVals pixels. Example
                ' width 200, 50 values: Step 4, returns 1. CInt rounds to even, so 200 / 80 = 2.5
                ' gives Step 2.
                pBar.Step = CInt(pBar.Width / nbVals)
                showPBar = 1
            Else
                pBar.Step = 1
                ' At least as many values as pixels: Step 1 and the ratio is returned. Example
                ' width 200, 1000 values: returns 5.
                showPBar = CInt(nbVals / pBar.Width)
            End If
            If pBar.Step = 0 Then pBar.Step = 1
            If showPBar = 0 Then showPBar = 1
            ' Value is reset to Minimum so a reused bar starts empty.
            pBar.Minimum = 1
            pBar.Maximum = pBar.Width
            pBar.Value = 1
        Else
            ' Zero or negative counts return -1.
            showPBar = -1
        End If
        Return showPbar
    End Function

    ''' <summary>
    ''' Switches the thread culture and UI culture, then hands the culture to DataRsx and copies its
    ''' strings into DataSettings before storing the culture name. Any exception, such as an unknown
    ''' culture name, makes it return False; already applied steps are not undone.
    ''' </summary>
    Public Function initCulture(ByVal oForm As Object, ByVal cultureName As String, ByVal oDataSettings As DataSettings, ByVal oDataRsx As DataRsx)
        Try
            ' True lets user overrides from the system settings apply when this culture is the
            ' user's own.
            Dim ci As System.Globalization.CultureInfo = New System.Globalization.CultureInfo(cultureName, True)
            System.Threading.Thread.CurrentThread.CurrentCulture = ci
            System.Threading.Thread.CurrentThread.CurrentUICulture = ci

            ' DataRsx must get the culture before RsxToSettings, which reads the strings for it.
            oDataRsx.setCi(ci)
            oDataSettings.RsxToSettings(oDataRsx)

            oDataSettings.setSettingsVal("App", "Ci", "Culturename", cultureName)
        Catch ex As System.Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Same culture switch as initCulture, then re-localizes the open forms. All five per-form
    ''' update flags in MData are set first; each open form refreshed below clears its own flag, so
    ''' the flags left True mark forms that were not open.
    ''' </summary>
    Public Function changeCulture(ByVal cultureName As String, ByVal oDataSettings As DataSettings, ByVal oDataRsx As DataRsx)
        Try
            Dim ci As System.Globalization.CultureInfo = New System.Globalization.CultureInfo(cultureName, True)

            System.Threading.Thread.CurrentThread.CurrentCulture = ci
            System.Threading.Thread.CurrentThread.CurrentUICulture = ci

            oDataRsx.setCi(ci)
            oDataSettings.RsxToSettings(oDataRsx)

            oDataSettings.setSettingsVal("App", "Ci", "Culturename", cultureName)

            MData.updateCulturefDoc = True
            MData.updateCulturefDocList = True
            MData.updateCulturefImport = True
            MData.updateCulturefSearch = True
            MData.updateCulturefExport = True

            ' Forms are matched by Name against names held in settings and resources; a form whose
            ' name matches none is left as it is.
            For Each form As Form In Application.OpenForms
                Dim formName = form.Name
                ' Select Case True runs only the first case whose condition is True.
                Select Case True
                    Case (formName = My.Resources.extendLogin)
                        ' The assignment converts the form to the expected type; if a name matches
                        ' a form of another type the conversion throws, the loop stops and the
                        ' function returns False with the remaining forms unchanged.
                        Dim oForm As frmProjet2 = form
                        ApplyLocaleToMenuStrip(oForm.MenuStrip1, New System.ComponentModel.ComponentResourceManager(form.GetType()), ci)
                        oForm.updateCI()
                    Case (formName = My.Settings.extendMain)
                        Dim oForm As frmMain = form
                        oForm.updateCI()

                    Case (formName = My.Settings.extendImport)
                        Dim oForm As frmImport = form
                        oForm.updateCI()
                        MData.updateCulturefImport = False

                    Case (formName = My.Settings.extendDoc)
                        Dim oForm As frmDocChoice = form
                        ApplyLocaleToMenuStrip(oForm.lbWhenVal, New System.ComponentModel.ComponentResourceManager(form.GetType()), ci)
                        oForm.updateCI()
                        MData.updateCulturefDoc = False

                    Case (formName = My.Settings.extendDocList)
                        Dim oForm As frmDocList = form
                        oForm.updateCI()
                        MData.updateCulturefDocList = False

                    Case (formName = My.Settings.extendExport)
                        Dim oForm As frmExport = form
                        oForm.updateCI()
                        MData.updateCulturefExport = False

                    Case (formName = My.Settings.extendSearch)
                        Dim oForm As frmSearch = form
                        oForm.updateCI()
                        MData.updateCulturefSearch = False

                End Select
            Next

        Catch ex As System.Exception
            ' Any failure, whether creating the culture, in the settings calls or while refreshing
            ' forms, ends in False.
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Shows a list dialog of OCR dictionaries with the saved OCR language preselected. On OK it
    ''' returns 1, puts the chosen name in dictShortName and saves it if it differs from the saved
    ''' one; otherwise it returns -1 and dictShortName keeps its default. OcrEnCoursMessage is
    ''' filled with the localized progress text in both cases.
    ''' </summary>
    Public Function getOcrInfo(ByRef dictShortName As String, ByRef OcrEnCoursMessage As String, ByVal oDataSettings As DataSettings) As Integer
        Dim rsxBaseName As String = My.Resources.ResourceManager.BaseName
        Dim result = -1
        Dim currentOcr As String = CStr(My.Resources.msgNotFound)
        dictShortName = "Français"
        ' Strings for the dialog come from a DataRsx built on the application's current culture,
        ' not on the thread culture.
        Dim oDataRsx As DataRsx = New DataRsx(Trim(rsxBaseName), DataGridViewColumnColor2.DgrColSource.Column, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))

        ' load DictShortNames
        Dim dictionnaires As ArrayList = MGen.getDictionaryList(CStr(oDataSettings.getSettingsVal(My.Settings.KeyDlgMediaPath(), My.Settings.DictShortName(), "")))
        ' The saved OCR language, with a default when the setting is absent; it preselects the
        ' list and decides whether saving is needed.
        currentOcr = CStr(oDataSettings.getSettingsVal(My.Settings.LgOcr(), "Français", ""))

        Dim dlgChoice = New DlgListeValues(1, dictionnaires, currentOcr)
        dlgChoice.Text = oDataRsx.GetDataRsx("dlgOcrTitle")
        dlgChoice.lbListe.Text = oDataRsx.GetDataRsx("dlgOcrList")

        OcrEnCoursMessage = oDataRsx.GetDataRsx("ocrInProgress")

        dlgChoice.ShowDialog()
        ' Only OK changes dictShortName and the stored setting; closing the dialog any other way
        ' leaves both as they were.
        If dlgChoice.DialogResult = Windows.Forms.DialogResult.OK Then
            dictShortName = CStr(dlgChoice.ListBox1.SelectedItem)
            If dictShortName <> currentOcr Then
                ' update results
                oDataSettings.setSettingsVal(My.Settings.KeyOcr(), My.Settings.DictShortName(), My.Settings.LgOcr(), dictShortName)
            End If
            result = 1
        End If
        dictionnaires.Clear()
        dictionnaires = Nothing
        dlgChoice.Dispose()
        ' Lets pending window messages, such as repaints under the closed dialog, run before the
        ' caller continues.
        Application.DoEvents()
        Return result
    End Function
    ''' <summary>
    ''' Reapplies localized resources to a control and everything under it for the given culture.
    ''' Menu strips recurse into their menu items; any other control recurses into its child
    ''' controls.
    ''' </summary>
    Public Sub ApplyLocaleToMenuStrip(ByVal ctl As Control, ByVal component_resource_manager As ComponentResourceManager, ByVal culture_info As System.Globalization.CultureInfo)
        component_resource_manager.ApplyResources(ctl, ctl.Name, culture_info)
        ' A MenuStrip's entries are ToolStripItems in Items, not child controls, so they need
        ' their own walk.
        If TypeOf ctl Is MenuStrip Then
            Dim menu_strip As MenuStrip = DirectCast(ctl, MenuStrip)
            For Each item As System.Windows.Forms.ToolStripMenuItem In menu_strip.Items
                ApplyLocaleToToolStripItem(item, component_resource_manager, culture_info)
            Next
        Else
            For Each child As Control In ctl.Controls
                ApplyLocaleToMenuStrip(child, component_resource_manager, culture_info)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Applies resources to one menu item only when a localized string exists for it, then repeats
    ''' for its drop-down items at any depth.
    ''' </summary>
    Private Sub ApplyLocaleToToolStripItem(ByVal item As ToolStripItem, ByVal component_resource_manager As ComponentResourceManager, ByVal culture_info As System.Globalization.CultureInfo)
        ' The probe key is the item name followed by My.Settings.P; an empty or missing string
        ' leaves the item's current resources in place.
        Dim strCulture As String = component_resource_manager.GetString(item.Name & My.Settings.P, culture_info)
        If Not String.IsNullOrEmpty(strCulture) Then
            component_resource_manager.ApplyResources(item, item.Name, culture_info)
        End If

        ' Only ToolStripMenuItem has DropDownItems; other items end the walk here.
        If Not TypeOf item Is ToolStripMenuItem Then
            Return
        End If
        Dim tool_strip_menu_item As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)
        For Each menu_item As ToolStripItem In tool_strip_menu_item.DropDownItems
            ApplyLocaleToToolStripItem(menu_item, component_resource_manager, culture_info)
        Next
    End Sub
    ''' <summary>
    ''' Flat, borderless button showing the button1 image on a transparent back, grey when pressed
    ''' or hovered.
    ''' </summary>
    Public Sub setButton(ByVal Obutton As Button)
        Obutton.FlatStyle = FlatStyle.Flat
        Obutton.FlatAppearance.BorderSize = 0
        Obutton.Image = My.Resources.button1
        Obutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Obutton.BackColor = Color.FromArgb(255, 255, 255)
        ' This second assignment replaces the white set just before, so the back color ends
        ' Transparent.
        Obutton.BackColor = Color.Transparent
        Obutton.FlatAppearance.MouseDownBackColor = Color.FromArgb(100, 100, 100)
        Obutton.FlatAppearance.MouseOverBackColor = Color.FromArgb(100, 100, 100)
    End Sub
    ''' <summary>
    ''' Same styling as setButton except the back color ends Navy.
    ''' </summary>
    Public Sub setButtonOp(ByVal Obutton As Button)
        Obutton.FlatStyle = FlatStyle.Flat
        Obutton.FlatAppearance.BorderSize = 0
        Obutton.Image = My.Resources.button1
        Obutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Obutton.BackColor = Color.FromArgb(255, 255, 255)
        Obutton.BackColor = Color.Navy
        Obutton.FlatAppearance.MouseDownBackColor = Color.FromArgb(100, 100, 100)
        Obutton.FlatAppearance.MouseOverBackColor = Color.FromArgb(100, 100, 100)
    End Sub
    Public Sub setButton2(ByVal Obutton As Button)
        Obutton.FlatStyle = FlatStyle.Flat
        Obutton.FlatAppearance.BorderSize = 0
        Obutton.Image = My.Resources.button2
        Obutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Obutton.BackColor = Color.FromArgb(255, 255, 255)
        Obutton.BackColor = Color.Transparent
        Obutton.FlatAppearance.MouseDownBackColor = Color.FromArgb(100, 100, 100)
        Obutton.FlatAppearance.MouseOverBackColor = Color.FromArgb(100, 100, 100)
    End Sub
    Public Sub setButton3(ByVal Obutton As Button)
        Obutton.FlatStyle = FlatStyle.Flat
        Obutton.FlatAppearance.BorderSize = 0
        Obutton.Image = My.Resources.button3
        Obutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Obutton.BackColor = Color.FromArgb(255, 255, 255)
        Obutton.BackColor = Color.Transparent
        Obutton.FlatAppearance.MouseDownBackColor = Color.FromArgb(100, 100, 100)
        Obutton.FlatAppearance.MouseOverBackColor = Color.FromArgb(100, 100, 100)
    End Sub
    Public Sub setButton4(ByVal Obutton As Button)
        Obutton.FlatStyle = FlatStyle.Flat
        Obutton.FlatAppearance.BorderSize = 0
        Obutton.Image = My.Resources.button3
        Obutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Obutton.BackColor = Color.FromArgb(255, 255, 255)
        Obutton.BackColor = Color.Transparent
        Obutton.FlatAppearance.MouseDownBackColor = Color.FromArgb(100, 100, 100)
        Obutton.FlatAppearance.MouseOverBackColor = Color.FromArgb(100, 100, 100)

    End Sub
    Public Sub setButton5(ByVal Obutton As Button)
        Obutton.FlatStyle = FlatStyle.Flat
        Obutton.FlatAppearance.BorderSize = 0
        Obutton.Image = My.Resources.button5
        Obutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Obutton.BackColor = Color.FromArgb(255, 255, 255)
        Obutton.BackColor = Color.Transparent
        Obutton.FlatAppearance.MouseDownBackColor = Color.FromArgb(100, 100, 100)
        Obutton.FlatAppearance.MouseOverBackColor = Color.FromArgb(100, 100, 100)

    End Sub

    ' Window helpers the dialogs call by name.

    ''' <summary>
    ''' Shows (True) or hides the title bar buttons of the window.
    ''' </summary>
    Public Sub showToolbar(ByVal frm As Form, ByVal show As Boolean)
        frm.ControlBox = show
    End Sub

    ''' <summary>
    ''' The base name under which DataRsx looks up the dialog strings.
    ''' </summary>
    Public Function setString(ByVal rm As Resources.ResourceManager) As String
        Return rm.BaseName
    End Function

    ''' <summary>
    ''' The name under which DataRsx looks up a form's strings: the form's own name.
    ''' </summary>
    Public Function getPath(ByVal frm As Form) As String
        Return frm.Name
    End Function

    Public Sub setTitle(ByVal frm As Form, ByVal title As String)
        frm.Text = title
    End Sub

    Public Sub setCaption(ByVal frm As Form, ByVal caption As String)
        frm.Text = caption
    End Sub

    Public Sub setIcon(ByVal frm As Form, ByVal icon As Icon)
        frm.Icon = icon
    End Sub

    ''' <summary>
    ''' With True, a fixed dialog frame: no resizing, no minimize or maximize box, not in the
    ''' taskbar.
    ''' </summary>
    Public Sub setForm(ByVal frm As Form, ByVal isDialog As Boolean)
        If isDialog Then
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.MaximizeBox = False
            frm.MinimizeBox = False
            frm.ShowInTaskbar = False
        End If
    End Sub

    ''' <summary>
    ''' Shows (True) or hides the title bar icon and buttons.
    ''' </summary>
    Public Sub SetFormTitle(ByVal frm As Form, ByVal show As Boolean)
        frm.ShowIcon = show
        frm.ControlBox = show
    End Sub

    ''' <summary>
    ''' Opens the form centred over the given control.
    ''' </summary>
    Public Sub SetParent(ByVal frm As Form, ByVal parent As Control)
        ' Centres the form on the parent's client area in screen coordinates. Example: client area
        ' at 100,100 sized 400 by 300 and a 200 by 100 form give location 200,200.
        Dim area As Rectangle = parent.RectangleToScreen(parent.ClientRectangle)
        ' Manual start position keeps the computed Location when the form is shown.
        frm.StartPosition = FormStartPosition.Manual
        frm.Location = New Point(area.Left + (area.Width - frm.Width) \ 2, area.Top + (area.Height - frm.Height) \ 2)
    End Sub

    ''' <summary>
    ''' False leaves the current start position unchanged.
    ''' </summary>
    Public Sub centerToParent(ByVal frm As Form, ByVal center As Boolean)
        If center Then frm.StartPosition = FormStartPosition.CenterParent
    End Sub

    Public Sub ClearErrProv(ByVal ep As ErrorProvider)
        ep.Clear()
    End Sub

    Public Sub setComboBoxDataSource(ByVal cb As ComboBox, ByVal dt As DataTable)
        cb.DataSource = dt
    End Sub

    ''' <summary>
    ''' The length of a text, 0 for Nothing.
    ''' </summary>
    Public Function getLength(ByVal text As String) As Integer
        Return Len(text)
    End Function

    ''' <summary>
    ''' Ends the edits still pending on the rows of the table, so the caller can save it.
    ''' </summary>
    Public Sub updateDataTable(ByVal dt As DataTable)
        ' Rows in the Deleted state are skipped; every other row, whether added, modified or
        ' unchanged, gets EndEdit.
        For Each row As DataRow In dt.Rows
            If row.RowState <> DataRowState.Deleted Then row.EndEdit()
        Next
    End Sub

End Module
