' Loads lists of named IDs from the database into dictionaries, and copies template data to units
' or floors through stored procedures. Each query text is built from
' ProcessMemoryHelper.ResolveName pieces and run on the shared GlobalState command and reader.
' Each loader replaces its dictionary with a new one, reports success as a Boolean, and logs
' errors instead of raising them. CopyUnits calls InsertUnit for each dictionary entry, and
' CopyFloors passes each entry to UnitModel.SaveStatus. Each batch creates one GUID and passes it
' to every call in that batch.
Imports System.Data.SqlClient
Imports App.Localization

Public Class ProjectRepository

    ''' <summary>
    ''' Binds the combo box through DataAccess.BindDataGridView, then runs the same query again on
    ''' the shared command to fill dicSchedules from its NAME and ID columns. The dictionary is
    ''' replaced through ByRef, so the caller gets a new, possibly empty instance whenever the
    ''' method gets this far.
    ''' </summary>
    Public Function FillComboBox(ByRef uCombo As ComponentFactory.Krypton.Toolkit.KryptonComboBox, _
                        ByRef dicSchedules As Dictionary(Of String, Integer), _
                        ByVal pintProjID As Integer, _
                        ByVal pintParentID As Integer) As Boolean
        Dim strSelect As String = "", strProjAlias As String

        'Initialize variables
        strProjAlias = ""

        Try

            'Build the base select statement for the chosen schedule parent
            strProjAlias = Replace(ProcessMemoryHelper.ResolveName(13480), ProcessMemoryHelper.ResolveName(13484), GlobalState.PropertyUnitText, 1)

            'Define the select and criteria statements here
            strSelect = ProcessMemoryHelper.ResolveName(13488) & strProjAlias & ProcessMemoryHelper.ResolveName(13492)
            strSelect &= ProcessMemoryHelper.ResolveName(13496)
            ' Both IDs are Integers joined straight into the query text, and the text ends with a
            ' closing parenthesis.
            strSelect = strSelect & ProcessMemoryHelper.ResolveName(13500) & pintProjID & ProcessMemoryHelper.ResolveName(13504) & pintParentID & ")"

            'Populate the combo box and create the dictionary
            Call DataAccess.BindDataGridView(strSelect, uCombo, False, False)
            dicSchedules = New Dictionary(Of String, Integer)
            dicSchedules.Clear()

            With GlobalState.DatabaseCommand
                .CommandText = strSelect
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()

                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows Then
                    While GlobalState.DatabaseReader.Read()
                        ' Dictionary.Add throws on a repeated NAME, and CInt throws on a null ID.
                        ' Either one stops the loop, and after logging the method returns False.
                        ' The combo box stays bound and the dictionary keeps the entries added so
                        ' far.
                        dicSchedules.Add(GlobalState.DatabaseReader("NAME"), CInt(GlobalState.DatabaseReader("ID")))
                    End While
                End If
            End With

            FillComboBox = True

        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            FillComboBox = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            FillComboBox = False
        Finally
            ' The reader and the parameters belong to the shared GlobalState, so they are closed
            ' and cleared whatever the outcome.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Copies each template entry by calling InsertUnit with one GUID for the whole batch and the
    ''' apply-to-all flag set to False.
    ''' </summary>
    Public Function CopyUnits(ByVal dicCopyUnits As Dictionary(Of Integer, String), _
                        ByVal pdteEffective As DateTime, _
                        ByVal pintTemplateParentIDcc As Integer, _
                        ByVal pintObjectID As Integer, _
                        ByVal pintProjID As Integer) As Boolean
        Dim intIDCounter As Integer
        Dim strGroupID As String = ""

        Try
            strGroupID = Guid.NewGuid.ToString
            ' Keys are read as 1 through Count, so the dictionary needs consecutive keys starting
            ' at 1. A missing key throws KeyNotFoundException, which is logged and returns False,
            ' but the entries inserted before it stay inserted.
            For intIDCounter = 1 To dicCopyUnits.Count

                ' InsertUnit logs its own errors and does not rethrow, so a failed insert still
                ' lets CopyUnits return True.
                Call InsertUnit(pintTemplateParentIDcc, _
                                dicCopyUnits(intIDCounter), _
                                pdteEffective, _
                                strGroupID, _
                                False, _
                                pintObjectID, _
                                pintProjID)
            Next
            CopyUnits = True
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            CopyUnits = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            CopyUnits = False
        Finally
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    Public Sub InsertUnit(ByVal pintTemplateParentID As Integer, _
                    ByVal pstrCopyUnit As String, _
                    ByVal pdteEffective As DateTime, _
                    ByVal pstrGroupID As String, _
                    ByVal pblnApplyToAll As Boolean, _
                    ByVal pintObjectID As Integer, _
                    ByVal pintProjID As Integer)

        Try
            'Define our command
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .CommandText = "procBuildingImportTemplate"
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue("@pintProjID", pintProjID)
                    .AddWithValue("@pintObjectID", pintObjectID)
                    .AddWithValue("@pintTemplateParentID", pintTemplateParentID)
                    ' @pstrCopyUnit carries the effective date as display text. The pstrCopyUnit
                    ' argument itself is sent under the parameter name from ResolveName.
                    .AddWithValue("@pstrCopyUnit", RegionalFormats.FormatDisplayDate(CStr(pdteEffective), False))
                    ' The Boolean flag is sent as 1 or 0.
                    .AddWithValue("@pblnApplyToAll", IIf(pblnApplyToAll = True, 1, 0))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(13540), pstrCopyUnit)
                    .AddWithValue("@pintError_No", 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()
                'Handle any errors that may have occured in our stored procedure
                If .Parameters("@pintError_No").Value <> 0 Then GlobalState.LogError(Err.Source, "The following error occured: " & .Parameters("@pintError_No").Value, "")
            End With
            ' Parameters are cleared here only on success. After an exception they stay until the
            ' next caller clears them.
            GlobalState.DatabaseCommand.Parameters.Clear()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as FillComboBox without the combo box: it builds a query around
    ''' pintTypeID and fills a new dicProperties from NAME and ID. It returns True when there are no
    ''' rows, and False after logging a repeated NAME or a null ID.
    ''' </summary>
    Public Function LoadUnitCodes(ByVal pintTypeID As Integer, ByRef dicProperties As Dictionary(Of String, Integer)) As Boolean
        Dim strSelect As String = "", strProjAlias As String

        'Initialize variables
        strProjAlias = ""

        Try

            strProjAlias = ProcessMemoryHelper.ResolveName(13560)

            'Define the select and criteria statements here
            strSelect = ProcessMemoryHelper.ResolveName(13564) & strProjAlias & ProcessMemoryHelper.ResolveName(13568)
            strSelect &= ProcessMemoryHelper.ResolveName(13572)
            strSelect = strSelect & ProcessMemoryHelper.ResolveName(13576) & pintTypeID & ProcessMemoryHelper.ResolveName(13580)

            dicProperties = New Dictionary(Of String, Integer)
            dicProperties.Clear()

            With GlobalState.DatabaseCommand
                .CommandText = strSelect
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()

                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows Then
                    While GlobalState.DatabaseReader.Read()
                        dicProperties.Add(GlobalState.DatabaseReader("NAME"), CInt(GlobalState.DatabaseReader("ID")))
                    End While
                End If
            End With

            LoadUnitCodes = True

        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadUnitCodes = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadUnitCodes = False
        Finally
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    Public Function LoadUnitsByName(ByVal pstrMatch As String, ByRef dicProperties As Dictionary(Of String, Integer)) As Boolean
        Dim strSelect As String = "", strProjAlias As String

        'Initialize variables
        strProjAlias = ""

        Try

            strProjAlias = ProcessMemoryHelper.ResolveName(13592)

            'Define the select and criteria statements here
            strSelect = ProcessMemoryHelper.ResolveName(13596) & strProjAlias & ProcessMemoryHelper.ResolveName(13600)
            strSelect &= ProcessMemoryHelper.ResolveName(13604)
            ' Each single quote in pstrMatch is doubled before the text goes into the query, so
            ' O'Brien becomes O''Brien.
            strSelect = strSelect & ProcessMemoryHelper.ResolveName(13608) & Replace(pstrMatch, "'", "''") & ProcessMemoryHelper.ResolveName(13612)

            dicProperties = New Dictionary(Of String, Integer)
            dicProperties.Clear()

            With GlobalState.DatabaseCommand
                .CommandText = strSelect
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()

                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows Then
                    While GlobalState.DatabaseReader.Read()
                        dicProperties.Add(GlobalState.DatabaseReader("NAME"), CInt(GlobalState.DatabaseReader("ID")))
                    End While
                End If
            End With

            LoadUnitsByName = True

        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadUnitsByName = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadUnitsByName = False
        Finally
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' When pblnApplyToAll is True, SaveStatus is called once with property ID 0 and an empty unit,
    ''' and the dictionary is not read. Otherwise it is called once for each entry, keyed 1 to
    ''' Count, with pintPropertyID. Every call gets the same new GUID, and the parent date and
    ''' sub-group flag are passed on unchanged.
    ''' </summary>
    Public Function CopyFloors(ByVal dicCopyFloors As Dictionary(Of Integer, String), ByVal pintPropertyID As Integer, ByVal pintTemplateParentIDcc As Integer, _
                        ByVal pstrParentDate As String, ByVal pblnApplyToAll As Boolean, ByVal pblnApplyDateToSubGroups As Boolean) As Boolean
        Dim intIDCounter As Integer
        Dim strGroupID As String = ""
        Dim cls As UnitModel

        Try
            cls = New UnitModel
            strGroupID = Guid.NewGuid.ToString

            If pblnApplyToAll = True Then
                cls.SaveStatus(pintTemplateParentIDcc, 0, "", strGroupID, pstrParentDate, pblnApplyToAll, pblnApplyDateToSubGroups)
            Else
                For intIDCounter = 1 To dicCopyFloors.Count
                    cls.SaveStatus(pintTemplateParentIDcc, pintPropertyID, dicCopyFloors(intIDCounter), strGroupID, pstrParentDate, pblnApplyToAll, pblnApplyDateToSubGroups)
                Next
            End If

            CopyFloors = True
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            CopyFloors = False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            CopyFloors = False
        Finally
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

End Class
