<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NetDadiFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CmdRoll1d4 = New System.Windows.Forms.Button()
        Me.CmdRoll1d6 = New System.Windows.Forms.Button()
        Me.CmdRoll1d10 = New System.Windows.Forms.Button()
        Me.CmdRoll1d8 = New System.Windows.Forms.Button()
        Me.CmdRoll1d100 = New System.Windows.Forms.Button()
        Me.CmdRoll1d20 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtBigResult = New System.Windows.Forms.TextBox()
        Me.TxtLog = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtEspressione = New System.Windows.Forms.TextBox()
        Me.CmdConnettiRemoto = New System.Windows.Forms.Button()
        Me.TxtIpRemoto = New System.Windows.Forms.TextBox()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdRoll1d4
        '
        Me.CmdRoll1d4.Location = New System.Drawing.Point(38, 17)
        Me.CmdRoll1d4.Name = "CmdRoll1d4"
        Me.CmdRoll1d4.Size = New System.Drawing.Size(75, 23)
        Me.CmdRoll1d4.TabIndex = 1
        Me.CmdRoll1d4.Text = "Roll 1d4"
        Me.CmdRoll1d4.UseVisualStyleBackColor = True
        '
        'CmdRoll1d6
        '
        Me.CmdRoll1d6.Location = New System.Drawing.Point(38, 46)
        Me.CmdRoll1d6.Name = "CmdRoll1d6"
        Me.CmdRoll1d6.Size = New System.Drawing.Size(75, 23)
        Me.CmdRoll1d6.TabIndex = 2
        Me.CmdRoll1d6.Text = "Roll 1d6"
        Me.CmdRoll1d6.UseVisualStyleBackColor = True
        '
        'CmdRoll1d10
        '
        Me.CmdRoll1d10.Location = New System.Drawing.Point(146, 17)
        Me.CmdRoll1d10.Name = "CmdRoll1d10"
        Me.CmdRoll1d10.Size = New System.Drawing.Size(75, 23)
        Me.CmdRoll1d10.TabIndex = 4
        Me.CmdRoll1d10.Text = "Roll 1d10"
        Me.CmdRoll1d10.UseVisualStyleBackColor = True
        '
        'CmdRoll1d8
        '
        Me.CmdRoll1d8.Location = New System.Drawing.Point(38, 75)
        Me.CmdRoll1d8.Name = "CmdRoll1d8"
        Me.CmdRoll1d8.Size = New System.Drawing.Size(75, 23)
        Me.CmdRoll1d8.TabIndex = 3
        Me.CmdRoll1d8.Text = "Roll 1d8"
        Me.CmdRoll1d8.UseVisualStyleBackColor = True
        '
        'CmdRoll1d100
        '
        Me.CmdRoll1d100.Location = New System.Drawing.Point(146, 75)
        Me.CmdRoll1d100.Name = "CmdRoll1d100"
        Me.CmdRoll1d100.Size = New System.Drawing.Size(75, 23)
        Me.CmdRoll1d100.TabIndex = 6
        Me.CmdRoll1d100.Text = "Roll 1d100"
        Me.CmdRoll1d100.UseVisualStyleBackColor = True
        '
        'CmdRoll1d20
        '
        Me.CmdRoll1d20.Location = New System.Drawing.Point(146, 46)
        Me.CmdRoll1d20.Name = "CmdRoll1d20"
        Me.CmdRoll1d20.Size = New System.Drawing.Size(75, 23)
        Me.CmdRoll1d20.TabIndex = 5
        Me.CmdRoll1d20.Text = "Roll 1d20"
        Me.CmdRoll1d20.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.CmdRoll1d4)
        Me.GroupBox2.Controls.Add(Me.CmdRoll1d100)
        Me.GroupBox2.Controls.Add(Me.CmdRoll1d20)
        Me.GroupBox2.Controls.Add(Me.CmdRoll1d10)
        Me.GroupBox2.Controls.Add(Me.CmdRoll1d6)
        Me.GroupBox2.Controls.Add(Me.CmdRoll1d8)
        Me.GroupBox2.Location = New System.Drawing.Point(278, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(232, 109)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Lancio rapido"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(119, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(21, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "F6"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(119, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "F5"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(119, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "F4"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(11, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "F3"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(11, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "F2"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(11, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "F1"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtBigResult
        '
        Me.TxtBigResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtBigResult.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBigResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBigResult.Location = New System.Drawing.Point(12, 127)
        Me.TxtBigResult.Name = "TxtBigResult"
        Me.TxtBigResult.ReadOnly = True
        Me.TxtBigResult.Size = New System.Drawing.Size(498, 62)
        Me.TxtBigResult.TabIndex = 18
        Me.TxtBigResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtLog
        '
        Me.TxtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLog.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLog.Location = New System.Drawing.Point(12, 195)
        Me.TxtLog.Multiline = True
        Me.TxtLog.Name = "TxtLog"
        Me.TxtLog.ReadOnly = True
        Me.TxtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtLog.ShortcutsEnabled = False
        Me.TxtLog.Size = New System.Drawing.Size(498, 207)
        Me.TxtLog.TabIndex = 8
        Me.TxtLog.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Espressione:"
        '
        'TxtEspressione
        '
        Me.TxtEspressione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtEspressione.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtEspressione.Location = New System.Drawing.Point(12, 31)
        Me.TxtEspressione.Multiline = True
        Me.TxtEspressione.Name = "TxtEspressione"
        Me.TxtEspressione.Size = New System.Drawing.Size(260, 90)
        Me.TxtEspressione.TabIndex = 0
        '
        'CmdConnettiRemoto
        '
        Me.CmdConnettiRemoto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdConnettiRemoto.Location = New System.Drawing.Point(435, 408)
        Me.CmdConnettiRemoto.Name = "CmdConnettiRemoto"
        Me.CmdConnettiRemoto.Size = New System.Drawing.Size(75, 20)
        Me.CmdConnettiRemoto.TabIndex = 19
        Me.CmdConnettiRemoto.Text = "Connetti"
        Me.CmdConnettiRemoto.UseVisualStyleBackColor = True
        '
        'TxtIpRemoto
        '
        Me.TxtIpRemoto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtIpRemoto.Location = New System.Drawing.Point(12, 408)
        Me.TxtIpRemoto.Name = "TxtIpRemoto"
        Me.TxtIpRemoto.Size = New System.Drawing.Size(417, 20)
        Me.TxtIpRemoto.TabIndex = 20
        Me.TxtIpRemoto.Text = "127.0.0.1"
        '
        'NetDadiFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 440)
        Me.Controls.Add(Me.TxtIpRemoto)
        Me.Controls.Add(Me.CmdConnettiRemoto)
        Me.Controls.Add(Me.TxtEspressione)
        Me.Controls.Add(Me.TxtBigResult)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtLog)
        Me.Controls.Add(Me.GroupBox2)
        Me.KeyPreview = True
        Me.Name = "NetDadiFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "NetDadi"
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdRoll1d4 As System.Windows.Forms.Button
    Friend WithEvents CmdRoll1d6 As System.Windows.Forms.Button
    Friend WithEvents CmdRoll1d10 As System.Windows.Forms.Button
    Friend WithEvents CmdRoll1d8 As System.Windows.Forms.Button
    Friend WithEvents CmdRoll1d100 As System.Windows.Forms.Button
    Friend WithEvents CmdRoll1d20 As System.Windows.Forms.Button
    Private WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents TxtLog As System.Windows.Forms.TextBox
    Friend WithEvents TxtBigResult As System.Windows.Forms.TextBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtEspressione As System.Windows.Forms.TextBox
    Friend WithEvents CmdConnettiRemoto As System.Windows.Forms.Button
    Friend WithEvents TxtIpRemoto As System.Windows.Forms.TextBox
End Class
