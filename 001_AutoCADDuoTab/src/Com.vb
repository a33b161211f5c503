' Shared state and helpers for a document-tab palette inside AutoCAD. Module-wide fields hold the
' tab panel TP, palette panes and bitmap tables that the other routines read. Alongside them sit
' icon loading from the Windows registry, GDI+ colour-matrix tinting, and size and version
' formatting. SetHook installs a thread-local keyboard hook that sends each key event of the
' calling thread through MyKeyboardProc, which turns modifier combinations into tab switching,
' layout cycling, scrolling and user-defined shortcuts on TP, and paints number badges while Alt
' is held. TP must be assigned before SetHook, GetFileIcon or SetFileCountIcon run, since each
' uses it unchecked; UnHook removes the hook and lets SetHook install it again.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports System.Drawing.Imaging
Imports System.Math
Imports WinAPI = System.Runtime.InteropServices

Module Com

<System.Runtime.InteropServices.DllImport("user32.dll")> _
Public Function SetForegroundWindow(ByVal hwnd As IntPtr) As Integer
End Function

<WinAPI.DllImport("shell32.dll")> _
Public Function ExtractIcon(ByVal src As IntPtr, ByVal strFileName As String, ByVal uiIconIndex As Integer) As IntPtr
End Function
''' <summary>
''' Callers pass hIconLarge as 0, so only the small icon is requested; its handle comes back through
''' hIconSmall and is released afterwards with DestroyIcon.
''' </summary>
<WinAPI.DllImport("shell32.dll")> _
Public Function ExtractIconEx(ByVal fileName As String, ByVal index As Integer, ByVal hIconLarge As Integer, ByRef hIconSmall As IntPtr, ByVal nIcons As Integer) As IntPtr
End Function
<WinAPI.DllImport("user32.dll")> _
Public Function DestroyIcon(ByVal hIcon As IntPtr) As Integer
End Function

Public DTP As Autodesk.AutoCAD.Windows.PaletteSet
Public Uninstalled As Boolean = False
Public HoldInis As Boolean = False
''' <summary>
''' The tab panel reached by the hook procedure, the icon loaders and the file-count icon; each of
''' them dereferences it without a Nothing check.
''' </summary>
Public TP As DocumentsTabPanel = Nothing
Public C_R, C_G, C_B, C_W As Single
Public LL As Bitmap = My.Resources.L
Public ML As Bitmap = My.Resources.M
Public RL As Bitmap = My.Resources.R
Public LL2 As Bitmap = My.Resources.L2
Public ML2 As Bitmap = My.Resources.M2
Public RL2 As Bitmap = My.Resources.R2

