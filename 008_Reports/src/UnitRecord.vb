' Keeps one rental assignment row in private fields and reads it, writes it, deletes it and checks
' it against the database through the shared AppState.DbConnection. All SQL text and parameter
' names come from Resources2.StringTable by numeric id, and dates are turned into strings with
' DateFormatting.FormatDate before they are sent. Most methods choose their statement and key on
' one rule: if GroupId (the invoice rental id) is above zero, that id is the key; otherwise the
' unit id is. Callers must set UnitNumber, StartDate and GroupId before calling LoadRecord,
' SaveRecord, DeleteRecord, IsDuplicate or HasOverlap, because those methods read the fields
' directly. LoadRecord overwrites every field, including the two that have no property. Extra
' database work runs only when AppState.IsPrinterReady is True.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations

Public Class UnitRecord

#Region "crental_assignment Class"

#Region "Private Variables"
    ''' <summary>
    ''' Filled only by LoadRecord or the RecordId setter; none of the write methods read it.
    ''' </summary>
    Private rental_assignment_id As Integer
    Private rental_assignment_customer_id As Integer
    Private rental_assignment_unit_id As Integer
    ''' <summary>
    ''' The invoice date is the main date for lookups, the status update, deletion and duplicate
    ''' checks, and it is always sent as a FormatDate string.
    ''' </summary>
    Private rental_assignment_invoice_date As DateTime
    Private rental_assignment_invoice_number As String
    ''' <summary>
    ''' Has no property and is read by no method here; only LoadRecord sets it.
    ''' </summary>
    Private rental_assignment_invoice_line_id As Integer
    ''' <summary>
    ''' Has no property, so only LoadRecord can set it; until then it holds DateTime's default
    ''' value, and that value is what SaveRecord sends when pFlag is not zero.
    ''' </summary>
    Private rental_assignment_return_date As DateTime
    ''' <summary>
    ''' When above zero, this id replaces the unit id as the key in SaveRecord, DeleteRecord,
    ''' LoadRecord, IsDuplicate (while editing) and HasOverlap (by line).
    ''' </summary>
    Private rental_assignment_invoice_rental_id As Integer
    Private rental_assignment_return_line_no As Integer
#End Region

