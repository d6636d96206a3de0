' Paints a panel holding a horizontal row of rounded frames, one for each newTooLList item in 框子,
' with a gradient caption strip along each frame's bottom that shows the item's text. OnPaint
' fills the clip area with a light gradient in an off-screen buffer. It then walks the list left
' to right, passing each item's Width and Text to DrawBox with a running X, and renders the
' buffer. The designer serializes the list as content, so items edited there are written out one
' by one.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

<Serializable()> _
Public Class newTooLList
    ''' <summary>
    ''' The parameterless constructor lets the designer's collection editor and serializer create
    ''' items.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(text As String, w As Integer)
        _W = w
        _text = text
    End Sub
    ''' <summary>
    ''' NotifyParentProperty makes the designer treat an edit here as a change to the owning
    ''' property.
    ''' </summary>
    <NotifyParentProperty(True)> _
<DescriptionAttribute("在框下面显示的标题文本")> _
Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            _text = value
        End Set
    End Property
    Private _text As String
    ''' <summary>
    ''' Frame width in pixels: the right edge is drawn at X+Width, and the next frame starts 4
    ''' pixels after it.
    ''' </summary>
    <NotifyParentProperty(True)> _
<DescriptionAttribute("框子的宽度")> _
Public Property Width() As Integer
        Get
            Return _W
        End Get
        Set(ByVal value As Integer)
            _W = value
        End Set
    End Property
    Private _W As Integer
End Class
Public Class TooLBoxs
    Inherits Panel

    ''' <summary>
    ''' Can be set to Nothing through 框子; OnPaint then draws only the background.
    ''' </summary>
    Private nList As New List(Of newTooLList)
    ''' <summary>
    ''' Content serialization makes the designer add each item to the existing list instead of
    ''' assigning a new list.
    ''' </summary>
    <Category("外观")> _
    <Bindable(True)> _
  <DescriptionAttribute("显示的外框")> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property 框子() As List(Of newTooLList)
        Get
            Return nList
        End Get
        Set(value As List(Of newTooLList))
            nList = value
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        If Me.ClientRectangle.Width > 0 And Me.ClientRectangle.Height > 0 Then
            Dim currentBC As BufferedGraphicsContext = BufferedGraphicsManager.Current
            '充当缓冲区  
            Dim myBuffer As BufferedGraphics = currentBC.Allocate(e.Graphics, e.ClipRectangle)
            Dim picgraph As Graphics = myBuffer.Graphics
            ' A LinearGradientBrush cannot be built from an empty rectangle, so an empty clip
            ' skips the background.
            If e.ClipRectangle.Width > 0 And e.ClipRectangle.Height > 0 Then
                Dim brush As LinearGradientBrush = New LinearGradientBrush(e.ClipRectangle, Color.FromArgb(255, 255, 255), Color.FromArgb(200, 255, 255), LinearGradientMode.Vertical)
                picgraph.FillRectangle(brush, e.ClipRectangle)
                brush.Dispose()
            End If

            If Not nList Is Nothing Then
                ' Frames start 6 pixels from the left with 4-pixel gaps: widths 100 and 60 place
                ' frames at 6..106 and 110..170.
                Dim boxX = 6
                For i = 0 To nList.Count - 1
                    Dim item = nList(i)
                    DrawBox(picgraph, boxX, item.Width, item.Text)
                    boxX += item.Width + 4
                Next

            End If
            myBuffer.Render(e.Graphics)
            myBuffer.Dispose()
        End If
    End Sub

    '绘制框图
    Public Sub DrawBox(g As Graphics, X As Integer, W As Integer, Txt As String)
        Dim p As New Pen(Color.FromArgb(&HC0, &HAE, &HA2))
        ' The brush spans the whole panel diagonally, so the caption strips of all frames share
        ' one continuous gradient rather than each starting it again.
        Dim myBrush = New LinearGradientBrush(Me.ClientRectangle, Color.FromArgb(&HB1, &HD5, &HDE), Color.FromArgb(&HA0, &HC1, &HC8), LinearGradientMode.ForwardDiagonal)
        '渐变填充底部
        Dim rect As New Rectangle(X + 1, Me.Height - 22, W - 1, 19)
        ' The strip runs from Height-22 down to Height-3, the bottom edge line, starting one pixel
        ' inside the left edge.
        g.FillRectangle(myBrush, rect)
        '左上角
        rect = New Rectangle(X, 6, 6, 6)
        ' Each corner is a quarter of a 6-pixel circle; the edge lines end 3 pixels from the
        ' corners to meet the arcs, e.g. the top edge at y=6 and the sides from y=9.
        g.DrawArc(p, rect, 180, 90)
        '右上角
        rect = New Rectangle(X + W - 6, 6, 6, 6)
        g.DrawArc(p, rect, -90, 90)
        '左下角
        rect = New Rectangle(X, Me.Height - 9, 6, 6)
        g.DrawArc(p, rect, 90, 90)
        '右下角
        rect = New Rectangle(X + W - 6, Me.Height - 9, 6, 6)
        g.DrawArc(p, rect, 0, 90)
        '上边缘
        g.DrawLine(p, X + 3, 6, X + W - 3, 6)
        '下边缘
        g.DrawLine(p, X + 3, Me.Height - 3, X + W - 3, Me.Height - 3)
        '左边缘
        g.DrawLine(p, X, 9, X, Me.Height - 6)
        '右边缘
        g.DrawLine(p, X + W, 9, X + W, Me.Height - 6)

        Dim sf = New StringFormat()
        sf.Alignment = StringAlignment.Center
        Dim myFont As New Font("宋体", 9)
        ' The caption is centred on the frame's middle and starts 19 pixels above the bottom,
        ' inside the strip.
        g.DrawString(Txt, myFont, Brushes.Blue, X + W / 2, Me.Height - 19, sf)

        myFont.Dispose()
        sf.Dispose()
        p.Dispose()
        myBrush.Dispose()
    End Sub

End Class
