' The loader of a non-rental unit: the unit editor (RoomEditForm)
' reads a saved unit back by its Id before editing it. It reads the list's table,
' Owner_NonRentalUnit, one column for each field that Save writes.

Partial Public Class NonRentalUnit

    ''' <summary>
    ''' Reads the unit with Id into the fields. Returns False when no unit has that Id or the read
    ''' fails, so the editor closes instead of editing an empty unit.
    ''' </summary>
    Public Function Load() As Boolean
        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.Text
                .CommandText = "SELECT * FROM Owner_NonRentalUnit WHERE Id = @Id"
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@Id", mintId)

                GlobalState.DatabaseReader = .ExecuteReader()

                If Not GlobalState.DatabaseReader.Read() Then Return False
                With GlobalState.DatabaseReader
                    mstrName = .Item("Name") & ""
                    mstrDescription = .Item("Description") & ""
                    mintBuildingId = .Item("BuildingId")
                    mintFloorId = .Item("FloorId")
                    ' Save writes IsEnabled as 1 or 0 and RentalState as True only for state 1.
                    mblnIsEnabled = CBool(.Item("IsEnabled"))
                    mintTextPosition = .Item("TextPosition")
                    mintSortOrder = .Item("SortOrder")
                    mintGroupId = .Item("GroupId")
                    mshtRentalState = IIf(CBool(.Item("RentalState")), 1, 0)
                    mintUnitNumber = .Item("UnitNumber")
                    mptLocation = New Point(.Item("X"), .Item("Y"))
                    mszSize = New Size(.Item("Width"), .Item("Height"))
                    mintFontSize = .Item("FontSize")
                    mdteCreatedDate = CDate(RegionalFormats.FormatDisplayDate(.Item("CreatedDate"), True))
                    mblnIsActive = CBool(.Item("IsActive"))
                    If IsDBNull(.Item("Image")) Then
                        mimgImage = Nothing
                    Else
                        mimgImage = Image.FromStream(New System.IO.MemoryStream(CType(.Item("Image"), Byte())))
                    End If
                End With
            End With
            Load = True
        Catch ex As Exception
            GlobalState.LogError(Me.ToString & " Load", ex.Message, "")
            Load = False
        Finally
            If GlobalState.DatabaseReader IsNot Nothing Then GlobalState.DatabaseReader.Close()
            If GlobalState.DatabaseCommand IsNot Nothing Then GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

End Class
