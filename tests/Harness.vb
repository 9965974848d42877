Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Xml.Linq
Imports Xunit

' The forms share one settings folder and one instance mutex per process: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Harness
    Public ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>The site stand-in of stubs/, started on a free port of this machine.</summary>
    Public Class SiteStandIn
        Implements IDisposable
        Public ReadOnly Port As Integer
        Public ReadOnly Log As New List(Of String)
        Private ReadOnly process As Process

        Public Sub New(Optional ByVal version As String = "2.1.8", Optional ByVal courses As Boolean = True)
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Dim data As XDocument = XDocument.Load(Path.Combine(Bin, "site.xml"))
            data.Root.SetAttributeValue("version", version)
            If Not courses Then data.Root.Elements("course").Remove()
            Dim dataFile As String = Path.Combine(NewFolder(), "site.xml")
            data.Save(dataFile)
            process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Bin, "Site.exe") & """ " & Port & " """ & dataFile & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            AddHandler process.OutputDataReceived,
                Sub(s, e)
                    SyncLock Log
                        Log.Add(e.Data)
                    End SyncLock
                End Sub
            process.BeginOutputReadLine()
            PumpUntil(Function() Log.Count > 0, 20000)
        End Sub

        Public ReadOnly Property Url As String
            Get
                Return "http://127.0.0.1:" & Port
            End Get
        End Property

        Public Function Requests() As List(Of String)
            SyncLock Log
                Return Log.Where(Function(l) l IsNot Nothing AndAlso l.Contains(" -> ")).ToList()
            End SyncLock
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If Not process.HasExited Then process.Kill()
            process.WaitForExit()
        End Sub
    End Class

    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ncp-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>A new, empty settings home (XDG_CONFIG_HOME) for the program; returns the settings file.</summary>
    Public Function NewConfig() As String
        Dim home As String = NewFolder()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", home)
        Return Path.Combine(home, "Brinodor", "NetcaddyPro", "settings.xml")
    End Function

    ''' <summary>Settings of a configured machine that points at the stand-in (also as its proxy); changes are key, value pairs, Nothing removes.</summary>
    Public Function Configure(ByVal site As SiteStandIn, ByVal backups As String, ParamArray changes As String()) As String
        Dim file As String = NewConfig()
        Dim values As New Dictionary(Of String, String) From {
            {"Backups", backups}, {"URL", site.Url}, {"userID", "clubadmin"}, {"password", "fairway"}, {"siteid", "1234"},
            {"facid", "0"}, {"golf", "-1"}, {"reservations", "0"}, {"dining", "0"}, {"Primary", "-1"}, {"ReqLogin", "0"},
            {"WorkOffline", "0"}, {"IPVerify", "-1"}, {"WebKitEnabled", "-1"}, {"enablePOSHeader", "0"},
            {"POSHeaderFormat", backups & "\POS\##RES_TYPE##\H##MM####DD##.CLB"}, {"enablePOSDetail", "0"},
            {"POSDetailFormat", backups & "\POS\##RES_TYPE##\D##MM####DD##.CLB"}, {"enableCustomExport", "0"},
            {"CustomExportFormat", backups & "\Export\##RES_TYPE##\##EXPORTTYPE##_##MM####DD##.TXT"}, {"CustomExportType", "CSV"},
            {"proxyDomain", ""}, {"proxyUser", "proxy"}, {"proxyPassword", ""}, {"proxyIP", "127.0.0.1"},
            {"proxyPort", site.Port.ToString()}, {"ImportTodayPOS", "0"}, {"futureCount", "1"}}
        For i As Integer = 0 To changes.Length - 1 Step 2
            values(changes(i)) = changes(i + 1)
            If changes(i + 1) Is Nothing Then values.Remove(changes(i))
        Next
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim settings As New XElement("settings", values.Select(Function(v) New XElement(v.Key, v.Value)))
        settings.Save(file)
        Return file
    End Function

    ''' <summary>The files below a folder, relative and in lower case (MONO_IOMAP lets the program change a name's case).</summary>
    Public Function Files(ByVal folder As String) As String()
        Return Directory.GetFiles(folder, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(folder.Length + 1).ToLower()).OrderBy(Function(f) f).ToArray()
    End Function

    Public Function Setting(ByVal file As String, ByVal key As String) As String
        Dim node As XElement = XDocument.Load(file).Root.Element(key)
        Return If(node Is Nothing, Nothing, node.Value)
    End Function

    ''' <summary>Starts the built program as its own process, as a user or a schedule starts it.</summary>
    Public Function StartProgram(Optional ByVal arguments As String = "") As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Bin, "NetcaddyOffline.exe") & """ " & arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
    End Function

    ''' <summary>Whether the program ends by itself within the wait; a run that does not is ended here.</summary>
    Public Function Ends(ByVal program As Process, Optional ByVal ms As Integer = 60000) As Boolean
        If program.WaitForExit(ms) Then Return True
        program.Kill()
        Return False
    End Function

    ''' <summary>Opens the main window as the start does; its Load runs the start-up. Each test is a run of its
    ''' own, so the instance mutex is freed at once, as the end of a process frees it.</summary>
    Public Function StartMainForm() As Global.NetcaddyOffline.NetcaddyOffline
        Dim form As New Global.NetcaddyOffline.NetcaddyOffline
        form.Show()
        Dim instance As Threading.Mutex = Field(form, "singleInstanceMutex")
        instance.ReleaseMutex()
        instance.Dispose()
        Pump()
        Return form
    End Function

    ''' <summary>Ends a run as the program's exit would: its windows close.</summary>
    Public Sub Finish(ByVal form As Global.NetcaddyOffline.NetcaddyOffline)
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            open.Close()
        Next
        form.Close()
        form.Dispose()
        Pump()
    End Sub

    Public Sub Pump(Optional ByVal ms As Integer = 100)
        PumpUntil(Function() False, ms)
    End Sub

    Public Function PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 10000) As Boolean
        Dim timer As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(10)
        Loop While timer.ElapsedMilliseconds < ms
        Return False
    End Function

    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, Members).GetValue(target)
    End Function

    Public Function Ctl(Of T)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.GetType().GetProperty(name, Members).GetValue(form), T)
    End Function

    Public Function Run(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Try
            Return target.GetType().GetMethod(name, Members).Invoke(target, args)
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Throw
        End Try
    End Function

    ''' <summary>A user's click: the button raises Click and MouseClick, which the forms handle.</summary>
    Public Sub Click(ByVal button As Control)
        Run(button, "OnClick", EventArgs.Empty)
        Run(button, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Pump()
    End Sub

    ''' <summary>What DocumentCompleted does; Mono's engine-less WebBrowser never raises it.</summary>
    Public Sub ViewerLoaded(ByVal form As Global.NetcaddyOffline.NetcaddyOffline)
        Run(form, "xmlViewer_DocumentCompleted", Nothing, Nothing)
    End Sub

    ''' <summary>While it lasts, runs the action on each shown window of the named type, from within whatever loop shows it.</summary>
    Public Class Watch
        Implements IDisposable
        Private ReadOnly typeName As String
        Private ReadOnly action As Action(Of Form)
        Private WithEvents timer As New Timer With {.Interval = 50}

        Public Sub New(ByVal typeName As String, ByVal action As Action(Of Form))
            Me.typeName = typeName
            Me.action = action
            timer.Start()
        End Sub

        Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
            timer.Stop()
            For Each shown As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = typeName).ToList()
                action(shown)
            Next
            timer.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            timer.Dispose()
        End Sub
    End Class

    ''' <summary>Answers the program's message boxes as a user clicks them, and keeps their texts.</summary>
    Public Function Messages(ByVal texts As List(Of String), Optional ByVal answer As DialogResult = DialogResult.OK) As Watch
        Return New Watch("MessageBoxForm",
            Sub(box)
                texts.Add(CStr(Field(box, "msgbox_text")))
                box.DialogResult = answer
            End Sub)
    End Function
End Module
