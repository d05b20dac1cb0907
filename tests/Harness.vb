Imports System.Reflection

' The form keeps its state in the Globals module, and each test shows a form: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test in a working folder of its own, which holds the All Users Startup folder as it
''' resolves under Mono; the per-user one is \Programs\Startup. Ends the processes the test started.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable
    Protected Const UserStartup As String = "/Programs/Startup"
    Protected ReadOnly Work As String = IO.Path.Combine(IO.Path.GetTempPath(), "lpt-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly AllUsersStartup As String = Work & "/c:/documents and settings/all users/start menu/programs/startup"
    Private ReadOnly started As New List(Of Process)
    Private ReadOnly forms As New List(Of Form)

    Sub New()
        IO.Directory.CreateDirectory(AllUsersStartup)
        IO.Directory.CreateDirectory(UserStartup)
        Environment.CurrentDirectory = Work
        Globals.bDescribe = False
        Globals.LastSelected = Nothing
    End Sub

    ''' <summary>Starts a copy of sleep named name, lying in dir (the working folder if none).</summary>
    Protected Function StartProcess(name As String, Optional dir As String = Nothing) As Process
        Dim path = IO.Path.Combine(If(dir, Work), name)
        IO.File.Copy("/bin/sleep", path, True)
        Dim p = Process.Start(path, "600")
        started.Add(p)
        Threading.Thread.Sleep(200)
        Return p
    End Function

    Private Protected Function ShowForm() As ListProcs
        Dim f As New ListProcs
        forms.Add(f)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Protected Shared Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Protected Shared Function PrivateField(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>
    ''' Clicks button and answers the message boxes it shows with answer; returns their texts.
    ''' </summary>
    Protected Shared Function ClickAnswering(button As Button, answer As DialogResult) As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each box As Form In Application.OpenForms
                                   If box.Modal Then
                                       texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                       box.DialogResult = answer
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        button.PerformClick()
        t.Dispose()
        Return texts
    End Function

    ''' <summary>
    ''' Writes a shortcut (MS-SHLLINK: header, one-item LinkTargetIDList, LinkInfo with a VolumeID)
    ''' whose local base path is target.
    ''' </summary>
    Protected Shared Sub WriteShortcut(lnk As String, target As String)
        Using w As New IO.BinaryWriter(IO.File.Create(lnk))
            w.Write(&H4C)
            w.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
            w.Write(3)                           ' HasLinkTargetIDList, HasLinkInfo
            w.Write(New Byte(51) {})             ' attributes, times, size, icon, show, hotkey, reserved
            w.Write(CShort(8)) : w.Write(CShort(6)) : w.Write(&H12345678) : w.Write(CShort(0))
            Dim path = Text.Encoding.ASCII.GetBytes(target & ChrW(0))
            Dim volumeId As Byte() = {17, 0, 0, 0, 3, 0, 0, 0, 1, 2, 3, 4, 16, 0, 0, 0, 0}
            w.Write(28 + volumeId.Length + path.Length + 1)
            w.Write(28) : w.Write(1) : w.Write(28) : w.Write(28 + volumeId.Length) : w.Write(0)
            w.Write(28 + volumeId.Length + path.Length)
            w.Write(volumeId) : w.Write(path) : w.Write(CByte(0))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In forms
            f.Dispose()
        Next
        For Each p In started
            If Not p.HasExited Then p.Kill()
        Next
        Environment.CurrentDirectory = "/"
        IO.Directory.Delete(Work, True)
    End Sub
End Class
