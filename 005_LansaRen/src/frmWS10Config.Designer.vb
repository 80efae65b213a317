<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWS10Config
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.chkPOSEnabled = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.frGetBillDetails = New System.Windows.Forms.GroupBox()
        Me.radNotImplemented = New System.Windows.Forms.RadioButton()
        Me.radManually = New System.Windows.Forms.RadioButton()
        Me.radAutomatically = New System.Windows.Forms.RadioButton()
        Me.frMealStatus = New System.Windows.Forms.GroupBox()
        Me.radHighest = New System.Windows.Forms.RadioButton()
        Me.radLatest = New System.Windows.Forms.RadioButton()
        Me.frTable = New System.Windows.Forms.GroupBox()
        Me.radAny = New System.Windows.Forms.RadioButton()
        Me.radAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtRefreshInterval = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkCacheServers = New System.Windows.Forms.CheckBox()
        Me.chkAssignServers = New System.Windows.Forms.CheckBox()
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtTxTimeOutSecs = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkTxImplemented = New System.Windows.Forms.CheckBox()
        Me.frPOSNotifications = New System.Windows.Forms.GroupBox()
        Me.chkPOSNotifications = New System.Windows.Forms.CheckBox()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.chkReAllocate = New System.Windows.Forms.CheckBox()
        Me.txtDefaultTimeOutSecs = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.frGetBillDetails.SuspendLayout()
        Me.frMealStatus.SuspendLayout()
        Me.frTable.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.frPOSNotifications.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(343, 405)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "&OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Cancel"
        '
        'chkPOSEnabled
        '
        Me.chkPOSEnabled.AutoSize = True
        Me.chkPOSEnabled.Location = New System.Drawing.Point(17, 12)
        Me.chkPOSEnabled.Name = "chkPOSEnabled"
        Me.chkPOSEnabled.Size = New System.Drawing.Size(135, 17)
        Me.chkPOSEnabled.TabIndex = 0
        Me.chkPOSEnabled.Text = "POS Interface Enabled"
        Me.chkPOSEnabled.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "URL:"
        '
        'frGetBillDetails
        '
        Me.frGetBillDetails.Controls.Add(Me.radNotImplemented)
        Me.frGetBillDetails.Controls.Add(Me.radManually)
        Me.frGetBillDetails.Controls.Add(Me.radAutomatically)
        Me.frGetBillDetails.Location = New System.Drawing.Point(19, 93)
        Me.frGetBillDetails.Name = "frGetBillDetails"
        Me.frGetBillDetails.Size = New System.Drawing.Size(424, 52)
        Me.frGetBillDetails.TabIndex = 2
        Me.frGetBillDetails.TabStop = False
        Me.frGetBillDetails.Text = "Get Bill Details"
        '
        'radNotImplemented
        '
        Me.radNotImplemented.AutoSize = True
        Me.radNotImplemented.Location = New System.Drawing.Point(39, 20)
        Me.radNotImplemented.Name = "radNotImplemented"
        Me.radNotImplemented.Size = New System.Drawing.Size(107, 17)
        Me.radNotImplemented.TabIndex = 0
        Me.radNotImplemented.TabStop = True
        Me.radNotImplemented.Text = "Not Implemented"
        Me.radNotImplemented.UseVisualStyleBackColor = True
        '
        'radManually
        '
        Me.radManually.AutoSize = True
        Me.radManually.Location = New System.Drawing.Point(300, 20)
        Me.radManually.Name = "radManually"
        Me.radManually.Size = New System.Drawing.Size(67, 17)
        Me.radManually.TabIndex = 2
        Me.radManually.TabStop = True
        Me.radManually.Text = "Manually"
        Me.radManually.UseVisualStyleBackColor = True
        '
        'radAutomatically
        '
        Me.radAutomatically.AutoSize = True
        Me.radAutomatically.Location = New System.Drawing.Point(173, 20)
        Me.radAutomatically.Name = "radAutomatically"
        Me.radAutomatically.Size = New System.Drawing.Size(89, 17)
        Me.radAutomatically.TabIndex = 1
        Me.radAutomatically.TabStop = True
        Me.radAutomatically.Text = "Automatically"
        Me.radAutomatically.UseVisualStyleBackColor = True
        '
        'frMealStatus
        '
        Me.frMealStatus.Controls.Add(Me.radHighest)
        Me.frMealStatus.Controls.Add(Me.radLatest)
        Me.frMealStatus.Location = New System.Drawing.Point(16, 28)
        Me.frMealStatus.Name = "frMealStatus"
        Me.frMealStatus.Size = New System.Drawing.Size(391, 75)
        Me.frMealStatus.TabIndex = 6
        Me.frMealStatus.TabStop = False
        Me.frMealStatus.Text = "Meal Status Notifications for Grouped Tables"
        '
        'radHighest
        '
        Me.radHighest.AutoSize = True
        Me.radHighest.Location = New System.Drawing.Point(11, 43)
        Me.radHighest.Name = "radHighest"
        Me.radHighest.Size = New System.Drawing.Size(194, 17)
        Me.radHighest.TabIndex = 1
        Me.radHighest.TabStop = True
        Me.radHighest.Text = "Always use highest status received"
        Me.radHighest.UseVisualStyleBackColor = True
        '
        'radLatest
        '
        Me.radLatest.AutoSize = True
        Me.radLatest.Location = New System.Drawing.Point(11, 20)
        Me.radLatest.Name = "radLatest"
        Me.radLatest.Size = New System.Drawing.Size(186, 17)
        Me.radLatest.TabIndex = 0
        Me.radLatest.TabStop = True
        Me.radLatest.Text = "Always use latest status received"
        Me.radLatest.UseVisualStyleBackColor = True
        '
        'frTable
        '
        Me.frTable.Controls.Add(Me.radAny)
        Me.frTable.Controls.Add(Me.radAll)
        Me.frTable.Location = New System.Drawing.Point(16, 113)
        Me.frTable.Name = "frTable"
        Me.frTable.Size = New System.Drawing.Size(391, 100)
        Me.frTable.TabIndex = 7
        Me.frTable.TabStop = False
        Me.frTable.Text = "Table Notifications for Grouped Tables"
        '
        'radAny
        '
        Me.radAny.Location = New System.Drawing.Point(11, 56)
        Me.radAny.Name = "radAny"
        Me.radAny.Size = New System.Drawing.Size(321, 33)
        Me.radAny.TabIndex = 1
        Me.radAny.TabStop = True
        Me.radAny.Text = "Update Bussed/Vacated when ANY table assigned to a reservation is marked as Busse" & _
    "d/Vacated"
        Me.radAny.UseVisualStyleBackColor = True
        '
        'radAll
        '
        Me.radAll.Location = New System.Drawing.Point(11, 20)
        Me.radAll.Name = "radAll"
        Me.radAll.Size = New System.Drawing.Size(321, 40)
        Me.radAll.TabIndex = 0
        Me.radAll.TabStop = True
        Me.radAll.Text = "Update Bussed/Vacated only when ALL reservation's tables are at same status"
        Me.radAll.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtRefreshInterval)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.chkCacheServers)
        Me.GroupBox4.Location = New System.Drawing.Point(19, 17)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(424, 61)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        '
        'txtRefreshInterval
        '
        Me.txtRefreshInterval.Location = New System.Drawing.Point(320, 23)
        Me.txtRefreshInterval.MaxLength = 9
        Me.txtRefreshInterval.Name = "txtRefreshInterval"
        Me.txtRefreshInterval.Size = New System.Drawing.Size(80, 21)
        Me.txtRefreshInterval.TabIndex = 2
        Me.txtRefreshInterval.Text = "0"
        Me.txtRefreshInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(192, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Refresh Interval (mins):"
        '
        'chkCacheServers
        '
        Me.chkCacheServers.AutoSize = True
        Me.chkCacheServers.Location = New System.Drawing.Point(90, 24)
        Me.chkCacheServers.Name = "chkCacheServers"
        Me.chkCacheServers.Size = New System.Drawing.Size(96, 17)
        Me.chkCacheServers.TabIndex = 0
        Me.chkCacheServers.Text = "Cache Servers"
        Me.chkCacheServers.UseVisualStyleBackColor = True
        '
        'chkAssignServers
        '
        Me.chkAssignServers.AutoSize = True
        Me.chkAssignServers.Location = New System.Drawing.Point(36, 17)
        Me.chkAssignServers.Name = "chkAssignServers"
        Me.chkAssignServers.Size = New System.Drawing.Size(97, 17)
        Me.chkAssignServers.TabIndex = 0
        Me.chkAssignServers.Text = "Assign Servers"
        Me.chkAssignServers.UseVisualStyleBackColor = True
        '
        'txtURL
        '
        Me.txtURL.Location = New System.Drawing.Point(102, 40)
        Me.txtURL.MaxLength = 1000
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(319, 21)
        Me.txtURL.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtTxTimeOutSecs)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chkTxImplemented)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 166)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(424, 52)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Get Transactions"
        '
        'txtTxTimeOutSecs
        '
        Me.txtTxTimeOutSecs.Location = New System.Drawing.Point(320, 19)
        Me.txtTxTimeOutSecs.MaxLength = 5
        Me.txtTxTimeOutSecs.Name = "txtTxTimeOutSecs"
        Me.txtTxTimeOutSecs.Size = New System.Drawing.Size(80, 21)
        Me.txtTxTimeOutSecs.TabIndex = 2
        Me.txtTxTimeOutSecs.Text = "0"
        Me.txtTxTimeOutSecs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(233, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Timeout (secs):"
        '
        'chkTxImplemented
        '
        Me.chkTxImplemented.AutoSize = True
        Me.chkTxImplemented.Location = New System.Drawing.Point(39, 20)
        Me.chkTxImplemented.Name = "chkTxImplemented"
        Me.chkTxImplemented.Size = New System.Drawing.Size(88, 17)
        Me.chkTxImplemented.TabIndex = 0
        Me.chkTxImplemented.Text = "Implemented"
        Me.chkTxImplemented.UseVisualStyleBackColor = True
        '
        'frPOSNotifications
        '
        Me.frPOSNotifications.Controls.Add(Me.chkReAllocate)
        Me.frPOSNotifications.Controls.Add(Me.frMealStatus)
        Me.frPOSNotifications.Controls.Add(Me.frTable)
        Me.frPOSNotifications.Location = New System.Drawing.Point(19, 17)
        Me.frPOSNotifications.Name = "frPOSNotifications"
        Me.frPOSNotifications.Size = New System.Drawing.Size(424, 254)
        Me.frPOSNotifications.TabIndex = 1
        Me.frPOSNotifications.TabStop = False
        '
        'chkPOSNotifications
        '
        Me.chkPOSNotifications.AutoSize = True
        Me.chkPOSNotifications.Location = New System.Drawing.Point(36, 17)
        Me.chkPOSNotifications.Name = "chkPOSNotifications"
        Me.chkPOSNotifications.Size = New System.Drawing.Size(108, 17)
        Me.chkPOSNotifications.TabIndex = 0
        Me.chkPOSNotifications.Text = "POS Notifications"
        Me.chkPOSNotifications.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(427, 40)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(62, 20)
        Me.btnTest.TabIndex = 3
        Me.btnTest.Text = "Test..."
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkPOSNotifications)
        Me.TabPage2.Controls.Add(Me.frPOSNotifications)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(464, 292)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Notifications"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtDefaultTimeOutSecs)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.chkAssignServers)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.frGetBillDetails)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(464, 292)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(17, 76)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(472, 318)
        Me.TabControl1.TabIndex = 5
        '
        'chkReAllocate
        '
        Me.chkReAllocate.AutoSize = True
        Me.chkReAllocate.Location = New System.Drawing.Point(17, 224)
        Me.chkReAllocate.Name = "chkReAllocate"
        Me.chkReAllocate.Size = New System.Drawing.Size(336, 17)
        Me.chkReAllocate.TabIndex = 8
        Me.chkReAllocate.Text = "Re-Allocate Tables if a POS Notification results in a Table Conflict"
        Me.chkReAllocate.UseVisualStyleBackColor = True
        '
        'txtDefaultTimeOutSecs
        '
        Me.txtDefaultTimeOutSecs.Location = New System.Drawing.Point(104, 238)
        Me.txtDefaultTimeOutSecs.MaxLength = 5
        Me.txtDefaultTimeOutSecs.Name = "txtDefaultTimeOutSecs"
        Me.txtDefaultTimeOutSecs.Size = New System.Drawing.Size(80, 21)
        Me.txtDefaultTimeOutSecs.TabIndex = 5
        Me.txtDefaultTimeOutSecs.Text = "0"
        Me.txtDefaultTimeOutSecs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 241)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Timeout (secs):"
        '
        'frmWS10Config
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(499, 440)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkPOSEnabled)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWS10Config"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Web Services 1.0 Configuration"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.frGetBillDetails.ResumeLayout(False)
        Me.frGetBillDetails.PerformLayout()
        Me.frMealStatus.ResumeLayout(False)
        Me.frMealStatus.PerformLayout()
        Me.frTable.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.frPOSNotifications.ResumeLayout(False)
        Me.frPOSNotifications.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents chkPOSEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents frGetBillDetails As System.Windows.Forms.GroupBox
    Friend WithEvents radManually As System.Windows.Forms.RadioButton
    Friend WithEvents radAutomatically As System.Windows.Forms.RadioButton
    Friend WithEvents frMealStatus As System.Windows.Forms.GroupBox
    Friend WithEvents radHighest As System.Windows.Forms.RadioButton
    Friend WithEvents radLatest As System.Windows.Forms.RadioButton
    Friend WithEvents frTable As System.Windows.Forms.GroupBox
    Friend WithEvents radAny As System.Windows.Forms.RadioButton
    Friend WithEvents radAll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRefreshInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkCacheServers As System.Windows.Forms.CheckBox
    Friend WithEvents chkAssignServers As System.Windows.Forms.CheckBox
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents radNotImplemented As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTxTimeOutSecs As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkTxImplemented As System.Windows.Forms.CheckBox
    Friend WithEvents frPOSNotifications As System.Windows.Forms.GroupBox
    Friend WithEvents chkPOSNotifications As System.Windows.Forms.CheckBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents chkReAllocate As System.Windows.Forms.CheckBox
    Friend WithEvents txtDefaultTimeOutSecs As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
