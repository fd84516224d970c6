' Stand-in for the tab and title bar controls of the commercial library Crownwood.DotNetMagic.

Namespace Crownwood.DotNetMagic.Common
    Public Enum VisualStyle
        IDE2005
    End Enum
    Public Enum LayoutDirection
        Horizontal
        Vertical
    End Enum
End Namespace

Namespace Crownwood.DotNetMagic.Controls

    Public Enum OfficeStyle
        DarkEnhanced
    End Enum
    Public Enum GradientColoring
        LightBackToDarkBack
    End Enum
    Public Enum ArrowButton
        Left
        Right
    End Enum

    ''' <summary>A WinForms tab page; Title is its tab's text. The colours are only kept.</summary>
    Public Class TabPage
        Inherits System.Windows.Forms.TabPage
        Public Property Title As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property
        Public Property InactiveBackColor As Color
        Public Property InactiveTextBackColor As Color
        Public Property InactiveTextColor As Color
        Public Property SelectBackColor As Color
        Public Property SelectTextBackColor As Color
        Public Property SelectTextColor As Color
        Public Property Selected As Boolean
        Public Property ToolTip As String
            Get
                Return ToolTipText
            End Get
            Set(value As String)
                ToolTipText = value
            End Set
        End Property
    End Class

    ''' <summary>A WinForms tab control; the style properties are only kept.</summary>
    Public Class TabControl
        Inherits System.Windows.Forms.TabControl
        Public Property AllowDragReorder As Boolean
        Public Property MediaPlayerDockSides As Boolean
        Public Property OfficeDockSides As Boolean
        Public Property OfficeStyle As OfficeStyle
        Public Property ShowDropSelect As Boolean
        Public Property Style As Common.VisualStyle
        Public Property TextTips As Boolean
    End Class

    ''' <summary>A title bar: its text (turned when Vertical) and an arrow in a square at its start
    ''' (top when Vertical, else left); a click on the arrow raises ButtonClick.</summary>
    Public Class TitleBar
        Inherits Label

        Public Event ButtonClick As EventHandler

        Private m_Direction As Common.LayoutDirection = Common.LayoutDirection.Horizontal
        Private m_ArrowButton As ArrowButton = ArrowButton.Left

        Public Property ApplyMediaPlayerClearType As Boolean
        Public Property GradientActiveColor As Color
        Public Property GradientColoring As GradientColoring
        Public Property MouseOverColor As Color
        Public Property Style As Common.VisualStyle
        Public Property TextAlignment As StringAlignment

        Public Property Direction As Common.LayoutDirection
            Get
                Return m_Direction
            End Get
            Set(value As Common.LayoutDirection)
                m_Direction = value
                Invalidate()
            End Set
        End Property

        Public Property ArrowButton As ArrowButton
            Get
                Return m_ArrowButton
            End Get
            Set(value As ArrowButton)
                m_ArrowButton = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The square of the arrow, in client coordinates.</summary>
        Private ReadOnly Property ButtonRectangle As Rectangle
            Get
                Dim size As Integer = If(m_Direction = Common.LayoutDirection.Vertical, Width, Height)
                Return New Rectangle(0, 0, size, size)
            End Get
        End Property

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button = MouseButtons.Left AndAlso ButtonRectangle.Contains(e.Location) Then RaiseEvent ButtonClick(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim b As Rectangle = ButtonRectangle
            Dim cx As Integer = b.Width \ 2, cy As Integer = b.Height \ 2, d As Integer = Math.Max(2, b.Width \ 5)
            Dim tip As Integer = If(m_ArrowButton = ArrowButton.Left, -d, d)
            Using brush As New SolidBrush(ForeColor), format As New StringFormat()
                e.Graphics.DrawRectangle(SystemPens.ControlDark, b.X, b.Y, b.Width - 1, b.Height - 1)
                e.Graphics.FillPolygon(brush, {New Point(cx + tip, cy), New Point(cx - tip, cy - d), New Point(cx - tip, cy + d)})
                Dim rect As Rectangle
                If m_Direction = Common.LayoutDirection.Vertical Then
                    ' Turned a quarter clockwise: x runs down the bar.
                    e.Graphics.TranslateTransform(Width, 0)
                    e.Graphics.RotateTransform(90)
                    rect = New Rectangle(b.Height, 0, Height - b.Height, Width)
                Else
                    rect = New Rectangle(b.Width, 0, Width - b.Width, Height)
                End If
                format.Alignment = TextAlignment
                format.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString(Text, Font, brush, rect, format)
            End Using
        End Sub
    End Class

End Namespace
