Imports System.Data.SqlClient
Public Class systemUtils

    Public Structure employee
        Public Id As Integer
        Public FirstName As String
        Public LastName As String
        Public SecurityLevel As Integer
        Public IsCashier As Boolean
    End Structure

    ''' <summary>
    ''' Keys are the exact English captions, so a caption that is not a key, such as "Search:"
    ''' against "Search", keeps its text. No Spanish value is also a key, so translating twice
    ''' changes nothing.
    ''' </summary>
    Private Shared ReadOnly spanishText As New Dictionary(Of String, String) From {
        {"Search Customer", "Buscar Cliente"}, {"Customer Information", "Información del Cliente"},
        {"Open Orders", "Ordenes Abiertas"}, {"Orders History", "Historial de Ordenes"},
        {"Phone Number:", "Teléfono:"}, {"First Name:", "Nombre:"}, {"Last Name:", "Apellido:"},
        {"Address:", "Dirección:"}, {"City:", "Ciudad:"}, {"Postal Code:", "Cod. Postal:"},
        {"Notes:", "Notas:"}, {"Delivery Charge:", "Cargo de Envío:"}, {"Customer Since", "Cliente Desde"},
        {"Order Count", "Total de Ordenes"}, {"Total Spent", "Total Gastado"},
        {"Last Order Date", "Fecha Ultima Orden"}, {"Last Order Amount", "Monto Ultima Orden"},
        {"Search", "Buscar"}, {"Cancel", "Cancelar"}, {"Done", "Listo"}, {"Save", "Guardar"},
        {"Recall", "Recuperar"}, {"Settle", "Cobrar"}, {"New Order", "Nueva Orden"}, {"Edit", "Editar"},
        {"Delete", "Eliminar"}, {"New Customer", "Nuevo Cliente"}}

    ''' <summary>
    ''' Whether the server (computer\instance) accepts the program's sa login.
    ''' </summary>
    Public Shared Function testDBServer(ByVal server As String) As Boolean
        ' Uses SQL Server authentication rather than the Windows login. Any exception from Open,
        ' such as an unreachable server or a refused login, gives False, and Using closes the
        ' connection either way.
        Using con As New SqlConnection("Data Source=" & server & ";" &
                                       "User ID=sa;" &
                                       "Password=YOUR_SA_PASSWORD;" &
                                       "Trusted_Connection=False")
            Try
                con.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Removes the restaurant sample rows of attachDB.sql (Retail mode).
    ''' </summary>
    Public Shared Sub deleteSampleData()
        Using con As New SqlConnection(My.Settings.twinPosDatabaseConnectionString)
            con.Open()
            ' Each DELETE empties its whole table and commits on its own, in this order. If one
            ' throws, the tables before it stay emptied.
            For Each query As String In {"DELETE FROM tblModifiersPopUp", "DELETE FROM tblModifiers", "DELETE FROM tblItems", "DELETE FROM tblTables"}
                Using cmd As New SqlCommand(query, con)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Shared Sub setSpanishText(ByVal controls As Control.ControlCollection)
        ' Only the controls directly in the collection are translated; controls inside a panel or
        ' group box need their own call with that container's Controls.
        For Each c As Control In controls
            If spanishText.ContainsKey(c.Text) Then
                c.Text = spanishText(c.Text)
            End If
        Next
    End Sub
End Class
