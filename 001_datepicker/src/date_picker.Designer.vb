<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class date_picker
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.cday = New System.Windows.Forms.ComboBox
        Me.cmonth = New System.Windows.Forms.ComboBox
        Me.cyear = New System.Windows.Forms.ComboBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'cday
        '
        Me.cday.FormattingEnabled = True
        Me.cday.Location = New System.Drawing.Point(226, 4)
        Me.cday.Name = "cday"
        Me.cday.Size = New System.Drawing.Size(44, 21)
        Me.cday.TabIndex = 3
        '
        'cmonth
        '
        Me.cmonth.FormattingEnabled = True
        Me.cmonth.Location = New System.Drawing.Point(152, 3)
        Me.cmonth.Name = "cmonth"
        Me.cmonth.Size = New System.Drawing.Size(68, 21)
        Me.cmonth.TabIndex = 2
        '
        'cyear
        '
        Me.cyear.FormattingEnabled = True
        Me.cyear.Location = New System.Drawing.Point(96, 3)
        Me.cyear.Name = "cyear"
        Me.cyear.Size = New System.Drawing.Size(50, 21)
        Me.cyear.TabIndex = 1
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(52, 5)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(38, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.Text = "نام"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(3, 4)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(43, 17)
        Me.RadioButton2.TabIndex = 0
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "عدد"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'date_picker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.cyear)
        Me.Controls.Add(Me.cmonth)
        Me.Controls.Add(Me.cday)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "date_picker"
        Me.Size = New System.Drawing.Size(278, 30)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cday As System.Windows.Forms.ComboBox
    Friend WithEvents cmonth As System.Windows.Forms.ComboBox
    Friend WithEvents cyear As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton

End Class
