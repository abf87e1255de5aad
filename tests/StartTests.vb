Public Class StartTests
    <Fact>
    Public Sub ProgramStartsWithTheR03DWindow()
        OnUi(Sub()
                 Assert.Equal("ZALMENEX-R03D Updater", Form.Text)
                 Assert.Equal("50005", Form.MaskedTxtPortNo.Text)
                 Assert.False(Form.BtnUpdate.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub GuiVersionShowsTheUpdaterVersion()
        OnUi(Sub()
                 modToolStrip.Tl_Gui_Version_Job()
                 Assert.Equal({"ZALMENEX-R03D Updater" & vbCrLf & vbCrLf & "Version: 0.01" & vbCrLf & vbCrLf & "Date: 180117A"}, Messages)
             End Sub)
    End Sub
End Class
