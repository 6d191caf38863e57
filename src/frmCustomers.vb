' Runs the customer screen of a point-of-sale program: phone lookup, adding, editing and hiding
' customers, a postal-code-to-city lookup, and tabs for a customer's open orders and order
' history. Load picks the acting employee and the language, then searches and edits go through one
' binding source, while SaveAll pushes edits to the database through the shadowed Validate. A
' search that finds a customer refreshes the order totals, which then saves the row again. Settle
' and Recall hand over to other forms and end this screen through the overloaded Dispose. The
' on-screen keyboard is re-aimed by each box's Enter handler, so typing always reaches the box
' that has focus.
Imports System.Data.SqlClient
Imports System.Math
Public Class frmCustomers
    ''' <summary>
    ''' True from New until a successful SaveAll. btnDone uses it to save a new customer
    ''' automatically.
    ''' </summary>
    Dim flagNew As Boolean
    ''' <summary>
    ''' Set by the caller before the form loads. When True, New Order stays hidden in every path,
    ''' and Load does not read the employee from frmEmpValidator.
    ''' </summary>
    Public flagHideNewOrderButton  As Boolean
    ''' <summary>
    ''' Employee acting on this screen, filled once in Load. Its SecurityLevel decides whether
    ''' Settle is shown and whether it asks for another employee's authorization.
    ''' </summary>
    Dim Server As systemUtils.employee
    ''' <summary>
    ''' Fills the postal-code list first, so the lookup panel and the postal-code Leave handler have
    ''' data. Then it chooses the employee, the language and the retail labels, and starts with the
    ''' Info tab disabled and focus in the phone search box.
    ''' </summary>
    Private Sub frmCustomers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TblZipCityTableAdapter.FillByZipCity(Me.DataSetCustomers.tblZipCity)
        ' The stored cashier is used only when no password is asked for menu entry, a cashier ID
        ' above zero is saved and the menu form is visible. In every other case the employee comes
        ' from the validator dialog's fields.
        If Not My.Settings.AskPasswordForMenuEntry And My.Settings.CurrentCashierID>0 And frmMenu.Visible Then
            Server.Id = My.Settings.CurrentCashierID
            Server.FirstName = My.Settings.CurrentCashierName
            Server.LastName  = ""
            Server.IsCashier = True
        Else
            ' When New Order is hidden and the first branch does not apply, Server keeps its
            ' default field values. Settle then falls back to asking for authorization.
            If Not flagHideNewOrderButton Then
                Server.Id = frmEmpValidator.EmployeeID.Text
                Server.FirstName = frmEmpValidator.EmpFirstName.Text
                Server.LastName = frmEmpValidator.EmpLastName.Text
                Server.SecurityLevel = frmEmpValidator.SecurityLevel.Text
                Server.IsCashier = frmEmpValidator.IsCashier.Text()

            End If
        End If

        If My.Settings.DefaultLanguage = "Español" Then
            systemUtils.setSpanishText(Me.TabControlCustomers.Controls)
            systemUtils.setSpanishText(Me.TabControlCustomers.TabPages("TabPageCustomerInfo").Controls)
            systemUtils.setSpanishText(Me.TabControlCustomers.TabPages("TabPageSearchCustomer").Controls)

            systemUtils.setSpanishText(Me.PanelCityLookup.Controls)
            systemUtils.setSpanishText(Me.GroupBoxActions.Controls)

            ' Headers are set by column position, so these indexes must follow the grid's column
            ' order (phone, first name, last name, address, city, postal code).
            Me.TblCustomersDataGridView.Columns(0).HeaderText = "Teléfono"
            Me.TblCustomersDataGridView.Columns(1).HeaderText = "Nombre"
            Me.TblCustomersDataGridView.Columns(2).HeaderText = "Apellido"
            Me.TblCustomersDataGridView.Columns(3).HeaderText = "Dirección"
            Me.TblCustomersDataGridView.Columns(4).HeaderText = "Ciudad"
            Me.TblCustomersDataGridView.Columns(5).HeaderText = "Cod. Postal"
            Me.TblZipCityDataGridView.Columns(0).HeaderText = "Cod. Postal"
            Me.TblZipCityDataGridView.Columns(1).HeaderText = "Ciudad"

            Me.TabPageOpenOrders.Text = "Ordenes Abiertas"
        End If
        ' The Info tab stays read-only until New or Edit enables it, so a found customer cannot be
        ' changed by accident.
        Me.TabControlCustomers.TabPages("TabPageCustomerInfo").Enabled = False
        If flagHideNewOrderButton Then
            Me.btnNewOrder.Visible = False
        End If
        ' Retail mode relabels orders as invoices and sales. The Spanish branch overrides the
        ' English tab text set just above.
        If My.Settings.RetailMode Then
            Me.lblTable.Visible = False
            Me.TabPageOpenOrders.Text = "Open Invoices"
            If My.Settings.DefaultLanguage = "Español" Then
                Me.TabPageOpenOrders.Text = "Ordenes Abiertas"
                Me.btnNewOrder.Text = "Nueva Venta"
            Else
                Me.btnNewOrder.Text = "New Sale"
            End If
        End If

        ' The history range opens at one month back to today. The history fill adds a day to the
        ' end so that today's orders count.
        Me.DateTimePickerFrom.Value = Now.Date.AddMonths(-1)
        Me.DateTimePickerTo.Value = Now.Date


        ' The keyboard first types into the customer phone box. Its return key is wired to click
        ' Search.
        VirtualKeyboard1.setTarget(Me.CustomerPhoneTextBox)

        VirtualKeyboard1.SetBtnReturnBehavior(True)
        VirtualKeyboard1.setBtnTarget(Me.btnSearch)
        PanelCityLookup.Hide()
        Me.txtPhoneNumber.Select()
    End Sub

    ''' <summary>
    ''' Each Enter handler points the on-screen keyboard at the box being entered and passes that
    ''' box's current text, so typing continues from what is already there.
    ''' </summary>
    Private Sub CustomerPhoneTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomerPhoneTextBox.Enter
        VirtualKeyboard1.setTarget(CustomerPhoneTextBox)
        VirtualKeyboard1.getPreviuosText(CustomerPhoneTextBox.Text)
    End Sub

    Private Sub CustomerNameTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomerNameTextBox.Enter
        VirtualKeyboard1.setTarget(CustomerNameTextBox)
        VirtualKeyboard1.getPreviuosText(CustomerNameTextBox.Text)
    End Sub

    Private Sub CustomerLastNameTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomerLastNameTextBox.Enter
        VirtualKeyboard1.setTarget(CustomerLastNameTextBox)
        VirtualKeyboard1.getPreviuosText(CustomerLastNameTextBox.Text)
    End Sub

    Private Sub CustomerAddressTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomerAddressTextBox.Enter
        VirtualKeyboard1.setTarget(CustomerAddressTextBox)
        VirtualKeyboard1.getPreviuosText(CustomerAddressTextBox.Text)
    End Sub

    Private Sub CustomerCityTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomerCityTextBox.Enter
        VirtualKeyboard1.setTarget(CustomerCityTextBox)
        VirtualKeyboard1.getPreviuosText(CustomerCityTextBox.Text)
    End Sub

    Private Sub CustomerPostalCodeTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomerPostalCodeTextBox.Enter
        VirtualKeyboard1.setTarget(CustomerPostalCodeTextBox)
        VirtualKeyboard1.getPreviuosText(CustomerPostalCodeTextBox.Text)
    End Sub

    Private Sub CustomerNotesTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomerNotesTextBox.Enter
        VirtualKeyboard1.setTarget(CustomerNotesTextBox)
        VirtualKeyboard1.getPreviuosText(CustomerNotesTextBox.Text)
    End Sub

    Private Sub CustomerDeliveryChargeTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomerDeliveryChargeTextBox.Enter
        VirtualKeyboard1.setTarget(CustomerDeliveryChargeTextBox)
        VirtualKeyboard1.getPreviuosText(CustomerDeliveryChargeTextBox.Text)
    End Sub

    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click
        SaveAll()
    End Sub

    ''' <summary>
    ''' Does nothing unless the phone box has text, so a customer is never stored without a phone
    ''' number. Any database error is shown as a message and leaves the buttons as they were.
    ''' </summary>
    Private Sub SaveAll()
        Try
            If Not String.IsNullOrEmpty(CustomerPhoneTextBox.Text) Then
                ' Marks the row visible. Delete writes False through the same box, and the search
                ' shows only visible customers.
                VisibleTextBox.Text = True
                ' The created date is stamped only once, on the first save, so later edits keep
                ' the original date.
                If String.IsNullOrEmpty(CustomerCreatedDateTextBox.Text) Then
                    CustomerCreatedDateTextBox.Text = Now
                End If
                ' Writes the box texts into the current row before EndEdit commits it and Update
                ' sends inserts and changes to the database.
                Me.Validate()
                Me.TblCustomersBindingSource.EndEdit()
                Me.TblCustomersTableAdapter.Update(Me.DataSetCustomers.tblCustomers)
                ' Mono's binding keeps showing a new row's temporary ID after Update until this.
                Me.TblCustomersBindingSource.ResetBindings(False)
                btnNewCustomer.Enabled = True
                btnEdit.Enabled = True
                btnDelete.Enabled = True
                btnSaveSettings.Visible = False
                If flagHideNewOrderButton Then
                    Me.btnNewOrder.Visible = False
                Else
                    Me.btnNewOrder.Visible = True
                End If

                ' Clearing the flag stops btnDone from saving the same new customer a second time.
                flagNew = False

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the bound boxes' texts into the customer row, as Validate and EndEdit do on Windows.
    ''' Under Mono, Validate does nothing, EndEdit writes no box and a box on a tab not yet shown is
    ''' not bound, so values set in code (the created date, the postal code looked up, the order
    ''' totals) would not be saved. An empty box, or a text its column does not take, is left out.
    ''' </summary>
    Private Shadows Function Validate() As Boolean
        ' Depth-first walk of every control on the form using an explicit stack, starting from the
        ' form itself, so nested panels and tab pages are reached.
        Dim customer As DataRowView = TblCustomersBindingSource.Current
        Dim boxes As New Stack(Of Control)({Me})
        Do While boxes.Count > 0
            Dim box As Control = boxes.Pop()
            For Each child As Control In box.Controls
                boxes.Push(child)
            Next
            For Each boxBinding As Binding In box.DataBindings
                ' Only bindings to the customers source are copied, and only from non-empty boxes,
                ' so an empty box keeps the row's existing value.
                If boxBinding.DataSource Is TblCustomersBindingSource And box.Text <> "" Then
                    Try
                        ' A text that does not convert to the column's type, such as letters in a
                        ' numeric column, throws and is skipped. The rest of the boxes are still
                        ' written.
                        customer(boxBinding.BindingMemberInfo.BindingField) = box.Text
                    Catch ex As Exception
                    End Try
                End If
            Next
        Loop
        Return True
    End Function

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewCustomer.Click
        flagNew = True
        ' New rows are entered on the Info tab. Delete, Edit and New Order stay unavailable until
        ' the row is saved, and New is disabled so only one new row is pending.
        TabControlCustomers.SelectedTab = TabControlCustomers.TabPages("TabPageCustomerInfo")
        TabControlCustomers.TabPages("TabPageCustomerInfo").Enabled = True
        btnDelete.Enabled = False
        btnEdit.Enabled = False
        btnSaveSettings.Enabled = True
        btnSaveSettings.Visible = True
        btnNewCustomer.Enabled = False
        btnNewOrder.Visible = False

        TblCustomersBindingSource.AddNew()
        ' Mono's AddNew leaves the position on the found customer; this makes the new row current.
        TblCustomersBindingSource.Position = TblCustomersBindingSource.Count - 1

        CustomerPhoneTextBox.Focus()

    End Sub

    Private Sub txtPhoneNumber_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhoneNumber.Enter
        VirtualKeyboard1.setTarget(txtPhoneNumber)
        VirtualKeyboard1.getPreviuosText(txtPhoneNumber.Text)
    End Sub

    ''' <summary>
    ''' Reloads the customer table with the rows matching the typed phone number. The binding source
    ''' count then decides between offering a new customer and showing the found one.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim Message As String
        If My.Settings.DefaultLanguage = "Español" Then
            Message = "Cliente no encontrado. Desea añadir un nuevo cliente?"
        Else
            Message = "Customer not found. Do you want to add a new customer?"

        End If
        Me.TblCustomersTableAdapter.FillByPhoneNumber(Me.DataSetCustomers.tblCustomers, txtPhoneNumber.Text)
        If TblCustomersBindingSource.Count = 0 Then
            btnDelete.Enabled = False

            ' Choosing Yes opens a blank customer row. Choosing No clears the search box for the
            ' next number.
            If MsgBox(Message, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                btnNew_Click(sender, e)
                ' The search text is copied into the new customer only when it has at least 7
                ' characters. For example, "5551234" is copied, while "555" leaves the phone box
                ' empty for a full entry.
                If txtPhoneNumber.Text.Length >= 7 Then
                    CustomerPhoneTextBox.Text = txtPhoneNumber.Text
                    CustomerNameTextBox.Select()

                End If

            Else
                txtPhoneNumber.Clear()
            End If

        Else
            btnDelete.Enabled = True
            btnEdit.Enabled = True
            ' Loads the found customer's order totals. This also saves the customer row through
            ' SaveAll.
            refreshCustomerHistory()
            If flagHideNewOrderButton = False Then
                btnNewOrder.Visible = True
            End If

        End If

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' Edit only opens the Info tab when a customer is loaded. Focus goes to the address, as
        ' the phone number was just used to find the customer.
        If TblCustomersBindingSource.Count > 0 Then
            TabControlCustomers.SelectedTab = TabControlCustomers.TabPages("TabPageCustomerInfo")
            TabControlCustomers.TabPages("TabPageCustomerInfo").Enabled = True
            btnNewOrder.Visible = False
            btnSaveSettings.Visible = True
            btnSaveSettings.Enabled = True
            CustomerAddressTextBox.Focus()
        End If
    End Sub

    Private Sub txtPhoneNumber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPhoneNumber.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnSearch_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Hides the customer instead of deleting the row. The confirmation shows the grid's current
    ''' first and last name.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim messageText As String
        If My.Settings.DefaultLanguage = "Español" Then
            messageText = "Desea eliminar el cliente: "
        Else
            messageText = "Do you want to delete customer: "
        End If
        If MsgBox(messageText & Me.TblCustomersDataGridView.CurrentRow.Cells(1).Value & " " & Me.TblCustomersDataGridView.CurrentRow.Cells(2).Value, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Writing False through the visible box and then calling Validate and EndEdit puts the
            ' flag in the row. The adapter query then marks the customer invisible by its ID.
            VisibleTextBox.Text = False

            Try
                Me.Validate()
                Me.TblCustomersBindingSource.EndEdit()
                TblCustomersTableAdapter.SetCustomerInvisible(CustomerIDTextBox.Text)
                txtPhoneNumber.Text = ""
                ' Refills with an empty phone number, so the customer just hidden is no longer
                ' listed.
                Me.TblCustomersTableAdapter.FillByPhoneNumber(Me.DataSetCustomers.tblCustomers, txtPhoneNumber.Text)
                btnDelete.Enabled = False
                TabControlCustomers.SelectTab("TabPageSearchCustomer")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnZipLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZipLookup.Click
        ' Narrows the tab control to make room for the lookup panel, and disables it and the
        ' actions so only the panel can be used until Done or Cancel.
        TabControlCustomers.Width = 483
        TabControlCustomers.Enabled = False
        GroupBoxActions.Enabled = False
        Me.TblZipCityTableAdapter.FillByZipCity(Me.DataSetCustomers.tblZipCity)
        PanelCityLookup.Show()
    End Sub

    Private Sub btnZipSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZipSearch.Click
        ' Replaces the postal-code list with the matches for the typed code. With no match the
        ' list stays empty, and Done leaves the customer's boxes untouched.
        Me.TblZipCityTableAdapter.FillByZipCode(Me.DataSetCustomers.tblZipCity, txtZipCode.Text)

        If TblZipCityBindingSource.Count = 0 Then
            MsgBox("Postal code not found.")


        End If

    End Sub

    Private Sub btnZipLookupDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZipLookupDone.Click
        TabControlCustomers.Width = 885
        PanelCityLookup.Hide()
        TabControlCustomers.Enabled = True
        GroupBoxActions.Enabled = True
        ' Copies the selected row's postal code and city (cells 0 and 1) into the customer, then
        ' moves on to the delivery charge.
        If TblZipCityBindingSource.Count > 0 Then
            CustomerPostalCodeTextBox.Text = Me.TblZipCityDataGridView.CurrentRow.Cells(0).Value
            CustomerCityTextBox.Text = Me.TblZipCityDataGridView.CurrentRow.Cells(1).Value
            CustomerDeliveryChargeTextBox.Select()
        Else
            CustomerPostalCodeTextBox.Select()
        End If

    End Sub


    Private Sub txtZipCode_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZipCode.Enter
        VirtualKeyboard1.setTarget(txtZipCode)
        VirtualKeyboard1.getPreviuosText(txtZipCode.Text)
    End Sub

    ''' <summary>
    ''' Cancel restores the layout like Done but copies nothing into the customer.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        TabControlCustomers.Width = 885
        PanelCityLookup.Hide()
        TabControlCustomers.Enabled = True
        GroupBoxActions.Enabled = True
    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click, btnUp.Click
        TblCustomersBindingSource.MovePrevious()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click, btnDown.Click
        TblCustomersBindingSource.MoveNext()
    End Sub
    ''' <summary>
    ''' Looks up the city for a typed postal code. The city is filled only on exactly one match, so
    ''' a code shared by two cities, or an unknown one, leaves the city for the user to type.
    ''' </summary>
    Private Sub CustomerPostalCodeTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomerPostalCodeTextBox.Leave
        txtZipCode.Text = CustomerPostalCodeTextBox.Text
        Me.TblZipCityTableAdapter.FillByZipCode(Me.DataSetCustomers.tblZipCity, txtZipCode.Text)
        If Me.TblZipCityBindingSource.Count = 1 Then
            CustomerCityTextBox.Text = TblZipCityDataGridView.CurrentRow.Cells(1).Value

            CustomerNotesTextBox.Select()
        Else
            ' On no single match, the search box is cleared and the list is refilled with an empty
            ' code.
            txtZipCode.Text = ""
            Me.TblZipCityTableAdapter.FillByZipCode(Me.DataSetCustomers.tblZipCity, txtZipCode.Text)
        End If


    End Sub

    ''' <summary>
    ''' Returns to tab 1. With no customer loaded the dialog closes as Cancel. Otherwise a pending
    ''' new customer is saved.
    ''' </summary>
    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Me.TabControlCustomers.SelectedIndex = 1
        If Me.TblCustomersBindingSource.Count = 0 Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
        If flagNew Then
            btnSaveSettings_Click(sender, e)
        End If
    End Sub

    Private Sub btnNewOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewOrder.Click
        ' The flag tells the menu that the order is a delivery started from this screen. The main
        ' window is minimized behind the menu.
        frmMenu.flagDeliveryOrderFromCustomerScreen = True
        frmMenu.Show()
        frmMain.WindowState = FormWindowState.Minimized

    End Sub

    ''' <summary>
    ''' Fills the customer's orders. When there are any, it reads the count, the total spent, the
    ''' last order date and the last amount, with money formatted to the configured decimals, then
    ''' saves the row so these totals are stored with the customer.
    ''' </summary>
    Private Sub refreshCustomerHistory()
        If Not String.IsNullOrEmpty(txtCustID.Text) Then
            Me.TblCustomerOrdersTableAdapter.Fill(Me.DataSetCustomers.tblCustomerOrders, txtCustID.Text)
            If TblCustomerOrdersBindingSource.Count > 0 Then
                txtTotalOrdersCount.Text = Me.TblCustomerOrdersTableAdapter.GetOrderCount(txtCustID.Text)
                txtTotalSpent.Text = FormatCurrency((Me.TblCustomerOrdersTableAdapter.GetTotalSpentByCustomer(txtCustID.Text)), My.Settings.NumberOfDecimals)
                txtLastOrderDate.Text = Me.TblCustomerOrdersTableAdapter.GetLastOrderDatebyCustomer(txtCustID.Text)
                txtLastOrderAmount.Text = FormatCurrency(Me.TblCustomerOrdersTableAdapter.GetLastOrderAmountByCustomer(txtCustID.Text), My.Settings.NumberOfDecimals)
                SaveAll()
            Else
                ' A customer without orders shows zeros. The row is not saved in this case.
                txtTotalOrdersCount.Text = 0
                txtTotalSpent.Text = 0
                txtLastOrderDate.Text = ""
                txtLastOrderAmount.Text = 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' Focus that lands on the keyboard control goes straight back to the phone search box, so
    ''' keystrokes always have a text target.
    ''' </summary>
    Private Sub VirtualKeyboard1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles VirtualKeyboard1.Enter
        txtPhoneNumber.Focus()
    End Sub

    Private Sub txtPhoneNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPhoneNumber.TextChanged
        ' When the keyboard's return key produced this change, asterisks are stripped from the
        ' number and the search runs at once.
        If VirtualKeyboard1.btnReturnClicked Then

            txtPhoneNumber.Text = txtPhoneNumber.Text.Replace("*", "")

            btnSearch_Click(sender, e)
        End If
        ' Keeps the caret at the end, so further keyboard input appends to the number.
        txtPhoneNumber.SelectionStart = txtPhoneNumber.TextLength

    End Sub

    ''' <summary>
    ''' Set while the handler below moves the selection itself. Mono raises SelectedIndexChanged for
    ''' each of those moves, so without it the handler would run itself without end.
    ''' </summary>
    Dim flagTabMoving As Boolean

    ''' <summary>
    ''' Tab 2 shows open orders and tab 3 order history, and both hide the customer actions. Any
    ''' other tab restores those actions and hides Settle and Recall.
    ''' </summary>
    Private Sub TabControlCustomers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlCustomers.SelectedIndexChanged
        If flagTabMoving Then Exit Sub
        If TabControlCustomers.SelectedIndex = 2 Then
            btnNewCustomer.Visible = False
            btnDelete.Visible = False
            btnEdit.Visible = False
            btnNewOrder.Visible = False
            flagTabMoving = True
            ' Bounces through tab 1 and back, so the selected tab ends up unchanged.
            TabControlCustomers.SelectedIndex = 1
            TabControlCustomers.SelectedIndex = 2
            flagTabMoving = False
            If Not String.IsNullOrEmpty(txtCustID.Text) Then
                ' The ID text is compared as a number, so a customer ID of 0 loads no orders.
                If txtCustID.Text > 0 Then
                    TblOpenOrdersTableAdapter.FillByCustomerID(OrdersDataSet.tblOpenOrders, txtCustID.Text)
                    If TblOpenOrdersBindingSource.Count = 0 Then
                        btnSettle.Visible = False
                        btnRecall.Visible = False
                    Else
                        ' Security level 1 can recall an open order but cannot settle it.
                        If Server.SecurityLevel = 1 Then
                            btnSettle.Visible = False
                        Else btnSettle.Visible = True
                        End If

                        btnRecall.Visible = True

                    End If

                End If

            End If
        ElseIf TabControlCustomers.SelectedIndex = 3 Then
            btnNewCustomer.Visible = False
            btnDelete.Visible = False
            btnEdit.Visible = False
            btnNewOrder.Visible = False
            flagTabMoving = True
            TabControlCustomers.SelectedIndex = 1
            TabControlCustomers.SelectedIndex = 3
            flagTabMoving = False
            If Not String.IsNullOrEmpty(txtCustID.Text) Then
                If txtCustID.Text > 0 Then
                    ' One day is added to the end date, so orders from any time on the last chosen
                    ' day fall inside the range.
                    TblOpenOrdersTableAdapter.FillByCustomerIDHistory(OrdersDataSet.tblOpenOrders, txtCustID.Text, DateTimePickerFrom.Value, DateTimePickerTo.Value.AddDays(1))
                    ' When history rows exist, Settle and Recall keep whatever visibility they
                    ' already had.
                    If TblOpenOrdersBindingSource.Count = 0 Then
                        btnSettle.Visible = False
                        btnRecall.Visible = False


                    End If

                End If

            End If
        Else
            btnNewCustomer.Visible = True
            btnDelete.Visible = True
            btnEdit.Visible = True
            btnNewOrder.Visible = Not flagHideNewOrderButton
            btnSettle.Visible = False
            btnRecall.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the settle form for the selected open order with the acting employee. A level of 1 or
    ''' below first needs a manager or cashier to authorize, and that employee's level is checked
    ''' instead.
    ''' </summary>
    Private Sub btnSettle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettle.Click
        If Server.SecurityLevel > 1 Then

            With frmSettle
                ' The order ID is read from the label in the repeater's current item, so the order
                ' the user selected is the one settled.
                .txtSearchOrderID.Text =  Me.DataRepeaterOrders.CurrentItem.Controls.Item("OrderIDLabel1").Text
                .ChkBoxOrder.Checked =  True
                .txtEmpID.Text = Server.Id
                Me.Dispose()
                If .ShowDialog() = DialogResult.OK Then
                End If
                .Close()
            End With

        Else
            With frmEmpValidator
                .txtTitle.Text =  "Manager or Cashier Authorization required"
                If .ShowDialog() = DialogResult.OK Then
                    Dim emp As systemUtils.employee
                    emp.Id = .EmployeeID.Text
                    emp.FirstName =  .EmpFirstName.Text
                    emp.LastName = .EmpLastName.Text
                    emp.SecurityLevel = .SecurityLevel.Text
                    emp.IsCashier = .IsCashier.Text

                    frmSettle.txtEmpID.Text = emp.Id
                    ' Only an authorizer above level 1 may take payment. Otherwise the settle form
                    ' is not shown.
                    If emp.SecurityLevel > 1 Then

                        With frmSettle
                            .txtSearchOrderID.Text = Me.DataRepeaterOrders.CurrentItem.Controls.Item("OrderIDLabel1").Text
                            .txtEmpID.Text = emp.Id
                            Me.Dispose()
                            If .ShowDialog() = DialogResult.OK Then
                            End If
                            .Close()
                        End With
                    Else
                        MsgBox("You are not authorized to receive payments.", MsgBoxStyle.Information, "Access Denied")
                    End If

                End If
                .Close()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Settle and Recall dispose this screen before they show their dialog. Under Mono, a modal form
    ''' disposed inside its own modal loop posts the quit that ends that loop: the dialog shown next
    ''' takes it and closes at once, and this loop never ends. While modal, the screen's result is
    ''' set and it is hidden instead, which ends the loop as Close does but without Close's
    ''' validation: a customer added here fails it, as the empty order count does not parse.
    ''' frmMain disposes the screen once its loop is over.
    ''' </summary>
    Private Overloads Sub Dispose()
        If Modal Then DialogResult = DialogResult.Cancel : Hide() Else MyBase.Dispose()
    End Sub

    Private Sub btnRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall.Click
        ' Recall only runs when the menu is not choosing a table for an entree.
        If Not frmMenu.setTableFromEntree Then
            With frmOpenOrders
                ' Caller code 3 tells the open-orders form that it was opened from the customer
                ' screen. The window title shows the customer's name.
                .flagCaller = 3
                .customerID = txtCustID.Text
                .Text = lblCustomerName2.Text
                Me.Dispose()
                If .ShowDialog() = DialogResult.OK Then
                End If
                .Close()
            End With

        End If
    End Sub

    ''' <summary>
    ''' Reloads the history for the current date range. This is the same query the history tab runs
    ''' when it is entered, so changing the dates takes effect without leaving the tab.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        If Not String.IsNullOrEmpty(txtCustID.Text) Then
            If txtCustID.Text > 0 Then
                TblOpenOrdersTableAdapter.FillByCustomerIDHistory(OrdersDataSet.tblOpenOrders, txtCustID.Text, DateTimePickerFrom.Value, DateTimePickerTo.Value.AddDays(1))
                If TblOpenOrdersBindingSource.Count = 0 Then
                    btnSettle.Visible = False
                    btnRecall.Visible = False
                End If

            End If

        End If
    End Sub
End Class
