Imports System.IO

''' <summary>Loading firmware packages: CheckPackage's naming rules and the command line.</summary>
Public Class PackageTests
    <Fact>
    Public Sub R03DPackageIsFoundInAnyListingOrder()
        OnUi(Sub()
                 ' Each version names the files differently, so the folders list them in other orders.
                 For version = 1 To 4
                     ' Each call to R03DPackage with a version number builds a fresh folder whose
                     ' file names carry that version, so the loop runs CheckPackage over four
                     ' listings whose files come back in different orders.
                     Dim folder As String = R03DPackage(version)
                     Dim found As New modDefine.T_FILE_PATH
                     Assert.True(modSub.CheckPackage(folder, found))
                     ' CheckPackage fills the T_FILE_PATH passed to it with full paths. Only the
                     ' file name after the last backslash is compared, because the folder part
                     ' differs on each run.
                     Assert.EndsWith("\fw_ZALMENEX-R03D_CPU_2." & version & ".hex", found.mainCpu)
                     Assert.EndsWith("\fw_ZALMENEX-R02DN_RM_1." & version & ".hex", found.rmCpu)
                     Assert.EndsWith("\fw_ZALMENEX-R03D_FPGA1_2." & version & ".hex", found.fpga)
                     Assert.EndsWith("\fw_ZALMENEX-R03D_FPGA2_2." & version & ".hex", found.fpga2)
                     ' CheckPackage also fills the channel plan combo box. The items are sorted
                     ' before they are compared, because the order they are added in follows the
                     ' folder listing.
                     Assert.Equal({"XX", "YY"}, Form.CmbbxChPlan.Items.Cast(Of String).OrderBy(Function(p) p))
                     ' SetChPlan returns the file of the selected plan, so YY has to be selected
                     ' before the call.
                     Form.CmbbxChPlan.SelectedIndex = Form.CmbbxChPlan.Items.IndexOf("YY")
                     ' Each folder names its plan file with the same version number. With version
                     ' 3, for example, the expected file is Channel_Plan_YY_[3].hex.
                     Assert.EndsWith("\Channel_Plan_YY_[" & version & "].hex", modSub.SetChPlan(found))
                 Next

                 Dim noFpga As String = R03DPackage()
                 ' This deletes every image with FPGA in its name. Both the FPGA1 and FPGA2 files
                 ' go, and the rest of the package stays.
                 For Each image In Directory.GetFiles(noFpga, "*FPGA*")
                     File.Delete(image)
                 Next
                 ' A failed check shows in two places: the function returns False, and the shared
                 ' flag modDefine.bCheckPackage stays False.
                 Assert.False(modSub.CheckPackage(noFpga, New modDefine.T_FILE_PATH))
                 Assert.False(modDefine.bCheckPackage)
             End Sub)
    End Sub

    <Fact>
    Public Sub OtherTargetsNamingRules()
        OnUi(Sub()
                 ' The Finally block puts the target back to R03D, which the other tests expect.
                 Try
                     ' R01D: the plan name runs to the next "_"; a plan with none is skipped.
                     modDefine.Target = modDefine.TARGET_ZALMENEX_R01D
                     ' Target has to be set before InitDefine, since InitDefine sets up the
                     ' definitions for whatever target is current at that moment.
                     modDefine.InitDefine()
                     Dim r01d As String = NewFolder()
                     Put(r01d, "fw_ZALMENEX-R01D_CPU_1.06.hex", "")
                     Put(r01d, "fw_ZALMENEX-R01D_RM_1.06.hex", "")
                     Put(r01d, "fw_ZALMENEX-R01D_FPGA_1.06.hex", "")
                     Put(r01d, "Channel_Plan_JP.hex", "")
                     ' Channel_Plan_JP.hex has no "_" after the plan name, so it gives no plan.
                     ' The package then fails even though all three firmware files are present.
                     Assert.False(modSub.CheckPackage(r01d, New modDefine.T_FILE_PATH))
                     Put(r01d, "Channel_Plan_JB_1.hex", "")
                     Assert.True(modSub.CheckPackage(r01d, New modDefine.T_FILE_PATH))
                     ' Only JB is listed. JP, which is still in the folder, stays excluded.
                     Assert.Equal({"JB"}, Form.CmbbxChPlan.Items.Cast(Of String))

                     ' R02DN: its own RM CPU name.
                     modDefine.Target = modDefine.TARGET_ZALMENEX_R02DN
                     modDefine.InitDefine()
                     Dim r02dn As String = NewFolder()
                     ' The R02DN plan uses the bracketed "_[1]" form, the same as R03D.
                     For Each name In {"fw_ZALMENEX-R02DN_CPU_2.13.hex", "fw_ZALMENEX-R02DN_RM_1.06.hex", "fw_ZALMENEX-R02DN_FPGA_2.13.hex", "Channel_Plan_JP_[1].hex"}
                         Put(r02dn, name, "")
                     Next
                     Assert.True(modSub.CheckPackage(r02dn, New modDefine.T_FILE_PATH))

                     ' RMU-01: exactly its two files.
                     modDefine.Target = modDefine.TARGET_RMU_01
                     modDefine.InitDefine()
                     Dim rmu As String = NewFolder()
                     Put(rmu, "fw_RMU-01_CPU_2.06.mot", "")
                     ' The CPU image on its own is not enough to pass the check.
                     Assert.False(modSub.CheckPackage(rmu, New modDefine.T_FILE_PATH))
                     Put(rmu, "fw_RMU-01_RM_1.06.hex", "")
                     Dim found As New modDefine.T_FILE_PATH
                     Assert.True(modSub.CheckPackage(rmu, found))
                     Assert.EndsWith("\fw_RMU-01_CPU_2.06.mot", found.mainCpu)
                     Put(rmu, "fw_RMU-01_RM_1.07.hex", "")
                     ' Once a second RM file is added, the same folder fails again, so the count
                     ' of each file is checked and not just whether it is there.
                     Assert.False(modSub.CheckPackage(rmu, New modDefine.T_FILE_PATH))
                 Finally
                     modDefine.Target = modDefine.TARGET_ZALMENEX_R03D
                     modDefine.InitDefine()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub CommandLineLoadsThePackageAndConnects()
        Dim folder As String = R03DPackage()
        Using unit As New Unit()
            ' Mono splits these arguments as a shell does, so the backslash path goes in double quotes.
            Dim start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanreRix.exe") & """ /d """ & folder.Replace("/", "\") & """ /c YY /p 127.0.0.1") With {.UseShellExecute = False}
            ' MONO_IOMAP=all makes Mono map Windows-style backslash paths and letter case onto the
            ' local file system.
            start.EnvironmentVariables("MONO_IOMAP") = "all"
            Using program As Process = Process.Start(start)
                Try
                    ' 50005 is the port the window shows by default. The test waits up to 60
                    ' seconds for this connection to be recorded.
                    Assert.True(unit.WaitFor("connect 50005", TimeSpan.FromSeconds(60)))
                Finally
                    ' Killing the process inside Finally means the started program never outlives
                    ' a failed assertion.
                    program.Kill()
                End Try
            End Using
        End Using
    End Sub
End Class
