''' <summary>
''' Fills in the main form's IP and port boxes with default values for the current Target model and
''' switches those boxes between editable and read-only. A Target matching none of the five cases
''' leaves both boxes unchanged. The IP text is written with three digits per octet.
''' </summary>
Module modTextBox

    Public Sub InitTextBox()
        Select Case Target

            Case TARGET_ZALMENEX_R01D
                FrmMain.MaskedTxtIP.Text = "192.168.000.001"
                FrmMain.MaskedTxtPortNo.Text = DEF_PORT_NUMBER_ZALMENEX_R01D_AND_RMU_01

            Case TARGET_ZALMENEX_R02D
                FrmMain.MaskedTxtIP.Text = "192.168.000.001"
                FrmMain.MaskedTxtPortNo.Text = DEF_PORT_NUMBER_ZALMENEX_R02D

            Case TARGET_RMU_01
                FrmMain.MaskedTxtIP.Text = "192.168.000.002"
                FrmMain.MaskedTxtPortNo.Text = DEF_PORT_NUMBER_ZALMENEX_R01D_AND_RMU_01

            Case TARGET_ZALMENEX_R02DN
                FrmMain.MaskedTxtIP.Text = "192.168.000.001"
                FrmMain.MaskedTxtPortNo.Text = DEF_PORT_NUMBER_ZALMENEX_R02DN

            Case TARGET_ZALMENEX_R03D
                FrmMain.MaskedTxtIP.Text = "192.168.000.001"
                FrmMain.MaskedTxtPortNo.Text = DEF_PORT_NUMBER_ZALMENEX_R03D

        End Select


    End Sub

    ''' <summary>
    ''' Each flag sets ReadOnly directly, so True locks that box against editing and False unlocks
    ''' it.
    ''' </summary>
    Public Sub ControlReadOnlyTextBox(bIp As Boolean, bPort As Boolean)
        FrmMain.MaskedTxtIP.ReadOnly = bIp
        FrmMain.MaskedTxtPortNo.ReadOnly = bPort
    End Sub

End Module
