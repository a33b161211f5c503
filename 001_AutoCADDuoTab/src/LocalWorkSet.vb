' Edits the settings of a UDP messaging feature. On load it fills the controls from shared UDP
' state, lists Ethernet and Wi-Fi cards with one IPv4 address each, and preselects the card whose
' Id equals UDP.LastID. Saving writes port, card Id, name and tip flag under the host's per-user
' registry key; in immediate mode it also pushes them into UDP and starts its server. Opening the
' second tab sends one Online message, and each reply row arrives through AddOneP. GetMac fills
' CardIDs, IPs and Mac.Items together, so one index addresses all three.
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms.ColumnHeader
Imports Autodesk.AutoCAD.DatabaseServices

Public Class LocalWorkSet

	''' <summary>
	''' Entry i is IPAddress.None when card i has no IPv4 address.
	''' </summary>
	Private IPs As New List(Of IPAddress)

	Private CardIDs As New List(Of String)

	Private Sub LocalWorkSet_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
		UDP.UDPSet = Nothing
	End Sub

	Private Sub LocalWorkSet_Load(sender As Object, e As EventArgs) Handles Me.Load
		' A hidden CeButton3 marks immediate mode, in which the form also loses its close box.
		If CeButton3.Visible = False Then
			CeGroupBox2.Text = "网络设置（立即生效）"
			ControlBox = False
		End If
		PortNumber.Text = UDP.UsePort

		UserName.Text = UDP.WorkName

		NotSHow.Checked = UDP.notShowMsgTip

		GetMac()

		'设置选择的网卡ID
		For i As Integer = 0 To CardIDs.Count - 1
			If UDP.LastID = CardIDs(i) Then
				Mac.SelectedIndex = i
				Exit For
			End If
		Next
		'没有选择上网卡，就默认第一个
		If Mac.SelectedIndex = -1 Then
			Try
				' With no cards at all, index 0 throws, and the empty Catch leaves nothing
				' selected.
				Mac.SelectedIndex = 0
			Catch ex As Exception

			End Try
		End If
	End Sub

	''' <summary>
	''' 获取网卡IP信息
	''' </summary>
	Private Sub GetMac()
		Dim nics() As Net.NetworkInformation.NetworkInterface = Net. _
			NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

		For Each netWorkInterface As Net.NetworkInformation.NetworkInterface In nics
			Select Case netWorkInterface.NetworkInterfaceType
				Case Net.NetworkInformation.NetworkInterfaceType.Ethernet,
					Net.NetworkInformation.NetworkInterfaceType.Wireless80211
					Dim IP As Net.IPAddress = Net.IPAddress.None

					Dim Description As String = netWorkInterface.Description
					Dim Name As String = netWorkInterface.Name
					CardIDs.Add(netWorkInterface.Id)

					Dim addresses As Net.NetworkInformation.UnicastIPAddressInformationCollection =
							netWorkInterface.GetIPProperties().UnicastAddresses

					For Each a As Net.NetworkInformation.UnicastIPAddressInformation In addresses
						If a.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
							IP = a.Address
							' The first, as GetIp binds.
							Exit For
						End If
					Next
					' One address a card, so the list keeps the cards' order.
					IPs.Add(IP)

					Mac.Items.Add(Name + "（" + Description + "）")
				Case Else
			End Select
		Next
	End Sub

	Private Sub Mac_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Mac.SelectedIndexChanged
		Try
			' Index -1 throws here, so IPAdr keeps its old text.
			IPAdr.Text = IPs.Item(Mac.SelectedIndex).ToString
		Catch ex As Exception

		End Try
	End Sub

	Private Sub CeButton1_Click(sender As Object, e As EventArgs) Handles CeButton1.Click
		Dim rd As New Random
		Randomize()
		' The upper bound is exclusive, so ports run from 1024 to 49151. Randomize seeds VB's Rnd,
		' not this Random instance.
		PortNumber.Text = rd.Next(1024, 49152)
	End Sub

	Private Sub CeButton2_Click(sender As Object, e As EventArgs) Handles CeButton2.Click
		Dim Rkey As Microsoft.Win32.RegistryKey

		Rkey = My.Computer.Registry.CurrentUser. _
		OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey +
		"\Applications\" + "AutoCAD Duotab.dll", True)
		Rkey.SetValue("Port", PortNumber.Text)
		' A selected card is needed here; with index -1 this throws after Port is already written.
		Rkey.SetValue("InterfaceID", CardIDs(Mac.SelectedIndex))
		Rkey.SetValue("WorkName", UserName.Text)
		Rkey.SetValue("notShowMsgTip", NotSHow.Checked)
		Rkey.Close()
		UDP.notShowMsgTip = NotSHow.Checked
		UDP.WorkName = UserName.Text

		' Outside immediate mode, port and card reach only the registry, not UDP.
		If CeButton3.Visible = False Then
			UDP.UsePort = PortNumber.Text
			UDP.LastID = CardIDs.Item(Mac.SelectedIndex)
			UDP.StartUDPServer()
		End If
		Me.Close()
	End Sub

	''' <summary>
	''' Keeps the Online query to the first time tab 1 is shown in this form's lifetime.
	''' </summary>
	Private ShowOne As Boolean = True

	''' <summary>
	''' 右在线用户在线列表中可以看到
	''' </summary>
	Private Sub CeTabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CeTabControl1.SelectedIndexChanged
		If ShowOne AndAlso CeTabControl1.SelectedIndex = 1 Then
			' Sent to the address in SendTo, the broadcast address unless it is set.
			UDP.Send(New Net.IPEndPoint(UDP.SendToAddress(), UDP.UsePort),
					 New MessageClass("L", MessageClass.MsgFlags.Online, _
									  UDP.WorkName, Nothing, "", "", "").ConvertToString)
			ShowOne = False
		End If
	End Sub

	Delegate Sub AddOne(s As String)
	Friend Sub AddOneP(s As String)
		' Invoke runs AddOneSub on the form's thread and blocks the caller until it finishes,
		' because the list view must be changed on that thread.
		Me.Invoke(New AddOne(AddressOf AddOneSub), s)
	End Sub

	Private Sub AddOneSub(s As String)
		Dim subItems As Windows.Forms.ListViewItem.ListViewSubItemCollection
		Dim items(1) As ListViewItem.ListViewSubItem
		With s
			Dim item As ListViewItem
			Dim parts() As String = .Split("|")
			item = CeListView1.Items.Add((CeListView1.Items.Count + 1))
			' The item's own collection: Mono's New ListViewSubItemCollection(item) starts an empty one
			' of its own, where Windows' wraps the item's.
			subItems = item.SubItems
			items(0) = New ListViewItem.ListViewSubItem     '为相同集合中的不同项添加所有项所需 
			items(1) = New ListViewItem.ListViewSubItem
			items(0).Text = parts(0)                          '创建项数组 
			items(1).Text = parts(1)
			subItems.AddRange(items)                              '添加子项数组 
		End With
	End Sub

	Private Sub CeButton3_Click(sender As Object, e As EventArgs) Handles CeButton3.Click
		If MsgBox("你确定关闭该功能？", vbQuestion + vbYesNo,
		   "功能关闭在重启后生效") = vbYes Then
			Dim Rkey As Microsoft.Win32.RegistryKey
			Rkey = My.Computer.Registry.CurrentUser. _
		 OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey _
					+ "\Applications\" + "AutoCAD Duotab.dll", True)

			' Resume Next lets every DeleteValue run even when an earlier value is absent.
			On Error Resume Next
			Rkey.DeleteValue("EGG")
			Rkey.DeleteValue("Port")
			Rkey.DeleteValue("InterfaceID")
			Rkey.DeleteValue("WorkName")
			Rkey.DeleteValue("notShowMsgTip")

			Rkey.Close()

			' Hides the menu entries in Com.TP at once, while the registry change takes effect on
			' the next start.
			Com.TP.ToolStripSeparator6.Visible = False
			Com.TP.LocalMsg.Visible = False
			Close()
		End If
	End Sub
End Class
