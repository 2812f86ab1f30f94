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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ReversingTB = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LapNUD = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LeadNUD = New System.Windows.Forms.NumericUpDown()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.AnimateCB = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CoupleCB = New System.Windows.Forms.CheckBox()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.StephensonRB = New System.Windows.Forms.RadioButton()
        Me.WalschaertsRB = New System.Windows.Forms.RadioButton()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReversingTB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LapNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeadNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(12, 182)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(480, 480)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'ReversingTB
        '
        Me.ReversingTB.LargeChange = 10
        Me.ReversingTB.Location = New System.Drawing.Point(510, 194)
        Me.ReversingTB.Maximum = 100
        Me.ReversingTB.Minimum = -100
        Me.ReversingTB.Name = "ReversingTB"
        Me.ReversingTB.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ReversingTB.Size = New System.Drawing.Size(45, 322)
        Me.ReversingTB.SmallChange = 10
        Me.ReversingTB.TabIndex = 1
        Me.ReversingTB.TickFrequency = 10
        Me.ReversingTB.Value = 50
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(561, 203)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Forward"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(561, 347)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Neutral"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(561, 490)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Reverse"
        '
        'LapNUD
        '
        Me.LapNUD.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.LapNUD.Location = New System.Drawing.Point(597, 529)
        Me.LapNUD.Name = "LapNUD"
        Me.LapNUD.Size = New System.Drawing.Size(45, 20)
        Me.LapNUD.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(510, 531)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Lap (%)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(510, 557)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Lead (°)"
        '
        'LeadNUD
        '
        Me.LeadNUD.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.LeadNUD.Location = New System.Drawing.Point(597, 555)
        Me.LeadNUD.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.LeadNUD.Name = "LeadNUD"
        Me.LeadNUD.Size = New System.Drawing.Size(45, 20)
        Me.LeadNUD.TabIndex = 7
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Location = New System.Drawing.Point(13, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(480, 160)
        Me.PictureBox2.TabIndex = 10
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox3.Location = New System.Drawing.Point(499, 16)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(160, 160)
        Me.PictureBox3.TabIndex = 11
        Me.PictureBox3.TabStop = False
        '
        'AnimateCB
        '
        Me.AnimateCB.AutoSize = True
        Me.AnimateCB.Location = New System.Drawing.Point(510, 627)
        Me.AnimateCB.Name = "AnimateCB"
        Me.AnimateCB.Size = New System.Drawing.Size(64, 17)
        Me.AnimateCB.TabIndex = 12
        Me.AnimateCB.Text = "Animate"
        Me.AnimateCB.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(594, 623)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(48, 23)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "Step"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CoupleCB
        '
        Me.CoupleCB.AutoSize = True
        Me.CoupleCB.Location = New System.Drawing.Point(513, 584)
        Me.CoupleCB.Name = "CoupleCB"
        Me.CoupleCB.Size = New System.Drawing.Size(129, 17)
        Me.CoupleCB.TabIndex = 14
        Me.CoupleCB.Text = "Couple Lead with Lap"
        Me.CoupleCB.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(666, 46)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(373, 615)
        Me.RichTextBox1.TabIndex = 15
        Me.RichTextBox1.Text = ""
        '
        'StephensonRB
        '
        Me.StephensonRB.AutoSize = True
        Me.StephensonRB.Checked = True
        Me.StephensonRB.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StephensonRB.Location = New System.Drawing.Point(709, 16)
        Me.StephensonRB.Name = "StephensonRB"
        Me.StephensonRB.Size = New System.Drawing.Size(124, 24)
        Me.StephensonRB.TabIndex = 16
        Me.StephensonRB.TabStop = True
        Me.StephensonRB.Text = "Stephenson"
        Me.StephensonRB.UseVisualStyleBackColor = True
        '
        'WalschaertsRB
        '
        Me.WalschaertsRB.AutoSize = True
        Me.WalschaertsRB.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WalschaertsRB.Location = New System.Drawing.Point(853, 16)
        Me.WalschaertsRB.Name = "WalschaertsRB"
        Me.WalschaertsRB.Size = New System.Drawing.Size(126, 24)
        Me.WalschaertsRB.TabIndex = 17
        Me.WalschaertsRB.Text = "Walschaerts"
        Me.WalschaertsRB.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1051, 673)
        Me.Controls.Add(Me.WalschaertsRB)
        Me.Controls.Add(Me.StephensonRB)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.CoupleCB)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.AnimateCB)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LeadNUD)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LapNUD)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ReversingTB)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Stephenson Valve Gear"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReversingTB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LapNUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeadNUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ReversingTB As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LapNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LeadNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents AnimateCB As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CoupleCB As System.Windows.Forms.CheckBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents StephensonRB As System.Windows.Forms.RadioButton
    Friend WithEvents WalschaertsRB As System.Windows.Forms.RadioButton

End Class
