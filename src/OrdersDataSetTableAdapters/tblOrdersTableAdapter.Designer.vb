Option Strict Off
Option Explicit On

Namespace OrdersDataSetTableAdapters
    
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true)>  _
    Public Class tblOrdersTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        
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
        
        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(2) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand("INSERT INTO tblOrders (TicketNumber, OrderDate, CustomerID, EmployeeID, AmoutDue, "& _ 
                "OrderOpen) SELECT ISNULL(MAX(TicketNumber), 0) + 1, @OrderDate, @CustomerID, @EmployeeID, @AmoutDue, 1 F"& _ 
                "ROM tblOrders;"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"SELECT SCOPE_IDENTITY()", Me.Connection)
            Me._commandCollection(0).Parameters.Add("@OrderDate", Global.System.Data.SqlDbType.DateTime)
            Me._commandCollection(0).Parameters.Add("@CustomerID", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(0).Parameters.Add("@EmployeeID", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(0).Parameters.Add("@AmoutDue", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand("UPDATE tblOrders SET AmoutDue = @AmoutDue WHERE (OrderID = @OrderID)", Me.Connection)
            Me._commandCollection(1).Parameters.Add("@AmoutDue", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(1).Parameters.Add("@OrderID", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(2) = New Global.System.Data.SqlClient.SqlCommand("UPDATE tblOrders SET OrderOpen = 0 WHERE (OrderID = @OrderID)", Me.Connection)
            Me._commandCollection(2).Parameters.Add("@OrderID", Global.System.Data.SqlDbType.Decimal)
        End Sub
        
        Public Overloads Overridable Function InsertOrder(ByVal OrderDate As Date, ByVal CustomerID As Global.System.Nullable(Of Decimal), ByVal EmployeeID As Global.System.Nullable(Of Decimal), ByVal AmoutDue As Decimal) As Object
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(0)
            command.Parameters(0).Value = CType(OrderDate,Date)
            If (CustomerID.HasValue = true) Then
                command.Parameters(1).Value = CType(CustomerID.Value,Decimal)
            Else
                command.Parameters(1).Value = Global.System.DBNull.Value
            End If
            If (EmployeeID.HasValue = true) Then
                command.Parameters(2).Value = CType(EmployeeID.Value,Decimal)
            Else
                command.Parameters(2).Value = Global.System.DBNull.Value
            End If
            command.Parameters(3).Value = CType(AmoutDue,Decimal)
            Return Me.Execute(command, true)
        End Function
        
        Public Overloads Overridable Function UpdateAmountDue(ByVal AmoutDue As Decimal, ByVal OrderID As Decimal) As Integer
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(1)
            command.Parameters(0).Value = CType(AmoutDue,Decimal)
            command.Parameters(1).Value = CType(OrderID,Decimal)
            Return Me.Execute(command, false)
        End Function
        
        Public Overloads Overridable Function CloseOrder(ByVal OrderID As Decimal) As Integer
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(2)
            command.Parameters(0).Value = CType(OrderID,Decimal)
            Return Me.Execute(command, false)
        End Function
        
        Private Function Execute(ByVal command As Global.System.Data.SqlClient.SqlCommand, ByVal scalar As Boolean) As Object
            Dim previousConnectionState As Global.System.Data.ConnectionState = command.Connection.State
            If ((command.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                command.Connection.Open
            End If
            Try 
                If scalar Then
                    Return command.ExecuteScalar
                End If
                Return command.ExecuteNonQuery
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    command.Connection.Close
                End If
            End Try
        End Function
    End Class
End Namespace
