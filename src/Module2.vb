Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' 全局变量：当前报名表、照相行、字段类型，以及注册检查所比较的值。
''' </summary>
Module Module2

    ''' <summary>
    ''' Read by the Sub dbset's neighbours and other forms; empty until a report table is chosen.
    ''' </summary>
    Public actable As String = ""   '当前报名表的表名
    Public acbm As String = ""      '当前报名表的报名表名
    Public rac As Integer           '当前照相的行
    Public lrow As Integer          'Grid1 中最后一条记录的行
    Public coltype() As String = {} '每个字段的类型名，下标与字段的序号相同
    Public hcf As String = vbCrLf   '换行符

    Public bmhstr As String = ""    '机器码
    ''' <summary>
    ''' This value is used both as the salt appended to the machine code in gedueflr and as the
    ''' setting name under which ZhuceForm stores the registration code.
    ''' </summary>
    Public ueypeir As String = "zcm"
    ''' <summary>
    ''' ZhuceForm uses this as the setting name for the second value it saves on registration.
    ''' </summary>
    Public zhdyeir As String = "zcbz"
    Public ieu3gje As String = ""   '本机需要的注册码
    Public zcyn As Boolean = False  '是否已注册

    ' 摄像头控件的用户信息，源程序中没有它们的值。
    Public xuysze As String = ""
    Public xkyeze As String = ""
    Public xlyizc As String = ""

    ''' <summary>
    ''' 由本机的机器名、处理器数和机器标识算出机器码 bmhstr，再由它算出本机需要的注册码。
    ''' 出错时也不抛出，机器码为空时按空串计算。
    ''' </summary>
    Public Sub gedueflr()
        Try
            ' Cleared first, so the hash on the next line is taken with an empty bmhstr prefix and
            ' stays the same however often gedueflr is called.
            bmhstr = ""
            Dim mid As String = ""
            ' When the file is absent, mid stays empty and the machine code depends only on the
            ' machine name and processor count.
            If IO.File.Exists("/etc/machine-id") Then mid = IO.File.ReadAllText("/etc/machine-id").Trim
            Dim h As String = dfrtggdeg(Environment.MachineName & Environment.ProcessorCount & mid)
            ' The 16 hex characters are split into four groups of four joined by dashes, giving a
            ' 19-character code of the form XXXX-XXXX-XXXX-XXXX.
            bmhstr = h.Substring(0, 4) & "-" & h.Substring(4, 4) & "-" & h.Substring(8, 4) & "-" & h.Substring(12, 4)
        Catch ex As Exception
        End Try
        ' This runs outside the Try, so it still runs if building the machine code failed. bmhstr
        ' is now set, so dfrtggdeg prefixes it again ahead of the same text.
        ieu3gje = dfrtggdeg(bmhstr & ueypeir)
    End Sub

    ''' <summary>
    ''' 单向变换：取 bmhstr 与 s 的 SHA256 的前 16 个十六进制字符。
    ''' </summary>
    Public Function dfrtggdeg(ByVal s As String) As String
        ' The result depends on the global bmhstr at call time. The same s therefore hashes
        ' differently before and after gedueflr fills it.
        Dim b() As Byte = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(bmhstr & "|" & s))
        ' Only the first 8 of the 32 hash bytes are kept; BitConverter writes them as uppercase
        ' hex pairs separated by dashes, which are then removed.
        Return BitConverter.ToString(b, 0, 8).Replace("-", "")
    End Function

    ''' <summary>
    ''' 初始设置：数据库 bmzxdb.MDB 在程序目录下。
    ''' </summary>
    Public Sub dbset()
        ' Sets the shared connection string on ClassDB; the database must sit in the folder the
        ' program starts from.
        ClassDB.constr = "Data Source=" & IO.Path.Combine(Application.StartupPath, "bmzxdb.MDB")
    End Sub

End Module
