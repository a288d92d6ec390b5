' Stand-in for the game server's COM library L2ATLLib, which can't be had here. It holds only
' the members the program calls: SocketClass.Send opens a TCP connection to "host:port", writes
' the packet text and closes; DBConnClass is only declared by frmServerCached.
Imports System.Net.Sockets

Namespace L2ATLLib

    Public Class SocketClass
        ''' <summary>
        ''' Address is "host:port" as typed in the Server box. Returns the number of bytes written.
        ''' </summary>
        Public Function Send(ByVal Address As String, ByVal Packet As String, ByVal Extra As String) As Integer
            Dim pParts() As String = Address.Trim.Split(":"c)
            Dim pData() As Byte = System.Text.Encoding.ASCII.GetBytes(Packet)
            Using pClient As New TcpClient(pParts(0), CInt(pParts(1)))
                pClient.GetStream.Write(pData, 0, pData.Length)
            End Using
            Return pData.Length
        End Function
    End Class

    Public Class DBConnClass
    End Class

End Namespace
