''' <summary>
''' Declares entry points of the native Sdtapi.dll for use anywhere in the program, and holds two
''' module-wide fields, Comm and CommPort, that callers share; each call goes straight to the DLL,
''' and no other state is kept here.
''' </summary>
Module Module3

    Public Comm As Boolean
    ''' <summary>The port that comin opened; CloseComm takes it back.</summary>
    Public CommPort As Integer
#Region "SdtAPI"
    Public Declare Ansi Function InitComm Lib "Sdtapi.dll" (ByVal iPort As Integer) As Integer
    Public Declare Ansi Function CloseComm Lib "Sdtapi.dll" (ByVal iPort As Integer) As Integer
    Public Declare Ansi Function Authenticate Lib "Sdtapi.dll" () As Integer
    ''' <summary>
    ''' Each String is passed as ANSI, and because a VB Declare passes ByVal String through a copy
    ''' that is written back, text the DLL puts into these arguments reaches the caller.
    ''' </summary>
    Public Declare Ansi Function ReadBaseInfos Lib "Sdtapi.dll" (ByVal iname As String, ByVal isex As String, ByVal folk As String, ByVal birthday As String, ByVal code As String, ByVal addr As String, ByVal agency As String, ByVal startdate As String, ByVal enddate As String) As Integer
    Public Declare Ansi Function ReadBaseInfosPhoto Lib "Sdtapi.dll" (ByVal iname As String, ByVal isex As String, ByVal folk As String, ByVal birthday As String, ByVal code As String, ByVal addr As String, ByVal agency As String, ByVal startdate As String, ByVal enddate As String, ByVal dircoy As String) As Integer
    ''' <summary>
    ''' Overloads the port-taking CloseComm; the compiler chooses this one when the call has no
    ''' argument.
    ''' </summary>
    Public Declare Ansi Function CloseComm Lib "Sdtapi.dll" () As Integer
    ''' <summary>
    ''' LenT is ByRef, so the DLL can write a length back into the caller's variable.
    ''' </summary>
    Public Declare Ansi Function ReadBaseMsgW Lib "Sdtapi.dll" (ByVal pMsg As String, ByRef LenT As Integer) As Integer
    Public Declare Ansi Function ReadBaseMsg Lib "Sdtapi.dll" (ByVal pMsg As String, ByRef LenT As Integer) As Integer
    Public Declare Ansi Function ReadIINSNDN Lib "Sdtapi.dll" (ByVal pIINSNDN As String) As Integer
    Public Declare Ansi Function GetSAMIDToStr Lib "Sdtapi.dll" (ByVal pcSAMID As String) As Integer

#End Region

End Module
