' Loads keyboard shortcut bindings from the current user's registry and matches key presses
' against them. ReinitMHList empties seven shared lists, one per combination of Ctrl, Shift and
' Alt, and refills them from the MagicHooks values. CheckMagicHook then searches only the list for
' the modifier state it is given. Bindings are visible to CheckMagicHook only after ReinitMHList
' has run, and a later call replaces them all.
Imports Microsoft.Win32
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' One binding: the key name as stored in the registry, the action to take, and the action's
''' argument text.
''' </summary>
Public Structure MagicHookStr
    Public Key As String
    Public Style As MHStyle
    Public Args As String
    Public Sub New(ByVal Key As String, ByVal Style As MHStyle, ByVal Args As String)
        Me.Key = Key
        Me.Style = Style
        Me.Args = Args
    End Sub
End Structure

Friend Class MagicHookSub

    Public Shared UseMagicHook As Boolean = False

    ''' <summary>
    ''' ReinitMHList fills these lists and CheckMagicHook reads them; the list a binding is placed
    ''' in encodes its modifiers, so the stored Key holds only the final key.
    ''' </summary>
    Private Shared MH_Ctrl As New List(Of MagicHookStr)
    Private Shared MH_Ctrl_Shift As New List(Of MagicHookStr)
    Private Shared MH_Ctrl_Alt As New List(Of MagicHookStr)
    Private Shared MH_Ctrl_Shift_Alt As New List(Of MagicHookStr)
    Private Shared MH_Shift As New List(Of MagicHookStr)
    Private Shared MH_Shift_Alt As New List(Of MagicHookStr)
    Private Shared MH_Alt As New List(Of MagicHookStr)

    Public Shared Sub ReinitMHList()
        MH_Ctrl.Clear()
        MH_Ctrl_Shift.Clear()
        MH_Ctrl_Alt.Clear()
        MH_Ctrl_Shift_Alt.Clear()
        MH_Shift.Clear()
        MH_Shift_Alt.Clear()
        MH_Alt.Clear()
        ' If the subkey does not exist, the method exits with every list left empty.
        Dim MykeyOnUser As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\MagicHooks")
        If MykeyOnUser Is Nothing Then Exit Sub
        Dim valuesnames() As String = MykeyOnUser.GetValueNames()
        Dim value As String = String.Empty

        For i As Integer = 0 To valuesnames.Length - 1
            ' Each value reads Modifiers+Key|Style|Args; for example, "Ctrl+Shift+F5|0|a|b" splits
            ' into ["Ctrl+Shift+F5", "0", "a", "b"].
            value = CType(MykeyOnUser.GetValue(valuesnames(i)), String)
            Dim arrItem() As String = value.Split("|"c)

            Dim mhstrKey() As String = arrItem(0).Split("+"c)
            Dim Args As String = ""
            ' Fields from the third onward are joined back with '|', so an argument may itself
            ' contain '|'; in the example Args becomes "a|b|", and the next line trims it to
            ' "a|b".
            For j As Integer = 2 To arrItem.Length - 1
                Args = Args & arrItem(j) & "|"
            Next
            Args = Args.Substring(0, Args.Length - 1)
            '有三修饰键
            If mhstrKey.Length = 4 Then
                ' With three modifiers, every order goes to the same list, and the key is the
                ' fourth part.
                MH_Ctrl_Shift_Alt.Add(New MagicHookStr(mhstrKey(3), CType(arrItem(1), MHStyle), Args))
                '有一修饰键
            ElseIf mhstrKey.Length = 2 Then
                ' A single modifier other than exactly "Ctrl", "Shift" or "Alt" matches no case,
                ' and the value is dropped.
                Select Case mhstrKey(0)
                    Case "Ctrl"
                        MH_Ctrl.Add(New MagicHookStr(mhstrKey(1), CType(arrItem(1), MHStyle), Args))
                    Case "Shift"
                        MH_Shift.Add(New MagicHookStr(mhstrKey(1), CType(arrItem(1), MHStyle), Args))
                    Case "Alt"
                        MH_Alt.Add(New MagicHookStr(mhstrKey(1), CType(arrItem(1), MHStyle), Args))
                End Select
                '有二修饰键
            ElseIf mhstrKey.Length = 3 Then
                ' Two modifiers: a leading "Shift" means Shift+Alt, a second "Shift" means
                ' Ctrl+Shift, and anything else is taken as Ctrl+Alt; "Ctrl+Shift+F5" lands in
                ' MH_Ctrl_Shift with key "F5".
                If mhstrKey(0) = "Shift" Then
                    MH_Shift_Alt.Add(New MagicHookStr(mhstrKey(2), CType(arrItem(1), MHStyle), Args))
                ElseIf mhstrKey(1) = "Shift" Then
                    MH_Ctrl_Shift.Add(New MagicHookStr(mhstrKey(2), CType(arrItem(1), MHStyle), Args))
                Else
                    MH_Ctrl_Alt.Add(New MagicHookStr(mhstrKey(2), CType(arrItem(1), MHStyle), Args))
                End If
            End If
        Next
        MykeyOnUser.Close()
    End Sub


    ''' <summary>
    ''' Returns True and sets MagicHookStr to the first stored binding for this modifier set whose
    ''' key equals the upper-cased Keys name, for example Keys.F5 gives "F5". A ModKey that is not
    ''' exactly one of the seven modifier combinations, or one with no match, returns False and
    ''' leaves MagicHookStr unchanged.
    ''' </summary>
    Public Shared Function CheckMagicHook(ByVal ModKey As Keys, ByVal Key As Keys, ByRef MagicHookStr As MagicHookStr) As Boolean
        Select Case ModKey
            Case Keys.Control
                For Each binding As MagicHookStr In MH_Ctrl
                    If binding.Key = Key.ToString.ToUpper Then MagicHookStr = binding : Return True
                Next
            Case Keys.Control Or Keys.Alt
                For Each binding As MagicHookStr In MH_Ctrl_Alt
                    If binding.Key = Key.ToString.ToUpper Then MagicHookStr = binding : Return True
                Next
            Case Keys.Alt
                For Each binding As MagicHookStr In MH_Alt
                    If binding.Key = Key.ToString.ToUpper Then MagicHookStr = binding : Return True
                Next
            Case Keys.Shift
                For Each binding As MagicHookStr In MH_Shift
                    If binding.Key = Key.ToString.ToUpper Then MagicHookStr = binding : Return True
                Next
            Case Keys.Shift Or Keys.Control
                For Each binding As MagicHookStr In MH_Ctrl_Shift
                    If binding.Key = Key.ToString.ToUpper Then MagicHookStr = binding : Return True
                Next
            Case Keys.Shift Or Keys.Alt
                For Each binding As MagicHookStr In MH_Shift_Alt
                    If binding.Key = Key.ToString.ToUpper Then MagicHookStr = binding : Return True
                Next
            Case Keys.Control Or Keys.Shift Or Keys.Alt
                For Each binding As MagicHookStr In MH_Ctrl_Shift_Alt
                    If binding.Key = Key.ToString.ToUpper Then MagicHookStr = binding : Return True
                Next
        End Select

        Return False
    End Function

End Class
''' <summary>
''' A binding's action, in the order of MagicHookWin's CmdKind.
''' </summary>
Public Enum MHStyle
    SendKey = 0
    OpenFile = 1
    OpenDir = 2
    None = 3
End Enum
