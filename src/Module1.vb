Imports ADODB
Module Module1
    ''' <summary>
    ''' Single shared ADODB connection for the whole program; it is opened only through cnOpen.
    ''' </summary>
    Public cn As New Connection
    Public Expired As Boolean = True
    Public AddChannel As Boolean = True
    Public TrialTimes As Integer
    Public SuccessReg As Boolean
    Public Trial As Integer
    Public ExpireDate As Date
    Public ChannelID As Integer
    Public ChannelName As String
    Public ChannelUrl As String
    Public HeightSrs As Integer
    Public WidthSrc As Integer
    ''' <summary>
    ''' Must hold the connection string before cnOpen is called.
    ''' </summary>
    Public strConnection As String
    Public SerialNumber As String
    Public bannerlink As String
    Public Sub cnOpen()

        Try
            cn.Open(strConnection, "", "", -1)
        Catch ex As Exception
            ' Any open failure shows its message, then End stops the whole program, so callers
            ' never get an exception back.
            MsgBox(ex.Message)
            End
        End Try
    End Sub
End Module
