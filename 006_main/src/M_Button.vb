Option Explicit On

Imports System.Drawing.Drawing2D

Namespace Global.M_Button

    ''' <summary>
    ''' M_Button の形・スタイル
    ''' </summary>
    ''' <remarks>デザイナからは M_Button.emunType.BtnShape / XPStyle で参照される</remarks>
    Public Class emunType

        ''' <summary>ボタンの形</summary>
        Public Enum BtnShape
            ''' <summary>角の小さく丸い標準の形</summary>
            Style_Normal = 0
            ''' <summary>四角</summary>
            Rectangle = 1
            ''' <summary>四角(Rectangle と同じ)</summary>
            Rectang = 1
            ''' <summary>角丸</summary>
            すみ丸 = 2
            ''' <summary>楕円</summary>
            Ellipse = 3
        End Enum

        ''' <summary>ボタンの配色</summary>
        Public Enum XPStyle
            ''' <summary>Windows の標準の描画</summary>
            NoneX = 0
            ''' <summary>
            ''' Office2000 paints a flat fill that changes color on hover and press. WindowsXP,
            ''' Lunar, OliveGreen and Silver paint a vertical gradient from white to a style color,
            ''' with WindowsXP handled by the Case Else in GetColors. NoneX never reaches GetColors.
            ''' </summary>
            Office2000 = 1
            WindowsXP = 2
            Lunar = 3
            OliveGreen = 4
            Silver = 5
            ''' <summary>平面(枠あり)</summary>
            Flat = 6
            ''' <summary>平面(マウスが乗ったときだけ枠)</summary>
            FlatStyle = 7
        End Enum

    End Class

    ''' <summary>
    ''' 形(BtnShape)と配色(BtnStyle)を自分で描くボタン
    ''' </summary>
    ''' <remarks></remarks>
    Public Class M_Button
        Inherits System.Windows.Forms.Button

        ''' <summary>
        ''' GetColors and OnPaint read this state. Each mouse override sets it and calls Invalidate
        ''' to repaint.
        ''' </summary>
        Private Enum BtnState
            Normal = 0
            Hover = 1
            Pressed = 2
        End Enum

        ''' <summary>
        ''' The defaults are the small rounded shape and the WindowsXP colors. Rectang has the same
        ''' value as Rectangle, so every test for Rectangle below also covers Rectang.
        ''' </summary>
        Private m_Shape As emunType.BtnShape = emunType.BtnShape.Style_Normal
        Private m_Style As emunType.XPStyle = emunType.XPStyle.WindowsXP
        ''' <summary>
        ''' This offset is added to the point computed by GetAlignedPoint.
        ''' </summary>
        Private m_AdjustImageLocation As Point = New Point(0, 0)
        Private m_State As BtnState = BtnState.Normal

        Public Sub New()
            MyBase.New()
            ' UserPaint with AllPaintingInWmPaint lets OnPaint draw the whole button. Double
            ' buffering avoids flicker from the Invalidate calls made on each mouse change.
            Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        ''' <summary>画像の位置の補正(画像の配置位置からのずれ)</summary>
        Public Property AdjustImageLocation() As Point
            Get
                Return m_AdjustImageLocation
            End Get
            Set(ByVal Value As Point)
                m_AdjustImageLocation = Value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>ボタンの形</summary>
        Public Property BtnShape() As emunType.BtnShape
            Get
                Return m_Shape
            End Get
            Set(ByVal Value As emunType.BtnShape)
                m_Shape = Value
                ' Changing the shape rebuilds Region, so the clipped outline and the clickable
                ' area follow the new shape at once.
                SetShapeRegion()
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>ボタンの配色</summary>
        Public Property BtnStyle() As emunType.XPStyle
            Get
                Return m_Style
            End Get
            Set(ByVal Value As emunType.XPStyle)
                m_Style = Value
                Me.Invalidate()
            End Set
        End Property

#Region "マウスの状態"
        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            m_State = BtnState.Hover
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            m_State = BtnState.Normal
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Only the left button shows the pressed look; other buttons keep the current state.
            If e.Button = MouseButtons.Left Then
                m_State = BtnState.Pressed
                Me.Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' Releasing inside the client area returns to Hover, since the pointer is still over
            ' the button. Releasing after dragging outside returns to Normal.
            If Me.ClientRectangle.Contains(e.X, e.Y) Then
                m_State = BtnState.Hover
            Else
                m_State = BtnState.Normal
            End If
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            ' Region is built from the current size, so it is rebuilt on every resize to keep the
            ' clip matching the new bounds.
            SetShapeRegion()
            Me.Invalidate()
        End Sub
#End Region

#Region "描画"
        ''' <summary>形の輪郭</summary>
        Private Function GetShapePath(ByVal rect As Rectangle) As GraphicsPath
            Dim path As New GraphicsPath
            Dim r As Integer
            ' Ellipse and Rectangle return at once. The other shapes pick a corner radius: 10 for
            ' すみ丸 and 3 for Style_Normal and any other value.
            Select Case m_Shape
                Case emunType.BtnShape.Ellipse
                    path.AddEllipse(rect)
                    Return path
                Case emunType.BtnShape.Rectangle
                    path.AddRectangle(rect)
                    Return path
                Case emunType.BtnShape.すみ丸
                    r = 10
                Case Else
                    r = 3
            End Select
            ' The radius is capped at half the shorter side so the arcs never overlap. For
            ' example, すみ丸 on 40×12 gives r = min(10, 6) = 6. A side under 2 pixels gives r = 0
            ' and a plain rectangle.
            r = Math.Min(r, Math.Min(rect.Width, rect.Height) \ 2)
            If r < 1 Then
                path.AddRectangle(rect)
                Return path
            End If
            ' Four quarter arcs of diameter 2r go clockwise from the top-left corner, at start
            ' angles 180, 270, 0 and 90. GraphicsPath joins them with straight edges, and
            ' CloseFigure adds the last one.
            path.AddArc(rect.Left, rect.Top, r * 2, r * 2, 180, 90)
            path.AddArc(rect.Right - r * 2, rect.Top, r * 2, r * 2, 270, 90)
            path.AddArc(rect.Right - r * 2, rect.Bottom - r * 2, r * 2, r * 2, 0, 90)
            path.AddArc(rect.Left, rect.Bottom - r * 2, r * 2, r * 2, 90, 90)
            path.CloseFigure()
            Return path
        End Function

        ''' <summary>形の外側を切り取る(クリックも形の内側だけ)</summary>
        Private Sub SetShapeRegion()
            ' A zero or negative size leaves Region as it is. OnResize calls this again once the
            ' control has a real size.
            If Me.Width <= 0 OrElse Me.Height <= 0 Then
                Exit Sub
            End If
            If m_Shape = emunType.BtnShape.Rectangle Then
                ' Rectangle needs no clipping, so setting Region to Nothing restores the full
                ' rectangular area.
                Me.Region = Nothing
            Else
                Me.Region = New Region(GetShapePath(New Rectangle(0, 0, Me.Width, Me.Height)))
            End If
        End Sub

        ''' <summary>配色(上・下・枠)</summary>
        Private Sub GetColors(ByRef colTop As Color, ByRef colBottom As Color, ByRef colBorder As Color)
            ' Office2000 and the two flat styles set all three colors themselves and exit. The
            ' hover and press rule at the end therefore applies only to the gradient styles.
            Select Case m_Style
                Case emunType.XPStyle.Office2000
                    colTop = Me.BackColor : colBottom = Me.BackColor : colBorder = SystemColors.ControlDark
                    If m_State = BtnState.Hover Then
                        colTop = Color.FromArgb(182, 189, 210) : colBottom = colTop : colBorder = Color.Navy
                    ElseIf m_State = BtnState.Pressed Then
                        colTop = Color.FromArgb(133, 146, 181) : colBottom = colTop : colBorder = Color.Navy
                    End If
                    Exit Sub
                Case emunType.XPStyle.Flat, emunType.XPStyle.FlatStyle
                    colTop = Me.BackColor : colBottom = Me.BackColor
                    ' Flat always draws a dark border. FlatStyle draws it only when hovered or
                    ' pressed; otherwise it paints the border in BackColor, so the border cannot
                    ' be seen.
                    If m_Style = emunType.XPStyle.Flat OrElse m_State <> BtnState.Normal Then
                        colBorder = SystemColors.ControlDarkDark
                    Else
                        colBorder = Me.BackColor
                    End If
                    If m_State = BtnState.Hover Then
                        colTop = ControlPaint.Light(Me.BackColor) : colBottom = colTop
                    ElseIf m_State = BtnState.Pressed Then
                        colTop = ControlPaint.Dark(Me.BackColor) : colBottom = colTop
                    End If
                    Exit Sub
                Case emunType.XPStyle.Lunar
                    colTop = Color.White : colBottom = Color.FromArgb(169, 196, 233) : colBorder = Color.FromArgb(0, 60, 116)
                Case emunType.XPStyle.OliveGreen
                    colTop = Color.White : colBottom = Color.FromArgb(186, 201, 144) : colBorder = Color.FromArgb(96, 119, 57)
                Case emunType.XPStyle.Silver
                    colTop = Color.White : colBottom = Color.FromArgb(196, 196, 212) : colBorder = Color.FromArgb(112, 112, 128)
                Case Else
                    colTop = Color.White : colBottom = Color.FromArgb(226, 223, 214) : colBorder = Color.FromArgb(0, 60, 116)
            End Select
            ' グラデーションの配色は、マウスが乗ると明るく、押すと上下が逆になる
            If m_State = BtnState.Hover Then
                ' Hover changes only the border color; the fill colors stay those of the style.
                colBorder = Color.FromArgb(248, 179, 48)
            ElseIf m_State = BtnState.Pressed Then
                Dim wk As Color = colTop
                colTop = colBottom
                colBottom = wk
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)
            ' NoneX, or a control 1 pixel or less in either direction, falls back to the base
            ' Button painting.
            If m_Style = emunType.XPStyle.NoneX OrElse Me.Width <= 1 OrElse Me.Height <= 1 Then
                MyBase.OnPaint(pevent)
                Exit Sub
            End If

            Dim g As Graphics = pevent.Graphics
            ' The outline rectangle is one pixel smaller than the control, so the right and bottom
            ' border lines fall inside the client area. The gradient brush still spans the full
            ' size.
            Dim rect As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
            Dim colTop, colBottom, colBorder As Color
            GetColors(colTop, colBottom, colBorder)
            ' A disabled button ignores style and state and uses system control colors. This
            ' colTop is also the background passed to DrawImageDisabled below.
            If Not Me.Enabled Then
                colTop = SystemColors.Control : colBottom = SystemColors.Control : colBorder = SystemColors.ControlDark
            End If

            ' 背景(親の色)と形
            If Me.Parent IsNot Nothing Then
                ' Clearing with the parent's color lets the antialiased edges of a rounded or
                ' elliptical outline blend into the parent's color.
                g.Clear(Me.Parent.BackColor)
            End If
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using path As GraphicsPath = GetShapePath(rect)
                Using br As New LinearGradientBrush(New Rectangle(0, 0, Me.Width, Me.Height), colTop, colBottom, LinearGradientMode.Vertical)
                    g.FillPath(br, path)
                End Using
                Using pn As New Pen(colBorder)
                    g.DrawPath(pn, path)
                End Using
            End Using
            g.SmoothingMode = SmoothingMode.Default

            ' 画像(ImageAlign の位置から AdjustImageLocation だけずらす)
            If Me.Image IsNot Nothing Then
                ' The image is centered by default, or placed 4 pixels from an edge for left,
                ' right, top or bottom alignment. It is then shifted by AdjustImageLocation.
                Dim pt As Point = GetAlignedPoint(Me.ImageAlign, Me.Image.Size)
                pt.Offset(m_AdjustImageLocation.X, m_AdjustImageLocation.Y)
                If Me.Enabled Then
                    g.DrawImage(Me.Image, pt.X, pt.Y, Me.Image.Width, Me.Image.Height)
                Else
                    ControlPaint.DrawImageDisabled(g, Me.Image, pt.X, pt.Y, colTop)
                End If
            End If

            ' 文字(押されているときは右下へ1ドット)
            Dim txtRect As Rectangle = Me.ClientRectangle
            If m_State = BtnState.Pressed Then
                txtRect.Offset(1, 1)
            End If
            Dim txtColor As Color = Me.ForeColor
            If Not Me.Enabled Then
                txtColor = SystemColors.GrayText
            End If
            TextRenderer.DrawText(g, Me.Text, Me.Font, txtRect, txtColor, GetTextFlags(Me.TextAlign))

            ' フォーカス枠
            If Me.Focused AndAlso Me.ShowFocusCues Then
                ' The focus rectangle sits 4 pixels inside each edge.
                Dim fr As Rectangle = Me.ClientRectangle
                fr.Inflate(-4, -4)
                ControlPaint.DrawFocusRectangle(g, fr)
            End If
        End Sub

        Private Function GetAlignedPoint(ByVal align As ContentAlignment, ByVal sz As Size) As Point
            ' The point starts centered. For a 100×30 button and a 16×16 image that is (42, 7);
            ' TopLeft gives (4, 4) and BottomRight gives (80, 10).
            Dim x As Integer = (Me.Width - sz.Width) \ 2
            Dim y As Integer = (Me.Height - sz.Height) \ 2
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    x = 4
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    x = Me.Width - sz.Width - 4
            End Select
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    y = 4
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    y = Me.Height - sz.Height - 4
            End Select
            Return New Point(x, y)
        End Function

        Private Function GetTextFlags(ByVal align As ContentAlignment) As TextFormatFlags
            ' The horizontal and vertical parts of ContentAlignment map separately to
            ' TextFormatFlags, so MiddleCenter gives HorizontalCenter with VerticalCenter.
            ' WordBreak is always on, so long text wraps inside the button.
            Dim flg As TextFormatFlags = TextFormatFlags.WordBreak
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    flg = flg Or TextFormatFlags.Left
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    flg = flg Or TextFormatFlags.Right
                Case Else
                    flg = flg Or TextFormatFlags.HorizontalCenter
            End Select
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    flg = flg Or TextFormatFlags.Top
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    flg = flg Or TextFormatFlags.Bottom
                Case Else
                    flg = flg Or TextFormatFlags.VerticalCenter
            End Select
            Return flg
        End Function
#End Region

    End Class

End Namespace
