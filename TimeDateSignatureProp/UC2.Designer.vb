<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ProgId("UC1_NET.UC2")> _
Partial Class UC2
	Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			UserControl_Terminate()
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents chkInsertIntoSubject As System.Windows.Forms.CheckBox
	Friend WithEvents FrameOptions As System.Windows.Forms.GroupBox
	Friend WithEvents cboTimeFormat As System.Windows.Forms.ComboBox
	Friend WithEvents cboDateFormat As System.Windows.Forms.ComboBox
	Friend WithEvents lblTimeFormat As System.Windows.Forms.Label
	Friend WithEvents lblDateFormat As System.Windows.Forms.Label
	Friend WithEvents FrameDateTimeFormat As System.Windows.Forms.GroupBox
	Friend WithEvents txtDateTimeStampText As System.Windows.Forms.TextBox
	Friend WithEvents lblTimeDateSignatureText As System.Windows.Forms.Label
	Friend WithEvents frameTimeDateSignatureText As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FrameOptions = New System.Windows.Forms.GroupBox
        Me.chkInsertIntoSubject = New System.Windows.Forms.CheckBox
        Me.FrameDateTimeFormat = New System.Windows.Forms.GroupBox
        Me.cboTimeFormat = New System.Windows.Forms.ComboBox
        Me.cboDateFormat = New System.Windows.Forms.ComboBox
        Me.lblTimeFormat = New System.Windows.Forms.Label
        Me.lblDateFormat = New System.Windows.Forms.Label
        Me.frameTimeDateSignatureText = New System.Windows.Forms.GroupBox
        Me.txtDateTimeStampText = New System.Windows.Forms.TextBox
        Me.lblTimeDateSignatureText = New System.Windows.Forms.Label
        Me.FrameOptions.SuspendLayout()
        Me.FrameDateTimeFormat.SuspendLayout()
        Me.frameTimeDateSignatureText.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrameOptions
        '
        Me.FrameOptions.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.FrameOptions.Controls.Add(Me.chkInsertIntoSubject)
        Me.FrameOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameOptions.Location = New System.Drawing.Point(10, 291)
        Me.FrameOptions.Name = "FrameOptions"
        Me.FrameOptions.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameOptions.Size = New System.Drawing.Size(460, 75)
        Me.FrameOptions.TabIndex = 8
        Me.FrameOptions.TabStop = False
        Me.FrameOptions.Text = "Options"
        '
        'chkInsertIntoSubject
        '
        Me.chkInsertIntoSubject.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkInsertIntoSubject.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInsertIntoSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInsertIntoSubject.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInsertIntoSubject.Location = New System.Drawing.Point(25, 21)
        Me.chkInsertIntoSubject.Name = "chkInsertIntoSubject"
        Me.chkInsertIntoSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInsertIntoSubject.Size = New System.Drawing.Size(428, 45)
        Me.chkInsertIntoSubject.TabIndex = 0
        Me.chkInsertIntoSubject.Text = "Insert Time/Date Signature Text into the subject instead of the body of the email"
        Me.chkInsertIntoSubject.UseVisualStyleBackColor = False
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
        Me.FrameDateTimeFormat.Location = New System.Drawing.Point(9, 221)
        Me.FrameDateTimeFormat.Name = "FrameDateTimeFormat"
        Me.FrameDateTimeFormat.Padding = New System.Windows.Forms.Padding(0)
        Me.FrameDateTimeFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameDateTimeFormat.Size = New System.Drawing.Size(460, 60)
        Me.FrameDateTimeFormat.TabIndex = 3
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
        Me.cboTimeFormat.Text = "h:nn AMPM"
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
        Me.cboDateFormat.Text = "m/d/yy"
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
        'frameTimeDateSignatureText
        '
        Me.frameTimeDateSignatureText.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.frameTimeDateSignatureText.Controls.Add(Me.txtDateTimeStampText)
        Me.frameTimeDateSignatureText.Controls.Add(Me.lblTimeDateSignatureText)
        Me.frameTimeDateSignatureText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameTimeDateSignatureText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameTimeDateSignatureText.Location = New System.Drawing.Point(9, 12)
        Me.frameTimeDateSignatureText.Name = "frameTimeDateSignatureText"
        Me.frameTimeDateSignatureText.Padding = New System.Windows.Forms.Padding(0)
        Me.frameTimeDateSignatureText.Size = New System.Drawing.Size(460, 199)
        Me.frameTimeDateSignatureText.TabIndex = 0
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
        'UC2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Controls.Add(Me.FrameOptions)
        Me.Controls.Add(Me.FrameDateTimeFormat)
        Me.Controls.Add(Me.frameTimeDateSignatureText)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UC2"
        Me.Size = New System.Drawing.Size(480, 375)
        Me.FrameOptions.ResumeLayout(False)
        Me.FrameDateTimeFormat.ResumeLayout(False)
        Me.frameTimeDateSignatureText.ResumeLayout(False)
        Me.frameTimeDateSignatureText.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
