Public Class frmMenu
    Public flagDeliveryOrderFromCustomerScreen As Boolean
    ''' <summary>
    ''' Recall waits while this is set; no form of this program sets it.
    ''' </summary>
    Public setTableFromEntree As Boolean
    ''' <summary>
    ''' The recalled order, set by frmOpenOrders before Show; 0 takes a new order.
    ''' </summary>
    Public orderID As Decimal
    Dim customerID As Nullable(Of Decimal)
    Dim lines As New OrdersDataSet.tblOrderDetailsDataTable
    Dim details As New OrdersDataSetTableAdapters.tblOrderDetailsTableAdapter
    Dim orders As New OrdersDataSetTableAdapters.tblOrdersTableAdapter

    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each item As DataRow In details.GetDataMenuItems().Rows
            Dim btnItem As New Button With {.Text = item("ItemName"), .Tag = item, .Size = New Size(110, 60)}
            AddHandler btnItem.Click, AddressOf btnItem_Click
            flpItems.Controls.Add(btnItem)
        Next
        If orderID > 0 Then
            details.FillByOrderID(lines, orderID)
        ElseIf flagDeliveryOrderFromCustomerScreen AndAlso IsNumeric(frmCustomers.txtCustID.Text) Then
            ' The customer screen's current customer, read now since that screen may close first.
            customerID = frmCustomers.txtCustID.Text
        End If
        dgvOrder.AutoGenerateColumns = False
        dgvOrder.DataSource = lines
        ShowTotal()
    End Sub

    Private Sub btnItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim item As DataRow = sender.Tag
        lines.Rows.Add(Nothing, Nothing, item("ItemID"), item("ItemName"), 1, item("Price"))
        ShowTotal()
    End Sub

    Private Function Total() As Decimal
        For Each line As DataRow In lines.Rows
            Total += line("Quantity") * line("Price")
        Next
    End Function

    Private Sub ShowTotal()
        lblTotal.Text = "Total: " & FormatCurrency(Total(), My.Settings.NumberOfDecimals)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If orderID = 0 Then
            Dim employeeID As Nullable(Of Decimal)
            If IsNumeric(frmEmpValidator.EmployeeID.Text) Then
                employeeID = frmEmpValidator.EmployeeID.Text
            End If
            orderID = orders.InsertOrder(Now, customerID, employeeID, Total())
        Else
            orders.UpdateAmountDue(Total(), orderID)
        End If
        ' Lines loaded with a recalled order are already stored; only the added ones are inserted.
        For Each line As DataRow In lines.Select("", "", DataViewRowState.Added)
            details.Insert(orderID, line("ItemID"), line("ItemName"), line("Quantity"), line("Price"))
        Next
        Close()
    End Sub
End Class
