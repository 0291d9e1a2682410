Partial Public Class frmUpload2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lstCSVContacts As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdUpload As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpload2))
        Me.lstCSVContacts = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdUpload = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        CType(Me.lstCSVContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstCSVContacts
        '
        Me.lstCSVContacts.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.lstCSVContacts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstCSVContacts.ColumnInfo = "4,1,0,0,0,110,Columns:0{Width:21;}" & Chr(9) & "1{Width:143;}" & Chr(9) & "2{Width:152;}" & Chr(9) & "3{Width:140;}" & Chr(9)
        Me.lstCSVContacts.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCSVContacts.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.lstCSVContacts.Location = New System.Drawing.Point(16, 74)
        Me.lstCSVContacts.Name = "lstCSVContacts"
        Me.lstCSVContacts.Rows.Count = 1
        Me.lstCSVContacts.Rows.DefaultSize = 22
        Me.lstCSVContacts.Size = New System.Drawing.Size(508, 419)
        Me.lstCSVContacts.StyleInfo = resources.GetString("lstCSVContacts.StyleInfo")
        Me.lstCSVContacts.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(34, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(426, 36)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Now please check the list below is correct and make any correction you would like." & _
            " Then click Upload."
        '
        'cmdUpload
        '
        Me.cmdUpload.Location = New System.Drawing.Point(424, 502)
        Me.cmdUpload.Name = "cmdUpload"
        Me.cmdUpload.Size = New System.Drawing.Size(100, 27)
        Me.cmdUpload.TabIndex = 23
        Me.cmdUpload.Text = "Upload"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(18, 502)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 27)
        Me.cmdCancel.TabIndex = 24
        Me.cmdCancel.Text = "Cancel"
        '
        'frmUpload2
        '
        Me.AcceptButton = Me.cmdUpload
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(538, 537)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdUpload)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstCSVContacts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpload2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Upload"
        Me.TopMost = True
        CType(Me.lstCSVContacts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
