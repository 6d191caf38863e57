''' <summary>
''' Settles an open order in cash. Load finds the order by the searched number and keeps its amount
''' due minus what is already paid. Each payment then records a row for the employee in txtEmpID and
''' shows the change. Once nothing remains, the payment closes the order, and Pay stays disabled
''' from then on.
''' </summary>
Public Class frmSettle
    Dim orderID As Decimal
    Dim amountDue As Decimal
    Dim payments As New DataSetPaymentsTableAdapters.tblPaymentsTableAdapter

    Private Sub frmSettle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Unticked, the number searched is a ticket number.
        Dim order As DataRow = New OrdersDataSetTableAdapters.tblOpenOrdersTableAdapter().GetDataByOrder(txtSearchOrderID.Text, Not ChkBoxOrder.Checked).Rows(0)
        orderID = order("OrderID")
        amountDue = order("AmoutDue") - payments.getTotalAmountPaid(orderID).GetValueOrDefault()
        ShowAmountDue()
    End Sub

    Private Sub ShowAmountDue()
        lblAmountDue.Text = "Amount Due: " & FormatCurrency(amountDue, My.Settings.NumberOfDecimals)
        btnPay.Enabled = amountDue > 0
    End Sub

    Private Sub btnPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPay.Click
        If Not IsNumeric(txtAmountTendered.Text) OrElse txtAmountTendered.Text <= 0 Then
            MsgBox("Enter the amount of cash tendered.", MsgBoxStyle.Exclamation)
            Return
        End If
        Dim tendered As Decimal = txtAmountTendered.Text
        ' Only up to the amount due counts as paid, and the rest is change. Example: with 12.50
        ' due, tendering 20 pays 12.50, shows 7.50 change and closes the order; tendering 5
        ' instead leaves 7.50 due.
        Dim paid As Decimal = Math.Min(tendered, amountDue)
        payments.Insert(orderID, txtEmpID.Text, 1, tendered, paid, Now, Nothing, Nothing, Nothing)
        amountDue -= paid
        lblChange.Text = "Change: " & FormatCurrency(tendered - paid, My.Settings.NumberOfDecimals)
        If amountDue = 0 Then
            Dim orders As New OrdersDataSetTableAdapters.tblOrdersTableAdapter
            orders.CloseOrder(orderID)
        End If
        txtAmountTendered.Clear()
        ShowAmountDue()
    End Sub
End Class
