' Declares the main window as a designer-generated form: buttons, labels, split containers, a
' combo box, a picture box and a webcam ActiveX control, plus fields for dragging, scaling, paths
' and video capture. Construction builds the controls through InitializeComponent, and Dispose
' later releases the container that holds the components.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports FlexCell
Imports System.Data.OleDb
Imports System.Threading
Imports DirectShowLib
Imports AxWEBCAPPIC



<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Butjczp As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Picold As System.Windows.Forms.PictureBox
    Friend WithEvents mdbMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Chenocut As System.Windows.Forms.CheckBox
    Friend WithEvents cap As AxWEBCAPPIC.AxWEBCAPPICTUREOCX
    Friend WithEvents Butopencam As System.Windows.Forms.Button
    Friend WithEvents Butvidesz As System.Windows.Forms.Button
    Friend WithEvents Butimgesz As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Butbjok As System.Windows.Forms.Button
    Friend WithEvents Butdcard As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Comtj As System.Windows.Forms.ComboBox
    Friend WithEvents Buttj As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Butall As System.Windows.Forms.Button
    Friend WithEvents Butclose As System.Windows.Forms.Button

    ''' <summary>
    ''' Held as a field so a single capture object can be shared across the form's handlers.
    ''' </summary>
    Private cccap As WindowsApplication1.CamClass
    ''' <summary>
    ''' Starts False, so no drag is active until something sets it.
    ''' </summary>
    Dim EnableDrag As Boolean = False
    Dim oldpoint As Point
    Dim newpoint As Point
    ''' <summary>
    ''' Both scale factors start at 1 rather than 0, so multiplying or dividing by them is defined
    ''' before they are first assigned.
    ''' </summary>
    Dim wl As Single = 1
    Dim hl As Single = 1
    Dim rew As Integer
    Dim reh As Integer
    Dim mouseoffset As Point
    Public maxy As Integer
    Public maxx As Integer
    Dim mypath As String
    Dim mypathfile As String
    Dim finame As String
    Dim wcap As Boolean = False
    Dim cam As Capture
    ''' <summary>
    ''' Starts as IntPtr.Zero, so zero can be tested to mean no native pointer is held yet.
    ''' </summary>
    Dim m_ip As IntPtr = IntPtr.Zero
    Private Const VIDEODEVICE As Integer = 0 ' zero based index of video capture device to use
    Private Const VIDEOWIDTH As Integer = 1024 ' Depends on video device caps
    Private Const VIDEOHEIGHT As Integer = 768 ' Depends on video device caps
    Private Const VIDEOBITSPERPIXEL As Integer = 24 ' BitsPerPixel values determined by device
    Dim zptext As String = ""
    Dim dw As Boolean = False
    Dim oldfpath As String

    ''' <summary>
    ''' InitializeComponent must run first, because the WithEvents controls stay Nothing until it
    ''' creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form dispose its handle and child controls even if disposing
        ' the components throws.
        Try
            ' When disposing is False the call comes from finalization, so managed objects are not
            ' touched; components stays Nothing if no component was ever added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
