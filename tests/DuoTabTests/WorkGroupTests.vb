Imports AutoCAD_DuoTab
Imports Microsoft.Win32
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' D24 work-group messaging. Each test makes its own adapter, a veth pair holding an address in
''' 127.0.0.0/8 (root only), and points the SendTo setting at it, so no packet leaves the machine.
''' </summary>
<Collection("Host")>
Public Class WorkGroupTests
    ''' <summary>
    ''' The process id makes the adapter name and address differ between test runs on one machine.
    ''' </summary>
    Private Shared ReadOnly Pid As Integer = Process.GetCurrentProcess().Id
    Private Shared ReadOnly Adapter As String = "dtwg" & Pid
    ''' <summary>
    ''' Mod binds tighter than +, so the second octet is 100 plus (Pid &gt;&gt; 16) Mod 100, which
    ''' stays in 100..199. "Or 1" keeps the last octet odd and never 0. For example, Pid 70000 (hex
    ''' 11170) gives 127.101.17.113.
    ''' </summary>
    Private Shared ReadOnly Address As String = "127." & (100 + (Pid >> 16) Mod 100) & "." & ((Pid >> 8) And 255) & "." & ((Pid And 255) Or 1)

    ''' <summary>
    ''' Waiting for each ip call to exit makes every adapter step finish before the next one starts.
    ''' </summary>
    Private Shared Sub Ip(ByVal args As String)
        Using p As Process = Process.Start(New ProcessStartInfo("ip", args) With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    Private Shared Sub WithAdapter(ByVal test As Action)
        ' The adapter is created as a veth pair whose peer carries a "p" suffix. Deleting one end
        ' with "link del" removes both ends.
        Ip("link add " & Adapter & " type veth peer name " & Adapter & "p")
        Ip("addr add " & Address & "/32 dev " & Adapter)
        Ip("link set " & Adapter & " up")
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(HostFixture.Key, True)
            ' SendTo points the work-group service at the adapter's own address.
            k.SetValue("SendTo", Address)
        End Using
        Try
            test()
        Finally
            ' Cleanup runs even when the test fails. It closes the service, hides the menu item
            ' and its separator, deletes every setting the tests may write so that the next test
            ' starts locked, and removes the adapter last.
            HostFixture.Ui(Sub()
                               If UDP.UdpServer IsNot Nothing Then UDP.UdpServer.Close()
                               Com.TP.LocalMsg.Visible = False
                               Com.TP.ToolStripSeparator6.Visible = False
                           End Sub)
            Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(HostFixture.Key, True)
                For Each v As String In New String() {"SendTo", "EGG", "Port", "InterfaceID", "WorkName", "notShowMsgTip"}
                    k.DeleteValue(v, False)
                Next
            End Using
            Ip("link del " & Adapter)
        End Try
    End Sub

    <Fact>
    Public Sub ColonUnlocksThenMessagesAndTheOnlineListArrive()
        WithAdapter(
            Sub()
                ' A second address on the card: the dialog shows the first, which the service binds.
                Ip("addr add 127.99." & ((Pid >> 8) And 255) & "." & ((Pid And 255) Or 1) & "/32 dev " & Adapter)
                ' Typing ":" brings up a message box, which is answered, and then the LocalWorkSet
                ' dialog.
                HostFixture.Ui(Sub() Session.Main.CommandLine.Type(":"))
                Assert.Contains("彩蛋", HostFixture.AnswerMessageBox())
                Dim dlg As LocalWorkSet = HostFixture.WaitForm(Function(f) TypeOf f Is LocalWorkSet)
                HostFixture.Ui(Sub()
                                   Assert.True(Com.TP.LocalMsg.Available)
                                   ' Mac lists each adapter as its name followed by "（". Selecting
                                   ' this adapter must fill IPAdr with Address, not with the
                                   ' 127.99 address added after it.
                                   dlg.Mac.SelectedIndex = dlg.Mac.Items.Cast(Of Object)().ToList().FindIndex(Function(i) CStr(i).StartsWith(Adapter & "（"))
                                   Assert.Equal(Address, dlg.IPAdr.Text)
                                   dlg.CeButton2.PerformClick()
                               End Sub)
                ' Waiting for idle lets the dialog close and the service start before anything is
                ' typed.
                HostFixture.Idle()
                HostFixture.Type(":")
                HostFixture.Type("hello")
                ' An outgoing message is echoed with "▲", the work name and Address, and the echo
                ' ends with "]:hello".
                HostFixture.WaitUntil(Function() HostFixture.CommandLine().Contains("▲ " & UDP.WorkName & "(" & Address & ")"))
                Assert.EndsWith("]:hello", HostFixture.CommandLine().TrimEnd())
                ' The popup says the message went out.
                HostFixture.WaitForm(Function(f) TypeOf f Is LocalMsgForm AndAlso DirectCast(f, LocalMsgForm).Label1.Text = "发送成功")
                HostFixture.Type(":")
                HostFixture.Type("@LIST")
                ' The @LIST request is answered by this instance itself, so its own entry must
                ' appear marked online.
                HostFixture.WaitUntil(Function() HostFixture.CommandLine().Contains("-------" & UDP.WorkName & "(" & Address & ")-------（在线）"))
                ' The settings dialog's user tab lists who answered.
                HostFixture.UiAsync(Sub() Com.TP.LocalMsg.PerformClick())
                dlg = HostFixture.WaitForm(Function(f) TypeOf f Is LocalWorkSet)
                HostFixture.Ui(Sub() dlg.CeTabControl1.SelectedIndex = 1)
                ' Tab 1 lists the instances that answered, and only this one is expected; its
                ' address is in SubItems(2).
                HostFixture.WaitUntil(Function() dlg.CeListView1.Items.Count = 1)
                Assert.Equal(Address, HostFixture.Ui(Function() dlg.CeListView1.Items(0).SubItems(2).Text))
                ' Turning it off hides the item and forgets the unlock.
                HostFixture.Ui(Sub() dlg.CeTabControl1.SelectedIndex = 0)
                ' CeButton3 asks for confirmation, which is answered Yes. After that the item must
                ' be hidden, the dialog closed and EggOn False.
                HostFixture.UiAsync(Sub() dlg.CeButton3.PerformClick())
                HostFixture.AnswerMessageBox(DialogResult.Yes)
                HostFixture.WaitUntil(Function() Not Com.TP.LocalMsg.Available AndAlso Not dlg.Visible)
                Assert.False(HostFixture.Ui(Function() UDP.EggOn()))
            End Sub)
    End Sub

    <Fact>
    Public Sub MalformedPacketKeepsTheServiceAndASendWithoutItFails()
        WithAdapter(
            Sub()
                Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(HostFixture.Key, True)
                    ' EGG and LastID are written directly before StartUDPServer is called, and
                    ' StartUDPServer must return True.
                    k.SetValue("EGG", GetSystemCode.f())
                End Using
                HostFixture.Ui(Sub()
                                   UDP.LastID = Adapter
                                   Assert.True(UDP.StartUDPServer())
                               End Sub)
                Using peer As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
                    Dim target As New IPEndPoint(IPAddress.Parse(Address), UDP.UsePort)
                    ' The 3-byte packet is sent first. The service must survive it, because the
                    ' well-formed "|"-separated gb2312 message sent next has to reach the command
                    ' line.
                    peer.Send(New Byte() {1, 2, 3}, 3, target)
                    Dim msg As Byte() = System.Text.Encoding.GetEncoding("gb2312").GetBytes("still here|0|peer||||")
                    peer.Send(msg, msg.Length, target)
                End Using
                HostFixture.WaitUntil(Function() HostFixture.CommandLine().Contains("▼ peer(127.0.0.1)"))
                Assert.EndsWith("]:still here", HostFixture.CommandLine().TrimEnd())
                ' With the service closed the send fails and says so.
                HostFixture.Ui(Sub() UDP.UdpServer.Close())
                HostFixture.Type(":")
                HostFixture.Type("lost")
                ' A send after the service is closed must leave a line ending in "×".
                Assert.EndsWith("×", HostFixture.CommandLine().TrimEnd())
            End Sub)
    End Sub
End Class
