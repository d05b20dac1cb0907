Imports Microsoft.Win32

''' <summary>How a selected process starts.</summary>
Public Class InspectTests
    Inherits FormTest
    ''' <summary>
    ''' Both hives are given this relative Run path.
    ''' </summary>
    Private Const RunKey As String = "SOFTWARE\MICROSOFT\Windows\CurrentVersion\Run"
    ''' <summary>
    ''' This is the same services path that ServiceController opens to read an ImagePath.
    ''' </summary>
    Private Const ServicesKey As String = "system\currentcontrolset\services"

    <Fact>
    Public Sub AProcessAShortcutInTheStartupFolderStartsShowsStartupFolderAndRemove()
        ' The shortcut targets the running copy's own file, so the form can match the link to the
        ' process.
        Dim p = StartProcess("lpshortcut")
        Dim lnk = UserStartup & "/lpshortcut-test.lnk"
        WriteShortcut(lnk, p.MainModule.FileName)
        Try
            Dim f = ShowForm()
            f.lbNew.SelectedItem = "lpshortcut"
            ' The program box shows the main module's full path. A startup-folder start makes the
            ' button read Remove instead of Kill.
            Assert.Equal(p.MainModule.FileName, f.tbProgram.Text)
            Assert.True(f.rbStartup.Checked)
            Assert.Equal("Remove", f.btnKill.Text)
        Finally
            IO.File.Delete(lnk)
        End Try
    End Sub

    <Fact>
    Public Sub StartupTypeRules()
        Dim f = ShowForm()
        ' GetStartupType is private and is reached by reflection. Besides returning the type, it
        ' sets private fields (regLoc, RegName, SvcName and the others), which the test reads
        ' after each call.
        Dim startupTypeOf = Function(path As String) CType(CallPrivate(f, "GetStartupType", path), ListProcs.StartupType)
        ' Paths as the code compares them: the per-user folder from Mono's empty Start Menu path.
        Assert.Equal(ListProcs.StartupType.StartupFolder, startupTypeOf("\Programs\Startup\lpinfolder"))
        Assert.Equal(ListProcs.StartupType.StartupFolder, startupTypeOf("C:\Documents and Settings\All Users\Start Menu\Programs\Startup\lpinfolder"))
        ' A path that is found in no startup place comes back as Unknown.
        Assert.Equal(ListProcs.StartupType.Unknown, startupTypeOf("/usr/bin/lpnowhere"))

        ' This records whether the machine's Run key already existed, so that Finally deletes the
        ' key only when the test created it.
        Dim hadMachineRun = Registry.LocalMachine.OpenSubKey(RunKey) IsNot Nothing
        Dim user = Registry.CurrentUser.CreateSubKey(RunKey)
        Dim services = Registry.LocalMachine.CreateSubKey(ServicesKey)
        Try
            ' Read before the machine's Run key is written: the user's is looked at without it.
            user.SetValue("lptest-user", """/opt/lp/lpuser"" -min")
            ' The stored value is quoted and carries an argument, yet it still matches the bare
            ' path.
            Assert.Equal(ListProcs.StartupType.Registry, startupTypeOf("/opt/lp/lpuser"))
            Assert.Equal(ListProcs.RegLocation.CurrentUser, PrivateField(f, "regLoc"))
            Assert.Equal("lptest-user", PrivateField(f, "RegName"))
            Registry.LocalMachine.CreateSubKey(RunKey).SetValue("lptest-machine", "/opt/lp/lpmachine")
            Assert.Equal(ListProcs.StartupType.Registry, startupTypeOf("/opt/lp/lpmachine"))
            ' A match in the machine's key sets regLoc to LocalMachine.
            Assert.Equal(ListProcs.RegLocation.LocalMachine, PrivateField(f, "regLoc"))

            ' The ImagePath is quoted, the way ServiceController expects before it trims the
            ' quotes.
            Dim svc = services.CreateSubKey("lptest-svc")
            svc.SetValue("ImagePath", """/opt/lp/lpservice""")
            svc.SetValue("DisplayName", "LP test service")
            svc.SetValue("Description", "Stands in for a service")
            ' A service match also loads the service's name, display name and description into
            ' fields.
            Assert.Equal(ListProcs.StartupType.Service, startupTypeOf("/opt/lp/lpservice"))
            Assert.Equal("lptest-svc", PrivateField(f, "SvcName"))
            Assert.Equal("LP test service", PrivateField(f, "SvcDisplayName"))
            Assert.Equal("Stands in for a service", PrivateField(f, "SvcDesc"))
        Finally
            ' Passing False means the value or subkey may already be gone without an error. The ?.
            ' skips the delete when the machine key is missing.
            user.DeleteValue("lptest-user", False)
            Registry.LocalMachine.OpenSubKey(RunKey, True)?.DeleteValue("lptest-machine", False)
            If Not hadMachineRun Then Registry.LocalMachine.DeleteSubKey(RunKey, False)
            services.DeleteSubKeyTree("lptest-svc", False)
        End Try
    End Sub
End Class
