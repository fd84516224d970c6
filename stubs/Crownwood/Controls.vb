' Stand-in for the tab and title bar controls of the commercial library Crownwood.DotNetMagic. SKELETON.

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
    End Class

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

    Public Class TitleBar
        Inherits Label
        Public Event ButtonClick As EventHandler
        Public Property ApplyMediaPlayerClearType As Boolean
        Public Property Direction As Common.LayoutDirection
        Public Property GradientActiveColor As Color
        Public Property GradientColoring As GradientColoring
        Public Property MouseOverColor As Color
        Public Property Style As Common.VisualStyle
        Public Property TextAlignment As StringAlignment
        Public Property ArrowButton As ArrowButton
    End Class

End Namespace
