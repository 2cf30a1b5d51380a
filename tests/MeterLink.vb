Imports System.Diagnostics
Imports System.IO
Imports System.Threading

''' <summary>
''' Test helper: a serial link (stubs/SerialLink/link.sh, socat) with the meter stand-in
''' (stubs/MeterStandIn) on its far end, fed with stubs/sample-meter-data.txt.
''' The test process must run with LD_PRELOAD=stubs/SerialLink/ttyfix.so (Mono's SerialPort
''' cannot open a pseudo-terminal without it); the children are started without it.
''' </summary>
Public NotInheritable Class MeterLink
    Implements IDisposable

    Private Shared NextPort As Integer = 60
    Private SocatPid As Integer
    Private StandIn As Process

    ''' <summary>The program's end of the link, e.g. /dev/ttyUSB60.</summary>
    Public ReadOnly Property Port As String

    ''' <summary>The repository root (found upwards from the test assembly).</summary>
    Public Shared ReadOnly Property Root As String = FindRoot()

    ''' <summary>The stand-in's data file.</summary>
    Public Shared ReadOnly Property DataFile As String = Path.Combine(Root, "stubs", "sample-meter-data.txt")

    ''' <summary>
    ''' Starts the link and the stand-in.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing)
    End Sub

    ''' <summary>
    ''' Starts the link and a stand-in that never answers the command <paramref name="ignore"/> (e.g. "0x24").
    ''' </summary>
    Friend Sub New(ignore As String)
        Port = "/dev/ttyUSB" & Interlocked.Increment(NextPort)
        Try
            Dim meterEnd As String = "/tmp/meter-d-" & Path.GetFileName(Port)
            Dim link As Process = Run("sh", Path.Combine(Root, "stubs", "SerialLink", "link.sh") & " " & Port & " " & meterEnd, False)
            Dim line As String = link.StandardOutput.ReadToEnd()
            link.WaitForExit()
            If Not line.StartsWith("socat ") Then Throw New InvalidOperationException("link.sh: " & line & link.StandardError.ReadToEnd())
            SocatPid = CInt(line.Substring(6).Trim())
            Dim args As String = Path.Combine(Root, "stubs", "MeterStandIn", "bin", "Debug", "net48", "MeterStandIn.exe") & " " & meterEnd & " " & DataFile
            If ignore IsNot Nothing Then args &= " --ignore " & ignore
            StandIn = Run("mono", args, True)
            If StandIn.StandardOutput.ReadLine() <> "ready" Then Throw New InvalidOperationException("meter stand-in did not start")
            ' The stand-in's log lines are not needed; draining them keeps its output from blocking.
            Dim output As StreamReader = StandIn.StandardOutput
            Dim drain As New Thread(Sub() output.ReadToEnd()) With {.IsBackground = True}
            drain.Start()
            StandIn.BeginErrorReadLine()
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Closes the link: stops the stand-in and socat.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If StandIn IsNot Nothing Then
            Try
                StandIn.Kill()
                StandIn.WaitForExit(2000)
            Catch ex As InvalidOperationException
            End Try
            StandIn = Nothing
        End If
        If SocatPid <> 0 Then
            ' TERM, so that socat removes its links.
            Dim socat As Process = Process.GetProcessById(SocatPid)
            Process.Start("kill", SocatPid.ToString()).WaitForExit()
            socat.WaitForExit(2000)
        End If
        SocatPid = 0
    End Sub

    ''' <summary>
    ''' Waits up to <paramref name="ms"/> for <paramref name="condition"/>, pumping window messages.
    ''' </summary>
    Public Shared Function WaitUntil(condition As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            If watch.ElapsedMilliseconds > ms Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    Private Shared Function Run(fileName As String, arguments As String, keepInput As Boolean) As Process
        Dim info As New ProcessStartInfo(fileName, arguments) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .RedirectStandardInput = keepInput}
        info.EnvironmentVariables.Remove("LD_PRELOAD")
        Return Process.Start(info)
    End Function

    ''' <summary>Upwards from the test assembly; else from where this file was compiled.</summary>
    Private Shared Function FindRoot(<System.Runtime.CompilerServices.CallerFilePath> Optional source As String = "") As String
        Dim folder As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until folder Is Nothing OrElse File.Exists(Path.Combine(folder.FullName, "stubs", "SerialLink", "link.sh"))
            folder = folder.Parent
        Loop
        Return If(folder Is Nothing, Path.GetDirectoryName(Path.GetDirectoryName(source)), folder.FullName)
    End Function
End Class
