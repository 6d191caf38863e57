''' <summary>
''' Shows a customer's open orders and reopens the chosen one in the menu form. The list is filled
''' only when flagCaller is 3, so for any other caller the grid stays empty.
''' </summary>
Public Class frmOpenOrders
    ''' <summary>
    ''' Who opened the list; 3 is the customer screen, which also sets customerID.
    ''' </summary>
    Public flagCaller As Integer
    Public customerID As String
    Dim openOrders As New OrdersDataSet.tblOpenOrdersDataTable

    Private Sub frmOpenOrders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If flagCaller = 3 Then
            Dim adapter As New OrdersDataSetTableAdapters.tblOpenOrdersTableAdapter
            adapter.FillByCustomerID(openOrders, customerID)
        End If
        dgvOrders.AutoGenerateColumns = False
        dgvOrders.DataSource = openOrders
    End Sub

    Private Sub btnRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall.Click
        If dgvOrders.CurrentRow IsNot Nothing Then
            ' The order number goes to frmMenu's default instance before Show, because its Load
            ' handler reads orderID to load the stored lines.
            frmMenu.orderID = dgvOrders.CurrentRow.DataBoundItem("OrderID")
            frmMenu.Show()
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
End Class
