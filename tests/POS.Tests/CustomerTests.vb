Imports System.Data.SqlClient
Imports POS

''' <summary>
''' These raw SQL helpers seed rows and check results outside the screens. Each call opens its own
''' connection from the program's saved connection string.
''' </summary>
Friend Module CustomerSql
    Private ReadOnly unique As New Random()

    ''' <summary>Runs one parameterized statement (@p0, @p1, ...) and returns its first value.</summary>
    Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using cn As New SqlConnection(POS.My.MySettings.Default.twinPosDatabaseConnectionString), cmd As New SqlCommand(sql, cn)
            ' Parameters are named by position, so @p0 takes values(0), @p1 takes values(1), and
            ' so on. The SQL must use exactly these names.
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            ' ExecuteScalar returns the first column of the first row. Statements that return no
            ' rows, such as a plain INSERT, give Nothing, and the callers that only insert ignore
            ' it.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Function SelectRows(sql As String, tableName As String) As DataTable
        Dim table As New DataTable(tableName)
        ' The adapter opens and closes the connection itself during Fill, and the named table is
        ' returned even when no rows match.
        Using adapter As New SqlDataAdapter(sql, POS.My.MySettings.Default.twinPosDatabaseConnectionString)
            adapter.Fill(table)
        End Using
        Return table
    End Function

    ''' <summary>
    ''' This gives a ten-digit phone such as 5551234567, made of "555" and seven digits. Tests use
    ''' it as their private key for customer rows.
    ''' </summary>
    Function UniquePhone() As String
        SyncLock unique
            Return "555" & unique.Next(1000000, 9999999)
        End SyncLock
    End Function

    Function AddCustomer(phone As String, name As String, lastName As String) As Decimal
        Scalar("INSERT INTO tblCustomers (CustomerPhone, CustomerName, CustomerLastName, Visible) VALUES (@p0, @p1, @p2, 1)", phone, name, lastName)
        ' The new row's ID is read back as the largest CustomerID with that phone. This works only
        ' while the phone belongs to this test alone. CDec converts the scalar result.
        Return CDec(Scalar("SELECT MAX(CustomerID) FROM tblCustomers WHERE CustomerPhone = @p0", phone))
    End Function
End Module

''' <summary>
''' Tests that reach the database, through the connection the program saves: while no server is
''' saved, the first run's dialog connects to this computer's instance and saves it.
''' </summary>
Public MustInherit Class ProgramTests
    ''' <summary>
    ''' xUnit builds a new instance for every test, so this check runs before each one. Once a
    ''' server is saved, the dialog is no longer shown.
    ''' </summary>
    Public Sub New()
        If String.IsNullOrEmpty(POS.My.MySettings.Default.DBServer) Then
            ' The steps click Connect and then close the browser, which ShowFirstRun requires
            ' before it can return.
            ShowFirstRun(Sub(browser)
                             browser.btnConnect.PerformClick()
                             browser.Close()
                         End Sub)
        End If
    End Sub

    ''' <summary>
    ''' The startup dialog with no server saved; the steps run once it is up and must close it.
    ''' Returns the texts of the messages it showed.
    ''' </summary>
    Protected Shared Function ShowFirstRun(steps As Action(Of dbServerBrowser)) As List(Of String)
        ' The setting is cleared even when a server is already saved, so every caller gets the
        ' dialog as it looks on a first run.
        POS.My.MySettings.Default.DBServer = ""
        Using browser As New dbServerBrowser, answers As New Ui(DialogResult.OK, DialogResult.OK)
            Ui.ShowDialog(browser, Sub() steps(browser))
            ' Texts is read inside the Using block, before answers is disposed.
            Return answers.Texts
        End Using
    End Function
End Class

Public Class CustomerTests
    Inherits ProgramTests
    Private Shared Function OpenScreen() As frmCustomers
        ' These fields are the ones a successful PIN check fills on the validator's default
        ' instance, here a level-3 cashier. The customer screen itself is a fresh instance, not
        ' the default one.
        With POS.My.MyProject.Forms.frmEmpValidator
            .EmployeeID.Text = "1"
            .EmpFirstName.Text = "Maria"
            .EmpLastName.Text = "Manager"
            .SecurityLevel.Text = "3"
            .IsCashier.Text = "True"
        End With
        Dim form As New frmCustomers()
        form.Show()
        Ui.Pump()
        Return form
    End Function

    Private Shared Sub Search(form As frmCustomers, phone As String)
        ' The search tab is selected first so the search runs from the tab a user would be on.
        form.TabControlCustomers.SelectedTab = form.TabPageSearchCustomer
        form.txtPhoneNumber.Text = phone
        form.btnSearch.PerformClick()
        Ui.Pump()
    End Sub

    ' As a user does: the box gets the focus, and leaving it (Mono's binding writes a box into
    ' the row only then) happens with the next Type or Click.
    Private Shared Sub Type(box As TextBox, text As String)
        box.Select()
        Ui.Pump(50)
        box.Text = text
    End Sub

    Private Shared Sub Click(button As Button)
        ' Selecting the button first moves the focus off the last typed box. Per the note above,
        ' that is what writes the box into the row before the click handler runs.
        button.Select()
        Ui.Pump(50)
        button.PerformClick()
        Ui.Pump()
    End Sub

    <Fact>
    Public Sub SearchListsTheCustomersOfAPhone()
        Dim phone = UniquePhone()
        AddCustomer(phone, "Ann", "Archer")
        Using form = OpenScreen()
            Search(form, phone)
            Assert.Equal(1, form.TblCustomersDataGridView.Rows.Count)
            ' Cell 1 of this grid holds the customer's first name.
            Assert.Equal("Ann", form.TblCustomersDataGridView.Rows(0).Cells(1).Value)
            Assert.True(form.btnEdit.Enabled)
            Assert.True(form.btnDelete.Enabled)
            Assert.True(form.btnNewOrder.Visible)
        End Using
        ' A caller that forbids new orders here: no tab brings New Order back.
        Using form As New frmCustomers With {.flagHideNewOrderButton = True}
            form.Show()
            Search(form, phone)
            form.TabControlCustomers.SelectedTab = form.TabPageCustomerInfo
            Ui.Pump()
            Assert.False(form.btnNewOrder.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SearchWithoutResultOffersANewCustomer()
        Dim phone = UniquePhone()
        ' Answering Yes to the not-found question moves the screen to the info tab with the
        ' searched phone already in the phone box.
        Using form = OpenScreen(), ui As New Ui(DialogResult.Yes)
            Search(form, phone)
            Assert.Equal({"Customer not found. Do you want to add a new customer?"}, ui.Texts)
            Assert.Same(form.TabPageCustomerInfo, form.TabControlCustomers.SelectedTab)
            Assert.Equal(phone, form.CustomerPhoneTextBox.Text)
        End Using
        Using form = OpenScreen(), ui As New Ui(DialogResult.Yes)
            ' A six-digit number such as 555123 is not copied into the new customer's phone box,
            ' unlike the ten-digit phone above.
            Search(form, "555123")
            Assert.Equal("", form.CustomerPhoneTextBox.Text)
        End Using
        Dim foundPhone = UniquePhone()
        AddCustomer(foundPhone, "Fay", "Found")
        Using form = OpenScreen(), ui As New Ui(DialogResult.No)
            Search(form, foundPhone)
            Search(form, phone)
            ' After a No answer the search box is cleared, and Save stays hidden because no new
            ' customer is being entered.
            Assert.Equal("", form.txtPhoneNumber.Text)
            Assert.False(form.btnSaveSettings.Visible)
            ' The found customer is gone from the grid, so there is none to delete.
            Assert.False(form.btnDelete.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub NewCustomerIsSavedAndFoundAgain()
        Dim phone = UniquePhone()
        Dim foundPhone = UniquePhone()
        AddCustomer(foundPhone, "Fay", "Found")
        Using form = OpenScreen()
            ' After a search the new customer must not take the found one's place.
            Search(form, foundPhone)
            ' Click and Type move the focus as a user would, so each typed box is written into the
            ' new row before Save runs.
            Click(form.btnNewCustomer)
            Type(form.CustomerPhoneTextBox, phone)
            Type(form.CustomerNameTextBox, "Nina")
            Type(form.CustomerLastNameTextBox, "Newman")
            Type(form.CustomerAddressTextBox, "1 Main St")
            Click(form.btnSaveSettings)
            Assert.False(form.btnSaveSettings.Visible)
            Assert.True(form.btnNewCustomer.Enabled)
            ' The ID box must show the ID the database gave the new row, found by its unique
            ' phone.
            Assert.Equal(Scalar("SELECT CustomerID FROM tblCustomers WHERE CustomerPhone = @p0", phone).ToString(), form.txtCustID.Text)
            ' Searching for the earlier customer again checks that its row was not overwritten
            ' with the new customer's data.
            Search(form, foundPhone)
            Assert.Equal("Found", form.CustomerLastNameTextBox.Text)
            Search(form, phone)
            Assert.Equal(1, form.TblCustomersBindingSource.Count)
            Assert.Equal("Newman", form.CustomerLastNameTextBox.Text)
            Assert.Equal("1 Main St", form.CustomerAddressTextBox.Text)
            Assert.Equal("True", form.VisibleTextBox.Text)
            ' The creation time is set on save. Five minutes leaves room for a slow run.
            Assert.True(Now.Subtract(CDate(form.TextBoxCreatedDate.Text)).TotalMinutes < 5)
        End Using
    End Sub

    <Fact>
    Public Sub EditedCustomerIsSaved()
        Dim phone = UniquePhone()
        Dim id = AddCustomer(phone, "Ed", "Editor")
        Using form = OpenScreen()
            Search(form, phone)
            Click(form.btnEdit)
            ' Edit is what enables the info tab, and this is checked before any typing.
            Assert.True(form.TabPageCustomerInfo.Enabled)
            Type(form.CustomerAddressTextBox, "22 Side St")
            Type(form.CustomerCityTextBox, "Springfield")
            Click(form.btnSaveSettings)
        End Using
        ' A count of one shows that Save updated the existing row instead of inserting a second
        ' customer with the same phone.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM tblCustomers WHERE CustomerPhone = @p0", phone)))
        Assert.Equal("22 Side St", Scalar("SELECT CustomerAddress FROM tblCustomers WHERE CustomerID = @p0", id))
        Assert.Equal("Springfield", Scalar("SELECT CustomerCity FROM tblCustomers WHERE CustomerID = @p0", id))
    End Sub

    <Fact>
    Public Sub DeletedCustomerIsHiddenAndNotFoundAgain()
        Dim phone = UniquePhone()
        Dim id = AddCustomer(phone, "Dora", "Deleted")
        Using form = OpenScreen()
            Search(form, phone)
            Using ui As New Ui(DialogResult.Yes)
                form.btnDelete.PerformClick()
                Ui.Pump()
                ' The confirmation names the customer by first and last name.
                Assert.Equal({"Do you want to delete customer: Dora Deleted"}, ui.Texts)
            End Using
            Assert.Equal(0, form.TblCustomersBindingSource.Count)
            Assert.False(form.btnDelete.Enabled)
            Using ui As New Ui(DialogResult.No)
                Search(form, phone)
                ' Exactly one message means the search did not find the deleted customer.
                Assert.Single(ui.Texts)
            End Using
        End Using
        ' Delete keeps the row and only clears Visible, which is why searches stop finding it.
        Assert.False(CBool(Scalar("SELECT Visible FROM tblCustomers WHERE CustomerID = @p0", id)))
    End Sub

    <Fact>
    Public Sub PostalCodeLookupFillsCodeAndCity()
        Using form = OpenScreen()
            form.btnNewCustomer.PerformClick()
            form.btnZipLookup.PerformClick()
            Ui.Pump()
            Assert.True(form.PanelCityLookup.Visible)
            ' This relies on sample postal codes already in the database.
            Assert.True(form.TblZipCityBindingSource.Count >= 4)
            form.txtZipCode.Text = "90210"
            form.btnZipSearch.PerformClick()
            ' 90210 matches two city rows. That is also why leaving the box with 90210 below does
            ' not change the city.
            Assert.Equal(2, form.TblZipCityBindingSource.Count)
            Using ui As New Ui(DialogResult.OK)
                form.txtZipCode.Text = "00000"
                form.btnZipSearch.PerformClick()
                Assert.Equal({"Postal code not found."}, ui.Texts)
            End Using
            ' 33101 matches a single row, so Done copies both its code and its city into the
            ' customer boxes.
            form.txtZipCode.Text = "33101"
            form.btnZipSearch.PerformClick()
            Ui.Pump()
            form.btnZipLookupDone.PerformClick()
            Assert.False(form.PanelCityLookup.Visible)
            Assert.Equal("33101", form.CustomerPostalCodeTextBox.Text)
            Assert.Equal("Miami", form.CustomerCityTextBox.Text)

            ' Leaving the postal-code box fills the city only when one code matches.
            For Each typed In {"10001", "90210"}
                Type(form.CustomerPostalCodeTextBox, typed)
                ' Typing into the address box moves the focus, which fires the postal box's leave.
                ' 10001 sets New York, and the two-match 90210 then leaves New York in place.
                Type(form.CustomerAddressTextBox, "")
                Ui.Pump()
            Next
            Assert.Equal("New York", form.CustomerCityTextBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PrevAndNextMoveThroughTheFoundCustomers()
        Dim phone = UniquePhone()
        AddCustomer(phone, "First", "Family")
        AddCustomer(phone, "Second", "Family")
        Using form = OpenScreen()
            Search(form, phone)
            ' The first customer's name is kept so it can be compared after moving down and back
            ' up.
            Dim names = {form.CustomerNameTextBox.Text}
            form.btnDown.PerformClick()
            Assert.Equal(1, form.TblCustomersBindingSource.Position)
            ' Only a different name is asserted, since the test does not fix which of the two
            ' customers comes first.
            Assert.NotEqual(names(0), form.CustomerNameTextBox.Text)
            form.btnUp.PerformClick()
            Assert.Equal(0, form.TblCustomersBindingSource.Position)
            Assert.Equal(names(0), form.CustomerNameTextBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DoneClosesWithCancelWhenEmptyAndSavesANewCustomer()
        Using form As New frmCustomers
            ' On an empty screen Done closes the dialog with Cancel and saves nothing.
            Assert.Equal(DialogResult.Cancel, Ui.ShowDialog(form, Sub() Click(form.btnDone)))
        End Using
        Dim phone = UniquePhone()
        Using form As New frmCustomers
            Assert.Equal(DialogResult.OK, Ui.ShowDialog(form,
                Sub()
                    Click(form.btnNewCustomer)
                    Type(form.CustomerPhoneTextBox, phone)
                    Type(form.CustomerNameTextBox, "Dora")
                    ' Clicking Done moves the focus off the name box, so the typed name reaches
                    ' the row before Done saves it and returns OK.
                    Click(form.btnDone)
                End Sub))
        End Using
        ' The Visible = 1 filter also confirms that the saved customer is visible.
        Assert.Equal("Dora", Scalar("SELECT CustomerName FROM tblCustomers WHERE CustomerPhone = @p0 AND Visible = 1", phone))
    End Sub

    <Fact>
    Public Sub SearchShowsTheCustomersOrderTotals()
        Dim phone = UniquePhone()
        Dim id = AddCustomer(phone, "Olga", "Orders")
        Dim lastDate = New Date(2024, 3, 7, 18, 30, 0)
        Dim insertOrder = "INSERT INTO tblOrders (TicketNumber, OrderDate, CustomerID, AmoutDue, OrderOpen) VALUES (1, @p0, @p1, @p2, 0)"
        ' The first order, inserted first, is the later one at 4.25, and the second is earlier at
        ' 10.5. The expected last amount of 4.25 therefore shows that "last" means latest
        ' OrderDate, not last inserted. Both orders are closed, since OrderOpen is 0.
        Scalar(insertOrder, lastDate, id, 4.25D)
        Scalar(insertOrder, New Date(2024, 1, 5, 12, 0, 0), id, 10.5D)
        Using form = OpenScreen()
            Search(form, phone)
            ' As a user does, the totals are read on the Customer Information tab after the search.
            form.TabControlCustomers.SelectedTab = form.TabPageCustomerInfo
            Ui.Pump()
            Assert.Equal("2", form.txtTotalOrdersCount.Text)
            ' The total is 4.25 + 10.5 = 14.75. FormatCurrency is used so the expected text
            ' follows the current culture.
            Assert.Equal(FormatCurrency(14.75D, 2), form.txtTotalSpent.Text)
            Assert.Equal(lastDate, CDate(form.txtLastOrderDate.Text))
            Assert.Equal(FormatCurrency(4.25D, 2), form.txtLastOrderAmount.Text)
        End Using

        phone = UniquePhone()
        AddCustomer(phone, "Nick", "None")
        Using form = OpenScreen()
            Search(form, phone)
            ' With no orders, the count and the total show a plain "0" rather than a currency
            ' string, and the date box is empty.
            Assert.Equal("0", form.txtTotalOrdersCount.Text)
            Assert.Equal("0", form.txtTotalSpent.Text)
            Assert.Equal("", form.txtLastOrderDate.Text)
        End Using
    End Sub
End Class
