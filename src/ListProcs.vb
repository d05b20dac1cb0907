' Shows running processes in two list boxes, known and new, and lets the user move them between
' the lists, see how each one is started, and kill it or remove its start-up entry. Known names
' are kept in Knowns.txt. On load, ReadData fills Globals.procs from that file, ResolveShortcuts
' maps Startup-folder shortcuts into StartUps, and FillLBs sorts live processes into the lists;
' closing writes the names back. Selecting an item runs GetStartupType, which leaves the matched
' start-up kind, registry value, hive or service name in form fields, and RemoveStartUp later acts
' on those fields. Refresh saves, clears and rebuilds everything.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.Threading
Imports System.ServiceProcess
Partial Friend Class ListProcs
    ''' <summary>
    ''' Mirrors ServiceStartMode so a value can be written as the integer Start value of a service's
    ''' registry key.
    ''' </summary>
    Enum StartType
        Automatic = ServiceStartMode.Automatic
        Manual = ServiceStartMode.Manual
        Disabled = ServiceStartMode.Disabled
    End Enum
    ''' <summary>
    ''' How the selected program is launched, as worked out by GetStartupType.
    ''' </summary>
    Enum StartupType As Integer
        StartupFolder = 0
        Registry = 1
        Service = 2
        Unknown = 3
    End Enum
    ''' <summary>
    ''' Which hive's Run key matched, so RemoveStartUp deletes the value from the same place.
    ''' </summary>
    Enum RegLocation As Integer
        LocalMachine
        CurrentUser
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Holds the lookup for the last described name, so btnNext can show further results.
    ''' </summary>
    Dim atwAnswer As Answer
    ''' <summary>
    ''' suType and the fields below are set as side effects of GetStartupType and IsService for the
    ''' latest selection and read by RemoveStartUp. SvcName, RegName and regLoc keep their earlier
    ''' values until a later match overwrites them.
    ''' </summary>
    Dim suType As StartupType
    Dim SvcDesc As String
    Dim SvcDisplayName As String
    Dim SvcName As String
    Dim RegName As String
    Dim regLoc As RegLocation
    ''' <summary>
    ''' Maps upper-cased shortcut target paths to the full path of the .lnk file; callers must
    ''' upper-case a path before looking it up.
    ''' </summary>
    Dim StartUps As New Hashtable
    ''' <summary>
    ''' Cleared when the privilege check in FillLBs fails, so Closing skips WriteData.
    ''' </summary>
    Dim bSaveData As Boolean = True
    ''' <summary>
    ''' Windows Forms needs the UI thread in a single-threaded apartment; Application.Run pumps
    ''' messages until the form closes.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New ListProcs)
    End Sub

    ''' <summary>
    ''' ReadData must run before FillLBs so GetProcess finds the known entries. The height of 360 is
    ''' the collapsed view; btnDescribe switches between 360 and 675.
    ''' </summary>
    Private Sub ListProcs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReadData()
        'Do this first so scripted programs like 0190 programs will resolve
        'better
        ResolveShortcuts()
        FillLBs()
        Me.ClientSize = New System.Drawing.Size(744, 360)
    End Sub

    Private Sub ListProcs_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If bSaveData Then WriteData()
    End Sub

    ''' <summary>
    ''' Rebuilds Globals.procs from scratch, one name per line. ReadLine returns Nothing at end of
    ''' file, which VB treats as equal to "", so reading also stops at the first blank line. Entries
    ''' added before an error stay in the list.
    ''' </summary>
    Private Sub ReadData()
        Globals.procs = New ArrayList
        ' The path is relative to the current directory, spelled as WriteData writes it.
        If System.IO.File.Exists("Knowns.txt") Then
            Dim s As IO.StreamReader
            Dim l As String
            Dim p As ProcessData
            Try
                s = New IO.StreamReader("Knowns.txt")
                Do
                    l = s.ReadLine
                    If l = "" Then Exit Do
                    p = New ProcessData(l)
                    Globals.procs.Add(p)
                Loop
                s.Close()
            Catch ex As Exception
                MsgBox("Error reading file: " & ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Overwrites Knowns.txt in the current directory with only the names whose Known flag is set,
    ''' so entries marked new are not kept between runs.
    ''' </summary>
    Private Sub WriteData()
        Dim p As ProcessData
        Dim s As IO.StreamWriter

        Try
            s = New IO.StreamWriter("Knowns.txt")
            For Each p In Globals.procs
                If p.Known Then s.WriteLine(p.Name)
            Next
            s.Close()
        Catch ex As Exception
            MsgBox("Error writing file: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Puts each running process whose entry is Known into lbProcs and every other one into lbNew,
    ''' creating entries in Globals.procs for names not yet seen. Known entries get a fresh ID, file
    ''' name and company on every call.
    ''' </summary>
    Private Sub FillLBs()
        Dim arP() As Process
        Dim p As Process
        Dim tmp As String
        Dim prd As ProcessData
        Dim ptr As Object
        Dim ex As Exception

        'first test to see if user has privs to get this info
        Try
            ' Reading the first process's name is the privilege probe. An empty array throws too,
            ' and is handled the same way.
            arP = Process.GetProcesses
            tmp = arP(0).ProcessName
        Catch ex
            MsgBox("This program requires Administrative Priviliges to work.")
            bSaveData = False
            Me.Close()
            Exit Sub
        End Try

        For Each p In arP
            Try
                tmp = p.ProcessName
            Catch exc As Exception
                ' A process that has ended since the list was taken has no name to read.
                Continue For
            End Try
            'some processes come back without a process name
            '(Idle) for example, implement a work around
            If p.ProcessName <> "System" AndAlso p.ProcessName <> "Idle" Then
                ' MainModule throws for processes whose module cannot be read; such processes are
                ' skipped and appear in neither list.
                Try
                    ptr = p.MainModule.FileName
                Catch exc As Exception
                    Continue For
                End Try
                prd = GetProcess(p.ProcessName)
                If Not prd Is Nothing AndAlso prd.Known Then
                    ' if already in known group
                    prd.ID = p.Id
                    ' If known program
                    If lbProcs.Items.IndexOf(p.ProcessName) = -1 Then
                        ' The lists hold names, not IDs, so a second instance with the same name
                        ' is not added again, and prd.ID ends up holding the last instance's Id.
                        lbProcs.Items.Add(p.ProcessName)
                    End If
                    prd.FileName = p.MainModule.FileName
                    ' File names that start with the three characters "\??" get the company
                    ' "Microsoft" and lose those three characters; every other file takes its
                    ' company from the module's version info.
                    If String.Compare(prd.FileName, 0, "\??", 0, 3) <> 0 Then
                        prd.Company = p.MainModule.FileVersionInfo.CompanyName
                    Else
                        prd.Company = "Microsoft"
                        prd.FileName = p.MainModule.FileName.Substring(3)
                    End If
                Else
                    ' If Not known process and not in list box
                    If lbNew.Items.IndexOf(p.ProcessName) = -1 Then
                        ' An existing entry that is not Known is listed here but not replaced, so
                        ' only names missing from Globals.procs get a new entry.
                        lbNew.Items.Add(p.ProcessName)
                    End If
                    ' and not in know program list
                    If prd Is Nothing Then
                        ' Not known program so add to new list
                        If String.Compare(p.MainModule.FileName, 0, "\??", 0, 3) <> 0 Then
                            ' The new entry starts with Known = False, so WriteData leaves it out
                            ' unless the user adds it.
                            prd = New ProcessData(p.ProcessName, p.MainModule.FileVersionInfo.CompanyName, p.MainModule.FileName, False)
                            prd.ID = p.Id
                        Else
                            prd = New ProcessData(p.ProcessName)
                            prd.Company = "Microsoft"
                            prd.FileName = p.MainModule.FileName.Substring(3)
                            prd.Known = False
                            prd.ID = p.Id
                        End If
                        Globals.procs.Add(prd)
                    End If
                End If
            Else ' process name is System or Idle

                ' System and Idle have no readable main module. Their entry gets an empty FileName
                ' and is forced Known, but it is added to neither list box.
                prd = GetProcess(p.ProcessName)
                If prd Is Nothing Then
                    prd = New ProcessData(p.ProcessName)
                    prd.FileName = ""
                    prd.Known = True
                    prd.ID = p.Id
                    Globals.procs.Add(prd)
                End If
                prd.Known = True

            End If
        Next
    End Sub
    ''' <summary>
    ''' Linear, case-insensitive search that returns the first match or Nothing. FillLBs makes sure
    ''' every listed name has an entry, which is why the click handlers use the result without a
    ''' check.
    ''' </summary>
    Private Function GetProcess(ByVal n As String) As ProcessData
        Dim p As ProcessData
        For Each p In Globals.procs
            If String.Compare(p.Name, n, True) = 0 Then Return p
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Checks in this order: a path inside a Startup folder, a shortcut target in StartUps, the
    ''' HKLM Run key, the HKCU Run key, then services. The first match wins and is stored in suType.
    ''' A Nothing path gives Unknown.
    ''' </summary>
    Private Function GetStartupType(ByVal n As String) As StartupType
        Dim s As String
        Dim sAllUsers As String
        Dim itm As String
        Dim su As String
        Dim arNames() As String

        Dim k As RegistryKey
        ' s is the current user's Startup folder; sAllUsers is a fixed all-users path.
        s = Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) + "\Programs\Startup"
        sAllUsers = "c:\documents and settings\all users\start menu\programs\startup"
        '  Assume nothing
        If n Is Nothing Then
            Return StartupType.Unknown
        End If
        ' See if value is in the startup folder location
        If String.Compare(n, 0, s, 0, s.Length - 1, True) = 0 OrElse _
            String.Compare(n, 0, sAllUsers, 0, sAllUsers.Length - 1, True) = 0 Then
            ' Only the first Length-1 characters of the folder path are compared, ignoring case.
            ' For example, "C:\...\Startup\tool.exe" matches when it begins with that folder's
            ' path.
            suType = StartupType.StartupFolder
            Return suType
        ElseIf Not StartUps(n.ToUpper) Is Nothing Then
            suType = StartupType.StartupFolder
            Return suType
        Else
            '  Next see if it is in local machine's registry
            k = Registry.LocalMachine.OpenSubKey("SOFTWARE\MICROSOFT\Windows\CurrentVersion\Run")
            ' Run values are command lines. Quotes are trimmed only at the ends, then the first
            ' n.Length-1 characters are compared. For example, the value "C:\App\app.exe" /min
            ' becomes C:\App\app.exe" /min, whose first 13 characters match n = C:\App\app.exe.
            If Not k Is Nothing Then
                arNames = k.GetValueNames
                For Each itm In arNames
                    su = k.GetValue(itm).trim(""""c)
                    If String.Compare(n, 0, su, 0, n.Length - 1, True) = 0 Then
                        k.Close()
                        ' The hive and value name are recorded so RemoveStartUp can delete this
                        ' exact value.
                        regLoc = RegLocation.LocalMachine
                        RegName = itm
                        suType = StartupType.Registry
                        Return suType
                    End If
                Next
                k.Close()
            End If
            'Finally see if start is set in current user's registry
            k = Registry.CurrentUser.OpenSubKey("SOFTWARE\MICROSOFT\Windows\CurrentVersion\Run")
            ' The current user's Run key is only searched when the local machine's key had no
            ' match.
            If Not k Is Nothing Then
                arNames = k.GetValueNames
                For Each itm In arNames
                    su = k.GetValue(itm).trim(""""c)
                    If String.Compare(n, 0, su, 0, n.Length - 1, True) = 0 Then
                        k.Close()
                        regLoc = RegLocation.CurrentUser
                        RegName = itm
                        suType = StartupType.Registry
                        Return suType
                    End If
                Next
                k.Close()
            End If

        End If
        ' Services are checked last, and only when no folder or Run entry matched.
        If IsService(n) Then
            suType = StartupType.Service
            Return suType
        Else
            suType = StartupType.Unknown
            Return suType
        End If
    End Function
    ''' <summary>
    ''' Scans every subkey of the services key. ImagePath, with quotes trimmed from its ends, must
    ''' equal n exactly and with matching case, so an ImagePath that carries arguments never
    ''' matches. On a match, the service name, description and display name are stored for the
    ''' selection handler and RemoveStartUp.
    ''' </summary>
    Private Function IsService(ByVal n As String) As Boolean
        Dim rk As RegistryKey
        Dim kn As RegistryKey
        Dim arNames() As String
        Dim sName As String
        Dim s As String
        rk = Registry.LocalMachine.OpenSubKey("system\currentcontrolset\services")
        If rk Is Nothing Then
            Return False
        End If
        arNames = rk.GetSubKeyNames

        For Each s In arNames
            kn = rk.OpenSubKey(s)
            sName = CStr(kn.GetValue("ImagePath"))
            If Not sName Is Nothing Then
                sName = sName.Trim(""""c)
                If sName = n Then
                    SvcName = s
                    SvcDesc = CStr(kn.GetValue("Description"))
                    SvcDisplayName = CStr(kn.GetValue("DisplayName"))
                    kn.Close()
                    rk.Close()
                    Return True
                End If
            End If
            kn.Close()
        Next
        rk.Close()
        Return False
    End Function
    ''' <summary>
    ''' Reads a Shell Link (.lnk) file by fixed skips: a 4-byte header size, a 16-byte class ID, the
    ''' flags byte at offset 20, then skips to offset 76, where the header ends (4+16+1+3+1+51). It
    ''' returns the LinkInfo local base path joined with the common path suffix, or Nothing on any
    ''' error.
    ''' </summary>
    Private Function GetShortcutInfo(ByVal n As String) As String
        '  This reads the shortcut information to get the path associated with this
        '  link
        Dim chrBuff(256) As Char
        Dim bFlags As Byte
        Dim linkInfoLoc As Integer
        Dim c As Integer
        Dim fName As String
        Dim dName As String
        Dim basePathOffset As Integer
        Dim suffixOffset As Integer
        Dim rdr As System.IO.BinaryReader
        Dim f As System.IO.FileStream
        Try
            '  open file
            f = New System.IO.FileStream(n, IO.FileMode.Open)
            rdr = New System.IO.BinaryReader(f)
            rdr.ReadInt32()
            '  get to flags
            rdr.ReadBytes(16)
            bFlags = rdr.ReadByte()
            '  get to extra flags on file attributes
            rdr.ReadBytes(3)
            rdr.ReadByte()
            '  get past useless stuff
            rdr.ReadBytes(51)
            '  Deal with that pesky ID List
            If (bFlags And 1) = 1 Then
                rdr.ReadInt16() 'This int is the length in bytes
                c = rdr.ReadInt16()
                ' A nonzero Int16 counts as True, so the loop ends at the terminating item whose
                ' size is 0.
                While c
                    rdr.ReadBytes(c - 2) 'Skip bytes, 2 off set since int contains count
                    c = rdr.ReadInt16() 'Get the next int.  A 0 count means last ID
                End While
            End If
            ' LinkInfo starts right after the ID list, and its offsets are relative to this
            ' position.
            linkInfoLoc = CInt(rdr.BaseStream.Position)
            ' A LinkInfo size of 0 means there is no target path to read.
            c = rdr.ReadInt32()
            If c = 0 Then Return Nothing
            rdr.ReadBytes(12)
            basePathOffset = rdr.ReadInt32
            rdr.ReadBytes(4)
            suffixOffset = rdr.ReadInt32()
            ' basePathOffset and suffixOffset are the LinkInfo offsets (at 16 and 24) from linkInfoLoc
            ' to the local base path and the common path suffix, and the result is the two joined.
            rdr.BaseStream.Position = linkInfoLoc + basePathOffset
            ' Each byte is widened to one char, so strings are read as single-byte text up to a
            ' NUL or 257 characters. At the end, c is the character count without the NUL.
            For c = 0 To chrBuff.Length - 1
                chrBuff(c) = ChrW(rdr.ReadByte)
                If chrBuff(c) = ChrW(0) Then Exit For
            Next
            ' For example, a base of "C:\Apps\tool.exe" and an empty suffix give
            ' "C:\Apps\tool.exe".
            fName = New String(chrBuff, 0, c)
            rdr.BaseStream.Position = linkInfoLoc + suffixOffset
            For c = 0 To chrBuff.Length - 1
                chrBuff(c) = ChrW(rdr.ReadByte)
                If chrBuff(c) = ChrW(0) Then Exit For
            Next
            dName = New String(chrBuff, 0, c)

            Return fName & dName
        Catch ex As Exception
            MsgBox("Error reading shortcut " & n)
            Return Nothing
        Finally
            ' The stream is closed on every path, including the early Return Nothing.
            If Not f Is Nothing Then f.Close()
        End Try
    End Function
    ''' <summary>
    ''' Fills StartUps from the .lnk files in the current user's Startup folder and then the
    ''' all-users one. Only the first shortcut for a given target is kept, so a per-user shortcut
    ''' wins.
    ''' </summary>
    Private Sub ResolveShortcuts()
        Dim di As System.IO.DirectoryInfo
        Dim fi As System.IO.FileInfo
        Dim str As String


        di = New System.IO.DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\Programs\Startup")
        Try
            For Each fi In di.GetFiles("*.lnk")
                str = GetShortcutInfo(fi.FullName)
                If Not str Is Nothing Then
                    str = str.ToUpper
                    If StartUps(str) Is Nothing Then _
                        StartUps.Add(str, fi.FullName)
                End If
            Next
        Catch ex As Exception
            ' A Startup folder that is missing or cannot be listed holds no shortcuts.
        End Try
        ' Errors here are ignored, as for the per-user folder.
        di = New System.IO.DirectoryInfo("c:\documents and settings\all users\start menu\programs\startup")
        Try
            For Each fi In di.GetFiles("*.lnk")
                str = GetShortcutInfo(fi.FullName)
                If Not str Is Nothing Then
                    str = str.ToUpper
                    If StartUps(str) Is Nothing Then _
                        StartUps.Add(str, fi.FullName)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Builds an Answer for the name. With details off, only the description is shown. Otherwise a
    ''' True GetInfo fills the boxes, and a second GetInfo decides whether Next is enabled; each
    ''' True call leaves a record in the Answer's properties for btnNext to show.
    ''' </summary>
    Private Sub GetDescription(ByVal n As String)
        If n Is Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            atwAnswer = New Answer(n)
            If Not Globals.bDescribe Then
                tbATWPgm.Text = ""
                tbATWCo.Text = ""
                tbDesc.Text = atwAnswer.Description
                tbRecommend.Text = ""
                btnDescribe.Text = "Details On"
                Exit Sub
            End If


            If atwAnswer.GetInfo() Then
                tbATWPgm.Text = atwAnswer.Program
                tbATWCo.Text = atwAnswer.Company
                tbDesc.Text = atwAnswer.Description
                tbRecommend.Text = atwAnswer.Recommendation
                If atwAnswer.GetInfo() Then
                    btnNext.Enabled = True
                Else
                    btnNext.Enabled = False
                End If
            Else
                tbATWPgm.Text = ""
                tbATWCo.Text = ""
                If Not Globals.bDescribe Then
                    tbDesc.Text = atwAnswer.Description
                    btnDescribe.Text = "Details On"
                Else
                    tbDesc.Text = n & " is not in www.answersthanwork.com's database"
                End If
                tbRecommend.Text = ""
            End If
        Finally
            ' Restores the cursor on every exit, including the early Exit Sub.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the start-up kind found by the last GetStartupType call. A non-service process is
    ''' killed by the ID stored in its entry, then its start-up entry is removed: the shortcut is
    ''' deleted, or the program file itself is renamed when no shortcut points to it, or the Run
    ''' value is deleted. Unknown start-ups are only killed.
    ''' </summary>
    Private Sub RemoveStartUp(ByVal n As String)
        Dim proc As Process
        Dim pd As ProcessData
        Dim regPointer As RegistryKey
        Dim sc As ServiceController
        ' A service is stopped if possible and its Start value is set to Manual. Its process is not
        ' killed here.
        If suType = StartupType.Service Then
            sc = New ServiceController(SvcName)
            If sc.CanStop Then sc.Stop()
            sc.Close()
            ' Writing Start directly sets the service to start manually from now on.
            regPointer = Registry.LocalMachine.OpenSubKey("system\currentcontrolset\services\" & SvcName, True)
            regPointer.SetValue("Start", CInt(StartType.Manual))
            regPointer.Close()
            btnRefresh_Click(Nothing, Nothing)
            Exit Sub
        End If
        pd = GetProcess(n)
        Try
            ' GetProcessById throws ArgumentException when no process has that ID.
            proc = Process.GetProcessById(pd.ID)
            proc.Kill()
        Catch ex As ArgumentException
            ' The process has already ended; its start-up entry is still removed.
        End Try
        If suType = StartupType.StartupFolder Then
            Try
                ' Rename and Kill are the Microsoft.VisualBasic file functions. Here Kill deletes
                ' the .lnk path stored in StartUps.
                If StartUps(pd.FileName.ToUpper) Is Nothing Then
                    Rename(pd.FileName, pd.FileName & ".nonstart")
                Else
                    Kill(StartUps(pd.FileName.ToUpper))
                End If
            Catch ex As Exception
                MsgBox("Error attempting to remove " & pd.FileName & " from startup directory")
            End Try
        ElseIf suType = StartupType.Registry Then
            If regLoc = RegLocation.LocalMachine Then
                regPointer = Registry.LocalMachine.OpenSubKey("SOFTWARE\MICROSOFT\Windows\CurrentVersion\Run", True)
            Else
                regPointer = Registry.CurrentUser.OpenSubKey("SOFTWARE\MICROSOFT\Windows\CurrentVersion\Run", True)
            End If
            regPointer.DeleteValue(RegName)
            regPointer.Close()
        End If
        ' The pause gives the killed process time to leave the process table before the lists are
        ' rebuilt.
        Thread.Sleep(3000)
        btnRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub lbProcs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbProcs.SelectedIndexChanged, lbNew.SelectedIndexChanged
        ' Clearing the other list's SelectedIndex raises this handler again, and that call returns
        ' here. Only one list keeps a selection, which btnKill relies on.
        If CType(sender, ListBox).SelectedIndex = -1 Then Exit Sub
        If CType(sender, ListBox).Name = "lbNew" Then
            lbProcs.SelectedIndex = -1
        Else
            lbNew.SelectedIndex = -1
        End If
        Globals.LastSelected = CStr(CType(sender, ListBox).SelectedItem)
        Dim pd As ProcessData = GetProcess(Globals.LastSelected)
        tbCompany.Text = pd.Company
        tbProgram.Text = pd.FileName

        ' Besides the return value, this sets suType and the registry or service fields that
        ' RemoveStartUp later uses.
        Dim startup As StartupType = GetStartupType(pd.FileName)
        If Not startup = StartupType.Unknown Then
            btnKill.Text = "Remove"
        Else
            btnKill.Text = "Kill"
        End If
        tbDisplayName.Text = ""
        tbDescription.Text = ""
        Select Case startup
            Case StartupType.Registry
                rbRegistry.Checked = True
            Case StartupType.Service
                rbService.Checked = True
                If SvcDisplayName <> vbNullString Then _
                    tbDisplayName.Text = SvcDisplayName
                If SvcDesc <> vbNullString Then tbDescription.Text = SvcDesc
            Case StartupType.StartupFolder
                rbStartup.Checked = True
            Case StartupType.Unknown
                rbUnknown.Checked = True
        End Select
        ' Descriptions are fetched only while details are on.
        If Globals.bDescribe Then GetDescription(Globals.LastSelected)
    End Sub

    ''' <summary>
    ''' Moves the selected names into the known list. The names are collected first because removing
    ''' items from lbNew while iterating SelectedItems would change the collection being iterated.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim tmp As String
        Dim p As ProcessData
        Dim col As New Collection()

        If lbNew.SelectedIndex = -1 Then Exit Sub

        For Each tmp In lbNew.SelectedItems
            lbProcs.Items.Add(tmp)
            p = GetProcess(tmp)
            p.Known = True
            col.Add(tmp)
        Next
        For Each tmp In col
            lbNew.Items.Remove(tmp)
        Next
    End Sub

    ''' <summary>
    ''' Moves the selected names back to the new list and marks them not Known, so the next
    ''' WriteData drops them from Knowns.txt.
    ''' </summary>
    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click

        Dim tmp As String
        Dim p As ProcessData
        Dim col As New Collection

        If lbProcs.SelectedIndex = -1 Then Exit Sub

        For Each tmp In lbProcs.SelectedItems
            lbNew.Items.Add(tmp)
            col.Add(tmp)
        Next
        For Each tmp In col
            lbProcs.Items.Remove(tmp)
            p = GetProcess(tmp)
            p.Known = False
        Next

    End Sub

    ''' <summary>
    ''' Saves before reloading, so Known changes survive ReadData. Entries that are not Known are
    ''' dropped and then recreated by FillLBs.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        WriteData()
        lbProcs.Items.Clear()
        lbNew.Items.Clear()
        tbCompany.Text = ""
        tbProgram.Text = ""
        tbATWCo.Text = ""
        tbATWPgm.Text = ""
        tbDesc.Text = ""
        tbRecommend.Text = ""
        ReadData()
        FillLBs()

    End Sub

    ''' <summary>
    ''' Turning details on fetches a description for the current selection and grows the form;
    ''' turning them off only shrinks it.
    ''' </summary>
    Private Sub btnDescribe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDescribe.Click
        If btnDescribe.Text = "Details On" Then
            btnDescribe.Text = "Details Off"
            Globals.bDescribe = True
            GetDescription(Globals.LastSelected)
            Me.ClientSize = New System.Drawing.Size(744, 675)
        Else
            btnDescribe.Text = "Details On"
            Globals.bDescribe = False
            Me.ClientSize = New System.Drawing.Size(744, 360)

        End If
    End Sub

    ''' <summary>
    ''' Shows the record loaded by the previous True GetInfo. The button is enabled only after
    ''' GetDescription has set atwAnswer.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        tbATWPgm.Text = atwAnswer.Program
        tbATWCo.Text = atwAnswer.Company
        tbDesc.Text = atwAnswer.Description
        tbRecommend.Text = atwAnswer.Recommendation
        If atwAnswer.GetInfo() Then
            btnNext.Enabled = True
        Else
            btnNext.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A selection in lbNew takes precedence. The button reads "Kill" for an Unknown start-up and
    ''' "Remove" otherwise; both paths call RemoveStartUp, which also ends the process unless it is
    ''' a service.
    ''' </summary>
    Private Sub btnKill_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKill.Click
        Dim procName As String
        If lbNew.SelectedIndex = -1 AndAlso lbProcs.SelectedIndex = -1 Then
            MsgBox("You must select an item to kill")
            Exit Sub
        End If
        If lbNew.SelectedIndex <> -1 Then
            procName = CStr(lbNew.SelectedItem)
        Else
            procName = CStr(lbProcs.SelectedItem)
        End If
        If btnKill.Text = "Kill" Then
            If MsgBox("Are you sure you want to kill " & procName & "?  " _
            & "Terminating a process can cause loss of data and system instability", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                RemoveStartUp(procName)
            End If
        Else
            If MsgBox("Are you sure you want to delete " & procName & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                RemoveStartUp(procName)
            End If
        End If
    End Sub

End Class
