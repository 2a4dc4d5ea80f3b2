' Stand-in for the camera ActiveX control AxWEBCAPPIC.AxWEBCAPPICTUREOCX (a device), written from the program's calls:
' the live frames are read every 200 ms from the image file named by the environment variable WEBCAP_FRAME
' (a plain grey frame when it is unset or the file is missing). It checks no licence: the keys are only kept.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms

Namespace AxWEBCAPPIC
    Public Class AxWEBCAPPICTUREOCX
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As AxHost.State
        Public Property USERCAPTION As String
        Public Property USERKEY As String
        Public Property LICENSEKEY As String
        Public Property PHOTOWIDTH As Integer
        Public Property PHOTOHEIGHT As Integer

        Private WithEvents tmr As New Timer With {.Interval = 200}
        Private frame As Bitmap   ' the live frame, Nothing while the camera is stopped
        Private photo As Bitmap   ' the frozen frame between STARTCAPTURE and STOPCAPTURE

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Private Shared Function Source() As String
            Dim p As String = Environment.GetEnvironmentVariable("WEBCAP_FRAME")
            If p <> "" AndAlso File.Exists(p) Then Return p
            Return ""
        End Function

        ' Reads the frame file into memory, so the file is not kept locked and can be replaced.
        Private Shared Function ReadFrame() As Bitmap
            Dim p As String = Source()
            If p <> "" Then
                Try
                    Using ms As New MemoryStream(File.ReadAllBytes(p)), img As Image = Image.FromStream(ms)
                        Return New Bitmap(img)
                    End Using
                Catch ex As Exception
                End Try
            End If
            Dim bm As New Bitmap(640, 480)
            Using g As Graphics = Graphics.FromImage(bm)
                g.Clear(Color.Gray)
            End Using
            Return bm
        End Function

        Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
            If photo Is Nothing Then
                If frame IsNot Nothing Then frame.Dispose()
                frame = ReadFrame()
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim img As Bitmap = If(photo, frame)
            If img IsNot Nothing Then e.Graphics.DrawImage(img, ClientRectangle)
        End Sub

        Public Sub STARTCAM()
            If frame Is Nothing Then frame = ReadFrame()
            tmr.Start()
            Invalidate()
        End Sub

        Public Sub STOPCAM()
            tmr.Stop()
            STOPCAPTURE()
            If frame IsNot Nothing Then frame.Dispose()
            frame = Nothing
            Invalidate()
        End Sub

        Public Sub STARTCAPTURE()
            If frame IsNot Nothing Then photo = New Bitmap(frame)
            Invalidate()
        End Sub

        Public Sub STOPCAPTURE()
            If photo IsNot Nothing Then photo.Dispose()
            photo = Nothing
            Invalidate()
        End Sub

        ' Writes the frozen photo (or the current frame) as a JPEG of PHOTOWIDTH x PHOTOHEIGHT to path, taken literally.
        Public Sub SAVETODEFAULTLOCAL(ByVal path As String)
            Dim src As Bitmap = If(photo, If(frame, ReadFrame()))
            Dim w As Integer = If(PHOTOWIDTH > 0, PHOTOWIDTH, src.Width)
            Dim h As Integer = If(PHOTOHEIGHT > 0, PHOTOHEIGHT, src.Height)
            Using bm As New Bitmap(w, h, PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(bm)
                    g.DrawImage(src, 0, 0, w, h)
                End Using
                bm.Save(path, ImageFormat.Jpeg)
            End Using
        End Sub

        Public Sub CONFIGFILTER()
            ShowSource()
        End Sub

        Public Sub CONFIGPIN()
            ShowSource()
        End Sub

        Private Sub ShowSource()
            Dim f As Bitmap = If(frame, ReadFrame())
            Dim p As String = Source()
            MsgBox(If(p = "", "无图像源", p) & vbCrLf & f.Width & "x" & f.Height)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then STOPCAM() : tmr.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
