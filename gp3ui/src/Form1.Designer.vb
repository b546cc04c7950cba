<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.led7 = New awcled.awcled
        Me.led6 = New awcled.awcled
        Me.led5 = New awcled.awcled
        Me.led4 = New awcled.awcled
        Me.led3 = New awcled.awcled
        Me.led2 = New awcled.awcled
        Me.led1 = New awcled.awcled
        Me.LED0 = New awcled.awcled
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetPortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisconnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ControlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Font = New System.Drawing.Font("Digital Readout Upright", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(144, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "T:##0.0"
        Me.Label1.Text = "0.0000"
        Me.Label1.Visible = False
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.ForeColor = System.Drawing.Color.Lime
        Me.Button1.Location = New System.Drawing.Point(150, 78)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Tag = "in1"
        Me.Button1.Text = "Push Me"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Black
        Me.Label2.Font = New System.Drawing.Font("Digital Readout Upright", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(144, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 32)
        Me.Label2.TabIndex = 2
        Me.Label2.Tag = "dig"
        Me.Label2.Text = "0"
        Me.Label2.Visible = False
        '
        'led7
        '
        Me.led7.BackColor = System.Drawing.Color.Black
        Me.led7.Checked = False
        Me.led7.Color = awcled.LEDColor.Red
        Me.led7.Location = New System.Drawing.Point(19, 171)
        Me.led7.Margin = New System.Windows.Forms.Padding(0)
        Me.led7.MaximumSize = New System.Drawing.Size(15, 15)
        Me.led7.MinimumSize = New System.Drawing.Size(15, 15)
        Me.led7.Name = "led7"
        Me.led7.Size = New System.Drawing.Size(15, 15)
        Me.led7.TabIndex = 5
        Me.led7.Tag = "dig:7"
        '
        'led6
        '
        Me.led6.BackColor = System.Drawing.Color.Black
        Me.led6.Checked = False
        Me.led6.Color = awcled.LEDColor.Red
        Me.led6.Location = New System.Drawing.Point(52, 171)
        Me.led6.Margin = New System.Windows.Forms.Padding(0)
        Me.led6.MaximumSize = New System.Drawing.Size(15, 15)
        Me.led6.MinimumSize = New System.Drawing.Size(15, 15)
        Me.led6.Name = "led6"
        Me.led6.Size = New System.Drawing.Size(15, 15)
        Me.led6.TabIndex = 6
        Me.led6.Tag = "dig:6"
        '
        'led5
        '
        Me.led5.BackColor = System.Drawing.Color.Black
        Me.led5.Checked = False
        Me.led5.Color = awcled.LEDColor.Red
        Me.led5.Location = New System.Drawing.Point(85, 171)
        Me.led5.Margin = New System.Windows.Forms.Padding(0)
        Me.led5.MaximumSize = New System.Drawing.Size(15, 15)
        Me.led5.MinimumSize = New System.Drawing.Size(15, 15)
        Me.led5.Name = "led5"
        Me.led5.Size = New System.Drawing.Size(15, 15)
        Me.led5.TabIndex = 7
        Me.led5.Tag = "dig:5"
        '
        'led4
        '
        Me.led4.BackColor = System.Drawing.Color.Black
        Me.led4.Checked = False
        Me.led4.Color = awcled.LEDColor.Red
        Me.led4.Location = New System.Drawing.Point(118, 171)
        Me.led4.Margin = New System.Windows.Forms.Padding(0)
        Me.led4.MaximumSize = New System.Drawing.Size(15, 15)
        Me.led4.MinimumSize = New System.Drawing.Size(15, 15)
        Me.led4.Name = "led4"
        Me.led4.Size = New System.Drawing.Size(15, 15)
        Me.led4.TabIndex = 8
        Me.led4.Tag = "dig:4"
        '
        'led3
        '
        Me.led3.BackColor = System.Drawing.Color.Black
        Me.led3.Checked = False
        Me.led3.Color = awcled.LEDColor.Red
        Me.led3.Location = New System.Drawing.Point(151, 171)
        Me.led3.Margin = New System.Windows.Forms.Padding(0)
        Me.led3.MaximumSize = New System.Drawing.Size(15, 15)
        Me.led3.MinimumSize = New System.Drawing.Size(15, 15)
        Me.led3.Name = "led3"
        Me.led3.Size = New System.Drawing.Size(15, 15)
        Me.led3.TabIndex = 9
        Me.led3.Tag = "dig:3"
        '
        'led2
        '
        Me.led2.BackColor = System.Drawing.Color.Black
        Me.led2.Checked = False
        Me.led2.Color = awcled.LEDColor.Red
        Me.led2.Location = New System.Drawing.Point(184, 171)
        Me.led2.Margin = New System.Windows.Forms.Padding(0)
        Me.led2.MaximumSize = New System.Drawing.Size(15, 15)
        Me.led2.MinimumSize = New System.Drawing.Size(15, 15)
        Me.led2.Name = "led2"
        Me.led2.Size = New System.Drawing.Size(15, 15)
        Me.led2.TabIndex = 10
        Me.led2.Tag = "dig:2"
        '
        'led1
        '
        Me.led1.BackColor = System.Drawing.Color.Black
        Me.led1.Checked = False
        Me.led1.Color = awcled.LEDColor.Red
        Me.led1.Location = New System.Drawing.Point(217, 171)
        Me.led1.Margin = New System.Windows.Forms.Padding(0)
        Me.led1.MaximumSize = New System.Drawing.Size(15, 15)
        Me.led1.MinimumSize = New System.Drawing.Size(15, 15)
        Me.led1.Name = "led1"
        Me.led1.Size = New System.Drawing.Size(15, 15)
        Me.led1.TabIndex = 11
        Me.led1.Tag = "dig:1"
        '
        'LED0
        '
        Me.LED0.BackColor = System.Drawing.Color.Black
        Me.LED0.Checked = False
        Me.LED0.Color = awcled.LEDColor.Red
        Me.LED0.Location = New System.Drawing.Point(250, 171)
        Me.LED0.Margin = New System.Windows.Forms.Padding(0)
        Me.LED0.MaximumSize = New System.Drawing.Size(15, 15)
        Me.LED0.MinimumSize = New System.Drawing.Size(15, 15)
        Me.LED0.Name = "LED0"
        Me.LED0.Size = New System.Drawing.Size(15, 15)
        Me.LED0.TabIndex = 12
        Me.LED0.Tag = "dig:0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Black
        Me.Label3.Font = New System.Drawing.Font("Digital Readout Upright", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(69, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 21)
        Me.Label3.TabIndex = 13
        Me.Label3.Tag = ""
        Me.Label3.Text = "Temp"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.Font = New System.Drawing.Font("Digital Readout Upright", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(35, 139)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 21)
        Me.Label4.TabIndex = 14
        Me.Label4.Tag = ""
        Me.Label4.Text = "Digitals"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(12, 196)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(392, 204)
        Me.Label5.TabIndex = 15
        Me.Label5.Tag = ""
        Me.Label5.Text = resources.GetString("Label5.Text")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ControlToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(435, 24)
        Me.MenuStrip1.TabIndex = 16
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetPortToolStripMenuItem, Me.ConnectToolStripMenuItem, Me.DisconnectToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'SetPortToolStripMenuItem
        '
        Me.SetPortToolStripMenuItem.Name = "SetPortToolStripMenuItem"
        Me.SetPortToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.SetPortToolStripMenuItem.Text = "&Set Port"
        '
        'ConnectToolStripMenuItem
        '
        Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
        Me.ConnectToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.ConnectToolStripMenuItem.Text = "&Connect"
        '
        'DisconnectToolStripMenuItem
        '
        Me.DisconnectToolStripMenuItem.Name = "DisconnectToolStripMenuItem"
        Me.DisconnectToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.DisconnectToolStripMenuItem.Text = "&Disconnect"
        '
        'ControlToolStripMenuItem
        '
        Me.ControlToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartToolStripMenuItem, Me.StopToolStripMenuItem, Me.HideToolStripMenuItem, Me.ShowToolStripMenuItem})
        Me.ControlToolStripMenuItem.Name = "ControlToolStripMenuItem"
        Me.ControlToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.ControlToolStripMenuItem.Text = "&Control"
        '
        'StartToolStripMenuItem
        '
        Me.StartToolStripMenuItem.Name = "StartToolStripMenuItem"
        Me.StartToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.StartToolStripMenuItem.Text = "&Start"
        '
        'StopToolStripMenuItem
        '
        Me.StopToolStripMenuItem.Name = "StopToolStripMenuItem"
        Me.StopToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.StopToolStripMenuItem.Text = "S&top"
        '
        'HideToolStripMenuItem
        '
        Me.HideToolStripMenuItem.Name = "HideToolStripMenuItem"
        Me.HideToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.HideToolStripMenuItem.Text = "&Hide"
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ShowToolStripMenuItem.Text = "Sho&w"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(435, 415)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LED0)
        Me.Controls.Add(Me.led1)
        Me.Controls.Add(Me.led2)
        Me.Controls.Add(Me.led3)
        Me.Controls.Add(Me.led4)
        Me.Controls.Add(Me.led5)
        Me.Controls.Add(Me.led6)
        Me.Controls.Add(Me.led7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "GP3UI Demo"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents led7 As awcled.awcled
    Friend WithEvents led6 As awcled.awcled
    Friend WithEvents led5 As awcled.awcled
    Friend WithEvents led4 As awcled.awcled
    Friend WithEvents led3 As awcled.awcled
    Friend WithEvents led2 As awcled.awcled
    Friend WithEvents led1 As awcled.awcled
    Friend WithEvents LED0 As awcled.awcled
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetPortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisconnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
