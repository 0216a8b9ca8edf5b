Imports System.IO
Imports System.Reflection
Imports Xunit

' Each test runs Form1 as the program does, in a working folder of its own that holds a CONFIG.ADI
' and, where the port must open, the switch controller stand-in (stubs/switch-device.sh).
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID per test instance gives each test its own working folder and CONFIG.ADI, so tests
    ''' never see each other's files or port names.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PriteTix-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Resolved as four folders above the test binaries, so StartDevice breaks if the output
    ''' folder's depth changes.
    ''' </summary>
    Private ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
    Private ReadOnly ShiftJis As Text.Encoding = Text.Encoding.GetEncoding("Shift-JIS")
    ''' <summary>
    ''' Every device process started here is killed in Dispose.
    ''' </summary>
    Private ReadOnly Devices As New List(Of Process)
    ''' <summary>
    ''' Filled from the devices' standard error on reader threads, so all access takes a lock on the
    ''' list.
    ''' </summary>
    Private ReadOnly DeviceLines As New List(Of String)
    Private ReadOnly Forms As New List(Of Form1)
    ''' <summary>
    ''' SpeechSynthesizer.Speak writes to the console, so what Form1 speaks collects here;
    ''' ConsoleOut keeps the real writer for Dispose to restore.
    ''' </summary>
    Private ReadOnly Spoken As New StringWriter()
    Private ReadOnly ConsoleOut As TextWriter = Console.Out
    Private BoxCloser As Timer
    ''' <summary>
    ''' Counts boxes without a text box that CloseBoxes has closed; tests assert on it, e.g. 1 when
    ''' the port cannot open.
    ''' </summary>
    Private BoxesClosed As Integer
    ''' <summary>
    ''' A one-shot answer: CloseBoxes types it into the next input box and then clears it.
    ''' </summary>
    Private InputAnswer As String

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
        ' Synchronized because speech may be written from threads other than the test's.
        Console.SetOut(TextWriter.Synchronized(Spoken))
    End Sub

    ''' <summary>
    ''' Forms are disposed before their devices are killed; the working directory moves out of
    ''' Folder before Folder is deleted with its contents.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form1 In Forms
            form.Dispose()
        Next
        BoxCloser?.Dispose()
        For Each device As Process In Devices
            device.Kill()
        Next
        Console.SetOut(ConsoleOut)
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Folder, True)
    End Sub

    ' CONFIG.ADI in the form that WriteKankyou writes, from pairs of tag and value.
    Private Sub WriteConfig(ParamArray tagsAndValues() As String)
        ' Writes two header lines and a separator, then one record per pair as
        ' <tag:length>value<EOR>. For example, ("Sw2", "Pump") gives <Sw2:4>Pump<EOR> and an empty
        ' value gives <Sw1:0><EOR>. An odd number of arguments fails at i + 1.
        Dim text As String = "header 1" & vbCrLf & "header 2" & vbCrLf & "---"
        For i As Integer = 0 To tagsAndValues.Length - 1 Step 2
            text &= vbCrLf & "<" & tagsAndValues(i) & ":" & Len(tagsAndValues(i + 1)) & ">" & tagsAndValues(i + 1) & "<EOR>"
        Next
        File.WriteAllText(Path.Combine(Folder, "CONFIG.ADI"), text & vbCrLf, ShiftJis)
    End Sub

    Private Function ReadConfig() As String
        Return File.ReadAllText(Path.Combine(Folder, "CONFIG.ADI"), ShiftJis)
    End Function

    Private Sub StartDevice(portPath As String)
        ' Runs the script under bash with the port name as its argument, in Folder, so the port
        ' appears as a file there. Standard error is redirected because the script reports what it
        ' receives there.
        Dim info As New ProcessStartInfo("bash", """" & Path.Combine(Stubs, "switch-device.sh") & """ " & portPath) With {
            .UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = Folder}
        Dim device As Process = Process.Start(info)
        AddHandler device.ErrorDataReceived, Sub(s, e)
                                                 SyncLock DeviceLines
                                                     ' A Nothing line marks the end of the stream and is
                                                     ' not stored.
                                                     If e.Data IsNot Nothing Then DeviceLines.Add(e.Data)
                                                 End SyncLock
                                             End Sub
        ' Reading starts only after the handler is attached, so no early line goes unseen.
        device.BeginErrorReadLine()
        Devices.Add(device)
        ' Waits up to ten seconds for the port file, so Form1 never tries to open a port that is
        ' not there yet.
        WaitFor(Function() File.Exists(Path.Combine(Folder, portPath)))
    End Sub

    Private Function DeviceGot(command As String) As Boolean
        SyncLock DeviceLines
            ' Remove takes away one matching line, so each send is matched once. It returns False
            ' until the device has logged the command, e.g. "device got: S31".
            Return DeviceLines.Remove("device got: " & command)
        End SyncLock
    End Function

    ' Starts Form1 as the program does; a box that opens meanwhile is counted and closed, an input
    ' box is answered with InputAnswer.
    Private Function StartForm() As Form1
        If BoxCloser Is Nothing Then
            ' One timer serves every form in a test. It ticks while messages are pumped, including
            ' inside a modal box's own loop, which is how a box opened during Show gets closed.
            BoxCloser = New Timer With {.Interval = 100}
            AddHandler BoxCloser.Tick, AddressOf CloseBoxes
            BoxCloser.Start()
        End If
        Dim form As New Form1()
        Forms.Add(form)
        ' Show runs the form's load handling before it returns, so the caller's asserts see the
        ' state it set up.
        form.Show()
        Return form
    End Function

    ' Starts Form1 with the switch controller stand-in on COM3, which the records name.
    Private Function StartWithDevice(ParamArray tagsAndValues() As String) As Form1
        ' The port records go after the caller's, so they name COM3 at 9600 even if the caller
        ' gave other values.
        WriteConfig(tagsAndValues.Concat({"PortNo", "3", "BaudRate", "9600,N,8,1"}).ToArray())
        StartDevice("COM3")
        Return StartForm()
    End Function

    ' Once the device's reply is there, hands it to the handler, as Mono's SerialPort does not.
    Private Sub ReceiveReply(form As Form1)
        ' Waits until at least five bytes are buffered, then calls the handler directly, with the
        ' port as sender and Nothing as event args.
        WaitFor(Function() form.SerialPort1.BytesToRead >= 5)
        CallPrivate(form, "SerialPort1_DataReceived", form.SerialPort1, Nothing)
    End Sub

    Private Sub CloseBoxes(sender As Object, e As EventArgs)
        ' OpenForms is copied first because closing a box changes it during the loop. An input box
        ' with no answer pending is left open.
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf box Is Form1 Then Continue For
            Dim input As TextBox = box.Controls.OfType(Of TextBox).FirstOrDefault()
            If input IsNot Nothing AndAlso InputAnswer IsNot Nothing Then
                input.Text = InputAnswer
                InputAnswer = Nothing
                box.AcceptButton.PerformClick()
            ElseIf input Is Nothing Then
                BoxesClosed += 1
                box.Close()
            End If
        Next
    End Sub

    Private Sub WaitFor(condition As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(10)
        ' Polls every 20 ms and pumps messages between checks, so form events, the box timer and
        ' marshalled calls can run. After ten seconds the test fails with "timed out".
        Do Until condition()
            Assert.True(Now < limit, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Sub CallPrivate(target As Object, name As String, ParamArray args() As Object)
        Dim method As MethodInfo = Nothing
        Dim type As Type = target.GetType()
        ' Climbs base types because private methods of a base class are not found through the
        ' derived type. A name found nowhere fails once BaseType runs out.
        Do While method Is Nothing
            method = type.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic)
            type = type.BaseType
        Loop
        method.Invoke(target, args)
    End Sub

    <Fact>
    Public Sub Start_ReadsConfigAndOpensThePort()
        ' An empty Sw1 record must leave the button's own caption, and 19200 is taken from the
        ' first field of the BaudRate value.
        WriteConfig("Sw0", "A>B", "Sw1", "", "TopDisp", "0", "PortNo", "7", "BaudRate", "19200,N,8,1",
                    "Location_X", "30", "Location_Y", "40", "Location_H", "250")
        StartDevice("COM7")
        Dim form As Form1 = StartForm()

        Assert.Equal("A>B", form.Sw0.Text)
        Assert.Equal("Sw1", form.Sw1.Text)
        Assert.False(form.Check_TopDisp.Checked)
        Assert.False(form.TopMost)
        Assert.Equal("7", form.Text_Comport.Text)
        Assert.Equal(19200, form.SerialPort1.BaudRate)
        Assert.Equal(New Point(30, 40), form.Location)
        Assert.Equal(250, form.Height)
        Assert.True(form.SerialPort1.IsOpen)
        Assert.Equal(Color.Yellow, form.TabPage1.BackColor)
        Assert.Equal(0, BoxesClosed)
    End Sub

    <Fact>
    Public Sub Start_WithoutDevice_ShowsErrorTurnsRedAndSpeaks()
        ' No device is started, so opening COM3 fails: one box, a red tab and a spoken notice.
        WriteConfig("PortNo", "3", "BaudRate", "9600,N,8,1")
        Dim form As Form1 = StartForm()

        Assert.Equal(1, BoxesClosed)
        Assert.Equal(Color.Red, form.TabPage1.BackColor)
        WaitFor(Function() Spoken.ToString().Contains("コムポートが正しくありません"))

        ' Two notices close together are both spoken.
        form.Voice("通知１")
        ' Two calls in a row must both reach the console; the wait fails if either is lost.
        form.Voice("通知２")
        WaitFor(Function() Spoken.ToString().Contains("通知１") AndAlso Spoken.ToString().Contains("通知２"))
    End Sub

    <Fact>
    Public Sub SwitchClicks_SendOnThenOff()
        Dim form As Form1 = StartWithDevice()
        Dim switches() As Button = {form.Sw0, form.Sw1, form.Sw2, form.Sw3, form.Sw4, form.Sw5, form.Sw6, form.Sw7, form.Sw8, form.Sw9}

        For n As Integer = 0 To 9
            ' For n = 3 the commands are "S31" on a red button and "S30" on a blue one.
            Dim onCommand As String = "S" & n & "1", offCommand As String = "S" & n & "0"
            switches(n).PerformClick()
            Assert.Equal(Color.Red, switches(n).BackColor)
            WaitFor(Function() DeviceGot(onCommand))
            switches(n).PerformClick()
            Assert.Equal(Color.Blue, switches(n).BackColor)
            WaitFor(Function() DeviceGot(offCommand))
        Next
    End Sub

    <Fact>
    Public Sub DeviceReply_ColoursTheSwitch()
        Dim form As Form1 = StartWithDevice()

        form.Sw4.PerformClick()
        ReceiveReply(form)
        Assert.Equal(Color.Brown, form.Sw4.BackColor)

        ' The device reports off for a switch that shows on.
        form.SerialPort1.WriteLine("S40")
        ReceiveReply(form)
        Assert.Equal(Color.Blue, form.Sw4.BackColor)

        ' Two replies in one read, handed on from a thread of the port's own as on Windows, colour
        ' both switches, on the form's thread.
        form.Sw1.PerformClick()
        form.Sw2.PerformClick()
        Dim colouredOn As Integer = 0
        ' Records the thread that changes Sw2's colour. The handler runs on a separate thread, so
        ' the colour must be set on the test's thread, the form's thread, and WaitFor's pumping
        ' lets that happen.
        AddHandler form.Sw2.BackColorChanged, Sub() colouredOn = Threading.Thread.CurrentThread.ManagedThreadId
        WaitFor(Function() form.SerialPort1.BytesToRead >= 10)
        Dim port As New Threading.Thread(Sub() CallPrivate(form, "SerialPort1_DataReceived", form.SerialPort1, Nothing))
        port.Start()
        WaitFor(Function() form.Sw2.BackColor = Color.Brown)
        Assert.Equal(Color.Brown, form.Sw1.BackColor)
        Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, colouredOn)
    End Sub

    <Fact>
    Public Sub Settings_AreSavedAtOnceAndReadBackAtTheNextStart()
        Dim form As Form1 = StartWithDevice("TopDisp", "1")
        ' COM5 is started now so that the next start, after PortNo changes to 5, can open it.
        StartDevice("COM5")

        InputAnswer = "Pump"
        ' A right button release on a switch opens an input box, which CloseBoxes answers with
        ' "Pump".
        CallPrivate(form.Sw2, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        Assert.Equal("Pump", form.Sw2.Text)
        Assert.Contains("<Sw2:4>Pump<EOR>", ReadConfig())
        form.Check_TopDisp.Checked = False
        Assert.False(form.TopMost)
        Assert.Contains("<TopDisp:1>0<EOR>", ReadConfig())
        form.Text_Comport.Text = "5"
        Assert.Contains("<PortNo:1>5<EOR>", ReadConfig())
        ' The first form is released before a second form starts from the same CONFIG.ADI.
        form.Dispose()

        Dim nextStart As Form1 = StartForm()
        Assert.Equal("Pump", nextStart.Sw2.Text)
        Assert.False(nextStart.Check_TopDisp.Checked)
        Assert.Equal("COM5", nextStart.SerialPort1.PortName)
        Assert.True(nextStart.SerialPort1.IsOpen)
        Assert.Equal(0, BoxesClosed)
    End Sub

    <Fact>
    Public Sub Escape_RereadsTheConfigAndWritesNothing()
        Dim form As Form1 = StartWithDevice("TopDisp", "1")
        ' The config is changed under the running form; after Esc the form must show the new
        ' values and leave the file byte for byte as written.
        WriteConfig("Sw6", "Fan", "TopDisp", "0", "PortNo", "4", "BaudRate", "9600,N,8,1")
        Dim edited As String = ReadConfig()

        ' Esc arrives, as a key does, at the focused switch.
        CallPrivate(form.Sw0, "WndProc", Message.Create(form.Sw0.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero))

        Assert.Equal("Fan", form.Sw6.Text)
        Assert.False(form.Check_TopDisp.Checked)
        Assert.Equal(edited, ReadConfig())
        ' The one box says that the port is open already.
        Assert.Equal(1, BoxesClosed)
    End Sub

    <Fact>
    Public Sub Close_SavesThePositionAndClosesThePort()
        Dim form As Form1 = StartWithDevice()
        form.Location = New Point(123, 77)
        form.Height = 230

        ' Closing must close the port and store position and height; each record length is the
        ' digit count, e.g. 123 gives 3.
        form.Close()

        Assert.False(form.SerialPort1.IsOpen)
        Dim saved As String = ReadConfig()
        Assert.Contains("<Location_X:3>123<EOR>", saved)
        Assert.Contains("<Location_Y:2>77<EOR>", saved)
        Assert.Contains("<Location_H:3>230<EOR>", saved)
    End Sub

    <Fact>
    Public Sub EmptyHeightRecord_GivesTheDefaultHeight()
        ' An empty Location_H record must give a height of 214 without any box.
        Dim form As Form1 = StartWithDevice("Location_H", "")

        Assert.Equal(214, form.Height)
        Assert.Equal(0, BoxesClosed)
    End Sub
End Class
