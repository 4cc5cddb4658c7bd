' Holds one measurement row's column, row, optional parent and child links, start and end range,
' factor and level, and saves or checks it against the database through the shared GlobalState
' command and connection. Save inserts or updates depending on whether an Id is known. IsUnique
' and Verify build lookup statements whose shape depends on which of ChildId and ParentId is set,
' and Verify also compares a stored flag with Level. All three methods reuse
' GlobalState.DatabaseCommand, so its state is shared with any other code using that command, and
' each method clears its parameter list when it finishes.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports App.Localization

Public Class Measurement
    ''' <summary>
    ''' -1 marks an object that has not been saved yet. Save uses it to choose between its two
    ''' statements, so leave this default in place for new rows.
    ''' </summary>
    Private iId As Integer = -1
    Private iColumn As Integer
    Private iRow As Integer
    ''' <summary>
    ''' 0 means no parent: Save sends it as DBNull, and IsUnique and Verify take the parent branch
    ''' only when the value is above 0.
    ''' </summary>
    Private iParentId As Integer
    ''' <summary>
    ''' 0 means no child: Save sends it as DBNull, and a positive value makes IsUnique and Verify
    ''' take the child branch ahead of the parent branch.
    ''' </summary>
    Private iChildId As Integer
    Private iStart As Integer
    Private iEnd As Integer
    Private dFactor As Double
    ''' <summary>
    ''' Verify compares this with a stored flag read as 1 or 0, so a Level other than 0 or 1 never
    ''' verifies when a matching row exists.
    ''' </summary>
    Private iLevel As Integer

    Public Property Id As Integer
        Get
            Return iId
        End Get
        Set(value As Integer)
            iId = value
        End Set
    End Property

    Public Property Column As Integer
        Get
            Return iColumn
        End Get
        Set(value As Integer)
            iColumn = value
        End Set
    End Property

    Public Property Row As Integer
        Get
            Return iRow
        End Get
        Set(value As Integer)
            iRow = value
        End Set
    End Property

    Public Property ParentId As Integer
        Get
            Return iParentId
        End Get
        Set(value As Integer)
            iParentId = value
        End Set
    End Property

    Public Property ChildId As Integer
        Get
            Return iChildId
        End Get
        Set(value As Integer)
            iChildId = value
        End Set
    End Property

    Public Property Start As Integer
        Get
            Return iStart
        End Get
        Set(value As Integer)
            iStart = value
        End Set
    End Property

    Public Property [End] As Integer
        Get
            Return iEnd
        End Get
        Set(value As Integer)
            iEnd = value
        End Set
    End Property

    Public Property Factor As Double
        Get
            Return dFactor
        End Get
        Set(value As Double)
            dFactor = value
        End Set
    End Property

    Public Property Level As Integer
        Get
            Return iLevel
        End Get
        Set(value As Integer)
            iLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True once the statement runs, and False after logging any failure. It never reads
    ''' back a new Id, so iId stays -1 after an insert.
    ''' </summary>
    Public Function Save() As Boolean
        Dim sSql As String

        Try
            ' Only exactly -1 takes the first statement; any other value, including 0, takes the
            ' second.
            If iId = -1 Then
                sSql = ProcessMemoryHelper.ResolveName(14860)
            Else
                sSql = ProcessMemoryHelper.ResolveName(14864)
            End If

            With GlobalState.DatabaseCommand
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = GlobalState.DatabaseConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14868), iColumn)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14872), iRow)
                    ' IIf evaluates both branches and boxes the result, so a link of 0 goes in as
                    ' DBNull and any other value goes in as the integer. Example: ParentId 0 and
                    ' ChildId 7 send NULL and 7.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14876), IIf(iParentId = 0, DBNull.Value, iParentId))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14880), IIf(iChildId = 0, DBNull.Value, iChildId))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14884), iStart)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14888), iEnd)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14892), Factor)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(14896), iLevel)
                    ' The Id parameter is bound only for a positive Id, so an Id of 0 runs the
                    ' second statement with no Id parameter.
                    If iId > 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(14900), iId)
                    End If
                End With

                .ExecuteNonQuery()
            End With

            Return True
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message(), "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message(), "")
            Return False
        Finally
            ' Clearing in Finally keeps these parameters off the shared command for whatever runs
            ' next, whether the call succeeded or failed.
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the lookup finds no rows. The integer fields are concatenated straight
    ''' into the SQL text rather than bound as parameters. If anything throws, the error is logged
    ''' and the function ends without a Return, so it yields False.
    ''' </summary>
    Public Function IsUnique() As Boolean
        Dim sSql As String

        Try
            ' A positive ChildId wins even if ParentId is 0; otherwise a positive ParentId is
            ' used; otherwise only column and row are used. Each branch uses the Start and End
            ' pair four times and then Level.
            If iChildId > 0 Then
                sSql = ProcessMemoryHelper.ResolveName(14904) & iColumn & ProcessMemoryHelper.ResolveName(14908) & iRow &
                    ProcessMemoryHelper.ResolveName(14912) & iParentId & ProcessMemoryHelper.ResolveName(14916) & iChildId &
                    ProcessMemoryHelper.ResolveName(14920) & iStart & ProcessMemoryHelper.ResolveName(14924) & iEnd &
                    ProcessMemoryHelper.ResolveName(14928) & iStart & ProcessMemoryHelper.ResolveName(14932) & iEnd &
                    ProcessMemoryHelper.ResolveName(14936) & iStart & ProcessMemoryHelper.ResolveName(14940) & iEnd &
                    ProcessMemoryHelper.ResolveName(14944) & iStart & ProcessMemoryHelper.ResolveName(14948) & iEnd &
                    ProcessMemoryHelper.ResolveName(14952) & iLevel & ProcessMemoryHelper.ResolveName(14956)
                ' Only a saved object, with an Id above 0, adds the Id clause. The same rule holds
                ' in the other two branches.
                If iId > 0 Then
                    sSql = sSql & ProcessMemoryHelper.ResolveName(14960) & iId & ProcessMemoryHelper.ResolveName(14964)
                End If
            ElseIf iParentId > 0 Then
                sSql = ProcessMemoryHelper.ResolveName(14968) & iColumn & ProcessMemoryHelper.ResolveName(14972) & iRow &
                    ProcessMemoryHelper.ResolveName(14976) & iParentId &
                    ProcessMemoryHelper.ResolveName(14980) & iStart & ProcessMemoryHelper.ResolveName(14984) & iEnd &
                    ProcessMemoryHelper.ResolveName(14988) & iStart & ProcessMemoryHelper.ResolveName(14992) & iEnd &
                    ProcessMemoryHelper.ResolveName(14996) & iStart & ProcessMemoryHelper.ResolveName(15000) & iEnd &
                    ProcessMemoryHelper.ResolveName(15004) & iStart & ProcessMemoryHelper.ResolveName(15008) & iEnd &
                    ProcessMemoryHelper.ResolveName(15012) & iLevel & ProcessMemoryHelper.ResolveName(15016)
                If iId > 0 Then
                    sSql = sSql & ProcessMemoryHelper.ResolveName(15020) & iId & ProcessMemoryHelper.ResolveName(15024)
                End If
            Else
                sSql = ProcessMemoryHelper.ResolveName(15028) & iColumn & ProcessMemoryHelper.ResolveName(15032) & iRow &
                    ProcessMemoryHelper.ResolveName(15036) & iStart & ProcessMemoryHelper.ResolveName(15040) & iEnd &
                    ProcessMemoryHelper.ResolveName(15044) & iStart & ProcessMemoryHelper.ResolveName(15048) & iEnd &
                    ProcessMemoryHelper.ResolveName(15052) & iStart & ProcessMemoryHelper.ResolveName(15056) & iEnd &
                    ProcessMemoryHelper.ResolveName(15060) & iStart & ProcessMemoryHelper.ResolveName(15064) & iEnd &
                    ProcessMemoryHelper.ResolveName(15068) & iLevel & ProcessMemoryHelper.ResolveName(15072)
                If iId > 0 Then
                    sSql = sSql & ProcessMemoryHelper.ResolveName(15076) & iId & ProcessMemoryHelper.ResolveName(15080)
                End If
            End If

            ' A lookup with no rows counts as unique and returns True; any row found returns
            ' False.
            If Not DataAccess.HasRows(sSql) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message(), "")
        End Try

    End Function

    ''' <summary>
    ''' Returns True if no row matches, or if the matching flag equals Level, and False on a
    ''' mismatch. After a logged exception it falls through and yields False.
    ''' </summary>
    Public Function Verify() As Boolean
        Dim iValue As Integer

        Try
            Dim sSql As String

            ' Same branch order as IsUnique: ChildId first, then ParentId, then column and row
            ' only.
            If iChildId > 0 Then
                sSql = ProcessMemoryHelper.ResolveName(15084) & iColumn & ProcessMemoryHelper.ResolveName(15088) & iRow &
                    ProcessMemoryHelper.ResolveName(15092) & iParentId & ProcessMemoryHelper.ResolveName(15096) & iChildId &
                    ProcessMemoryHelper.ResolveName(15100)
            ElseIf iParentId > 0 Then
                sSql = ProcessMemoryHelper.ResolveName(15104) & iColumn & ProcessMemoryHelper.ResolveName(15108) & iRow &
                    ProcessMemoryHelper.ResolveName(15112) & iParentId & ProcessMemoryHelper.ResolveName(15116)
            Else
                sSql = ProcessMemoryHelper.ResolveName(15120) & iColumn & ProcessMemoryHelper.ResolveName(15124) & iRow &
                    ProcessMemoryHelper.ResolveName(15128)
            End If

            With GlobalState.DatabaseCommand
                .Parameters.Clear()
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .CommandText = sSql
                ' The reader is stored in the shared GlobalState.DatabaseReader, and Finally
                ' closes it.
                GlobalState.DatabaseReader = .ExecuteReader()
            End With

            If GlobalState.DatabaseReader.HasRows Then
                ' Every row overwrites iValue, so with several rows only the last row's flag is
                ' compared. Example: a last flag of True gives 1, so Level 1 returns True and
                ' Level 0 returns False.
                While GlobalState.DatabaseReader.Read()
                    ' A True flag maps to 1 and anything else maps to 0.
                    iValue = IIf(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(15132)) = True, 1, 0)
                End While
                If iValue <> iLevel Then
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message(), "")
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
            GlobalState.DatabaseReader.Close()
        End Try

    End Function


End Class
