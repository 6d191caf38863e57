Imports System.ServiceModel.Channels
Imports System.Xml

Public Class StartTests
    Inherits ProgramTests

    ''' <summary>
    ''' Returns the shared default settings, so a value one test writes is seen by later tests and
    ''' by the program's forms; tests that change a value put it back in a Finally block.
    ''' </summary>
    Private Shared ReadOnly Property Settings As POS.My.MySettings
        Get
            Return POS.My.MySettings.Default
        End Get
    End Property

    <Fact>
    Public Sub SavedServerConnectsAtOnceAndTheMainWindowShows()
        ' With stringConnection emptied, the test expects the connection to come from the saved
        ' DBServer, which the check on twinPosDatabaseConnectionString confirms.
        Settings.stringConnection = ""
        Dim main = POS.My.MyProject.Forms.frmMain
        main.Show()
        ' Runs DoEvents for the default 200 ms so the main window's start-up handlers finish
        ' before the checks.
        Ui.Pump()
        Assert.True(main.Visible)
        Assert.Contains("Data Source=" & Settings.DBServer & ";", Settings.twinPosDatabaseConnectionString)
        ' A hidden browser whose DialogResult is already OK was dismissed without any step by the
        ' user, which is what "at once" means here.
        Assert.False(POS.My.MyProject.Forms.dbServerBrowser.Visible)
        Assert.Equal(DialogResult.OK, POS.My.MyProject.Forms.dbServerBrowser.DialogResult)
        ' Closing the main window keeps it from staying open into later tests.
        main.Close()
    End Sub

    ''' <summary>
    ''' The first run, no server saved: the network listing fails under Mono with its message, this
    ''' computer's instance is listed, Connect attaches the database and the mode is chosen.
    ''' </summary>
    Private Shared Sub FirstRun(chooseMode As Func(Of dbServerBrowser, Button))
        ' The returned texts come in the order the boxes appeared: texts(0) is the listing error
        ' and texts(1) the result of attaching the database.
        Dim texts = ShowFirstRun(
            Sub(browser)
                Assert.Equal(POS.My.MyProject.Computer.Name, browser.cbxServers.Text)
                browser.btnConnect.PerformClick()
                ' The mode panel appears only after Connect has attached the database; the sqlcmd
                ' test checks that it stays hidden when attaching fails.
                Assert.True(browser.PanelOperationMode.Visible)
                ' The caller picks the mode button, so both mode tests share this flow.
                chooseMode(browser).PerformClick()
            End Sub)
        Assert.StartsWith("Error While Reading Directories", texts(0))
        Assert.Equal("Database created successfully.", texts(1))
        ' The saved server is this computer's name, a backslash and an instance name.
        Assert.StartsWith(POS.My.MyProject.Computer.Name & "\", Settings.DBServer)
        ' The connection string names both the saved server and the POSDATABASE.MDF database.
        Assert.Contains("Data Source=" & Settings.DBServer & ";Database=POSDATABASE.MDF;", Settings.twinPosDatabaseConnectionString)
    End Sub

    <Fact>
    Public Sub FirstRunInRestaurantMode()
        FirstRun(Function(browser) browser.btnRestaurantMode)
        Assert.False(Settings.RetailMode)
        ' Restaurant mode keeps the sample menu, so tblItems still has rows.
        Assert.NotEqual(0, CInt(Scalar("SELECT COUNT(*) FROM tblItems")))
    End Sub

    <Fact>
    Public Sub FirstRunInRetailModeLeavesNoSampleRows()
        ' Retail mode is expected to empty these four tables of sample rows.
        Dim tables = {"tblTables", "tblItems", "tblModifiers", "tblModifiersPopUp"}
        ' Each table is copied before the first run so the Finally block can restore it; the
        ' copy's TableName is later used as the insert target.
        Dim saved = tables.Select(Function(table) SelectRows("SELECT * FROM " & table, table)).ToList()
        Try
            FirstRun(Function(browser) browser.btnRetailMode)
            Assert.True(Settings.RetailMode)
            For Each table In tables
                Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM " & table)))
            Next
        Finally
            ' RetailMode is reset so later tests run in restaurant mode.
            Settings.RetailMode = False
            ' Other tests use the sample menu: it goes back with its ids.
            For Each rows In saved
                ' Column names are taken in DataTable order, the same order as each row's
                ' ItemArray.
                Dim columns = rows.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToList()
                ' For example, columns Id and Name give "SET IDENTITY_INSERT tblTables ON; INSERT
                ' INTO tblTables (Id, Name) VALUES (@p0, @p1); SET IDENTITY_INSERT tblTables OFF",
                ' and IDENTITY_INSERT lets the old ids go back in.
                Dim insert = String.Format("SET IDENTITY_INSERT {0} ON; INSERT INTO {0} ({1}) VALUES (@p{2}); SET IDENTITY_INSERT {0} OFF",
                                           rows.TableName, String.Join(", ", columns), String.Join(", @p", Enumerable.Range(0, columns.Count)))
                For Each row As DataRow In rows.Rows
                    ' The row's values are passed in column order, matching @p0 to @pn.
                    Scalar(insert, row.ItemArray)
                Next
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Runs the first run with a file that start-db.sh lays out in the program's folder moved away.
    ''' </summary>
    Private Shared Function FirstRunWithout(file As String, steps As Action(Of dbServerBrowser)) As List(Of String)
        ' File.Move throws if the file is missing, so the test fails before the dialog opens.
        IO.File.Move(file, file & ".away")
        Try
            Return ShowFirstRun(steps)
        Finally
            ' Moving the file back in Finally restores it even when the steps or their asserts
            ' fail.
            IO.File.Move(file & ".away", file)
        End Try
    End Function

    <Fact>
    Public Sub FirstRunSavesTheServerOnlyWhenSqlcmdAttachedTheDatabase()
        ' The script sqlcmd is given cannot be read: nothing is saved and the dialog stays.
        Dim texts = FirstRunWithout(IO.Directory.GetFiles(".", "*attachDB.sql").Single(),
            Sub(browser)
                browser.btnConnect.PerformClick()
                ' The panel stays hidden because attaching failed, and the steps close the browser
                ' themselves.
                Assert.False(browser.PanelOperationMode.Visible)
                browser.Close()
            End Sub)
        Assert.Equal("Database not registered.", texts(1))
        ' DBServer stays empty, so the next start asks for a server again.
        Assert.Equal("", Settings.DBServer)
        ' No sqlcmd where it is looked for: this computer's server is still offered.
        texts = FirstRunWithout("C:\Program Files\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe",
            Sub(browser)
                Assert.True(browser.btnConnect.Enabled)
                Assert.Equal(POS.My.MyProject.Computer.Name, browser.cbxServers.Text)
                browser.Close()
            End Sub)
        ' Connect is never clicked, so the listing error is the only message.
        Assert.Single(texts)
    End Sub

    <Fact>
    Public Sub SpanishCaptionsWhenTheCultureIsSpanish()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' The culture is switched before the browser is created, so the captions are chosen in
        ' Spanish.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-MX")
        Try
            Using browser As New dbServerBrowser
                browser.Show()
                Assert.Equal({"Servidor de Base de Datos", "Conectar", "Restaurante", "Almacen"},
                             {browser.Text, browser.btnConnect.Text, browser.btnRestaurantMode.Text, browser.btnRetailMode.Text})
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class

Public Class SelectDatesTests

    <Fact>
    Public Sub TodayAndYesterdayCloseWithTheirRange()
        Using dates As New frmSelectDates
            Assert.Equal(DialogResult.OK, Ui.ShowDialog(dates, Sub() dates.btnToday.PerformClick()))
            ' Today runs from midnight to one second before the next midnight, that is 00:00:00 to
            ' 23:59:59.
            Assert.Equal(Now.Date, dates.datePickerStart.Value)
            Assert.Equal(Now.Date.AddDays(1).AddSeconds(-1), dates.datePickerEnd.Value)
        End Using
        Using dates As New frmSelectDates
            Assert.Equal(DialogResult.OK, Ui.ShowDialog(dates, Sub() dates.btnYesterday.PerformClick()))
            ' Yesterday ends one second before today's midnight.
            Assert.Equal(Now.Date.AddDays(-1), dates.datePickerStart.Value)
            Assert.Equal(Now.Date.AddSeconds(-1), dates.datePickerEnd.Value)
        End Using
    End Sub

    <Fact>
    Public Sub OtherShowsTheCalendarPanelAndDoneClosesWithTheChosenRange()
        Using dates As New frmSelectDates
            Dim result = Ui.ShowDialog(dates,
                Sub()
                    dates.btnCustomDates.PerformClick()
                    ' The wait lets the resize and panel layout take effect before sizes are read.
                    Ui.Pump(100)
                    Assert.Equal(346, dates.Height)
                    ' The Done button's position in the form is the panel's top plus the button's
                    ' top, and it must fall inside the client area so the button can be reached.
                    Assert.True(dates.PanelCalendar.Top + dates.btnDone.Top < dates.ClientSize.Height)
                    dates.datePickerStart.Value = New Date(2026, 3, 1)
                    dates.btnDone.PerformClick()
                End Sub)
            Assert.Equal(DialogResult.OK, result)
            Assert.Equal(New Date(2026, 3, 1), dates.datePickerStart.Value)
            ' Only the start was changed, so the end stays at the last second of today.
            Assert.Equal(Now.Date.AddDays(1).AddSeconds(-1), dates.datePickerEnd.Value)
        End Using
    End Sub

    <Fact>
    Public Sub SpanishCaptions()
        ' This form takes its language from the DefaultLanguage setting, not from the thread
        ' culture.
        POS.My.MySettings.Default.DefaultLanguage = "Español"
        Try
            Using dates As New frmSelectDates
                ' The captions are already set once the dialog is up, so closing it at once is
                ' enough.
                Ui.ShowDialog(dates, Sub() dates.Close())
                Assert.Equal({"Seleccione Fechas", "Hoy", "Ayer", "Otra Fecha", "Desde", "Hasta"},
                             {dates.Text, dates.btnToday.Text, dates.btnYesterday.Text, dates.btnCustomDates.Text, dates.lblFrom.Text, dates.lblTo.Text})
            End Using
        Finally
            POS.My.MySettings.Default.DefaultLanguage = "English"
        End Try
    End Sub
End Class

Public Class CardServiceMessageTests

    ''' <summary>
    ''' Converts the typed message to a SOAP 1.1 message and returns the outermost element inside
    ''' its body.
    ''' </summary>
    Private Shared Function BodyOf(request As Object, action As String) As XmlElement
        Dim converter = System.ServiceModel.Description.TypedMessageConverter.Create(request.GetType(), action)
        Dim message = converter.ToMessage(request, MessageVersion.Soap11)
        Dim document As New XmlDocument
        document.Load(message.GetReaderAtBodyContents())
        Return document.DocumentElement
    End Function

    <Fact>
    Public Sub RequestSerializesIntoItsBodyElementWithFieldsInOrderAndUnsetFieldsLeftOut()
        Dim body As New MW.SaleKeyedRequestBody With {.merchantName = "Shop", .amount = "12.50", .cardNumber = "4111111111111111", .registerNumber = "2"}
        Dim element = BodyOf(New MW.SaleKeyedRequest(body), "SaleKeyed")
        Assert.Equal("SaleKeyed", element.LocalName)
        Assert.Equal("http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", element.NamespaceURI)
        ' The fields appear in contract order, and contract fields that were not set are left out
        ' of the body.
        Assert.Equal({"merchantName", "amount", "cardNumber", "registerNumber"}, element.ChildNodes.Cast(Of XmlNode).Select(Function(n) n.LocalName))
        Assert.Equal("12.50", element("amount", element.NamespaceURI).InnerText)
    End Sub
End Class
