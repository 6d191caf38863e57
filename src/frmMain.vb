''' <summary>
''' The main window. It shows the startup database dialog before it opens, then offers the
''' customer screen to a validated employee.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dbServerBrowser.ShowDialog()
    End Sub

    Private Sub btnCustomers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomers.Click
        ' frmCustomers_Load reads the employee validated here.
        If frmEmpValidator.ShowDialog() = DialogResult.OK Then
            frmCustomers.ShowDialog()
            ' The next opening loads the employee validated then into a new screen.
            frmCustomers.Dispose()
        End If
    End Sub
End Class
