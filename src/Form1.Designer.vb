Partial Class Form1
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents fbdFSDir As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents clbGaugeList As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnMove As System.Windows.Forms.Button
    Friend WithEvents fbdMoveDir As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cboSortBy As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnChkAll As System.Windows.Forms.Button
    Friend WithEvents btnUnCheckAll As System.Windows.Forms.Button
    Friend WithEvents btnCheckNotUsed As System.Windows.Forms.Button
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnGo = New System.Windows.Forms.Button
        Me.fbdFSDir = New System.Windows.Forms.FolderBrowserDialog
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.clbGaugeList = New System.Windows.Forms.CheckedListBox
        Me.btnMove = New System.Windows.Forms.Button
        Me.fbdMoveDir = New System.Windows.Forms.FolderBrowserDialog
        Me.cboSortBy = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCheckNotUsed = New System.Windows.Forms.Button
        Me.btnChkAll = New System.Windows.Forms.Button
        Me.btnUnCheckAll = New System.Windows.Forms.Button
        Me.btnCopy = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(20, 10)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(90, 30)
        Me.btnGo.TabIndex = 0
        Me.btnGo.Text = "Start Inventory"
        '
        'fbdFSDir
        '
        Me.fbdFSDir.Description = "Please specify the flight simulator root directory"
        Me.fbdFSDir.RootFolder = System.Environment.SpecialFolder.MyComputer
        Me.fbdFSDir.SelectedPath = "c:\games\flightSimulator"
        Me.fbdFSDir.ShowNewFolderButton = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuAbout})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 0
        Me.mnuExit.Text = "E&xit"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 1
        Me.mnuAbout.Text = "&About"
        '
        'clbGaugeList
        '
        Me.clbGaugeList.CheckOnClick = True
        Me.clbGaugeList.Location = New System.Drawing.Point(10, 120)
        Me.clbGaugeList.Name = "clbGaugeList"
        Me.clbGaugeList.Size = New System.Drawing.Size(480, 469)
        Me.clbGaugeList.TabIndex = 3
        '
        'btnMove
        '
        Me.btnMove.BackColor = System.Drawing.SystemColors.Control
        Me.btnMove.Location = New System.Drawing.Point(20, 50)
        Me.btnMove.Name = "btnMove"
        Me.btnMove.Size = New System.Drawing.Size(90, 23)
        Me.btnMove.TabIndex = 6
        Me.btnMove.Text = "Move Checked"
        Me.btnMove.Visible = False
        '
        'fbdMoveDir
        '
        Me.fbdMoveDir.Description = "Select Directory to move/copy gauges to"
        '
        'cboSortBy
        '
        Me.cboSortBy.Items.AddRange(New Object() {"Name", "Usage"})
        Me.cboSortBy.Location = New System.Drawing.Point(280, 20)
        Me.cboSortBy.Name = "cboSortBy"
        Me.cboSortBy.Size = New System.Drawing.Size(120, 21)
        Me.cboSortBy.TabIndex = 7
        Me.cboSortBy.Text = "Name"
        Me.cboSortBy.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(220, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 20)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Sort By:"
        Me.Label1.Visible = False
        '
        'btnCheckNotUsed
        '
        Me.btnCheckNotUsed.Location = New System.Drawing.Point(120, 90)
        Me.btnCheckNotUsed.Name = "btnCheckNotUsed"
        Me.btnCheckNotUsed.Size = New System.Drawing.Size(100, 20)
        Me.btnCheckNotUsed.TabIndex = 9
        Me.btnCheckNotUsed.Text = "Check not used"
        Me.btnCheckNotUsed.Visible = False
        '
        'btnChkAll
        '
        Me.btnChkAll.Location = New System.Drawing.Point(120, 10)
        Me.btnChkAll.Name = "btnChkAll"
        Me.btnChkAll.Size = New System.Drawing.Size(80, 20)
        Me.btnChkAll.TabIndex = 10
        Me.btnChkAll.Text = "Check All"
        Me.btnChkAll.Visible = False
        '
        'btnUnCheckAll
        '
        Me.btnUnCheckAll.Location = New System.Drawing.Point(120, 50)
        Me.btnUnCheckAll.Name = "btnUnCheckAll"
        Me.btnUnCheckAll.Size = New System.Drawing.Size(80, 20)
        Me.btnUnCheckAll.TabIndex = 11
        Me.btnUnCheckAll.Text = "Uncheck All"
        Me.btnUnCheckAll.Visible = False
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(20, 90)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(90, 20)
        Me.btnCopy.TabIndex = 12
        Me.btnCopy.Text = "Copy Checked"
        Me.btnCopy.Visible = False
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(502, 616)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnUnCheckAll)
        Me.Controls.Add(Me.btnChkAll)
        Me.Controls.Add(Me.btnCheckNotUsed)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboSortBy)
        Me.Controls.Add(Me.btnMove)
        Me.Controls.Add(Me.clbGaugeList)
        Me.Controls.Add(Me.btnGo)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.Text = "Gauge Inventory v1.0"
        Me.ResumeLayout(False)

    End Sub

End Class
