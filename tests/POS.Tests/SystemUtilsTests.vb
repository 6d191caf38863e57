Imports System.Data.SqlClient
Imports POS

Public Class SystemUtilsTests

    <Fact>
    Public Sub OnlyAServerThatAcceptsTheLoginPassesTheTest()
        Assert.True(systemUtils.testDBServer("localhost\ZEUSPOSDBSERVER"))
        Assert.False(systemUtils.testDBServer("nosuchhost.invalid\ZEUSPOSDBSERVER"))
    End Sub

    Private Shared Sub Run(con As SqlConnection, sql As String, ParamArray parameters() As SqlParameter)
        Using cmd As New SqlCommand(sql, con)
            cmd.Parameters.AddRange(parameters)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub RetailModeLeavesNoSampleRows()
        Dim tables = {"tblTables", "tblItems", "tblModifiers", "tblModifiersPopUp"}
        Dim saved As New List(Of DataTable)
        Using con As New SqlConnection(POS.My.MySettings.Default.twinPosDatabaseConnectionString)
            For Each table In tables
                Dim rows As New DataTable(table)
                Using adapter As New SqlDataAdapter("SELECT * FROM " & table, con)
                    adapter.Fill(rows)
                End Using
                saved.Add(rows)
            Next
        End Using
        Try
            systemUtils.deleteSampleData()
            For Each table In tables
                Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM " & table)))
            Next
        Finally
            ' Other tests use the sample menu: it goes back with its ids.
            Using con As New SqlConnection(POS.My.MySettings.Default.twinPosDatabaseConnectionString)
                con.Open()
                For Each rows In saved
                    Dim columns = rows.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToList()
                    Dim insert = String.Format("INSERT INTO {0} ({1}) VALUES (@{2})", rows.TableName, String.Join(", ", columns), String.Join(", @", columns))
                    Run(con, "SET IDENTITY_INSERT " & rows.TableName & " ON")
                    For Each row As DataRow In rows.Rows
                        Run(con, insert, columns.Select(Function(c) New SqlParameter("@" & c, row(c))).ToArray())
                    Next
                    Run(con, "SET IDENTITY_INSERT " & rows.TableName & " OFF")
                Next
            End Using
        End Try
    End Sub
End Class
