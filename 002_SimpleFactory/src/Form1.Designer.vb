<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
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
        Me.btnCreateDrawing = New System.Windows.Forms.Button()
        Me.btnConnectEvents = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnDoUpdate = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCreateDrawing
        '
        Me.btnCreateDrawing.Location = New System.Drawing.Point(12, 12)
        Me.btnCreateDrawing.Name = "btnCreateDrawing"
        Me.btnCreateDrawing.Size = New System.Drawing.Size(100, 23)
        Me.btnCreateDrawing.TabIndex = 0
        Me.btnCreateDrawing.Text = "Create Drawing"
        Me.btnCreateDrawing.UseVisualStyleBackColor = True
        '
        'btnConnectEvents
        '
        Me.btnConnectEvents.Location = New System.Drawing.Point(12, 41)
        Me.btnConnectEvents.Name = "btnConnectEvents"
        Me.btnConnectEvents.Size = New System.Drawing.Size(100, 23)
        Me.btnConnectEvents.TabIndex = 1
        Me.btnConnectEvents.Text = "Connect Events"
        Me.btnConnectEvents.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(75, 111)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnDoUpdate
        '
        Me.btnDoUpdate.Location = New System.Drawing.Point(12, 70)
        Me.btnDoUpdate.Name = "btnDoUpdate"
        Me.btnDoUpdate.Size = New System.Drawing.Size(100, 23)
        Me.btnDoUpdate.TabIndex = 4
        Me.btnDoUpdate.Text = "Do Update"
        Me.btnDoUpdate.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(162, 144)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnDoUpdate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnConnectEvents)
        Me.Controls.Add(Me.btnCreateDrawing)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form1"
        Me.Text = "Simple Layout"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCreateDrawing As Button
    Friend WithEvents btnConnectEvents As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnDoUpdate As Button
End Class
