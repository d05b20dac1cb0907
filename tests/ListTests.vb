''' <summary>The two lists, Knowns.txt, and Refresh.</summary>
Public Class ListTests
    Inherits FormTest

    <Fact>
    Public Sub StartListsKnownsUnderKnownAndTheRestUnderUnknown()
        ' The working folder is the current directory, so Knowns.txt is read from there, one known
        ' name per line.
        IO.File.WriteAllText("Knowns.txt", "lpknown" & vbLf)
        StartProcess("lpknown")
        StartProcess("lpunknown")
        Dim f = ShowForm()
        Assert.Contains("lpknown", f.lbProcs.Items.Cast(Of String))
        Assert.Contains("lpunknown", f.lbNew.Items.Cast(Of String))
        ' Each name appears in only one list.
        Assert.DoesNotContain("lpunknown", f.lbProcs.Items.Cast(Of String))
        ' With no All Users Startup folder, the window still opens and lists.
        IO.Directory.Delete(AllUsersStartup)
        ' A fresh form is enough here, because the lists are filled when the form is shown.
        Assert.Contains("lpunknown", ShowForm().lbNew.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub MarkedNamesStayAfterRefreshAndANewStart()
        IO.File.WriteAllText("Knowns.txt", "lpwasknown" & vbLf)
        StartProcess("lpwasknown")
        StartProcess("lpnowknown")
        Dim f = ShowForm()
        ' Add moves a name from the unknown list to the known one. Del moves a name back.
        f.lbNew.SelectedItem = "lpnowknown"
        f.btnAdd.PerformClick()
        ' Clearing first leaves lpwasknown as the only selection before Del is pressed.
        f.lbProcs.ClearSelected()
        f.lbProcs.SelectedItem = "lpwasknown"
        f.btnDel.PerformClick()
        f.btnRefresh.PerformClick()
        ' The moves must survive Refresh, and must also survive Close followed by a new form,
        ' which reads the file that Close wrote.
        AssertMoved(f)
        f.Close()
        AssertMoved(ShowForm())
    End Sub

    Private Shared Sub AssertMoved(f As ListProcs)
        Assert.Contains("lpnowknown", f.lbProcs.Items.Cast(Of String))
        Assert.Contains("lpwasknown", f.lbNew.Items.Cast(Of String))
        Assert.DoesNotContain("lpwasknown", f.lbProcs.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub ReadingStopsAtABlankLineAndOnlyKnownNamesAreWritten()
        ' Reading stops at the blank line, so lpafterblank counts as unknown. Close writes back
        ' only the known names, which drops both the blank line and the line after it.
        IO.File.WriteAllText("Knowns.txt", "lpfirst" & vbLf & vbLf & "lpafterblank" & vbLf)
        StartProcess("lpfirst")
        StartProcess("lpafterblank")
        Dim f = ShowForm()
        Assert.Contains("lpafterblank", f.lbNew.Items.Cast(Of String))
        f.Close()
        Assert.Equal({"lpfirst"}, IO.File.ReadAllLines("Knowns.txt"))
    End Sub
End Class
