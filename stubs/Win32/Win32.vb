' Stand-in for the Windows API (user32, shell32, kernel32) that the plug-in declares: the managed
' side of shim.c. Install fills the shim's table with these functions, which do the work over
' Windows Forms (Control.FromHandle). Window procedures set with SetWindowLongPtr(GWL_WNDPROC) on a
' host window receive that window's messages (the host's windows call Dispatch), the thread
' keyboard hook is called by the host for each key (KeyboardEvent), and clipboard listeners get
' WM_CLIPBOARDUPDATE (the chain WM_DRAWCLIPBOARD) for each change of the X clipboard, whoever made
' it (WatchClipboard), and pictures travel on it (ClipboardPictures). The window manager's focus
' moving to a window given a parent with SetParent closes no menu (ChildActivation).
Imports System.Runtime.InteropServices

Namespace Stubs.Win32

    ''' <summary>A host window whose messages go through the procedures set on it.</summary>
    Public Interface IHostWindow
        ''' <summary>The class name GetClassName answers.</summary>
        ReadOnly Property ClassName() As String
        ''' <summary>The window's own (default) processing of a message.</summary>
        Sub DefaultProc(ByRef m As Message)
    End Interface

    Public Module Api
        Public Delegate Function WndProc(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        Public Delegate Function HookProc(ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Private Delegate Function EnumProc(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Integer

        Private Delegate Function FnP_P(ByVal a As IntPtr) As IntPtr
        Private Delegate Function FnP_PP(ByVal a As IntPtr, ByVal b As IntPtr) As IntPtr
        Private Delegate Function FnI_P(ByVal a As IntPtr) As Integer
        Private Delegate Function FnI_PP(ByVal a As IntPtr, ByVal b As IntPtr) As Integer
        Private Delegate Function FnI_PI(ByVal a As IntPtr, ByVal b As Integer) As Integer
        Private Delegate Function FnI_PPI(ByVal a As IntPtr, ByVal b As IntPtr, ByVal c As Integer) As Integer
        Private Delegate Function FnP_PIP(ByVal a As IntPtr, ByVal b As Integer, ByVal c As IntPtr) As IntPtr
        Private Delegate Function FnP_PI(ByVal a As IntPtr, ByVal b As Integer) As IntPtr
        Private Delegate Function FnP_I(ByVal a As Integer) As IntPtr
        Private Delegate Function FnI_I(ByVal a As Integer) As Integer
        Private Delegate Function FnI_IIII(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer) As Integer
        Private Delegate Function FnI_IPII(ByVal a As Integer, ByVal b As IntPtr, ByVal c As Integer, ByVal d As Integer) As Integer
        Private Delegate Function FnI_PIIIIII(ByVal a As IntPtr, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer, ByVal e As Integer, ByVal f As Integer, ByVal g As Integer) As Integer
        Private Delegate Function FnP_PIPP(ByVal a As IntPtr, ByVal b As Integer, ByVal c As IntPtr, ByVal d As IntPtr) As IntPtr
        Private Delegate Function FnP_PPIPP(ByVal a As IntPtr, ByVal b As IntPtr, ByVal c As Integer, ByVal d As IntPtr, ByVal e As IntPtr) As IntPtr
        Private Delegate Function FnP_PIIPI(ByVal a As IntPtr, ByVal b As Integer, ByVal c As Integer, ByVal d As IntPtr, ByVal e As Integer) As IntPtr
        Private Delegate Function FnI() As Integer
        Private Delegate Sub RegisterFn(ByVal index As Integer, ByVal f As IntPtr)

        <DllImport("libdl.so.2")> _
        Private Function dlopen(ByVal file As String, ByVal mode As Integer) As IntPtr
        End Function
        <DllImport("libdl.so.2")> _
        Private Function dlsym(ByVal handle As IntPtr, ByVal name As String) As IntPtr
        End Function

        <DllImport("libc.so.6")> _
        Private Function mmap(ByVal addr As IntPtr, ByVal length As IntPtr, ByVal prot As Integer, ByVal flags As Integer, ByVal fd As Integer, ByVal offset As IntPtr) As IntPtr
        End Function
        <DllImport("libc.so.6")> _
        Private Function munmap(ByVal addr As IntPtr, ByVal length As IntPtr) As Integer
        End Function
        <DllImport("libc.so.6")> _
        Private Function malloc_usable_size(ByVal p As IntPtr) As IntPtr
        End Function

        Public Const GWL_WNDPROC As Integer = -4
        Public Const WM_CLIPBOARDUPDATE As Integer = &H31D
        Public Const WM_DRAWCLIPBOARD As Integer = &H308

        ''' <summary>Kept so that the collector never frees a function the shim points at.</summary>
        Private ReadOnly Keep As New List(Of [Delegate])
        Private ReadOnly Procs As New Dictionary(Of IntPtr, IntPtr)
        ''' <summary>The value GetWindowLongPtr gives for a window's own processing, one per window.</summary>
        Private ReadOnly DefaultTokens As New Dictionary(Of IntPtr, IntPtr)
        Private ReadOnly Hooks As New List(Of KeyValuePair(Of Integer, IntPtr))
        Private NextHook As Integer = 1
        Private ReadOnly ClipListeners As New List(Of IntPtr)
        Private ReadOnly DCs As New Dictionary(Of IntPtr, Graphics)
        Private ReadOnly LowDCs As New Dictionary(Of Integer, IntPtr)
        Private ReadOnly Icons As New Dictionary(Of IntPtr, Bitmap)
        Private Installed As String

        ''' <summary>Fills the table of the shim that lies in the plug-in's folder, which its dllmap names.</summary>
        Public Sub Install(ByVal shimPath As String)
            If Installed = shimPath Then Return
            Dim handle As IntPtr = dlopen(shimPath, 2 Or &H100)
            If handle = IntPtr.Zero Then Throw New DllNotFoundException(shimPath)
            Dim reg As RegisterFn = Marshal.GetDelegateForFunctionPointer(dlsym(handle, "shim_register"), GetType(RegisterFn))
            Dim fns As [Delegate]() = { _
                New FnP_P(AddressOf GetParent), New FnP_PP(AddressOf SetParent), _
                New FnI_PP(AddressOf GetWindowRect), New FnI_PP(AddressOf GetClientRect), New FnI_PP(AddressOf ClientToScreen), _
                New FnI_PIIIIII(AddressOf SetWindowPos), New FnI_P(AddressOf SetForegroundWindow), _
                New FnI_PPI(AddressOf GetClassName), New FnI_PPI(AddressOf EnumChildWindows), New FnP_PIPP(AddressOf SendMessage), _
                New FnP_PI(AddressOf GetWindowLongPtr), New FnP_PIP(AddressOf SetWindowLongPtr), New FnP_PPIPP(AddressOf CallWindowProc), _
                New FnI_IPII(AddressOf SetWindowsHookEx), New FnI_IIII(AddressOf CallNextHookEx), New FnI_I(AddressOf UnhookWindowsHookEx), _
                New FnI_P(AddressOf AddClipboardFormatListener), New FnI_P(AddressOf RemoveClipboardFormatListener), _
                New FnP_I(AddressOf SetClipboardViewer), New FnI_PP(AddressOf ChangeClipboardChain), _
                New FnP_P(AddressOf GetDC), New FnI_I(AddressOf GetWindowDC), New FnI_PP(AddressOf ReleaseDC), New FnI_P(AddressOf DestroyIcon), _
                New FnI_PI(AddressOf KillTimer), New FnP_PIIPI(AddressOf ExtractIconEx), New FnI(AddressOf GetCurrentThreadId), _
                New FnI_P(AddressOf ShellExecuteEx)}
            For i As Integer = 0 To fns.Length - 1
                Keep.Add(fns(i))
                reg(i, Marshal.GetFunctionPointerForDelegate(fns(i)))
            Next
            Installed = shimPath
            WatchClipboard()
            System.Windows.Forms.Application.AddMessageFilter(New ChildActivation)
        End Sub

        ''' <summary>
        ''' Calls a function pointer. Mono hands back the caller's own delegate for a pointer made
        ''' from one, so it is called by its own type.
        ''' </summary>
        Private Function CallPointer(ByVal f As IntPtr, ByVal type As Type, ByVal ParamArray args As Object()) As Object
            Return Marshal.GetDelegateForFunctionPointer(f, type).DynamicInvoke(args)
        End Function

        Private Function Win(ByVal h As IntPtr) As Control
            If h = IntPtr.Zero Then Return Nothing
            Dim c As Control = Control.FromHandle(h)
            If c IsNot Nothing AndAlso c.IsDisposed Then Return Nothing
            Return c
        End Function

        ' ---- windows ----

        ''' <summary>Top-level forms given a parent with SetParent, and that parent.</summary>
        Private ReadOnly VirtualParents As New Dictionary(Of IntPtr, IntPtr)

        Private Function GetParent(ByVal h As IntPtr) As IntPtr
            Dim c As Control = Win(h)
            If c Is Nothing Then Return IntPtr.Zero
            If VirtualParents.ContainsKey(h) Then Return VirtualParents(h)
            If c.Parent IsNot Nothing Then Return c.Parent.Handle
            Dim f As Form = TryCast(c, Form)
            If f IsNot Nothing AndAlso f.Owner IsNot Nothing Then Return f.Owner.Handle
            Return IntPtr.Zero
        End Function

        ''' <summary>
        ''' A top-level form given a parent stays a window of its own, owned by the parent's form
        ''' and placed in the parent's client coordinates (SetWindowPos), as a child window is:
        ''' making it a toolkit child would create its window anew.
        ''' </summary>
        Private Function SetParent(ByVal child As IntPtr, ByVal parent As IntPtr) As IntPtr
            Dim c As Control = Win(child), p As Control = Win(parent)
            If c Is Nothing Then Return IntPtr.Zero
            Dim old As IntPtr = GetParent(child)
            Dim f As Form = TryCast(c, Form)
            If f IsNot Nothing AndAlso f.TopLevel Then
                VirtualParents.Remove(child)
                If p IsNot Nothing Then
                    ' As in Windows, the window keeps its coordinates, now counted in the parent.
                    VirtualParents(child) = parent
                    f.Owner = p.FindForm()
                    f.Location = ClientPointToScreen(p, f.Location)
                End If
            ElseIf p IsNot Nothing Then
                p.Controls.Add(c)
            End If
            Return old
        End Function

        ''' <summary>
        ''' A window given a parent with SetParent lies within that parent's window on Windows, so
        ''' the window manager's focus moving between the two, or from one of them through no window
        ''' of the program's (as it does on its way back to the parent), only marks the window
        ''' inactive: their WM_ACTIVATE (WA_INACTIVE) goes no further. Mono would take it for the
        ''' program's losing the focus and close the menus just opened from the child
        ''' (ToolStripManager's AppFocusChange).
        ''' </summary>
        Private Class ChildActivation
            Implements IMessageFilter
            Private Shared ReadOnly IsActive As Reflection.PropertyInfo = GetType(Form).GetProperty("IsActive", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

            ''' <summary>The window itself, or the parent it was given.</summary>
            Private Shared Function Top(ByVal h As IntPtr) As IntPtr
                Return If(VirtualParents.ContainsKey(h), VirtualParents(h), h)
            End Function

            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                Dim f As Form = TryCast(Win(m.HWnd), Form)
                If m.Msg <> &H6 OrElse m.WParam <> IntPtr.Zero OrElse f Is Nothing Then Return False
                If Not VirtualParents.ContainsKey(m.HWnd) AndAlso Not VirtualParents.ContainsValue(m.HWnd) Then Return False
                ' Read once: the active window is the X server's, which the window manager may change
                ' between two reads.
                Dim active As Form = Form.ActiveForm
                If active IsNot Nothing AndAlso Top(active.Handle) <> Top(m.HWnd) Then Return False
                IsActive.SetValue(f, False, Nothing)
                Return True
            End Function
        End Class

        ''' <summary>A point of a window's client area on the screen: a host window's client area lies within its Padding (NonClient).</summary>
        Private Function ClientPointToScreen(ByVal c As Control, ByVal pt As Point) As Point
            Return c.PointToScreen(pt + New Size(c.Padding.Left, c.Padding.Top))
        End Function

        Private Function ScreenRect(ByVal c As Control) As Rectangle
            If c.Parent Is Nothing Then Return c.Bounds
            Return c.Parent.RectangleToScreen(c.Bounds)
        End Function

        Private Function WriteRect(ByVal p As IntPtr, ByVal r As Rectangle) As Integer
            Marshal.WriteInt32(p, 0, r.Left) : Marshal.WriteInt32(p, 4, r.Top)
            Marshal.WriteInt32(p, 8, r.Right) : Marshal.WriteInt32(p, 12, r.Bottom)
            Return 1
        End Function

        Private Function GetWindowRect(ByVal h As IntPtr, ByVal rect As IntPtr) As Integer
            Dim c As Control = Win(h)
            If c Is Nothing Then
                If h = IntPtr.Zero Then Return WriteRect(rect, Screen.PrimaryScreen.Bounds)
                Return 0
            End If
            Return WriteRect(rect, ScreenRect(c))
        End Function

        Private Function GetClientRect(ByVal h As IntPtr, ByVal rect As IntPtr) As Integer
            Dim c As Control = Win(h)
            If c Is Nothing Then Return 0
            Return WriteRect(rect, New Rectangle(Point.Empty, c.DisplayRectangle.Size))
        End Function

        Private Function ClientToScreen(ByVal h As IntPtr, ByVal pt As IntPtr) As Integer
            Dim c As Control = Win(h)
            If c Is Nothing Then Return 0
            Dim p As Point = ClientPointToScreen(c, New Point(Marshal.ReadInt32(pt, 0), Marshal.ReadInt32(pt, 4)))
            Marshal.WriteInt32(pt, 0, p.X) : Marshal.WriteInt32(pt, 4, p.Y)
            Return 1
        End Function

        Private Const SWP_NOSIZE As Integer = 1, SWP_NOMOVE As Integer = 2, SWP_NOZORDER As Integer = 4
        Private Const SWP_FRAMECHANGED As Integer = &H20, SWP_SHOWWINDOW As Integer = &H40, SWP_HIDEWINDOW As Integer = &H80

        Private Function SetWindowPos(ByVal h As IntPtr, ByVal after As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal flags As Integer) As Integer
            Dim c As Control = Win(h)
            If c Is Nothing Then Return 0
            If (flags And SWP_NOMOVE) = 0 Then
                If VirtualParents.ContainsKey(h) Then
                    Dim p As Control = Win(VirtualParents(h))
                    c.Location = ClientPointToScreen(p, New Point(x, y))
                Else
                    c.Location = New Point(x, y)
                End If
            End If
            If (flags And SWP_NOSIZE) = 0 Then c.Size = New Size(cx, cy)
            If (flags And SWP_SHOWWINDOW) <> 0 Then c.Visible = True
            If (flags And SWP_HIDEWINDOW) <> 0 Then c.Visible = False
            If (flags And SWP_NOZORDER) = 0 AndAlso after = 0 Then c.BringToFront()
            ' The frame changed: the host window computes its client area again (NonClient).
            If (flags And SWP_FRAMECHANGED) <> 0 Then c.PerformLayout()
            Return 1
        End Function

        ''' <summary>
        ''' A host window's client area within its bounds (parent coordinates), as the procedures
        ''' set on it answer WM_NCCALCSIZE: the host keeps the rest as its non-client area.
        ''' </summary>
        Public Function NonClient(ByVal h As IntPtr, ByVal bounds As Rectangle) As Rectangle
            If Not Procs.ContainsKey(h) Then Return bounds
            Dim p As IntPtr = Marshal.AllocHGlobal(3 * 16 + IntPtr.Size)
            Try
                For i As Integer = 0 To 2
                    WriteRect(IntPtr.Add(p, i * 16), bounds)
                Next
                Marshal.WriteIntPtr(p, 48, IntPtr.Zero)
                Dim m As Message = Message.Create(h, &H83, New IntPtr(1), p)
                Dispatch(m)
                Return Rectangle.FromLTRB(Marshal.ReadInt32(p, 0), Marshal.ReadInt32(p, 4), Marshal.ReadInt32(p, 8), Marshal.ReadInt32(p, 12))
            Finally
                Marshal.FreeHGlobal(p)
            End Try
        End Function

        Private Function SetForegroundWindow(ByVal h As IntPtr) As Integer
            Dim c As Control = Win(h)
            If c Is Nothing Then Return 0
            Dim f As Form = c.FindForm()
            If f IsNot Nothing Then f.Activate()
            Return 1
        End Function

        Private Function GetClassName(ByVal h As IntPtr, ByVal buf As IntPtr, ByVal max As Integer) As Integer
            Dim c As Control = Win(h)
            If c Is Nothing OrElse max <= 0 Then Return 0
            Dim hw As IHostWindow = TryCast(c, IHostWindow)
            Dim name As String = If(hw IsNot Nothing, hw.ClassName, "WindowsForms10.Window.8.app.0")
            Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(name)
            Dim n As Integer = Math.Min(bytes.Length, max - 1)
            Marshal.Copy(bytes, 0, buf, n)
            Marshal.WriteByte(buf, n, 0)
            Return n
        End Function

        ''' <summary>Calls the callback for every descendant of the window until it answers 0.</summary>
        Private Function EnumChildWindows(ByVal h As IntPtr, ByVal cb As IntPtr, ByVal lParam As Integer) As Integer
            Dim c As Control = Win(h)
            If c Is Nothing Then Return 0

            Dim all As New List(Of Control)
            Dim walk As Action(Of Control) = Nothing
            walk = Sub(p As Control)
                       For Each ch As Control In p.Controls
                           all.Add(ch) : walk(ch)
                       Next
                   End Sub
            walk(c)
            For Each ch As Control In all
                If Not CBool(CallPointer(cb, GetType(EnumProc), ch.Handle, lParam)) Then Exit For
            Next
            Return 1
        End Function

        ' ---- window procedures ----

        Private Function DefaultToken(ByVal h As IntPtr) As IntPtr
            If Not DefaultTokens.ContainsKey(h) Then DefaultTokens(h) = New IntPtr(&H7F000000L + DefaultTokens.Count * 16)
            Return DefaultTokens(h)
        End Function

        ''' <summary>
        ''' The window procedure (GWL_WNDPROC), as a 64-bit process sets it. The 32-bit
        ''' GetWindowLong and SetWindowLong, which the plug-in calls only in a 32-bit process, have no
        ''' entry point here.
        ''' </summary>
        Private Function GetWindowLongPtr(ByVal h As IntPtr, ByVal index As Integer) As IntPtr
            If index <> GWL_WNDPROC Then Return IntPtr.Zero
            If Procs.ContainsKey(h) Then Return Procs(h)
            Return DefaultToken(h)
        End Function

        Private Function SetWindowLongPtr(ByVal h As IntPtr, ByVal index As Integer, ByVal proc As IntPtr) As IntPtr
            If index <> GWL_WNDPROC OrElse Win(h) Is Nothing Then Return IntPtr.Zero
            Dim old As IntPtr = GetWindowLongPtr(h, index)
            If proc = DefaultToken(h) Then
                Procs.Remove(h)
            Else
                Procs(h) = proc
            End If
            Return old
        End Function

        ''' <summary>Calls a procedure that GetWindowLongPtr gave: a set one, or the window's own processing.</summary>
        Private Function CallWindowProc(ByVal prev As IntPtr, ByVal h As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
            If prev = IntPtr.Zero OrElse DefaultTokens.ContainsValue(prev) Then Return DefaultProcess(h, msg, wParam, lParam)
            Return CallPointer(prev, GetType(WndProc), h, msg, wParam, lParam)
        End Function

        Private Function DefaultProcess(ByVal h As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
            Dim c As Control = Win(h)
            If c Is Nothing Then Return IntPtr.Zero
            Dim m As Message = Message.Create(h, msg, wParam, lParam)
            Dim hw As IHostWindow = TryCast(c, IHostWindow)
            If hw IsNot Nothing Then
                hw.DefaultProc(m)
            Else
                Dim args As Object() = {m}
                GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, args)
                m = DirectCast(args(0), Message)
            End If
            Return m.Result
        End Function

        ''' <summary>
        ''' Called by a host window for each of its messages: True when a procedure set on it took
        ''' the message (m.Result holds its answer), False for the window's own processing.
        ''' </summary>
        Public Function Dispatch(ByRef m As Message) As Boolean
            If Not Procs.ContainsKey(m.HWnd) Then Return False
            m.Result = CallPointer(Procs(m.HWnd), GetType(WndProc), m.HWnd, m.Msg, m.WParam, m.LParam)
            Return True
        End Function

        Private Function SendMessage(ByVal h As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
            If Win(h) Is Nothing Then Return IntPtr.Zero
            Dim m As Message = Message.Create(h, msg, wParam, lParam)
            If Dispatch(m) Then Return m.Result
            Return DefaultProcess(h, msg, wParam, lParam)
        End Function

        ''' <summary>No Win32 timer is ever set here, so there is none to kill.</summary>
        Private Function KillTimer(ByVal h As IntPtr, ByVal id As Integer) As Integer
            Return 0
        End Function

        ' ---- device contexts and icons ----

        Private Function GetDC(ByVal h As IntPtr) As IntPtr
            Dim g As Graphics = Graphics.FromHwnd(h)
            Dim dc As IntPtr = g.GetHdc()
            ' A DC never released (held for the program's life) ends with the program, as in
            ' Windows: its finalizer would fail on the DC still out.
            GC.SuppressFinalize(g)
            DCs(dc) = g
            Return dc
        End Function

        ''' <summary>
        ''' A device context the code keeps in an Integer (CeTextbox, ASTextbox). A device context is
        ''' here the address of a GDI+ graphics object, beyond 32 bits: the window's graphics object
        ''' is copied into the low 2 GB, where an Integer holds its address, and GDI+ draws on the
        ''' window through the copy.
        ''' </summary>
        Private Function GetWindowDC(ByVal h As Integer) As Integer
            Dim dc As IntPtr = GetDC(New IntPtr(h))
            Dim n As Integer = CInt(malloc_usable_size(dc))
            ' PROT_READ | PROT_WRITE; MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT.
            Dim low As IntPtr = mmap(IntPtr.Zero, New IntPtr(n), 3, &H62, -1, IntPtr.Zero)
            If low = New IntPtr(-1) Then
                ReleaseDC(IntPtr.Zero, dc)
                Return 0
            End If
            Dim bytes(n - 1) As Byte
            Marshal.Copy(dc, bytes, 0, n)
            Marshal.Copy(bytes, 0, low, n)
            LowDCs(low.ToInt32()) = dc
            Return low.ToInt32()
        End Function

        ''' <summary>Releases a device context, also one an Integer holds (its upper half is then not the caller's).</summary>
        Private Function ReleaseDC(ByVal h As IntPtr, ByVal dc As IntPtr) As Integer
            Dim low As Integer = CInt(dc.ToInt64() And &HFFFFFFFFL)
            If Not DCs.ContainsKey(dc) AndAlso LowDCs.ContainsKey(low) Then
                dc = LowDCs(low)
                LowDCs.Remove(low)
                munmap(New IntPtr(low), New IntPtr(CInt(malloc_usable_size(dc))))
            End If
            If Not DCs.ContainsKey(dc) Then Return 0
            DCs(dc).ReleaseHdc(dc)
            DCs(dc).Dispose()
            DCs.Remove(dc)
            Return 1
        End Function

        Private Function LoadIcon(ByVal file As String) As IntPtr
            Try
                Dim bmp As Bitmap
                If file.EndsWith(".ico", StringComparison.OrdinalIgnoreCase) Then
                    bmp = New Icon(file, 16, 16).ToBitmap()
                Else
                    bmp = New Bitmap(Icon.ExtractAssociatedIcon(file).ToBitmap(), 16, 16)
                End If
                Dim h As IntPtr = bmp.GetHicon()
                Icons(h) = bmp
                Return h
            Catch ex As Exception
                Return IntPtr.Zero
            End Try
        End Function

        Private Function ExtractIconEx(ByVal file As IntPtr, ByVal index As Integer, ByVal large As Integer, ByVal small As IntPtr, ByVal n As Integer) As IntPtr
            Dim h As IntPtr = LoadIcon(Marshal.PtrToStringAnsi(file))
            If small <> IntPtr.Zero Then Marshal.WriteIntPtr(small, h)
            Return New IntPtr(If(h = IntPtr.Zero, 0, 1))
        End Function

        Private Function DestroyIcon(ByVal h As IntPtr) As Integer
            Return If(Icons.Remove(h), 1, 0)
        End Function

        ' ---- keyboard hook ----

        Private Function SetWindowsHookEx(ByVal id As Integer, ByVal proc As IntPtr, ByVal hmod As Integer, ByVal thread As Integer) As Integer
            If id <> 2 Then Return 0
            Dim h As Integer = NextHook
            NextHook += 1
            Hooks.Insert(0, New KeyValuePair(Of Integer, IntPtr)(h, proc))
            Return h
        End Function

        Private Function CallNextHookEx(ByVal hook As Integer, ByVal code As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            Dim i As Integer = Hooks.FindIndex(Function(kv) kv.Key = hook)
            If i < 0 OrElse i + 1 >= Hooks.Count Then Return 0
            Return CallPointer(Hooks(i + 1).Value, GetType(HookProc), code, wParam, lParam)
        End Function

        Private Function UnhookWindowsHookEx(ByVal hook As Integer) As Integer
            Return Hooks.RemoveAll(Function(kv) kv.Key = hook)
        End Function

        Private Function GetCurrentThreadId() As Integer
            Return Threading.Thread.CurrentThread.ManagedThreadId
        End Function

        ''' <summary>
        ''' Called by the host for each key pressed or released in its windows, with Win32's
        ''' wParam (virtual key) and lParam (repeat count, bit 30 previous state, bit 31 release):
        ''' True when the hook swallowed the key.
        ''' </summary>
        Public Function KeyboardEvent(ByVal vk As Integer, ByVal lParam As Integer) As Boolean
            If Hooks.Count = 0 Then Return False
            Return CInt(CallPointer(Hooks(0).Value, GetType(HookProc), 0, vk, lParam)) <> 0
        End Function

        ' ---- clipboard ----

        Private Function AddClipboardFormatListener(ByVal h As IntPtr) As Integer
            If Not ClipListeners.Contains(h) Then ClipListeners.Add(h)
            Return 1
        End Function

        Private Function RemoveClipboardFormatListener(ByVal h As IntPtr) As Integer
            Return If(ClipListeners.Remove(h), 1, 0)
        End Function

        Public Const WM_CHANGECBCHAIN As Integer = &H30D
        ''' <summary>
        ''' The first window of the clipboard viewer chain, the only one Windows knows: it is told of
        ''' each change, and each viewer passes the message on to the next one it was given.
        ''' </summary>
        Private ClipViewer As IntPtr

        Private Function SetClipboardViewer(ByVal h As Integer) As IntPtr
            Dim prev As IntPtr = ClipViewer
            ClipViewer = New IntPtr(h)
            Return prev
        End Function

        ''' <summary>
        ''' The first viewer leaving makes its next the first; another leaving is told along the chain
        ''' from the first, so that the viewer before it takes its next.
        ''' </summary>
        Private Function ChangeClipboardChain(ByVal remove As IntPtr, ByVal [next] As IntPtr) As Integer
            If remove = ClipViewer Then
                ClipViewer = [next]
            ElseIf ClipViewer <> IntPtr.Zero Then
                SendMessage(ClipViewer, WM_CHANGECBCHAIN, remove, [next])
            End If
            Return 1
        End Function

        <DllImport("libX11.so.6")> _
        Private Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
        End Function
        <DllImport("libX11.so.6")> _
        Private Function XInternAtom(ByVal dpy As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
        End Function
        <DllImport("libX11.so.6")> _
        Private Function XDefaultRootWindow(ByVal dpy As IntPtr) As IntPtr
        End Function
        <DllImport("libX11.so.6")> _
        Private Function XPending(ByVal dpy As IntPtr) As Integer
        End Function
        <DllImport("libX11.so.6")> _
        Private Function XNextEvent(ByVal dpy As IntPtr, ByVal ev As Byte()) As Integer
        End Function
        <DllImport("libXfixes.so.3")> _
        Private Function XFixesQueryExtension(ByVal dpy As IntPtr, ByRef eventBase As Integer, ByRef errorBase As Integer) As Boolean
        End Function
        <DllImport("libXfixes.so.3")> _
        Private Sub XFixesSelectSelectionInput(ByVal dpy As IntPtr, ByVal window As IntPtr, ByVal selection As IntPtr, ByVal mask As IntPtr)
        End Sub

        Private ClipDisplay As IntPtr
        Private ClipSettling As Boolean

        ''' <summary>
        ''' Watches the X clipboard's owner (XFixes, on a connection of its own), so that each change,
        ''' by the host, the plug-in or another program, reaches the listeners, as Windows tells them.
        ''' </summary>
        Private Sub WatchClipboard()
            If ClipDisplay <> IntPtr.Zero Then Return
            ClipDisplay = XOpenDisplay(IntPtr.Zero)
            Dim eventBase, errorBase As Integer
            If ClipDisplay = IntPtr.Zero OrElse Not XFixesQueryExtension(ClipDisplay, eventBase, errorBase) Then Return
            XFixesSelectSelectionInput(ClipDisplay, XDefaultRootWindow(ClipDisplay), XInternAtom(ClipDisplay, "CLIPBOARD", False), New IntPtr(1))
            ClipboardPictures()
            Dim t As New Timer With {.Interval = 100}
            AddHandler t.Tick, AddressOf ClipboardTick
            t.Start()
        End Sub

        ''' <summary>Mono sets the owner once per format of a change: it is told once the owner has settled.</summary>
        Private Sub ClipboardTick(ByVal sender As Object, ByVal e As EventArgs)
            Dim ev(191) As Byte, seen As Boolean = False
            Do While XPending(ClipDisplay) > 0
                XNextEvent(ClipDisplay, ev)
                seen = True
            Loop
            If seen Then
                ClipSettling = True
            ElseIf ClipSettling Then
                ClipSettling = False
                ClipboardChanged()
            End If
        End Sub

        ''' <summary>
        ''' Mono's X11 clipboard carries no pictures (its BITMAP conversion is not written): the Bitmap
        ''' format is given an atom of its own name, so a picture travels serialized as other formats do.
        ''' </summary>
        Private Sub ClipboardPictures()
            Dim f As DataFormats.Format = DataFormats.GetFormat(DataFormats.Bitmap)
            GetType(DataFormats.Format).GetField("id", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, XInternAtom(ClipDisplay, DataFormats.Bitmap, False).ToInt32())
        End Sub

        ''' <summary>Tells the clipboard listeners and the first viewer that the clipboard changed.</summary>
        Private Sub ClipboardChanged()
            For Each h As IntPtr In ClipListeners.ToArray()
                SendMessage(h, WM_CLIPBOARDUPDATE, IntPtr.Zero, IntPtr.Zero)
            Next
            If ClipViewer <> IntPtr.Zero Then SendMessage(ClipViewer, WM_DRAWCLIPBOARD, IntPtr.Zero, IntPtr.Zero)
        End Sub

        ' ---- shell ----

        ''' <summary>The verb "properties" shows the file's properties in a plain window.</summary>
        Private Function ShellExecuteEx(ByVal info As IntPtr) As Integer
            Dim verb As String = Marshal.PtrToStringAnsi(Marshal.ReadIntPtr(info, 16))
            Dim file As String = Marshal.PtrToStringAnsi(Marshal.ReadIntPtr(info, 24))
            If LCase(verb) <> "properties" OrElse Not IO.File.Exists(file) Then Return 0
            Dim fi As New IO.FileInfo(file)
            Dim f As New Form With {.Text = fi.Name & " 属性", .Size = New Size(420, 220), .FormBorderStyle = FormBorderStyle.FixedToolWindow}
            Dim l As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(10)}
            l.Text = "文件名: " & fi.Name & vbLf & "位置: " & fi.DirectoryName & vbLf & "大小: " & fi.Length & " 字节" & vbLf & _
                     "创建时间: " & fi.CreationTime & vbLf & "修改时间: " & fi.LastWriteTime & vbLf & "只读: " & fi.IsReadOnly
            f.Controls.Add(l)
            f.Show()
            Return 1
        End Function

    End Module

End Namespace
