' Paints the button itself: a light gradient lined up with its parent's area, a rounded highlight
' box while the mouse is over it or pressing it, then the image and caption placed according to
' the 布局 property. The mouse and focus overrides keep MouseState at 0 (idle), 1 (hover) or 2
' (pressed). OnPaint reads that state to decide whether DrawBox runs, and DrawBox reads it again
' to pick its colours. All drawing goes into a BufferedGraphics for the clip area, which is
' rendered in one step over what the base Button painted.
Imports System.Drawing.Drawing2D

Public Class TooLBoxButton
    Inherits Button

    ''' <summary>
    ''' 0 idle, 1 hovered, 2 held down; set only by the mouse and focus overrides below.
    ''' </summary>
    Private MouseState As Integer = 0
    Private new布局 As 布局
    Public Shades As Integer() = {&HFF, &HFB, &HED, &HFF, &HEC, &HB5}

    ''' <summary>
    ''' Chooses how OnPaint splits the client area between image and text; a value OnPaint does not
    ''' list draws the image from the top-left corner with no caption.
    ''' </summary>
    Public Property 布局() As 布局
        Get
            Return new布局
        End Get
        Set(value As 布局)
            new布局 = value

        End Set
    End Property


    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        MouseState = 1
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        MouseState = 0
    End Sub

    Protected Overrides Sub OnMouseDown(mevent As MouseEventArgs)
        MyBase.OnMouseDown(mevent)
        MouseState = 2
    End Sub

    ''' <summary>
    ''' Releasing goes back to the hover state; OnMouseLeave or OnLostFocus later resets it to 0.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(mevent As MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        MouseState = 1

    End Sub

    ''' <summary>
    ''' Losing focus clears any hover or pressed highlight.
    ''' </summary>
    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        MouseState = 0
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Me.ClientRectangle.Width > 0 And Me.ClientRectangle.Height > 0 Then
            ' Parent must be set when painting. The parent's client area, shifted by -Left and
            ' -Top, makes this gradient line up with the parent's, e.g. Left=10, Top=5 gives
            ' origin (-10,-5). The buffer covers only the area being painted, so its Graphics keeps
            ' the button's own coordinates.
            Dim parentArea As Rectangle = Parent.ClientRectangle
            Dim clip As Rectangle = New Rectangle(-Left, -Top, parentArea.Width, parentArea.Height)
            ' Everything is drawn into the buffer first and shown by Render at the end, so a
            ' partly drawn button never reaches the screen.
            Dim currentBC As BufferedGraphicsContext = BufferedGraphicsManager.Current
            '充当缓冲区  
            Dim myBuffer As BufferedGraphics = currentBC.Allocate(e.Graphics, e.ClipRectangle)
            Dim picgraph As Graphics = myBuffer.Graphics
            Dim brush As LinearGradientBrush = New LinearGradientBrush(clip, Color.FromArgb(255, 255, 255), Color.FromArgb(200, 255, 255), LinearGradientMode.Vertical)
            picgraph.FillRectangle(brush, clip)
            brush.Dispose()
            ' The highlight box is drawn under the image and text, and only in the hover or
            ' pressed state.
            If MouseState > 0 Then
                DrawBox(picgraph)
            End If
            If Not Me.Image Is Nothing Then    '有图片的时候
                Dim iw As Integer = Me.Image.Width
                Dim ih As Integer = Me.Image.Height
                ' clip2 starts as the whole client area; each layout narrows it to the image's
                ' half, then offsets it so a smaller image is centred there. Halves are Doubles,
                ' rounded when assigned to Integer.
                Dim clip2 As New Rectangle(0, 0, Me.Width, Me.Height)
                Select Case 布局()
                    Case 布局.文字在下
                        ' E.g. an 80x60 button with a 32x24 image: the top half is (0,0,80,30),
                        ' X=(80-32)/2=24, Y=(30-24)/2=3, and the text centres at (40,45), the
                        ' middle of the lower half.
                        clip2 = New Rectangle(0, 0, Me.Width, Me.Height / 2)
                        If iw < Me.Width Then clip2.X = (Me.Width - iw) / 2
                        If ih < Me.Height / 2 Then clip2.Y = (Me.Height / 2 - ih) / 2

                        DrawString(picgraph, Me.Width / 2, Me.Height / 4 * 3, StringAlignment.Center, StringAlignment.Center)
                    Case 布局.文字在上
                        clip2 = New Rectangle(0, Me.Height / 2, Me.Width, Me.Height / 2)
                        If iw < Me.Width Then clip2.X = (Me.Width - iw) / 2
                        ' Height*3/2 centres the image in the lower half: for Height 60 and ih 24,
                        ' Y=(90-24)/2=33, so the image spans 33..57 inside 30..60.
                        If ih < Me.Height / 2 Then clip2.Y = (Me.Height / 2 * 3 - ih) / 2
                        DrawString(picgraph, Me.Width / 2, Me.Height / 4, StringAlignment.Center, StringAlignment.Center)
                    Case 布局.图片
                        If iw < Me.Width Then clip2.X = (Me.Width - iw) / 2
                        If ih < Me.Height Then clip2.Y = (Me.Height - ih) / 2
                    Case 布局.文字在右
                        clip2 = New Rectangle(0, 0, Me.Width / 2, Me.Height)
                        ' w becomes the text's left edge: the end of the image when it is narrower
                        ' than half the width, otherwise the midline. E.g. Width 100, iw 20: X=15,
                        ' w=35.
                        Dim w As Integer = Me.Width / 2
                        If iw < Me.Width / 2 Then
                            clip2.X = (Me.Width / 2 - iw) / 2
                            w = Me.Image.Width + clip2.X
                        End If
                        If ih < Me.Height Then clip2.Y = (Me.Height - ih) / 2
                        DrawString(picgraph, w, Me.Height / 2, StringAlignment.Near, StringAlignment.Center)
                    Case 布局.文字在左
                        clip2 = New Rectangle(Me.Width / 2, 0, Me.Width / 2, Me.Height)
                        ' Width*3/2 centres the image in the right half, and the far-aligned text
                        ' ends where the image starts. E.g. Width 100, iw 20: X=(150-20)/2=65.
                        If iw < Me.Width / 2 Then clip2.X = (Me.Width / 2 * 3 - iw) / 2
                        If ih < Me.Height Then clip2.Y = (Me.Height - ih) / 2
                        DrawString(picgraph, clip2.X, Me.Height / 2, StringAlignment.Far, StringAlignment.Center)
                End Select
                ' A smaller image is drawn at its own size; a larger one keeps the area's size and
                ' is scaled into it by DrawImage.
                If iw < clip2.Width Then clip2.Width = Me.Image.Width
                If ih < clip2.Height Then clip2.Height = Me.Image.Height

                picgraph.DrawImage(Me.Image, clip2)
            Else
                ' With no image, the caption is centred on the whole button.
                DrawString(picgraph, Me.Width / 2, Me.Height / 2, StringAlignment.Center, StringAlignment.Center)
            End If

            ' A new buffer is allocated on every paint, so it is disposed right after being copied
            ' to the screen.
            myBuffer.Render(e.Graphics)
            myBuffer.Dispose()
        End If

    End Sub

    '绘制标题文字
    Public Sub DrawString(g As Graphics, x As Integer, y As Integer, Optional alignment As Integer = StringAlignment.Near, Optional lineAlignment As Integer = StringAlignment.Near)
        ' Draws Text in ForeColor with a 宋体 9 font, positioned relative to the point (x,y):
        ' Center/Center centres it on the point, while Far makes it end there. Font, brush and
        ' format are created and disposed on each call.
        Dim sf = New StringFormat
        ' The alignments take StringAlignment values.
        sf.Alignment = alignment
        sf.LineAlignment = lineAlignment
        Dim myFont As New System.Drawing.Font("宋体", 9)
        Dim myBrush As New SolidBrush(Me.ForeColor)
        g.DrawString(Me.Text, myFont, myBrush, x, y, sf)
        myFont.Dispose()
        myBrush.Dispose()
        sf.Dispose()
    End Sub

    '绘制框图
    Public Sub DrawBox(g As Graphics)
        ' Bc holds the top and bottom gradient colours: this pair is used while the button is
        ' pressed, the next pair while hovering.
        Dim Bc As Color() = {Color.FromArgb(&HFF, &HF0, &H42), Color.FromArgb(&HFF, &HF0, &H0)}
        If MouseState = 1 Then
            Bc = {Color.FromArgb(&HFF, &HF0, &HD2), Color.FromArgb(&HFF, &HF0, &H78)}
        End If

        Dim p As New Pen(Color.FromArgb(&HC0, &HAE, &HA2))
        ' The gradient spans the whole client area, top colour to bottom colour.
        Dim myBrush = New LinearGradientBrush(Me.ClientRectangle, Bc(0), Bc(1), LinearGradientMode.Vertical)
        '渐变填充底部

        Dim path = New Drawing2D.GraphicsPath()

        ' An octagon with 2-pixel cut corners whose right and bottom edges stop 2 pixels short of
        ' the client size; for 80x60 it spans x 0..78 and y 0..58.
        Dim pl() As Point = {New Point(2, 0), New Point(Me.Width - 4, 0), New Point(Me.Width - 2, 2), New Point(Me.Width - 2, Me.Height - 4), New Point(Me.Width - 4, Me.Height - 2), New Point(2, Me.Height - 2), New Point(0, Me.Height - 4), New Point(0, 2)}
        path.AddPolygon(pl)

        g.FillPath(myBrush, path)
        g.DrawPolygon(p, pl)

        path.Dispose()
        p.Dispose()
        myBrush.Dispose()
    End Sub

End Class
