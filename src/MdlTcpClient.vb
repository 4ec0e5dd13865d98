Option Strict On
Option Explicit On

Imports System.Text
Imports System.Net.Sockets

Module MdlTcpClient
    ''' <summary>
    ''' Sends one command on an already connected client. It returns 0 on success and -1 on any
    ''' exception; the exception is not passed on.
    ''' </summary>
    Function PutTcpIpClient(ByRef client As TcpClient, ByVal dt As String) As Integer
        Try
            Dim stream As NetworkStream = client.GetStream()
            Dim sndData() As Byte

            ' Each command ends with two CR LF pairs. ASCII encoding turns any non-ASCII character
            ' into "?".
            sndData = Encoding.ASCII.GetBytes(dt & vbCrLf & vbCrLf)
            stream.Write(sndData, 0, sndData.Length)


            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Sends a command, then takes the reply from a single Read of up to 4007 bytes. It returns 0
    ''' or -1 like PutTcpIpClient.
    ''' </summary>
    Function QeryTcpIpClient(ByRef client As TcpClient, ByVal dt As String, ByRef QryDt As String) As Integer
        Try
            Dim stream As NetworkStream = client.GetStream()
            Dim sndData() As Byte
            Dim i As Integer


            sndData = Encoding.ASCII.GetBytes(dt & vbCrLf & vbCrLf)

            stream.Write(sndData, 0, sndData.Length)

            Dim rcvData(4006) As Byte
            i = stream.Read(rcvData, 0, rcvData.Length)
            QryDt = System.Text.Encoding.Default.GetString(rcvData)
            i = InStr(QryDt, vbCr)
            ' Keeps the text up to and including the first CR: "1.23" CR LF gives "1.23" CR. With
            ' no CR, InStr gives 0 and the result is empty.
            QryDt = Mid(QryDt, 1, i)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Function GetTcpIpClient(ByRef client As TcpClient, ByRef QryDt As String) As Integer
        Try
            Dim stream As NetworkStream = client.GetStream()
            Dim rcvData(4006) As Byte
            Dim i As Integer

            i = stream.Read(rcvData, 0, rcvData.Length)
            QryDt = System.Text.Encoding.Default.GetString(rcvData)
            i = InStr(QryDt, vbCr)
            QryDt = Mid(QryDt, 1, i)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Connects a new client in place of the given one, which is closed, so that each run connects
    ''' afresh. The port text must convert with CInt. A non-numeric port or a failed connect
    ''' returns -1.
    ''' </summary>
    Function OpenTcpIpClient(ByRef client As TcpClient, ByVal strIpAdrs As String, ByVal strPortNo As String) As Integer
        Try
            OpenTcpIpClient = 0
            client.Close()
            client = New TcpClient
            client.Connect(strIpAdrs, CInt(strPortNo))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Sub CloseTcpIpClient(ByRef client As TcpClient)
        ' A client is closed even when it is not connected, so that its socket is released.
        client.Close()
    End Sub


End Module
