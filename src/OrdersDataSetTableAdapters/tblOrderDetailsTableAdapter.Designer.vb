Option Strict Off
Option Explicit On

Namespace OrdersDataSetTableAdapters
    
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true)>  _
    Public Class tblOrderDetailsTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        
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
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(2) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand("SELECT OrderDetailID, OrderID, ItemID, ItemName, Quantity, Price FROM tblOrderDetails WHERE (OrderID"& _ 
                " = @OrderID) ORDER BY OrderDetailID", Me.Connection)
            Me._commandCollection(0).Parameters.Add("@OrderID", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand("SELECT ItemID, ItemName, ItemPrice AS Price FROM tblItems ORDER BY ItemID", Me.Connection)
            Me._commandCollection(2) = New Global.System.Data.SqlClient.SqlCommand("INSERT INTO tblOrderDetails (OrderID, ItemID, ItemName, Quantity, Price) VALUES (@OrderID, @ItemID, @I"& _ 
                "temName, @Quantity, @Price)", Me.Connection)
            Me._commandCollection(2).Parameters.Add("@OrderID", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(2).Parameters.Add("@ItemID", Global.System.Data.SqlDbType.Decimal)
            Me._commandCollection(2).Parameters.Add("@ItemName", Global.System.Data.SqlDbType.NVarChar, 50)
            Me._commandCollection(2).Parameters.Add("@Quantity", Global.System.Data.SqlDbType.Int)
            Me._commandCollection(2).Parameters.Add("@Price", Global.System.Data.SqlDbType.Decimal)
        End Sub
        
        Public Overloads Overridable Function FillByOrderID(ByVal dataTable As OrdersDataSet.tblOrderDetailsDataTable, ByVal OrderID As Decimal) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(OrderID,Decimal)
            Return Me.Adapter.Fill(dataTable)
        End Function
        
        Public Overloads Overridable Function GetDataMenuItems() As OrdersDataSet.tblOrderDetailsDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Dim dataTable As OrdersDataSet.tblOrderDetailsDataTable = New OrdersDataSet.tblOrderDetailsDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
        
        Public Overloads Overridable Function Insert(ByVal OrderID As Decimal, ByVal ItemID As Decimal, ByVal ItemName As String, ByVal Quantity As Integer, ByVal Price As Decimal) As Integer
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(2)
            command.Parameters(0).Value = CType(OrderID,Decimal)
            command.Parameters(1).Value = CType(ItemID,Decimal)
            command.Parameters(2).Value = CType(ItemName,String)
            command.Parameters(3).Value = CType(Quantity,Integer)
            command.Parameters(4).Value = CType(Price,Decimal)
            Dim previousConnectionState As Global.System.Data.ConnectionState = command.Connection.State
            If ((command.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                command.Connection.Open
            End If
            Try 
                Return command.ExecuteNonQuery
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    command.Connection.Close
                End If
            End Try
        End Function
    End Class
End Namespace