''' <summary>
''' Draws the image onto itself through the matrix, so the passed image is altered in place and the
''' same object is returned; the 3.0 diagonal entries triple red, green and blue, with results
''' clamped at full intensity.
''' </summary>
Public Function ColorMatrixBrightness(ByVal img As Image) As Image
    Dim g As Graphics = Graphics.FromImage(img)
    Dim ia As New ImageAttributes
    Dim cm As ColorMatrix = New ColorMatrix(New Single()() _
    {New Single() {3.0, 0.0, 0.0, 0.0, -256.0}, _
    New Single() {0.0, 3.0, 0.0, 0.0, -256.0}, _
    New Single() {0.0, 0.0, 3.0, 0.0, -256.0}, _
    New Single() {0.0, 0.0, 0.0, 1.0, 0.0}, _
    New Single() {0.0, 0.0, 0.0, 0.0, 1.0}})
    ia.SetColorMatrix(cm, ColorMatrixFlag.Default, ColorAdjustType.Default)
    g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height), 0, 0, _
    img.Width, img.Height, GraphicsUnit.Pixel, ia)
    g.Dispose()
    Return img
End Function

''' <summary>
''' Tints a clone, leaving the source untouched, and returns Nothing for Nothing; offset needs at
''' least four entries, where 0 to 2 shift weight toward red, green and blue and 3 scales
''' everything. For {0.2, 0, 0, 1}, red becomes r + 0.2g + 0.2b while green and blue become 0.8 of
''' themselves, so grey (100,100,100) turns into (140,80,80); {0,0,0,1} is the identity.
''' </summary>
Public Function ColorChange(ByVal img As Bitmap, ByVal offset As Single()) As Bitmap
    If img Is Nothing Then Return Nothing
    Dim bmp As Bitmap = DirectCast(img.Clone(), Bitmap)
    Dim g As Graphics = Graphics.FromImage(bmp)
    Dim ia As New ImageAttributes()
    Dim cm As ColorMatrix = New ColorMatrix(New Single()() _
    {New Single() {(1 - offset(1) - offset(2)) * offset(3), offset(1) * offset(3), offset(2) * offset(3), 0, 0}, _
    New Single() {offset(0) * offset(3), (1 - offset(0) - offset(2)) * offset(3), offset(2) * offset(3), 0, 0}, _
    New Single() {offset(0) * offset(3), offset(1) * offset(3), (1 - offset(0) - offset(1)) * offset(3), 0, 0}, _
    New Single() {0, 0, 0, 1, 0}, _
    New Single() {0, 0, 0, 0, 1}})
    ia.SetColorMatrix(cm, ColorMatrixFlag.Default, ColorAdjustType.Default)
    g.DrawImage(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, _
        bmp.Width, bmp.Height, GraphicsUnit.Pixel, ia)
    g.Dispose()
    Return bmp
End Function


''' <summary>
''' Looks up extension → ProgId → ProgId\DefaultIcon, whose value has the form "path,index", and
''' stores the small icon in TP.FileIcon under the extension as key.
''' </summary>
Public Sub GetFileIcon(ByVal FileType As String)
    Try
        '判断文件类型，为不同文件类型加载不同图标
        Dim ProgId As String = My.Computer.Registry.GetValue("Hkey_classes_root\" & FileType, Nothing, Nothing)
        Dim IconDir As String = My.Computer.Registry.GetValue("Hkey_classes_root\" & ProgId & "\DefaultIcon", Nothing, Nothing)
        Dim IconDirSpt As String() = IconDir.Split(",")
        IconDir = IconDirSpt(0)
        ' A DefaultIcon value holding only a path splits into one element; growing the array
        ' leaves element 1 as Nothing, which Convert.ToInt32 turns into 0, so the first icon in
        ' the file is taken.
        If IconDirSpt.Length = 1 Then ReDim Preserve IconDirSpt(1)
        Dim nHndl As IntPtr
        ExtractIconEx(IconDir, Convert.ToInt32(IconDirSpt(1)), 0, nHndl, 1)
        Dim TiCon As Icon = Icon.FromHandle(nHndl)
        ' The 16×16 Icon is built while the extracted handle is still valid; Icon.FromHandle does
        ' not own that handle, so DestroyIcon releases it here.
        TiCon = New Icon(TiCon, 16, 16)
        DestroyIcon(nHndl)
        Dim hImg As Bitmap = TiCon.ToBitmap()
        TP.FileIcon.Images.Add(FileType, hImg)
    Catch ex As System.Exception
        ' Any failure, such as an unregistered extension or ProgId (a Nothing IconDir makes Split
        ' throw) or non-numeric index text, stores the NullFile image under the same key, so the
        ' extension still gets an entry.
        TP.FileIcon.Images.Add(FileType, My.Resources.NullFile)
    End Try
End Sub
''' <summary>
''' Returns the first small icon (index 0) of an executable, resized to 16×16; there is no Try
''' block, so any exception reaches the caller.
''' </summary>
Public Function GetExeIcon(ByVal Exe As String) As Bitmap
    Dim nHicon As IntPtr
    ExtractIconEx(Exe, 0, 0, nHicon, 1)
    Dim TiCon As Icon = Icon.FromHandle(nHicon)
    TiCon = New Icon(TiCon, 16, 16)
    DestroyIcon(nHicon)
    Return TiCon.ToBitmap()
End Function
''' <summary>
''' Same registry walk and extraction as GetFileIcon, but the bitmap is returned rather than added
''' to TP.FileIcon, and without a Try block an unregistered extension raises to the caller.
''' </summary>
Public Function GetFileIconEx(ByVal FileType As String) As Bitmap
    Dim ProgId As String = My.Computer.Registry.GetValue("Hkey_classes_root\" & FileType, Nothing, Nothing)
    Dim IconDir As String = My.Computer.Registry.GetValue("Hkey_classes_root\" & ProgId & "\DefaultIcon", Nothing, Nothing)
    Dim IconDirSpt As String() = IconDir.Split(",")
    IconDir = IconDirSpt(0)
    If IconDirSpt.Length = 1 Then ReDim Preserve IconDirSpt(1)
    Dim nHicon As IntPtr
    ExtractIconEx(IconDir, Convert.ToInt32(IconDirSpt(1)), 0, nHicon, 1)
    Dim TiCon As Icon = Icon.FromHandle(nHicon)
    TiCon = New Icon(TiCon, 16, 16)
    DestroyIcon(nHicon)
    Return TiCon.ToBitmap()
End Function
''' <summary>
''' Takes the icon location straight from Directory\DefaultIcon and extracts it the same way as
''' GetFileIconEx.
''' </summary>
Public Function GetDirectoryIcon() As Bitmap
    Dim ProgId As String = My.Computer.Registry.GetValue("Hkey_classes_root\" & "Directory", Nothing, Nothing)
    Dim IconDir As String = My.Computer.Registry.GetValue("Hkey_classes_root\" & "Directory\DefaultIcon", Nothing, Nothing)
    Dim IconDirSpt As String() = IconDir.Split(",")
    IconDir = IconDirSpt(0)
    If IconDirSpt.Length = 1 Then ReDim Preserve IconDirSpt(1)
    Dim nHicon As IntPtr
    ExtractIconEx(IconDir, Convert.ToInt32(IconDirSpt(1)), 0, nHicon, 1)
    Dim TiCon As Icon = Icon.FromHandle(nHicon)
    TiCon = New Icon(TiCon, 16, 16)
    DestroyIcon(nHicon)
    Return TiCon.ToBitmap()
End Function
''' <summary>
''' Maps the version code found at the start of a DWG file to a release name, comparing
''' case-insensitively through UCase, so "ac1015" gives "2000"; any code not listed falls to the
''' fallback text.
''' </summary>
Public Function ConvertVersion(ByVal S As String) As String
    Select Case UCase(S)
        Case "AC1009" : Return "R12"
        Case "AC1014" : Return "R14"
        Case "AC1015" : Return "2000"
        Case "AC1018", "AC1800" : Return "2004"
        Case "AC1021" : Return "2007"
        Case "AC1024" : Return "2010"
        Case "AC1027" : Return "2013"
        Case Else : Return "未知"
    End Select
