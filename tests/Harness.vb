Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's code on one UI thread for the whole run, as the program does, with FrmMain
''' shown; closes each message box a job shows and keeps its text in Messages.
''' </summary>
Module Harness
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private UiThread As Thread

    Public ReadOnly Property Form As FrmMain
        Get
            Return LanreRix.My.MyProject.Forms.FrmMain
        End Get
    End Property

    ''' <summary>Runs body on the UI thread and throws here what it threw.</summary>
    Public Sub OnUi(ByVal body As Action)
        SyncLock Work
            If UiThread Is Nothing Then
                UiThread = New Thread(AddressOf UiLoop)
                UiThread.IsBackground = True
                UiThread.SetApartmentState(ApartmentState.STA)
                UiThread.Start()
            End If
        End SyncLock
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim
        Work.Add(Sub()
                     Try
                         Messages.Clear()
                         body()
                     Catch ex As Exception
                         failure = ExceptionDispatchInfo.Capture(ex)
                     End Try
                     done.Set()
                 End Sub)
        done.Wait()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Sub UiLoop()
        Dim closer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler closer.Tick, AddressOf CloseDialogs
        closer.Start()
        Form.Show()
        For Each action In Work.GetConsumingEnumerable()
            action()
        Next
    End Sub

    Private Sub CloseDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each dialog In Application.OpenForms.Cast(Of System.Windows.Forms.Form)().Where(Function(f) f IsNot Form).ToList()
            ' Mono's message box keeps its text in msgbox_text; other dialogs give their caption.
            Dim text = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Messages.Add(If(text Is Nothing, dialog.Text, CStr(text.GetValue(dialog))))
            dialog.Close()
        Next
    End Sub
End Module

''' <summary>
''' The receiver unit stand-in, started as its own process with the options given; keeps the lines
''' it prints. Dispose presses Disconnect where the program is connected, then stops it.
''' </summary>
Public Class Unit
    Implements IDisposable
    Private ReadOnly Lines As New List(Of String)
    Private ReadOnly Proc As Process

    Public Sub New(ParamArray options() As String)
        Dim ready As New ManualResetEventSlim
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ReceiverUnit.exe")
        Proc = New Process With {.StartInfo = New ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", options)) With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        AddHandler Proc.OutputDataReceived, Sub(sender, e)
                                                If e.Data Is Nothing Then Return
                                                SyncLock Lines
                                                    Lines.Add(e.Data)
                                                End SyncLock
                                                If e.Data.StartsWith("listening") Then ready.Set()
                                            End Sub
        Proc.Start()
        Proc.BeginOutputReadLine()
        If Not ready.Wait(30000) Then Throw New TimeoutException("the stand-in did not start")
    End Sub

    ''' <summary>How many lines the stand-in printed that start with text, after a moment for them to arrive.</summary>
    Public Function Count(ByVal text As String) As Integer
        Thread.Sleep(300)
        SyncLock Lines
            Return Lines.Where(Function(l) l.StartsWith(text)).Count()
        End SyncLock
    End Function

    ''' <summary>Waits up to timeout for a line that starts with text.</summary>
    Public Function WaitFor(ByVal text As String, ByVal timeout As TimeSpan) As Boolean
        Dim until As Date = Date.Now + timeout
        Do While Date.Now < until
            If Count(text) > 0 Then Return True
        Loop
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        OnUi(Sub()
                 If Form.BtnConnect.Text = "Disconnect" Then modBtn.Btn_Connect_Disconnect_Job()
             End Sub)
        Proc.Kill()
        Proc.WaitForExit()
    End Sub
End Class

''' <summary>
''' A unit that misbehaves: accepts one connection on 127.0.0.1:port and hands its stream to serve,
''' on a thread of its own.
''' </summary>
Module Peer
    Public Sub Serve(ByVal port As Integer, ByVal serve As Action(Of NetworkStream))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim worker As New Thread(Sub()
                                     Using client As TcpClient = listener.AcceptTcpClient()
                                         listener.Stop()
                                         Try
                                             serve(client.GetStream())
                                         Catch ex As Exception
                                             ' the program closed the connection
                                         End Try
                                     End Using
                                 End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    ''' <summary>Reads a main-port request, its 4-byte header and the body that the header counts.</summary>
    Public Function Request(ByVal stream As NetworkStream) As Byte()
        Dim reader As New BinaryReader(stream)
        Dim head() As Byte = reader.ReadBytes(4)
        Return head.Concat(reader.ReadBytes(head(2) * 256 + head(3))).ToArray()
    End Function

    ''' <summary>The reply to the boot version command: ACK and the boot loader text.</summary>
    Public Function BootVersionReply(ByVal request() As Byte) As Byte()
        Return {CByte(1), request(1), CByte(0), CByte(19), CByte(5), CByte(7), CByte(&H41)}.Concat(Text.Encoding.ASCII.GetBytes("1.00180117ARX   ")).ToArray()
    End Function

    ''' <summary>Runs body on a thread of its own: its result, or Nothing when it hangs past seconds.</summary>
    Public Function Within(ByVal seconds As Integer, ByVal body As Func(Of Boolean)) As Boolean?
        Dim result As Boolean? = Nothing
        Dim worker As New Thread(Sub() result = body())
        worker.IsBackground = True
        worker.Start()
        worker.Join(seconds * 1000)
        Return result
    End Function
End Module

