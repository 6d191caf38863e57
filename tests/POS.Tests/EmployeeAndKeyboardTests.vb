Imports POS

Public Class EmployeeAndKeyboardTests
    Inherits ProgramTests

    ''' <summary>Clicks the key named btn + key, as a user taps it.</summary>
    Private Shared Sub Press(keys As Control, key As String)
        ' Keys are looked up by name among the keyboard's direct child controls. A missing key
        ' gives Nothing, and the call on it then throws.
        CType(keys.Controls("btn" & key), Button).PerformClick()
    End Sub

    Private Shared Sub Tap(keys As Control, text As String)
        ' Each character names its own key, such as btn5 or btnÑ. Named keys like Space, Return or
        ' Clear go through Press.
        For Each c In text
            Press(keys, c)
        Next
    End Sub

    ''' <summary>Validates a PIN in the validator's default instance, as the main window does before the customer screen.</summary>
    Private Shared Function Validate(pin As String) As DialogResult
        Dim validator = POS.My.MyProject.Forms.frmEmpValidator
        ' The result is the dialog's DialogResult after the PIN is tapped and OK is clicked.
        Return Ui.ShowDialog(validator, Sub()
                                            Tap(validator, pin)
                                            validator.btnOK.PerformClick()
                                        End Sub)
    End Function

    <Fact>
    Public Sub PinGivesTheEmployeeAndAWrongPinIsRefusedUntilARightOne()
        Using validator As New frmEmpValidator, ui As New Ui(DialogResult.OK)
            Dim result = Ui.ShowDialog(validator,
                Sub()
                    ' 9999 must be refused. The test then checks the message, that the dialog is
                    ' still open and that the PIN box was cleared.
                    Tap(validator, "9999")
                    ' Clicked as a user does, which leaves the focus on OK.
                    validator.btnOK.Select()
                    validator.btnOK.PerformClick()
                    Assert.Equal({"Wrong PIN."}, ui.Texts)
                    Assert.True(validator.Visible)
                    Assert.Equal("", validator.txtPIN.Text)
                    ' The window manager gives the keyboard back to the dialog's active control.
                    Assert.Same(validator.txtPIN, validator.ActiveControl)
                    ' 2222 is accepted, and the validator's fields then hold employee 3 at
                    ' security level 2.
                    Tap(validator, "2222")
                    validator.btnOK.Select()
                    validator.btnOK.PerformClick()
                End Sub)
            Assert.Equal(DialogResult.OK, result)
            ' The fields are read after ShowDialog returns. The instance is hidden but not yet
            ' disposed inside the Using block.
            Assert.Equal({"3", "Carla", "Cashier", "2", "True"},
                         {validator.EmployeeID.Text, validator.EmpFirstName.Text, validator.EmpLastName.Text, validator.SecurityLevel.Text, validator.IsCashier.Text})
            ' Shown again, it takes keyboard digits in the PIN box.
            Dim pinFocused = False
            ' Showing the same instance a second time checks that the PIN box gets the focus on
            ' every showing, not only the first.
            Ui.ShowDialog(validator, Sub()
                                         pinFocused = validator.txtPIN.Focused
                                         validator.btnCancel.PerformClick()
                                     End Sub)
            Assert.True(pinFocused)
        End Using
    End Sub

    <Fact>
    Public Sub CancelClosesTheValidatorWithCancel()
        Using validator As New frmEmpValidator
            Assert.Equal(DialogResult.Cancel, Ui.ShowDialog(validator, Sub()
                                                                         ' The tapped digits do not matter here. Cancel
                                                                         ' closes the dialog with Cancel without checking
                                                                         ' them.
                                                                         Tap(validator, "1234")
                                                                         validator.btnCancel.PerformClick()
                                                                     End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub KeysTypeIntoTheFocusedBoxAndReturnOnThePhoneBoxSearchesOnce()
        ' The PIN check fills the validator's default instance before the customer screen opens.
        Assert.Equal(DialogResult.OK, Validate("1234"))
        Dim phone = UniquePhone()
        Using form As New frmCustomers, ui As New Ui(DialogResult.No, DialogResult.Yes)
            form.Show()
            Ui.Pump()
            Dim keys = form.VirtualKeyboard1
            ' The extra 9 followed by Backspace checks that Backspace removes only the last typed
            ' character.
            Tap(keys, phone & "9")
            Press(keys, "Backspace")
            Assert.Equal(phone, form.txtPhoneNumber.Text)
            ' Return in the phone box must search once, so exactly one message appears. Afterwards
            ' the phone box is empty.
            Press(keys, "Return")
            Ui.Pump()
            Assert.Equal({"Customer not found. Do you want to add a new customer?"}, ui.Texts)
            Assert.Equal("", form.txtPhoneNumber.Text)

            Tap(keys, phone)
            Press(keys, "Return")
            Ui.Pump()
            ' The second search adds exactly one message, and the phone moves to the new
            ' customer's box. Keys typed after that land in the name box, which has the focus.
            Assert.Equal(2, ui.Texts.Count)
            Assert.Equal(phone, form.CustomerPhoneTextBox.Text)
            Tap(keys, "ANA")
            Press(keys, "Space")
            Tap(keys, "Ñ")
            Assert.Equal("ANA Ñ", form.CustomerNameTextBox.Text)
            Assert.True(form.CustomerNameTextBox.Focused)
            ' Clear empties the box that has the focus.
            Press(keys, "Clear")
            Assert.Equal("", form.CustomerNameTextBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SpanishCaptionsOnTheCustomerScreen()
        Assert.Equal(DialogResult.OK, Validate("1234"))
        ' The language setting is shared by later tests in the same process, so it is saved here
        ' and restored in Finally.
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

    <Fact>
    Public Sub RetailCaptionsOnTheCustomerScreen()
        Assert.Equal(DialogResult.OK, Validate("1234"))
        ' Finally sets RetailMode back to False rather than to a saved value. In retail mode the
        ' table label is hidden.
        POS.My.MySettings.Default.RetailMode = True
        Try
            Using form As New frmCustomers
                form.Show()
                Ui.Pump()
                Assert.Equal({"Open Invoices", "New Sale"}, {form.TabPageOpenOrders.Text, form.btnNewOrder.Text})
                Assert.False(form.lblTable.Visible)
            End Using
        Finally
            POS.My.MySettings.Default.RetailMode = False
        End Try
    End Sub
End Class