End Function
''' <summary>
''' Holds one extra command button's name, kind, arguments, ICO string and tooltip; the constructor
''' only copies its five arguments into the fields.
''' </summary>
Public Structure ExtraButtonInfo
    Public Name As String
    Public Kind As Short
    Public Args As String
    Public ICO As String
    Public Tips As String
    Public Sub New(ByVal Nam As String, ByVal Kin As Short, ByVal Arg As String, ByVal IC As String, ByVal Tip As String)
        Name = Nam
        Kind = Kin
        Args = Arg
        ICO = IC
        Tips = Tip
    End Sub
End Structure
''' <summary>
''' The kinds of an extra command button, in ExtraEditerForm's CMD_kind order.
''' </summary>
Public Enum ExtraButtonKind
    Command = 0
    ExternalProgram = 1
    URL = 2
End Enum
Public Enum HookType
    WH_KEYBOARD = 2
    WH_KEYBOARD_LL = 13
    WH_MOUSE_LL = 14
End Enum
''' <summary>
''' Straight-line distance between two points; (0,0) to (3,4) gives 5.
''' </summary>
Public Function Point2Point(ByVal A As Point, ByVal B As Point) As Double
    Return Sqrt((A.X - B.X) ^ 2 + (A.Y - B.Y) ^ 2)
End Function
''' <summary>
''' Matches the Win32 hook procedure signature, so MyKeyboardProc can be handed to SetWindowsHookEx.
''' </summary>
Public Delegate Function CallBack(ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
Public ASFiles As String() = {}
Public Function StringToByte(ByVal s As String) As Byte()
    Return System.Text.Encoding.UTF8.GetBytes(s)
End Function
Public Function ByteToString(ByVal b As Byte()) As String
    Return New String(System.Text.Encoding.UTF8.GetChars(b))
End Function
''' <summary>
''' Picks the unit by binary thresholds 1024, 1024², 1024³ and 1024⁴; 1536 gives "1.50 KB", and 500
''' gives "500 B".
''' </summary>
Public Function BtoGB(ByVal B As Long) As String
    ' Starts as "0", so 1024⁴ bytes or more, matching no branch, is returned as "0"; negative
    ' values land in the bytes branch.
    Dim SizeText As String = 0
    If B < 1024 Then
        SizeText = B & " B"
    ElseIf B >= 1024 And B < 1048576 Then
        SizeText = Format(B / 1024, "#0.00 KB")
    ElseIf B >= 1048576 And B < 1073741824 Then
        SizeText = Format(B / 1024 / 1024, "#0.00 MB")
    ElseIf B >= 1073741824 And B < 1099511627776.0R Then
        SizeText = Format(B / 1024 / 1024 / 1024, "#0.00 GB")
    End If
    Return SizeText
End Function
''' <summary>
''' Handle of the installed hook; 0 means none, and both SetHook and UnHook test it.
''' </summary>
Public hnexthookproc As Integer
''' <summary>
''' Kept in a module field so the delegate passed to native code stays referenced and is not
''' garbage-collected while the hook is installed.
''' </summary>
Public HookProc As CallBack
Private Function HIWORD(ByVal lparam As Long) As Long
    Return lparam \ 2 ^ 16 And 2 ^ 16 - 1
