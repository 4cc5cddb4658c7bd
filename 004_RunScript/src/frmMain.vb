' Rebuilds a SQL Server database from a script stored in the application resources, runs once when
' the form loads, and then ends the process. connectSQLSMO opens a late-bound SMO Server into the
' shared objServer field. btnRun_Click uses that connection to drop the module's database, rename
' leftover data and log files beside master's data file, recreate the database and run the script.
' getValueFromRegistry must set the instance before connectSQLSMO runs, because the instance picks
' both the SMO version and the server.
Imports System.Data.SqlClient

Public Class frmMain
    Private mstrApplicationTitle As String
    ''' <summary>
    ''' Holds the SMO Server made by connectSQLSMO; it is declared Object so its members resolve at
    ''' run time, and btnRun_Click clears it so the next run builds a new one.
    ''' </summary>
    Private objServer As Object

    ''' <summary>
    ''' End stops the whole process at once, without the usual form closing.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        End
    End Sub

    ''' <summary>
    ''' The buttons are enabled again only after a run that connected; if the connection fails they
    ''' stay disabled.
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Me.btnRun.Enabled = False
        Me.btnExit.Enabled = False

        Dim strSQL As String = ""
        Dim strScript As String = My.Resources.QUATAZA
        Dim strDatabaseName As String = ""

        If connectSQLSMO() = True Then
            Application.DoEvents()

            ' A module other than "FD" or "POS" leaves the name empty, so without a client ID the
            ' statements below are built around an empty name.
            If gstrModule = "FD" Then
                strDatabaseName = "QUATAZA"
            Else
                If gstrModule = "POS" Then
                    strDatabaseName = "ASIPGPOS"
                End If
            End If

            ' Module "FD" with client ID "07" gives "QUATAZA_07".
            If gstrClientID <> "" Then
                strDatabaseName = strDatabaseName & "_" & gstrClientID
            End If

            Try
                ' The database is dropped first so SQL Server releases its files before they are
                ' renamed below; a failure here is only reported and the run goes on.
                strSQL = "IF EXISTS (SELECT name FROM sys.databases WHERE name = N'" & strDatabaseName & "') "
                strSQL = strSQL & "BEGIN "
                strSQL = strSQL & "DROP DATABASE [" & strDatabaseName & "] "
                strSQL = strSQL & "END "

                objServer.ConnectionContext.ExecuteNonQuery(strSQL, 0)
                Application.DoEvents()
            Catch ex As Exception
                MsgBox(strDatabaseName & " - Error in drop database.." & vbCrLf & ex.Message, MsgBoxStyle.Critical, mstrApplicationTitle)
            End Try

            Dim myReader As SqlDataReader

            Try
                ' Cuts master's primary data file path just before "master.mdf", matched in lower
                ' case, leaving its folder with the trailing separator; "D:\Data\MASTER.MDF"
                ' yields "D:\Data\".
                strSQL = "SELECT SUBSTRING(physical_name, 1, CHARINDEX(N'master.mdf', LOWER(physical_name)) - 1) AS dataFileLocation FROM master.sys.master_files WHERE database_id = 1 AND file_id = 1"

                myReader = objServer.ConnectionContext.ExecuteReader(strSQL)
                Application.DoEvents()
                myReader.Read()

                Application.DoEvents()

                ' An existing data file of that name is kept by renaming it with a timestamp, so
                ' "QUATAZA_07.mdf" becomes "QUATAZA_07-<yyyyMMddhhmmss>.mdf" and the name is free
                ' for the new database.
                If IO.File.Exists(myReader("dataFileLocation") & strDatabaseName & ".mdf") = True Then
                    Application.DoEvents()
                    IO.File.Move(myReader("dataFileLocation") & strDatabaseName & ".mdf", myReader("dataFileLocation") & strDatabaseName & "-" & Format(Now(), "yyyyMMddhhmmss") & ".mdf")
                    Application.DoEvents()
                End If

                ' The log file follows the same pattern with the "_log" suffix.
                If IO.File.Exists(myReader("dataFileLocation") & strDatabaseName & "_log.ldf") = True Then
                    Application.DoEvents()
                    IO.File.Move(myReader("dataFileLocation") & strDatabaseName & "_log.ldf", myReader("dataFileLocation") & strDatabaseName & "_log-" & Format(Now(), "yyyyMMddhhmmss") & ".ldf")
                    Application.DoEvents()
                End If

                Application.DoEvents()

                If myReader.IsClosed = False Then
                    myReader.Close()
                End If

                Application.DoEvents()
            Catch ex As Exception
                MsgBox(strDatabaseName & " - Error in remove old files.." & vbCrLf & ex.Message, MsgBoxStyle.Critical, mstrApplicationTitle)
            Finally
                Application.DoEvents()

                ' Closes the reader if an error skipped the close above; an open reader blocks
                ' further commands on the same connection.
                If myReader IsNot Nothing AndAlso myReader.IsClosed = False Then
                    myReader.Close()
                End If

                myReader = Nothing

                Application.DoEvents()
            End Try

            Try
                ' Dropped again in case the first drop failed, so the create starts from no
                ' existing database.
                strSQL = "IF EXISTS (SELECT name FROM sys.databases WHERE name = N'" & strDatabaseName & "') BEGIN DROP DATABASE [" & strDatabaseName & "] END "
                objServer.ConnectionContext.ExecuteNonQuery(strSQL, 0)

                ' The CREATE is guarded so it is skipped if the database still exists;
                ' sp_dbcmptlevel then sets compatibility level 90.
                strSQL = "IF NOT EXISTS (SELECT name FROM sys.databases WHERE name = N'" & strDatabaseName & "') BEGIN CREATE DATABASE [" & strDatabaseName & "] END EXEC dbo.sp_dbcmptlevel @dbname=N'" & strDatabaseName & "', @new_cmptlevel=90"
                objServer.ConnectionContext.ExecuteNonQuery(strSQL, 0)

                Application.DoEvents()

                ' The script names the database as [QUATAZA]. Only that bracketed form is replaced
                ' to target the real name.
                If strDatabaseName <> "QUATAZA" Then
                    strScript = Replace(strScript, "[QUATAZA]", "[" & strDatabaseName & "]")
                End If

                ' The whole resource script is sent in one call, so an error in it stops the rest
                ' of this block and shows one message.
                objServer.ConnectionContext.ExecuteNonQuery(strScript, 0)

                Application.DoEvents()
            Catch ex As Exception
                MsgBox("QUATAZA - Error in script execution.." & vbCrLf & ex.Message, MsgBoxStyle.Critical, mstrApplicationTitle)
            End Try

            objServer.ConnectionContext.Disconnect()
            Application.DoEvents()

            Me.btnRun.Enabled = True
            Me.btnExit.Enabled = True
        End If

        objServer = Nothing
    End Sub

    ''' <summary>
    ''' Runs the whole job without user input: read the instance, run, then exit, so the form is
    ''' never left waiting.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mstrApplicationTitle = "RunScript-Database"
        Application.DoEvents()

        getValueFromRegistry()
        Application.DoEvents()

        Me.btnRun_Click(sender, e)
        Application.DoEvents()

        Me.btnExit_Click(sender, e)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns True only when Connect succeeded; on any failure it shows the error and returns
    ''' False.
    ''' </summary>
    Private Function connectSQLSMO() As Boolean
        Dim objAssembly As System.Reflection.Assembly
        Dim objTypeServer As System.Type

        Dim strServerPassword As String = "<sa-password>"
        connectSQLSMO = False

        Try
            objAssembly = Nothing
            objTypeServer = Nothing

            ' The "MELVATRA" instance loads the 9.0 SMO assembly and any other instance loads
            ' 10.0. Because SMO is loaded by reflection, objServer is late-bound.
            If gstrInstance = "MELVATRA" Then
                objAssembly = System.Reflection.Assembly.Load("Microsoft.SqlServer.Smo, Version=9.0.242.0, Culture=Neutral, PublicKeyToken=89845dcd8080cc91")
            Else
                objAssembly = System.Reflection.Assembly.Load("Microsoft.SqlServer.Smo, Version=10.0.0.0, Culture=Neutral, PublicKeyToken=89845dcd8080cc91")
            End If

            objTypeServer = objAssembly.GetType("Microsoft.SqlServer.Management.Smo.Server")
            objServer = Activator.CreateInstance(objTypeServer)

            With objServer
                .ConnectionContext.Disconnect()
                Application.DoEvents()

                ' Targets a named instance on this machine, so machine "HOST" with instance
                ' "MELVATRA" gives "HOST\MELVATRA", using a SQL Server login rather than Windows
                ' authentication.
                .ConnectionContext.ServerInstance = My.Computer.Name & "\" & gstrInstance
                .ConnectionContext.LoginSecure = False
                .ConnectionContext.Login = "sa"
                .ConnectionContext.Password = strServerPassword

                .ConnectionContext.Connect()
                Application.DoEvents()
            End With

            connectSQLSMO = True
        Catch ex As Exception
            MsgBox("Error in database server connection.." & vbCrLf & ex.Message, MsgBoxStyle.Critical, mstrApplicationTitle)
            connectSQLSMO = False
        End Try
    End Function
End Class
