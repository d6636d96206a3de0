''' <summary>
''' These tests check how TooLBoxs paints its 框子 list. A box is rendered to a bitmap and individual
''' pixels are compared. Frames start at x=6 with 4-pixel gaps, and each frame has a tinted caption
''' strip. A Nothing list leaves only the background.
''' </summary>
Public Class TooLBoxsTests

    Private Shared ReadOnly Edge As Color = Color.FromArgb(&HC0, &HAE, &HA2)

    ''' <summary>
    ''' Render is also shared with TooLBoxButtonTests, and the caller disposes the returned bitmap.
    ''' </summary>
    Friend Shared Function Render(c As Control) As Bitmap
        Dim bmp As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(bmp, New Rectangle(0, 0, c.Width, c.Height))
        Return bmp
    End Function

    <Fact>
    Public Sub DrawsFramesFromSixWithFourPixelGap()
        Dim box As New TooLBoxs With {.Size = New Size(200, 60)}
        box.框子.Add(New newTooLList("甲", 60))
        box.框子.Add(New newTooLList("乙", 80))
        Using bmp = Render(box)
            ' 甲, 60 wide, has edges at 6 and 66. 乙 starts after the gap at 70 and ends at
            ' 70+80=150. 5, 68 and 151 fall outside these edges.
            For Each x In {6, 66, 70, 150}
                Assert.Equal(Edge.ToArgb(), bmp.GetPixel(x, 30).ToArgb())
            Next
            For Each x In {5, 68, 151}
                Assert.NotEqual(Edge.ToArgb(), bmp.GetPixel(x, 30).ToArgb())
            Next
            ' Each frame's caption strip is tinted blue-grey; the background keeps G at 255.
            For Each x In {8, 140}
                ' The strip is sampled five pixels above the bottom of the 60-high box.
                Dim strip = bmp.GetPixel(x, 60 - 5)
                Assert.True(strip.G < &HE0 AndAlso strip.B > strip.R, strip.ToString())
                Assert.Equal(255, CInt(bmp.GetPixel(x, 30).G))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub NothingListPaintsBackgroundOnly()
        Dim box As New TooLBoxs With {.Size = New Size(200, 60), .框子 = Nothing}
        Using bmp = Render(box)
            For y = 0 To 59
                For x = 0 To 199
                    Dim c = bmp.GetPixel(x, y)
                    ' The background may vary in red from 200 to 255, but green and blue stay at
                    ' 255.
                    Assert.True(c.R >= 200 AndAlso c.G = 255 AndAlso c.B = 255, c.ToString())
                Next
            Next
        End Using
    End Sub

End Class
