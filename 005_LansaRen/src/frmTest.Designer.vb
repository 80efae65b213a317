<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest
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
        Me.btnGetTables = New System.Windows.Forms.Button
        Me.txtTables = New System.Windows.Forms.TextBox
        Me.btnGetServers = New System.Windows.Forms.Button
        Me.txtTrx = New System.Windows.Forms.TextBox
        Me.btnGetTransactions = New System.Windows.Forms.Button
        Me.txtBillingIDs = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnGetBillDetails = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtBillingID = New System.Windows.Forms.TextBox
        Me.btnGetCashBackScheme = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtURL = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtID = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtQualifier = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.btnGetBillStatus = New System.Windows.Forms.Button
        Me.txtStatusBillingIDs = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtBillStatuses = New System.Windows.Forms.TextBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnGetTables
        '
        Me.btnGetTables.Location = New System.Drawing.Point(6, 7)
        Me.btnGetTables.Name = "btnGetTables"
        Me.btnGetTables.Size = New System.Drawing.Size(118, 28)
        Me.btnGetTables.TabIndex = 0
        Me.btnGetTables.Text = "Get Tables"
        Me.btnGetTables.UseVisualStyleBackColor = True
        '
        'txtTables
        '
        Me.txtTables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtTables.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTables.Location = New System.Drawing.Point(6, 41)
        Me.txtTables.Multiline = True
        Me.txtTables.Name = "txtTables"
        Me.txtTables.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTables.Size = New System.Drawing.Size(817, 405)
        Me.txtTables.TabIndex = 1
        '
        'btnGetServers
        '
        Me.btnGetServers.Location = New System.Drawing.Point(130, 7)
        Me.btnGetServers.Name = "btnGetServers"
        Me.btnGetServers.Size = New System.Drawing.Size(118, 28)
        Me.btnGetServers.TabIndex = 2
        Me.btnGetServers.Text = "Get Servers"
        Me.btnGetServers.UseVisualStyleBackColor = True
        '
        'txtTrx
        '
        Me.txtTrx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtTrx.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTrx.Location = New System.Drawing.Point(6, 41)
        Me.txtTrx.Multiline = True
        Me.txtTrx.Name = "txtTrx"
        Me.txtTrx.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtTrx.Size = New System.Drawing.Size(817, 408)
        Me.txtTrx.TabIndex = 5
        '
        'btnGetTransactions
        '
        Me.btnGetTransactions.Location = New System.Drawing.Point(188, 7)
        Me.btnGetTransactions.Name = "btnGetTransactions"
        Me.btnGetTransactions.Size = New System.Drawing.Size(118, 28)
        Me.btnGetTransactions.TabIndex = 4
        Me.btnGetTransactions.Text = "Get Transactions"
        Me.btnGetTransactions.UseVisualStyleBackColor = True
        '
        'txtBillingIDs
        '
        Me.txtBillingIDs.Location = New System.Drawing.Point(72, 12)
        Me.txtBillingIDs.Name = "txtBillingIDs"
        Me.txtBillingIDs.Size = New System.Drawing.Size(110, 21)
        Me.txtBillingIDs.TabIndex = 6
        Me.txtBillingIDs.Text = "1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Billing IDs:"
        '
        'btnGetBillDetails
        '
        Me.btnGetBillDetails.Location = New System.Drawing.Point(503, 7)
        Me.btnGetBillDetails.Name = "btnGetBillDetails"
        Me.btnGetBillDetails.Size = New System.Drawing.Size(118, 28)
        Me.btnGetBillDetails.TabIndex = 24
        Me.btnGetBillDetails.Text = "Get Bill Details"
        Me.btnGetBillDetails.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(324, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Billing ID:"
        '
        'txtBillingID
        '
        Me.txtBillingID.Location = New System.Drawing.Point(381, 12)
        Me.txtBillingID.Name = "txtBillingID"
        Me.txtBillingID.Size = New System.Drawing.Size(110, 21)
        Me.txtBillingID.TabIndex = 25
        Me.txtBillingID.Text = "1"
        '
        'btnGetCashBackScheme
        '
        Me.btnGetCashBackScheme.Location = New System.Drawing.Point(254, 7)
        Me.btnGetCashBackScheme.Name = "btnGetCashBackScheme"
        Me.btnGetCashBackScheme.Size = New System.Drawing.Size(138, 28)
        Me.btnGetCashBackScheme.TabIndex = 29
        Me.btnGetCashBackScheme.Text = "Get Cash Back Scheme"
        Me.btnGetCashBackScheme.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(13, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "URL:"
        '
        'txtURL
        '
        Me.txtURL.Location = New System.Drawing.Point(75, 6)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(393, 21)
        Me.txtURL.TabIndex = 30
        Me.txtURL.Text = "http://pos-service.example:30001/VendorEPOSWS.asmx"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(502, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Identifier:"
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(577, 6)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(94, 21)
        Me.txtID.TabIndex = 32
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(687, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 13)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Qualifier:"
        '
        'txtQualifier
        '
        Me.txtQualifier.Location = New System.Drawing.Point(753, 6)
        Me.txtQualifier.Name = "txtQualifier"
        Me.txtQualifier.Size = New System.Drawing.Size(94, 21)
        Me.txtQualifier.TabIndex = 34
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 33)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(837, 481)
        Me.TabControl1.TabIndex = 36
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtTables)
        Me.TabPage1.Controls.Add(Me.btnGetTables)
        Me.TabPage1.Controls.Add(Me.btnGetServers)
        Me.TabPage1.Controls.Add(Me.btnGetCashBackScheme)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(829, 455)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Basic"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.btnGetTransactions)
        Me.TabPage3.Controls.Add(Me.txtBillingIDs)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.btnGetBillDetails)
        Me.TabPage3.Controls.Add(Me.txtBillingID)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.txtTrx)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(829, 455)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Getting Bill Details"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnGetBillStatus)
        Me.TabPage2.Controls.Add(Me.txtStatusBillingIDs)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.txtBillStatuses)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(829, 455)
        Me.TabPage2.TabIndex = 3
        Me.TabPage2.Text = "Getting Bill Status"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnGetBillStatus
        '
        Me.btnGetBillStatus.Location = New System.Drawing.Point(705, 7)
        Me.btnGetBillStatus.Name = "btnGetBillStatus"
        Me.btnGetBillStatus.Size = New System.Drawing.Size(118, 28)
        Me.btnGetBillStatus.TabIndex = 8
        Me.btnGetBillStatus.Text = "Get Bill Status"
        Me.btnGetBillStatus.UseVisualStyleBackColor = True
        '
        'txtStatusBillingIDs
        '
        Me.txtStatusBillingIDs.Location = New System.Drawing.Point(72, 12)
        Me.txtStatusBillingIDs.Name = "txtStatusBillingIDs"
        Me.txtStatusBillingIDs.Size = New System.Drawing.Size(627, 21)
        Me.txtStatusBillingIDs.TabIndex = 10
        Me.txtStatusBillingIDs.Text = "1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Billing IDs:"
        '
        'txtBillStatuses
        '
        Me.txtBillStatuses.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtBillStatuses.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBillStatuses.Location = New System.Drawing.Point(6, 41)
        Me.txtBillStatuses.Multiline = True
        Me.txtBillStatuses.Name = "txtBillStatuses"
        Me.txtBillStatuses.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtBillStatuses.Size = New System.Drawing.Size(817, 408)
        Me.txtBillStatuses.TabIndex = 9
        '
        'frmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(861, 523)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtQualifier)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtURL)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimumSize = New System.Drawing.Size(867, 548)
        Me.Name = "frmTest"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "POS Testing"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGetTables As System.Windows.Forms.Button
    Friend WithEvents txtTables As System.Windows.Forms.TextBox
    Friend WithEvents btnGetServers As System.Windows.Forms.Button
    Friend WithEvents txtTrx As System.Windows.Forms.TextBox
    Friend WithEvents btnGetTransactions As System.Windows.Forms.Button
    Friend WithEvents txtBillingIDs As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnGetBillDetails As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtBillingID As System.Windows.Forms.TextBox
    Friend WithEvents btnGetCashBackScheme As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtQualifier As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnGetBillStatus As System.Windows.Forms.Button
    Friend WithEvents txtStatusBillingIDs As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBillStatuses As System.Windows.Forms.TextBox
End Class
