' Stand-in for the PureComponents NicePanel: a panel that frames its form, drawing the header and
' footer texts in the colours and fonts of its style, with buttons that close and minimize the form.
' The other style settings are only kept.
Imports System.Drawing.Drawing2D

Namespace PureComponents.NicePanel

    Public Enum ImageClipArt
        NoClipArt
    End Enum

    Public Enum ContainerImageSize
        Small
        Medium
        Large
    End Enum

    Public Enum MouseMoveTarget
        None
        ControlBox
    End Enum

    Public Enum BorderStyle
        None
        Simple
    End Enum

    Public Enum CaptionAlign
        Left
        Right
    End Enum

    Public Enum FillStyle
        None
        Solid
        Gradient
    End Enum

    Public Enum Shape
        Rectangle
        RoundedCorner
    End Enum

    Public Enum PanelHeaderSize
        Small = 16
        Regular = 20
        Large = 28
    End Enum

    Public Class HeaderImage
        Public Property ClipArt As ImageClipArt
        Public Property Image As Image
    End Class

    Public Class ContainerImage
        Inherits HeaderImage

        Public Property Alignment As ContentAlignment
        Public Property Size As ContainerImageSize
        Public Property Transparency As Integer
    End Class

    Public Class ContainerStyle
        Public Property BackColor As Color
        Public Property BaseColor As Color
        Public Property BorderColor As Color
        Public Property BorderStyle As BorderStyle
        Public Property CaptionAlign As CaptionAlign
        Public Property FadeColor As Color
        Public Property FillStyle As FillStyle
        Public Property FlashItemBackColor As Color
        Public Property FocusItemBackColor As Color
        Public Property Font As Font
        Public Property ForeColor As Color
        Public Property Shape As Shape
    End Class

    Public Class PanelHeaderStyle
        Public Property BackColor As Color
        Public Property ButtonColor As Color
        Public Property FadeColor As Color
        Public Property FillStyle As FillStyle
        Public Property FlashBackColor As Color
        Public Property FlashFadeColor As Color
        Public Property FlashForeColor As Color
        Public Property Font As Font
        Public Property ForeColor As Color
        Public Property Size As PanelHeaderSize = PanelHeaderSize.Regular
        Public Property TextAlign As ContentAlignment = ContentAlignment.MiddleLeft
    End Class

    Public Class PanelStyle
        Public Property ContainerStyle As ContainerStyle
        Public Property FooterStyle As PanelHeaderStyle
        Public Property HeaderStyle As PanelHeaderStyle
    End Class

    Public Class NicePanel
        Inherits Panel

        Public Property CollapseButton As Boolean
        Public Property ContainerImage As ContainerImage
        Public Property ContextMenuButton As Boolean
        Public Property FooterImage As HeaderImage
        Public Property HeaderImage As HeaderImage
        Public Property IsExpanded As Boolean
        Public Property MouseMoveTarget As MouseMoveTarget
        Public Property OriginalFooterVisible As Boolean
        Public Property OriginalHeight As Integer
        Public Property Resizable As Boolean
        Public Property Style As New PanelStyle With {.ContainerStyle = New ContainerStyle, .FooterStyle = New PanelHeaderStyle, .HeaderStyle = New PanelHeaderStyle}
        Private _HeaderText As String
        Private _FooterText As String
        Private ReadOnly CloseBox As New Button With {.Text = "x", .Size = New Size(24, 22), .Padding = Padding.Empty, .BackColor = SystemColors.Control, .ForeColor = Color.Black, .Visible = False}
        Private ReadOnly MinimizeBox As New Button With {.Text = "-", .Size = New Size(24, 22), .Padding = Padding.Empty, .BackColor = SystemColors.Control, .ForeColor = Color.Black, .Visible = False}

        Public Sub New()
            ResizeRedraw = True
            Controls.Add(CloseBox)
            Controls.Add(MinimizeBox)
            AddHandler CloseBox.Click, Sub() FindForm().Close()
            AddHandler MinimizeBox.Click, Sub() FindForm().WindowState = FormWindowState.Minimized
        End Sub

        Public Property CloseButton As Boolean
            Get
                Return CloseBox.Visible
            End Get
            Set(ByVal value As Boolean)
                CloseBox.Visible = value
            End Set
        End Property

        Public Property MinimizeButton As Boolean
            Get
                Return MinimizeBox.Visible
            End Get
            Set(ByVal value As Boolean)
                MinimizeBox.Visible = value
            End Set
        End Property

        Public Property HeaderText As String
            Get
                Return _HeaderText
            End Get
            Set(ByVal value As String)
                _HeaderText = value
                Invalidate()
            End Set
        End Property

        Public Property FooterText As String
            Get
                Return _FooterText
            End Get
            Set(ByVal value As String)
                _FooterText = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            CloseBox.Location = New Point(Width - CloseBox.Width - 4, 4)
            MinimizeBox.Location = New Point(CloseBox.Left - MinimizeBox.Width - 2, 4)
        End Sub

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            e.Graphics.Clear(Style.ContainerStyle.BackColor)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim footerHeight As Integer = Style.FooterStyle.Size
            DrawBar(e.Graphics, New Rectangle(0, 0, Width, Style.HeaderStyle.Size), Style.HeaderStyle, HeaderText, HeaderImage)
            DrawBar(e.Graphics, New Rectangle(0, Height - footerHeight, Width, footerHeight), Style.FooterStyle, FooterText, FooterImage)
            If Style.ContainerStyle.BorderStyle <> BorderStyle.None Then
                Using pen As New Pen(Style.ContainerStyle.BorderColor)
                    e.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
                End Using
            End If
        End Sub

        Private Sub DrawBar(ByVal g As Graphics, ByVal area As Rectangle, ByVal barStyle As PanelHeaderStyle, ByVal text As String, ByVal image As HeaderImage)
            Using brush As Brush = If(barStyle.FillStyle = FillStyle.Gradient, New LinearGradientBrush(area, barStyle.BackColor, barStyle.FadeColor, LinearGradientMode.Vertical), New SolidBrush(barStyle.BackColor))
                g.FillRectangle(brush, area)
            End Using
            Dim textArea As Rectangle = Rectangle.Inflate(area, -4, 0)
            If image IsNot Nothing AndAlso image.Image IsNot Nothing Then
                g.DrawImage(image.Image, textArea.X, area.Y + (area.Height - 16) \ 2, 16, 16)
                textArea.X += 20
            End If
            Dim rightAligned As Boolean = (barStyle.TextAlign And (ContentAlignment.TopRight Or ContentAlignment.MiddleRight Or ContentAlignment.BottomRight)) <> 0
            TextRenderer.DrawText(g, text, If(barStyle.Font, Font), textArea, barStyle.ForeColor, TextFormatFlags.VerticalCenter Or If(rightAligned, TextFormatFlags.Right, TextFormatFlags.Left))
        End Sub
    End Class

End Namespace
