Imports POS

''' <summary>
''' Each test keys its rows by a fresh random ID, so tests that share the one database do not count
''' each other's rows.
''' </summary>
Public Class AdapterTests
    Inherits ProgramTests
    Private Shared ReadOnly unique As New Random()

    ''' <summary>
    ''' The shared Random is locked because Random is not thread-safe. Next excludes its upper
    ''' bound, so IDs run from 100000 to 999999998. Collisions are possible but unlikely.
    ''' </summary>
    Private Shared Function UniqueId() As Decimal
        SyncLock unique
            Return unique.Next(100000, 999999999)
        End SyncLock
    End Function

    <Fact>
    Public Sub PaymentsOfAnOrderAndTheirTotals()
        Dim orderID = UniqueId()
        Dim payments As New DataSetPaymentsTableAdapters.tblPaymentsTableAdapter()
        ' The first row pays 12.5 of 20 tendered and the second pays 5 of 5, so the totals below
        ' are 17.5 paid and 25 tendered. Only the second row uses method 2 and carries card text.
        payments.Insert(orderID, 3, 1, 20D, 12.5D, Now, Nothing, Nothing, 1)
        payments.Insert(orderID, 3, 2, 5D, 5D, Now, 1D, "VISA 1111", Nothing)

        Dim table As New DataSetPayments.tblPaymentsDataTable()
        Assert.Equal(2, payments.FillByOrderID(table, orderID))
        ' The amounts are sorted before comparing, so the order the fill returns rows in does not
        ' matter.
        Assert.Equal({12.5D, 5D}, table.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("AmountPaid"))).OrderByDescending(Function(x) x))
        Assert.Equal(17.5D, payments.getTotalAmountPaid(orderID).Value)
        Assert.Equal(25D, CDec(payments.GetTotalAmountTendered(orderID)))
        ' An order with no payments gives Nothing here, not zero.
        Assert.Null(payments.getTotalAmountPaid(UniqueId()))

        ' The card payment's ID keys the log row inserted next, and GetTransDetails reads that row
        ' back through the PaymetID column.
        Dim paymentID = CDec(table.Select("PaymentMethod = 2")(0)("PaymentID"))
        CustomerSql.Scalar("INSERT INTO tblCCTransactionLog (PaymetID, TransDetails) VALUES (@p0, @p1)", paymentID, "APPROVED 123456")
        Assert.Equal("APPROVED 123456", payments.GetTransDetails(paymentID))
    End Sub

    <Fact>
    Public Sub ModifiersOfAnItemAreCopiedToANewItem()
        Dim itemID = UniqueId(), newItemID = UniqueId()
        Dim name = "Mod " & itemID
        CustomerSql.Scalar("INSERT INTO tblModifiers (modifierName, modifierPrice) VALUES (@p0, 0.80)", name)
        Dim modifierID = CDec(CustomerSql.Scalar("SELECT MAX(modifierID) FROM tblModifiers WHERE modifierName = @p0", name))
        Dim popUps As New popUpModifiersDataSetTableAdapters.tblModifiersPopUpTableAdapter()
        popUps.Insert(itemID, modifierID, 1)
        popUps.Insert(itemID, modifierID, 2)

        Dim table As New popUpModifiersDataSet.tblModifiersPopUpDataTable()
        Assert.Equal(2, popUps.FillByItem(table, itemID))
        Assert.Equal(name, table.Rows(0)("modifierName"))
        Assert.Equal(0.8D, CDec(table.Rows(0)("modifierPrice")))

        ' These two calls together give newItemID its own pair of rows with popUpOrder 1 and 2.
        ' The end of the test shows that the original item still keeps both of its rows.
        popUps.InsertOptionsFromItem(itemID.ToString())
        popUps.UpdateItemID(newItemID)
        popUps.FillByItemID(table, newItemID)
        Assert.Equal({1D, 2D}, table.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("popUpOrder"))).OrderBy(Function(x) x))

        popUps.FillByItem(table, newItemID)
        ' Deleting one of the new item's rows by its ID leaves that item one row and leaves the
        ' source item's two rows alone.
        popUps.DeleteModifierPopUpbyId(CDec(table.Rows(0)("modifierPopupID")))
        Assert.Equal(1, popUps.FillByItem(table, newItemID))
        Assert.Equal(2, popUps.FillByItem(table, itemID))
    End Sub
End Class
