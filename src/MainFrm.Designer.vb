<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainFrm))
        Me.TmrCheck = New System.Windows.Forms.Timer(Me.components)
        Me.NotIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.LayoutControl = New MelteRio.LayoutControl()
        Me.BtnDocs = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BoxView = New System.Windows.Forms.ComboBox()
        Me.WebView = New System.Windows.Forms.WebBrowser()
        Me.BtnAccount = New System.Windows.Forms.Button()
        Me.BtnTest = New System.Windows.Forms.Button()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.BtnShow = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtFolder = New System.Windows.Forms.TextBox()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BoxSize = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtToken = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtUser = New System.Windows.Forms.TextBox()
        Me.BoxPrinter = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnFolder = New System.Windows.Forms.Button()
        Me.LayoutControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'TmrCheck
        '
        Me.TmrCheck.Interval = 5000
        '
        'NotIcon
        '
        Me.NotIcon.Icon = CType(resources.GetObject("NotIcon.Icon"), System.Drawing.Icon)
        Me.NotIcon.Text = "MelteRio"
        Me.NotIcon.Visible = True
        '
        'LayoutControl
        '
        Me.LayoutControl.AutoSize = True
        Me.LayoutControl.ColumnCount = 5
        Me.LayoutControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.LayoutControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.LayoutControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.LayoutControl.Controls.Add(Me.BtnDocs, 5, 5)
        Me.LayoutControl.Controls.Add(Me.Label6, 2, 4)
        Me.LayoutControl.Controls.Add(Me.BoxView, 3, 4)
        Me.LayoutControl.Controls.Add(Me.WebView, 0, 6)
        Me.LayoutControl.Controls.Add(Me.BtnAccount, 5, 4)
        Me.LayoutControl.Controls.Add(Me.BtnTest, 4, 0)
        Me.LayoutControl.Controls.Add(Me.LblStatus, 0, 7)
        Me.LayoutControl.Controls.Add(Me.BtnShow, 4, 1)
        Me.LayoutControl.Controls.Add(Me.Label7, 0, 2)
        Me.LayoutControl.Controls.Add(Me.TxtFolder, 1, 2)
        Me.LayoutControl.Controls.Add(Me.BtnClose, 4, 7)
        Me.LayoutControl.Controls.Add(Me.Label5, 0, 4)
        Me.LayoutControl.Controls.Add(Me.BoxSize, 1, 4)
        Me.LayoutControl.Controls.Add(Me.Label3, 0, 1)
        Me.LayoutControl.Controls.Add(Me.TxtToken, 1, 1)
        Me.LayoutControl.Controls.Add(Me.Label2, 0, 3)
        Me.LayoutControl.Controls.Add(Me.TxtUser, 1, 0)
        Me.LayoutControl.Controls.Add(Me.BoxPrinter, 1, 3)
        Me.LayoutControl.Controls.Add(Me.Label1, 0, 0)
        Me.LayoutControl.Controls.Add(Me.BtnFolder, 4, 2)
        Me.LayoutControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl.Location = New System.Drawing.Point(5, 5)
        Me.LayoutControl.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LayoutControl.Name = "LayoutControl"
        Me.LayoutControl.RowCount = 8
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutControl.Size = New System.Drawing.Size(694, 671)
        Me.LayoutControl.TabIndex = 1
        '
        'BtnDocs
        '
        Me.BtnDocs.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnDocs.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnDocs.FlatAppearance.BorderSize = 0
        Me.BtnDocs.FlatAppearance.MouseDownBackColor = System.Drawing.Color.GhostWhite
        Me.BtnDocs.FlatAppearance.MouseOverBackColor = System.Drawing.Color.GhostWhite
        Me.BtnDocs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDocs.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDocs.ForeColor = System.Drawing.Color.Black
        Me.BtnDocs.Location = New System.Drawing.Point(603, 252)
        Me.BtnDocs.Margin = New System.Windows.Forms.Padding(10)
        Me.BtnDocs.Name = "BtnDocs"
        Me.BtnDocs.Size = New System.Drawing.Size(81, 29)
        Me.BtnDocs.TabIndex = 22
        Me.BtnDocs.TabStop = False
        Me.BtnDocs.Text = "Help"
        Me.BtnDocs.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(321, 198)
        Me.Label6.Margin = New System.Windows.Forms.Padding(5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 39)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "View"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BoxView
        '
        Me.BoxView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BoxView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BoxView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BoxView.ForeColor = System.Drawing.Color.Black
        Me.BoxView.FormattingEnabled = True
        Me.BoxView.Location = New System.Drawing.Point(380, 203)
        Me.BoxView.Margin = New System.Windows.Forms.Padding(10)
        Me.BoxView.Name = "BoxView"
        Me.BoxView.Size = New System.Drawing.Size(199, 29)
        Me.BoxView.TabIndex = 5
        '
        'WebView
        '
        Me.WebView.AllowNavigation = False
        Me.WebView.AllowWebBrowserDrop = False
        Me.LayoutControl.SetColumnSpan(Me.WebView, 5)
        Me.WebView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebView.IsWebBrowserContextMenuEnabled = False
        Me.WebView.Location = New System.Drawing.Point(10, 301)
        Me.WebView.Margin = New System.Windows.Forms.Padding(10)
        Me.WebView.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebView.Name = "WebView"
        Me.WebView.Size = New System.Drawing.Size(674, 312)
        Me.WebView.TabIndex = 11
        Me.WebView.TabStop = False
        '
        'BtnAccount
        '
        Me.BtnAccount.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnAccount.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnAccount.FlatAppearance.BorderSize = 0
        Me.BtnAccount.FlatAppearance.MouseDownBackColor = System.Drawing.Color.GhostWhite
        Me.BtnAccount.FlatAppearance.MouseOverBackColor = System.Drawing.Color.GhostWhite
        Me.BtnAccount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAccount.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAccount.ForeColor = System.Drawing.Color.Black
        Me.BtnAccount.Location = New System.Drawing.Point(603, 203)
        Me.BtnAccount.Margin = New System.Windows.Forms.Padding(10)
        Me.BtnAccount.Name = "BtnAccount"
        Me.BtnAccount.Size = New System.Drawing.Size(81, 29)
        Me.BtnAccount.TabIndex = 10
        Me.BtnAccount.TabStop = False
        Me.BtnAccount.Text = "Account"
        Me.BtnAccount.UseVisualStyleBackColor = False
        '
        'BtnTest
        '
        Me.BtnTest.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnTest.Dock = System.Windows.Forms.DockStyle.Top
        Me.BtnTest.FlatAppearance.BorderSize = 0
        Me.BtnTest.FlatAppearance.MouseDownBackColor = System.Drawing.Color.GhostWhite
        Me.BtnTest.FlatAppearance.MouseOverBackColor = System.Drawing.Color.GhostWhite
        Me.BtnTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnTest.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnTest.ForeColor = System.Drawing.Color.Black
        Me.BtnTest.Location = New System.Drawing.Point(599, 10)
        Me.BtnTest.Margin = New System.Windows.Forms.Padding(10)
        Me.BtnTest.Name = "BtnTest"
        Me.BtnTest.Size = New System.Drawing.Size(85, 28)
        Me.BtnTest.TabIndex = 7
        Me.BtnTest.TabStop = False
        Me.BtnTest.Text = "Test"
        Me.BtnTest.UseVisualStyleBackColor = False
        '
        'LblStatus
        '
        Me.LblStatus.AutoSize = True
        Me.LayoutControl.SetColumnSpan(Me.LblStatus, 3)
        Me.LblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblStatus.ForeColor = System.Drawing.Color.Black
        Me.LblStatus.Location = New System.Drawing.Point(5, 628)
        Me.LblStatus.Margin = New System.Windows.Forms.Padding(5)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(360, 38)
        Me.LblStatus.TabIndex = 16
        Me.LblStatus.Text = "Initialising..."
        Me.LblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnShow
        '
        Me.BtnShow.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnShow.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnShow.Dock = System.Windows.Forms.DockStyle.Top
        Me.BtnShow.FlatAppearance.BorderSize = 0
        Me.BtnShow.FlatAppearance.MouseDownBackColor = System.Drawing.Color.GhostWhite
        Me.BtnShow.FlatAppearance.MouseOverBackColor = System.Drawing.Color.GhostWhite
        Me.BtnShow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnShow.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnShow.ForeColor = System.Drawing.Color.Black
        Me.BtnShow.Image = Global.MelteRio.My.Resources.Resources.password_hide_20
        Me.BtnShow.Location = New System.Drawing.Point(599, 58)
        Me.BtnShow.Margin = New System.Windows.Forms.Padding(10)
        Me.BtnShow.Name = "BtnShow"
        Me.BtnShow.Size = New System.Drawing.Size(85, 28)
        Me.BtnShow.TabIndex = 8
        Me.BtnShow.TabStop = False
        Me.BtnShow.Text = " "
        Me.BtnShow.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(5, 101)
        Me.Label7.Margin = New System.Windows.Forms.Padding(5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 38)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "CSV Folder"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtFolder
        '
        Me.TxtFolder.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LayoutControl.SetColumnSpan(Me.TxtFolder, 3)
        Me.TxtFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtFolder.ForeColor = System.Drawing.Color.Black
        Me.TxtFolder.Location = New System.Drawing.Point(107, 106)
        Me.TxtFolder.Margin = New System.Windows.Forms.Padding(10)
        Me.TxtFolder.Name = "TxtFolder"
        Me.TxtFolder.Size = New System.Drawing.Size(472, 22)
        Me.TxtFolder.TabIndex = 2
        '
        'BtnClose
        '
        Me.BtnClose.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnClose.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnClose.FlatAppearance.BorderSize = 0
        Me.BtnClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.GhostWhite
        Me.BtnClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.GhostWhite
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnClose.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClose.ForeColor = System.Drawing.Color.Black
        Me.BtnClose.Location = New System.Drawing.Point(604, 633)
        Me.BtnClose.Margin = New System.Windows.Forms.Padding(10)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.BtnClose.Size = New System.Drawing.Size(80, 28)
        Me.BtnClose.TabIndex = 12
        Me.BtnClose.TabStop = False
        Me.BtnClose.Text = "Hide"
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(5, 198)
        Me.Label5.Margin = New System.Windows.Forms.Padding(5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 39)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Label Size"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BoxSize
        '
        Me.BoxSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BoxSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BoxSize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BoxSize.ForeColor = System.Drawing.Color.Black
        Me.BoxSize.FormattingEnabled = True
        Me.BoxSize.Items.AddRange(New Object() {"8x4", "6x4", "4x4"})
        Me.BoxSize.Location = New System.Drawing.Point(107, 203)
        Me.BoxSize.Margin = New System.Windows.Forms.Padding(10)
        Me.BoxSize.Name = "BoxSize"
        Me.BoxSize.Size = New System.Drawing.Size(199, 29)
        Me.BoxSize.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(5, 53)
        Me.Label3.Margin = New System.Windows.Forms.Padding(5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 38)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "API Token"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtToken
        '
        Me.TxtToken.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LayoutControl.SetColumnSpan(Me.TxtToken, 3)
        Me.TxtToken.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtToken.ForeColor = System.Drawing.Color.Black
        Me.TxtToken.Location = New System.Drawing.Point(107, 58)
        Me.TxtToken.Margin = New System.Windows.Forms.Padding(10)
        Me.TxtToken.Name = "TxtToken"
        Me.TxtToken.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.TxtToken.Size = New System.Drawing.Size(472, 22)
        Me.TxtToken.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(5, 149)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 39)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Printer"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtUser
        '
        Me.TxtUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LayoutControl.SetColumnSpan(Me.TxtUser, 3)
        Me.TxtUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtUser.ForeColor = System.Drawing.Color.Black
        Me.TxtUser.Location = New System.Drawing.Point(107, 10)
        Me.TxtUser.Margin = New System.Windows.Forms.Padding(10)
        Me.TxtUser.Name = "TxtUser"
        Me.TxtUser.Size = New System.Drawing.Size(472, 22)
        Me.TxtUser.TabIndex = 0
        '
        'BoxPrinter
        '
        Me.LayoutControl.SetColumnSpan(Me.BoxPrinter, 3)
        Me.BoxPrinter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BoxPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BoxPrinter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BoxPrinter.ForeColor = System.Drawing.Color.Black
        Me.BoxPrinter.FormattingEnabled = True
        Me.BoxPrinter.Location = New System.Drawing.Point(107, 154)
        Me.BoxPrinter.Margin = New System.Windows.Forms.Padding(10)
        Me.BoxPrinter.Name = "BoxPrinter"
        Me.BoxPrinter.Size = New System.Drawing.Size(472, 29)
        Me.BoxPrinter.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(5, 5)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 38)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "API User"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnFolder
        '
        Me.BtnFolder.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnFolder.Dock = System.Windows.Forms.DockStyle.Top
        Me.BtnFolder.FlatAppearance.BorderSize = 0
        Me.BtnFolder.FlatAppearance.MouseDownBackColor = System.Drawing.Color.GhostWhite
        Me.BtnFolder.FlatAppearance.MouseOverBackColor = System.Drawing.Color.GhostWhite
        Me.BtnFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFolder.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFolder.ForeColor = System.Drawing.Color.Black
        Me.BtnFolder.Location = New System.Drawing.Point(599, 106)
        Me.BtnFolder.Margin = New System.Windows.Forms.Padding(10)
        Me.BtnFolder.Name = "BtnFolder"
        Me.BtnFolder.Size = New System.Drawing.Size(85, 28)
        Me.BtnFolder.TabIndex = 9
        Me.BtnFolder.TabStop = False
        Me.BtnFolder.Text = "Open"
        Me.BtnFolder.UseVisualStyleBackColor = False
        '
        'MainFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(704, 681)
        Me.Controls.Add(Me.LayoutControl)
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainFrm"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MelteRio (Beta)"
        Me.LayoutControl.ResumeLayout(False)
        Me.LayoutControl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents TmrCheck As System.Windows.Forms.Timer
    Friend WithEvents NotIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents LayoutControl As MelteRio.LayoutControl
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BoxSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtToken As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtUser As System.Windows.Forms.TextBox
    Friend WithEvents BoxPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnFolder As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtFolder As System.Windows.Forms.TextBox
    Friend WithEvents BtnShow As System.Windows.Forms.Button
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents BtnTest As System.Windows.Forms.Button
    Friend WithEvents BtnAccount As System.Windows.Forms.Button
    Friend WithEvents WebView As System.Windows.Forms.WebBrowser
    Friend WithEvents BoxView As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BtnDocs As System.Windows.Forms.Button
End Class
