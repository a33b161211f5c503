' Removes companion files that sit next to a given source file, using settings stored in the
' current user's registry under the host application's product key. GetASStyle maps a stored
' number to a handling style, and GetASFile reads a list of file-name patterns. FindFileAndTryDel
' takes the source path and those patterns, then deletes, recycles or renames each match according
' to Com.ASHStyle.
Imports System.Runtime.InteropServices.Marshal
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path
Friend Class AutoSweeperClass
    Public Enum ASHandleStyle As UInt16
        Clear = 0
        SendToBin = 1
        Rename = 2
    End Enum

    ''' <summary>
    ''' A missing AutoSweeperHandle value defaults to 0. Any stored value other than 1 or 2 also
    ''' falls through to Clear.
    ''' </summary>
    Public Shared Function GetASStyle() As ASHandleStyle
        Dim RegKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll")
        Dim StyleValue As Object = RegKey.GetValue("AutoSweeperHandle", 0)
        RegKey.Close()
        If (StyleValue = 1) Then
            Return ASHandleStyle.SendToBin
        ElseIf (StyleValue = 2) Then
            Return ASHandleStyle.Rename
        Else
            Return ASHandleStyle.Clear
        End If
    End Function
    Public Shared Function GetASFile() As String()
        Dim RegKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll")
        Dim Patterns As String = RegKey.GetValue("AutoSweeper", "").ToString
        RegKey.Close()
        ' An empty or missing AutoSweeper value yields an empty array, so FindFileAndTryDel then
        ' touches no files.
        Return Patterns.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
    End Function
    Public Shared Function FindFileAndTryDel(ByVal source As String, ByVal patterns() As String) As String()
        Dim ErrorString As String = String.Empty
        Dim SuccessString As String = String.Empty
        For Each pattern As String In patterns
            ' "@me" becomes the source's base name. For example, "@me.bak" with source
            ' C:\d\plan.dwg matches plan.bak in C:\d only, not in its subfolders.
            pattern = pattern.Replace("@me", GetFileNameWithoutExtension(source))
            Dim files() As String = GetFiles(GetParent(source).FullName, pattern, SearchOption.TopDirectoryOnly)
            For Each file As String In files
                Try
                    Select Case Com.ASHStyle
                        Case ASHandleStyle.Clear
                            FileIO.FileSystem.DeleteFile(file)
                        Case ASHandleStyle.SendToBin
                            FileIO.FileSystem.DeleteFile(file, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                        Case ASHandleStyle.Rename
                            ' The file is kept under its original name plus "." plus the current
                            ' time text with "/" and ":" stripped, ending in ".!".
                            FileIO.FileSystem.RenameFile(file, FileIO.FileSystem.GetName(file) & "." & Now().ToString.Replace("/", "").Replace(":", "") & ".!")
                    End Select
                    SuccessString = SuccessString & FileIO.FileSystem.GetName(file) & "  "
                Catch ex As System.Exception
                    ' A failure is only recorded, so the remaining files and patterns are still
                    ' processed.
                    ErrorString = ErrorString & FileIO.FileSystem.GetName(file) & "  "
                End Try
            Next
        Next
        ' Element 0 lists the handled names and element 1 the failed ones, each name followed by
        ' two spaces.
        Return New String() {SuccessString, ErrorString}
    End Function
End Class
