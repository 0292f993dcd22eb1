<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ViewFrm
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
        Me.LayoutControl1 = New MelteRio.LayoutControl()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.WebView = New System.Windows.Forms.WebBrowser()
        Me.BtnCopy = New System.Windows.Forms.Button()
        Me.LayoutControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.ColumnCount = 2
        Me.LayoutControl1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutControl1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.LayoutControl1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutControl1.Controls.Add(Me.BtnCopy, 0, 1)
        Me.LayoutControl1.Controls.Add(Me.BtnClose, 1, 1)
        Me.LayoutControl1.Controls.Add(Me.WebView, 0, 0)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.RowCount = 2
        Me.LayoutControl1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutControl1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutControl1.Size = New System.Drawing.Size(704, 601)
        Me.LayoutControl1.TabIndex = 0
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
        Me.BtnClose.Location = New System.Drawing.Point(614, 563)
        Me.BtnClose.Margin = New System.Windows.Forms.Padding(10)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.BtnClose.Size = New System.Drawing.Size(80, 28)
        Me.BtnClose.TabIndex = 1
        Me.BtnClose.TabStop = False
        Me.BtnClose.Text = "Close"
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'WebView
        '
        Me.WebView.AllowNavigation = False
        Me.WebView.AllowWebBrowserDrop = False
        Me.LayoutControl1.SetColumnSpan(Me.WebView, 2)
        Me.WebView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebView.IsWebBrowserContextMenuEnabled = False
        Me.WebView.Location = New System.Drawing.Point(10, 10)
        Me.WebView.Margin = New System.Windows.Forms.Padding(10)
        Me.WebView.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebView.Name = "WebView"
        Me.WebView.ScriptErrorsSuppressed = True
        Me.WebView.Size = New System.Drawing.Size(684, 533)
        Me.WebView.TabIndex = 0
        Me.WebView.WebBrowserShortcutsEnabled = False
        '
        'BtnCopy
        '
        Me.BtnCopy.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnCopy.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnCopy.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnCopy.FlatAppearance.BorderSize = 0
        Me.BtnCopy.FlatAppearance.MouseDownBackColor = System.Drawing.Color.GhostWhite
        Me.BtnCopy.FlatAppearance.MouseOverBackColor = System.Drawing.Color.GhostWhite
        Me.BtnCopy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCopy.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCopy.ForeColor = System.Drawing.Color.Black
        Me.BtnCopy.Location = New System.Drawing.Point(514, 563)
        Me.BtnCopy.Margin = New System.Windows.Forms.Padding(10)
        Me.BtnCopy.Name = "BtnCopy"
        Me.BtnCopy.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.BtnCopy.Size = New System.Drawing.Size(80, 28)
        Me.BtnCopy.TabIndex = 2
        Me.BtnCopy.TabStop = False
        Me.BtnCopy.Text = "Copy"
        Me.BtnCopy.UseVisualStyleBackColor = False
        '
        'ViewFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(704, 601)
        Me.Controls.Add(Me.LayoutControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ViewFrm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Request record"
        Me.LayoutControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

End Sub

    Friend WithEvents LayoutControl1 As LayoutControl
    Friend WithEvents WebView As WebBrowser
    Friend WithEvents BtnClose As Button
    Friend WithEvents BtnCopy As Button
End Class
