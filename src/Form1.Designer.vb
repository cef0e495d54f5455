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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.buttonScan = New System.Windows.Forms.Button()
        Me.progressBarScan = New System.Windows.Forms.ProgressBar()
        Me.panelBarBG = New System.Windows.Forms.Panel()
        Me.textBoxResults = New System.Windows.Forms.RichTextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelBarBG.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.SecurityScanner.My.Resources.Resources.bunny
        Me.PictureBox1.Location = New System.Drawing.Point(0, 41)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(76, 68)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'buttonScan
        '
        Me.buttonScan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonScan.ForeColor = System.Drawing.Color.Red
        Me.buttonScan.Location = New System.Drawing.Point(434, 51)
        Me.buttonScan.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.buttonScan.Name = "buttonScan"
        Me.buttonScan.Size = New System.Drawing.Size(91, 68)
        Me.buttonScan.TabIndex = 1
        Me.buttonScan.Text = "Start Scan"
        Me.buttonScan.UseVisualStyleBackColor = True
        '
        'progressBarScan
        '
        Me.progressBarScan.BackColor = System.Drawing.Color.Black
        Me.progressBarScan.ForeColor = System.Drawing.Color.DarkGreen
        Me.progressBarScan.Location = New System.Drawing.Point(3, 0)
        Me.progressBarScan.Name = "progressBarScan"
        Me.progressBarScan.Size = New System.Drawing.Size(933, 23)
        Me.progressBarScan.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.progressBarScan.TabIndex = 3
        '
        'panelBarBG
        '
        Me.panelBarBG.Controls.Add(Me.progressBarScan)
        Me.panelBarBG.Location = New System.Drawing.Point(0, 1)
        Me.panelBarBG.Name = "panelBarBG"
        Me.panelBarBG.Size = New System.Drawing.Size(933, 23)
        Me.panelBarBG.TabIndex = 4
        '
        'textBoxResults
        '
        Me.textBoxResults.BackColor = System.Drawing.Color.Black
        Me.textBoxResults.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textBoxResults.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBoxResults.ForeColor = System.Drawing.Color.White
        Me.textBoxResults.Location = New System.Drawing.Point(0, 153)
        Me.textBoxResults.Name = "textBoxResults"
        Me.textBoxResults.ReadOnly = True
        Me.textBoxResults.Size = New System.Drawing.Size(933, 298)
        Me.textBoxResults.TabIndex = 5
        Me.textBoxResults.Text = ""
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.MenuText
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.ForeColor = System.Drawing.Color.Red
        Me.TextBox1.Location = New System.Drawing.Point(0, 132)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(232, 15)
        Me.TextBox1.TabIndex = 6
        Me.TextBox1.Text = "Made by @Taltalia"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(933, 450)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.textBoxResults)
        Me.Controls.Add(Me.buttonScan)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.panelBarBG)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Red
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Opacity = 0.75R
        Me.Text = "SecurityScanner - @Taltalia"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelBarBG.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents buttonScan As Button
    Friend WithEvents progressBarScan As ProgressBar
    Friend WithEvents panelBarBG As Panel
    Friend WithEvents textBoxResults As RichTextBox
    Friend WithEvents TextBox1 As TextBox
End Class
