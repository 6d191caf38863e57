<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectDates
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectDates))
        Me.btnToday = New System.Windows.Forms.Button
        Me.btnYesterday = New System.Windows.Forms.Button
        Me.btnCustomDates = New System.Windows.Forms.Button
        Me.datePickerStart = New System.Windows.Forms.DateTimePicker
        Me.datePickerEnd = New System.Windows.Forms.DateTimePicker
        Me.PanelCalendar = New System.Windows.Forms.Panel
        Me.btnDone = New System.Windows.Forms.Button
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.PanelCalendar.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnToday
        '
        Me.btnToday.BackColor = System.Drawing.Color.DarkOrange
        Me.btnToday.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnToday.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnToday.Location = New System.Drawing.Point(4, 6)
        Me.btnToday.Name = "btnToday"
        Me.btnToday.Size = New System.Drawing.Size(117, 55)
        Me.btnToday.TabIndex = 0
        Me.btnToday.Text = "Today"
        Me.btnToday.UseVisualStyleBackColor = False
        '
        'btnYesterday
        '
        Me.btnYesterday.BackColor = System.Drawing.Color.Yellow
        Me.btnYesterday.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnYesterday.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnYesterday.Location = New System.Drawing.Point(140, 6)
        Me.btnYesterday.Name = "btnYesterday"
        Me.btnYesterday.Size = New System.Drawing.Size(117, 55)
        Me.btnYesterday.TabIndex = 1
        Me.btnYesterday.Text = "Yesterday"
        Me.btnYesterday.UseVisualStyleBackColor = False
        '
        'btnCustomDates
        '
        Me.btnCustomDates.BackColor = System.Drawing.Color.LawnGreen
        Me.btnCustomDates.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCustomDates.Location = New System.Drawing.Point(275, 6)
        Me.btnCustomDates.Name = "btnCustomDates"
        Me.btnCustomDates.Size = New System.Drawing.Size(117, 55)
        Me.btnCustomDates.TabIndex = 2
        Me.btnCustomDates.Text = "Other"
        Me.btnCustomDates.UseVisualStyleBackColor = False
        '
        'datePickerStart
        '
        Me.datePickerStart.CalendarFont = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.datePickerStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.datePickerStart.Location = New System.Drawing.Point(10, 22)
        Me.datePickerStart.Name = "datePickerStart"
        Me.datePickerStart.Size = New System.Drawing.Size(112, 20)
        Me.datePickerStart.TabIndex = 3
        '
        'datePickerEnd
        '
        Me.datePickerEnd.CalendarFont = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.datePickerEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.datePickerEnd.Location = New System.Drawing.Point(146, 21)
        Me.datePickerEnd.Name = "datePickerEnd"
        Me.datePickerEnd.Size = New System.Drawing.Size(112, 20)
        Me.datePickerEnd.TabIndex = 4
        '
        'PanelCalendar
        '
        Me.PanelCalendar.Controls.Add(Me.lblTo)
        Me.PanelCalendar.Controls.Add(Me.lblFrom)
        Me.PanelCalendar.Controls.Add(Me.btnDone)
        Me.PanelCalendar.Controls.Add(Me.datePickerEnd)
        Me.PanelCalendar.Controls.Add(Me.datePickerStart)
        Me.PanelCalendar.Location = New System.Drawing.Point(4, 67)
        Me.PanelCalendar.Name = "PanelCalendar"
        Me.PanelCalendar.Size = New System.Drawing.Size(388, 236)
        Me.PanelCalendar.TabIndex = 5
        '
        'btnDone
        '
        Me.btnDone.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnDone.Image = CType(resources.GetObject("btnDone.Image"), System.Drawing.Image)
        Me.btnDone.Location = New System.Drawing.Point(309, 194)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(74, 38)
        Me.btnDone.TabIndex = 6
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(11, 6)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(30, 13)
        Me.lblFrom.TabIndex = 7
        Me.lblFrom.Text = "From"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(145, 5)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(20, 13)
        Me.lblTo.TabIndex = 8
        Me.lblTo.Text = "To"
        '
        'frmSelectDates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(396, 67)
        Me.Controls.Add(Me.PanelCalendar)
        Me.Controls.Add(Me.btnCustomDates)
        Me.Controls.Add(Me.btnYesterday)
        Me.Controls.Add(Me.btnToday)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectDates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Dates"
        Me.PanelCalendar.ResumeLayout(False)
        Me.PanelCalendar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnToday As System.Windows.Forms.Button
    Friend WithEvents btnYesterday As System.Windows.Forms.Button
    Friend WithEvents btnCustomDates As System.Windows.Forms.Button
    Friend WithEvents datePickerStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents datePickerEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents PanelCalendar As System.Windows.Forms.Panel
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
End Class
