Option Strict Off
Option Explicit On

Namespace DataSetCustomersTableAdapters

    Public Class tblCustomerOrdersTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter

        Private _connection As Global.System.Data.SqlClient.SqlConnection

        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand

        Public Property ClearBeforeFill As Boolean = True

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

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(4) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand("SELECT OrderID, OrderDate, CustomerID, AmoutDue FROM tblOrders WHERE (CustomerID = @CustomerID)", Me.Connection)
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand("SELECT COUNT(*) FROM tblOrders WHERE (CustomerID = @CustomerID)", Me.Connection)
            Me._commandCollection(2) = New Global.System.Data.SqlClient.SqlCommand("SELECT SUM(AmoutDue) FROM tblOrders WHERE (CustomerID = @CustomerID)", Me.Connection)
            Me._commandCollection(3) = New Global.System.Data.SqlClient.SqlCommand("SELECT MAX(OrderDate) FROM tblOrders WHERE (CustomerID = @CustomerID)", Me.Connection)
            Me._commandCollection(4) = New Global.System.Data.SqlClient.SqlCommand("SELECT AmoutDue FROM tblOrders WHERE OrderID = (SELECT MAX(OrderID) FROM tblOrders WHERE (CustomerID = @CustomerID)" & _
                " AND OrderDate = (SELECT MAX(OrderDate) FROM tblOrders WHERE (CustomerID = @CustomerID)))", Me.Connection)
            For Each command As Global.System.Data.SqlClient.SqlCommand In Me._commandCollection
                command.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CustomerID", Global.System.Data.SqlDbType.Decimal, 9, Global.System.Data.ParameterDirection.Input, 18, 0, "CustomerID", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Next
        End Sub

        Public Overloads Overridable Function Fill(ByVal dataTable As DataSetCustomers.tblCustomerOrdersDataTable, ByVal CustomerID As Decimal) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(CustomerID,Decimal)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function GetOrderCount(ByVal CustomerID As Decimal) As Object
            Return Me.ExecuteScalar(1, CustomerID)
        End Function

        Public Overloads Overridable Function GetTotalSpentByCustomer(ByVal CustomerID As Decimal) As Object
            Return Me.ExecuteScalar(2, CustomerID)
        End Function

        Public Overloads Overridable Function GetLastOrderDatebyCustomer(ByVal CustomerID As Decimal) As Object
            Return Me.ExecuteScalar(3, CustomerID)
        End Function

        Public Overloads Overridable Function GetLastOrderAmountByCustomer(ByVal CustomerID As Decimal) As Object
            Return Me.ExecuteScalar(4, CustomerID)
        End Function

        Private Function ExecuteScalar(ByVal index As Integer, ByVal CustomerID As Decimal) As Object
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(index)
            command.Parameters(0).Value = CType(CustomerID,Decimal)
            Dim previousConnectionState As Global.System.Data.ConnectionState = command.Connection.State
            If ((command.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                command.Connection.Open
            End If
            Dim returnValue As Object
            Try 
                returnValue = command.ExecuteScalar
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    command.Connection.Close
                End If
            End Try
            If ((returnValue Is Nothing)  _
                        OrElse (returnValue.GetType Is GetType(Global.System.DBNull))) Then
                Return Nothing
            Else
                Return CType(returnValue,Object)
            End If
        End Function
    End Class
End Namespace