End Function
Private Function LOWORD(ByVal lparam As Long) As Long
    Return lparam And 2 ^ 16 - 1
End Function
Public Sub UnHook()
    If hnexthookproc <> 0 Then
        UnhookWindowsHookEx(hnexthookproc)
        hnexthookproc = 0
    End If
End Sub
Public Sub SetHook()
    ' Installing only when no hook exists keeps repeated calls from stacking hooks.
    If hnexthookproc <> 0 Then Exit Sub
    HookProc = New CallBack(AddressOf MyKeyboardProc)
    ' A null module with the current thread id gives a hook that sees only keys delivered to the
    ' thread calling SetHook.
    hnexthookproc = SetWindowsHookEx(HookType.WH_KEYBOARD, HookProc, IntPtr.Zero, GetCurrentThreadId())
End Sub
Public Function MyKeyboardProc(ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Dim result As Integer = 0
    ' Negative codes are handed to the next hook untouched, as the hook contract requires.
    If nCode < 0 Then
        result = CallNextHookEx(hnexthookproc, nCode, wParam, lParam)
    Else
        ' WH_KEYBOARD lParam keeps the transition state in bit 31 (set on release), the previous
        ' state in bit 30 and the repeat count in the low word; a positive lParam with bits 30 and
        ' 31 clear and bit 0 set is a fresh key press, not an auto-repeat.
        If lParam > 0 And (lParam And &HC0000001) = &H1 Then
            ' Select Case compares for equality, so Ctrl+Shift never reaches the Keys.Control
            ' branch; each exact combination has its own case below.
            Select Case Control.ModifierKeys
                Case Keys.Control
                    Dim MCP As New MagicHookStr
                    ' User-defined shortcuts are checked before the built-in keys, so a matching
                    ' binding overrides them; returning 1 swallows the key.
                    If CheckMagicHook(Keys.Control, wParam, MCP) Then
                        TP.HandleMagicHook(MCP)
                        Return 1
                    End If
                    Select Case wParam
                        Case Keys.Up
                            ' Ctrl+Up opens a new drawing from the acadiso.dwt template; failures
                            ' are ignored.
                            Try : Application.DocumentManager.Add("acadiso.dwt") : Catch ex As System.Exception : End Try
                            Return 1
                        Case Keys.Left
                            TP.Panel2Scroll2Zero()
                            Return 1
                        Case Keys.Right
                            TP.Panel2Scroll2Last()
                            Return 1
                        Case Keys.Down
                            TP.Panel2Scroll2Cur()
                            Return 1
                        Case Keys.Oemtilde
                            ' Ctrl+` toggles the menu bar and extra command strip and persists the
                            ' choice as HideMenu under the product's registry root.
                            Dim AppKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll", True)
                            If TP.HideMenu Then
                                AppKey.SetValue("HideMenu", 0)
                                TP.HideMenu = False
                                TP.MenuBa.Visible = True
                                TP.ExtraCMD.Visible = True
                            Else
                                AppKey.SetValue("HideMenu", 1)
                                TP.HideMenu = True
                                TP.MenuBa.Visible = False
                                TP.ExtraCMD.Visible = False
                            End If
                            AppKey.Close()
                            Return 1
                        Case Keys.Tab
                            ' Ctrl+Tab moves to the tab after the active one, wrapping: with 3
                            ' tabs and index 2 active, index becomes 3, equals Count and resets to
                            ' 0. If no tab is active, index ends at Count + 1, the lookup throws,
                            ' and the catch leaves the document unchanged.
                            If TP.DocsPanels.Items.Count > 0 Then
                                Dim index As Integer
                                For index = 0 To TP.DocsPanels.Items.Count - 1
                                    If DirectCast(TP.DocsPanels.Items(index), ToolstripButtonWithCloseButton).ActiveDoc Then Exit For
                                Next
                                index = index + 1
                                If index = TP.DocsPanels.Items.Count Then index = 0
                                Try
                                    Application.DocumentManager.MdiActiveDocument() = TP.DocsPanels.Items(index).Tag.doc
                                Catch ex As System.Exception
                                End Try
                            End If
                            Return 1
                    End Select
                Case Keys.Shift
                    Dim MCP As New MagicHookStr
                    If CheckMagicHook(Keys.Shift, wParam, MCP) Then
                        TP.HandleMagicHook(MCP)
                        Return 1
                    End If
                    Select Case wParam
                        ' Shift+Tab cycles layouts by TabOrder, where Model is 0; on the last
                        ' layout it returns to Model.
                        Case Keys.Tab
                            Try
                                Dim sync As Boolean = False
                                Dim doc As Document = Application.DocumentManager.MdiActiveDocument
                                Dim cd = Application.DocumentManager.MdiActiveDocument.AcadDocument
                                Dim LayoutS = cd.layouts
                                Dim LayoutM As LayoutManager = LayoutManager.Current
                                Dim LayoutOrder As Integer = cd.ActiveLayout.TabOrder()
                                ' The document is locked while the current layout changes, and
                                ' Exit Try still leaves the Using block, so the lock is released.
                                Using docLock = doc.LockDocument()
                                    ' With Model, Layout1 and Layout2 (LayoutCount 3), Layout2 has
                                    ' TabOrder 2 = 3 − 1 and goes to Model; Layout1 goes to the
                                    ' layout whose TabOrder is 2.
                                    If LayoutOrder = LayoutM.LayoutCount - 1 Then
                                        LayoutM.CurrentLayout = "model"
                                        Exit Try
                                    Else
                                        LayoutOrder = LayoutOrder + 1
                                        For Each LayoutObj As Object In LayoutS
                                            If LayoutObj.TabOrder = LayoutOrder Then
                                                LayoutM.CurrentLayout = LayoutObj.name
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End Using
                            Catch ex As System.Exception
                                MsgBox(ex.Message)
                            End Try
                            Return 1
                    End Select
                Case Keys.Alt
                    Dim MCP As New MagicHookStr
                    If CheckMagicHook(Keys.Alt, wParam, MCP) Then
                        TP.HandleMagicHook(MCP)
                        Return 1
                    End If
                    Select Case wParam
                        Case Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9
                            Try
                                ' Alt+1 to Alt+9 pick tabs 0 to 8, since wParam − Keys.D1 gives 0
                                ' to 8, and Alt+0 picks the tenth; a missing tab throws and is
                                ' ignored.
                                Application.DocumentManager.MdiActiveDocument() = TP.DocsPanels.Items(wParam - Keys.D1).Tag.doc
                            Catch ex As System.Exception
                            End Try
                            Return 1
                        Case Keys.D0
                            Try
                                Application.DocumentManager.MdiActiveDocument() = TP.DocsPanels.Items(9).Tag.doc
                            Catch ex As System.Exception
                            End Try
                            Return 1
                        Case Else
                            ' Any other key with Alt held, including Alt itself (Keys.Menu),
                            ' paints the badge of the matching digit over the top-left of each of
                            ' the first ten tabs; the paint lasts only until the panel next
                            ' redraws.
                            Dim g As Graphics = TP.DocsPanels.CreateGraphics()
                            For i As Integer = 0 To TP.DocsPanels.Items.Count - 1
                                If i > 9 Then Exit For
                                Dim ToolItem As ToolstripButtonWithCloseButton = DirectCast(TP.DocsPanels.Items(i), ToolstripButtonWithCloseButton)
                                g.DrawImage(MsgBoxIcon(i), ToolItem.Bounds.Location.X, ToolItem.Bounds.Y, 16, 16)
                            Next
                            g.Dispose()
                            g = TP.MenuBa.CreateGraphics()
                            g.Dispose()
                    End Select
                    ' When shieldAlt is set, Alt combinations not handled above are swallowed as
                    ' well.
                    If shieldAlt Then Return 1
                ' The remaining multi-modifier combinations only serve user-defined shortcuts;
                ' without a match the key passes through.
                Case Keys.Control Or Keys.Alt
                    Dim MCP As New MagicHookStr
                    If CheckMagicHook(Keys.Control Or Keys.Alt, wParam, MCP) Then
                        TP.HandleMagicHook(MCP)
                        Return 1
                    End If
                Case Keys.Shift Or Keys.Control
                    Dim MCP As New MagicHookStr
                    If CheckMagicHook(Keys.Shift Or Keys.Control, wParam, MCP) Then
                        TP.HandleMagicHook(MCP)
                        Return 1
                    End If
                Case Keys.Shift Or Keys.Alt
                    Dim MCP As New MagicHookStr
                    If CheckMagicHook(Keys.Shift Or Keys.Alt, wParam, MCP) Then
                        TP.HandleMagicHook(MCP)
                        Return 1
                    End If
                Case Keys.Shift Or Keys.Alt Or Keys.Control
                    Dim MCP As New MagicHookStr
                    If CheckMagicHook(Keys.Shift Or Keys.Alt Or Keys.Control, wParam, MCP) Then
                        TP.HandleMagicHook(MCP)
                        Return 1
                    End If
            End Select
        ElseIf lParam > 0 And (lParam And &H40000000) = &H40000000 Then
            If Control.ModifierKeys = Keys.Alt Then
                Dim g As Graphics = TP.DocsPanels.CreateGraphics()
                For i As Integer = 0 To TP.DocsPanels.Items.Count - 1
                    If i > 9 Then Exit For
                    Dim ToolItem As ToolstripButtonWithCloseButton = DirectCast(TP.DocsPanels.Items(i), ToolstripButtonWithCloseButton)
                    g.DrawImage(MsgBoxIcon(i), ToolItem.Bounds.Location.X, ToolItem.Bounds.Y, 16, 16)
                Next
                g.Dispose()
            End If
        Else
            ' Remaining events, chiefly releases, repaint the badges while Alt alone is still
            ' held, and otherwise refresh both strips to erase them.
            If Control.ModifierKeys = Keys.Alt Then
                Dim g As Graphics = TP.DocsPanels.CreateGraphics()
                For i As Integer = 0 To TP.DocsPanels.Items.Count - 1
                    If i > 9 Then Exit For
                    Dim ToolItem As ToolstripButtonWithCloseButton = DirectCast(TP.DocsPanels.Items(i), ToolstripButtonWithCloseButton)
                    g.DrawImage(MsgBoxIcon(i), ToolItem.Bounds.Location.X, ToolItem.Bounds.Y, 16, 16)
                Next
                g.Dispose()
                g = TP.MenuBa.CreateGraphics()
                g.Dispose()
                If shieldAlt Then Return 1
            ElseIf Control.ModifierKeys <> Keys.Alt Then
                TP.DocsPanels.Refresh() : TP.MenuBa.Refresh()
            End If
        End If
        If lParam < 0 Then
            ' Releasing Alt (Keys.Menu) refreshes both strips, which clears any painted badges.
            If wParam = Keys.Menu Then
                TP.DocsPanels.Refresh() : TP.MenuBa.Refresh()
            End If
        End If
    End If
    ' For non-negative codes result stays 0, which lets the key reach AutoCAD.
    Return result
End Function
Public RecPen As Color() = {Color.FromArgb(196, 196, 196), Color.Transparent, Color.FromArgb(254, 254, 254), Color.FromArgb(196, 196, 196)},
TitlePen As Color = Color.Transparent
Public BBclr As Color
Public Sub UseCollect()
    Try
        Dim TheReg As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll", True)
        ' Reuses the stored GUID, or creates one on first run, and writes it back so the value
        ' persists.
        Dim UUID As String = TheReg.GetValue("GUID", System.Guid.NewGuid().ToString)
        TheReg.SetValue("GUID", UUID)
        TheReg.Close()
        ' Sends "GUID|application version" as UTF-8 in a POST body; any failure, including a
        ' missing registry key or no network, is ignored.
        Dim PostDataStr As String = UUID & "|" & Application.Version.ToString
        Dim PostData As Byte() = System.Text.Encoding.UTF8.GetBytes(PostDataStr)
        Dim req As Net.HttpWebRequest = Net.WebRequest.Create("http://www.collect.example/usecollect/collect.ashx")
        req.Method = "POST"
        req.ContentLength = PostData.Length
        Dim reqStream As IO.Stream = req.GetRequestStream
        reqStream.Write(PostData, 0, PostData.Length)
        reqStream.Close()
        Dim respStream As IO.StreamReader = New IO.StreamReader(req.GetResponse.GetResponseStream)
    Catch ex As System.Exception
    End Try
End Sub
Public ChangeShow As New Autodesk.AutoCAD.Windows.Pane
''' <summary>
''' Shows the open-tab count on the pane icon by copying 5×16 digit cells out of the filecount
''' strip, where digit d starts at source x d×5.
''' </summary>
Public Sub SetFileCountIcon()
    Dim Num As Integer = TP.DocsPanels.Items.Count
    If Num = 0 Then
        ' With no tabs the plain icon is shown.
        ChangeShow.Icon = System.Drawing.Icon.FromHandle(My.Resources.dt.GetHicon)
        Exit Sub
    End If
    Dim AddIcon As Bitmap = My.Resources.dt.Clone
    Dim g As Graphics = Graphics.FromImage(AddIcon)
    If Num < 10 Then
        ' A single digit is drawn at x 6 to 11; with 4 tabs the cell starting at source x 20 is
        ' used.
        g.DrawImage(My.Resources.filecount, New Point() {New Point(6, 0), New Point(11, 0), New Point(6, 16)}, New Rectangle(Num * 5, 0, 5, 16), GraphicsUnit.Pixel)
    Else
        ' Only the last two digits are shown, so 123 open files show "23". For 27, Tens = 2 reads
        ' source x 10 and Units = 7 reads source x 35.
        Num = Num Mod 100 : Dim Tens = Num \ 10, Units = Num Mod 10
        g.DrawImage(My.Resources.filecount, New Point() {New Point(4, 0), New Point(9, 0), New Point(4, 16)}, New Rectangle(Tens * 5, 0, 5, 16), GraphicsUnit.Pixel)
        g.DrawImage(My.Resources.filecount, New Point() {New Point(9, 0), New Point(14, 0), New Point(9, 16)}, New Rectangle(Units * 5, 0, 5, 16), GraphicsUnit.Pixel)
    End If
    g.Dispose()
    ChangeShow.Icon = System.Drawing.Icon.FromHandle(AddIcon.GetHicon)
End Sub
Public Rm_Color As Color() = {Color.Black, Color.White}
Public CloseB As Bitmap() = {My.Resources.Close0, My.Resources.Close1, My.Resources.Close2}
Public WG As Bitmap() = {My.Resources.WorkGrou, My.Resources.WorkGrouBig1, My.Resources.WorkGrouBig2, My.Resources.WorkGrouBig3}
Public BTpadding As Padding
Public WGS As FavGroup
Public ASHStyle As AutoSweeperClass.ASHandleStyle
Public UseHotKey As Boolean = False
Public BatchW As BatchWindow = Nothing
Declare Function GetCurrentThreadId Lib "kernel32" () As Integer
Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As HookType, ByVal lpfn As CallBack, ByVal hmod As Integer, ByVal dwThreadId As Integer) As Integer
Declare Function UnhookWindowsHookEx Lib "user32" (ByVal hHook As Integer) As Integer
Declare Function CallNextHookEx Lib "user32" (ByVal hHook As Integer, ByVal ncode As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
Public FindNewVersion As Boolean = False
Public NewVersion As String() = {"", "", ""}
Public ZipPackaging As System.IO.Packaging.ZipPackage
Public HasRecPen As Boolean
''' <summary>
''' Badges for tabs 0 to 9, ordered 1 to 9 and then 0 to match the Alt+digit keys.
''' </summary>
Public MsgBoxIcon As Bitmap() = {My.Resources.msgbox_icon1, My.Resources.msgbox_icon2, My.Resources.msgbox_icon3, My.Resources.msgbox_icon4, My.Resources.msgbox_icon5, My.Resources.msgbox_icon6, My.Resources.msgbox_icon7, My.Resources.msgbox_icon8, My.Resources.msgbox_icon9, My.Resources.msgbox_icon0}
Public JSPanel As Autodesk.AutoCAD.Windows.PaletteSet
Public Const Key_UP As Integer = &H8000
Public PureN As Form
Public IsBase As Boolean = True
Public IsBaseLoc As Byte = 1
''' <summary>
''' When set, the hook swallows Alt combinations that nothing else handled.
''' </summary>
Public shieldAlt As Boolean = False
End Module
