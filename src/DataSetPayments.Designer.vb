Option Strict Off
Option Explicit On

Partial Public Class DataSetPayments
    Inherits Global.System.Data.DataSet

    Private tabletblPayments As tblPaymentsDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "DataSetPayments"
        Me.tabletblPayments = New tblPaymentsDataTable()
        MyBase.Tables.Add(Me.tabletblPayments)
    End Sub

    Public ReadOnly Property tblPayments() As tblPaymentsDataTable
        Get
            Return Me.tabletblPayments
        End Get
    End Property

    Partial Public Class tblPaymentsDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("tblPayments")
            With Me.Columns.Add("PaymentID", GetType(Decimal))
                .AutoIncrement = True
                .AutoIncrementSeed = -1
                .AutoIncrementStep = -1
            End With
            Me.Columns.Add("OrderID", GetType(Decimal))
            Me.Columns.Add("CashierID", GetType(Decimal))
            Me.Columns.Add("PaymentMethod", GetType(Integer))
            Me.Columns.Add("AmountTendered", GetType(Decimal))
            Me.Columns.Add("AmountPaid", GetType(Decimal))
            Me.Columns.Add("PaymentDate", GetType(Date))
            Me.Columns.Add("GratuityAmount", GetType(Decimal))
            Me.Columns.Add("PaymentReference", GetType(String))
            Me.Columns.Add("StationNumber", GetType(Integer))
        End Sub
    End Class
End Class
