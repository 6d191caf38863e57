<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettle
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
        Dim lblEmpID As System.Windows.Forms.Label
        Dim lblAmountTendered As System.Windows.Forms.Label
        Me.ChkBoxOrder = New System.Windows.Forms.CheckBox()
        Me.txtSearchOrderID = New System.Windows.Forms.TextBox()
        Me.txtEmpID = New System.Windows.Forms.TextBox()
        Me.lblAmountDue = New System.Windows.Forms.Label()
        Me.txtAmountTendered = New System.Windows.Forms.TextBox()
        Me.btnPay = New System.Windows.Forms.Button()
        Me.lblChange = New System.Windows.Forms.Label()
        Me.btnDone = New System.Windows.Forms.Button()
        lblEmpID = New System.Windows.Forms.Label()
        lblAmountTendered = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ChkBoxOrder
        '
        Me.ChkBoxOrder.Checked = True
        Me.ChkBoxOrder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBoxOrder.Location = New System.Drawing.Point(12, 14)
        Me.ChkBoxOrder.Name = "ChkBoxOrder"
        Me.ChkBoxOrder.Size = New System.Drawing.Size(130, 24)
        Me.ChkBoxOrder.TabIndex = 0
        Me.ChkBoxOrder.Text = "Order #"
        '
        'txtSearchOrderID
        '
        Me.txtSearchOrderID.Location = New System.Drawing.Point(150, 14)
        Me.txtSearchOrderID.Name = "txtSearchOrderID"
        Me.txtSearchOrderID.ReadOnly = True
        Me.txtSearchOrderID.Size = New System.Drawing.Size(120, 26)
        Me.txtSearchOrderID.TabIndex = 1
        '
        'lblEmpID
        '
        lblEmpID.Location = New System.Drawing.Point(12, 48)
        lblEmpID.Name = "lblEmpID"
        lblEmpID.Size = New System.Drawing.Size(130, 24)
        lblEmpID.Text = "Cashier"
        '
        'txtEmpID
        '
        Me.txtEmpID.Location = New System.Drawing.Point(150, 46)
        Me.txtEmpID.Name = "txtEmpID"
        Me.txtEmpID.ReadOnly = True
        Me.txtEmpID.Size = New System.Drawing.Size(120, 26)
        Me.txtEmpID.TabIndex = 2
        '
        'lblAmountDue
        '
        Me.lblAmountDue.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblAmountDue.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblAmountDue.Location = New System.Drawing.Point(12, 84)
        Me.lblAmountDue.Name = "lblAmountDue"
        Me.lblAmountDue.Size = New System.Drawing.Size(340, 30)
        '
        'lblAmountTendered
        '
        lblAmountTendered.Location = New System.Drawing.Point(12, 128)
        lblAmountTendered.Name = "lblAmountTendered"
        lblAmountTendered.Size = New System.Drawing.Size(130, 24)
        lblAmountTendered.Text = "Cash tendered"
        '
        'txtAmountTendered
        '
        Me.txtAmountTendered.Location = New System.Drawing.Point(150, 126)
        Me.txtAmountTendered.Name = "txtAmountTendered"
        Me.txtAmountTendered.Size = New System.Drawing.Size(120, 26)
        Me.txtAmountTendered.TabIndex = 3
        '
        'btnPay
        '
        Me.btnPay.BackColor = System.Drawing.Color.LawnGreen
        Me.btnPay.Location = New System.Drawing.Point(278, 120)
        Me.btnPay.Name = "btnPay"
        Me.btnPay.Size = New System.Drawing.Size(74, 38)
        Me.btnPay.TabIndex = 4
        Me.btnPay.Text = "Pay"
        Me.btnPay.UseVisualStyleBackColor = False
        '
        'lblChange
        '
        Me.lblChange.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblChange.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblChange.Location = New System.Drawing.Point(12, 168)
        Me.lblChange.Name = "lblChange"
        Me.lblChange.Size = New System.Drawing.Size(340, 30)
        '
        'btnDone
        '
        Me.btnDone.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnDone.Location = New System.Drawing.Point(278, 208)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(74, 38)
        Me.btnDone.TabIndex = 5
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'frmSettle
        '
        Me.AcceptButton = Me.btnPay
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 258)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.lblChange)
        Me.Controls.Add(Me.btnPay)
        Me.Controls.Add(Me.txtAmountTendered)
        Me.Controls.Add(lblAmountTendered)
        Me.Controls.Add(Me.lblAmountDue)
        Me.Controls.Add(Me.txtEmpID)
        Me.Controls.Add(lblEmpID)
        Me.Controls.Add(Me.txtSearchOrderID)
        Me.Controls.Add(Me.ChkBoxOrder)
        Me.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settle"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkBoxOrder As System.Windows.Forms.CheckBox
    Friend WithEvents txtSearchOrderID As System.Windows.Forms.TextBox
    Friend WithEvents txtEmpID As System.Windows.Forms.TextBox
    Friend WithEvents lblAmountDue As System.Windows.Forms.Label
    Friend WithEvents txtAmountTendered As System.Windows.Forms.TextBox
    Friend WithEvents btnPay As System.Windows.Forms.Button
    Friend WithEvents lblChange As System.Windows.Forms.Label
    Friend WithEvents btnDone As System.Windows.Forms.Button
End Class
