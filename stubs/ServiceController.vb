' Stand-in for the Windows service control manager, which Mono's System.ServiceProcess cannot reach
' on Linux: compiled into ListProcs only when the build is not on Windows, with the members that
' RemoveStartUp calls. A service runs while a process runs from the ImagePath of its services key,
' and Stop ends that process.
Imports Microsoft.Win32

Friend Class ServiceController
    Private imagePath As String

    Sub New(ByVal name As String)
        Dim k As RegistryKey = Registry.LocalMachine.OpenSubKey("system\currentcontrolset\services\" & name)
        imagePath = CStr(k.GetValue("ImagePath")).Trim(""""c)
        k.Close()
    End Sub

    ReadOnly Property CanStop() As Boolean
        Get
            Return Not ServiceProcess() Is Nothing
        End Get
    End Property

    Sub [Stop]()
        Dim p As Process = ServiceProcess()
        p.Kill()
        ' A stopped service's process is gone from the process list, not left for its parent to reap.
        Do While Process.GetProcesses().Any(Function(q) q.Id = p.Id)
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    ' It holds no handle to release.
    Sub Close()
    End Sub

    Private Function ServiceProcess() As Process
        For Each p As Process In Process.GetProcesses
            Try
                If p.MainModule.FileName = imagePath Then Return p
            Catch ex As Exception
                ' Processes whose main module cannot be read are passed over, as FillLBs does.
            End Try
        Next
        Return Nothing
    End Function
End Class
