Imports System.Net

''' <summary>Details: the task-list reference page, served by the stand-in in stubs/tasklist.</summary>
Public Class DetailsTests
    Inherits FormTest

    ''' <summary>
    ''' Pressing Details with sleep selected shows its first entry from the task-list page. Next
    ''' steps to a second entry and is then disabled, so the test expects exactly two entries for
    ''' this name.
    ''' </summary>
    <Fact>
    Public Sub DetailsOnShowsTheEntryAndNextTheFollowingOne()
        StartProcess("sleep")
        Dim f = ShowForm()
        f.lbNew.SelectedItem = "sleep"
        f.btnDescribe.PerformClick()
        ' While details are on, the button's caption offers to turn them off.
        Assert.Equal("Details Off", f.btnDescribe.Text)
        Assert.Equal("Sleep", f.tbATWPgm.Text)
        Assert.Equal("GNU coreutils", f.tbATWCo.Text)
        ' The description and recommendation are compared exactly, trailing space included.
        Assert.Equal("Waits for the given time, then ends. ", f.tbDesc.Text)
        Assert.Equal("Not needed at start-up; it ends by itself. ", f.tbRecommend.Text)
        Assert.True(f.btnNext.Enabled)
        f.btnNext.PerformClick()
        Assert.Equal("Sleep Timer", f.tbATWPgm.Text)
        Assert.Equal("Example Tools", f.tbATWCo.Text)
        Assert.False(f.btnNext.Enabled)
        ' A second press turns details off: the caption goes back and Globals.bDescribe is
        ' cleared.
        f.btnDescribe.PerformClick()
        Assert.Equal("Details On", f.btnDescribe.Text)
        Assert.False(Globals.bDescribe)
    End Sub

    <Fact>
    Public Sub AnswerRules()
        ' A name with no entry makes GetInfo return False and leaves Description empty, not
        ' Nothing.
        Dim unlisted As New Answer("snmpd")
        Assert.False(unlisted.GetInfo())
        Assert.Equal("", unlisted.Description)

        ' An entry that has a description but no recommendation leaves Recommendation as an empty
        ' string.
        Dim noRecommendation As New Answer("nginx")
        Assert.True(noRecommendation.GetInfo())
        Assert.Equal("A web server; here it serves these pages. ", noRecommendation.Description)
        Assert.Equal("", noRecommendation.Recommendation)

        ' With details on, an Answer for quux reports a format change as soon as it is
        ' constructed, before any GetInfo call, and turns details off.
        Globals.bDescribe = True
        Dim changed As New Answer("quux")
        Assert.Contains("changed the format", changed.Description)
        Assert.False(Globals.bDescribe)
    End Sub

    <Fact>
    Public Sub ASiteThatDoesNotAnswerTurnsDetailsOff()
        StartProcess("sleep")
        Dim f = ShowForm()
        f.lbNew.SelectedItem = "sleep"
        ' The default proxy is pointed at a local address that the test expects not to answer. The
        ' old proxy is restored in Finally, so the other tests are not affected.
        Dim proxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:9")
        Try
            f.btnDescribe.PerformClick()
        Finally
            WebRequest.DefaultWebProxy = proxy
        End Try
        ' When the request fails, the description shows the error and details are switched back
        ' off.
        Assert.StartsWith("Failed to read the web page", f.tbDesc.Text)
        Assert.Equal("Details On", f.btnDescribe.Text)
        Assert.False(Globals.bDescribe)
    End Sub
End Class
