<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFailedSMS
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lstFailedSMSs = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.grpResend = New System.Windows.Forms.GroupBox
        Me.cmdResendSMS = New System.Windows.Forms.Button
        Me.cmdIgnoreMessage = New System.Windows.Forms.Button
        Me.txtMessageLength = New System.Windows.Forms.TextBox
        Me.txtMessageBody = New System.Windows.Forms.TextBox
        Me.txtSenderID = New System.Windows.Forms.TextBox
        Me.txtRecipientNumber = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.lstFailedSMSs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResend.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lstFailedSMSs)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(550, 137)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Failed SMS"
        '
        'lstFailedSMSs
        '
        Me.lstFailedSMSs.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.lstFailedSMSs.AllowEditing = False
        Me.lstFailedSMSs.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.lstFailedSMSs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFailedSMSs.ColumnInfo = "5,1,0,0,0,85,Columns:0{Width:20;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:140;Caption:""Messsage"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:142;Caption:""Recipient " & _
            "Number"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:194;Caption:""Failed Reason"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{Visible" & _
            ":False;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.lstFailedSMSs.Location = New System.Drawing.Point(14, 19)
        Me.lstFailedSMSs.Name = "lstFailedSMSs"
        Me.lstFailedSMSs.Rows.Count = 1
        Me.lstFailedSMSs.Rows.DefaultSize = 17
        Me.lstFailedSMSs.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.lstFailedSMSs.Size = New System.Drawing.Size(525, 106)
        Me.lstFailedSMSs.TabIndex = 0
        '
        'grpResend
        '
        Me.grpResend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpResend.Controls.Add(Me.cmdResendSMS)
        Me.grpResend.Controls.Add(Me.cmdIgnoreMessage)
        Me.grpResend.Controls.Add(Me.txtMessageLength)
        Me.grpResend.Controls.Add(Me.txtMessageBody)
        Me.grpResend.Controls.Add(Me.txtSenderID)
        Me.grpResend.Controls.Add(Me.txtRecipientNumber)
        Me.grpResend.Controls.Add(Me.Label4)
        Me.grpResend.Controls.Add(Me.Label3)
        Me.grpResend.Controls.Add(Me.Label2)
        Me.grpResend.Controls.Add(Me.Label1)
        Me.grpResend.Location = New System.Drawing.Point(12, 154)
        Me.grpResend.Name = "grpResend"
        Me.grpResend.Size = New System.Drawing.Size(549, 162)
        Me.grpResend.TabIndex = 1
        Me.grpResend.TabStop = False
        Me.grpResend.Text = "Resend Message"
        '
        'cmdResendSMS
        '
        Me.cmdResendSMS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdResendSMS.Location = New System.Drawing.Point(393, 123)
        Me.cmdResendSMS.Name = "cmdResendSMS"
        Me.cmdResendSMS.Size = New System.Drawing.Size(143, 25)
        Me.cmdResendSMS.TabIndex = 9
        Me.cmdResendSMS.Text = "Resend Message Now"
        Me.cmdResendSMS.UseVisualStyleBackColor = True
        '
        'cmdIgnoreMessage
        '
        Me.cmdIgnoreMessage.Location = New System.Drawing.Point(14, 123)
        Me.cmdIgnoreMessage.Name = "cmdIgnoreMessage"
        Me.cmdIgnoreMessage.Size = New System.Drawing.Size(134, 25)
        Me.cmdIgnoreMessage.TabIndex = 8
        Me.cmdIgnoreMessage.Text = "Ignore Message"
        Me.cmdIgnoreMessage.UseVisualStyleBackColor = True
        '
        'txtMessageLength
        '
        Me.txtMessageLength.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtMessageLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessageLength.Location = New System.Drawing.Point(128, 93)
        Me.txtMessageLength.Name = "txtMessageLength"
        Me.txtMessageLength.Size = New System.Drawing.Size(69, 20)
        Me.txtMessageLength.TabIndex = 7
        Me.txtMessageLength.Text = "0"
        Me.txtMessageLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMessageBody
        '
        Me.txtMessageBody.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessageBody.Location = New System.Drawing.Point(128, 44)
        Me.txtMessageBody.Multiline = True
        Me.txtMessageBody.Name = "txtMessageBody"
        Me.txtMessageBody.Size = New System.Drawing.Size(405, 45)
        Me.txtMessageBody.TabIndex = 6
        '
        'txtSenderID
        '
        Me.txtSenderID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSenderID.Location = New System.Drawing.Point(394, 21)
        Me.txtSenderID.Name = "txtSenderID"
        Me.txtSenderID.Size = New System.Drawing.Size(139, 20)
        Me.txtSenderID.TabIndex = 5
        '
        'txtRecipientNumber
        '
        Me.txtRecipientNumber.Location = New System.Drawing.Point(128, 21)
        Me.txtRecipientNumber.Name = "txtRecipientNumber"
        Me.txtRecipientNumber.Size = New System.Drawing.Size(139, 20)
        Me.txtRecipientNumber.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(37, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Message Length:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(73, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Message:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(334, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Sender ID:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Recipient Number:"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(428, 322)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(133, 22)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmFailedSMS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(574, 354)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.grpResend)
        Me.Controls.Add(Me.GroupBox1)
        Me.MinimumSize = New System.Drawing.Size(590, 390)
        Me.Name = "frmFailedSMS"
        Me.Text = "FailedSMS"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.lstFailedSMSs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResend.ResumeLayout(False)
        Me.grpResend.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lstFailedSMSs As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grpResend As System.Windows.Forms.GroupBox
    Friend WithEvents cmdResendSMS As System.Windows.Forms.Button
    Friend WithEvents cmdIgnoreMessage As System.Windows.Forms.Button
    Friend WithEvents txtMessageLength As System.Windows.Forms.TextBox
    Friend WithEvents txtMessageBody As System.Windows.Forms.TextBox
    Friend WithEvents txtSenderID As System.Windows.Forms.TextBox
    Friend WithEvents txtRecipientNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