#Region "Propertyies"
    'rental_assignment_id
    Public Property RecordId() As Integer
        Get
            Return rental_assignment_id
        End Get
        Set(ByVal value As Integer)
            rental_assignment_id = value
        End Set
    End Property
    'rental_assignment_customer_id
    Public Property ParentId() As Integer
        Get
            Return rental_assignment_customer_id
        End Get
        Set(ByVal value As Integer)
            rental_assignment_customer_id = value
        End Set
    End Property
    'rental_assignment_unit_id
    Public Property UnitNumber() As Integer
        Get
            Return rental_assignment_unit_id
        End Get
        Set(ByVal value As Integer)
            rental_assignment_unit_id = value
        End Set
    End Property
    'rental_assignment_invoice_date
    Public Property StartDate() As DateTime
        Get
            Return rental_assignment_invoice_date
        End Get
        Set(ByVal value As DateTime)
            rental_assignment_invoice_date = value
        End Set
    End Property
    'rental_assignment_invoice_number
    Public Property Reference() As String
        Get
            Return rental_assignment_invoice_number
        End Get
        Set(ByVal value As String)
            rental_assignment_invoice_number = value
        End Set
    End Property
    'rental_assignment_invoice_rental_id
    Public Property GroupId() As Integer
        Get
            Return rental_assignment_invoice_rental_id
        End Get
        Set(ByVal value As Integer)
            rental_assignment_invoice_rental_id = value
        End Set
    End Property
    'rental_assignment_return_line_no
    Public Property Version() As Integer
        Get
            Return rental_assignment_return_line_no
        End Get
        Set(ByVal value As Integer)
            rental_assignment_return_line_no = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns False when a pFlag 0 check finds a conflicting stored value, or on any exception;
    ''' otherwise it writes and returns True. A pFlag of 0 runs only the checks before the shared
    ''' status update. Any other pFlag skips the checks and first runs a statement that uses the
    ''' return date. Both paths then run the status update, and pFlag 0 with the printer ready adds
    ''' one more write. One SqlCommand is reused for every statement.
    ''' </summary>
    Public Function SaveRecord(ByVal pFlag As Int32) As Boolean
        Dim S_SQL As String = ""
        Dim S_Check_Record As String = ""
        Dim cmd_RENTAL_ASSIGNMENT As SqlCommand = Nothing
        ' Holds a single parameter, the formatted invoice date, and every scalar lookup in the
        ' pFlag 0 branch shares it.
        Dim dictionary As New Dictionary(Of String, String)
        Try
            cmd_RENTAL_ASSIGNMENT = New SqlCommand
            If pFlag = 0 Then
                '****************Check if record exist 
                dictionary.Add(Resources2.StringTable.GetString2(4368), DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True))
                ' The first form of the check applies only when the printer is ready and no group
                ' id is set; every other pFlag 0 case goes to the three lookups in the Else
                ' branch.
                If AppState.IsPrinterReady And rental_assignment_invoice_rental_id <= 0 Then
                    S_SQL = Resources2.StringTable.GetString2(4372) & rental_assignment_unit_id & Resources2.StringTable.GetString2(4376)
                    ' The four lookups below run only if this existence query returns rows; with
                    ' no rows, the check passes and the save goes on.
                    If DatabaseModule.QueryHasRows(S_SQL) Then
                        S_SQL = Resources2.StringTable.GetString2(4380) & rental_assignment_unit_id & Resources2.StringTable.GetString2(4384)
                        ' The lookup result comes back as a string, and an empty string means
                        ' nothing to compare.
                        S_Check_Record = DatabaseModule.ExecuteScalarString(S_SQL, dictionary)
                        ' Both sides are strings, so the test is a text comparison with the
                        ' formatted invoice date: any non-empty result that sorts after it stops
                        ' the save with False before anything is written.
                        If S_Check_Record <> "" AndAlso S_Check_Record > DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True) Then
                            Return False
                        End If
                        S_SQL = Resources2.StringTable.GetString2(4388) & rental_assignment_unit_id & Resources2.StringTable.GetString2(4392)
                        S_Check_Record = DatabaseModule.ExecuteScalarString(S_SQL, dictionary)
                        If S_Check_Record <> "" AndAlso S_Check_Record > DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True) Then
                            Return False
                        End If
                        S_SQL = Resources2.StringTable.GetString2(4396) & rental_assignment_unit_id & Resources2.StringTable.GetString2(4400)
                        S_Check_Record = DatabaseModule.ExecuteScalarString(S_SQL, dictionary)
                        If S_Check_Record <> "" AndAlso S_Check_Record > DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True) Then
                            Return False
                        End If
                        S_SQL = Resources2.StringTable.GetString2(4404) & rental_assignment_unit_id & Resources2.StringTable.GetString2(4408)
                        S_Check_Record = DatabaseModule.ExecuteScalarString(S_SQL, dictionary)
                        If S_Check_Record <> "" AndAlso S_Check_Record > DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True) Then
                            Return False
                        End If
                    End If
                Else
                    ' Used when the printer is not ready or a group id is set; three lookups
                    ' against the unit follow the same pattern as above.
                    S_SQL = Resources2.StringTable.GetString2(4412) & rental_assignment_unit_id & Resources2.StringTable.GetString2(4416)
                    S_Check_Record = DatabaseModule.ExecuteScalarString(S_SQL, dictionary)
                    If S_Check_Record <> "" AndAlso S_Check_Record > DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True) Then
                        Return False
                    End If
                    S_SQL = Resources2.StringTable.GetString2(4420) & rental_assignment_unit_id & Resources2.StringTable.GetString2(4424)
                    S_Check_Record = DatabaseModule.ExecuteScalarString(S_SQL, dictionary)
                    If S_Check_Record <> "" AndAlso S_Check_Record > DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True) Then
                        Return False
                    End If
                    S_SQL = Resources2.StringTable.GetString2(4428) & rental_assignment_unit_id & Resources2.StringTable.GetString2(4432)
                    S_Check_Record = DatabaseModule.ExecuteScalarString(S_SQL, dictionary)
                    ' Unlike the other lookups, this one uses >=, so a stored value equal to the
                    ' formatted invoice date also rejects the save.
                    If S_Check_Record <> "" AndAlso S_Check_Record >= DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True) Then
                        Return False
                    End If
                End If
                ' The dictionary is used only by the lookups above.
                dictionary = Nothing
            Else
                With cmd_RENTAL_ASSIGNMENT
                    ' The statement and its key parameter are chosen together, so the query text
                    ' and the parameters always agree on which id is the key.
                    If rental_assignment_invoice_rental_id > 0 Then
                        S_SQL = Resources2.StringTable.GetString2(4436)
                    Else
                        S_SQL = Resources2.StringTable.GetString2(4440)
                    End If
                    .CommandText = S_SQL
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    With .Parameters
                        .Clear()
                        If rental_assignment_invoice_rental_id > 0 Then
                            .AddWithValue(Resources2.StringTable.GetString2(4444), rental_assignment_invoice_rental_id)
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(4448), rental_assignment_unit_id)
                        End If
                        ' Sends the return date, which only LoadRecord fills; if LoadRecord has
                        ' not run, the default DateTime value is formatted and sent.
                        .AddWithValue(Resources2.StringTable.GetString2(4452), DateFormatting.FormatDate(rental_assignment_return_date, False, True, True))
                        .AddWithValue(Resources2.StringTable.GetString2(4456), gEnumUnitStatus.Rental)
                        .AddWithValue(Resources2.StringTable.GetString2(4460), rental_assignment_invoice_number)
                    End With
                    .ExecuteNonQuery()
                    ' The command is reused for the next statement, so its parameters are emptied
                    ' here.
                    .Parameters.Clear()
                End With
            End If

            'Update Status in rental_Assignment
            With cmd_RENTAL_ASSIGNMENT
                ' Runs for every pFlag that got past the checks, with the same group id or unit id
                ' choice of key, and sets the invoice date, status and invoice number.
                If rental_assignment_invoice_rental_id > 0 Then
                    S_SQL = Resources2.StringTable.GetString2(4464)
                Else
                    S_SQL = Resources2.StringTable.GetString2(4468)
                End If
                .CommandType = CommandType.Text
                .CommandText = S_SQL
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    If rental_assignment_invoice_rental_id > 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(4472), rental_assignment_invoice_rental_id)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(4476), rental_assignment_unit_id)
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(4480), DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(4484), gEnumUnitStatus.Rental)
                    .AddWithValue(Resources2.StringTable.GetString2(4488), rental_assignment_invoice_number)
                End With
                .ExecuteNonQuery()
                .Parameters.Clear()
            End With

            ' AndAlso means this extra write never runs when pFlag is not zero, even if the
            ' printer is ready.
            If AppState.IsPrinterReady AndAlso pFlag = 0 Then
                ' With no group id, a parameterized statement keyed on the unit id runs
                ' unconditionally.
                If rental_assignment_invoice_rental_id <= 0 Then
                    S_SQL = Resources2.StringTable.GetString2(4492)
                    With cmd_RENTAL_ASSIGNMENT
                        .CommandText = S_SQL
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        With .Parameters
                            .Clear()
                            .AddWithValue(Resources2.StringTable.GetString2(4496), gEnumUnitStatus.Rental)
                            .AddWithValue(Resources2.StringTable.GetString2(4500), DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True))
                            .AddWithValue(Resources2.StringTable.GetString2(4504), rental_assignment_invoice_number)
                            .AddWithValue(Resources2.StringTable.GetString2(4508), rental_assignment_unit_id)
                        End With
                        .ExecuteNonQuery()
                    End With
                Else
                    ' The group id case builds an existence query as text, with the unit id, the
                    ' formatted invoice date and the numeric Rental status value concatenated in;
                    ' the write below runs only if that query returns rows.
                    S_SQL = Resources2.StringTable.GetString2(4512) & rental_assignment_unit_id & Resources2.StringTable.GetString2(4516) & DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True) & Resources2.StringTable.GetString2(4520) & CStr(gEnumUnitStatus.Rental) & Resources2.StringTable.GetString2(4524) & rental_assignment_unit_id & Resources2.StringTable.GetString2(4528)
                    If DatabaseModule.QueryHasRows(S_SQL) Then
                        S_SQL = Resources2.StringTable.GetString2(4532)
                        With cmd_RENTAL_ASSIGNMENT
                            .CommandText = S_SQL
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            With .Parameters
                                .Clear()
                                .AddWithValue(Resources2.StringTable.GetString2(4536), gEnumUnitStatus.Rental)
                                ' This parameter passes the DateTime itself rather than the
                                ' FormatDate string used by the other statements.
                                .AddWithValue(Resources2.StringTable.GetString2(4540), rental_assignment_invoice_date)
                                .AddWithValue(Resources2.StringTable.GetString2(4544), rental_assignment_invoice_number)
                                .AddWithValue(Resources2.StringTable.GetString2(4548), rental_assignment_unit_id)
                            End With
                            .ExecuteNonQuery()
                        End With
                    End If
                End If
            End If
            ' Reached only when no check returned False and no statement threw.
            Return True

        Catch oException As SqlException
            ' Reports the SQL text assigned most recently, so the message shows the last statement
            ' that was built.
            AppState.HandleError(Resources2.StringTable.GetString2(4552), oException.Message, S_SQL)
            Return False
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(4556), ex.Message, "")
            Return False
        Finally
            ' Only the parameters and the local reference are released; the shared connection
            ' stays as it is.
            If IsNothing(cmd_RENTAL_ASSIGNMENT) = False Then
                cmd_RENTAL_ASSIGNMENT.Parameters.Clear()
                cmd_RENTAL_ASSIGNMENT = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reports failures only through AppState.HandleError, so the caller cannot tell whether the
    ''' delete worked. The first statement always runs and is keyed on the group id or the unit id.
    ''' With the printer ready, a second step follows: a stored procedure when a group id is set, or
    ''' a text statement keyed on the unit when it is not.
    ''' </summary>
    Public Sub DeleteRecord()
        Dim cmd_RENTAL_ASSIGNMENT As SqlCommand = Nothing
        Dim S_SQL As String = ""
        Try
            Dim srecordid As Integer
            cmd_RENTAL_ASSIGNMENT = New SqlCommand
            With cmd_RENTAL_ASSIGNMENT
                'Check the key;
                If rental_assignment_invoice_rental_id > 0 Then
                    S_SQL = Resources2.StringTable.GetString2(4560)
                Else
                    S_SQL = Resources2.StringTable.GetString2(4564)
                End If
                .CommandText = S_SQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    If rental_assignment_invoice_rental_id > 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(4568), rental_assignment_invoice_rental_id)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(4572), rental_assignment_unit_id)
                    End If

                    ' The formatted invoice date is sent alongside the key in both cases.
                    .AddWithValue(Resources2.StringTable.GetString2(4576), DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True))
                    ' DateTime inequality compares the full value, time included, so only an
                    ' invoice date exactly equal to AppState.ReferenceDate sets Reserved; any
                    ' other date sets Available.
                    If rental_assignment_invoice_date <> AppState.ReferenceDate Then
                        .AddWithValue(Resources2.StringTable.GetString2(4580), gEnumUnitStatus.Available)
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(4584), gEnumUnitStatus.Reserved)
                    End If
                    ' The last parameter is sent as a database null.
                    .AddWithValue(Resources2.StringTable.GetString2(4588), DBNull.Value)
                End With
                .ExecuteNonQuery()

                ' The command is reused below, so the parameters are cleared before the next step.
                .Parameters.Clear()
            End With

            If AppState.IsPrinterReady = True Then
                If rental_assignment_invoice_rental_id > 0 Then
                    With cmd_RENTAL_ASSIGNMENT
                        ' The same command object switches from text to stored procedure here, and
                        ' its parameters were cleared above.
                        .CommandType = CommandType.StoredProcedure
                        .CommandText = Resources2.StringTable.GetString2(4592)
                        .Connection = AppState.DbConnection
                        With .Parameters
                            .Clear()
                            .AddWithValue(Resources2.StringTable.GetString2(4596), rental_assignment_unit_id)
                            .AddWithValue(Resources2.StringTable.GetString2(4600), DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True))
                            ' The third parameter starts at 0 and is marked as output, so the
                            ' procedure can return a value in it.
                            .AddWithValue(Resources2.StringTable.GetString2(4604), 0).Direction = ParameterDirection.Output
                        End With
                        .ExecuteNonQuery()

                        ' Get the Value returned from the Stored Procedure
                        srecordid = CInt(.Parameters(Resources2.StringTable.GetString2(4608)).Value)
                        If srecordid <> 0 Then
                            Exit Sub
                        End If
                    End With
                Else
                    ' With no group id, a text statement sets the unit's status to Available and
                    ' sends a null, keyed on the unit id and the formatted invoice date.
                    S_SQL = Resources2.StringTable.GetString2(4612)
                    With cmd_RENTAL_ASSIGNMENT
                        .CommandText = S_SQL
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        With .Parameters
                            .Clear()
                            .AddWithValue(Resources2.StringTable.GetString2(4616), rental_assignment_unit_id)
                            .AddWithValue(Resources2.StringTable.GetString2(4620), DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True))
                            .AddWithValue(Resources2.StringTable.GetString2(4624), gEnumUnitStatus.Available)
                            .AddWithValue(Resources2.StringTable.GetString2(4628), DBNull.Value)
                        End With
                        .ExecuteNonQuery()
                    End With
                End If
            End If

        Catch ex As Exception
            ' Errors are swallowed after reporting, and the SQL text passed is the last one
            ' assigned before the failure.
            AppState.HandleError(Resources2.StringTable.GetString2(4632), ex.Message, S_SQL)
        Finally
            If IsNothing(cmd_RENTAL_ASSIGNMENT) = False Then
                cmd_RENTAL_ASSIGNMENT.Parameters.Clear()
                cmd_RENTAL_ASSIGNMENT = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns True if the chosen query finds any row. The query is built from three string table
    ''' parts, and pIniEditing selects one of two sets. When editing, the key is the group id;
    ''' otherwise it is the unit id, and both variants also send the formatted invoice date.
    ''' </summary>
    Public Function IsDuplicate(ByVal pRecordID As Integer, Optional ByVal pIniEditing As Boolean = False) As Boolean
        Dim S_SQL As String = ""
        Dim dictionary As Dictionary(Of String, String) = Nothing
        Try
            If pIniEditing Then
                S_SQL = Resources2.StringTable.GetString2(4636)
                S_SQL = S_SQL & Resources2.StringTable.GetString2(4640)
                S_SQL = S_SQL & Resources2.StringTable.GetString2(4644)
            Else
                S_SQL = Resources2.StringTable.GetString2(4648)
                S_SQL = S_SQL & Resources2.StringTable.GetString2(4652)
                S_SQL = S_SQL & Resources2.StringTable.GetString2(4656)
            End If
            ' The dictionary is typed String to String, so the integer ids added below are
            ' converted to strings as they are added.
            dictionary = New Dictionary(Of String, String)
            dictionary.Clear()
            dictionary.Add(Resources2.StringTable.GetString2(4660), DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True))
            If pIniEditing Then
                dictionary.Add(Resources2.StringTable.GetString2(4664), rental_assignment_invoice_rental_id)
            Else
                dictionary.Add(Resources2.StringTable.GetString2(4668), rental_assignment_unit_id)
            End If

            ' Returns the result of the parameterized existence query directly.
            Return DatabaseModule.QueryHasRowsWithParameters(S_SQL, dictionary)

        Catch oException As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(4672), oException.Message, S_SQL)
            ' On any error this returns True, so the caller treats the record as a duplicate.
            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(4676), ex.Message, "")
            Return True
        Finally
            ' The dictionary is cleared here whatever the outcome, including early returns from
            ' the Catch blocks.
            If dictionary IsNot Nothing Then
                dictionary.Clear()
                dictionary = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills every field from the rows the query returns. Parameters are the Rental status, the
    ''' formatted invoice date and the unit id, plus the group id when it is above zero. If there
    ''' are several rows, each overwrites the last, so the final row read wins. If there are none,
    ''' the fields stay as they were and the method still returns True; only an exception returns
    ''' False.
    ''' </summary>
    Public Function LoadRecord() As Boolean
        Dim S_SQL As String = ""
        Dim cmd_rental_assignment As SqlCommand = Nothing
        Dim drowReader As SqlDataReader = Nothing
        Try
            If rental_assignment_invoice_rental_id > 0 Then
                S_SQL = Resources2.StringTable.GetString2(4680)
            Else
                S_SQL = Resources2.StringTable.GetString2(4684)
            End If
            cmd_rental_assignment = New SqlCommand
            With cmd_rental_assignment
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(4688), gEnumUnitStatus.Rental)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(4692), DateFormatting.FormatDate(rental_assignment_invoice_date, False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(4696), rental_assignment_unit_id)
                ' The group id parameter is added only in the case whose query uses it.
                If rental_assignment_invoice_rental_id > 0 Then .Parameters.AddWithValue(Resources2.StringTable.GetString2(4700), rental_assignment_invoice_rental_id)
                .CommandType = CommandType.Text
                .CommandText = S_SQL
                .Connection = AppState.DbConnection
                drowReader = .ExecuteReader()
            End With
            If drowReader.HasRows = True Then
                While drowReader.Read() = True
                    ' A DBNull in any of these columns makes CInt or CDate throw; the fields
                    ' assigned earlier in that row keep their new values, and the method returns
                    ' False.
                    rental_assignment_id = CInt(drowReader(Resources2.StringTable.GetString2(4704)))
                    rental_assignment_customer_id = CInt(drowReader(Resources2.StringTable.GetString2(4708)))
                    rental_assignment_unit_id = CInt(drowReader(Resources2.StringTable.GetString2(4712)))
                    rental_assignment_invoice_date = CDate(drowReader(Resources2.StringTable.GetString2(4716)))
                    ' Appending "" turns a DBNull invoice number into an empty string instead of
                    ' throwing.
                    rental_assignment_invoice_number = CStr(drowReader(Resources2.StringTable.GetString2(4720)) & "")
                    ' Overwriting the group id changes which key later calls use: a loaded value
                    ' above zero switches them to the group id branch.
                    rental_assignment_invoice_rental_id = CInt(drowReader(Resources2.StringTable.GetString2(4724)))
                    rental_assignment_return_date = CDate(drowReader(Resources2.StringTable.GetString2(4728)))
                    rental_assignment_invoice_line_id = CInt(drowReader(Resources2.StringTable.GetString2(4732)))
                    rental_assignment_return_line_no = CInt(drowReader(Resources2.StringTable.GetString2(4736)))
                End While
            End If
            ' The reader is closed before returning; the Finally closes it too if an exception
            ' came before this.
            drowReader.Close()
            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(4740), ex.Message, S_SQL)
            Return False
        Finally
            If IsNothing(drowReader) = False Then
                If drowReader.IsClosed = False Then drowReader.Close()
                drowReader = Nothing
            End If
            cmd_rental_assignment = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks for an overlap in the date range passed in, not in the stored dates, and returns True
    ''' if the query finds rows. pbyLine picks both the query and the key: the group id when True,
    ''' the unit id when False. Any exception also returns True, so a failed query looks to the
    ''' caller like an overlap.
    ''' </summary>
    Public Function HasOverlap(ByVal pInvoiceDate As DateTime, ByVal pReturnDate As DateTime, Optional ByVal pbyLine As Boolean = False) As Boolean
        Dim dictionary As Dictionary(Of String, String) = Nothing
        Dim S_SQL As String = ""
        Try
            If pbyLine = True Then
                S_SQL = Resources2.StringTable.GetString2(4744)
            Else
                S_SQL = Resources2.StringTable.GetString2(4748)
            End If
            dictionary = New Dictionary(Of String, String)
            dictionary.Clear()
            ' The Rental status is sent as its numeric value converted to a string, since every
            ' dictionary value is a string.
            dictionary.Add(Resources2.StringTable.GetString2(4752), CStr(gEnumUnitStatus.Rental))
            If pbyLine Then
                dictionary.Add(Resources2.StringTable.GetString2(4756), rental_assignment_invoice_rental_id)
            Else
                dictionary.Add(Resources2.StringTable.GetString2(4760), rental_assignment_unit_id)
            End If

            dictionary.Add(Resources2.StringTable.GetString2(4764), DateFormatting.FormatDate(pInvoiceDate, False, True, True))
            dictionary.Add(Resources2.StringTable.GetString2(4768), DateFormatting.FormatDate(pReturnDate, False, True, True))
            Return DatabaseModule.QueryHasRowsWithParameters(S_SQL, dictionary)
        Catch oException As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(4772), oException.Message, S_SQL)
            Return True
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(4776), ex.Message, "")
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Returns the value the query gives back, without adding to it. pInvoiceID is concatenated
    ''' into the SQL text. Val reads only the leading number, so "12" and "12abc" both give 12,
    ''' while an empty or non-numeric result gives 0. A result too large for Integer makes CInt
    ''' throw, and the method then returns 0.
    ''' </summary>
    Public Function QueryNextNumber(ByVal pInvoiceID As Integer) As Integer
        Dim S_SQL As String
        Dim i_max_line As Integer = 0
        S_SQL = ""
        Try
            S_SQL = Resources2.StringTable.GetString2(4780) & pInvoiceID & Resources2.StringTable.GetString2(4784)
            i_max_line = CInt(Val(DatabaseModule.QueryString(S_SQL)))
            Return i_max_line
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(4788), ex.Message, S_SQL)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Builds a WHERE fragment plus a parameter dictionary and binds the grid with them. Each id
    ''' filter is added only when its argument is above zero. An invoice line id of exactly -1 adds
    ''' a date range filter with two dates. When the printer is ready, a second segment repeats the
    ''' same filter conditions but adds no new parameters. The ReferenceDate parameter is always
    ''' added last.
    ''' </summary>
    Public Sub LoadGridData(ps_dtg As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal pAssignmentID As Integer, ByVal pCustomerID As Integer, ByVal pUnitID As Integer, ByVal pInvoiceID As Integer, ByVal pInvoiceLineID As Integer, ByVal pInvoiceDate As DateTime, ByVal pReturnDate As DateTime, ByVal pcolsort As Integer, ByVal pSortDirection As Integer, Optional ByVal pInvoiceDateNull As Boolean = False)
        Dim dictionary As Dictionary(Of String, String)
        Dim S_Where As String = ""
        Try
            dictionary = New Dictionary(Of String, String)
            ' The Rental status value is concatenated straight into the text, not passed as a
            ' parameter.
            S_Where = Resources2.StringTable.GetString2(4792) & CStr(gEnumUnitStatus.Rental) & Resources2.StringTable.GetString2(4796)
            If pAssignmentID > 0 Then
                S_Where = S_Where & Resources2.StringTable.GetString2(4800)
                dictionary.Add(Resources2.StringTable.GetString2(4804), pAssignmentID)
            End If
            If pCustomerID > 0 Then
                S_Where = S_Where & Resources2.StringTable.GetString2(4808)
                dictionary.Add(Resources2.StringTable.GetString2(4812), pCustomerID)
            End If
            If pUnitID > 0 Then
                S_Where = S_Where & Resources2.StringTable.GetString2(4816)
                dictionary.Add(Resources2.StringTable.GetString2(4820), pUnitID)
            End If
            If pInvoiceID > 0 Then
                S_Where = S_Where & Resources2.StringTable.GetString2(4824)
                dictionary.Add(Resources2.StringTable.GetString2(4828), pInvoiceID)
            End If
            ' Only -1 turns on the date range filter; other values for the line id add nothing.
            If pInvoiceLineID = -1 Then
                S_Where = S_Where & Resources2.StringTable.GetString2(4832)
                dictionary.Add(Resources2.StringTable.GetString2(4836), DateFormatting.FormatDate(pInvoiceDate, False, True, True))
                dictionary.Add(Resources2.StringTable.GetString2(4840), DateFormatting.FormatDate(pReturnDate, False, True, True))
            End If
            If AppState.IsPrinterReady Then
                ' These appended conditions follow the same tests as the filters above, so both
                ' segments filter on the same arguments.
                S_Where = S_Where & Resources2.StringTable.GetString2(4844) & CStr(gEnumUnitStatus.Rental) & Resources2.StringTable.GetString2(4848)
                If pAssignmentID > 0 Then
                    S_Where = S_Where & Resources2.StringTable.GetString2(4852)
                End If
                If pCustomerID > 0 Then
                    S_Where = S_Where & Resources2.StringTable.GetString2(4856)
                End If
                If pUnitID > 0 Then
                    S_Where = S_Where & Resources2.StringTable.GetString2(4860)
                End If
                If pInvoiceID > 0 Then
                    S_Where = S_Where & Resources2.StringTable.GetString2(4864)
                End If
                If pInvoiceLineID = -1 Then
                    S_Where = S_Where & Resources2.StringTable.GetString2(4868)
                End If
            End If

            ' The closing fragment is always appended, and it goes with the ReferenceDate
            ' parameter added just below.
            S_Where = S_Where & Resources2.StringTable.GetString2(4872)
            dictionary.Add(Resources2.StringTable.GetString2(4876), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
            DatabaseModule.BindGridWithParameters(S_Where, ps_dtg, dictionary, True)
            ' Sorting applies only when pcolsort is above zero, so column 0 can never be chosen
            ' here; pSortDirection is cast to ListSortDirection, where 0 is Ascending and 1 is
            ' Descending.
            If pcolsort > 0 Then
                ps_dtg.Sort(ps_dtg.Columns(pcolsort), CType(pSortDirection, System.ComponentModel.ListSortDirection))
            End If
            ' Headers and widths are set only when pInvoiceDateNull is False; otherwise the grid
            ' keeps the headers and widths from binding.
            If Not pInvoiceDateNull Then
                With ps_dtg
                    ' Columns 2 to 9 are addressed by index, so the bound query must return at
                    ' least ten columns; fewer would throw, and the Catch would report it.
                    .Columns(3).HeaderText = Localizer.GetText(154, Resources2.StringTable.GetString2(4880))
                    .Columns(4).HeaderText = Localizer.GetText(155, Resources2.StringTable.GetString2(4884))
                    .Columns(5).HeaderText = Localizer.GetText(3, Resources2.StringTable.GetString2(4888))
                    .Columns(6).HeaderText = Localizer.GetText(1963, Resources2.StringTable.GetString2(4892))
                    ' A placeholder in the localized header is replaced with
                    ' AppState.PrinterQueue.
                    .Columns(7).HeaderText = Localizer.GetText(161, Resources2.StringTable.GetString2(4896)).Replace(Resources2.StringTable.GetString2(4900), AppState.PrinterQueue)
                    .Columns(8).HeaderText = Localizer.GetText(5, Resources2.StringTable.GetString2(4904))
                    .Columns(9).HeaderText = Localizer.GetText(162, Resources2.StringTable.GetString2(4908))
                    'With the set of the various length and text
                    .Columns(5).HeaderText = Replace(.Columns(5).HeaderText, Resources2.StringTable.GetString2(4912), AppState.AppName)
                    ' Column 6 gets the same AppName substitution as column 5.
                    .Columns(6).HeaderText = Replace(.Columns(6).HeaderText, Resources2.StringTable.GetString2(4916), AppState.AppName)

                    .Columns(2).Visible = False
                    .Columns(3).Width = 90
                    .Columns(4).Width = 80
                    ' Column 4 is hidden when GracePeriodDays is exactly 1, and column 3 when
                    ' Precision is exactly 1; the widths set above still apply.
                    If AppState.GracePeriodDays = 1 Then .Columns(4).Visible = False
                    If AppState.Precision = 1 Then .Columns(3).Visible = False
                    ' The column stays visible only while the printer is ready.
                    .Columns(7).Visible = AppState.IsPrinterReady
                    .Columns(5).Width = 80
                    .Columns(6).Width = 80
                    .Columns(7).Width = 80
                    .Columns(8).Width = 80
                    ' The last column takes whatever width the helper calculates from the grid and
                    ' the other columns.
                    .Columns(9).Width = SalesHelpers.CalculateGridRemainingWidth(ps_dtg, 9, 10)
                    ' The date column's cells use the application's date format string.
                    .Columns(8).DefaultCellStyle.Format = AppState.dateFormat
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(4920), ex.Message, "")
        Finally
            ' The dictionary is released in every case, even if binding threw.
            dictionary = Nothing
        End Try
    End Sub

#End Region

End Class
