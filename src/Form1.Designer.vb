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
        Me.CLNTgroupBox = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.CLNTsendTextBox = New System.Windows.Forms.TextBox()
        Me.CLNTsendBtn = New System.Windows.Forms.Button()
        Me.CLNTconnectBtn = New System.Windows.Forms.Button()
        Me.CLNTportUpDown = New System.Windows.Forms.NumericUpDown()
        Me.CLNTportNrLbl = New System.Windows.Forms.Label()
        Me.SRVgroupBox = New System.Windows.Forms.GroupBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.SRVconnectBtn = New System.Windows.Forms.Button()
        Me.SRVportUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SRVportNrLbl = New System.Windows.Forms.Label()
        Me.SRVsendBTN = New System.Windows.Forms.Button()
        Me.SRVsendTextBox = New System.Windows.Forms.TextBox()
        Me.CLNTgroupBox.SuspendLayout()
        CType(Me.CLNTportUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SRVgroupBox.SuspendLayout()
        CType(Me.SRVportUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CLNTgroupBox
        '
        Me.CLNTgroupBox.Controls.Add(Me.ListBox1)
        Me.CLNTgroupBox.Controls.Add(Me.CLNTsendTextBox)
        Me.CLNTgroupBox.Controls.Add(Me.CLNTsendBtn)
        Me.CLNTgroupBox.Controls.Add(Me.CLNTconnectBtn)
        Me.CLNTgroupBox.Controls.Add(Me.CLNTportUpDown)
        Me.CLNTgroupBox.Controls.Add(Me.CLNTportNrLbl)
        Me.CLNTgroupBox.Location = New System.Drawing.Point(12, 12)
        Me.CLNTgroupBox.Name = "CLNTgroupBox"
        Me.CLNTgroupBox.Size = New System.Drawing.Size(474, 673)
        Me.CLNTgroupBox.TabIndex = 0
        Me.CLNTgroupBox.TabStop = False
        Me.CLNTgroupBox.Text = "Client"
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 25
        Me.ListBox1.Location = New System.Drawing.Point(7, 121)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(451, 529)
        Me.ListBox1.TabIndex = 4
        '
        'CLNTsendTextBox
        '
        Me.CLNTsendTextBox.Enabled = False
        Me.CLNTsendTextBox.Location = New System.Drawing.Point(6, 71)
        Me.CLNTsendTextBox.Name = "CLNTsendTextBox"
        Me.CLNTsendTextBox.Size = New System.Drawing.Size(272, 31)
        Me.CLNTsendTextBox.TabIndex = 3
        '
        'CLNTsendBtn
        '
        Me.CLNTsendBtn.Enabled = False
        Me.CLNTsendBtn.Location = New System.Drawing.Point(293, 67)
        Me.CLNTsendBtn.Name = "CLNTsendBtn"
        Me.CLNTsendBtn.Size = New System.Drawing.Size(166, 39)
        Me.CLNTsendBtn.TabIndex = 2
        Me.CLNTsendBtn.Text = "Send"
        Me.CLNTsendBtn.UseVisualStyleBackColor = True
        '
        'CLNTconnectBtn
        '
        Me.CLNTconnectBtn.Location = New System.Drawing.Point(293, 22)
        Me.CLNTconnectBtn.Name = "CLNTconnectBtn"
        Me.CLNTconnectBtn.Size = New System.Drawing.Size(166, 39)
        Me.CLNTconnectBtn.TabIndex = 2
        Me.CLNTconnectBtn.Text = "Connect"
        Me.CLNTconnectBtn.UseVisualStyleBackColor = True
        '
        'CLNTportUpDown
        '
        Me.CLNTportUpDown.Location = New System.Drawing.Point(158, 25)
        Me.CLNTportUpDown.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.CLNTportUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CLNTportUpDown.Name = "CLNTportUpDown"
        Me.CLNTportUpDown.Size = New System.Drawing.Size(120, 31)
        Me.CLNTportUpDown.TabIndex = 1
        Me.CLNTportUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CLNTportUpDown.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'CLNTportNrLbl
        '
        Me.CLNTportNrLbl.AutoSize = True
        Me.CLNTportNrLbl.Location = New System.Drawing.Point(6, 27)
        Me.CLNTportNrLbl.Name = "CLNTportNrLbl"
        Me.CLNTportNrLbl.Size = New System.Drawing.Size(123, 25)
        Me.CLNTportNrLbl.TabIndex = 0
        Me.CLNTportNrLbl.Text = "Portnumber"
        '
        'SRVgroupBox
        '
        Me.SRVgroupBox.Controls.Add(Me.ListBox2)
        Me.SRVgroupBox.Controls.Add(Me.SRVsendTextBox)
        Me.SRVgroupBox.Controls.Add(Me.SRVconnectBtn)
        Me.SRVgroupBox.Controls.Add(Me.SRVsendBTN)
        Me.SRVgroupBox.Controls.Add(Me.SRVportUpDown)
        Me.SRVgroupBox.Controls.Add(Me.SRVportNrLbl)
        Me.SRVgroupBox.Location = New System.Drawing.Point(512, 12)
        Me.SRVgroupBox.Name = "SRVgroupBox"
        Me.SRVgroupBox.Size = New System.Drawing.Size(474, 673)
        Me.SRVgroupBox.TabIndex = 0
        Me.SRVgroupBox.TabStop = False
        Me.SRVgroupBox.Text = "Server"
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 25
        Me.ListBox2.Location = New System.Drawing.Point(17, 121)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(451, 529)
        Me.ListBox2.TabIndex = 5
        '
        'SRVconnectBtn
        '
        Me.SRVconnectBtn.Location = New System.Drawing.Point(302, 21)
        Me.SRVconnectBtn.Name = "SRVconnectBtn"
        Me.SRVconnectBtn.Size = New System.Drawing.Size(166, 39)
        Me.SRVconnectBtn.TabIndex = 2
        Me.SRVconnectBtn.Text = "Start"
        Me.SRVconnectBtn.UseVisualStyleBackColor = True
        '
        'SRVportUpDown
        '
        Me.SRVportUpDown.Location = New System.Drawing.Point(162, 25)
        Me.SRVportUpDown.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.SRVportUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SRVportUpDown.Name = "SRVportUpDown"
        Me.SRVportUpDown.Size = New System.Drawing.Size(120, 31)
        Me.SRVportUpDown.TabIndex = 1
        Me.SRVportUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SRVportUpDown.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'SRVportNrLbl
        '
        Me.SRVportNrLbl.AutoSize = True
        Me.SRVportNrLbl.Location = New System.Drawing.Point(17, 27)
        Me.SRVportNrLbl.Name = "SRVportNrLbl"
        Me.SRVportNrLbl.Size = New System.Drawing.Size(123, 25)
        Me.SRVportNrLbl.TabIndex = 0
        Me.SRVportNrLbl.Text = "Portnumber"
        '
        'SRVsendBTN
        '
        Me.SRVsendBTN.Enabled = False
        Me.SRVsendBTN.Location = New System.Drawing.Point(302, 67)
        Me.SRVsendBTN.Name = "SRVsendBTN"
        Me.SRVsendBTN.Size = New System.Drawing.Size(166, 39)
        Me.SRVsendBTN.TabIndex = 2
        Me.SRVsendBTN.Text = "Send"
        Me.SRVsendBTN.UseVisualStyleBackColor = True
        '
        'SRVsendTextBox
        '
        Me.SRVsendTextBox.Enabled = False
        Me.SRVsendTextBox.Location = New System.Drawing.Point(15, 71)
        Me.SRVsendTextBox.Name = "SRVsendTextBox"
        Me.SRVsendTextBox.Size = New System.Drawing.Size(272, 31)
        Me.SRVsendTextBox.TabIndex = 3
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(998, 697)
        Me.Controls.Add(Me.SRVgroupBox)
        Me.Controls.Add(Me.CLNTgroupBox)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "Form1"
        Me.Text = "Communication TCP client server example"
        Me.CLNTgroupBox.ResumeLayout(False)
        Me.CLNTgroupBox.PerformLayout()
        CType(Me.CLNTportUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SRVgroupBox.ResumeLayout(False)
        Me.SRVgroupBox.PerformLayout()
        CType(Me.SRVportUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CLNTgroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents CLNTconnectBtn As System.Windows.Forms.Button
    Friend WithEvents CLNTportUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents CLNTportNrLbl As System.Windows.Forms.Label
    Friend WithEvents SRVgroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SRVconnectBtn As System.Windows.Forms.Button
    Friend WithEvents SRVportUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents SRVportNrLbl As System.Windows.Forms.Label
    Friend WithEvents CLNTsendTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CLNTsendBtn As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents SRVsendTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SRVsendBTN As System.Windows.Forms.Button

End Class
