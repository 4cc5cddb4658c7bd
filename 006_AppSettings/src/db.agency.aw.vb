' Reads and writes records through one shared command object, DatabaseCommand, run on
' DatabaseConnection, with any reader kept in DatabaseReader. Each method sets the command type,
' text and parameters itself, runs the command, and clears the parameters in its Finally block,
' closing the reader where one was opened. This leaves the next method an empty parameter list.
' Errors are passed to LogError with a context string instead of being thrown, so callers see
' failure only as a False return or an empty or partly filled target. Because the command and
' reader are shared, these methods must run one at a time.
Imports System.Data.SqlClient
Imports App.Localization

Public Class RecordGateway

#Region "Move Functions"
    ''' <summary>
    ''' The floors of a building as the floor plan's tab pages: the text is the floor's name and the
    ''' Tag its id. Errors are logged like the methods above.
    ''' </summary>
    Public Sub FillFloorTabs(ByVal tabs As System.Windows.Forms.TabControl, ByVal buildingId As Object)

        Try
            ' Old pages are removed before the query, so on a failure the control is left empty
            ' rather than showing another building's floors.
            tabs.TabPages.Clear()

            With DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = DatabaseConnection
                .CommandText = "SP_Select_Floors"
                .Parameters.Clear()
                ' Val followed by CInt turns the Object id into an Integer; text that does not
                ' start with a number gives 0, e.g. "12a" gives 12 and "abc" gives 0.
                .Parameters.AddWithValue("@BuildingID", CInt(Val(buildingId)))

                DatabaseReader = .ExecuteReader
                While DatabaseReader.Read
                    ' The caption comes from column 1 and the Tag from column 0 by position, so
                    ' the procedure's column order matters; pages are added in the order the rows
                    ' come back.
                    Dim page As New TabPage(CStr(DatabaseReader(1)))
                    page.Tag = DatabaseReader(0)
                    tabs.TabPages.Add(page)
                End While
            End With

        Catch exc As Exception

            LogError(Me.ToString & ".FillFloorTabs", exc.Message, "")

        Finally

            ' Runs whether or not the query failed, so the shared command and reader are ready for
            ' the next method.
            DatabaseCommand.Parameters.Clear()
            If DatabaseReader IsNot Nothing Then DatabaseReader.Close()

        End Try
    End Sub

    ''' <summary>
    ''' Fills the caller's Collection with one entry per row returned for the tenant: the item is
    ''' one named column and the key is another converted to a string. A query filtered by agency
    ''' type is used when pAgencyTypeId is positive, and an unfiltered one otherwise.
    ''' </summary>
    Public Sub LoadItems(ByVal pAgencyNameAndIds As Collection _
          , ByVal pCurrentTenantId As Integer _
          , ByVal pAgencyTypeId As Integer)

        Try
            ' Cleared first, so after an error the collection holds only the rows added before the
            ' failure.
            pAgencyNameAndIds.Clear()

            Dim selectAllAgenciesSql As String
            ' A type id of 0 or below, e.g. 0 or -1, picks the other query, which receives no type
            ' parameter.
            If pAgencyTypeId > 0 Then
                selectAllAgenciesSql = ProcessMemoryHelper.ResolveName(11448)
            Else
                selectAllAgenciesSql = ProcessMemoryHelper.ResolveName(11452)
            End If

            With DatabaseCommand
                .CommandType = CommandType.Text
                .Connection = DatabaseConnection
                .CommandText = selectAllAgenciesSql

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11456), pCurrentTenantId)
                    ' The second parameter is added only for the filtered query, matching the
                    ' branch above.
                    If pAgencyTypeId > 0 Then .AddWithValue(ProcessMemoryHelper.ResolveName(11460), pAgencyTypeId)
                End With

                DatabaseReader = .ExecuteReader
                If DatabaseReader.HasRows Then
                    While DatabaseReader.Read
                        ' Collection.Add takes the item first and the key second; a repeated key
                        ' throws, which the general Catch logs, leaving the rows added so far.
                        pAgencyNameAndIds.Add(DatabaseReader(ProcessMemoryHelper.ResolveName(11464)), CStr(DatabaseReader(ProcessMemoryHelper.ResolveName(11468))))
                    End While
                End If
            End With

        Catch sqlExc As SqlException

            LogError(Me.ToString & ProcessMemoryHelper.ResolveName(11472), sqlExc.Message, "")

        Catch exc As Exception

            LogError(Me.ToString & ProcessMemoryHelper.ResolveName(11476), exc.Message, "")

        Finally

            DatabaseCommand.Parameters.Clear()
            If DatabaseReader IsNot Nothing Then DatabaseReader.Close()

        End Try
    End Sub

    ''' <summary>
    ''' Writes a position and size for pClassId with a parameterized text command, also binding
    ''' StartDate as formatted by FormatDisplayDate. Returns True once the command runs, even if no
    ''' row changed, and False after logging any exception.
    ''' </summary>
    Public Function UpdatePlacement(ByVal pClassId As Integer _
            , ByVal pLocation As System.Drawing.Point _
            , ByVal pSize As System.Drawing.Size) As Boolean

        Try
            Dim qs As String
            With DatabaseCommand
                .CommandType = CommandType.Text
                qs = ProcessMemoryHelper.ResolveName(11568)
                .CommandText = qs
                .Connection = DatabaseConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11572), pLocation.X)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11576), pLocation.Y)
                    ' SqlClient matches parameters of a text command by name, so binding Height
                    ' before Width does not depend on their order in the query.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11580), pSize.Height)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11584), pSize.Width)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11588), pClassId)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11592), FormatDisplayDate(StartDate, False))
                End With
                .ExecuteNonQuery()
            End With

            UpdatePlacement = True

        Catch sqlExc As SqlException

            LogError(Me.ToString & ProcessMemoryHelper.ResolveName(11596), sqlExc.Message, "")
            UpdatePlacement = False

        Catch exc As Exception

            LogError(Me.ToString & ProcessMemoryHelper.ResolveName(11600), exc.Message, "")
            UpdatePlacement = False

        Finally

            ' Only the parameters need clearing here, because this method opens no reader.
            DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Binds the same values as UpdatePlacement, except that StartDateText is joined into the
    ''' command text between two fragments instead of being bound as a parameter.
    ''' </summary>
    Public Function InsertPlacement(ByVal pClassId As Integer _
          , ByVal pLocation As System.Drawing.Point _
          , ByVal pSize As System.Drawing.Size) As Boolean

        Dim qs As String = ""
        Try
            With DatabaseCommand
                .CommandType = CommandType.Text
                qs = ProcessMemoryHelper.ResolveName(11604) & StartDateText & ProcessMemoryHelper.ResolveName(11608)
                .CommandText = qs
                .Connection = DatabaseConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11612), pLocation.X)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11616), pLocation.Y)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11620), pSize.Height)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11624), pSize.Width)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11628), pClassId)
                End With
                .ExecuteNonQuery()
            End With

            InsertPlacement = True

        Catch sqlExc As SqlException

            LogError(Me.ToString & ProcessMemoryHelper.ResolveName(11632), sqlExc.Message, "")
            InsertPlacement = False

        Catch exc As Exception

            LogError(Me.ToString & ProcessMemoryHelper.ResolveName(11636), exc.Message, "")
            InsertPlacement = False

        Finally

            DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Loads all matching rows into a DataTable and returns True for zero or one row and False for
    ''' two or more. An exception also returns False, so False does not tell a second row apart from
    ''' a failure.
    ''' </summary>
    Public Function HasAtMostOneRow(ByVal pNameId As Integer _
          , ByVal pAgencyId As Integer) As Boolean

        Try
            Dim dt As New DataTable
            Dim cnt As Integer = 0

            With DatabaseCommand
                Dim qs As String
                qs = ProcessMemoryHelper.ResolveName(11640)

                ' An agency id of 0 or below appends one fragment; a positive id is joined as its
                ' digits between two other fragments, e.g. 7 becomes "7" in the text.
                If pAgencyId <= 0 Then
                    qs &= ProcessMemoryHelper.ResolveName(11644)
                Else
                    qs &= ProcessMemoryHelper.ResolveName(11648) & pAgencyId & ProcessMemoryHelper.ResolveName(11652)
                End If
                .CommandText = qs
                .CommandType = CommandType.Text
                .Connection = DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(11656), FormatDisplayDate(StartDate, False))
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(11660), pNameId)

                DatabaseReader = .ExecuteReader
                ' DataTable.Load reads the reader to its end, so Rows.Count is the full number of
                ' returned rows.
                dt.Load(DatabaseReader)

                If dt.Rows.Count > 1 Then
                    HasAtMostOneRow = False
                Else
                    HasAtMostOneRow = True
                End If

            End With

        Catch sqlExc As SqlException

            LogError(Me.ToString & ProcessMemoryHelper.ResolveName(11664), sqlExc.Message, "")
            HasAtMostOneRow = False

        Catch exc As Exception

            LogError(Me.ToString & ProcessMemoryHelper.ResolveName(11668), exc.Message, "")
            HasAtMostOneRow = False

        Finally

            If DatabaseReader IsNot Nothing Then DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Fills the caller's DataTable from a text query built from the sort flag, pPostBack and, when
    ''' it is positive, the agency type. It then makes one named column the primary key, so rows can
    ''' be looked up with Rows.Find.
    ''' </summary>
    Public Sub LoadKeyedTable(ByVal pAgencyDataTable As DataTable _
          , ByVal pAccendingFlag As Boolean _
          , ByVal pAgencyTypeId As Integer _
          , ByVal pPostBack As Integer)

        Try
            Dim keyColumn(0) As DataColumn

            'get the values and fill the datatable
            Dim qs As String
            If pAgencyTypeId > 0 Then
                ' The Boolean is joined as the text True or False and the integers as decimal
                ' digits, e.g. True, 1 and 3 become "True", "1" and "3" in the query.
                qs = ProcessMemoryHelper.ResolveName(11672) & pAccendingFlag & ProcessMemoryHelper.ResolveName(11676) & pPostBack & ProcessMemoryHelper.ResolveName(11680) & pAgencyTypeId & ProcessMemoryHelper.ResolveName(11684)
            Else
                qs = ProcessMemoryHelper.ResolveName(11688) & pAccendingFlag & ProcessMemoryHelper.ResolveName(11692) & pPostBack & ProcessMemoryHelper.ResolveName(11696)
            End If

            ' No parameters are added here; the other methods' Finally blocks leave the shared
            ' collection empty.
            With DatabaseCommand
                .CommandText = qs
                .CommandType = CommandType.Text
                .Connection = DatabaseConnection

                DatabaseReader = .ExecuteReader
                ' With no rows, the table is left as it was and no primary key is set.
                If DatabaseReader.HasRows Then
                    ' If the table already holds rows and a key from an earlier call, Load merges
                    ' rows whose keys match instead of adding duplicates.
                    pAgencyDataTable.Load(DatabaseReader)

                    keyColumn(0) = pAgencyDataTable.Columns(ProcessMemoryHelper.ResolveName(11700))
                    pAgencyDataTable.PrimaryKey = keyColumn
                End If
            End With

        Catch sqlExc As SqlException

            LogError(Me.ToString & ProcessMemoryHelper.ResolveName(11704), sqlExc.Message, "")

        Catch exc As Exception

            LogError(Me.ToString & ProcessMemoryHelper.ResolveName(11708), exc.Message, "")

        Finally

            If DatabaseReader IsNot Nothing Then DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()

        End Try
    End Sub

#End Region 'Move Functions

End Class
