Imports System.IO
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
