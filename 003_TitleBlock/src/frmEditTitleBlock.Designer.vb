<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEditTitleBlock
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditTitleBlock))
        Me.picTitleBlock = New System.Windows.Forms.PictureBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtDrawn = New System.Windows.Forms.TextBox()
        Me.txtChecked = New System.Windows.Forms.TextBox()
        Me.txtQA = New System.Windows.Forms.TextBox()
        Me.txtMFG = New System.Windows.Forms.TextBox()
        Me.txtApproved = New System.Windows.Forms.TextBox()
        Me.txtDrawnDate = New System.Windows.Forms.TextBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.txtDrawingNo = New System.Windows.Forms.TextBox()
        Me.txtRev = New System.Windows.Forms.TextBox()
        Me.calCalendar = New System.Windows.Forms.MonthCalendar()
        Me.txtCheckedDate = New System.Windows.Forms.TextBox()
        Me.txtQADate = New System.Windows.Forms.TextBox()
        Me.txtMFGDate = New System.Windows.Forms.TextBox()
        Me.txtApprovedDate = New System.Windows.Forms.TextBox()
        CType(Me.picTitleBlock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTitleBlock
        '
        Me.picTitleBlock.Image = CType(resources.GetObject("picTitleBlock.Image"), System.Drawing.Image)
        Me.picTitleBlock.Location = New System.Drawing.Point(5, 5)
        Me.picTitleBlock.Name = "picTitleBlock"
        Me.picTitleBlock.Size = New System.Drawing.Size(682, 221)
        Me.picTitleBlock.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTitleBlock.TabIndex = 0
        Me.picTitleBlock.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(612, 232)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(531, 232)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtDrawn
        '
        Me.txtDrawn.Location = New System.Drawing.Point(9, 18)
        Me.txtDrawn.Name = "txtDrawn"
        Me.txtDrawn.Size = New System.Drawing.Size(147, 20)
        Me.txtDrawn.TabIndex = 0
        '
        'txtChecked
        '
        Me.txtChecked.Location = New System.Drawing.Point(9, 51)
        Me.txtChecked.Name = "txtChecked"
        Me.txtChecked.Size = New System.Drawing.Size(147, 20)
        Me.txtChecked.TabIndex = 1
        '
        'txtQA
        '
        Me.txtQA.Location = New System.Drawing.Point(9, 84)
        Me.txtQA.Name = "txtQA"
        Me.txtQA.Size = New System.Drawing.Size(147, 20)
        Me.txtQA.TabIndex = 2
        '
        'txtMFG
        '
        Me.txtMFG.Location = New System.Drawing.Point(9, 116)
        Me.txtMFG.Name = "txtMFG"
        Me.txtMFG.Size = New System.Drawing.Size(147, 20)
        Me.txtMFG.TabIndex = 3
        '
        'txtApproved
        '
        Me.txtApproved.Location = New System.Drawing.Point(9, 149)
        Me.txtApproved.Name = "txtApproved"
        Me.txtApproved.Size = New System.Drawing.Size(147, 20)
        Me.txtApproved.TabIndex = 4
        '
        'txtDrawnDate
        '
        Me.txtDrawnDate.Location = New System.Drawing.Point(162, 17)
        Me.txtDrawnDate.Name = "txtDrawnDate"
        Me.txtDrawnDate.ReadOnly = True
        Me.txtDrawnDate.Size = New System.Drawing.Size(81, 20)
        Me.txtDrawnDate.TabIndex = 11
        '
        'txtTitle
        '
        Me.txtTitle.AcceptsReturn = True
        Me.txtTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.Location = New System.Drawing.Point(298, 98)
        Me.txtTitle.Multiline = True
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(336, 53)
        Me.txtTitle.TabIndex = 5
        Me.txtTitle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDrawingNo
        '
        Me.txtDrawingNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDrawingNo.Location = New System.Drawing.Point(382, 172)
        Me.txtDrawingNo.Name = "txtDrawingNo"
        Me.txtDrawingNo.Size = New System.Drawing.Size(255, 26)
        Me.txtDrawingNo.TabIndex = 6
        '
        'txtRev
        '
        Me.txtRev.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRev.Location = New System.Drawing.Point(646, 172)
        Me.txtRev.Name = "txtRev"
        Me.txtRev.Size = New System.Drawing.Size(35, 26)
        Me.txtRev.TabIndex = 7
        '
        'calCalendar
        '
        Me.calCalendar.Location = New System.Drawing.Point(115, 232)
        Me.calCalendar.Name = "calCalendar"
        Me.calCalendar.TabIndex = 12
        Me.calCalendar.Visible = False
        '
        'txtCheckedDate
        '
        Me.txtCheckedDate.Location = New System.Drawing.Point(162, 51)
        Me.txtCheckedDate.Name = "txtCheckedDate"
        Me.txtCheckedDate.ReadOnly = True
        Me.txtCheckedDate.Size = New System.Drawing.Size(81, 20)
        Me.txtCheckedDate.TabIndex = 13
        '
        'txtQADate
        '
        Me.txtQADate.Location = New System.Drawing.Point(162, 84)
        Me.txtQADate.Name = "txtQADate"
        Me.txtQADate.ReadOnly = True
        Me.txtQADate.Size = New System.Drawing.Size(81, 20)
        Me.txtQADate.TabIndex = 14
        '
        'txtMFGDate
        '
        Me.txtMFGDate.Location = New System.Drawing.Point(162, 116)
        Me.txtMFGDate.Name = "txtMFGDate"
        Me.txtMFGDate.ReadOnly = True
        Me.txtMFGDate.Size = New System.Drawing.Size(81, 20)
        Me.txtMFGDate.TabIndex = 15
        '
        'txtApprovedDate
        '
        Me.txtApprovedDate.Location = New System.Drawing.Point(162, 149)
        Me.txtApprovedDate.Name = "txtApprovedDate"
        Me.txtApprovedDate.ReadOnly = True
        Me.txtApprovedDate.Size = New System.Drawing.Size(81, 20)
        Me.txtApprovedDate.TabIndex = 16
        '
        'frmEditTitleBlock
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(692, 260)
        Me.Controls.Add(Me.calCalendar)
        Me.Controls.Add(Me.txtApprovedDate)
        Me.Controls.Add(Me.txtMFGDate)
        Me.Controls.Add(Me.txtQADate)
        Me.Controls.Add(Me.txtCheckedDate)
        Me.Controls.Add(Me.txtRev)
        Me.Controls.Add(Me.txtDrawingNo)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.txtDrawnDate)
        Me.Controls.Add(Me.txtApproved)
        Me.Controls.Add(Me.txtMFG)
        Me.Controls.Add(Me.txtQA)
        Me.Controls.Add(Me.txtChecked)
        Me.Controls.Add(Me.txtDrawn)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.picTitleBlock)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmEditTitleBlock"
        Me.Text = "Edit Title Block"
        CType(Me.picTitleBlock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents picTitleBlock As PictureBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents txtDrawn As TextBox
    Friend WithEvents txtChecked As TextBox
    Friend WithEvents txtQA As TextBox
    Friend WithEvents txtMFG As TextBox
    Friend WithEvents txtApproved As TextBox
    Friend WithEvents txtDrawnDate As TextBox
    Friend WithEvents txtTitle As TextBox
    Friend WithEvents txtDrawingNo As TextBox
    Friend WithEvents txtRev As TextBox
    Friend WithEvents calCalendar As MonthCalendar
    Friend WithEvents txtCheckedDate As TextBox
    Friend WithEvents txtQADate As TextBox
    Friend WithEvents txtMFGDate As TextBox
    Friend WithEvents txtApprovedDate As TextBox
End Class
