<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivation))
        Me.GroupBox = New BorderedGroupBox()
        Me.cmdAutoActivate = New System.Windows.Forms.Button()
        Me.GroupBox1 = New BorderedGroupBox()
        Me.GroupBox3 = New BorderedGroupBox()
        Me.txtActivationKey = New System.Windows.Forms.TextBox()
        Me.cmdEnterKey = New System.Windows.Forms.Button()
        Me.GroupBox2 = New BorderedGroupBox()
        Me.cmdActViaPhone = New System.Windows.Forms.Button()
        Me.cmdActViaInternet = New System.Windows.Forms.Button()
        Me.Label = New System.Windows.Forms.Label()
        Me.lblUsesRemaining = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdLater = New System.Windows.Forms.Button()
        Me.GroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox
        '
        Me.GroupBox.Controls.Add(Me.cmdAutoActivate)
        Me.GroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox.ForeColor = System.Drawing.Color.Black
        Me.GroupBox.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox.Name = "GroupBox"
        Me.GroupBox.Size = New System.Drawing.Size(482, 69)
        Me.GroupBox.TabIndex = 0
        Me.GroupBox.TabStop = False
        Me.GroupBox.Text = "Online Activation"
        '
        'cmdAutoActivate
        '
        Me.cmdAutoActivate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutoActivate.Location = New System.Drawing.Point(64, 24)
        Me.cmdAutoActivate.Name = "cmdAutoActivate"
        Me.cmdAutoActivate.Size = New System.Drawing.Size(366, 33)
        Me.cmdAutoActivate.TabIndex = 0
        Me.cmdAutoActivate.Text = "Activate Now"
        Me.cmdAutoActivate.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(12, 87)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(482, 207)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Offline Activation"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtActivationKey)
        Me.GroupBox3.Controls.Add(Me.cmdEnterKey)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(8, 137)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(468, 63)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Step 2: Enter Activation Key"
        '
        'txtActivationKey
        '
        Me.txtActivationKey.Location = New System.Drawing.Point(56, 28)
        Me.txtActivationKey.Name = "txtActivationKey"
        Me.txtActivationKey.Size = New System.Drawing.Size(273, 21)
        Me.txtActivationKey.TabIndex = 2
        '
        'cmdEnterKey
        '
        Me.cmdEnterKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEnterKey.Location = New System.Drawing.Point(335, 24)
        Me.cmdEnterKey.Name = "cmdEnterKey"
        Me.cmdEnterKey.Size = New System.Drawing.Size(71, 27)
        Me.cmdEnterKey.TabIndex = 1
        Me.cmdEnterKey.Text = "Enter"
        Me.cmdEnterKey.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdActViaPhone)
        Me.GroupBox2.Controls.Add(Me.cmdActViaInternet)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(6, 21)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(468, 110)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Step 1: Obtain Activation Key"
        '
        'cmdActViaPhone
        '
        Me.cmdActViaPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActViaPhone.Location = New System.Drawing.Point(59, 67)
        Me.cmdActViaPhone.Name = "cmdActViaPhone"
        Me.cmdActViaPhone.Size = New System.Drawing.Size(349, 33)
        Me.cmdActViaPhone.TabIndex = 2
        Me.cmdActViaPhone.Text = "Obtain via Telephone or Email"
        Me.cmdActViaPhone.UseVisualStyleBackColor = True
        '
        'cmdActViaInternet
        '
        Me.cmdActViaInternet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActViaInternet.Location = New System.Drawing.Point(59, 28)
        Me.cmdActViaInternet.Name = "cmdActViaInternet"
        Me.cmdActViaInternet.Size = New System.Drawing.Size(349, 33)
        Me.cmdActViaInternet.TabIndex = 1
        Me.cmdActViaInternet.Text = "Obtain via Internet"
        Me.cmdActViaInternet.UseVisualStyleBackColor = True
        '
        'Label
        '
        Me.Label.Location = New System.Drawing.Point(9, 303)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(485, 34)
        Me.Label.TabIndex = 2
        Me.Label.Text = "To activate at a later time, press the Activate Later button. The number of uses " & _
            "remaining without activation is shown below."
        '
        'lblUsesRemaining
        '
        Me.lblUsesRemaining.BackColor = System.Drawing.Color.DarkGray
        Me.lblUsesRemaining.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUsesRemaining.Location = New System.Drawing.Point(12, 350)
        Me.lblUsesRemaining.Name = "lblUsesRemaining"
        Me.lblUsesRemaining.Size = New System.Drawing.Size(33, 21)
        Me.lblUsesRemaining.TabIndex = 3
        Me.lblUsesRemaining.Text = " - "
        Me.lblUsesRemaining.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(51, 354)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(174, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Days Remaining Without Activation"
        '
        'cmdLater
        '
        Me.cmdLater.Location = New System.Drawing.Point(400, 350)
        Me.cmdLater.Name = "cmdLater"
        Me.cmdLater.Size = New System.Drawing.Size(94, 27)
        Me.cmdLater.TabIndex = 3
        Me.cmdLater.Text = "Activate Later"
        Me.cmdLater.UseVisualStyleBackColor = True
        '
        'frmActivation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(506, 387)
        Me.Controls.Add(Me.cmdLater)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblUsesRemaining)
        Me.Controls.Add(Me.Label)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Activation Form"
        Me.GroupBox.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdAutoActivate As System.Windows.Forms.Button
    Friend WithEvents txtActivationKey As System.Windows.Forms.TextBox
    Friend WithEvents cmdEnterKey As System.Windows.Forms.Button
    Friend WithEvents cmdActViaPhone As System.Windows.Forms.Button
    Friend WithEvents cmdActViaInternet As System.Windows.Forms.Button
    Friend WithEvents Label As System.Windows.Forms.Label
    Friend WithEvents lblUsesRemaining As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdLater As System.Windows.Forms.Button
    Friend WithEvents GroupBox As IxveTo.BorderedGroupBox
    Friend WithEvents GroupBox1 As IxveTo.BorderedGroupBox
    Friend WithEvents GroupBox3 As IxveTo.BorderedGroupBox
    Friend WithEvents GroupBox2 As IxveTo.BorderedGroupBox
End Class
