''' <summary>
''' Each button click builds one tab-separated text line starting with "12" from eleven fixed
''' values, then sends it through a new socket object to the server named in txtServer.
''' </summary>
Public Class frmServerCached

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region
    Private m_Con As L2ATLLib.DBConnClass
    Private m_Sock As L2ATLLib.SocketClass
    Private Sub frmServerCached_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_Sock = New L2ATLLib.SocketClass
        Dim s(0 To 10) As Object
        s(0) = "SampleHero"
        s(1) = 1
        s(2) = 4189
        s(3) = 1
        s(4) = 0
        s(5) = 0
        s(6) = 1
        s(7) = 0
        s(8) = 1
        s(9) = "SampleUser"
        s(10) = ""

        ' The array fills placeholders {0} to {10} in order, so the line reads "12", Tab,
        ' "SampleHero", Tab, "1", Tab, "4189", and so on, ending with an empty field and CRLF.
        Dim pPacket As String = String.Format("12" + vbTab + "{0}" + vbTab + "{1}" + vbTab + "{2}" + vbTab + "{3}" + vbTab + "{4}" + vbTab + "{5}" + vbTab + "{6}" + vbTab + "{7}" + vbTab + "{8}" + vbTab + "{9}" + vbTab + "{10}" + vbCrLf, s)
        ' Pauses only when a debugger is attached, before anything is sent.
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        m_Sock.Send(txtServer.Text, pPacket, "")
        m_Sock = Nothing
        MsgBox("Done")
    End Sub
End Class
