Option Strict Off
Option Explicit On

<Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true)>  _
Partial Public Class OrdersDataSet
    Inherits Global.System.Data.DataSet
    
    Private tabletblOpenOrders As tblOpenOrdersDataTable
    
    Public Sub New()
        MyBase.New
        Me.DataSetName = "OrdersDataSet"
        Me.tabletblOpenOrders = New tblOpenOrdersDataTable()
        MyBase.Tables.Add(Me.tabletblOpenOrders)
    End Sub
    
    Public ReadOnly Property tblOpenOrders() As tblOpenOrdersDataTable
        Get
            Return Me.tabletblOpenOrders
        End Get
    End Property
    
    Partial Public Class tblOpenOrdersDataTable
        Inherits Global.System.Data.DataTable
        
        Public Sub New()
            MyBase.New("tblOpenOrders")
            Me.Columns.Add("OrderID", GetType(Decimal))
            Me.Columns.Add("TicketNumber", GetType(Integer))
            Me.Columns.Add("OrderDate", GetType(Date))
            Me.Columns.Add("AmoutDue", GetType(Decimal))
            Me.Columns.Add("Notes", GetType(String))
            Me.Columns.Add("TableName", GetType(String))
            Me.Columns.Add("CustomerFullName", GetType(String))
        End Sub
    End Class
    
    Partial Public Class tblOrderDetailsDataTable
        Inherits Global.System.Data.DataTable
        
        Public Sub New()
            MyBase.New("tblOrderDetails")
            Me.Columns.Add("OrderDetailID", GetType(Decimal))
            Me.Columns.Add("OrderID", GetType(Decimal))
            Me.Columns.Add("ItemID", GetType(Decimal))
            Me.Columns.Add("ItemName", GetType(String))
            Me.Columns.Add("Quantity", GetType(Integer))
            Me.Columns.Add("Price", GetType(Decimal))
        End Sub
    End Class
    
    Partial Public Class tblEmployeesDataTable
        Inherits Global.System.Data.DataTable
        
        Public Sub New()
            MyBase.New("tblEmployees")
            Me.Columns.Add("EmployeeID", GetType(Decimal))
            Me.Columns.Add("FirstName", GetType(String))
            Me.Columns.Add("LastName", GetType(String))
            Me.Columns.Add("SecurityLevel", GetType(Integer))
            Me.Columns.Add("IsCashier", GetType(Boolean))
        End Sub
    End Class
End Class

Namespace OrdersDataSetTableAdapters
    
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true)>  _
    Public Class tblTablesTableAdapter
        Inherits Global.System.ComponentModel.Component
    End Class
    
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true)>  _
    Public Class TableAdapterManager
        Inherits Global.System.ComponentModel.Component
        
        Public Property UpdateOrder() As UpdateOrderOption
        
        Public Property tblOrdersTableAdapter() As tblOrdersTableAdapter
        
        Public Property tblOrderDetailsTableAdapter() As tblOrderDetailsTableAdapter
        
        Public Property tblEmployeesTableAdapter() As tblEmployeesTableAdapter
        
        Public Property tblTablesTableAdapter() As tblTablesTableAdapter
        
        Public Property BackupDataSetBeforeUpdate() As Boolean
        
        Public Property Connection() As Global.System.Data.IDbConnection
        
        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
        End Enum
    End Class
End Namespace
