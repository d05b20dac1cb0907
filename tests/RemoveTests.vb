Imports Microsoft.Win32

''' <summary>Kill, and Remove for each way a process starts.</summary>
Public Class RemoveTests
    Inherits FormTest

    ''' <summary>Selects name, presses the Kill/Remove button and answers Yes.</summary>
    Private Function Remove(name As String, caption As String) As ListProcs
        ' The caption check confirms how the form classed the start before Yes is answered to its
        ' confirmation.
        Dim f = ShowForm()
        f.lbNew.SelectedItem = name
        Assert.Equal(caption, f.btnKill.Text)
        ClickAnswering(f.btnKill, DialogResult.Yes)
        Return f
    End Function

    <Fact>
    Public Sub KillEndsTheProcessAndRefillsTheLists()
        Dim p = StartProcess("lpkill")
        Dim f = Remove("lpkill", "Kill")
        ' Answering Yes ends the process and refills the lists, so the name disappears.
        Assert.True(p.HasExited)
        Assert.DoesNotContain("lpkill", f.lbNew.Items.Cast(Of String))
        ' With nothing selected after the refill, Kill shows exactly one message box, and the
        ' returned list holds its text.
        Assert.Equal({"You must select an item to kill"}, ClickAnswering(f.btnKill, DialogResult.OK))
    End Sub

    <Fact>
    Public Sub RemoveAServiceEndsItsProcessAndSetsItManual()
        Dim p = StartProcess("lpservice")
        ' This key is what ServiceController opens. Its quoted ImagePath is the running copy's
        ' file, which is how the process is found.
        Dim svc = Registry.LocalMachine.CreateSubKey("system\currentcontrolset\services\lptest-remove")
        Try
            svc.SetValue("ImagePath", """" & p.MainModule.FileName & """")
            svc.SetValue("DisplayName", "LP remove test")
            ' In the Windows service Start values, 2 (automatic) is expected to become 3 (manual)
            ' after removal.
            svc.SetValue("Start", 2)
            Dim f = ShowForm()
            f.lbNew.SelectedItem = "lpservice"
            ' A service start checks rbService and shows the key's DisplayName.
            Assert.True(f.rbService.Checked)
            Assert.Equal("LP remove test", f.tbDisplayName.Text)
            ClickAnswering(f.btnKill, DialogResult.Yes)
            ' ServiceController.Stop kills the process that runs from the ImagePath and waits
            ' until it leaves the process list, so HasExited holds here.
            Assert.True(p.HasExited)
            Assert.Equal(3, Registry.LocalMachine.OpenSubKey("system\currentcontrolset\services\lptest-remove").GetValue("Start"))
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("system\currentcontrolset\services\lptest-remove", False)
        End Try
    End Sub

    <Fact>
    Public Sub RemoveARunValueEndsTheProcessAndDeletesTheValue()
        Dim p = StartProcess("lprun")
        ' A second copy registered in Run checks removal for a process that has already ended.
        Dim ended = StartProcess("lprunended")
        Dim run = Registry.CurrentUser.CreateSubKey("SOFTWARE\MICROSOFT\Windows\CurrentVersion\Run")
        Try
            ' The values hold bare, unquoted paths.
            run.SetValue("lptest-remove", p.MainModule.FileName)
            run.SetValue("lptest-ended", ended.MainModule.FileName)
            Dim f = Remove("lprun", "Remove")
            Assert.True(p.HasExited)
            Assert.Null(run.GetValue("lptest-remove"))
            ' A process that ended after the lists were filled still has its Run value removed.
            f.lbNew.SelectedItem = "lprunended"
            ' Waiting for the exit makes sure the process is gone before the click, while the
            ' lists still show it.
            ended.Kill()
            ended.WaitForExit()
            ClickAnswering(f.btnKill, DialogResult.Yes)
            Assert.Null(run.GetValue("lptest-ended"))
        Finally
            ' Both deletes pass False, so a value that Remove has already taken away causes no
            ' error.
            run.DeleteValue("lptest-remove", False)
            run.DeleteValue("lptest-ended", False)
        End Try
    End Sub

    <Fact>
    Public Sub RemoveAFileInTheStartupFolderEndsItAndRenamesIt()
        ' The copy lies inside the per-user Startup folder, so its file is the one to be renamed.
        Dim p = StartProcess("lpinfolder", UserStartup)
        Try
            Dim f = ShowForm()
            ' Processes here have / paths: give this one as the code compares it.
            CType(CallPrivate(f, "GetProcess", "lpinfolder"), ProcessData).FileName = "\Programs\Startup\lpinfolder"
            f.lbNew.SelectedItem = "lpinfolder"
            ClickAnswering(f.btnKill, DialogResult.Yes)
            Assert.True(p.HasExited)
            ' The file is renamed with a .nonstart suffix instead of being deleted. Finally
            ' removes whichever name is left.
            Assert.True(IO.File.Exists(UserStartup & "/lpinfolder.nonstart"))
        Finally
            IO.File.Delete(UserStartup & "/lpinfolder")
            IO.File.Delete(UserStartup & "/lpinfolder.nonstart")
        End Try
    End Sub

    <Fact>
    Public Sub RemoveAStartupShortcutEndsTheProcessAndDeletesTheShortcut()
        Dim p = StartProcess("lpshortcut")
        ' This shortcut goes in the All Users folder, while InspectTests uses the per-user one, so
        ' both folders are covered.
        Dim lnk = AllUsersStartup & "/lpshortcut-remove.lnk"
        WriteShortcut(lnk, p.MainModule.FileName)
        Remove("lpshortcut", "Remove")
        Assert.True(p.HasExited)
        ' For a shortcut, the link file itself is deleted.
        Assert.False(IO.File.Exists(lnk))
    End Sub
End Class
