Namespace My.Resources

    ''' <summary>
    ''' 程序的资源：sbtp 是照片框还没有照片时显示的空白图片。
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly Property sbtp() As System.Drawing.Bitmap
            Get
                ' Every read builds a new blank 320x240 bitmap, so each caller gets its own image.
                Return New System.Drawing.Bitmap(320, 240)
            End Get
        End Property
    End Module
End Namespace
