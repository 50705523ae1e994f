Namespace RenumberBalloons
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
        Me.brnRenumber = New System.Windows.Forms.Button()
        Me.btnAlign = New System.Windows.Forms.Button()
        Me.chkEvenlySpace = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.rdoVertical = New System.Windows.Forms.RadioButton()
        Me.rdoHorizontal = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdoCounterClockwise = New System.Windows.Forms.RadioButton()
        Me.rdoClockwise = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnCenter = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'brnRenumber
        '
        Me.brnRenumber.Location = New System.Drawing.Point(6, 32)
        Me.brnRenumber.Name = "brnRenumber"
        Me.brnRenumber.Size = New System.Drawing.Size(75, 23)
        Me.brnRenumber.TabIndex = 0
        Me.brnRenumber.Text = "Renumber"
        Me.brnRenumber.UseVisualStyleBackColor = True
        '
        'btnAlign
        '
        Me.btnAlign.Location = New System.Drawing.Point(6, 34)
        Me.btnAlign.Name = "btnAlign"
        Me.btnAlign.Size = New System.Drawing.Size(75, 23)
        Me.btnAlign.TabIndex = 1
        Me.btnAlign.Text = "Align"
        Me.btnAlign.UseVisualStyleBackColor = True
        '
        'chkEvenlySpace
        '
        Me.chkEvenlySpace.AutoSize = True
        Me.chkEvenlySpace.Location = New System.Drawing.Point(105, 62)
        Me.chkEvenlySpace.Name = "chkEvenlySpace"
        Me.chkEvenlySpace.Size = New System.Drawing.Size(98, 17)
        Me.chkEvenlySpace.TabIndex = 3
        Me.chkEvenlySpace.Text = "Evenly Spaced"
        Me.chkEvenlySpace.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(155, 260)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'rdoVertical
        '
        Me.rdoVertical.AutoSize = True
        Me.rdoVertical.Checked = True
        Me.rdoVertical.Location = New System.Drawing.Point(105, 16)
        Me.rdoVertical.Name = "rdoVertical"
        Me.rdoVertical.Size = New System.Drawing.Size(60, 17)
        Me.rdoVertical.TabIndex = 5
        Me.rdoVertical.TabStop = True
        Me.rdoVertical.Text = "Vertical"
        Me.rdoVertical.UseVisualStyleBackColor = True
        '
        'rdoHorizontal
        '
        Me.rdoHorizontal.AutoSize = True
        Me.rdoHorizontal.Location = New System.Drawing.Point(105, 37)
        Me.rdoHorizontal.Name = "rdoHorizontal"
        Me.rdoHorizontal.Size = New System.Drawing.Size(72, 17)
        Me.rdoHorizontal.TabIndex = 6
        Me.rdoHorizontal.Text = "Horizontal"
        Me.rdoHorizontal.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnAlign)
        Me.GroupBox1.Controls.Add(Me.rdoHorizontal)
        Me.GroupBox1.Controls.Add(Me.chkEvenlySpace)
        Me.GroupBox1.Controls.Add(Me.rdoVertical)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 102)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(218, 90)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Align"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdoCounterClockwise)
        Me.GroupBox2.Controls.Add(Me.rdoClockwise)
        Me.GroupBox2.Controls.Add(Me.brnRenumber)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(218, 84)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Renumber"
        '
        'rdoCounterClockwise
        '
        Me.rdoCounterClockwise.AutoSize = True
        Me.rdoCounterClockwise.Location = New System.Drawing.Point(98, 46)
        Me.rdoCounterClockwise.Name = "rdoCounterClockwise"
        Me.rdoCounterClockwise.Size = New System.Drawing.Size(113, 17)
        Me.rdoCounterClockwise.TabIndex = 1
        Me.rdoCounterClockwise.Text = "Counter Clockwise"
        Me.rdoCounterClockwise.UseVisualStyleBackColor = True
        '
        'rdoClockwise
        '
        Me.rdoClockwise.AutoSize = True
        Me.rdoClockwise.Checked = True
        Me.rdoClockwise.Location = New System.Drawing.Point(98, 22)
        Me.rdoClockwise.Name = "rdoClockwise"
        Me.rdoClockwise.Size = New System.Drawing.Size(73, 17)
        Me.rdoClockwise.TabIndex = 0
        Me.rdoClockwise.TabStop = True
        Me.rdoClockwise.Text = "Clockwise"
        Me.rdoClockwise.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnCenter)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 198)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(218, 56)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Dmensions"
        '
        'btnCenter
        '
        Me.btnCenter.Location = New System.Drawing.Point(6, 21)
        Me.btnCenter.Name = "btnCenter"
        Me.btnCenter.Size = New System.Drawing.Size(75, 23)
        Me.btnCenter.TabIndex = 0
        Me.btnCenter.Text = "Center All"
        Me.btnCenter.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(242, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "Form1"
        Me.Text = "Balloons and Dimensions"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents brnRenumber As Button
    Friend WithEvents btnAlign As Button
    Friend WithEvents chkEvenlySpace As CheckBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents rdoVertical As RadioButton
    Friend WithEvents rdoHorizontal As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rdoCounterClockwise As RadioButton
    Friend WithEvents rdoClockwise As RadioButton
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents btnCenter As Button
End Class
End Namespace
