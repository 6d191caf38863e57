Option Strict Off
Option Explicit On

Namespace OrdersDataSetTableAdapters
    
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true)>  _
    Public Class tblOpenOrdersTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        
        Private _clearBeforeFill As Boolean
        
        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub
        
        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
                End If
                Return Me._adapter
            End Get
        End Property
        
        Friend ReadOnly Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me._connection = New Global.System.Data.SqlClient.SqlConnection(Global.POS.My.MySettings.Default.twinPosDatabaseConnectionString)
                End If
                Return Me._connection
            End Get
        End Property
        
        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property
        
        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property
        
        Private Sub InitCommandCollection()
            Dim selectOrders As String = "SELECT o.OrderID, o.TicketNumber, o.OrderDate, o.AmoutDue, o.Notes, t.TableName, CONCAT(c.C"& _ 
                "ustomerName, ' ', c.CustomerLastName) AS CustomerFullName FROM tblOrders o LEFT JOIN tblCustomers c"& _ 
                " ON c.CustomerID = o.CustomerID LEFT JOIN tblTables t ON t.TableID = o.TableID "
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(2) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand(selectOrders & _ 
                "WHERE (o.CustomerID = @CustomerID) AND (o.OrderOpen = 1) ORDER BY o.OrderDate", Me.Connection)
            Me._commandCollection(0).Parameters.Add("@CustomerID", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand(selectOrders & _ 
                "WHERE (o.CustomerID = @CustomerID) AND (o.OrderDate >= @FromDate) AND (o.OrderDate < @ToDate) ORDER BY o.OrderDate", Me.Connection)
            Me._commandCollection(1).Parameters.Add("@CustomerID", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(1).Parameters.Add("@FromDate", Global.System.Data.SqlDbType.DateTime)
            Me._commandCollection(1).Parameters.Add("@ToDate", Global.System.Data.SqlDbType.DateTime)
            Me._commandCollection(2) = New Global.System.Data.SqlClient.SqlCommand(selectOrders & _ 
                "WHERE ((@ByTicket = 0) AND (o.OrderID = @Number)) OR ((@ByTicket = 1) AND (o.TicketNumber = @Number))", Me.Connection)
            Me._commandCollection(2).Parameters.Add("@Number", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(2).Parameters.Add("@ByTicket", Global.System.Data.SqlDbType.Bit)
        End Sub
        
        Public Overloads Overridable Function FillByCustomerID(ByVal dataTable As OrdersDataSet.tblOpenOrdersDataTable, ByVal CustomerID As Decimal) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(CustomerID,Decimal)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Return Me.Adapter.Fill(dataTable)
        End Function
        
        Public Overloads Overridable Function FillByCustomerIDHistory(ByVal dataTable As OrdersDataSet.tblOpenOrdersDataTable, ByVal CustomerID As Decimal, ByVal FromDate As Date, ByVal ToDate As Date) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(CustomerID,Decimal)
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(FromDate,Date)
            Me.Adapter.SelectCommand.Parameters(2).Value = CType(ToDate,Date)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Return Me.Adapter.Fill(dataTable)
        End Function
        
        Public Overloads Overridable Function GetDataByOrder(ByVal Number As Decimal, ByVal ByTicket As Boolean) As OrdersDataSet.tblOpenOrdersDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(2)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(Number,Decimal)
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(ByTicket,Boolean)
            Dim dataTable As OrdersDataSet.tblOpenOrdersDataTable = New OrdersDataSet.tblOpenOrdersDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
    End Class
End Namespace
