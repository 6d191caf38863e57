Imports System.Runtime.ExceptionServices
Imports POS

Public Class OrderTests
    Inherits ProgramTests
    ' The customer screen's default instance, as the program opens it, with an employee of the
    ' given security level validated and the customer of the phone found.
    Private Shared Function OpenCustomerScreen(phone As String, Optional level As String = "2") As frmCustomers
        ' Unlike the customer tests, this uses the default frmCustomers instance. The level is
        ' passed so tests can place orders as a level-1 employee.
        With POS.My.MyProject.Forms.frmEmpValidator
            .EmployeeID.Text = "3"
            .EmpFirstName.Text = "Carla"
            .EmpLastName.Text = "Cashier"
            .SecurityLevel.Text = level
            .IsCashier.Text = "True"
        End With
        Dim form = POS.My.MyProject.Forms.frmCustomers
        form.Show()
        Ui.Pump()
        form.txtPhoneNumber.Text = phone
        form.btnSearch.PerformClick()
        Ui.Pump()
        Return form
    End Function

    ' A menu item of the test's own: Retail mode deletes the sample items.
    Private Shared Function AddItem(name As String, price As Decimal) As String
        ' Substring(6) keeps the last four digits of the ten-digit phone, so 5551234567 gives
        ' "Burger 4567". The suffix keeps names unique for the exact-text lookup in Touch.
        name = name & " " & UniquePhone().Substring(6)
        Scalar("INSERT INTO tblItems (ItemName, ItemPrice) VALUES (@p0, @p1)", name, price)
        Return name
    End Function

    Private Shared Sub Touch(menu As frmMenu, ParamArray items() As String)
        For Each item In items
            ' Single throws when no button, or more than one, has the text, so an item that is
            ' missing or duplicated on the menu fails the test.
            menu.flpItems.Controls.OfType(Of Button)().Single(Function(b) b.Text = item).PerformClick()
        Next
    End Sub

    ' New Order on the customer screen: the items touched, then Save.
    Private Shared Function PlaceOrder(customers As frmCustomers, ParamArray items() As String) As Decimal
        customers.btnNewOrder.PerformClick()
        Ui.Pump()
        Dim menu = POS.My.MyProject.Forms.frmMenu
        Touch(menu, items)
        menu.btnSave.PerformClick()
        Ui.Pump()
        ' Closing the non-modal screen disposes it, so the next My.Forms access creates a fresh
        ' default screen.
        customers.Close()
        ' The customer's newest order is taken as the one with the largest OrderID.
        Return CDec(Scalar("SELECT MAX(OrderID) FROM tblOrders WHERE CustomerID = @p0", CDec(customers.txtCustID.Text)))
    End Function

    ' Runs the action, which shows a dialog of type T modally, and the steps on that dialog once it
    ' is up; the steps must close it.
    Private Shared Sub OnDialog(Of T As Form)(action As Action, steps As Action(Of T))
        Dim failure As Exception = Nothing
        Dim shown = False
        ' action blocks inside ShowDialog's message loop, so a timer ticking in that loop polls
        ' every 100 ms for the first visible form of type T.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                ' If the dialog is not up yet, the check waits for the next tick.
                If dialog Is Nothing Then Return
                ' The timer is stopped before the steps run, so a modal dialog opened inside the
                ' steps does not run this handler again.
                timer.Stop()
                shown = True
                Try
                    Ui.Pump()
                    steps(dialog)
                Catch ex As Exception
                    ' An exception thrown in a Tick handler would reach the message loop instead
                    ' of the test. It is kept here and rethrown once action returns.
                    failure = ex
                    ' Without Close's validation, which a screen left open may fail.
                    dialog.DialogResult = DialogResult.Cancel
                End Try
            End Sub
        timer.Start()
        action()
        ' Disposing stops the polling even when no dialog ever appeared, and the shown check below
        ' then fails with the form's name.
        timer.Dispose()
        ' ExceptionDispatchInfo rethrows the exception with its original stack trace, so the
        ' failure points into the steps.
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.True(shown, GetType(T).Name & " was not shown")
    End Sub

    ' The customer screen as the main window's Customers button opens it: the PIN's employee, the
    ' screen shown modally and the customer of the phone found; the steps must close the screen.
    Private Shared Sub FromMainWindow(pin As String, phone As String, steps As Action(Of frmCustomers))
        Dim main = POS.My.MyProject.Forms.frmMain
        main.Show()
        ' The outer OnDialog waits for the customer screen. Its action is the inner OnDialog,
        ' which clicks Customers and enters the PIN on the validator. Once the PIN is accepted,
        ' the customer screen opens modally and the outer tick finds it.
        OnDialog(Of frmCustomers)(
            Sub() OnDialog(Of frmEmpValidator)(AddressOf main.btnCustomers.PerformClick,
                Sub(validator)
                    validator.txtPIN.Text = pin
                    validator.btnOK.PerformClick()
                End Sub),
            Sub(customers)
                customers.txtPhoneNumber.Text = phone
                customers.btnSearch.PerformClick()
                Ui.Pump()
                steps(customers)
            End Sub)
        main.Close()
    End Sub

    ''' <summary>
    ''' In these tests, index 2 is the open-orders tab and index 3 also lists closed orders, as the
    ''' settle test shows.
    ''' </summary>
    Private Shared Sub ShowTab(customers As frmCustomers, index As Integer)
        customers.TabControlCustomers.SelectedIndex = index
        Ui.Pump()
    End Sub

    Private Shared Function Amount(sql As String, ParamArray values() As Object) As Decimal
        Return CDec(Scalar(sql, values))
    End Function

    <Fact>
    Public Sub NewOrderIsSavedAsAnOpenOrderOfTheCustomer()
        Dim phone = UniquePhone()
        Dim customerID = AddCustomer(phone, "Olga", "Order")
        Dim burger = AddItem("Burger", 8.5D), fries = AddItem("Fries", 3.25D)
        Dim customers = OpenCustomerScreen(phone)
        customers.btnNewOrder.PerformClick()
        Ui.Pump()
        Dim menu = POS.My.MyProject.Forms.frmMenu
        Assert.True(menu.Visible)
        ' New Order shows the menu and minimizes the main window.
        Assert.Equal(FormWindowState.Minimized, POS.My.MyProject.Forms.frmMain.WindowState)
        Touch(menu, burger, fries)
        Assert.Equal(2, menu.dgvOrder.Rows.Count)
        ' The total is 8.5 + 3.25 = 11.75.
        Assert.Contains("11.75", menu.lblTotal.Text)
        ' The new order must take the next ticket number. An empty table gives DBNull, which
        ' counts as 0.
        Dim ticketBefore = Scalar("SELECT MAX(TicketNumber) FROM tblOrders")
        menu.btnSave.PerformClick()
        Ui.Pump()
        Assert.True(menu.IsDisposed)

        Dim orderID = Amount("SELECT OrderID FROM tblOrders WHERE CustomerID = @p0", customerID)
        Assert.Equal(11.75D, Amount("SELECT AmoutDue FROM tblOrders WHERE OrderID = @p0", orderID))
        Assert.Equal(3D, Amount("SELECT EmployeeID FROM tblOrders WHERE OrderID = @p0", orderID))
        Assert.Equal(If(ticketBefore Is DBNull.Value, 0, CInt(ticketBefore)) + 1, CInt(Scalar("SELECT TicketNumber FROM tblOrders WHERE OrderID = @p0", orderID)))
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM tblOrderDetails WHERE OrderID = @p0", orderID)))

        ShowTab(customers, 2)
        ' Opening tab 2 fills tblOpenOrders with this customer's open orders, here the single
        ' order just saved.
        Dim open = customers.OrdersDataSet.tblOpenOrders
        Assert.Equal(1, open.Rows.Count)
        Assert.Equal(orderID, CDec(open.Rows(0)("OrderID")))
        Assert.Equal(11.75D, CDec(open.Rows(0)("AmoutDue")))
        Assert.Equal("Olga Order", open.Rows(0)("CustomerFullName"))
        Assert.True(customers.btnRecall.Visible)
        Assert.True(customers.btnSettle.Visible)
        customers.Close()
    End Sub

    <Fact>
    Public Sub RecalledOrderShowsItsLinesAndTakesMore()
        Dim burger = AddItem("Burger", 8.5D), fries = AddItem("Fries", 3.25D), soda = AddItem("Soda", 1.75D)
        Dim customerID As Decimal
        ' The customer is added on the screen and the order taken there, then recalled.
        Using ui As New Ui(DialogResult.Yes)
            ' No customer has the fresh phone, so the screen enters a new customer with the phone
            ' filled in, and only the names are set before Save.
            FromMainWindow("2222", UniquePhone(),
                Sub(customers)
                    customers.CustomerNameTextBox.Text = "Rita"
                    customers.CustomerLastNameTextBox.Text = "Recall"
                    customers.btnSaveSettings.PerformClick()
                    customerID = CDec(customers.txtCustID.Text)
                    customers.btnNewOrder.PerformClick()
                    Ui.Pump()
                    Touch(POS.My.MyProject.Forms.frmMenu, burger, fries)
                    POS.My.MyProject.Forms.frmMenu.btnSave.PerformClick()
                    ShowTab(customers, 2)
                    ' Recall lists the customer's open orders under the customer's name. Recalling
                    ' from that list must close the customer screen and show the menu with that
                    ' order.
                    OnDialog(Of frmOpenOrders)(AddressOf customers.btnRecall.PerformClick,
                        Sub(list)
                            Assert.Equal("Rita Recall", list.Text)
                            Assert.Equal(1, list.dgvOrders.Rows.Count)
                            list.btnRecall.PerformClick()
                        End Sub)
                    Assert.False(customers.Visible, "The customer screen is still open.")
                End Sub)
        End Using
        ' The new customer has exactly one order, so the single-row query gives its ID.
        Dim orderID = Amount("SELECT OrderID FROM tblOrders WHERE CustomerID = @p0", customerID)
        Dim menu = POS.My.MyProject.Forms.frmMenu
        Ui.Pump()
        Assert.True(menu.Visible)
        ' The first cell of each line holds the item name, in the order the items were touched.
        Assert.Equal({burger, fries}, menu.dgvOrder.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        Assert.Contains("11.75", menu.lblTotal.Text)
        Touch(menu, soda)
        menu.btnSave.PerformClick()
        Ui.Pump()

        ' 11.75 + 1.75 = 13.5. Saving updates the same order, and the burger still appears once,
        ' so the recalled lines were not saved twice.
        Assert.Equal(13.5D, Amount("SELECT AmoutDue FROM tblOrders WHERE OrderID = @p0", orderID))
        Assert.Equal(3, CInt(Scalar("SELECT COUNT(*) FROM tblOrderDetails WHERE OrderID = @p0", orderID)))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM tblOrderDetails WHERE OrderID = @p0 AND ItemName = @p1", orderID, burger)))
    End Sub

    <Fact>
    Public Sub SettleTakesCashUntilPaidThenTheOrderIsHistory()
        Dim phone = UniquePhone()
        AddCustomer(phone, "Sid", "Settle")
        ' The Fries order stays open, while the Pizza order is settled. Each PlaceOrder gets a
        ' fresh default screen because the one before it was closed.
        Dim firstID = PlaceOrder(OpenCustomerScreen(phone), AddItem("Fries", 3.25D))
        Dim orderID = PlaceOrder(OpenCustomerScreen(phone), AddItem("Pizza", 12D))
        FromMainWindow("2222", phone,
            Sub(customers)
                ShowTab(customers, 2)
                ' The second order's item on the Open Orders tab is clicked, as a user picks it.
                Dim items = customers.DataRepeaterOrders.Controls.Cast(Of Control).Where(Function(c) c.Controls.ContainsKey("OrderIDLabel1")).ToList()
                Assert.Equal(2, items.Count)
                Dim second = items.Single(Function(c) c.Controls("OrderIDLabel1").Text = orderID.ToString())
                ' OnClick is protected, so reflection raises Click on the item itself. That picks
                ' the order that Settle then shows.
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(second, {EventArgs.Empty})
                OnDialog(Of frmSettle)(AddressOf customers.btnSettle.PerformClick,
                    Sub(settle)
                        Assert.Equal(orderID.ToString(), settle.txtSearchOrderID.Text)
                        Assert.Contains("12.00", settle.lblAmountDue.Text)
                        settle.txtAmountTendered.Text = "5"
                        settle.btnPay.PerformClick()
                        ' 5 paid against 12 leaves 7 due, and the order stays open.
                        Assert.Contains("7.00", settle.lblAmountDue.Text)
                        Assert.True(CBool(Scalar("SELECT OrderOpen FROM tblOrders WHERE OrderID = @p0", orderID)))
                        settle.txtAmountTendered.Text = "10"
                        settle.btnPay.PerformClick()
                        ' 10 tendered against the 7 due gives 3 change and 0 due. The payment rows
                        ' therefore add up to 12 paid and 15 tendered.
                        Assert.Contains("3.00", settle.lblChange.Text)
                        Assert.Contains("0.00", settle.lblAmountDue.Text)
                        Assert.False(settle.btnPay.Enabled)
                        settle.btnDone.PerformClick()
                    End Sub)
            End Sub)

        Assert.False(CBool(Scalar("SELECT OrderOpen FROM tblOrders WHERE OrderID = @p0", orderID)))
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM tblPayments WHERE OrderID = @p0 AND CashierID = 3 AND PaymentMethod = 1", orderID)))
        Assert.Equal(12D, Amount("SELECT SUM(AmountPaid) FROM tblPayments WHERE OrderID = @p0", orderID))
        Assert.Equal(15D, Amount("SELECT SUM(AmountTendered) FROM tblPayments WHERE OrderID = @p0", orderID))

        Dim history = OpenCustomerScreen(phone)
        ShowTab(history, 2)
        ' Only the unsettled first order is still open.
        Assert.Equal({firstID}, history.OrdersDataSet.tblOpenOrders.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("OrderID"))))
        ShowTab(history, 3)
        ' The history tab lists both orders, so they are sorted by ID before comparing.
        Assert.Equal({firstID, orderID}, history.OrdersDataSet.tblOpenOrders.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("OrderID"))).OrderBy(Function(id) id))
        ' The history's range: From tomorrow finds none; To today takes today's orders.
        history.DateTimePickerFrom.Value = Now.Date.AddDays(1)
        history.DateTimePickerTo.Value = Now.Date.AddDays(1)
        history.btnRefresh.PerformClick()
        Assert.Equal(0, history.OrdersDataSet.tblOpenOrders.Rows.Count)
        history.DateTimePickerFrom.Value = Now.Date
        history.DateTimePickerTo.Value = Now.Date
        history.btnRefresh.PerformClick()
        Assert.Equal(2, history.OrdersDataSet.tblOpenOrders.Rows.Count)
        history.Close()
    End Sub

    <Fact>
    Public Sub SettleBelowLevelTwoNeedsASecondEmployeeAboveLevelOne()
        Dim phone = UniquePhone()
        AddCustomer(phone, "Abe", "Authorize")
        Dim orderID = PlaceOrder(OpenCustomerScreen(phone, level:="1"), AddItem("Fries", 3.25D))
        FromMainWindow("1111", phone,
            Sub(customers)
                ShowTab(customers, 2)
                Assert.True(customers.btnRecall.Visible)
                ' A level-1 employee may recall orders but does not get Settle.
                Assert.False(customers.btnSettle.Visible)
                customers.btnDone.PerformClick()
            End Sub)

        ' A cashier signed in on a showing menu: the customer screen then has no security level.
        Dim settings = POS.My.MySettings.Default
        settings.AskPasswordForMenuEntry = False
        settings.CurrentCashierID = 3
        Dim menu = POS.My.MyProject.Forms.frmMenu
        menu.Show()
        Try
            FromMainWindow("2222", phone,
                Sub(customers)
                    ShowTab(customers, 2)
                    Using ui As New Ui(DialogResult.OK)
                        ' Settle asks for a second PIN here, and 1111, a level-1 employee, is
                        ' refused.
                        OnDialog(Of frmEmpValidator)(AddressOf customers.btnSettle.PerformClick,
                            Sub(validator)
                                validator.txtPIN.Text = "1111"
                                validator.btnOK.PerformClick()
                            End Sub)
                        Assert.Equal({"You are not authorized to receive payments."}, ui.Texts)
                    End Using
                    ' As in FromMainWindow, the outer OnDialog waits for settle while the inner
                    ' one enters 2222 on the validator. The settle screen then shows employee 3
                    ' and the order.
                    OnDialog(Of frmSettle)(
                        Sub() OnDialog(Of frmEmpValidator)(AddressOf customers.btnSettle.PerformClick,
                            Sub(validator)
                                validator.txtPIN.Text = "2222"
                                validator.btnOK.PerformClick()
                            End Sub),
                        Sub(settle)
                            Assert.Equal(orderID.ToString(), settle.txtSearchOrderID.Text)
                            Assert.Equal("3", settle.txtEmpID.Text)
                            Assert.Contains("3.25", settle.lblAmountDue.Text)
                            settle.btnDone.PerformClick()
                        End Sub)
                End Sub)
        Finally
            ' The settings are set to fixed values rather than to the ones read before the test.
            settings.AskPasswordForMenuEntry = True
            settings.CurrentCashierID = 0
            menu.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SettleRefusesAMissingOrNonNumericAmount()
        Dim phone = UniquePhone()
        AddCustomer(phone, "Nora", "Numbers")
        Dim orderID = PlaceOrder(OpenCustomerScreen(phone), AddItem("Soda", 1.75D))
        ' Settle is opened directly, with the order, the order check box and the employee filled
        ' in.
        Dim settle = POS.My.MyProject.Forms.frmSettle
        settle.txtSearchOrderID.Text = orderID.ToString()
        settle.ChkBoxOrder.Checked = True
        settle.txtEmpID.Text = "3"
        settle.Show()
        Ui.Pump()
        Using ui As New Ui(DialogResult.OK, DialogResult.OK)
            ' An empty amount and a non-numeric one each raise one message. Nothing is recorded,
            ' and the amount due stays at 1.75.
            For Each entry In {"", "ten"}
                settle.txtAmountTendered.Text = entry
                settle.btnPay.PerformClick()
            Next
            Assert.Equal(2, ui.Texts.Count)
        End Using
        Assert.Contains("1.75", settle.lblAmountDue.Text)
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM tblPayments WHERE OrderID = @p0", orderID)))
        settle.Close()
    End Sub
End Class
