' Stand-in host for AutoCAD (acad.exe): started as
'   acad.exe ["<path>/<plug-in>.dll"] [/p <profile>] [drawing ...]
' it writes the registry an install holds, opens the first drawing (else a new one), loads the
' plug-in as AutoCAD does (IExtensionApplication.Initialize, then its CommandMethod commands),
' then opens the other drawings. Without a plug-in argument it loads the applications the
' registry names for loading at start.
Imports Autodesk.AutoCAD.ApplicationServices

Namespace Autodesk.AutoCAD.Host
    Public Module Program
        <STAThread()> _
        Public Sub Main(ByVal args As String())
            ' Started as "<folder>\acad.exe", the way a plug-in starts AutoCAD from AcadLocation, Mono
            ' finds the file but looks for the host's assemblies beside the folder: start again by
            ' the path Mono loads from.
            Dim self As String = Reflection.Assembly.GetEntryAssembly().Location
            If self.Contains("\") Then
                Diagnostics.Process.Start("mono", String.Join(" ", New String() {self.Replace("\", "/")}.Concat(args).Select(Function(a) ChrW(34) & a & ChrW(34))))
                Return
            End If
            ' AutoCAD's acad.exe is native, so a plug-in finds no entry assembly there (its
            ' My.Application.Info is its own): the host runs in a domain of its own without one.
            Dim domain As AppDomain = AppDomain.CreateDomain("acad", Nothing, AppDomain.CurrentDomain.SetupInformation)
            domain.SetData("args", args)
            domain.DoCallBack(AddressOf Run)
        End Sub

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Private Sub Run()
            Dim args As String() = DirectCast(AppDomain.CurrentDomain.GetData("args"), String())
            System.Windows.Forms.Application.EnableVisualStyles()
            Start(args)
            RunLoop()
        End Sub

        ''' <summary>The message loop: an exception that leaves it (a plug-in's timer) is reported and the host goes on.</summary>
        Public Sub RunLoop()
            Do
                Try
                    System.Windows.Forms.Application.Run(Session.Main)
                Catch ex As Exception
                    Session.ReportError(ex)
                End Try
            Loop Until Session.Main.IsDisposed
        End Sub

        ''' <summary>Opens the main window with its drawings and plug-in; the caller runs the message loop.</summary>
        Public Sub Start(ByVal args As String())
            Dim plugins As New List(Of String), drawings As New List(Of String), profile As String = ""
            For i As Integer = 0 To args.Length - 1
                If args(i).ToLowerInvariant() = "/p" AndAlso i + 1 < args.Length Then
                    profile = args(i + 1) : i += 1
                ElseIf args(i).EndsWith(".dll", StringComparison.OrdinalIgnoreCase) Then
                    plugins.Add(IO.Path.GetFullPath(args(i)))
                Else
                    drawings.Add(args(i))
                End If
            Next
            Registration.Write(profile)
            System.Windows.Forms.Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
            AddHandler System.Windows.Forms.Application.ThreadException, Sub(s, e) Session.ReportError(e.Exception)
            Session.Main = New MainForm
            Session.Main.Show()
            If drawings.Count > 0 Then
                Application.DocumentManager.Open(drawings(0), False)
            Else
                Application.DocumentManager.Add("")
            End If
            If plugins.Count = 0 Then plugins = Registration.StartupApplications()
            For Each p As String In plugins
                Dim shim As String = IO.Path.Combine(IO.Path.GetDirectoryName(p), "libwin32shim.so")
                If IO.File.Exists(shim) Then Stubs.Win32.Install(shim)
                Session.LoadPlugin(p)
            Next
            For i As Integer = 1 To drawings.Count - 1
                Try
                    Application.DocumentManager.Open(drawings(i), False)
                Catch ex As Exception
                    Session.ReportError(ex)
                End Try
            Next
        End Sub
    End Module
End Namespace
