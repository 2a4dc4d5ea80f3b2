''' <summary>
''' 照相：包装一个摄像头控件，GrabImage 把它拍下的照片存到文件。
''' </summary>
Public Class CamClass
    ''' <summary>
    ''' Set only by the constructor and used by each GrabImage call.
    ''' </summary>
    Private cam As AxWEBCAPPIC.AxWEBCAPPICTUREOCX

    Public Sub New(ByVal c As AxWEBCAPPIC.AxWEBCAPPICTUREOCX)
        cam = c
    End Sub

    Public Sub GrabImage(ByVal file As String)
        ' Capture is started before the save to the given file.
        cam.STARTCAPTURE()
        cam.SAVETODEFAULTLOCAL(file)
    End Sub
End Class

''' <summary>
''' 视频捕获（Form1 只声明它的字段）。
''' </summary>
Public Class Capture
End Class
