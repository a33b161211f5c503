' Stand-in host for AutoCAD (acad.exe): the registry an AutoCAD install holds. HKCU has the
' product key with its profiles (the current one named by the Profiles key's default value, as
' CPROFILE gives it); HKLM has the product key with AcadLocation (this host's folder) and
' ProductName, which a plug-in reads to start AutoCAD in a new process.
Imports Microsoft.Win32

Namespace Autodesk.AutoCAD.Host

    Public Module Registration
        Public Const ProductRootKey As String = "Software\Autodesk\AutoCAD\R18.0\ACAD-8001:804"
        Public ReadOnly Profiles As String() = {"<<Unnamed Profile>>", "<<Vanilla>>"}

        Public Sub Write(ByVal profile As String)
            Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(ProductRootKey & "\Profiles")
                For Each p As String In Profiles
                    k.CreateSubKey(p).Close()
                Next
                If profile <> "" Then k.CreateSubKey(profile).Close()
                If profile = "" Then profile = CStr(k.GetValue("", Profiles(0)))
                k.SetValue("", profile)
                ' CPROFILE is the name of the profile's key as the registry gives it back (Mono's
                ' registry keeps key names in lower case).
                For Each n As String In k.GetSubKeyNames()
                    If String.Equals(n, profile, StringComparison.OrdinalIgnoreCase) Then profile = n
                Next
            End Using
            Session.Profile = profile
            Try
                Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(ProductRootKey)
                    k.SetValue("AcadLocation", IO.Path.GetDirectoryName(GetType(Registration).Assembly.Location))
                    k.SetValue("ProductName", "AutoCAD 2010 (stand-in)")
                End Using
            Catch ex As Exception
                Console.Error.WriteLine("HKLM: " & ex.Message)
            End Try
        End Sub

        ''' <summary>The managed applications registered to load at start (LOADCTRLS bit 2) whose file exists.</summary>
        Public Function StartupApplications() As List(Of String)
            Dim list As New List(Of String)
            Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(ProductRootKey & "\Applications")
                If k Is Nothing Then Return list
                For Each name As String In k.GetSubKeyNames()
                    Using a As RegistryKey = k.OpenSubKey(name)
                        ' LOADER is a Windows path: its "\" are this system's separators.
                        Dim loader As String = CStr(a.GetValue("LOADER", "")).Replace("\"c, IO.Path.DirectorySeparatorChar)
                        If (CInt(a.GetValue("LOADCTRLS", 0)) And 2) <> 0 AndAlso CInt(a.GetValue("MANAGED", 0)) = 1 AndAlso IO.File.Exists(loader) Then list.Add(loader)
                    End Using
                Next
            End Using
            Return list
        End Function
    End Module

End Namespace
