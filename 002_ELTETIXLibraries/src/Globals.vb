' Holds application-wide state and SQL helpers for the rest of the library. It keeps the OEM
' branding strings, the database connection settings and a few feature flags, all shared through
' module-level globals. The query helpers run text commands on a connection the caller has already
' opened, and never open or close it themselves. Every helper sends its failures to displayError
' without a connection, so those errors appear in a message box but are not written to
' TransactionError.
Imports System.Data.SqlClient
Module Globals
#Region "OEM Identification"
    Public Const OEM As String = "ZALDETIA"
#End Region

#Region "Public Variables"
    Public gstrOEMApplicationName As String
    Public gstrOEMCompanyName As String
    Public gstrOEMSalesPhone As String
    Public gstrOEMSupportPhone As String
    Public gstrOEMFax As String
    Public gstrOEMSalesEmail As String
    Public gstrOEMSupportEmail As String
    Public gstrOEMCompanyURL As String
    Public gstrOEMProductURL As String
    Public gstrOEMSoftwareDeveloper As String
    ''' <summary>
    ''' displayError uses this value as the caption of its message box. If it has not been assigned,
    ''' it is Nothing.
    ''' </summary>
    Public gstrApplicationTitle As String

    Public gstrDatabaseUserName As String
    Public gstrServerName As String
    Public gstrInstanceName As String
    Public gstrDatabaseName As String
    Public gstrDataBaseVersion As String = ""
    Public gstrSecureKey As String
    Public gstrDatabaseName_ASIPG As String
    Public gstrPassword As String

    Public gblnCRS As Boolean = False

    'ISLICENSED
    Public gstrISLicensed_OnlineReservation As String = ""

    'Online Reservation 
    Public gstrClientID As String = ""
    Public gstrIPAddress As String = ""
    Public gblnIsCloud As Boolean

#End Region

#Region "Public Sub"
    ''' <summary>
    ''' Tries to log the error to the TransactionError table, then always shows a message box. The
    ''' message box appears whether the insert succeeds, fails or is skipped.
    ''' </summary>
    Public Sub displayError(ByVal strSource As String, _
    ByVal strMessage As String, _
    Optional ByVal dbConn As SqlConnection = Nothing)
        Dim strSQL As String = ""
        Dim dbCmd As SqlCommand = Nothing
        Dim prmParameters As SqlParameterCollection

        Try
            ' Logging happens only when a connection is passed in and is already open. Otherwise
            ' the method goes straight to the message box.
            If Not dbConn Is Nothing AndAlso dbConn.State = ConnectionState.Open Then
                strSQL = "Insert into TransactionError (ErrorDate, " & _
                    "LoginID, ErrorSource, ErrorMessage, ErrorComment, " & _
                    "Merged) " & _
                    "Values (@ErrorDate, " & _
                    "@LoginID, @ErrorSource, @ErrorMessage, @ErrorComment," & _
                    " @Merged)"
                dbCmd = New SqlCommand
                With dbCmd
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Connection = dbConn

                    prmParameters = .Parameters
                    prmParameters.Clear()

                    prmParameters.AddWithValue("@ErrorDate", Now)
                    prmParameters.AddWithValue("@LoginID", Now)
                    ' The stored source gets a prefix, so "getIDValue" is saved as "Error
                    ' ObjectFramework.getIDValue". The message box shows strSource without the
                    ' prefix.
                    prmParameters.AddWithValue("@ErrorSource", "Error ObjectFramework." & _
                        strSource)
                    prmParameters.AddWithValue("@ErrorMessage", strMessage)
                    prmParameters.AddWithValue("@ErrorComment", "")
                    prmParameters.AddWithValue("@Merged", 1)
                    ' This clears only the local reference. The parameters stay on the command and
                    ' are sent by ExecuteNonQuery.
                    prmParameters = Nothing

                    .ExecuteNonQuery()
                End With
            End If
        Catch ex As Exception
            ' A failed insert is swallowed here, so the message box below still reports the
            ' original error.
            Exit Try
        Finally
            If dbCmd IsNot Nothing Then dbCmd.Parameters.Clear()
            dbCmd = Nothing
        End Try
        MsgBox("Application Error!!!!" & _
            vbNewLine & vbNewLine & _
            "Object:   " & strSource & vbNewLine & _
            "Message:  " & strMessage, MsgBoxStyle.Information, gstrApplicationTitle)
    End Sub
#End Region

