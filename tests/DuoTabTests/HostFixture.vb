Imports System.Threading
Imports System.Runtime.InteropServices
Imports AutoCAD_DuoTab
Imports Microsoft.Win32

''' <summary>
''' Starts the AutoCAD stand-in host once for all the plug-in's tests, as its user starts it: the
''' host opens the first drawing, loads "AutoCAD DuoTab for 2006.dll" (DuoTab.Initialize) and opens the
''' others, on a thread of its own that runs the message loop. The registry is the test host's own
''' (HOME in test.runsettings), emptied first, so the plug-in starts as on its first run.
''' </summary>
Public Class HostFixture
    Implements IDisposable

    ''' <summary>The drawings and files the tests make, in the test host's own home.</summary>
    Public Shared ReadOnly Folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "files")
    ''' <summary>The plug-in's registry key, under HKCU.</summary>
    Public Shared ReadOnly Key As String = Registration.ProductRootKey & "\Applications\AutoCAD DuoTab.dll"
    Private ReadOnly WindowManager As Process

    Public Sub New()
        Dim home As String = Environment.GetEnvironmentVariable("HOME")
        If home.StartsWith("/tmp/") AndAlso Directory.Exists(Path.Combine(home, ".mono")) Then Directory.Delete(Path.Combine(home, ".mono"), True)
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        ' The update check at the bar's start asks this machine (no server there), not the vendor's site.
        Registry.CurrentUser.CreateSubKey(Key).SetValue("UpdateUrl", "http://127.0.0.1:9/")
        Directory.CreateDirectory(Folder)
        Dim first As String = Drawing("first.dwg", "AC1024", "Line|0|1|Continuous|0,0,0|50,50,0", "Circle|0|3|Continuous|20,10,0|8")
        Dim second As String = Drawing("second.dwg", "AC1018", "Line|0|2|Continuous|-20,0,0|20,0,0")
        Dim plugin As String = Path.Combine(Path.GetDirectoryName(GetType(DuoTab).Assembly.Location), "AutoCAD DuoTab for 2006.dll")
        ' The shell stand-ins (stubs/bin) as the start command puts them on PATH, logging here.
        Dim stubsBin As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(plugin), "..", "..", "..", "..", "..", "stubs", "bin"))
        Environment.SetEnvironmentVariable("PATH", stubsBin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("SHELL_STUB_LOG", ShellLog)
        ' A window manager, as a user's desktop has one: openbox, which leaves a display that has one
        ' as it is. The host starts once it holds the screen (the WM_S0 selection).
        WindowManager = Process.Start(New ProcessStartInfo("openbox") With {.UseShellExecute = False})
        XDisplay = XOpenDisplay(IntPtr.Zero)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While XGetSelectionOwner(XDisplay, XInternAtom(XDisplay, "WM_S0", 0)) = IntPtr.Zero AndAlso sw.ElapsedMilliseconds < 10000
            Thread.Sleep(50)
        Loop
        Dim started As New ManualResetEvent(False)
        Dim uiThread As New Thread(Sub()
                                      Program.Start(New String() {plugin, first, second})
                                      started.Set()
                                      Program.RunLoop()
                                  End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        started.WaitOne()
        ' The first run's splash writes the defaults (Ining) after three seconds.
        WaitUntil(Function() Com.TP IsNot Nothing AndAlso Com.TP.DocsPanels.Enabled, 20000)
    End Sub

    ''' <summary>Writes a drawing in the host's text format into the test folder.</summary>
    Public Shared Function Drawing(ByVal name As String, ByVal version As String, ByVal ParamArray entities As String()) As String
        Dim fileName As String = Path.Combine(Folder, name)
        File.WriteAllText(fileName, version & vbLf & String.Join(vbLf, entities) & vbLf)
        Return fileName
    End Function

    ''' <summary>What the shell stand-ins were asked to show or open.</summary>
    Public Shared ReadOnly ShellLog As String = Path.Combine(Folder, "shell.log")

    ''' <summary>A value of the plug-in's key.</summary>
    Public Shared Function Value(ByVal name As String) As Object
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key)
            Return k.GetValue(name)
        End Using
    End Function

    ''' <summary>The values of a key of the plug-in's (made if missing), each read with the key opened for it alone.</summary>
    Public Shared Function Values(ByVal subKey As String) As Dictionary(Of String, Object)
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(Key & "\" & subKey)
            Return k.GetValueNames().ToDictionary(Function(n) n, Function(n) k.GetValue(n))
        End Using
    End Function

    ''' <summary>Replaces the values of a key of the plug-in's.</summary>
    Public Shared Sub SetValues(ByVal subKey As String, ByVal values As Dictionary(Of String, Object))
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key & "\" & subKey, True)
            For Each n As String In k.GetValueNames()
                k.DeleteValue(n)
            Next
            For Each kv As KeyValuePair(Of String, Object) In values
                k.SetValue(kv.Key, kv.Value)
            Next
        End Using
    End Sub

    ''' <summary>The texts of the bar's tabs, in order.</summary>
    Public Shared Function Tabs() As String()
        Return Ui(Function() Com.TP.DocsPanels.Items.Cast(Of ToolstripButtonWithCloseButton)().Select(Function(t) t.Text).ToArray())
    End Function

    ''' <summary>The file name of the active drawing.</summary>
    Public Shared Function ActiveName() As String
        Return Ui(Function() Path.GetFileName(AcadApp.DocumentManager.MdiActiveDocument.Name))
    End Function

    ''' <summary>What the host's command line has shown.</summary>
    Public Shared Function CommandLine() As String
        Return Ui(Function() Session.Main.CommandLine.History.Text)
    End Function

    ''' <summary>Raises a protected event method (OnMouseUp...) on the host's thread, as the toolkit does for a user's action.</summary>
    Public Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        Ui(Sub()
               Dim m As Reflection.MethodInfo = target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing)
               If m Is Nothing Then m = target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
               m.Invoke(target, New Object() {e})
           End Sub)
    End Sub

    ''' <summary>Starts code on the host's thread without waiting: for code that shows a modal dialog.</summary>
    Public Shared Function UiAsync(ByVal a As Action) As IAsyncResult
        Return Session.Main.BeginInvoke(a)
    End Function

    ''' <summary>Waits for an open form that satisfies the condition and returns it.</summary>
    Public Shared Function WaitForm(ByVal condition As Func(Of Form, Boolean), Optional ByVal timeout As Integer = 5000) As Form
        Dim found As Form = Nothing
        WaitUntil(Function()
                      found = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso condition(f))
                      Return found IsNot Nothing
                  End Function, timeout)
        Return found
    End Function

    ''' <summary>
    ''' Waits for a message box (MsgBox), answers it and returns its text once it is gone: a box
    ''' answered while it was being shown, before its modal loop, is answered again.
    ''' </summary>
    Public Shared Function AnswerMessageBox(Optional ByVal result As DialogResult = DialogResult.OK) As String
        Dim box As Form = WaitForm(Function(f) f.GetType().Name = "MessageBoxForm")
        Dim text As String = Ui(Function() CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
        For attempt As Integer = 1 To 50
            Try
                Ui(Sub() If box.Visible Then box.DialogResult = result : box.Close())
            Catch ex As Exception
                ' The answer ended the host.
                Exit For
            End Try
            Thread.Sleep(100)
            If box.IsDisposed OrElse Not box.Visible Then Exit For
        Next
        Return text
    End Function

    ''' <summary>Uninstalls in the settings dialog, 保留设置 as given: the plug-in acts on it at quit.</summary>
    Public Shared Sub Uninstall(ByVal hold As Boolean)
        UiAsync(Sub() Call New AboutTab().ShowDialog())
        Dim f As AboutTab = WaitForm(Function(x) TypeOf x Is AboutTab)
        Ui(Sub()
               f.AboutTabControl.SelectedIndex = 1
               f.HoldInisBox.Checked = hold
           End Sub)
        UiAsync(Sub() f.UninstallButton.PerformClick())
        AnswerMessageBox(DialogResult.Yes)
        WaitUntil(Function() Com.Uninstalled)
        AnswerMessageBox()
        Ui(Sub() f.CancelButton1.PerformClick())
    End Sub

    ''' <summary>Runs code on the host's thread, after the messages waiting there.</summary>
    Public Shared Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return DirectCast(Session.Main.Invoke(f), T)
    End Function

    Public Shared Sub Ui(ByVal a As Action)
        Session.Main.Invoke(a)
    End Sub

    ''' <summary>Waits until the condition, checked on the host's thread, holds.</summary>
    Public Shared Sub WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal timeout As Integer = 5000)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Try
                If Ui(condition) Then Return
            Catch ex As Exception
            End Try
            If sw.ElapsedMilliseconds > timeout Then Throw New TimeoutException("condition not met; command line:" & vbLf & CommandLine())
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Types on the host's command line (Enter at the end) and waits until the host is idle.</summary>
    Public Shared Sub Type(ByVal text As String)
        Ui(Sub() Session.Main.CommandLine.Type(text))
        Idle()
    End Sub

    ''' <summary>Waits until nothing is queued and no command runs but for one waiting at a prompt.</summary>
    Public Shared Sub Idle()
        WaitUntil(Function() Not Session.HasQueued AndAlso (Not Session.IsRunning OrElse Session.IsWaiting))
        Ui(Sub() System.Windows.Forms.Application.DoEvents())
    End Sub

    ' ---- keys and mouse as the X server delivers them to the host (libX11's XSendEvent) ----
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal d As IntPtr) As IntPtr
    Private Declare Ansi Function XStringToKeysym Lib "libX11.so.6" (ByVal name As String) As IntPtr
    Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal d As IntPtr, ByVal keysym As IntPtr) As Byte
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal d As IntPtr, ByVal w As IntPtr, ByVal propagate As Integer, ByVal mask As IntPtr, ByVal ev As IntPtr) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal d As IntPtr) As Integer
    Private Declare Function XWarpPointer Lib "libX11.so.6" (ByVal d As IntPtr, ByVal src As IntPtr, ByVal dest As IntPtr, ByVal sx As Integer, ByVal sy As Integer, ByVal sw As Integer, ByVal sh As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
    Private Declare Ansi Function XInternAtom Lib "libX11.so.6" (ByVal d As IntPtr, ByVal name As String, ByVal onlyIfExists As Integer) As IntPtr
    Private Declare Function XGetSelectionOwner Lib "libX11.so.6" (ByVal d As IntPtr, ByVal selection As IntPtr) As IntPtr
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (ByVal d As IntPtr, ByVal button As Integer, ByVal press As Integer, ByVal delay As IntPtr) As Integer
    Private Shared XDisplay As IntPtr

    ''' <summary>Sends an X event (type, state, key code or button) at a point of a host window and waits until it is handled.</summary>
    Private Shared Sub SendX(ByVal c As Control, ByVal type As Integer, ByVal at As Point, ByVal state As Integer, ByVal detail As Integer)
        Dim h As IntPtr = Ui(Function() c.Handle)
        Dim screen As Point = Ui(Function() c.PointToScreen(at))
        Dim ev As IntPtr = Marshal.AllocHGlobal(192)
        For i As Integer = 0 To 188 Step 4
            Marshal.WriteInt32(ev, i, 0)
        Next
        Marshal.WriteInt32(ev, 0, type) : Marshal.WriteInt32(ev, 16, 1) : Marshal.WriteIntPtr(ev, 24, XDisplay)
        Marshal.WriteIntPtr(ev, 32, h) : Marshal.WriteIntPtr(ev, 40, XDefaultRootWindow(XDisplay))
        ' The time tells presses apart: two presses at one time are a double click.
        Marshal.WriteInt64(ev, 56, Environment.TickCount And &H7FFFFFFF)
        Marshal.WriteInt32(ev, 64, at.X) : Marshal.WriteInt32(ev, 68, at.Y) : Marshal.WriteInt32(ev, 72, screen.X) : Marshal.WriteInt32(ev, 76, screen.Y)
        Marshal.WriteInt32(ev, 80, state) : Marshal.WriteInt32(ev, 84, detail) : Marshal.WriteInt32(ev, 88, 1)
        XSendEvent(XDisplay, h, 0, IntPtr.Zero, ev)
        XFlush(XDisplay)
        Marshal.FreeHGlobal(ev)
        Thread.Sleep(30)
        Idle()
    End Sub

    ''' <summary>Presses keys (X key names, e.g. "Control_L", "q") together in a host window, then lets them go.</summary>
    Public Shared Sub PressKeys(ByVal c As Control, ByVal ParamArray names As String())
        Dim masks As New Dictionary(Of String, Integer) From {{"Shift_L", 1}, {"Control_L", 4}, {"Alt_L", 8}}
        Dim state As Integer = 0
        For Each n As String In names
            SendX(c, 2, Point.Empty, state, XKeysymToKeycode(XDisplay, XStringToKeysym(n)))
            If masks.ContainsKey(n) Then state = state Or masks(n)
        Next
        For i As Integer = names.Length - 1 To 0 Step -1
            SendX(c, 3, Point.Empty, state, XKeysymToKeycode(XDisplay, XStringToKeysym(names(i))))
            If masks.ContainsKey(names(i)) Then state = state And Not masks(names(i))
        Next
    End Sub

    ''' <summary>
    ''' Drags with a button (1 left, 3 right) through points of a host window (its client
    ''' coordinates): the pointer itself moves, so Control.MousePosition follows.
    ''' </summary>
    Public Shared Sub Drag(ByVal c As Control, ByVal button As Integer, ByVal ParamArray points As Point())
        For i As Integer = 0 To points.Length - 1
            MoveTo(c, points(i))
            If i = 0 Then SendX(c, 4, points(0), 0, button)
        Next
        SendX(c, 5, points(points.Length - 1), &H80 << button, button)
    End Sub

    ''' <summary>Moves the pointer itself to a point of a host window (its client coordinates).</summary>
    Public Shared Sub MoveTo(ByVal c As Control, ByVal at As Point)
        Dim screen As Point = Ui(Function() c.PointToScreen(at))
        XWarpPointer(XDisplay, IntPtr.Zero, XDefaultRootWindow(XDisplay), 0, 0, 0, 0, screen.X, screen.Y)
        XFlush(XDisplay)
        Thread.Sleep(30)
        Idle()
    End Sub

    ''' <summary>Clicks a button (1 left, 2 middle, 3 right) at a point of a host window, the pointer moved there first.</summary>
    Public Shared Sub Click(ByVal c As Control, ByVal at As Point, Optional ByVal button As Integer = 1)
        MoveTo(c, at)
        SendX(c, 4, at, 0, button)
        SendX(c, 5, at, &H80 << button, button)
    End Sub

    ''' <summary>
    ''' Clicks with the left button at a point of a host window as a user does: the X server's own
    ''' press, seen by the window manager too, held 0.2 s unless told otherwise (milliseconds).
    ''' </summary>
    Public Shared Sub UserClick(ByVal c As Control, ByVal at As Point, Optional ByVal hold As Integer = 200)
        MoveTo(c, at)
        XTestFakeButtonEvent(XDisplay, 1, 1, IntPtr.Zero)
        XFlush(XDisplay)
        Thread.Sleep(hold)
        XTestFakeButtonEvent(XDisplay, 1, 0, IntPtr.Zero)
        XFlush(XDisplay)
        Thread.Sleep(500)
        Idle()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not WindowManager.HasExited Then WindowManager.Kill()
    End Sub
End Class

<CollectionDefinition("Host")>
Public Class HostCollection
    Implements ICollectionFixture(Of HostFixture)
End Class
