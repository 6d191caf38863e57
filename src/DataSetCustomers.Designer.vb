Option Strict Off
Option Explicit On

Partial Public Class DataSetCustomers
    Inherits Global.System.Data.DataSet

    Private tabletblCustomers As tblCustomersDataTable

    Private tabletblZipCity As tblZipCityDataTable

    Private tabletblCustomerOrders As tblCustomerOrdersDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "DataSetCustomers"
        Me.tabletblCustomers = New tblCustomersDataTable()
        MyBase.Tables.Add(Me.tabletblCustomers)
        Me.tabletblZipCity = New tblZipCityDataTable()
        MyBase.Tables.Add(Me.tabletblZipCity)
        Me.tabletblCustomerOrders = New tblCustomerOrdersDataTable()
        MyBase.Tables.Add(Me.tabletblCustomerOrders)
    End Sub

    Public ReadOnly Property tblCustomers() As tblCustomersDataTable
        Get
            Return Me.tabletblCustomers
        End Get
    End Property

    Public ReadOnly Property tblZipCity() As tblZipCityDataTable
        Get
            Return Me.tabletblZipCity
        End Get
    End Property

    Public ReadOnly Property tblCustomerOrders() As tblCustomerOrdersDataTable
        Get
            Return Me.tabletblCustomerOrders
        End Get
    End Property

    Partial Public Class tblCustomersDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("tblCustomers")
            With Me.Columns.Add("CustomerID", GetType(Decimal))
                .AutoIncrement = True
                .AutoIncrementSeed = -1
                .AutoIncrementStep = -1
            End With
            Me.Columns.Add("CustomerPhone", GetType(String))
            Me.Columns.Add("CustomerName", GetType(String))
            Me.Columns.Add("CustomerLastName", GetType(String))
            Me.Columns.Add("CustomerAddress", GetType(String))
            Me.Columns.Add("CustomerCity", GetType(String))
            Me.Columns.Add("CustomerPostalCode", GetType(String))
            Me.Columns.Add("CustomerNotes", GetType(String))
            Me.Columns.Add("CustomerDeliveryCharge", GetType(Decimal))
            Me.Columns.Add("CustomerCreatedDate", GetType(Date))
            Me.Columns.Add("Visible", GetType(Boolean))
            Me.Columns.Add("TotalCount", GetType(Integer))
            Me.Columns.Add("TotalSpend", GetType(String))
            Me.Columns.Add("LastOrderDate", GetType(Date))
            Me.Columns.Add("LastOrderAmount", GetType(String))
        End Sub
    End Class

    Partial Public Class tblZipCityDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("tblZipCity")
            Me.Columns.Add("CustomerPostalCode", GetType(String))
            Me.Columns.Add("CustomerCity", GetType(String))
        End Sub
    End Class

    Partial Public Class tblCustomerOrdersDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("tblCustomerOrders")
            With Me.Columns.Add("OrderID", GetType(Decimal))
                .AutoIncrement = True
                .AutoIncrementSeed = -1
                .AutoIncrementStep = -1
            End With
            Me.Columns.Add("OrderDate", GetType(Date))
            Me.Columns.Add("CustomerID", GetType(Decimal))
            Me.Columns.Add("AmoutDue", GetType(Decimal))
        End Sub
    End Class
End Class
