Imports POS

Public Class EmployeeAndKeyboardTests

    ''' <summary>Clicks the key named btn + key, as a user taps it.</summary>
    Private Shared Sub Press(keys As Control, key As String)
        CType(keys.Controls("btn" & key), Button).PerformClick()
    End Sub

    Private Shared Sub Tap(keys As Control, text As String)
        For Each c In text
            Press(keys, c)
        Next
    End Sub

    ''' <summary>Validates a PIN in the validator's default instance, as the main window does before the customer screen.</summary>
    Private Shared Function Validate(pin As String) As DialogResult
        Dim validator = POS.My.MyProject.Forms.frmEmpValidator
        Return Ui.ShowDialog(validator, Sub()
                                            Tap(validator, pin)
                                            validator.btnOK.PerformClick()
                                        End Sub)
    End Function

    <Fact>
    Public Sub PinGivesTheEmployeeAndAWrongPinIsRefusedUntilARightOne()
        Dim validator As New frmEmpValidator
        Using ui As New Ui(DialogResult.OK)
            Dim result = Ui.ShowDialog(validator,
                Sub()
                    Tap(validator, "9999")
                    validator.btnOK.PerformClick()
                    Assert.Equal({"Wrong PIN."}, ui.Texts)
                    Assert.True(validator.Visible)
                    Assert.Equal("", validator.txtPIN.Text)
                    Tap(validator, "2222")
                    validator.btnOK.PerformClick()
                End Sub)
            Assert.Equal(DialogResult.OK, result)
        End Using
        Assert.Equal({"3", "Carla", "Cashier", "2", "True"},
                     {validator.EmployeeID.Text, validator.EmpFirstName.Text, validator.EmpLastName.Text, validator.SecurityLevel.Text, validator.IsCashier.Text})
    End Sub

    <Fact>
    Public Sub CancelClosesTheValidatorWithCancel()
        Dim validator As New frmEmpValidator
        Assert.Equal(DialogResult.Cancel, Ui.ShowDialog(validator, Sub()
                                                                     Tap(validator, "1234")
                                                                     validator.btnCancel.PerformClick()
                                                                 End Sub))
    End Sub

    ''' <summary>Runs the steps once the form shows (as a dialog of the code under test), then closes it.</summary>
    Private Shared Function WhenShown(form As Form, steps As Action) As Timer
        Dim watch As New Timer With {.Interval = 100}
        AddHandler watch.Tick, Sub()
                                   If Not form.Visible Then Return
                                   watch.Stop()
                                   steps()
                                   If form.Visible Then form.Close()
                               End Sub
        watch.Start()
        Return watch
    End Function

    <Fact>
    Public Sub ALevelOneEmployeeValidatedBeforeTheCustomerScreenIsAskedForAuthorizationOnSettle()
        Dim phone = UniquePhone()
        Dim customerID = AddCustomer(phone, "Olga", "Open")
        Scalar("INSERT INTO tblOrders (TicketNumber, OrderDate, CustomerID, EmployeeID, AmoutDue, OrderOpen) VALUES (1, GETDATE(), @p0, 1, 10, 1)", customerID)
        Assert.Equal(DialogResult.OK, Validate("1111"))
        Dim title = ""
        Using form As New frmCustomers, ui As New Ui(DialogResult.OK)
            form.Show()
            Ui.Pump()
            form.txtPhoneNumber.Text = phone
            form.btnSearch.PerformClick()
            ' As the Open Orders tab does (selecting that tab recurses endlessly under Mono).
            form.TblOpenOrdersTableAdapter.FillByCustomerID(form.OrdersDataSet.tblOpenOrders, customerID)
            form.btnSettle.Visible = True
            Dim validator = POS.My.MyProject.Forms.frmEmpValidator
            Using WhenShown(validator, Sub()
                                           title = validator.txtTitle.Text
                                           Tap(validator, "1111")
                                           validator.btnOK.PerformClick()
                                       End Sub)
                form.btnSettle.PerformClick()
            End Using
            Assert.Equal("Manager or Cashier Authorization required", title)
            Assert.Equal({"You are not authorized to receive payments."}, ui.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub KeysTypeIntoTheFocusedBoxAndReturnOnThePhoneBoxSearchesOnce()
        Assert.Equal(DialogResult.OK, Validate("1234"))
        Dim phone = UniquePhone()
        Using form As New frmCustomers, ui As New Ui(DialogResult.No, DialogResult.Yes)
            form.Show()
            Ui.Pump()
            Dim keys = form.VirtualKeyboard1
            Tap(keys, phone & "9")
            Press(keys, "Backspace")
            Assert.Equal(phone, form.txtPhoneNumber.Text)
            Press(keys, "Return")
            Ui.Pump()
            Assert.Equal({"Customer not found. Do you want to add a new customer?"}, ui.Texts)
            Assert.Equal("", form.txtPhoneNumber.Text)

            Tap(keys, phone)
            Press(keys, "Return")
            Ui.Pump()
            Assert.Equal(2, ui.Texts.Count)
            Assert.Equal(phone, form.CustomerPhoneTextBox.Text)
            Tap(keys, "ANA")
            Press(keys, "Space")
            Tap(keys, "Ñ")
            Assert.Equal("ANA Ñ", form.CustomerNameTextBox.Text)
            Assert.True(form.CustomerNameTextBox.Focused)
            Press(keys, "Clear")
            Assert.Equal("", form.CustomerNameTextBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SpanishCaptionsOnTheCustomerScreen()
        Assert.Equal(DialogResult.OK, Validate("1234"))
        Dim language = POS.My.MySettings.Default.DefaultLanguage
        POS.My.MySettings.Default.DefaultLanguage = "Español"
        Try
            Using form As New frmCustomers
                form.Show()
                Ui.Pump()
                Assert.Equal({"Buscar Cliente", "Información del Cliente", "Ordenes Abiertas", "Teléfono:", "Buscar", "Nombre:", "Cancelar", "Nuevo Cliente", "Nueva Orden"},
                             {form.TabPageSearchCustomer.Text, form.TabPageCustomerInfo.Text, form.TabPageOpenOrders.Text,
                              form.TabPageSearchCustomer.Controls("lblPhoneNumber").Text, form.btnSearch.Text,
                              form.TabPageCustomerInfo.Controls("CustomerNameLabel").Text, form.btnCancel.Text,
                              form.btnNewCustomer.Text, form.btnNewOrder.Text})
            End Using
        Finally
            POS.My.MySettings.Default.DefaultLanguage = language
        End Try
    End Sub
End Class
