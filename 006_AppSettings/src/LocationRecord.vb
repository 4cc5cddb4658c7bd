' Holds one building record in private fields and moves it to and from the database using the
' shared GlobalState command, connection and reader. Load fills the fields from the row for the
' current building ID. Save sends the fields to an add or an update stored procedure, chosen by
' whether that ID is zero. IsNameAvailable checks for a conflicting row before a save. Save and
' Load clear the shared command's parameters in Finally, so leftover parameters do not carry into
' the next call. The Get/Set pairs expose the fields under names that differ from the columns they
' map to.
Imports System.Data.SqlClient
Imports App.Localization

Public Class LocationRecord

    ''' <summary>
    ''' Zero means the record is not stored yet: Save then uses the add procedure and sends no ID
    ''' parameter. Any other value selects the update procedure and is the key that Load and
    ''' IsNameAvailable filter on.
    ''' </summary>
    Private intBUILDING_ID As Integer
    Private strPROP_NAME As String
    Private strPROP_ADDRESS As String
    Private strPROP_CITY As String
    Private dblPROP_SQ_FEET As Double
    Private bytPROP_JANITOR_RATE As Byte
    Private bytPROP_SEPTEMBER_RATE As Byte
    Private bytDIRECT_DEPOSIT As Byte
    Private intPROP_COL As Integer
    Private bytPROP_LH_RATE As Byte
    Private bytPROP_MULTILOC As Byte
    Private bytINSPECTEDBY As Byte
    Private bytOBJECTID As Byte()
    Private intLASTLIFTTICKET As Integer
    Private intNEXTLIFTTICKET As Integer
    Private dteIMPORT_DATE As Date
    ''' <summary>
    ''' When this is 1, Save runs an extra statement before the add or update procedure. The value
    ''' is also sent as a parameter.
    ''' </summary>
    Private bytTYPE As Byte

    ''' <summary>
    ''' Returns True once the procedure has run and False if an exception was logged. Both catch
    ''' blocks log the source and message the same way.
    ''' </summary>
    Public Function Save() As Boolean
        Dim strSQL As String
        Dim dteActivationDate As Date

        Try
            ' If this statement throws, the add or update procedure is never called and Save
            ' returns False.
            If bytTYPE = 1 Then
                strSQL = ProcessMemoryHelper.ResolveName(13624)
                Call DataAccess.ExecuteNonQuery(strSQL)
            End If

            ' For example, ID 0 calls procAddBuilding with no key, while ID 42 calls
            ' procUpdateBuilding and adds @pintProp_id = 42 as the last parameter.
            If intBUILDING_ID = 0 Then
                strSQL = "procAddBuilding"
            Else
                strSQL = "procUpdateBuilding"
            End If

            'Define our command
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .CommandText = strSQL
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .Clear()
                    'Update data
                    .AddWithValue("@pstrPROP_NAME", strPROP_NAME)
                    .AddWithValue("@pstrPROP_ADDRESS", strPROP_ADDRESS)
                    .AddWithValue("@pstrPROP_CITY", strPROP_CITY)
                    .AddWithValue("@pdblPROP_SQ_FEET", dblPROP_SQ_FEET)
                    .AddWithValue("@pbytPROP_MULTILOC", bytPROP_MULTILOC)
                    .AddWithValue("@pbytPROP_JANITOR_RATE", bytPROP_JANITOR_RATE)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13660), bytPROP_SEPTEMBER_RATE)
                    .AddWithValue("@pbytDIRECT_DEPOSIT", bytDIRECT_DEPOSIT)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13668), intPROP_COL)
                    .AddWithValue("@pbytPROP_LH_RATE", bytPROP_LH_RATE)
                    .AddWithValue("@pintLASTLIFTTICKET", intLASTLIFTTICKET)
                    .AddWithValue("@pintNEXTLIFTTICKET", intNEXTLIFTTICKET)
                    .AddWithValue("@pbytImportDate", dteIMPORT_DATE)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13688), bytTYPE)
                    ' When AppSettings.IsReadOnly is set, the current time is rebuilt from the
                    ' configured date and time formats and passed through
                    ' GlobalState.ApplyTimeOffset, and only its date part is sent. Otherwise the
                    ' local date from Now is sent with no offset.
                    If AppSettings.IsReadOnly Then
                        dteActivationDate = CDate(Format(Now, GlobalState.DateFormat) & ProcessMemoryHelper.ResolveName(13692) & Format(Now, GlobalState.TimeFormat))
                        dteActivationDate = GlobalState.ApplyTimeOffset(dteActivationDate)
                        .AddWithValue(ProcessMemoryHelper.ResolveName(13696), dteActivationDate.Date)
                    Else
                        .AddWithValue(ProcessMemoryHelper.ResolveName(13700), Now.Date)
                    End If
                    ' These two parameters are always sent as database null.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13704), System.DBNull.Value)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13708), System.DBNull.Value)
                    If intBUILDING_ID <> 0 Then .AddWithValue("@pintProp_id", intBUILDING_ID)
                End With
                .ExecuteNonQuery()
            End With
            Save = True
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Save = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Save = False
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Reads the row for intBUILDING_ID, so SetId must be called first. It returns True even when
    ''' no row matches, in which case the fields keep their previous values. It returns False only
    ''' when an exception was logged.
    ''' </summary>
    Public Function Load() As Boolean
        Dim strSQL As String

        Try
            'Define our command
            With GlobalState.DatabaseCommand
                strSQL = ProcessMemoryHelper.ResolveName(13716)
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@pintBuildingID", intBUILDING_ID)

                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows Then
                    ' Only the first row is read; any further rows are ignored.
                    GlobalState.DatabaseReader.Read()
                    ' Appending an empty string turns a database null into an empty string, so the
                    ' assignment does not fail.
                    strPROP_NAME = GlobalState.DatabaseReader("PROP_NAME") & ""
                    strPROP_ADDRESS = GlobalState.DatabaseReader("PROP_ADDRESS") & ""
                    strPROP_CITY = GlobalState.DatabaseReader("PROP_CITY") & ""
                    ' These columns have no null guard, so a null in any of them throws, the
                    ' remaining fields stay as they were, and Load returns False.
                    dblPROP_SQ_FEET = GlobalState.DatabaseReader("PROP_SQ_FEET")
                    bytPROP_JANITOR_RATE = GlobalState.DatabaseReader("PROP_JANITOR_RATE")
                    bytPROP_SEPTEMBER_RATE = GlobalState.DatabaseReader("PROP_SEPTEMBER_RATE")
                    bytDIRECT_DEPOSIT = GlobalState.DatabaseReader("DIRECT_DEPOSIT")
                    ' Val of the text form turns a null or non-numeric value into 0; for example
                    ' "12abc" gives 12.
                    intPROP_COL = Val(GlobalState.DatabaseReader("PROP_COL") & "")
                    bytPROP_LH_RATE = GlobalState.DatabaseReader("PROP_LH_RATE")
                    intLASTLIFTTICKET = GlobalState.DatabaseReader("LASTLIFTTICKET")
                    intNEXTLIFTTICKET = GlobalState.DatabaseReader("NEXTLIFTTICKET")
                    bytPROP_MULTILOC = GlobalState.DatabaseReader("PROP_MULTILOC")
                    ' The date is formatted as display text with RegionalFormats.FormatDisplayDate
                    ' and then parsed back with CDate.
                    dteIMPORT_DATE = CDate(RegionalFormats.FormatDisplayDate(GlobalState.DatabaseReader("IMPORT_DATE"), True))
                    bytTYPE = GlobalState.DatabaseReader("TYPE")
                End If
            End With
            Load = True
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Load = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Load = False
        Finally
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Re-enables checking of up to two named constraints on the BILLING table and skips any empty
    ''' argument. Exceptions are logged, not raised.
    ''' </summary>
    Public Sub LogPaths(ByVal pstrPROP_NAME_Name As String, ByVal pstrPROP_ADDRESS As String)
        Dim strSQL As String

        Try
            If pstrPROP_NAME_Name <> "" Then
                ' The last character is dropped, every ] is doubled, and the result is wrapped in
                ' brackets. For example, "FK_A]x;" becomes "[FK_A]]x]".
                pstrPROP_NAME_Name = "[" & Replace(Mid(pstrPROP_NAME_Name, 1, Len(pstrPROP_NAME_Name) - 1), "]", "]]") & "]"
                strSQL = "ALTER TABLE BILLING CHECK CONSTRAINT " & pstrPROP_NAME_Name
                Call DataAccess.ExecuteNonQuery(strSQL)
            End If

            If pstrPROP_ADDRESS <> "" Then
                pstrPROP_ADDRESS = "[" & Replace(Mid(pstrPROP_ADDRESS, 1, Len(pstrPROP_ADDRESS) - 1), "]", "]]") & "]"
                strSQL = "ALTER TABLE BILLING CHECK CONSTRAINT " & pstrPROP_ADDRESS
                Call DataAccess.ExecuteNonQuery(strSQL)
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when DataAccess.RecordExists finds no matching row. If the record already has
    ''' an ID, that row is excluded, so an update does not clash with itself. When an exception is
    ''' logged, no result is assigned, so the function returns False.
    ''' </summary>
    Public Function IsNameAvailable() As Boolean
        Dim strSQL As String

        Try
            strSQL = ProcessMemoryHelper.ResolveName(13804)

            ' If both name and address are set, one filter is used. If only the name is set, the
            ' name filter is used. Every other case, including both empty, uses the third filter.
            If Not strPROP_NAME = "" And Not strPROP_ADDRESS = "" Then
                strSQL &= ProcessMemoryHelper.ResolveName(13808)

            ElseIf strPROP_NAME <> "" Then
                'Verify if building name already exists
                strSQL &= "AND p.PROP_NAME = @pstrBuilding_Name "

            Else
                strSQL &= ProcessMemoryHelper.ResolveName(13816)
            End If

            If intBUILDING_ID <> 0 Then
                'Verify if another building already uses the name
                strSQL &= "AND p.BUILDING_ID <> @pintBuildingID "

            End If


            ' All three values are passed, whichever filters were appended.
            If DataAccess.RecordExists(strSQL, strPROP_NAME, strPROP_ADDRESS, intBUILDING_ID) = True Then
                IsNameAvailable = False
            Else
                Return True
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Public Function GetId() As Integer
        Return intBUILDING_ID
    End Function

    Public Sub SetId(ByVal value As Integer)
        intBUILDING_ID = value
    End Sub

    ''' <summary>
    ''' The accessor names do not match the fields: Code is the property name, Name is the address,
    ''' Description is the city, Weight is the square footage and Category is the multi-location
    ''' flag.
    ''' </summary>
    Public Function GetCode() As String
        Return strPROP_NAME
    End Function

    Public Sub SetCode(ByVal value As String)
        strPROP_NAME = value
    End Sub

    Public Function GetName() As String
        Return strPROP_ADDRESS
    End Function

    Public Sub SetName(ByVal value As String)
        strPROP_ADDRESS = value
    End Sub

    Public Function GetDescription() As String
        Return strPROP_CITY
    End Function

    Public Sub SetDescription(ByVal value As String)
        strPROP_CITY = value
    End Sub

    Public Function GetWeight() As Double
        Return dblPROP_SQ_FEET
    End Function

    Public Sub SetWeight(ByVal value As Double)
        dblPROP_SQ_FEET = value
    End Sub

    Public Function GetCategory() As Byte
        Return bytPROP_MULTILOC
    End Function

    Public Sub SetCategory(ByVal value As Byte)
        bytPROP_MULTILOC = value
    End Sub

    ''' <summary>
    ''' Shadows hides Object.GetType only when the caller holds this class type. Such calls get the
    ''' byte field, while a reference typed as Object still returns the runtime type.
    ''' </summary>
    Public Shadows Function [GetType]() As Byte
        Return bytINSPECTEDBY
    End Function

    Public Sub SetType(ByVal value As Byte)
        bytINSPECTEDBY = value
    End Sub

    ''' <summary>
    ''' Kind is the janitor rate, Level the September rate, Status the direct-deposit flag and Rank
    ''' the LH rate.
    ''' </summary>
    Public Function GetKind() As Byte
        Return bytPROP_JANITOR_RATE
    End Function

    Public Sub SetKind(ByVal value As Byte)
        bytPROP_JANITOR_RATE = value
    End Sub

    Public Function GetLevel() As Byte
        Return bytPROP_SEPTEMBER_RATE
    End Function

    Public Sub SetLevel(ByVal value As Byte)
        bytPROP_SEPTEMBER_RATE = value
    End Sub

    Public Function GetStatus() As Byte
        Return bytDIRECT_DEPOSIT
    End Function

    Public Sub SetStatus(ByVal value As Byte)
        bytDIRECT_DEPOSIT = value
    End Sub

    Public Function GetRank() As Byte
        Return bytPROP_LH_RATE
    End Function

    Public Sub SetRank(ByVal value As Byte)
        bytPROP_LH_RATE = value
    End Sub

    ''' <summary>
    ''' Size maps to PROP_COL, Rows to the last lift ticket and Columns to the next lift ticket.
    ''' </summary>
    Public Function GetSize() As Integer
        Return intPROP_COL
    End Function

    Public Sub SetSize(ByVal value As Integer)
        intPROP_COL = value
    End Sub

    Public Function GetRows() As Integer
        Return intLASTLIFTTICKET
    End Function

    Public Sub SetRows(ByVal value As Integer)
        intLASTLIFTTICKET = value
    End Sub

    Public Function GetColumns() As Integer
        Return intNEXTLIFTTICKET
    End Function

    Public Sub SetColumns(ByVal value As Integer)
        intNEXTLIFTTICKET = value
    End Sub

    ''' <summary>
    ''' ModifiedDate is the import date. IsActive is the TYPE byte that also triggers the extra
    ''' statement in Save.
    ''' </summary>
    Public Function GetModifiedDate() As Date
        Return dteIMPORT_DATE
    End Function

    Public Sub SetModifiedDate(ByVal value As Date)
        dteIMPORT_DATE = value
    End Sub

    Public Function GetIsActive() As Byte
        Return bytTYPE
    End Function

    Public Sub SetIsActive(ByVal value As Byte)
        bytTYPE = value
    End Sub

    Public Function GenerateCode(ByVal pintID As Integer) As String
        Dim dteCurrentDate As Date

        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = "procBuildingImportDateExport"

                With .Parameters
                    .Clear()
                    .AddWithValue("@isGlobal", AppSettings.IsReadOnly)

                    'Bring up the time into a date variable.
                    dteCurrentDate = Format(Now, GlobalState.DateFormat) & " " & Format(Now, GlobalState.TimeFormat)
                    dteCurrentDate = GlobalState.ApplyTimeOffset(dteCurrentDate)

                    ' The value is the offset time as a display date, then a comma, then the time
                    ' in the GlobalState.SecondaryConfig format.
                    .AddWithValue("@pstrNameAlias", RegionalFormats.FormatDisplayDate(CStr(dteCurrentDate), False) & ", " & Format(dteCurrentDate, GlobalState.SecondaryConfig))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13844), pintID)

                    ' The reference date sent here is GlobalState.StartDate, not the current time.
                    .AddWithValue("@pstrSYSDATE", RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                    ' Both outputs start as the integer 0, so AddWithValue types them as integers.
                    .AddWithValue("@pintError_No", 0).Direction = ParameterDirection.Output

                    .AddWithValue("@pstrErrorNumber", 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters("@pintError_No").Value <> 0 Then GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(13864) & .Parameters("@pintError_No").Value, "")
                GenerateCode = .Parameters("@pstrErrorNumber").Value
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            GenerateCode = ""
        End Try
    End Function

End Class
