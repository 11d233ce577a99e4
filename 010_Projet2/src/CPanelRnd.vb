' Draws a panel with rounded corners, an optional drop shadow, a solid or linear-gradient fill and
' a border, all inside OnPaintBackground. GetPath builds the outline from the border style, the
' border width and the corner radius clamped by adjustedCurve. The paint routine fills that
' outline, then either strokes it or draws a 3D rectangle with DrawBorder3D. Nothing is drawn
' until the public enablePaint flag is set True, and property setters repaint only at design time,
' so at run time the caller must invalidate the panel after a change.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D


<ToolboxBitmap(GetType(Panel))> _
Public Class CPanelRnd
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Starts False, so the panel paints no background at all, not even the base one, until a
    ''' caller sets it.
    ''' </summary>
    Public enablePaint As Boolean = False

    ''' <summary>
    ''' Serves both as the first gradient colour and as the solid fill when the gradient mode is
    ''' None.
    ''' </summary>
    Private m_BackColor1 As Color = SystemColors.Window
    Private m_BackColor2 As Color = SystemColors.Window
    ''' <summary>
    ''' This is the nested LinearGradientMode, whose None value gives a solid fill.
    ''' </summary>
    Private m_GradientMode As LinearGradientMode = LinearGradientMode.None
    Private m_BorderStyle As Windows.Forms.BorderStyle = Windows.Forms.BorderStyle.None
    Private m_BorderColor As Color = SystemColors.WindowFrame
    ''' <summary>
    ''' Used both as the pen width and, through GetPath, to inset the outline by half of it.
    ''' </summary>
    Private m_BorderWidth As Integer = 1
    ''' <summary>
    ''' Requested radius; adjustedCurve limits it to the control size before it is used.
    ''' </summary>
    Private m_CurveRadius As Integer = 0
    Private m_CurveMode As CornerCurveMode = CornerCurveMode.All
    Private m_Shadow As Boolean
    ''' <summary>
    ''' Positions of the three shadow blend colours, from the shadow outline (0) towards its centre
    ''' (1).
    ''' </summary>
    Private m_PerPos1 As Single = 0.0
    Private m_PerPos2 As Single = 0.1
    Private m_PerPos3 As Single = 1.0
    Private pgb As PathGradientBrush
    ''' <summary>
    ''' After the shadow is filled, the body outline is moved by this amount on both axes, up and to
    ''' the left.
    ''' </summary>
    Private m_ShadowDistance As Single = -10.0
    Private coef As Single
    Public Sub New()


        ' Styles must be set before customInitialisation, because a transparent BackColor is
        ' accepted only once SupportsTransparentBackColor is on.
        MyBase.New()
        '<VB.NET CBuilder Wizard Added>
        SetDefaultControlStyles()
        customInitialisation()
    End Sub

    '<VB.NET CBuilder Wizard Added>
    'Overrides to clean up resources in Dispose method
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim BackBrush As LinearGradientBrush
        Dim path As GraphicsPath
        Dim rect As Rectangle
        Dim bPath As Rectangle
        Dim lightColor As Color
        Dim darkColor As Color
        Dim cb As ColorBlend
        Dim FP As Drawing2D.Matrix
        Dim shadowBrush As PathGradientBrush
        Dim R As Pen

        ' The early exit comes before the base call, so a disabled panel leaves even the plain
        ' background unpainted.
        If Me.enablePaint = False Then Exit Sub
        Me.SuspendLayout()
        ' Fills the client area with the base BackColor, which is transparent, so the area outside
        ' the rounded outline shows the parent.
        MyBase.OnPaintBackground(e)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' Both stops use the same semi-transparent dark grey, so the shadow fades from clear at
        ' its edge to a flat tone inside.
        darkColor = Color.FromArgb(180, 50, 50, 50)
        lightColor = Color.FromArgb(180, 50, 50, 50)
        If m_Shadow Then
            ' Example: a 200x100 client area gives a shadow box (10,10,190,90). The translate
            ' below then puts the body at (0,0,190,90), leaving a 10-pixel shadow strip at the
            ' right and bottom.
            bPath = New Rectangle(Me.ClientRectangle.X + 10, Me.ClientRectangle.Y + 10, Me.ClientRectangle.Width - 10, Me.ClientRectangle.Height - 10)
            path = GetPath(bPath)
            shadowBrush = New PathGradientBrush(path)
            shadowBrush.WrapMode = Drawing2D.WrapMode.Clamp
            cb = New ColorBlend()
            With cb
                .Colors = New Color() {Color.Transparent, darkColor, lightColor}
                ' With the defaults 0, 0.1 and 1, the shadow is transparent on its outline and
                ' reaches full tone one tenth of the way inwards. GDI+ rejects a blend whose first
                ' position is not 0 or whose last is not 1.
                .Positions = New Single() {Me.m_PerPos1, Me.m_PerPos2, Me.m_PerPos3}

            End With

            shadowBrush.InterpolationColors = cb
            e.Graphics.FillPath(shadowBrush, path)
            FP = New Drawing2D.Matrix()
            FP.Translate(Me.m_ShadowDistance, Me.m_ShadowDistance)
            ' The same path object is moved, so the fill and the FixedSingle border below follow
            ' the shifted body rather than the shadow.
            path.Transform(FP)
        Else
            rect = New Rectangle(Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
            path = GetPath(rect)
        End If

        If m_GradientMode = LinearGradientMode.None Then
            'If No Gradient then draw solid background
            BackBrush = New LinearGradientBrush(Me.ClientRectangle, m_BackColor1, m_BackColor1, Drawing2D.LinearGradientMode.Vertical)
        Else
            ' The cast is valid because the nested enum repeats the Drawing2D values 0 to 3; None
            ' never reaches this line.
            BackBrush = New LinearGradientBrush(Me.ClientRectangle, m_BackColor1, m_BackColor2, CType(m_GradientMode, Drawing2D.LinearGradientMode))
        End If

        e.Graphics.FillPath(BackBrush, path)
        BackBrush.Dispose()
        Select Case m_BorderStyle
            Case System.Windows.Forms.BorderStyle.None
            Case System.Windows.Forms.BorderStyle.FixedSingle
                ' The pen follows the rounded path, so the border matches the corners; GetPath has
                ' already inset the path for wide pens.
                R = New Pen(m_BorderColor, m_BorderWidth)
                e.Graphics.DrawPath(R, path)
                R.Dispose()
            Case System.Windows.Forms.BorderStyle.Fixed3D
                ' The 3D border ignores the path and the shadow offset and always frames the whole
                ' client area.
                DrawBorder3D(e.Graphics, Me.ClientRectangle)
            Case Else
        End Select
        BackBrush.Dispose()
        path.Dispose()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Returns a closed outline of rect with the selected corners rounded. On any exception it
    ''' falls back to the full client rectangle.
    ''' </summary>
    Protected Function GetPath(ByVal rect As Rectangle) As GraphicsPath
        Dim path As GraphicsPath
        Dim inset As Integer
        Dim curveSize As Integer
        Dim arcSize As Integer
        Dim x, y As Integer

        path = New GraphicsPath

        'If 3D then draw a ractangular border
        If m_BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D Then
            ' For Fixed3D the rect argument is ignored and the outline is always the full client
            ' area.
            path.AddRectangle(Me.ClientRectangle)
            Return path
        End If

        Try
            inset = 0
            curveSize = 0

            Select Case m_BorderStyle
                Case System.Windows.Forms.BorderStyle.None
                    curveSize = adjustedCurve
                Case System.Windows.Forms.BorderStyle.FixedSingle
                    If m_BorderWidth > 1 Then
                        ' A pen is centred on the path, so half its width is moved inwards; for
                        ' example, a width of 5 gives an inset of 2.
                        inset = CPanelRnd.DoubleToInt(BorderWidth / 2.0)
                    End If
                    curveSize = adjustedCurve
                Case System.Windows.Forms.BorderStyle.Fixed3D
                Case Else

            End Select

            'If No curve, then add rectangle to path
            If curveSize = 0 Then
                'Inset Rect
                rect.Inflate(-inset, -inset)

                path.AddRectangle(rect)
                Exit Try
            End If


            'Create path with curve
            x = rect.Width - 1 - inset
            y = rect.Height - 1 - inset

            arcSize = 1
            ' top right
            If (m_CurveMode And CornerCurveMode.TopRight) <> 0 Then
                ' Arc boxes are diameters, so a radius of 10 gives a 20x20 box. For rect
                ' (0,0,100,50) with no inset, the top-right box is at (79,0).
                arcSize = curveSize * 2
            Else
                ' A 1-pixel arc gives an almost square corner while keeping the path to four arcs
                ' joined by straight lines.
                arcSize = 1
            End If
            ' Arcs go clockwise from the top right; AddArc joins each one to the previous one with
            ' a straight edge.
            path.AddArc(rect.X + x - arcSize, rect.Y + inset, arcSize, arcSize, 270, 90)
            'bottom right
            If (m_CurveMode And CornerCurveMode.BottomRight) <> 0 Then
                arcSize = curveSize * 2
            Else
                arcSize = 1
            End If
            path.AddArc(rect.X + x - arcSize, rect.Y + y - arcSize, arcSize, arcSize, 0, 90)
            ' bottom left
            If (m_CurveMode And CornerCurveMode.BottomLeft) <> 0 Then
                arcSize = curveSize * 2
            Else
                arcSize = 1
            End If
            path.AddArc(rect.X + inset, rect.Y + y - arcSize, arcSize, arcSize, 90, 90)
            ' top left
            If (m_CurveMode And CornerCurveMode.TopLeft) <> 0 Then
                arcSize = curveSize * 2
            Else
                arcSize = 1
            End If
            path.AddArc(rect.Left + inset, rect.Top + inset, arcSize, arcSize, 180, 90)
            ' Closes the gap between the top-left arc and the top-right arc.
            path.CloseFigure()

        Catch ex As Exception
            path.AddRectangle(Me.ClientRectangle)
        End Try
        Return path
    End Function

    ''' <summary>
    ''' Draws a two-pixel sunken frame, with light outer and dark inner lines at the top and left
    ''' and the reverse at the bottom and right. It uses X as the top coordinate and Width and
    ''' Height as the far edges, so it needs a rectangle at the origin, as ClientRectangle is.
    ''' </summary>
    Public Shared Sub DrawBorder3D(ByVal graphics As Graphics, ByVal rectangle As Rectangle)

        ' Turns antialiasing off so the one-pixel lines stay sharp; the Graphics keeps this mode
        ' afterwards.
        graphics.SmoothingMode = SmoothingMode.Default
        graphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, rectangle.X, rectangle.X, rectangle.Width - 1, rectangle.X)
        graphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, rectangle.X, rectangle.X, rectangle.X, rectangle.Height - 1)
        graphics.DrawLine(System.Drawing.SystemPens.ControlDarkDark, rectangle.X + 1, rectangle.X + 1, rectangle.Width - 1, rectangle.X + 1)
        graphics.DrawLine(System.Drawing.SystemPens.ControlDarkDark, rectangle.X + 1, rectangle.X + 1, rectangle.X + 1, rectangle.Height - 1)
        graphics.DrawLine(System.Drawing.SystemPens.ControlLight, rectangle.X + 1, rectangle.Height - 2, rectangle.Width - 2, rectangle.Height - 2)
        graphics.DrawLine(System.Drawing.SystemPens.ControlLight, rectangle.Width - 2, rectangle.Y + 1, rectangle.Width - 2, rectangle.Height - 2)
        graphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, rectangle.X, rectangle.Height - 1, rectangle.Width - 1, rectangle.Height - 1)
        graphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, rectangle.Width - 1, rectangle.Y, rectangle.Width - 1, rectangle.Height - 1)
    End Sub

    ''' <summary>
    ''' Rounds down, not to nearest: 2.5 gives 2 and -2.5 gives -3. Results outside the Int32 range
    ''' make Decimal.ToInt32 throw.
    ''' </summary>
    Public Shared Function DoubleToInt(ByVal value As Double) As Integer
        Dim conv As Decimal
        conv = Decimal.Floor(CDec(value.ToString()))
        Dim size As Integer = Decimal.ToInt32(conv)
        Return size
    End Function


    Private Sub SetDefaultControlStyles()
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' Resizing repaints the whole panel, so the clamped corners and the gradient are rebuilt
        ' for the new size.
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Private Sub customInitialisation()
        Me.SuspendLayout()
        ' Writes the base colour, because the class's own BackColor property shadows it and holds
        ' the gradient colour instead.
        MyBase.BackColor = Color.Transparent
        ' This sets the shadowing property of this class, that is the painted border, not the
        ' Panel's own border.
        Me.BorderStyle = Windows.Forms.BorderStyle.None
        Me.ResumeLayout(False)
    End Sub


    ''' <summary>
    ''' Shadows Control.BackColor, so the designer and any code using this type set the gradient
    ''' start rather than the base colour.
    ''' </summary>
    <Category("Appearance"), Description("Right background color"), DefaultValue(GetType(Color), "Window")> Public Shadows Property BackColor() As Color
        Get
            Return Me.m_BackColor1
        End Get
        Set(ByVal Value As Color)
            Me.m_BackColor1 = Value
            ' Outside design mode nothing repaints here; the caller must invalidate the panel.
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), Description("Left background color"), DefaultValue(GetType(Color), "Window")> Public Property BackColor2() As Color
        Get
            Return Me.m_BackColor2
        End Get
        Set(ByVal Value As Color)
            Me.m_BackColor2 = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), Description("gradient direction"), DefaultValue(GetType(LinearGradientMode), "None")> Public Property GradientMode() As LinearGradientMode
        Get
            Return Me.m_GradientMode
        End Get
        Set(ByVal Value As LinearGradientMode)
            Me.m_GradientMode = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), DefaultValue(GetType(Windows.Forms.BorderStyle), "None"), Description("Border style")> Public Overloads Property BorderStyle() As Windows.Forms.BorderStyle
        Get
            Return Me.m_BorderStyle
        End Get
        Set(ByVal Value As Windows.Forms.BorderStyle)
            Me.m_BorderStyle = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), DefaultValue(GetType(Color), "WindowFrame"), Description("Border color")> Public Overloads Property BorderColor() As Color
        Get
            Return Me.m_BorderColor
        End Get
        Set(ByVal Value As Color)
            Me.m_BorderColor = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), DefaultValue(GetType(Int32), "1"), Description("Border width")> Public Overloads Property BorderWidth() As Integer
        Get
            Return Me.m_BorderWidth
        End Get
        Set(ByVal Value As Integer)
            Me.m_BorderWidth = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), DefaultValue(GetType(Integer), "0"), Description("Curve radius")> Public Property Curvature() As Integer
        Get
            Return Me.m_CurveRadius
        End Get
        Set(ByVal Value As Integer)
            Me.m_CurveRadius = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), DefaultValue(GetType(CornerCurveMode), "All"), Description("Curve style")> Public Overloads Property CurveMode() As CornerCurveMode
        Get
            Return Me.m_CurveMode
        End Get
        Set(ByVal Value As CornerCurveMode)
            Me.m_CurveMode = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when CurveMode is None. Otherwise it returns the radius limited first to half the
    ''' width and then to half the height, rounded down; for example, a 150x40 panel with a
    ''' Curvature of 30 gives 20.
    ''' </summary>
    Private ReadOnly Property adjustedCurve() As Integer
        Get
            Dim size As Integer = 0

            'Limit the radius of the curve to fit the control
            If Not m_CurveMode = CornerCurveMode.None Then
                If m_CurveRadius > (Me.ClientRectangle.Width / 2.0) Then
                    size = CPanelRnd.DoubleToInt(Me.ClientRectangle.Width / 2.0)
                Else
                    size = m_CurveRadius
                End If
                If size > (Me.ClientRectangle.Height / 2.0) Then
                    size = CPanelRnd.DoubleToInt(Me.ClientRectangle.Height / 2.0)
                End If
            End If
            Return size
        End Get
    End Property
    <Category("Appearance"), DefaultValue(GetType(CornerCurveMode), "All"), Description("Shadow")> Public Overloads Property Shadow() As Boolean
        Get
            Return Me.m_Shadow
        End Get
        Set(ByVal Value As Boolean)
            ' Toggles the offset shadow box and the 10-pixel shift of the body in
            ' OnPaintBackground.
            Me.m_Shadow = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <Category("Appearance"), DefaultValue(GetType(CornerCurveMode), "All"), Description("PerPos1")> Public Overloads Property PerPos1() As Single
        Get
            Return Me.m_PerPos1
        End Get
        Set(ByVal Value As Single)
            ' The blend position of the transparent shadow stop; it must stay 0 for GDI+ to accept
            ' the blend.
            Me.m_PerPos1 = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), DefaultValue(GetType(CornerCurveMode), "All"), Description("PerPos2")> Public Overloads Property PerPos2() As Single
        Get
            Return Me.m_PerPos2
        End Get
        Set(ByVal Value As Single)
            ' The blend position where the shadow reaches full tone; it must lie between PerPos1
            ' and PerPos3.
            Me.m_PerPos2 = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <Category("Appearance"), DefaultValue(GetType(CornerCurveMode), "All"), Description("PerPos3")> Public Overloads Property PerPos3() As Single
        Get
            Return Me.m_PerPos3
        End Get
        Set(ByVal Value As Single)
            ' The blend position of the last stop; it must stay 1.
            Me.m_PerPos3 = Value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property



    ''' <summary>Picture file of the panel, as the style dialog (DlgParam) notes and puts back.</summary>
    Public Property ImageFile() As String

    ''' <summary>Gradient direction of the panel: the four of Drawing2D (same values, as Paint casts
    ''' to them) and None for a solid fill.</summary>
    Public Enum LinearGradientMode
        Horizontal = 0
        Vertical = 1
        ForwardDiagonal = 2
        BackwardDiagonal = 3
        ''' <summary>
        ''' Handled before the cast in OnPaintBackground, so it never reaches Drawing2D.
        ''' </summary>
        None = 4
    End Enum
End Class

''' <summary>Corners of a CPanelRnd that are rounded (bit flags, tested with And).</summary>
<Flags()> Public Enum CornerCurveMode
    None = 0
    TopLeft = 1
    TopRight = 2
    BottomLeft = 4
    BottomRight = 8
    ''' <summary>
    ''' Equals 15, so a test against any single corner flag is nonzero.
    ''' </summary>
    All = TopLeft Or TopRight Or BottomLeft Or BottomRight
End Enum
