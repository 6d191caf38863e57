Option Strict Off
Option Explicit On

Namespace DataSetCustomersTableAdapters

    Public Class tblZipCityTableAdapter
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
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(1) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand("SELECT CustomerPostalCode, CustomerCity FROM tblZipCity", Me.Connection)
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand("SELECT CustomerPostalCode, CustomerCity FROM tblZipCity WHERE (CustomerPostalCode = @CustomerPostalCode)", Me.Connection)
            Me._commandCollection(1).Parameters.Add("@CustomerPostalCode", Global.System.Data.SqlDbType.NVarChar, 10)
        End Sub

        Public Overloads Overridable Function FillByZipCity(ByVal dataTable As DataSetCustomers.tblZipCityDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function

        Public Overloads Overridable Function FillByZipCode(ByVal dataTable As DataSetCustomers.tblZipCityDataTable, ByVal CustomerPostalCode As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(CustomerPostalCode,String)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
    End Class
End Namespace
