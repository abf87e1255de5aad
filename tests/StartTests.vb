Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub ProgramStartsWithTheR03DWindow()
        OnUi(Sub()
                 ' This checks the start-up state: the R03D title, the default port, and Update
                 ' disabled, since it only turns on after a folder is opened and a connection is
                 ' made.
                 Assert.Equal("ZALMENEX-R03D Updater", Form.Text)
                 Assert.Equal("50005", Form.MaskedTxtPortNo.Text)
                 Assert.False(Form.BtnUpdate.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub GuiVersionShowsTheUpdaterVersion()
        OnUi(Sub()
                 ' The version text reaches the test through a message box, which is recorded in
                 ' Messages.
                 modToolStrip.Tl_Gui_Version_Job()
                 Assert.Equal({"ZALMENEX-R03D Updater" & vbCrLf & vbCrLf & "Version: 0.01" & vbCrLf & vbCrLf & "Date: 180117A"}, Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub ChannelPlanQuestionCancelledIsNotAYes()
        ' SubMsg returns True only for a yes. Message 7 must come back False here.
        OnUi(Sub() Assert.False(modMsg.SubMsg(7)))
    End Sub

    ''' <summary>
    ''' Two starts under a copy of the runtime named LanreRix, so that both processes carry the
    ''' program's name as on Windows: the second closes itself in Load, the first stays open.
    ''' </summary>
    <Fact>
    Public Sub SecondInstanceClosesItselfAndTheFirstStays()
        Dim runtime As String = Path.Combine(NewFolder(), "LanreRix")
        ' The test takes the first directory on the colon-separated PATH that holds mono-sgen and
        ' copies that runtime under the program's name.
        File.Copy(Environment.GetEnvironmentVariable("PATH").Split(":"c).Select(Function(d) Path.Combine(d, "mono-sgen")).First(AddressOf File.Exists), runtime)
        Dim start = Function() Process.Start(New ProcessStartInfo(runtime, """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanreRix.exe") & """") With {.UseShellExecute = False})
        Dim first As Process = start()
        Dim second As Process = Nothing
        Try
            ' A False result means the first process is still running after 8 seconds, so it is
            ' fully started before the second one begins.
            Assert.False(first.WaitForExit(8000))
            second = start()
            Assert.True(second.WaitForExit(30000))
            Assert.False(first.HasExited)
        Finally
            ' The Where filter skips a second process that was never started, and any process that
            ' has already exited, because Process.Kill throws on an exited process.
            For Each started In {first, second}.Where(Function(p) p IsNot Nothing AndAlso Not p.HasExited)
                started.Kill()
                started.WaitForExit(10000)
            Next
            ' The copied runtime is deleted only after each process has been killed and waited on.
            File.Delete(runtime)
        End Try
    End Sub
End Class
