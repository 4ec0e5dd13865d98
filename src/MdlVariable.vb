' Holds program-wide state shared across modules: the two TcpClient connections, their addresses
' and port numbers, SG command strings and units, the output level, and the connection and abort
' flags.
Option Strict On
Option Explicit On
Module MdlVariable

    Public U38_client As System.Net.Sockets.TcpClient
    Public SG_client As System.Net.Sockets.TcpClient
    Public str_U38_TcpipAddress As String
    Public str_SG_TcpipAddress As String
    Public U38_PortNo As Long
    Public SG_PortNo As Long
    Public SG_OutputLevel As Single
    Public SG_OUTPUT__CMD As String
    Public SG_OUT_ON__CMD As String
    Public SG_OUT_OFF_CMD As String
    Public SG_OUT_LVL_CMD As String
    Public SG_OUT_LVL_UNT As String


    Public SG_SET_FRQ_CMD As String
    Public SG_SET_FRQ_UNT As String
    Public TcpipConnect As Boolean
    Public VCorrAbort As Boolean

End Module