#Region "Public Function"
    ''' <summary>
    ''' Runs strQ as complete SQL text with no parameters and returns the first column of the first
    ''' row as a string. It returns "" when there are no rows and "0" when anything throws.
    ''' </summary>
    Public Function getIDValue(ByVal strQ As String, _
    ByVal dbConn As SqlConnection) As String
        Dim rsData As SqlDataReader = Nothing

        Try
            Dim dbCmd As New SqlCommand
            With dbCmd
                .Parameters.Clear()
                .CommandText = strQ
                .Connection = dbConn
                .CommandType = CommandType.Text
                rsData = .ExecuteReader
                If rsData.HasRows Then
                    rsData.Read()
                    ' CStr throws on a DBNull value. The Catch below turns that into "0".
                    Return CStr(rsData(0))
                Else
                    Return ""
                End If
            End With
        Catch ex As SqlException
            ' No connection is passed, so this error is shown but not logged.
            displayError("getIDValue", ex.Message())
            Return CStr(0)
        Catch ex As Exception
            displayError("getIDValue", ex.Message())
            Return CStr(0)
        Finally
            ' Finally runs after the return value is computed, so the reader is closed before the
            ' caller gets the result. The connection remains open for the caller.
            If rsData IsNot Nothing Then rsData.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the parameterised query yields at least one row. HasRows is enough, so no
    ''' Read is needed.
    ''' </summary>
    Public Function getParameterHasRow(ByVal strQ As String, _
    ByVal dicSqlParameter As Dictionary(Of String, String), _
    ByVal dbConn As SqlConnection) As Boolean
        Dim dbCmd As New SqlCommand
        Dim rsData As SqlDataReader = Nothing

        Try
            With dbCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = dbConn
                .CommandText = strQ

                ' Each key is the parameter name and must match the placeholder in strQ, including
                ' "@". Because every value is a String, AddWithValue sends them as text. An empty
                ' dictionary adds no parameters.
                For Each strKey As String In dicSqlParameter.Keys
                    .Parameters.AddWithValue(strKey, dicSqlParameter(strKey))
                Next

                rsData = .ExecuteReader
                If rsData.HasRows Then
                    Return True
                Else
                    Return False
                End If
            End With

        Catch ex As SqlException
            Dim strSQL As String = ""
            If Not dbCmd Is Nothing Then
                Dim objCommon As New Common
                strSQL = objCommon.GetCommandParameters(dbCmd)
                objCommon = Nothing
            Else
                strSQL = strQ
            End If
            ' ex.Source is appended with no separator. ex.ToString includes the stack trace. The
            ' caller receives False, which looks the same as "no rows".
            displayError("getParameterHasRow()" & ex.Source, ex.ToString())
            Return False
        Catch ex As Exception
            Dim strSQL As String = ""
            If Not dbCmd Is Nothing Then
                Dim objCommon As New Common
                strSQL = objCommon.GetCommandParameters(dbCmd)
                objCommon = Nothing
            Else
                strSQL = strQ
            End If
            displayError("getParameterHasRow()" & ex.Source, ex.ToString())
            Return False
        Finally
            dbCmd = Nothing
            If rsData IsNot Nothing Then rsData.Close()
            rsData = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Works like getParameterHasRow but returns the first column of the first row as a string.
    ''' Both an empty result and any error return "", unlike getIDValue, which returns "0" on error.
    ''' </summary>
    Public Function getParameterIDValue(ByVal strQ As String, _
    ByVal dicSqlParameter As Dictionary(Of String, String), _
    ByVal dbConn As SqlConnection) As String
        Dim dbCmd As New SqlCommand
        Dim rsData As SqlDataReader = Nothing

        Try
            With dbCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = dbConn
                .CommandText = strQ

                For Each strKey As String In dicSqlParameter.Keys
                    .Parameters.AddWithValue(strKey, dicSqlParameter(strKey))
                Next

                rsData = .ExecuteReader
                If rsData.HasRows Then
                    rsData.Read()
                    Return CStr(rsData(0))
                Else
                    Return ""
                End If
            End With

        Catch ex As SqlException
            Dim strSQL As String = ""
            If Not dbCmd Is Nothing Then
                Dim objCommon As New Common
                strSQL = objCommon.GetCommandParameters(dbCmd)
                objCommon = Nothing
            Else
                strSQL = strQ
            End If
            displayError("getParameterIDValue()" & ex.Source, ex.ToString())
            Return ""
        Catch ex As Exception
            Dim strSQL As String = ""
            If Not dbCmd Is Nothing Then
                Dim objCommon As New Common
                strSQL = objCommon.GetCommandParameters(dbCmd)
                objCommon = Nothing
            Else
                strSQL = strQ
            End If
            displayError("getParameterIDValue()" & ex.Source, ex.ToString())
            Return ""
        Finally
            dbCmd = Nothing
            ' Only the reader is closed. The caller still owns the open connection.
            If rsData IsNot Nothing Then rsData.Close()
            rsData = Nothing
        End Try
    End Function
#End Region

End Module
