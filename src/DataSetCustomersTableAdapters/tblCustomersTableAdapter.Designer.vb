Option Strict Off
Option Explicit On

Namespace DataSetCustomersTableAdapters

    Public Class tblCustomersTableAdapter
        Inherits Global.System.ComponentModel.Component

        Private _adapter As Global.System.Data.SqlClient.SqlDataAdapter

        Private _connection As Global.System.Data.SqlClient.SqlConnection

        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand

        Public Property ClearBeforeFill As Boolean = True

        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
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

        Private Const Columns As String = "CustomerPhone, CustomerName, CustomerLastName, CustomerAddress, CustomerCity, CustomerPostalCode, CustomerNotes, CustomerDeliveryCharge, CustomerCreatedDate, Visible, TotalCount, TotalSpend, LastOrderDate, LastOrderAmount"

        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Me._adapter.InsertCommand = New Global.System.Data.SqlClient.SqlCommand("INSERT INTO tblCustomers (" & Columns & ") VALUES (@" & Columns.Replace(", ", ", @") & ");" & _
                " SELECT CustomerID, " & Columns & " FROM tblCustomers WHERE (CustomerID = SCOPE_IDENTITY())", Me.Connection)
            Me._adapter.UpdateCommand = New Global.System.Data.SqlClient.SqlCommand("UPDATE tblCustomers SET CustomerPhone = @CustomerPhone, CustomerName = @CustomerName, CustomerLastName = @CustomerLastName," & _
                " CustomerAddress = @CustomerAddress, CustomerCity = @CustomerCity, CustomerPostalCode = @CustomerPostalCode, CustomerNotes = @CustomerNotes," & _
                " CustomerDeliveryCharge = @CustomerDeliveryCharge, CustomerCreatedDate = @CustomerCreatedDate, Visible = @Visible, TotalCount = @TotalCount," & _
                " TotalSpend = @TotalSpend, LastOrderDate = @LastOrderDate, LastOrderAmount = @LastOrderAmount WHERE (CustomerID = @Original_CustomerID)", Me.Connection)
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Original_CustomerID", Global.System.Data.SqlDbType.Decimal, 9, Global.System.Data.ParameterDirection.Input, 18, 0, "CustomerID", Global.System.Data.DataRowVersion.Original, false, Nothing, "", "", ""))
            For Each command As Global.System.Data.SqlClient.SqlCommand In New Global.System.Data.SqlClient.SqlCommand() {Me._adapter.InsertCommand, Me._adapter.UpdateCommand}
                command.Parameters.Add("@CustomerPhone", Global.System.Data.SqlDbType.NVarChar, 20, "CustomerPhone")
                command.Parameters.Add("@CustomerName", Global.System.Data.SqlDbType.NVarChar, 50, "CustomerName")
                command.Parameters.Add("@CustomerLastName", Global.System.Data.SqlDbType.NVarChar, 50, "CustomerLastName")
                command.Parameters.Add("@CustomerAddress", Global.System.Data.SqlDbType.NVarChar, 100, "CustomerAddress")
                command.Parameters.Add("@CustomerCity", Global.System.Data.SqlDbType.NVarChar, 50, "CustomerCity")
                command.Parameters.Add("@CustomerPostalCode", Global.System.Data.SqlDbType.NVarChar, 10, "CustomerPostalCode")
                command.Parameters.Add("@CustomerNotes", Global.System.Data.SqlDbType.NVarChar, 200, "CustomerNotes")
                command.Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CustomerDeliveryCharge", Global.System.Data.SqlDbType.Decimal, 9, Global.System.Data.ParameterDirection.Input, 18, 2, "CustomerDeliveryCharge", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
                command.Parameters.Add("@CustomerCreatedDate", Global.System.Data.SqlDbType.DateTime, 8, "CustomerCreatedDate")
                command.Parameters.Add("@Visible", Global.System.Data.SqlDbType.Bit, 1, "Visible")
                command.Parameters.Add("@TotalCount", Global.System.Data.SqlDbType.Int, 4, "TotalCount")
                command.Parameters.Add("@TotalSpend", Global.System.Data.SqlDbType.NVarChar, 20, "TotalSpend")
                command.Parameters.Add("@LastOrderDate", Global.System.Data.SqlDbType.DateTime, 8, "LastOrderDate")
                command.Parameters.Add("@LastOrderAmount", Global.System.Data.SqlDbType.NVarChar, 20, "LastOrderAmount")
            Next
        End Sub

        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(1) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand("SELECT CustomerID, " & Columns & " FROM tblCustomers WHERE (CustomerPhone = @CustomerPhone) AND (Visible = 1)", Me.Connection)
            Me._commandCollection(0).Parameters.Add("@CustomerPhone", Global.System.Data.SqlDbType.NVarChar, 20)
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand("UPDATE tblCustomers SET Visible = 0 WHERE (CustomerID = @CustomerID)", Me.Connection)
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CustomerID", Global.System.Data.SqlDbType.Decimal, 9, Global.System.Data.ParameterDirection.Input, 18, 0, "CustomerID", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
        End Sub

        Public Overloads Overridable Function FillByPhoneNumber(ByVal dataTable As DataSetCustomers.tblCustomersDataTable, ByVal CustomerPhone As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(CustomerPhone,String)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function Update(ByVal dataTable As DataSetCustomers.tblCustomersDataTable) As Integer
            Return Me.Adapter.Update(dataTable)
        End Function

        Public Overloads Overridable Function SetCustomerInvisible(ByVal CustomerID As Decimal) As Integer
            Dim command As Global.System.Data.SqlClient.SqlCommand = Me.CommandCollection(1)
            command.Parameters(0).Value = CType(CustomerID,Decimal)
            Dim previousConnectionState As Global.System.Data.ConnectionState = command.Connection.State
            If ((command.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                command.Connection.Open
            End If
            Dim returnValue As Integer
            Try 
                returnValue = command.ExecuteNonQuery
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    command.Connection.Close
                End If
            End Try
            Return returnValue
        End Function
    End Class
End Namespace
