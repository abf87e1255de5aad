Module modTextBox

    Public Sub InitTextBox()
        ' Sets default address and port per target. Only target 1 uses address .002. Ports differ
        ' per target in the 50000..50005 range, and a Target outside 0..4 leaves both fields
        ' unchanged.
        Select Case Target

            Case 0
                FrmMain.MaskedTxtIP.Text = "192.168.000.001"
                FrmMain.MaskedTxtPortNo.Text = 50000

            Case 2
                FrmMain.MaskedTxtIP.Text = "192.168.000.001"
                FrmMain.MaskedTxtPortNo.Text = 50001

            Case 1
                FrmMain.MaskedTxtIP.Text = "192.168.000.002"
                FrmMain.MaskedTxtPortNo.Text = 50000

            Case 3
                FrmMain.MaskedTxtIP.Text = "192.168.000.001"
                FrmMain.MaskedTxtPortNo.Text = 50002

            Case 4
                FrmMain.MaskedTxtIP.Text = "192.168.000.001"
                FrmMain.MaskedTxtPortNo.Text = 50005

        End Select


    End Sub

    Public Sub ControlReadOnlyTextBox(bIp As Boolean, bPort As Boolean)
        FrmMain.MaskedTxtIP.ReadOnly = bIp
        FrmMain.MaskedTxtPortNo.ReadOnly = bPort
    End Sub

End Module
