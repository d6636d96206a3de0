''' <summary>
''' These tests check what TooLBoxButton draws by placing it in a TooLBoxs, rendering it with
''' TooLBoxsTests.Render and reading pixels. The layout test fills the image with solid red, so that
''' the exact rectangle the button gives the image can be found for each 布局. The gradient test
''' compares the button's pixels with its parent's at the button's offset. The hover test drives the
''' mouse and focus handlers through a subclass and reads the centre pixel's blue channel.
''' </summary>
Public Class TooLBoxButtonTests

    ''' <summary>Raises the button's own mouse and focus handlers.</summary>
    Private Class MouseButton
        Inherits TooLBoxButton
        ''' <summary>
        ''' This calls the protected handlers directly, so the button changes state without a real
        ''' mouse or window. The point (5,5) lies inside the button, and an unknown state string
        ''' does nothing.
        ''' </summary>
        Public Sub Raise(state As String)
            Dim m As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
            Select Case state
                Case "enter" : OnMouseEnter(EventArgs.Empty)
                Case "down" : OnMouseDown(m)
                Case "up" : OnMouseUp(m)
                Case "leave" : OnMouseLeave(EventArgs.Empty)
                Case "lostfocus" : OnLostFocus(EventArgs.Empty)
            End Select
        End Sub
    End Class

    ''' <summary>
    ''' SetBounds must run before rendering, because Render sizes its bitmap from the button's Width
    ''' and Height. The parent is returned so a test can render it too.
    ''' </summary>
    Private Shared Function Place(b As TooLBoxButton, left As Integer, top As Integer, w As Integer, h As Integer) As TooLBoxs
        Dim parent As New TooLBoxs With {.Size = New Size(200, 120)}
        b.SetBounds(left, top, w, h)
        parent.Controls.Add(b)
        Return parent
    End Function

    Private Shared Function Solid(w As Integer, h As Integer) As Bitmap
        Dim bmp As New Bitmap(w, h)
        Using g = Graphics.FromImage(bmp)
            g.Clear(Color.Red)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' This compares ARGB values because Color equality also compares names, and pixels read back
    ''' never carry a known-colour name.
    ''' </summary>
    Private Shared Function IsRed(c As Color) As Boolean
        Return c.ToArgb() = Color.Red.ToArgb()
    End Function

    ''' <summary>Asserts that red fills exactly the rectangle r.</summary>
    Private Shared Sub AssertImageAt(bmp As Bitmap, r As Rectangle, what As String)
        ' Right and Bottom are exclusive, so each side checks the last pixel inside and the first
        ' pixel outside. r must therefore not touch the control's edge.
        Assert.True(IsRed(bmp.GetPixel(r.Left, r.Top)), what & " top-left")
        Assert.True(IsRed(bmp.GetPixel(r.Right - 1, r.Bottom - 1)), what & " bottom-right")
        Assert.False(IsRed(bmp.GetPixel(r.Left - 1, r.Top)), what & " left of image")
        Assert.False(IsRed(bmp.GetPixel(r.Left, r.Top - 1)), what & " above image")
        Assert.False(IsRed(bmp.GetPixel(r.Right, r.Bottom - 1)), what & " right of image")
        Assert.False(IsRed(bmp.GetPixel(r.Right - 1, r.Bottom)), what & " below image")
    End Sub

    <Fact>
    Public Sub LaysOutImageAndTextBy布局()
        ' The image is centred in its area. At 60×60 with 文字在下, the area is the top half, 60×30,
        ' giving (60−32)/2=14 and (30−24)/2=3. 文字在上 uses the bottom half, so y=30+3=33. 图片 uses
        ' the whole button, so y=(60−24)/2=18. At 100×40, 文字在右 uses the left half: x=(50−32)/2=9,
        ' y=(40−24)/2=8. 文字在左 gives x=50+9=59.
        Dim cases = {
            (布局.文字在下, New Size(60, 60), New Rectangle(14, 3, 32, 24)),
            (布局.文字在上, New Size(60, 60), New Rectangle(14, 33, 32, 24)),
            (布局.图片, New Size(60, 60), New Rectangle(14, 18, 32, 24)),
            (布局.文字在右, New Size(100, 40), New Rectangle(9, 8, 32, 24)),
            (布局.文字在左, New Size(100, 40), New Rectangle(59, 8, 32, 24))}
        For Each c In cases
            Dim b As New TooLBoxButton With {.Text = "字", .布局 = c.Item1, .Image = Solid(32, 24)}
            Place(b, 10, 5, c.Item2.Width, c.Item2.Height)
            Using bmp = TooLBoxsTests.Render(b)
                AssertImageAt(bmp, c.Item3, c.Item1.ToString())
            End Using
        Next

        ' An image not smaller than its area is scaled to the area: the top half for 文字在下.
        Dim big As New TooLBoxButton With {.布局 = 布局.文字在下, .Image = Solid(80, 80)}
        Place(big, 10, 5, 60, 60)
        Using bmp = TooLBoxsTests.Render(big)
            ' The 80×80 image is scaled to the 60×30 top half. Red therefore reaches (59,29),
            ' while (30,31), just below the area, is not red.
            Assert.True(IsRed(bmp.GetPixel(0, 0)) AndAlso IsRed(bmp.GetPixel(59, 29)))
            Assert.False(IsRed(bmp.GetPixel(30, 31)))
        End Using

        ' With no image only the text is drawn, centred.
        Dim plain As New TooLBoxButton With {.Text = "WWW", .ForeColor = Color.Black}
        Place(plain, 10, 5, 100, 40)
        Using bmp = TooLBoxsTests.Render(plain)
            Dim ink As Rectangle = Rectangle.Empty
            For y = 0 To 39
                For x = 0 To 99
                    ' Dark pixels with G below 128 count as ink, since the background keeps G at
                    ' 255. Their bounding box grows by union.
                    If bmp.GetPixel(x, y).G < 128 Then ink = If(ink.IsEmpty, New Rectangle(x, y, 1, 1), Rectangle.Union(ink, New Rectangle(x, y, 1, 1)))
                Next
            Next
            Assert.False(ink.IsEmpty)
            ' The ink centre must lie within 2 pixels of x=50 and within 3 pixels of y=20.
            Assert.InRange(ink.Left + ink.Width / 2, 48, 52)
            Assert.InRange(ink.Top + ink.Height / 2, 17, 23)
        End Using
    End Sub

    <Fact>
    Public Sub ContinuesParentGradient()
        Dim b As New TooLBoxButton
        Dim parent = Place(b, 10, 5, 60, 60)
        Using outer = TooLBoxsTests.Render(parent), inner = TooLBoxsTests.Render(b)
            For Each p In {New Point(0, 0), New Point(30, 30), New Point(59, 59)}
                ' Red may differ by at most 1 from the parent's pixel shifted by the placement
                ' (10,5). This shows the button continues the parent's gradient rather than
                ' starting its own.
                Assert.InRange(CInt(inner.GetPixel(p.X, p.Y).R) - outer.GetPixel(p.X + 10, p.Y + 5).R, -1, 1)
                Assert.Equal(255, CInt(inner.GetPixel(p.X, p.Y).G))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DrawsFrameOnHoverAndPress()
        Dim b As New MouseButton
        Place(b, 10, 5, 60, 60)
        ' This returns the centre pixel's blue value when R is FF and G is F0, and −1 when no
        ' frame is drawn there.
        Dim blueAt = Function() As Integer
                         Using bmp = TooLBoxsTests.Render(b)
                             Dim c = bmp.GetPixel(30, 30)
                             Return If(c.R = &HFF AndAlso c.G = &HF0, CInt(c.B), -1)
                         End Using
                     End Function
        Assert.Equal(-1, blueAt())
        b.Raise("enter")
        ' Hover gives blue 78–D2, press gives 00–42, and mouse-up returns to the hover range.
        Assert.InRange(blueAt(), &H78, &HD2)
        b.Raise("down")
        Assert.InRange(blueAt(), &H0, &H42)
        b.Raise("up")
        Assert.InRange(blueAt(), &H78, &HD2)
        b.Raise("leave")
        Assert.Equal(-1, blueAt())
        ' A press followed by a lost focus must clear the frame even without a mouse-up.
        b.Raise("down")
        b.Raise("lostfocus")
        Assert.Equal(-1, blueAt())
    End Sub

End Class
