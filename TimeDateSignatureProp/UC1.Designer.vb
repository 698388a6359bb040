<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC1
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
        Me.frameTimeDateSignatureText = New System.Windows.Forms.GroupBox
        Me.txtDateTimeStampText = New System.Windows.Forms.TextBox
        Me.lblTimeDateSignatureText = New System.Windows.Forms.Label
        Me.FrameDateTimeFormat = New System.Windows.Forms.GroupBox
        Me.cboTimeFormat = New System.Windows.Forms.ComboBox
        Me.cboDateFormat = New System.Windows.Forms.ComboBox
        Me.lblTimeFormat = New System.Windows.Forms.Label
        Me.lblDateFormat = New System.Windows.Forms.Label
        Me.frameOptions = New System.Windows.Forms.GroupBox
        Me.chkInsertTimeBeforeSubject = New System.Windows.Forms.CheckBox
        Me.chkInsertIntoSubject = New System.Windows.Forms.CheckBox
        Me.frameTimeDateSignatureText.SuspendLayout()
        Me.FrameDateTimeFormat.SuspendLayout()
        Me.frameOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'frameTimeDateSignatureText
        '
        Me.frameTimeDateSignatureText.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.frameTimeDateSignatureText.Controls.Add(Me.txtDateTimeStampText)
        Me.frameTimeDateSignatureText.Controls.Add(Me.lblTimeDateSignatureText)
        Me.frameTimeDateSignatureText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameTimeDateSignatureText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameTimeDateSignatureText.Location = New System.Drawing.Point(7, 8)
        Me.frameTimeDateSignatureText.Name = "frameTimeDateSignatureText"
        Me.frameTimeDateSignatureText.Padding = New System.Windows.Forms.Padding(0)
        Me.frameTimeDateSignatureText.Size = New System.Drawing.Size(460, 199)
        Me.frameTimeDateSignatureText.TabIndex = 1
        Me.frameTimeDateSignatureText.TabStop = False
        Me.frameTimeDateSignatureText.Text = "Time/Date Signature Text"
        '
        'txtDateTimeStampText
        '
        Me.txtDateTimeStampText.AcceptsReturn = True
        Me.txtDateTimeStampText.BackColor = System.Drawing.SystemColors.Window
        Me.txtDateTimeStampText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDateTimeStampText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDateTimeStampText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDateTimeStampText.Location = New System.Drawing.Point(6, 89)
        Me.txtDateTimeStampText.MaxLength = 0
        Me.txtDateTimeStampText.Multiline = True
        Me.txtDateTimeStampText.Name = "txtDateTimeStampText"
        Me.txtDateTimeStampText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDateTimeStampText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDateTimeStampText.Size = New System.Drawing.Size(443, 89)
        Me.txtDateTimeStampText.TabIndex = 0
        Me.txtDateTimeStampText.Text = "This email was sent on <date> at <time> <timezone>." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblTimeDateSignatureText
        '
        Me.lblTimeDateSignatureText.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblTimeDateSignatureText.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTimeDateSignatureText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeDateSignatureText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTimeDateSignatureText.Location = New System.Drawing.Point(8, 20)
        Me.lblTimeDateSignatureText.Name = "lblTimeDateSignatureText"
        Me.lblTimeDateSignatureText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTimeDateSignatureText.Size = New System.Drawing.Size(443, 63)
        Me.lblTimeDateSignatureText.TabIndex = 2
        Me.lblTimeDateSignatureText.Text = "Type the text that you would like have inserted at the end of every email sent.  " & _
            "When email is sent, <date> gets replaced with the current date, and <time> gets r" & _
            "eplaced with the current time."
        '
        'FrameDateTimeFormat
        '
        Me.FrameDateTimeFormat.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.FrameDateTimeFormat.Controls.Add(Me.cboTimeFormat)
        Me.FrameDateTimeFormat.Controls.Add(Me.cboDateFormat)
        Me.FrameDateTimeFormat.Controls.Add(Me.lblTimeFormat)
        Me.FrameDateTimeFormat.Controls.Add(Me.lblDateFormat)
        Me.FrameDateTimeFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameDateTimeFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameDateTimeFormat.Location = New System.Drawing.Point(8, 215)
        Me.FrameDateTimeFormat.Name = "FrameDateTimeFormat"
        Me.FrameDateTimeFormat.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameDateTimeFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameDateTimeFormat.Size = New System.Drawing.Size(460, 60)
        Me.FrameDateTimeFormat.TabIndex = 4
        Me.FrameDateTimeFormat.TabStop = False
        Me.FrameDateTimeFormat.Text = "Date and Time Format"
        '
        'cboTimeFormat
        '
        Me.cboTimeFormat.BackColor = System.Drawing.SystemColors.Window
        Me.cboTimeFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTimeFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTimeFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTimeFormat.Location = New System.Drawing.Point(313, 23)
        Me.cboTimeFormat.Name = "cboTimeFormat"
        Me.cboTimeFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTimeFormat.Size = New System.Drawing.Size(124, 21)
        Me.cboTimeFormat.TabIndex = 1
        Me.cboTimeFormat.Text = "h:mm tt"
        '
        'cboDateFormat
        '
        Me.cboDateFormat.BackColor = System.Drawing.SystemColors.Window
        Me.cboDateFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDateFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDateFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDateFormat.Location = New System.Drawing.Point(94, 22)
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.cboDateFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDateFormat.Size = New System.Drawing.Size(107, 21)
        Me.cboDateFormat.TabIndex = 0
        Me.cboDateFormat.Text = "MM/dd/yyyy"
        '
        'lblTimeFormat
        '
        Me.lblTimeFormat.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblTimeFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTimeFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTimeFormat.Location = New System.Drawing.Point(215, 25)
        Me.lblTimeFormat.Name = "lblTimeFormat"
        Me.lblTimeFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTimeFormat.Size = New System.Drawing.Size(86, 22)
        Me.lblTimeFormat.TabIndex = 7
        Me.lblTimeFormat.Text = "Time Format:"
        '
        'lblDateFormat
        '
        Me.lblDateFormat.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblDateFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateFormat.Location = New System.Drawing.Point(20, 25)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateFormat.Size = New System.Drawing.Size(73, 25)
        Me.lblDateFormat.TabIndex = 6
        Me.lblDateFormat.Text = "Date Format:"
        '
        'frameOptions
        '
        Me.frameOptions.Controls.Add(Me.chkInsertTimeBeforeSubject)
        Me.frameOptions.Controls.Add(Me.chkInsertIntoSubject)
        Me.frameOptions.Location = New System.Drawing.Point(8, 285)
        Me.frameOptions.Name = "frameOptions"
        Me.frameOptions.Size = New System.Drawing.Size(462, 70)
        Me.frameOptions.TabIndex = 5
        Me.frameOptions.TabStop = False
        Me.frameOptions.Text = "Options"
        '
        'chkInsertTimeBeforeSubject
        '
        Me.chkInsertTimeBeforeSubject.AutoSize = True
        Me.chkInsertTimeBeforeSubject.Location = New System.Drawing.Point(48, 42)
        Me.chkInsertTimeBeforeSubject.Name = "chkInsertTimeBeforeSubject"
        Me.chkInsertTimeBeforeSubject.Size = New System.Drawing.Size(266, 17)
        Me.chkInsertTimeBeforeSubject.TabIndex = 1
        Me.chkInsertTimeBeforeSubject.Text = "Insert Time/Date Signature Text before the subject"
        Me.chkInsertTimeBeforeSubject.UseVisualStyleBackColor = True
        '
        'chkInsertIntoSubject
        '
        Me.chkInsertIntoSubject.AutoSize = True
        Me.chkInsertIntoSubject.Location = New System.Drawing.Point(15, 23)
        Me.chkInsertIntoSubject.Name = "chkInsertIntoSubject"
        Me.chkInsertIntoSubject.Size = New System.Drawing.Size(403, 17)
        Me.chkInsertIntoSubject.TabIndex = 0
        Me.chkInsertIntoSubject.Text = "Insert Time/Date Signature Text into the subject instead of the body of the email" & _
            ""
        Me.chkInsertIntoSubject.UseVisualStyleBackColor = True
        '
        'UC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Controls.Add(Me.frameOptions)
        Me.Controls.Add(Me.FrameDateTimeFormat)
        Me.Controls.Add(Me.frameTimeDateSignatureText)
        Me.Name = "UC1"
        Me.Size = New System.Drawing.Size(480, 375)
        Me.frameTimeDateSignatureText.ResumeLayout(False)
        Me.frameTimeDateSignatureText.PerformLayout()
        Me.FrameDateTimeFormat.ResumeLayout(False)
        Me.frameOptions.ResumeLayout(False)
        Me.frameOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents frameTimeDateSignatureText As System.Windows.Forms.GroupBox
    Friend WithEvents txtDateTimeStampText As System.Windows.Forms.TextBox
    Friend WithEvents lblTimeDateSignatureText As System.Windows.Forms.Label
    Friend WithEvents FrameDateTimeFormat As System.Windows.Forms.GroupBox
    Friend WithEvents cboTimeFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cboDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblTimeFormat As System.Windows.Forms.Label
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents frameOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkInsertIntoSubject As System.Windows.Forms.CheckBox
    Friend WithEvents chkInsertTimeBeforeSubject As System.Windows.Forms.CheckBox
End Class
