''' <summary>
''' Lets the user pick a start and end date-time range, filling both pickers with a whole-day span
''' for today or yesterday, and switches its captions to Spanish on load when that is the saved
''' default language.
''' </summary>
Public Class frmSelectDates

    Private Sub btnCustomDates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomDates.Click
        ' Sets the form to a fixed height of 346 before resetting the range to today.
        Me.Height = 346
        datePickerStart.Value = Now.Date
        ' The end is one second before the next midnight, so today runs from 00:00:00 to 23:59:59
        ' without reaching tomorrow.
        datePickerEnd.Value = Now.Date.AddDays(1).AddSeconds(-1)
    End Sub

    Private Sub btnToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToday.Click
        datePickerStart.Value = Now.Date
        datePickerEnd.Value = Now.Date.AddDays(1).AddSeconds(-1)
    End Sub

    Private Sub btnYesterday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYesterday.Click
        datePickerStart.Value = Now.Date.AddDays(-1)
        ' Today's midnight minus one second gives yesterday at 23:59:59.
        datePickerEnd.Value = Now.Date.AddSeconds(-1)
    End Sub

    Private Sub frmSelectDates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        datePickerStart.Value = Now.Date()
        datePickerEnd.Value = Now.Date().AddDays(1).AddSeconds(-1)

        ' This is an exact string match, so any other setting value leaves the form's existing
        ' texts unchanged.
        If My.Settings.DefaultLanguage = "Español" Then
            Me.Text = "Seleccione Fechas"
            btnToday.Text = "Hoy"
            btnYesterday.Text = "Ayer"
            btnCustomDates.Text = "Otra Fecha"
            lblFrom.Text = "Desde"
            lblTo.Text = "Hasta"
        End If
    End Sub

End Class
