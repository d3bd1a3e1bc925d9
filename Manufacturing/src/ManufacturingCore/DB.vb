' Keeps one shared connection to either SQL Server or a SQL Server CE file, chosen from registry
' settings. Conn opens this connection on first use and reopens it when it closes or breaks. Every
' query goes through SQLExecute, SQLExecuteScalar, SQLRead or SQLInsert, which build a command for
' the matching provider and retry once if the connection was lost. Connect runs the server license
' checks against the ActiveUser table and then the schema upgrade in CheckDBVersion; Close removes
' this machine's ActiveUser row. Each write starts a ten-second one-shot timer that then marks the
' other ActiveUser sessions as needing a sync, and writes can be batched until a read or insert
' flushes them.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Globalization
Imports System.Threading

Namespace ManufacturingCore
Module DB
    ''' <summary>
    ''' Signature of the callback that SQLPartDelete invokes with the ID of each part it has just
    ''' deleted.
    ''' </summary>
    Public Delegate Sub IDCallback(ByVal ID As Integer)
    ''' <summary>
    ''' Schema version that CheckDBVersion upgrades to and stores in DBVersion; raising it needs a
    ''' matching "If lngDBVersion &lt; n" upgrade block.
    ''' </summary>
    Public Const gconstCurrentDBVersion As Integer = 7
    ''' <summary>
    ''' Declared WithEvents so that _Conn_StateChange handles StateChange for whichever connection
    ''' DoConnect last assigned here.
    ''' </summary>
    Private WithEvents _Conn As DbConnection = Nothing
    ''' <summary>
    ''' True only while Close is deliberately closing the connection, so that neither the Conn
    ''' getter nor the StateChange handler reopens it.
    ''' </summary>
    Private mblnConnClosing As Boolean = False

    ''' <summary>
    ''' Nothing means no sync notification is pending; NotifyDatabaseChanged creates it, and the
    ''' timer callback or Close clears it.
    ''' </summary>
    Private mtmrActiveUserNotifySyncRequired As System.Threading.Timer

    ''' <summary>
    ''' The first access runs the full Connect, with its dialogs and licensing, and ends the process
    ''' if that fails; later accesses quietly reopen a closed or broken connection with the stored
    ''' settings.
    ''' </summary>
    Public ReadOnly Property Conn() As DbConnection
        Get
            If _Conn Is Nothing Then
                'First time Conn is accessed
                If Connect() = False Then End
            ElseIf mblnConnClosing = False Then
                If _Conn.State = ConnectionState.Closed OrElse _Conn.State = ConnectionState.Broken Then
                    If DoConnect() = False Then
                        'Can get here if connection is broken or timed out
                        MsgBox("Database connection lost. Unsaved changes will be lost.", MsgBoxStyle.Critical)
                        End
                    End If
                End If
            End If
            Return _Conn
        End Get
    End Property
    ''' <summary>
    ''' Reconnects as soon as the connection moves to Closed or Broken, unless Close is the cause.
    ''' </summary>
    Private Sub _Conn_StateChange(ByVal sender As Object, ByVal e As System.Data.StateChangeEventArgs) Handles _Conn.StateChange
        If mblnConnClosing = False Then
            If e.CurrentState = ConnectionState.Closed OrElse e.CurrentState = ConnectionState.Broken Then
                If DoConnect() = False Then
                    ' Can get here when the DB connection drops
                    MsgBox("Database connection lost. Unsaved changes will be lost.", MsgBoxStyle.Critical)
                    End
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' On a licensed server database the ActiveUser row for this user and machine is deleted first,
    ''' so that Connect on another machine no longer sees a conflict.
    ''' </summary>
    Public Sub Close()
        If Not (_Conn Is Nothing) Then
            If TypeOf _Conn Is SqlConnection AndAlso Licensing.Licensed Then
                SQLExecute("Delete From ActiveUser Where UserName='" & SQLPrep(Licensing.LicensedTo) & "' And MachineName='" & SQLPrep(Environment.MachineName) & "'")
            End If
            ' Set before _Conn.Close so the StateChange handler raised by that close does not
            ' reconnect; once _Conn is Nothing, the next Conn access goes through Connect again.
            mblnConnClosing = True
            _Conn.Close()
            _Conn = Nothing
            mblnConnClosing = False
        End If
        ' A pending sync notification, including the one that the ActiveUser delete above asks
        ' for, is cancelled rather than run.
        If Not (mtmrActiveUserNotifySyncRequired Is Nothing) Then
            ' Stops any pending callback before the timer is disposed.
            mtmrActiveUserNotifySyncRequired.Change(Timeout.Infinite, Timeout.Infinite)
            mtmrActiveUserNotifySyncRequired.Dispose()
            mtmrActiveUserNotifySyncRequired = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns False, after a message box and with _Conn set to Nothing, when the connection cannot
    ''' be opened. Settings come from the registry through GetSetting. Type "SQL Server" gives a
    ''' SqlConnection; any other value gives a SQL Server CE file. The stored password is decrypted
    ''' with enc.
    ''' </summary>
    Private Function DoConnect() As Boolean
        Dim strConnStr As String
        Dim enc As New Manufacturing.Encryption.Data("YOUR_ENCRYPTION_PASSPHRASE")
        Dim strType As String

        strType = GetSetting("Manufacturing", "Database", "Type", "SQL Server CE")
        If strType = "SQL Server" Then
            Dim strServer As String = GetSetting("Manufacturing", "Database", "Server", "localhost\SQLEXPRESS")
            Dim strDB As String = GetSetting("Manufacturing", "Database", "Database", "Manufacturing")
            Dim strUserId As String = GetSetting("Manufacturing", "Database", "UserID", "")
            Dim strPwd As String = Decrypt(GetSetting("Manufacturing", "Database", "Password", ""), enc)
            Dim strTrustedConnection As String = GetSetting("Manufacturing", "Database", "Trusted_Connection", "no")

            ' Any value other than "yes" is normalised to "no", which selects a SQL login.
            If strTrustedConnection <> "yes" Then strTrustedConnection = "no"

            ' MultipleActiveResultSets lets commands run while a reader is still open on the same
            ' connection, as happens when SQLCategoryDelete deletes parts inside its read loop.
            strConnStr = "Server=" & strServer & ";Database=" & strDB & ";MultipleActiveResultSets=True;"
            ' Windows authentication; UserID and Password are then left out of the string.
            If strTrustedConnection = "yes" Then
                strConnStr = strConnStr & "Trusted_Connection=yes" & ";"
            Else
                strConnStr = strConnStr & "User Id=" & strUserId & ";Password=" & strPwd & ";"
            End If
            Try
                ' The old connection is closed before it is replaced, and any error from that
                ' close is ignored so the reconnect still goes ahead.
                If Not _Conn Is Nothing Then
                    If _Conn.State <> ConnectionState.Closed AndAlso _Conn.State <> ConnectionState.Broken Then
                        _Conn.Close()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                _Conn = New SqlConnection(strConnStr)
                _Conn.Open()
            Catch ex As Exception
                MsgBox("Error Opening Database: " & ex.Message, MsgBoxStyle.Critical)
                _Conn = Nothing
                Return False
            End Try
        Else
            ' The default file is Manufacturing.sdf beside the entry assembly, for example
            ' C:\App\Manufacturing.exe gives C:\App\Manufacturing.sdf; a registry "Path" value
            ' overrides it.
            Dim strFilename As String = ""
            strFilename = Path.GetDirectoryName(Assembly.GetEntryAssembly.Location)
            ' GetDirectoryName already ends in a backslash for a drive root, so one is added only
            ' when it is missing.
            If Right(strFilename, 1) <> "\" Then strFilename = strFilename & "\"
            strFilename = strFilename & "Manufacturing.sdf"
            strFilename = GetSetting("Manufacturing", "Database", "Path", strFilename)
            Try
                If Not (_Conn Is Nothing) Then _Conn.Close()
                _Conn = New SqlCeConnection("Data Source=" & strFilename)
                _Conn.Open()
            Catch ex As Exception
                MsgBox("Error Opening Database: " & ex.Message, MsgBoxStyle.Critical)
                _Conn = Nothing
                Return False
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loops until a connection is accepted. The first pass uses the stored settings; each later
    ''' pass, after a failure, a decline or a license problem, shows frmDB so the user can pick
    ''' another database. Cancelling that dialog is the only way it returns False.
    ''' </summary>
    Public Function Connect(Optional ByVal ShowOpenDialog As Boolean = False) As Boolean
        Dim blnConnected As Boolean = False

        Do
            If ShowOpenDialog Then
                'Ask user for database location
                Dim frm As New frmDB
                If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Return False
                Else
                    ' Drops the current connection so DoConnect can use the settings just saved by
                    ' frmDB.
                    DB.Close()
                End If
            End If
            ' Forces the dialog on every retry.
            ShowOpenDialog = True

            If DoConnect() Then

                ' License and active-user checks apply only to server databases; a CE file is
                ' accepted as soon as it opens.
                If TypeOf Conn Is SqlConnection Then

                    'Check if already at license limit
                    Dim blnLicensed As Boolean = False
                    If Not Licensing.Licensed Then
                        ' Unlicensed use is limited to fewer than 50 parts: a database with 49
                        ' parts connects, one with 50 does not.
                        If SQLExecuteScalar("Select Count(*) From Part") >= 50 Then
                            If MsgBox("The unlicensed version of this software is limited to a maximum of " & 50 & " parts in a server database." & vbCrLf & "Please license the software in order to connect to this database." & vbCrLf & "Would you like to license this software now?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                Dim frmL As New frmLicense
                                If frmL.ShowDialog() = DialogResult.OK Then
                                    blnLicensed = True
                                Else
                                    DB.Close()
                                End If
                            Else
                                DB.Close()
                            End If
                        Else
                            ' Below the limit an unlicensed user is connected.
                            blnConnected = True
                        End If
                    Else
                        blnLicensed = True
                    End If
                    ' The version upgrade runs before ActiveUser is queried, because that table is
                    ' created by the version-4 upgrade.
                    If blnLicensed Then
                        DoCheckDBVersion()
                        'Check license conflict
                        Do While blnLicensed
                            ' The loop repeats only after the user enters new license details, so
                            ' the conflict check runs again with the new LicensedTo.
                            blnLicensed = False
                            ' A conflict is the same user name, compared case-insensitively,
                            ' registered from a different machine.
                            If SQLExecuteScalar("Select Count(*) From ActiveUser Where LOWER(UserName)='" & LCase(SQLPrep(Licensing.LicensedTo)) & "' And LOWER(MachineName)<>'" & LCase(SQLPrep(Environment.MachineName)) & "'") <> 0 Then
                                Dim strMachine As String = SQLExecuteScalar("Select MachineName From ActiveUser Where UserName='" & SQLPrep(Licensing.LicensedTo) & "'")
                                If MsgBox("User '" & Licensing.LicensedTo & "' is already logged into the database from machine '" & strMachine & "'." & vbCrLf & "Would you like to change your licensing details?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    Dim frmL As New frmLicense
                                    If frmL.ShowDialog() = DialogResult.OK Then
                                        blnLicensed = True
                                    Else
                                        DB.Close()
                                    End If
                                Else
                                    DB.Close()
                                End If
                            Else
                                Dim strSQL As String = ""
                                ' Delete-then-insert replaces any leftover row from a session that
                                ' never reached Close with one fresh row for this user and
                                ' machine.
                                strSQL = strSQL & "Delete From ActiveUser Where UserName='" & SQLPrep(Licensing.LicensedTo) & "' And MachineName='" & SQLPrep(Environment.MachineName) & "';" & vbCrLf
                                strSQL = strSQL & "Insert Into ActiveUser (UserName, MachineName) Values ('" & SQLPrep(Licensing.LicensedTo) & "', '" & SQLPrep(Environment.MachineName) & "');" & vbCrLf
                                ' Like any SQLExecute, this write starts the sync notification
                                ' timer.
                                SQLExecute(strSQL)
                                blnConnected = True
                            End If
                        Loop
                    End If
                Else
                    blnConnected = True
                End If
            End If
        Loop Until blnConnected = True

        ' Runs on every accepted path; on the licensed server path this is a second call, which
        ' finds nothing left to upgrade.
        DoCheckDBVersion()
        Return True
    End Function

    ''' <summary>
    ''' Tells the user only when CheckDBVersion reports that it changed the database.
    ''' </summary>
    Private Sub DoCheckDBVersion()
        If CheckDBVersion() Then
            MsgBox("Database has been upgraded to version " & gconstCurrentDBVersion & ".", MsgBoxStyle.Information)
        End If
    End Sub
    ''' <summary>
    ''' If the DBVersion table is missing, the read throws; the table is then created and the read
    ''' retried. A second failure raises "Unable to upgrade database.".
    ''' </summary>
    Public Function CheckDBVersion() As Boolean
        'Returns true if database was updated
        Dim blnUpdated As Boolean = False
        Dim lngDBVersion As Integer
        Dim rd As DbDataReader = Nothing
        Dim blnTriedCreation As Boolean = False

        'DB version tracking
        Do
            'Check version in database
            Try
                rd = SQLRead("Select Version From DBVersion")
            Catch ex As Exception
                blnUpdated = True
                rd = Nothing
                SQLExecute("Create Table DBVersion (Version int)")
                If blnTriedCreation Then
                    'Stop attempting to update otherwise we will get an infinite loop.
                    Throw New Exception("Unable to upgrade database.")
                End If
            End Try
            ' Marks that one attempt has already run, so a second failed read throws instead of
            ' looping.
            blnTriedCreation = True
        Loop Until Not (rd Is Nothing)
        ' An empty DBVersion table is treated as version 1, so every upgrade block runs. The
        ' current version is inserted now and written again by the final update.
        If rd.Read = False Then
            'Add version number
            blnUpdated = True
            rd.Close()
            SQLExecute("Insert Into DBVersion (Version) Values (" & gconstCurrentDBVersion & ")")
            lngDBVersion = 1
        Else
            ' Example: a stored 4 runs only the <5, <6 and <7 blocks, and the final update then
            ' sets the value to 7.
            lngDBVersion = rd.Item("Version")
            rd.Close()
        End If
        If lngDBVersion < gconstCurrentDBVersion Then
            blnUpdated = True
            'Upgrade DB
            'If no version matches, reached/exceeded current version. Do nothing.
            'If version matches, execute statement(s), then increment version number.
            If lngDBVersion < 2 Then
                ' Each new column gets a default for future rows and an explicit update for
                ' existing rows, which the added column leaves null.
                SQLExecute("Alter Table PartSupplier Add MOQ float")
                SQLExecute("Alter Table PartSupplier Alter Column MOQ Set Default 0")
                SQLExecute("Update PartSupplier Set MOQ=0")
                SQLExecute("Alter Table PartSupplier Add MOQAppliesIncrementally bit")
                SQLExecute("Alter Table PartSupplier Alter Column MOQAppliesIncrementally Set Default 1")
                SQLExecute("Update PartSupplier Set MOQAppliesIncrementally=1")
            End If
            If lngDBVersion < 3 Then
                SQLExecute("Create Table DynamicShoppingListPart (ID int Not Null Primary Key Identity, Part int Not Null, Required float Not Null Default 0, Enabled bit Not Null Default 1)")
                SQLExecute("Alter Table DynamicShoppingListPart Add Unique (ID)")
            End If
            If lngDBVersion < 4 Then
                SQLExecute("Create Table ActiveUser (UserName nvarchar(100) NOT NULL, MachineName nvarchar(100) NOT NULL)")
            End If
            If lngDBVersion < 5 Then
                ' Supplier is set to null when its supplier is deleted, while movements follow
                ' their part and are deleted with it.
                SQLExecute("Create Table PartStockMovement (ID int Not Null Primary Key Identity, Part int NOT NULL, Quantity float NOT NULL Default 0, Date datetime NOT NULL, Supplier int, PartAssembledInto int, Reason nvarchar(32), Constraint FK_PartStockMovement_Part Foreign Key (Part) References Part(ID) On Delete Cascade, Constraint FK_PartStockMovement_Supplier Foreign Key (Supplier) References Supplier(ID) On Delete Set Null)")
                SQLExecute("Create Index IDX_PartStockMovement_Part On PartStockMovement (Part)")
                ' These cascades let deleting a Part also remove its assembly, supplier,
                ' shopping-list and dynamic shopping-list rows.
                SQLExecute("Alter Table AssemblyPart Add Constraint FK_AssemblyPart_Part Foreign Key (Part) References Part(ID) On Delete Cascade")
                SQLExecute("Create Index IDX_AssemblyPart_Part On AssemblyPart (Part)")
                SQLExecute("Alter Table DynamicShoppingListPart Add Constraint FK_DynamicShoppingListPart_Part Foreign Key (Part) References Part(ID) On Delete Cascade")
                SQLExecute("Alter Table PartSupplier Add Constraint FK_PartSupplier_Part Foreign Key (Part) References Part(ID) On Delete Cascade, Constraint FK_PartSupplier_Supplier Foreign Key (Supplier) References Supplier(ID) On Delete Cascade")
                SQLExecute("Create Index IDX_PartSupplier_Part On PartSupplier (Part)")
                SQLExecute("Alter Table ShoppingListPart Add Constraint FK_ShoppingListPart_Part Foreign Key (Part) References Part(ID) On Delete Cascade")
                SQLExecute("Create Index IDX_ShoppingListPart_Part On ShoppingListPart (Part)")
            End If
            If lngDBVersion < 6 Then
                SQLExecute("Create Index IDX_AssemblyPart_Parent On AssemblyPart (Parent)")
            End If
            If lngDBVersion < 7 Then
                ' The default of 0 means existing sessions start without a pending sync.
                SQLExecute("Alter Table ActiveUser Add SyncRequired Bit Not Null Default 0")
            End If

            'Update version number
            SQLExecute("Update DBVersion Set Version=" & gconstCurrentDBVersion)
        End If

        ' True if the DBVersion table had to be created, filled or upgraded.
        Return blnUpdated
    End Function

    ''' <summary>
    ''' Copies the file named by Conn.Database to the chosen location, overwriting any file already
    ''' there. Returns True only if the copy succeeds; cancelling the dialog or an error returns
    ''' False.
    ''' </summary>
    Public Function BackupDatabase(Optional ByVal BackupLocation As String = "") As Boolean
        Dim blnRet As Boolean = False
        Dim frm As New SaveFileDialog
        frm.Title = "Backup Database"
        frm.Filter = "SQL Server CE Databases (*.sdf)|*.sdf"
        If frm.ShowDialog <> DialogResult.Cancel Then
            Try
                File.Copy(Conn.Database, frm.FileName, True)
                blnRet = True
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
        Return blnRet
    End Function
    ''' <summary>
    ''' Counts orphaned or duplicated rows for each relationship. Returns an empty string when every
    ''' count is zero; otherwise it returns "Data Integrity Report:" followed by one line per
    ''' failing check.
    ''' </summary>
    Public Function VerifyDataIntegrity() As String
        Dim NumBad As Integer
        Dim strRet As String = ""
        ' A Parent or Category of 0 means top level, so it is not counted as invalid.
        NumBad = SQLExecuteScalar("Select Count(*) From Category Where Parent Not In (Select ID From Category) and Parent <> 0")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " Category(s) with invalid Parent(s)"
        NumBad = SQLExecuteScalar("Select Count(*) From Part Where Category Not In (Select ID From Category) and Category <> 0")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " Part(s) with invalid Category(s)"
        NumBad = SQLExecuteScalar("Select Count(*) From AssemblyPart Where Part Not In (Select ID From Part)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " AssemblyPart(s) with invalid Part(s)"
        NumBad = SQLExecuteScalar("Select Count(*) From AssemblyPart Where Parent Not In (Select ID From Part)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " AssemblyPart(s) with invalid Parent(s)"

        'PartStockMovement
        NumBad = SQLExecuteScalar("Select Count(*) From PartStockMovement Where Part Not In (Select ID From Part)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " PartStockMovement(s) with invalid Part(s)"
        ' A null Supplier or PartAssembledInto is allowed, matching the On Delete Set Null
        ' constraint.
        NumBad = SQLExecuteScalar("Select Count(*) From PartStockMovement Where Supplier Is Not NULL And Supplier Not In (Select ID From Supplier)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " PartStockMovement(s) with invalid Supplier(s)"
        NumBad = SQLExecuteScalar("Select Count(*) From PartStockMovement Where PartAssembledInto Is Not NULL And PartAssembledInto Not In (Select ID From Part)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " PartStockMovement(s) with invalid PartAssembledInto(s)"

        NumBad = SQLExecuteScalar("Select Count(*) From PartSupplier Where Part Not In (Select ID From Part)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " PartSupplier(s) with invalid Part(s)"
        NumBad = SQLExecuteScalar("Select Count(*) From PartSupplier Where Supplier Not In (Select ID From Supplier)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " PartSupplier(s) with invalid Supplier(s)"
        NumBad = SQLExecuteScalar("Select Count(*) From ShoppingListPart Where ShoppingList Not In (Select ID From ShoppingList)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " ShoppingListPart(s) with invalid ShoppingList(s)"
        NumBad = SQLExecuteScalar("Select Count(*) From ShoppingListPart Where Part Not In (Select ID From Part)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " ShoppingListPart(s) with invalid Part(s)"
        ' A row counts when an earlier row with a lower ID has the same list and part, so three
        ' identical rows report 2 duplicates.
        NumBad = SQLExecuteScalar("Select Count(*) From ShoppingListPart A Where Exists (Select * From ShoppingListPart B Where B.ShoppingList = A.ShoppingList And B.Part = A.Part And B.ID < A.ID)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " Duplicate ShoppingListPart(s)"
        NumBad = SQLExecuteScalar("Select Count(*) From DynamicShoppingListPart Where Part Not In (Select ID From Part)")
        If NumBad <> 0 Then strRet = strRet & vbCrLf & NumBad & " DynamicShoppingListPart(s) with invalid Part(s)"
        If strRet <> "" Then strRet = "Data Integrity Report:" & strRet
        Return strRet
    End Function
    ''' <summary>
    ''' The first line gives the database name, followed by one row count per table.
    ''' </summary>
    Public Function Statistics() As String
        Dim intCnt As Integer
        Dim strRet As String = "Database Statistics:" & vbCrLf & Conn.Database

        intCnt = SQLExecuteScalar("Select Count(*) From Part")
        strRet = strRet & vbCrLf & intCnt & " Parts"
        intCnt = SQLExecuteScalar("Select Count(*) From Category")
        strRet = strRet & vbCrLf & intCnt & " Categories"
        intCnt = SQLExecuteScalar("Select Count(*) From Supplier")
        strRet = strRet & vbCrLf & intCnt & " Suppliers"
        intCnt = SQLExecuteScalar("Select Count(*) From AssemblyPart")
        strRet = strRet & vbCrLf & intCnt & " Assembly-Part References"
        intCnt = SQLExecuteScalar("Select Count(*) From PartStockMovement")
        strRet = strRet & vbCrLf & intCnt & " Part-PartStockMovement References"
        intCnt = SQLExecuteScalar("Select Count(*) From PartSupplier")
        strRet = strRet & vbCrLf & intCnt & " Part-Supplier References"
        intCnt = SQLExecuteScalar("Select Count(*) From ShoppingList")
        strRet = strRet & vbCrLf & intCnt & " Shopping Lists"
        intCnt = SQLExecuteScalar("Select Count(*) From ShoppingListPart")
        strRet = strRet & vbCrLf & intCnt & " Shopping-list Items"
        Return strRet
    End Function

    ''' <summary>
    ''' Builds a command of the class that matches the connection's provider, or Nothing for any
    ''' other connection type. Reading Conn here may itself reconnect.
    ''' </summary>
    Private Function New_DbCommand(ByVal SQL As String) As DbCommand
        'Recycle DbCommand objects as much as possible to avoid them being in system memory concurrently with DbDataReader objects.
        'Do no recycle DbCommand objects that have ever been used to create a DbDataReader
        If TypeOf Conn Is SqlCeConnection Then
            New_DbCommand = New SqlCeCommand(SQL, Conn)
        ElseIf TypeOf Conn Is SqlClient.SqlConnection Then
            New_DbCommand = New SqlClient.SqlCommand(SQL, Conn)
        Else
            New_DbCommand = Nothing
        End If
    End Function

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, for example O'Brien
    ''' becomes O''Brien.
    ''' </summary>
    Public Function SQLPrep(ByVal SQL As String) As String
        SQLPrep = Replace(SQL, "'", "''")
    End Function

    ''' <summary>
    ''' Wraps an identifier in brackets, for example Date becomes [Date], so reserved words can be
    ''' used as column names; any other provider gets an empty string.
    ''' </summary>
    Public Function SQLRW(ByVal SQL As String) As String
        If TypeOf Conn Is SqlCeConnection OrElse TypeOf Conn Is SqlClient.SqlConnection Then
            SQLRW = "[" & SQL & "]"
        Else
            SQLRW = ""
        End If
    End Function

    ''' <summary>
    ''' The Object result converts to Boolean, so a missing row, where ExecuteScalar returns
    ''' Nothing, reads as False.
    ''' </summary>
    Public Function CheckActiveUserSyncRequired() As Boolean
        CheckActiveUserSyncRequired = SQLExecuteScalar("Select SyncRequired From ActiveUser Where UserName='" & SQLPrep(Licensing.LicensedTo) & "' And MachineName='" & SQLPrep(Environment.MachineName) & "'")
    End Function
    ''' <summary>
    ''' Runs the command directly instead of through SQLExecute, so clearing the flag does not start
    ''' a notification to other sessions.
    ''' </summary>
    Public Sub ClearActiveUserSyncRequired()
        Dim cmd As DbCommand = New_DbCommand("Update ActiveUser Set SyncRequired=0 Where UserName='" & SQLPrep(Licensing.LicensedTo) & "' And MachineName='" & SQLPrep(Environment.MachineName) & "'")
        Try
            cmd.ExecuteNonQuery()
        Catch ex As SqlException
            ' Same single retry on a lost connection as in SQLExecute.
            If ex.ErrorCode = -2146232060 AndAlso cmd.Connection.State <> ConnectionState.Open Then
                cmd.Connection = Conn
                cmd.ExecuteNonQuery()
            Else
                Throw ex
            End If
        End Try
    End Sub
    Private Sub NotifyActiveUsersSyncRequired(ByVal state As Object)
        ' This callback runs on a thread-pool thread, so the work is posted to the thread that made
        ' the write (state, the UI thread), which alone uses the connection and the timer. A
        ' notification that Close cancelled meanwhile is not sent.
        CType(state, SynchronizationContext).Post(
            Sub()
                If mtmrActiveUserNotifySyncRequired Is Nothing Then Return
                ' The timer disposes itself first, so that the next write starts a fresh window
                ' even when the update fails.
                mtmrActiveUserNotifySyncRequired.Change(Timeout.Infinite, Timeout.Infinite)
                mtmrActiveUserNotifySyncRequired.Dispose()
                mtmrActiveUserNotifySyncRequired = Nothing

                ' Every session but this user's on this machine is flagged.
                Dim cmd As DbCommand = New_DbCommand("Update ActiveUser Set SyncRequired=1 Where UserName<>'" & SQLPrep(Licensing.LicensedTo) & "' Or MachineName<>'" & SQLPrep(Environment.MachineName) & "'")
                Try
                    ' Runs outside SQLExecute, so sending the notification does not schedule yet
                    ' another one.
                    cmd.ExecuteNonQuery()
                Catch ex As SqlException
                    If ex.ErrorCode = -2146232060 AndAlso cmd.Connection.State <> ConnectionState.Open Then
                        cmd.Connection = Conn
                        cmd.ExecuteNonQuery()
                    Else
                        Throw ex
                    End If
                End Try
            End Sub, Nothing)
    End Sub

    ''' <summary>
    ''' Called after each write that actually runs in SQLExecute and SQLInsert; statements held in a
    ''' batch trigger it only when the batch itself runs.
    ''' </summary>
    Private Sub NotifyDatabaseChanged()
        If mtmrActiveUserNotifySyncRequired Is Nothing Then
            ' Only the first write in a window starts this one-shot timer, since the period is
            ' Infinite. All writes within the next 10000 ms produce a single update, sent 10
            ' seconds after the first write.
            ' The writing thread's context goes with it; with none, the callback's work runs on the
            ' thread pool.
            mtmrActiveUserNotifySyncRequired = New System.Threading.Timer(AddressOf NotifyActiveUsersSyncRequired, If(SynchronizationContext.Current, New SynchronizationContext), 10000, Timeout.Infinite)
        End If
    End Sub

    ''' <summary>
    ''' Example: "Delete From X  " followed by a line break becomes "Delete From X;" plus a newline,
    ''' while "A;" is returned trimmed with nothing added. A statement that is empty after trimming
    ''' makes the index throw.
    ''' </summary>
    Private Function SQLEnsureSemicolonAppended(ByVal SQL As String) As String
        'Remove all trailing whitespace and newlines
        SQL = SQL.TrimEnd(New Char() {ControlChars.Cr, ControlChars.Lf, " "c})

        'Ensure that last character is semicolon
        If SQL(SQL.Length - 1) <> ";"c Then SQL = SQL & ";" & Environment.NewLine

        Return SQL
    End Function

    ''' <summary>
    ''' While True, SQLExecute appends to mstrSQLExecuteAccumulatedSQL instead of running the
    ''' statement.
    ''' </summary>
    Private mblnSQLExecuteAccumulating As Boolean = False
    Private mstrSQLExecuteAccumulatedSQL As String = ""

    ''' <summary>
    ''' After this call, writes are held until SqlExecuteEndAccumulate, SQLRead or SQLInsert runs
    ''' them as one batch. SQLExecuteScalar does not flush, so a scalar query does not see writes
    ''' still held.
    ''' </summary>
    Public Sub SqlExecuteStartAccumulate()
        mblnSQLExecuteAccumulating = True
    End Sub

    ''' <summary>
    ''' Runs the statement immediately, or only queues it while accumulating.
    ''' </summary>
    Public Sub SQLExecute(ByVal SQL As String)
        If mblnSQLExecuteAccumulating = False Then
            'Execute SQL
            Dim cmd As DbCommand = New_DbCommand(SQL)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As SqlException
                ' Only when the connection itself was lost is the command rebound to Conn,
                ' whose getter reopens a closed or broken connection, and run once more. Any other
                ' SqlException, such as a failed statement, propagates, and SqlCeException is not
                ' caught here.
                If ex.ErrorCode = -2146232060 AndAlso cmd.Connection.State <> ConnectionState.Open Then
                    cmd.Connection = Conn
                    cmd.ExecuteNonQuery()
                Else
                    Throw ex
                End If
            End Try
            ' Each executed write, including a whole flushed batch, starts or joins the pending
            ' ten-second notification window.
            NotifyDatabaseChanged()
        Else
            'Accumulate SQL for later execution
            SQL = SQLEnsureSemicolonAppended(SQL)
            ' Each queued statement ends in a semicolon, so the statements can be joined and run
            ' as one command text.
            mstrSQLExecuteAccumulatedSQL = mstrSQLExecuteAccumulatedSQL & SQL
        End If
    End Sub

    ''' <summary>
    ''' The flag is cleared before the call so that SQLExecute runs the batch instead of appending
    ''' it to itself again.
    ''' </summary>
    Public Sub SqlExecuteEndAccumulate()
        mblnSQLExecuteAccumulating = False
        If mstrSQLExecuteAccumulatedSQL <> "" Then
            'Execute all accumulated SQL
            Try
                SQLExecute(mstrSQLExecuteAccumulatedSQL)
            Finally
                ' Cleared even when the batch fails, so that no later read or insert runs it again.
                mstrSQLExecuteAccumulatedSQL = ""
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Neither flushes the batch nor starts a sync notification, since it is used for reads such as
    ''' counts.
    ''' </summary>
    Public Function SQLExecuteScalar(ByVal SQL As String) As Object
        Dim cmd As DbCommand = New_DbCommand(SQL)
        Try
            SQLExecuteScalar = cmd.ExecuteScalar()
        Catch ex As SqlException
            If ex.ErrorCode = -2146232060 AndAlso cmd.Connection.State <> ConnectionState.Open Then
                cmd.Connection = Conn
                SQLExecuteScalar = cmd.ExecuteScalar()
            Else
                Throw ex
            End If
        End Try
    End Function

    Public Function SQLRead(ByVal SQL As String) As DbDataReader
        ' Flushes held writes first, so the reader sees them.
        SqlExecuteEndAccumulate()
        Dim cmd As DbCommand = New_DbCommand(SQL)
        Try
            ' The reader stays open and the caller must close it; closing it does not close the
            ' command.
            SQLRead = cmd.ExecuteReader()
        Catch ex As SqlException
            If ex.ErrorCode = -2146232060 AndAlso cmd.Connection.State <> ConnectionState.Open Then
                cmd.Connection = Conn
                SQLRead = cmd.ExecuteReader()
            Else
                Throw ex
            End If
        End Try
    End Function

    ''' <summary>
    ''' Flushes held writes, runs the insert, and returns the identity value it generated.
    ''' </summary>
    Public Function SQLInsert(ByVal SQL As String) As Integer
        SqlExecuteEndAccumulate()
        'Execute SQL
        Dim cmd As DbCommand = New_DbCommand(SQL)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As SqlException
            If ex.ErrorCode = -2146232060 AndAlso cmd.Connection.State <> ConnectionState.Open Then
                cmd.Connection = Conn
                cmd.ExecuteNonQuery()
            Else
                Throw ex
            End If
        End Try
        NotifyDatabaseChanged()
        'Get row id
        cmd = New_DbCommand("Select @@Identity")
        Return cmd.ExecuteScalar()
    End Function

    ''' <summary>
    ''' Invariant format keeps numbers written into SQL text culture-independent, so 1.5 is written
    ''' with a point and never as "1,5".
    ''' </summary>
    Public Function SQLNFI() As NumberFormatInfo
        Return NumberFormatInfo.InvariantInfo
    End Function

    ''' <summary>
    ''' Returns the new category's ID; the default Parent of 0 makes it a top-level category.
    ''' </summary>
    Public Function SQLCategoryInsert(ByVal Name As String, Optional ByVal Parent As Integer = 0) As Integer
        SQLCategoryInsert = SQLInsert("Insert Into Category (Name, Parent) Values ('" & SQLPrep(Name) & "', " & Parent & ")")
    End Function

    ''' <summary>
    ''' Deletes the category's parts one by one, so the callback fires for each, then the category
    ''' row, then recurses into each child category. The children are found by Parent after the row
    ''' itself is gone, and the recursion is as deep as the category tree.
    ''' </summary>
    Public Sub SQLCategoryDelete(ByVal ID As Integer, Optional ByVal PartDeletedCallback As IDCallback = Nothing)
        Dim rd As DbDataReader
        rd = SQLRead("Select * From Part Where Category = " & ID)
        Do While rd.Read()
            ' These writes run while rd is still open on the same connection.
            SQLPartDelete(rd("ID"), PartDeletedCallback)
        Loop
        rd.Close()
        SQLExecute("Delete From Category Where ID = " & ID)
        rd = SQLRead("Select ID From Category Where Parent = " & ID)
        Do While rd.Read()
            SQLCategoryDelete(rd("ID"), PartDeletedCallback)
        Loop
        rd.Close()
    End Sub

    Public Function SQLPartInsert(ByVal Name As String, ByVal Category As Integer) As Integer
        SQLPartInsert = SQLInsert("Insert Into Part (Name, Category) Values ('" & SQLPrep(Name) & "', " & Category & ")")
    End Function

    ''' <summary>
    ''' The callback runs after the Part row is deleted. Afterwards, the assembly rows that use this
    ''' part as their Parent are removed; rows that use it as a component go through the
    ''' FK_AssemblyPart_Part cascade.
    ''' </summary>
    Public Sub SQLPartDelete(ByVal ID As Integer, Optional ByVal Callback As IDCallback = Nothing)
        SQLExecute("Delete From Part Where ID = " & ID)
        If Callback Is Nothing = False Then Callback(ID)
        SQLExecute("Delete From AssemblyPart Where Parent = " & ID)
    End Sub

    Public Sub SQLAssemblyPartDelete(ByVal ID As Integer)
        SQLExecute("Delete From AssemblyPart Where ID = " & ID)
    End Sub

    ''' <summary>
    ''' The version-5 constraints delete this supplier's PartSupplier rows and set Supplier to null
    ''' in its stock movements.
    ''' </summary>
    Public Sub SQLSupplierDelete(ByVal ID As Integer)
        SQLExecute("Delete From Supplier Where ID = " & ID)
    End Sub

    Public Sub SQLShoppingListDelete(ByVal ID As Integer)
        SQLExecute("Delete From ShoppingList Where ID = " & ID)
    End Sub

    Public Sub SQLShoppingListPartDelete(ByVal ID As Integer)
        SQLExecute("Delete From ShoppingListPart Where ID = " & ID)
    End Sub

End Module
End Namespace
