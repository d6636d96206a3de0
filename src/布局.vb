''' <summary>
''' Where TooLBoxButton puts its text beside its image; 图片 shows the image alone.
''' </summary>
Public Enum 布局
    文字在下
    文字在上
    图片
    文字在右
    文字在左
End Enum
