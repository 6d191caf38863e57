''' <summary>
''' Builds a PIN keypad, looks the entered PIN up in the employees table and, on a match, copies
''' that employee's ID, names, SecurityLevel and IsCashier into the form's fields before closing
''' with OK. Other forms read those fields afterwards; frmMenu's save takes EmployeeID.Text from
''' this form.
''' </summary>
Public Class frmEmpValidator

    Public Sub New()
        InitializeComponent()
        ' Keypad digits 1 to 9 in three rows above Clear and OK, 0 between them.
        For d As Integer = 0 To 9
            ' Slot for the key: digits 1 to 9 take slots 0 to 8, three per row, and 0 takes slot
            ' 10. Example: d=5 gives i=4, column 1, two rows above Clear; d=0 gives i=10, column
            ' 1, in Clear's own row.
            Dim i As Integer = If(d = 0, 10, d - 1)
            ' Columns step by half the gap from Clear to OK, so column 2 lines up with OK. Rows
            ' step by Clear's height plus 6.
            Dim key As New virtualKeyboard.Key With {.Name = "btn" & d, .Text = d, .TabStop = False, .Font = btnOK.Font, .Size = btnClear.Size,
                .Location = New Point(btnClear.Left + (i Mod 3) * (btnOK.Left - btnClear.Left) \ 2, btnClear.Top - (3 - i \ 3) * (btnClear.Height + 6))}
            ' A Key does not take the focus when clicked, so txtPIN keeps it while digits are
            ' tapped.
            AddHandler key.Click, AddressOf digit_Click
            Me.Controls.Add(key)
        Next
    End Sub

    ''' <summary>
    ''' Each showing starts in the PIN box, as the first does, so digits typed on a keyboard go into it.
    ''' </summary>
    Private Sub frmEmpValidator_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Visible Then ActiveControl = txtPIN
    End Sub

    Private Sub digit_Click(ByVal sender As Object, ByVal e As EventArgs)
        txtPIN.AppendText(CType(sender, Button).Text)
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click, btnCancel.Click
        txtPIN.Clear()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The PIN box is cleared before the result is checked, so every attempt starts empty,
        ' including the next showing after a success. When several employees share a PIN, the
        ' first row is used.
        Dim employees As OrdersDataSet.tblEmployeesDataTable = New OrdersDataSetTableAdapters.tblEmployeesTableAdapter().GetDataByPIN(txtPIN.Text)
        txtPIN.Clear()
        If employees.Rows.Count = 0 Then
            If My.Settings.DefaultLanguage = "Español" Then
                MsgBox("PIN incorrecto.", MsgBoxStyle.Exclamation)
            Else
                MsgBox("Wrong PIN.", MsgBoxStyle.Exclamation)
            End If
            ActiveControl = txtPIN
            Return
        End If
        Dim employee As DataRow = employees.Rows(0)
        EmployeeID.Text = employee!EmployeeID
        EmpFirstName.Text = employee!FirstName
        EmpLastName.Text = employee!LastName
        SecurityLevel.Text = employee!SecurityLevel
        IsCashier.Text = employee!IsCashier
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
