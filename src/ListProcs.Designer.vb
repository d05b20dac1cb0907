Partial Friend Class ListProcs
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbProcs As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbCompany As System.Windows.Forms.TextBox
    Friend WithEvents lbNew As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents tbProgram As System.Windows.Forms.TextBox
    Friend WithEvents tbDesc As System.Windows.Forms.TextBox
    Friend WithEvents tbRecommend As System.Windows.Forms.TextBox
    Friend WithEvents btnDescribe As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents tbATWCo As System.Windows.Forms.TextBox
    Friend WithEvents tbATWPgm As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnKill As System.Windows.Forms.Button
    Friend WithEvents rbStartup As System.Windows.Forms.RadioButton
    Friend WithEvents rbRegistry As System.Windows.Forms.RadioButton
    Friend WithEvents rbService As System.Windows.Forms.RadioButton
    Friend WithEvents tbDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents rbUnknown As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbDisplayName As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ListProcs))
        Me.lbProcs = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbProgram = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbCompany = New System.Windows.Forms.TextBox
        Me.lbNew = New System.Windows.Forms.ListBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnDel = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.tbDesc = New System.Windows.Forms.TextBox
        Me.tbRecommend = New System.Windows.Forms.TextBox
        Me.btnDescribe = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.tbATWCo = New System.Windows.Forms.TextBox
        Me.tbATWPgm = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnKill = New System.Windows.Forms.Button
        Me.rbStartup = New System.Windows.Forms.RadioButton
        Me.rbRegistry = New System.Windows.Forms.RadioButton
        Me.rbService = New System.Windows.Forms.RadioButton
        Me.tbDescription = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.rbUnknown = New System.Windows.Forms.RadioButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.tbDisplayName = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lbProcs
        '
        Me.lbProcs.ItemHeight = 16
        Me.lbProcs.Location = New System.Drawing.Point(19, 46)
        Me.lbProcs.Name = "lbProcs"
        Me.lbProcs.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbProcs.Size = New System.Drawing.Size(157, 244)
        Me.lbProcs.Sorted = True
        Me.lbProcs.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(224, 304)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 28)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Program"
        '
        'tbProgram
        '
        Me.tbProgram.Location = New System.Drawing.Point(224, 328)
        Me.tbProgram.Name = "tbProgram"
        Me.tbProgram.Size = New System.Drawing.Size(480, 22)
        Me.tbProgram.TabIndex = 2
        Me.tbProgram.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 304)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 22)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Company"
        '
        'tbCompany
        '
        Me.tbCompany.Location = New System.Drawing.Point(16, 328)
        Me.tbCompany.Name = "tbCompany"
        Me.tbCompany.Size = New System.Drawing.Size(192, 22)
        Me.tbCompany.TabIndex = 4
        Me.tbCompany.Text = ""
        '
        'lbNew
        '
        Me.lbNew.ItemHeight = 16
        Me.lbNew.Location = New System.Drawing.Point(304, 46)
        Me.lbNew.Name = "lbNew"
        Me.lbNew.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbNew.Size = New System.Drawing.Size(157, 244)
        Me.lbNew.Sorted = True
        Me.lbNew.TabIndex = 5
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(192, 48)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(96, 37)
        Me.btnAdd.TabIndex = 6
        Me.btnAdd.Text = "<-"
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(192, 152)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(96, 36)
        Me.btnDel.TabIndex = 7
        Me.btnDel.Text = "->"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(19, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(250, 19)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Known"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(304, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 19)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Unknown"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(192, 100)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(96, 37)
        Me.btnRefresh.TabIndex = 10
        Me.btnRefresh.Text = "Refresh"
        '
        'tbDesc
        '
        Me.tbDesc.Location = New System.Drawing.Point(24, 424)
        Me.tbDesc.Multiline = True
        Me.tbDesc.Name = "tbDesc"
        Me.tbDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbDesc.Size = New System.Drawing.Size(344, 240)
        Me.tbDesc.TabIndex = 11
        Me.tbDesc.Text = ""
        '
        'tbRecommend
        '
        Me.tbRecommend.Location = New System.Drawing.Point(376, 424)
        Me.tbRecommend.Multiline = True
        Me.tbRecommend.Name = "tbRecommend"
        Me.tbRecommend.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbRecommend.Size = New System.Drawing.Size(344, 240)
        Me.tbRecommend.TabIndex = 12
        Me.tbRecommend.Text = ""
        '
        'btnDescribe
        '
        Me.btnDescribe.Location = New System.Drawing.Point(192, 203)
        Me.btnDescribe.Name = "btnDescribe"
        Me.btnDescribe.Size = New System.Drawing.Size(96, 36)
        Me.btnDescribe.TabIndex = 13
        Me.btnDescribe.Text = "Details On"
        '
        'btnNext
        '
        Me.btnNext.Enabled = False
        Me.btnNext.Location = New System.Drawing.Point(616, 384)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(96, 28)
        Me.btnNext.TabIndex = 14
        Me.btnNext.Text = "Next"
        '
        'tbATWCo
        '
        Me.tbATWCo.Location = New System.Drawing.Point(88, 384)
        Me.tbATWCo.Name = "tbATWCo"
        Me.tbATWCo.Size = New System.Drawing.Size(152, 22)
        Me.tbATWCo.TabIndex = 18
        Me.tbATWCo.Text = ""
        '
        'tbATWPgm
        '
        Me.tbATWPgm.Location = New System.Drawing.Point(304, 384)
        Me.tbATWPgm.Name = "tbATWPgm"
        Me.tbATWPgm.Size = New System.Drawing.Size(304, 22)
        Me.tbATWPgm.TabIndex = 16
        Me.tbATWPgm.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 384)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 22)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Company"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(248, 384)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 28)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Program"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(80, 360)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(376, 24)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Trouble Shooting Information"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnKill
        '
        Me.btnKill.Location = New System.Drawing.Point(192, 254)
        Me.btnKill.Name = "btnKill"
        Me.btnKill.Size = New System.Drawing.Size(96, 36)
        Me.btnKill.TabIndex = 20
        Me.btnKill.Text = "Remove"
        '
        'rbStartup
        '
        Me.rbStartup.Location = New System.Drawing.Point(496, 24)
        Me.rbStartup.Name = "rbStartup"
        Me.rbStartup.Size = New System.Drawing.Size(128, 24)
        Me.rbStartup.TabIndex = 21
        Me.rbStartup.Text = "Startup Folder"
        '
        'rbRegistry
        '
        Me.rbRegistry.Location = New System.Drawing.Point(496, 48)
        Me.rbRegistry.Name = "rbRegistry"
        Me.rbRegistry.Size = New System.Drawing.Size(128, 24)
        Me.rbRegistry.TabIndex = 22
        Me.rbRegistry.Text = "Registry Start"
        '
        'rbService
        '
        Me.rbService.Location = New System.Drawing.Point(496, 72)
        Me.rbService.Name = "rbService"
        Me.rbService.Size = New System.Drawing.Size(128, 24)
        Me.rbService.TabIndex = 23
        Me.rbService.Text = "Service"
        '
        'tbDescription
        '
        Me.tbDescription.Location = New System.Drawing.Point(496, 184)
        Me.tbDescription.Multiline = True
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.Size = New System.Drawing.Size(224, 136)
        Me.tbDescription.TabIndex = 24
        Me.tbDescription.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(496, 168)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 16)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Service Description"
        '
        'rbUnknown
        '
        Me.rbUnknown.Location = New System.Drawing.Point(496, 96)
        Me.rbUnknown.Name = "rbUnknown"
        Me.rbUnknown.Size = New System.Drawing.Size(128, 24)
        Me.rbUnknown.TabIndex = 26
        Me.rbUnknown.Text = "UnKnown"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(496, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(144, 16)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Service Display Name"
        '
        'tbDisplayName
        '
        Me.tbDisplayName.Location = New System.Drawing.Point(496, 136)
        Me.tbDisplayName.Name = "tbDisplayName"
        Me.tbDisplayName.Size = New System.Drawing.Size(224, 22)
        Me.tbDisplayName.TabIndex = 28
        Me.tbDisplayName.Text = ""
        '
        'ListProcs
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(736, 675)
        Me.Controls.Add(Me.tbDisplayName)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.rbUnknown)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.tbDescription)
        Me.Controls.Add(Me.rbService)
        Me.Controls.Add(Me.rbRegistry)
        Me.Controls.Add(Me.rbStartup)
        Me.Controls.Add(Me.btnKill)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.tbATWCo)
        Me.Controls.Add(Me.tbATWPgm)
        Me.Controls.Add(Me.tbRecommend)
        Me.Controls.Add(Me.tbDesc)
        Me.Controls.Add(Me.tbCompany)
        Me.Controls.Add(Me.tbProgram)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnDescribe)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lbNew)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbProcs)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ListProcs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "List Processes"
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
