' Runs a small workgroup messaging service over UDP. StartUDPServer finds the IPv4 address of the
' adapter whose Id is LastID, binds a UdpClient to it on UsePort, and starts a receive loop in
' which each datagram is decoded as GB2312 text, parsed into a MessageClass and dispatched by its
' flag. A Message is shown to the user, an Online request is answered at once with a Respond, and
' a Respond lists the sender. Send and BroadcastSend need the socket that StartUDPServer opens,
' and LastID must be set before the start.
Imports Autodesk
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Net.NetworkInformation

''' <summary>
''' One message on the wire. ConvertToString writes seven '|'-separated fields in constructor
''' order, and ConvertToMessageClass reads them back by position. The two must change together,
''' and no field text may contain '|'.
''' </summary>
Public Class MessageClass
    ''' <summary>
    ''' The address a received message came from; it is not sent.
    ''' </summary>
    Friend SenderIp As IPAddress
    Private Msg1 As String
    Friend Property Msg() As String
        Get
            Return Msg1
        End Get
        Set(ByVal value As String)
            Msg1 = value
        End Set
    End Property
    ''' <summary>
    ''' The &amp; operator in ConvertToString writes a flag as its number (Message 0, Respond 1,
    ''' Online 2), and ConvertToMessageClass converts that number back.
    ''' </summary>
    Public Enum MsgFlags
        Message
        Respond
        Online
    End Enum
    Private Flags1 As MsgFlags
    Friend Property Flags() As MsgFlags
        Get
            Return Flags1
        End Get
        Set(ByVal value As MsgFlags)
            Flags1 = value
        End Set
    End Property
    Private SenderName1 As String
    Friend Property SenderName() As String
        Get
            Return SenderName1
        End Get
        Set(ByVal value As String)
            SenderName1 = value
        End Set
    End Property
    Private Remarks1 As String
    Public Property Remarks() As String
        Get
            Return Remarks1
        End Get
        Set(ByVal value As String)
            Remarks1 = value
        End Set
    End Property
    Private Tag11 As String
    Public Property Tag1() As String
        Get
            Return Tag11
        End Get
        Set(ByVal value As String)
            Tag11 = value
        End Set
    End Property
    Private Tag21 As String
    Public Property Tag2() As String
        Get
            Return Tag21
        End Get
        Set(ByVal value As String)
            Tag21 = value
        End Set
    End Property
    Private Tag31 As String
    Public Property Tag3() As String
        Get
            Return Tag31
        End Get
        Set(ByVal value As String)
            Tag31 = value
        End Set
    End Property
    Friend Sub New(ByVal Msg As String, ByVal Flags As MsgFlags, ByVal SenderName As String, ByVal Remarks As String, Optional ByVal Tag1 As String = "", Optional ByVal Tag2 As String = "", Optional ByVal Tag3 As String = "")
        Msg1 = Msg
        Flags1 = Flags
        SenderName1 = SenderName
        Remarks1 = Remarks
        Tag11 = Tag1
        Tag21 = Tag2
        Tag31 = Tag3
    End Sub
    ''' <summary>
    ''' A Nothing field becomes empty text; for example, ("i", Respond, "PC1", Nothing) gives
    ''' "i|1|PC1||||".
    ''' </summary>
    Friend Function ConvertToString() As String
        Return Msg1 & "|" & Flags1 & "|" & SenderName1 & "|" & Remarks & "|" & Tag11 & "|" & Tag21 & "|" & Tag31
    End Function
End Class

Friend Module UDP

    ''' <summary>
    ''' Carries the socket and the endpoint through BeginReceive's state object to ReceiveCallback.
    ''' </summary>
    Public Class UdpState
        Public udpClient As UdpClient
        Public ipEndPoint As IPEndPoint
        Public Const BufferSize As Integer = 4095
        Public buffer(BufferSize) As Byte
        Public counter As Integer = 0
    End Class
    ''' <summary>
    ''' Host name sent as the sender name of outgoing messages and replies.
    ''' </summary>
    Public WorkName As String = System.Net.Dns.GetHostName
    ''' <summary>
    ''' Id of the network adapter that GetIp and BroadcastSend look up.
    ''' </summary>
    Public LastID As String
    Public Ip As System.Net.IPAddress = Nothing
    ''' <summary>
    ''' Port used both for binding and as the destination port, so every peer must use the same
    ''' value.
    ''' </summary>
    Public UsePort As Integer = 3628
    ''' <summary>
    ''' When set, Respond replies are added to it; when Nothing, they are printed as text lines.
    ''' </summary>
    Public UDPSet As LocalWorkSet = Nothing
    Public notShowMsgTip As Boolean = False
    Public UdpServer As System.Net.Sockets.UdpClient
    Public tListener As Threading.Thread

    '开启本地工作组服务
    Public Function StartUDPServer() As Boolean
        ' Filled by GetWindowRect with the main window's screen rectangle, used to place the error
        ' tip.
        Dim rc As stucts.RECT
        Ip = GetIp()
        ' No IPv4 address on the chosen adapter means no service.
        If Ip Is Nothing Then Return False
        ' A new start replaces any earlier socket. On the first start UdpServer is Nothing, and
        ' the exception from Close is swallowed.
        Try
            UdpServer.Close()
        Catch ex As System.Exception

        End Try
        Try
            ' Binding to one address and port raises SocketException when the address has gone or
            ' the port is taken; both cases are told apart below.
            UdpServer = New System.Net.Sockets.UdpClient(New IPEndPoint(Ip, UsePort))
        Catch er As System.Net.Sockets.SocketException
            Dim _hwnd As IntPtr
            Dim tip As New LocalMsgForm(350)
            _hwnd = PureSpace.Common.GetParent(Application.DocumentManager.MdiActiveDocument.Window.Handle)
            PureSpace.Common.GetWindowRect(_hwnd, rc)
            ' The tip sits 10 pixels above the window's bottom and is centred across it; with Left
            ' 100, Right 1100 and width 350, Left becomes (1000 - 350) \ 2 + 100 = 425.
            tip.Top = rc.Bottom - tip.Height - 10
            tip.Left = (rc.Right - rc.Left - tip.Width) \ 2 + rc.Left
            tip.Label1.Text = "无法打开通讯服务，具体信息请查看命令行"
            tip.Show(TP)
            SetForegroundWindow(Application.MainWindow.Handle)
            Select Case er.ErrorCode
                Case SocketError.AddressNotAvailable
                    Try
                        Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "网络已经断开或上次应用的网络连接发生变化，你需要重新设置有效的连接。")
                    Catch ex As Exception
                    End Try
                Case SocketError.AddressAlreadyInUse
                    Try
                        Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "你已经开启了一个AutoCAD进程或网络端口被其他进程占用。此次无法激活通讯服务。")
                    Catch ex As Exception
                    End Try
                Case Else
                    MsgBox(er.Message, MsgBoxStyle.Exclamation, "工作组通信服务 " & er.ErrorCode)
            End Select
            Return False
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "工作组通信服务")
            Return False
        End Try

        ' Arms the first receive; each callback arms the next.
        ReceiveMsg()
        Return True
    End Function
    Private Sub ReceiveMsg()
        ' A placeholder endpoint; EndReceive overwrites it with the sender's address.
        Dim e As New IPEndPoint(Ip, UsePort)
        Dim s As New UdpState()
        s.udpClient = UdpServer
        s.ipEndPoint = e
        ' ReceiveCallback runs on a thread-pool thread, not the thread that started the service.
        UdpServer.BeginReceive(New AsyncCallback(AddressOf ReceiveCallback), s)
    End Sub
    Private Sub ReceiveCallback(ByVal ar As IAsyncResult)
        Dim s As UdpState = CType(ar.AsyncState, UdpState)
        Dim c As UdpClient = s.udpClient
        Dim e As IPEndPoint = s.ipEndPoint
        Dim receiveBytes() As [Byte]
        Try
            ' EndReceive replaces e with the sender's endpoint, which the handlers below use
            ' as the reply address. If it throws because the socket is closed, the callback
            ' returns without re-arming, and that ends the receive loop; any other error (such
            ' as the reset reported after a reply to a closed port) loses only that packet.
            receiveBytes = c.EndReceive(ar, e)
        Catch ex As System.Exception
            If Not TypeOf ex Is ObjectDisposedException Then ReceiveMsg()
            Return
        End Try
        ' The charset must match the one Send uses, or text outside ASCII is garbled.
        Dim In_str As String = Encoding.GetEncoding("gb2312").GetString(receiveBytes, 0, receiveBytes.Length) '根据指定字符集解码为字符串 
        ' Unparseable text yields an empty object flagged Message, which is then shown as an empty
        ' message.
        Dim MsgClass As MessageClass = ConvertToMessageClass(In_str)
        Select Case MsgClass.Flags
            Case MessageClass.MsgFlags.Message
                MessageArrival(MsgClass, e.Address)
            Case MessageClass.MsgFlags.Respond
                RespondArrival(MsgClass, e.Address)
            Case MessageClass.MsgFlags.Online
                OnlineArrival(MsgClass, e.Address)
        End Select
        ' Re-arming only after handling keeps at most one receive outstanding.
        ReceiveMsg()
    End Sub
    Private Sub MessageArrival(ByVal msg As MessageClass, ByVal senderIp As IPAddress)
        ' The prefix marks whether a message came from this machine's own address (▲) or from
        ' another (▼).
        If senderIp.ToString = Ip.ToString Then
            msg.SenderName = "▲ " & msg.SenderName
        Else
            msg.SenderName = "▼ " & msg.SenderName
        End If
        msg.SenderIp = senderIp
        TP.ShowLocalMsg(msg)
    End Sub
    Private Sub RespondArrival(ByVal msg As MessageClass, ByVal senderIp As IPAddress)
        If UDPSet Is Nothing Then
            TP.ShowLocalMsg(vbLf & "-------" & msg.SenderName & "(" & senderIp.ToString & ")-------（在线）" & vbLf)
        Else
            ' The entry is passed as "name|address".
            UDPSet.AddOneP(msg.SenderName & "|" & senderIp.ToString)
        End If
    End Sub
    Private Sub OnlineArrival(ByVal msg As MessageClass, ByVal senderIp As IPAddress)
        ' The reply goes to the sender's address on UsePort rather than its source port. The body
        ' "i" is not empty, so Send does not skip it.
        Send(New IPEndPoint(senderIp, UsePort), New MessageClass("i", MessageClass.MsgFlags.Respond, WorkName, Nothing).ConvertToString)
    End Sub


    Public Function ConvertToMessageClass(ByVal Msg As String) As MessageClass
        Try
            Dim fields() As String = Msg.Split("|"c)
            ' Text with fewer than seven fields, or a flag that is not a number, throws here and
            ' falls to the empty result; fields after the seventh are ignored.
            Return New MessageClass(fields(0), CType(fields(1), MessageClass.MsgFlags), fields(2), fields(3), fields(4), fields(5), fields(6))
        Catch ex As System.Exception
            Return New MessageClass("", MessageClass.MsgFlags.Message, "", "", "", "", "")
        End Try
    End Function

    Public Function EggOn() As Boolean
        Dim _MykeyOnUser As Microsoft.Win32.RegistryKey
        _MykeyOnUser = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll")
        Dim Egg As String = CType(_MykeyOnUser.GetValue("EGG"), String)
        ' True only when the stored EGG value equals GetSystemCode.f.
        If Egg = GetSystemCode.f Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' The address messages and the online request are sent to: SendTo under the plug-in's key,
    ''' the broadcast address unless it is set.
    ''' </summary>
    Public Function SendToAddress() As IPAddress
        ' Without a SendTo value, the default is the text of IPAddress.Broadcast, 255.255.255.255.
        Return IPAddress.Parse(My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll").GetValue("SendTo", IPAddress.Broadcast.ToString))
    End Function


    '得到本机ipv4地址
    Public Function GetIp() As System.Net.IPAddress
        ' Only Ethernet and Wi-Fi adapters whose Id equals LastID are checked, and the first IPv4
        ' unicast address of the match is returned; no match returns Nothing.
        Dim _ip As System.Net.IPAddress = Nothing
        Dim adapters() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
        For Each adapter As NetworkInterface In adapters
            Select Case adapter.NetworkInterfaceType
                Case NetworkInterfaceType.Ethernet, NetworkInterfaceType.Wireless80211
                    If adapter.Id = LastID Then
                        Dim unicasts As UnicastIPAddressInformationCollection = adapter.GetIPProperties().UnicastAddresses()
                        For Each unicast As UnicastIPAddressInformation In unicasts
                            If unicast.Address.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                                _ip = unicast.Address
                                Return _ip
                            End If
                        Next
                    End If
            End Select

        Next

        Return _ip
    End Function
    '调用upd发送信息，远程iP和port，正文消息
    Public Function Send(ByVal RemotePoint As IPEndPoint, ByVal Message As String) As Boolean
        Try
            ' Empty text sends nothing, and any exception, such as sending before the socket
            ' exists, also makes the result False.
            If Not Message = "" Then
                Dim sendBytes() As Byte = Encoding.GetEncoding("gb2312").GetBytes(Message)
                UdpServer.Send(sendBytes, sendBytes.Length, RemotePoint)
                Return True
            End If
        Catch ex As System.Exception
        End Try
        Return False
    End Function
    Public Sub BroadcastSend(ByVal msg As String)
        Dim ipParts() As String = Ip.ToString.Split("."c)
        ' The broadcast address sets the host bits of the chosen adapter's subnet mask.
        Dim mask() As Byte = NetworkInterface.GetAllNetworkInterfaces().First(Function(a) a.Id = LastID).GetIPProperties().UnicastAddresses.First(Function(u) u.Address.Equals(Ip)).IPv4Mask.GetAddressBytes()
        Dim ipText As String = ""
        Dim i As Integer = 0
        Do
            ' The loop handles octets 0 to 2 with a trailing dot, and octet 3 is appended after it
            ' without one.
            ipText = ipText & (CInt(ipParts(i)) Or (255 - mask(i))) & "."
            i = i + 1
        Loop Until i > 2
        ipText = ipText & (CInt(ipParts(3)) Or (255 - mask(3)))
        ' Sends the text as a Message from WorkName to the subnet broadcast address on UsePort.
        Send(New IPEndPoint(IPAddress.Parse(ipText), UsePort), New MessageClass(msg, MessageClass.MsgFlags.Message, WorkName, Nothing).ConvertToString)
    End Sub

End Module
