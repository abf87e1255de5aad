Imports System.Reflection

''' <summary>The form's own controls: the select-all boxes and the key filters.</summary>
Public Class ControlTests
    <Fact>
    Public Sub AllCheckTicksEveryPartAndAllUncheckClearsThem()
        ' Starting a Unit brings up the receiver process; disposing it presses Disconnect while
        ' connected, so no connection is left open for the next test.
        Using unit As New Unit()
            OnUi(Sub()
                     Connect()
                     Dim parts() As CheckBox = {Form.ChkMainCPU, Form.ChkChPlan, Form.ChkFPGA, Form.ChkRmCPU}
                     ' Both the select-all box and the parts start cleared, so setting it to True
                     ' below is a real change and its CheckedChanged handler runs.
                     Form.ChkAllCheck.Checked = False
                     Tick(False, False, False, False)

                     Form.ChkAllCheck.Checked = True
                     Assert.All(parts, Sub(part) Assert.True(part.Checked))

                     ' Ticking the clear-all box must untick the select-all box as well as every
                     ' part.
                     Form.ChkAllUncheck.Checked = True
                     Assert.False(Form.ChkAllCheck.Checked)
                     Assert.All(parts, Sub(part) Assert.False(part.Checked))
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub HexAndDecimalBoxesFilterTypedKeys()
        OnUi(Sub()
                 ' "a7g" shows the hex box upper-casing a to A, keeping 7 and dropping g, leaving
                 ' "A7"; the backspace then takes off the 7.
                 Assert.Equal("A7", Typed(Form.TxtMainCpuEepAddress, "a7g"))
                 Assert.Equal("A", Typed(Form.TxtMainCpuEepAddress, "a7g" & vbBack))
                 ' The decimal box drops x, and the backspace after it empties the box.
                 Assert.Equal("5", Typed(Form.TxtSerialNo, "5x"))
                 Assert.Equal("", Typed(Form.TxtSerialNo, "5x" & vbBack))
             End Sub)
    End Sub

    ''' <summary>Empties box and sends it each key as the character message a keyboard gives; returns the text.</summary>
    Private Function Typed(ByVal box As TextBox, ByVal keys As String) As String
        ' WndProc is protected, so it is reached by reflection; feeding WM_CHAR through it runs
        ' the box's key handlers as typing would, which setting Text does not.
        Dim wndProc As MethodInfo = GetType(TextBox).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)
        box.Text = ""
        For Each key In keys
            wndProc.Invoke(box, {Message.Create(box.Handle, &H102, New IntPtr(AscW(key)), IntPtr.Zero)})
        Next
        Return box.Text
    End Function
End Class