''' <summary>Helpers that drive the form as a user does, and write firmware packages.</summary>
Module Drive
    ''' <summary>Points the IP box at the stand-in and presses Connect.</summary>
    Public Sub Connect()
        Form.MaskedTxtIP.Text = "127.000.000.001"
        modBtn.Btn_Connect_Disconnect_Job()
        Assert.Equal("Disconnect", Form.BtnConnect.Text)
    End Sub

    ''' <summary>File > Open File on folder: the dialog is closed at once, its SelectedPath stays, and no message follows.</summary>
    Public Sub OpenFolder(ByVal folder As String)
        Form.FolderBrowserDialog1.SelectedPath = folder
        modToolStrip.Tl_OpenFile_Job()
        Assert.Equal({"Browse For Folder"}, Messages)
        Messages.Clear()
    End Sub

    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "lanrerix-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>count bytes that differ with seed.</summary>
    Public Function Bytes(ByVal count As Integer, ByVal seed As Integer) As Byte()
        Return Enumerable.Range(0, count).Select(Function(i) CByte((i * 7 + seed) Mod 256)).ToArray()
    End Function

    ''' <summary>
    ''' Intel HEX: a record of type addressType (4 upper address, 2 segment) holding upper, data
    ''' records of 16 bytes from offset, and the end record.
    ''' </summary>
    Public Function IntelHex(ByVal addressType As Byte, ByVal upper As Integer, ByVal offset As Integer, ByVal data() As Byte) As String
        Dim lines As New List(Of String) From {Record(addressType, 0, {CByte(upper \ 256), CByte(upper Mod 256)})}
        For i = 0 To data.Length - 1 Step 16
            lines.Add(Record(0, offset + i, data.Skip(i).Take(16).ToArray()))
        Next
        lines.Add(Record(1, 0, {}))
        Return String.Join(vbCrLf, lines) & vbCrLf
    End Function

    Private Function Record(ByVal type As Byte, ByVal address As Integer, ByVal data() As Byte) As String
        Dim all() As Byte = {CByte(data.Length), CByte(address \ 256), CByte(address Mod 256), type}.Concat(data).ToArray()
        Dim sum As Byte = CByte((256 - all.Sum(Function(b) CInt(b)) Mod 256) Mod 256)
        Return ":" & String.Concat(all.Concat({sum}).Select(Function(b) b.ToString("X2")))
    End Function

    Public ReadOnly MainCpuImage() As Byte = Bytes(1040, 1)
    Public ReadOnly RmImage() As Byte = Bytes(272, 2)
    Public ReadOnly Fpga1Image() As Byte = Bytes(272, 3)
    Public ReadOnly Fpga2Image() As Byte = Bytes(272, 4)
    Public ReadOnly PlanXX() As Byte = Bytes(64, 5)
    Public ReadOnly PlanYY() As Byte = Bytes(64, 6)

    ''' <summary>
    ''' A new R03D package: main CPU at &amp;H20000, RM CPU, both FPGA images, plans XX and YY at
    ''' &amp;H600. version tells the file names apart, and so their order in a listing.
    ''' </summary>
    Public Function R03DPackage(Optional ByVal version As Integer = 0) As String
        Dim folder As String = NewFolder()
        Put(folder, "fw_ZALMENEX-R03D_CPU_2." & version & ".hex", IntelHex(4, 2, 0, MainCpuImage))
        Put(folder, "fw_ZALMENEX-R02DN_RM_1." & version & ".hex", IntelHex(2, 0, 0, RmImage))
        Put(folder, "fw_ZALMENEX-R03D_FPGA1_2." & version & ".hex", IntelHex(4, 0, 0, Fpga1Image))
        Put(folder, "fw_ZALMENEX-R03D_FPGA2_2." & version & ".hex", IntelHex(4, 0, 0, Fpga2Image))
        Put(folder, "Channel_Plan_XX_[" & version & "].hex", IntelHex(4, 0, &H600, PlanXX))
        Put(folder, "Channel_Plan_YY_[" & version & "].hex", IntelHex(4, 0, &H600, PlanYY))
        Return folder
    End Function

    ''' <summary>Motorola S-records: S0, S3 records of 16 bytes from address, S7.</summary>
    Public Function SRecords(ByVal address As Integer, ByVal data() As Byte) As String
        Dim lines As New List(Of String) From {SRecord("S0", {0, 0}, {})}
        For i = 0 To data.Length - 1 Step 16
            lines.Add(SRecord("S3", BitConverter.GetBytes(address + i).Reverse().ToArray(), data.Skip(i).Take(16).ToArray()))
        Next
        lines.Add(SRecord("S7", {0, 0, 0, 0}, {}))
        Return String.Join(vbCrLf, lines) & vbCrLf
    End Function

    Private Function SRecord(ByVal kind As String, ByVal address() As Byte, ByVal data() As Byte) As String
        Dim all() As Byte = {CByte(address.Length + data.Length + 1)}.Concat(address).Concat(data).ToArray()
        Dim sum As Byte = CByte(255 - all.Sum(Function(b) CInt(b)) Mod 256)
        Return kind & String.Concat(all.Concat({sum}).Select(Function(b) b.ToString("X2")))
    End Function

    ''' <summary>Ticks the parts to update as a user does.</summary>
    Public Sub Tick(ByVal mainCpu As Boolean, ByVal chPlan As Boolean, ByVal fpga As Boolean, ByVal rmCpu As Boolean)
        Form.ChkMainCPU.Checked = mainCpu
        Form.ChkChPlan.Checked = chPlan
        Form.ChkFPGA.Checked = fpga
        Form.ChkRmCPU.Checked = rmCpu
    End Sub

    ''' <summary>Writes text to folder\name.</summary>
    Public Sub Put(ByVal folder As String, ByVal name As String, ByVal text As String)
        File.WriteAllText(Path.Combine(folder, name), text)
    End Sub
End Module
