' Finds a SQL Server instance for the application, either the one saved in settings or one found
' by probing computers on the network, and then writes the server and connection string back to
' settings. On load, FindComputersInNetwork lists computer names, FindDBServers keeps those whose
' named instance accepts a login, and the local machine is the fallback when no names come back.
' The shared flagServerFound decides whether attachDB runs sqlcmd or ends the application, and
' whether Load starts the setup helper and exits. With a saved server, Load calls btnConnect_Click
' itself. Otherwise the user picks from cbxServers, and the first successful connect attaches the
' database, saves settings and shows the operation-mode panel, whose buttons store RetailMode and
' close the form.
Imports System.Data.SqlClient

Public Class dbServerBrowser

    ''' <summary>
    ''' Set only during Load; attachDB reads it to choose between running sqlcmd and shutting the
    ''' application down.
    ''' </summary>
    Public flagServerFound As Boolean
    ''' <summary>
    ''' Names found through the directory provider; Load can also add the local machine name.
    ''' </summary>
    Dim computerList As New List(Of String)
    ''' <summary>
    ''' The subset of computerList whose named instance accepted a login; it is bound to cbxServers.
    ''' </summary>
    Dim dbServerList As New List(Of String)

    Private Sub dbServerBrowser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' removeOtherSQLServer is the only code here that works on the grid.
        dgvServers.Visible = False
        txtManualServerName.Visible = False

        'If the command line has dbserver we want to delete the db server setting
        If My.Application.CommandLineArgs.Count > 0 Then
            ' A first argument of "dbserver", in any case, clears the saved server so discovery
            ' runs on this start; btnConnect_Click saves the new value later.
            If My.Application.CommandLineArgs.Item(0).ToLower = "dbserver" Then
                My.Settings.DBServer = ""
            End If
        End If

        Me.UseWaitCursor = True

        'Localization SPANISH
        If System.Globalization.CultureInfo.CurrentCulture.ToString.ToUpper.Substring(0, 2) = "ES" Then
            Me.Text = "Servidor de Base de Datos"
            lblMessage.Text = "Servidor de base de datos:"
            btnConnect.Text = "Conectar"
            btnCancel.Text = "Cancelar"
            btnRestaurantMode.Text = "Restaurante"
            btnRetailMode.Text = "Almacen"
            lblOperationMode.Text = "Seleccione El Modo De Operación"
        End If

        Try
            flagServerFound = False

            'Check if My.Settings has saved a DB Server Name
            If (String.IsNullOrEmpty(My.Settings.DBServer)) Then

                computerList = FindComputersInNetwork()
                dbServerList = FindDBServers(computerList)

                ' FindComputersInNetwork returns an empty list when the directory has no computers
                ' or when reading it failed, so only the local machine is probed in that case.
                If (computerList.Count = 0) Then
                    'Find the SQLServer on this Computer No IP Network
                    computerList.Add(My.Computer.Name)
                    dbServerList = FindDBServers(computerList)

                    If dbServerList.Count > 0 Then
                        flagServerFound = True
                        ' The local name is added as an item rather than bound, so it shows even
                        ' though dbServerList is not used as the DataSource here.
                        cbxServers.Items.Add(My.Computer.Name)
                        cbxServers.SelectedIndex = 0
                    End If
                Else
                    If dbServerList.Count > 0 Then
                        flagServerFound = True
                        ' Binding shows only the computers that answered, in the order the
                        ' directory returned them.
                        cbxServers.DataSource = dbServerList
                        cbxServers.SelectedIndex = 0
                    End If
                End If

            End If

            ' When sqlcmd.exe exists in any of the four install folders (English and Spanish
            ' Program Files names, with and without x86), the saved-server test below is skipped.
            ' A server then counts as found if one is saved or the combo box has any items.
            If (My.Computer.FileSystem.FileExists("C:\Program Files\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe") Or
            My.Computer.FileSystem.FileExists("C:\Program Files (x86)\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe") Or
            My.Computer.FileSystem.FileExists("C:\Archivos de programa\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe") Or
            My.Computer.FileSystem.FileExists("C:\Archivos de programa (x86)\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe")) Then

                dgvServers.Visible = False

                If Not (String.IsNullOrEmpty(My.Settings.DBServer)) Or cbxServers.Items.Count > 0 Then
                    flagServerFound = True
                End If

                Me.Cursor = Cursors.Default 'Show Cursor Default.
                Me.UseWaitCursor = False
                ' Jumps past the connectivity test to the code after End Try.
                Exit Try
            End If

            ' A saved server is checked through systemUtils.testDBServer. After a failure the UI
            ' thread sleeps 10 seconds and tries once more, so a slow server still has a chance to
            ' come up.
            If Not (String.IsNullOrEmpty(My.Settings.DBServer)) Then

                ''Lets test the database server
                Dim dbTest As Boolean = systemUtils.testDBServer(My.Settings.DBServer)

                If dbTest Then
                    flagServerFound = True
                Else
                    System.Threading.Thread.Sleep(10000)
                    dbTest = systemUtils.testDBServer(My.Settings.DBServer)
                    If dbTest Then
                        flagServerFound = True
                    End If

                End If


            End If
        Catch ex As Exception

        End Try

        ' Failure path: the Connect button is disabled, the splash is closed and the setup helper
        ' is prepared. On major OS version 6 and above, the runas verb asks for elevation.
        If Not flagServerFound Then

            btnConnect.Enabled = False

            LoadSplashScreen.Close()
            Dim infoPos As New ProcessStartInfo()
            If Environment.OSVersion.Version.Major >= 6 Then   ' Windows Vista or higher
                infoPos.Verb = "runas"
            Else   ' No need to prompt for Administrator credentials on Windows XP
            End If

            infoPos.FileName = "C:\ZenrilinPOS\Setup\ZenrilinDBSetupHelper.exe"
            infoPos.WindowStyle = ProcessWindowStyle.Normal

            'Localization SPANISH
            If System.Globalization.CultureInfo.CurrentCulture.ToString.ToUpper.Substring(0, 2) = "ES" Then
                Dim response As MsgBoxResult = MsgBox("Servidor de Base de Datos No Encontrado" & vbCrLf _
                & "Si ésta computadora es una Estación por favor asegurese de que el servidor esté encendido e intente de nuevo" & vbCrLf _
                & "Si es la primera vez que ejecuta este programa, primero debe instalar el servidor de base de datos." & vbCrLf _
                & "Si el servidor SQL ya ha sido instalado verifique que el firewall o su antivirus permita el acceso a él.", MsgBoxStyle.Information, "ZenrilinPOS")

                ' The Information style shows only an OK button. After OK, the helper is started,
                ' any start error is reported, and the main form and application are closed either
                ' way.
                If response = MsgBoxResult.Ok Then
                    Try
                        Process.Start(infoPos)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                    frmMain.Close()
                    Application.Exit()
                End If
            Else
                Dim response As MsgBoxResult = MsgBox("Database Server Not Found." & vbCrLf _
                & "If this is a Station computer please make sure that server computer is running and try again." & vbCrLf _
                & "If is first time running, must install Database Server before you can run this program." & vbCrLf _
                & "If the SQL server has been installed, verify that the firewall or your antivirus is not blocking the access to it.", MsgBoxStyle.Information, "ZenrilinPOS")

                If response = MsgBoxResult.Ok Then
                    Try
                        Process.Start(infoPos)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                    frmMain.Close()
                    Application.Exit()
                End If
            End If
        End If

        Me.UseWaitCursor = False

        ' A saved server connects without user input; otherwise the splash is hidden so the user
        ' can choose from cbxServers.
        If Not (String.IsNullOrEmpty(My.Settings.DBServer)) Then
            autoConnect(sender, e)
        Else
            LoadSplashScreen.Hide()
        End If

    End Sub
    ''' <summary>
    ''' Walks the WinNT provider: each child entry of schema class Domain is opened by path, and
    ''' each of its children of class Computer adds its name. Entries are disposed as the loops go.
    ''' On an exception a message is shown and the names gathered so far are still returned.
    ''' </summary>
    Public Function FindComputersInNetwork() As List(Of String)

        Dim computerList As New List(Of String)
        Dim myDirectory As New System.DirectoryServices.DirectoryEntry

        Try
            ' Set path to Network
            myDirectory.Path = "WinNT:"
            ' Go through the domains in the network
            For Each domainDirectory As System.DirectoryServices.DirectoryEntry In myDirectory.Children
                'Check domain directory schema class
                Select Case domainDirectory.SchemaClassName
                    Case "Domain"
                        ' Create new directory for domain
                        Dim domainComputers As New System.DirectoryServices.DirectoryEntry
                        ' Set path to domain
                        domainComputers.Path = "WinNT://" & domainDirectory.Name
                        ' Go through all the results
                        For Each computerDirectory As System.DirectoryServices.DirectoryEntry In domainComputers.Children
                            ' Checks to see computerDirectory is Computer
                            Select Case computerDirectory.SchemaClassName
                                Case "Computer"
                                    'Adds computer name to list
                                    computerList.Add(computerDirectory.Name)
                            End Select
                            computerDirectory.Dispose()
                        Next
                        domainComputers.Dispose()
                End Select
                domainDirectory.Dispose()
            Next
        Catch ex As Exception
            MsgBox("Error While Reading Directories : " & ex.Message)
        Finally
            myDirectory.Dispose()
            myDirectory = Nothing
        End Try

        Return computerList

    End Function

    ''' <summary>
    ''' The first-time path joins the selected computer with the fixed instance name and attaches
    ''' the database before anything is saved. Later runs reuse the saved server unchanged.
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Try
            Dim selectedValue As String
            If (String.IsNullOrEmpty(My.Settings.DBServer)) Then
                selectedValue = cbxServers.SelectedItem & "\ZEUSPOSDBSERVER"
                ' attachDB ends the application when flagServerFound is False. Nothing is saved when
                ' sqlcmd could not attach the database.
                If Not attachDB() Then Exit Sub
            Else
                selectedValue = My.Settings.DBServer
            End If

            ' Uses SQL authentication as sa against the attached database file name, with
            ' Trusted_Connection turned off.
            Dim stringConnection As String = "Data Source=" & selectedValue & ";" &
                                             "Database=POSDATABASE.MDF;" &
                                             "User ID=sa;" &
                                             "Password=YOUR_SA_PASSWORD;" &
                                             "Trusted_Connection=False;"

            My.Settings.stringConnection = stringConnection

            ' This check has to come before DBServer is saved below; afterwards the setting is no
            ' longer empty and the mode panel would never appear.
            If (String.IsNullOrEmpty(My.Settings.DBServer)) Then
                PanelOperationMode.Visible = True
            End If

            My.Settings.DBServer = selectedValue
            My.Settings.Save()

            ' While the mode panel is visible the form stays open until a mode button closes it,
            ' so DialogResult OK is set only on the saved-server path.
            If Not PanelOperationMode.Visible Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the stored connection string in a message box.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MsgBox(My.Settings.velbeNoDatabaseConnectionString)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        MsgBox(My.Settings.stringConnection)
    End Sub

    ''' <summary>
    ''' Lets Load take the same path as a click on Connect when a server is already saved.
    ''' </summary>
    Private Sub autoConnect(ByVal sender As Object, ByVal e As System.EventArgs)
        btnConnect_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Cancel ends the application rather than only closing the dialog.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        LoadSplashScreen.Close()
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Runs attachDB.sql through sqlcmd against the selected computer's ZEUSPOSDBSERVER instance.
    ''' Returns False when sqlcmd did not start or ended with an error code.
    ''' </summary>
    Private Function attachDB() As Boolean

        ' English defaults, replaced below for Spanish cultures.
        Dim dbMessage As String = "Database created successfully."
        Dim notRegisteredMessage As String = "Database not registered."
        Dim sqlNotFound As String = "SQL Server not found. Please make sure SQL Server is installed properly"

        'Localization SPANISH
        If System.Globalization.CultureInfo.CurrentCulture.ToString.ToUpper.Substring(0, 2) = "ES" Then
            dbMessage = "Base de datos creada exitosamente."
            notRegisteredMessage = "Base de datos no registrada."
            sqlNotFound = "Servidor de base de datos no encontrado" & vbCrLf _
            & "Asegurese de que el servidor SQL está correctamente instalado"
        End If

        Try

            ' Without a found server, the user is told SQL Server is missing and the splash, the
            ' main form and the application are closed.
            If flagServerFound Then

                Dim setupDrive As String = "C:\ZenrilinPOS\Setup"

                Me.Cursor = Cursors.WaitCursor

                Dim pathToSqlCmd As String = ""
                Dim dbServer As String = cbxServers.SelectedItem & "\ZEUSPOSDBSERVER"
                ' The first sqlcmd.exe found in this fixed order is used. If none exists the path
                ' stays empty and no command is run.
                If My.Computer.FileSystem.FileExists("C:\Program Files\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe") Then
                    pathToSqlCmd = "C:\Program Files\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe"
                ElseIf My.Computer.FileSystem.FileExists("C:\Program Files (x86)\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe") Then
                    pathToSqlCmd = "C:\Program Files (x86)\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe"
                ElseIf My.Computer.FileSystem.FileExists("C:\Archivos de programa\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe") Then
                    pathToSqlCmd = "C:\Archivos de programa\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe"
                ElseIf My.Computer.FileSystem.FileExists("C:\Archivos de programa (x86)\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe") Then
                    pathToSqlCmd = "C:\Archivos de programa (x86)\Microsoft SQL Server\90\Tools\Binn\sqlcmd.exe"
                End If

                If Not (String.IsNullOrEmpty(pathToSqlCmd)) Then

                    Dim infoPos As New ProcessStartInfo()
                    If Environment.OSVersion.Version.Major >= 6 Then   ' Windows Vista or higher
                        ' Asks for administrator credentials on major OS version 6 and above.
                        infoPos.Verb = "runas"
                    Else   ' No need to prompt for Administrator credentials on Windows XP
                    End If

                    infoPos.FileName = pathToSqlCmd
                    ' Quotes are removed so the server name cannot break the quoted -S value.
                    ' Example: POS1 gives -S "POS1\ZEUSPOSDBSERVER" -i
                    ' C:\ZenrilinPOS\Setup\attachDB.sql.
                    infoPos.Arguments = "-S """ & dbServer.Replace("""", "") & """ -i " & setupDrive & "\attachDB.sql"
                    ' sqlcmd runs without a visible console window.
                    infoPos.WindowStyle = ProcessWindowStyle.Hidden
                    Try
                        Dim sqlCmd As Process = Process.Start(infoPos)
                        ' sqlcmd ends with an error code when it cannot connect or read the script.
                        sqlCmd.WaitForExit()
                        ' A non-zero exit code becomes an exception, so the catch below shows the
                        ' message, restores the cursor and returns False.
                        If sqlCmd.ExitCode <> 0 Then Throw New Exception(notRegisteredMessage)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Cursor = Cursors.Default 'Show Cursor Default.
                        Return False
                    End Try

                    MsgBox(dbMessage)
                    Me.Cursor = Cursors.Default 'Show Cursor Default.
                End If

            Else
                MsgBox(sqlNotFound)
                LoadSplashScreen.Close()
                frmMain.Close()
                Application.Exit()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Me.Cursor = Cursors.Default 'Show Cursor Default.
            Return False
        End Try
        Return True

    End Function
    ''' <summary>
    ''' Keeps only rows whose second cell equals the fixed instance name, ignoring case.
    ''' </summary>
    Private Sub removeOtherSQLServer()

        ' Walks backwards so that RemoveAt only shifts rows already checked. With three rows,
        ' removing index 2 leaves indexes 0 and 1 where they were.
        For i As Integer = dgvServers.Rows.Count - 1 To 0 Step -1
            If dgvServers.Rows.Item(i).Cells(1).Value.ToString().ToLower() <> "zeusposdbserver" Then
                dgvServers.Rows.RemoveAt(i)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Restaurant mode stores RetailMode False, saves it and closes the form without deleting any
    ''' data.
    ''' </summary>
    Private Sub btnRestaurantMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestaurantMode.Click
        My.Settings.RetailMode = False
        My.Settings.Save()
        PanelOperationMode.Visible = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Retail mode also calls systemUtils.deleteSampleData after saving the setting, so sample
    ''' records are cleared before the form closes.
    ''' </summary>
    Private Sub btnRetailMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetailMode.Click
        My.Settings.RetailMode = True
        My.Settings.Save()
        PanelOperationMode.Visible = False
        systemUtils.deleteSampleData()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Probes each name's fixed instance with an sa login and no database. A name is kept only if
    ''' Open succeeds, and any exception, such as a timeout, refused login or unknown host, silently
    ''' skips it. Input order is preserved, and an empty input gives an empty result.
    ''' </summary>
    Private Function FindDBServers(ByVal serverList As List(Of String)) As List(Of String)

        Dim listResult As New List(Of String)

        For Each item In serverList

            Dim conString As String = "Data Source=" & item & "\ZEUSPOSDBSERVER;" &
                                             "User ID=sa;" &
                                             "Password=YOUR_SA_PASSWORD;" &
                                             "Trusted_Connection=False"

            Dim newSqlCon As New SqlConnection(conString)
            Try

                newSqlCon.Open()
                ' The connection is closed right after the check because it is used only to prove
                ' the server is reachable.
                If newSqlCon.State = ConnectionState.Open Then
                    newSqlCon.Close()
                    listResult.Add(item)
                End If
            Catch ex As Exception
            End Try

        Next

        Return listResult
    End Function
End Class
