<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MessageFrm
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
        Me.LblText = New System.Windows.Forms.Label()
        Me.BtnYes = New System.Windows.Forms.Button()
        Me.BtnNo = New System.Windows.Forms.Button()
        Me.LayoutControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.ColumnCount = 2
        Me.LayoutControl1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LayoutControl1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.LayoutControl1.Controls.Add(Me.LblText, 0, 0)
        Me.LayoutControl1.Controls.Add(Me.BtnYes, 0, 1)
        Me.LayoutControl1.Controls.Add(Me.BtnNo, 1, 1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.RowCount = 2
        Me.LayoutControl1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LayoutControl1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.LayoutControl1.Size = New System.Drawing.Size(404, 161)
        Me.LayoutControl1.TabIndex = 0
        '
        'LblText
        '
        Me.LayoutControl1.SetColumnSpan(Me.LblText, 2)
        Me.LblText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblText.ForeColor = System.Drawing.Color.Black
        Me.LblText.Location = New System.Drawing.Point(10, 10)
        Me.LblText.Margin = New System.Windows.Forms.Padding(10)
        Me.LblText.Name = "LblText"
        Me.LblText.Size = New System.Drawing.Size(384, 93)
        Me.LblText.TabIndex = 0
        Me.LblText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnYes
        '
        Me.BtnYes.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.BtnYes.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnYes.FlatAppearance.BorderSize = 0
        Me.BtnYes.FlatAppearance.MouseDownBackColor = System.Drawing.Color.GhostWhite
        Me.BtnYes.FlatAppearance.MouseOverBackColor = System.Drawing.Color.GhostWhite
        Me.BtnYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnYes.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnYes.ForeColor = System.Drawing.Color.Black
        Me.BtnYes.Location = New System.Drawing.Point(214, 123)
        Me.BtnYes.Margin = New System.Windows.Forms.Padding(10)
        Me.BtnYes.Name = "BtnYes"
        Me.BtnYes.Size = New System.Drawing.Size(80, 28)
        Me.BtnYes.TabIndex = 1
        Me.BtnYes.Text = "Yes"
        Me.BtnYes.UseVisualStyleBackColor = False
        '
        'BtnNo
        '
        Me.BtnNo.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.BtnNo.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnNo.FlatAppearance.BorderSize = 0
        Me.BtnNo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.GhostWhite
        Me.BtnNo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.GhostWhite
        Me.BtnNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnNo.ForeColor = System.Drawing.Color.Black
        Me.BtnNo.Location = New System.Drawing.Point(314, 123)
        Me.BtnNo.Margin = New System.Windows.Forms.Padding(10)
        Me.BtnNo.Name = "BtnNo"
        Me.BtnNo.Size = New System.Drawing.Size(80, 28)
        Me.BtnNo.TabIndex = 2
        Me.BtnNo.Text = "No"
        Me.BtnNo.UseVisualStyleBackColor = False
        '
        'MessageFrm
        '
        Me.AcceptButton = Me.BtnYes
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.BtnNo
        Me.ClientSize = New System.Drawing.Size(404, 161)
        Me.Controls.Add(Me.LayoutControl1)
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "MessageFrm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MelteRio"
        Me.TopMost = True
        Me.LayoutControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As LayoutControl
    Friend WithEvents LblText As Label
    Friend WithEvents BtnYes As Button
    Friend WithEvents BtnNo As Button
End Class
