Imports System.Threading
Imports AutoCAD_DuoTab

''' <summary>
''' Starts the AutoCAD stand-in host once for all the plug-in's tests, as its user starts it: the
''' host opens the first drawing, loads "AutoCAD DuoTab.dll" (DuoTab.Initialize) and opens the
''' others, on a thread of its own that runs the message loop. The registry is the test host's own
''' (HOME in test.runsettings), emptied first, so the plug-in starts as on its first run.
''' </summary>
Public Class HostFixture
    Implements IDisposable

    ''' <summary>The drawings and files the tests make, in the test host's own home.</summary>
    Public Shared ReadOnly Folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "files")
    Private ReadOnly UiThread As Thread

    Public Sub New()
        Dim home As String = Environment.GetEnvironmentVariable("HOME")
        If home.StartsWith("/tmp/") AndAlso Directory.Exists(Path.Combine(home, ".mono")) Then Directory.Delete(Path.Combine(home, ".mono"), True)
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        ' The update check at the bar's start asks this machine (no server there), not the vendor's site.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Registration.ProductRootKey & "\Applications\AutoCAD DuoTab.dll").SetValue("UpdateUrl", "http://127.0.0.1:9/")
        Directory.CreateDirectory(Folder)
        Dim first As String = Drawing("first.dwg", "AC1024", "Line|0|1|Continuous|0,0,0|50,50,0", "Circle|0|3|Continuous|20,10,0|8")
        Dim second As String = Drawing("second.dwg", "AC1018", "Line|0|2|Continuous|-20,0,0|20,0,0")
        Dim plugin As String = Path.Combine(Path.GetDirectoryName(GetType(DuoTab).Assembly.Location), "AutoCAD DuoTab.dll")
        ' The shell stand-ins (stubs/bin) as the start command puts them on PATH, logging here.
        Dim stubsBin As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(plugin), "..", "..", "..", "..", "..", "stubs", "bin"))
        Environment.SetEnvironmentVariable("PATH", stubsBin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("SHELL_STUB_LOG", ShellLog)
        Dim started As New ManualResetEvent(False)
        UiThread = New Thread(Sub()
                                  Program.Start(New String() {plugin, first, second})
                                  started.Set()
                                  Do
                                      Try
                                          System.Windows.Forms.Application.Run(Session.Main)
                                      Catch ex As Exception
                                          Session.ReportError(ex)
                                      End Try
                                  Loop Until Session.Main.IsDisposed
                              End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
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

    ''' <summary>Starts code on the host's thread without waiting: for code that shows a modal dialog.</summary>
    Public Shared Sub UiAsync(ByVal a As Action)
        Session.Main.BeginInvoke(a)
    End Sub

    ''' <summary>Waits for an open form that satisfies the condition and returns it.</summary>
    Public Shared Function WaitForm(ByVal condition As Func(Of Form, Boolean), Optional ByVal timeout As Integer = 5000) As Form
        Dim found As Form = Nothing
        WaitUntil(Function()
                      found = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso condition(f))
                      Return found IsNot Nothing
                  End Function, timeout)
        Return found
    End Function

    ''' <summary>Waits for a message box (MsgBox), answers it and returns its text.</summary>
    Public Shared Function AnswerMessageBox(Optional ByVal result As DialogResult = DialogResult.OK) As String
        Dim box As Form = WaitForm(Function(f) f.GetType().Name = "MessageBoxForm")
        Return Ui(Function()
                      Dim text As String = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                      box.DialogResult = result
                      box.Close()
                      Return text
                  End Function)
    End Function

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
            If sw.ElapsedMilliseconds > timeout Then Throw New TimeoutException("condition not met; command line:" & vbLf & Ui(Function() Session.Main.CommandLine.History.Text))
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

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

<CollectionDefinition("Host")>
Public Class HostCollection
    Implements ICollectionFixture(Of HostFixture)
End Class
