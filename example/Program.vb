''' <summary>
''' Shows one form with a TooLBoxs of two frames holding a TooLBoxButton for each 布局 and one
''' with text only.
''' </summary>
Module Program

    ''' <summary>
    ''' Each button gets a different solid 24×24 colour as its image, so the five image layouts can
    ''' be told apart on screen.
    ''' </summary>
    Private Function 图标(c As Color) As Bitmap
        Dim bmp As New Bitmap(24, 24)
        Using g = Graphics.FromImage(bmp)
            g.Clear(c)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' All buttons share top 10 and height 72. Only x and w vary, which places them inside the two
    ''' frames added below.
    ''' </summary>
    Private Function 按钮(text As String, l As 布局, img As Image, x As Integer, w As Integer) As TooLBoxButton
        Return New TooLBoxButton With {.Text = text, .布局 = l, .Image = img, .Bounds = New Rectangle(x, 10, w, 72)}
    End Function

    <STAThread>
    Sub Main()
        Dim form As New Form With {.Text = "WControl", .ClientSize = New Size(490, 110)}
        Dim TooLBoxs1 As New TooLBoxs With {.Dock = DockStyle.Fill}
        ' Frames are laid from x=6 with a 4-pixel gap. This one spans 6–202 and holds buttons
        ' 10–194; 排列 spans 206–476 and holds buttons 210–474, inside the 490-wide client.
        TooLBoxs1.框子.Add(New newTooLList("常用", 196))
        TooLBoxs1.框子.Add(New newTooLList("排列", 270))
        TooLBoxs1.Controls.Add(按钮("文字在下", 布局.文字在下, 图标(Color.SteelBlue), 10, 60))
        TooLBoxs1.Controls.Add(按钮("文字在上", 布局.文字在上, 图标(Color.SeaGreen), 72, 60))
        TooLBoxs1.Controls.Add(按钮("图片", 布局.图片, 图标(Color.IndianRed), 134, 60))
        TooLBoxs1.Controls.Add(按钮("文字在右", 布局.文字在右, 图标(Color.Orange), 210, 100))
        TooLBoxs1.Controls.Add(按钮("文字在左", 布局.文字在左, 图标(Color.MediumPurple), 312, 100))
        ' Passing Nothing as the image gives a button that draws only its centred text.
        TooLBoxs1.Controls.Add(按钮("只有文字", 布局.文字在下, Nothing, 414, 60))
        form.Controls.Add(TooLBoxs1)
        Application.Run(form)
    End Sub

End Module
