Partial Public Class GuestLedgerForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private WithEvents hgCalendar As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup

    ''' <summary>
    ''' Shows the form modally and returns _isCancelled as it stands when the form closes. The flag
    ''' is reset first so a value from an earlier showing cannot carry over. On an exception the
    ''' error is reported and the function falls through, returning False, which the caller cannot
    ''' tell apart from "not cancelled".
    ''' </summary>
    Public Function ShowLedgerDialog() As Boolean
        Try
            _isCancelled = False
            Me.ShowDialog()
            Return _isCancelled
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(190584), ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Runs three steps in order: the database command, the schedule entries, then the grid reloads. If
    ''' any step throws, the later steps are skipped and the error is reported, so the grids keep
    ''' their earlier contents.
    ''' </summary>
    Private Sub RunBackup()
        Try
            ' The command text is built by joining _selectedBuilding between two table strings, so
            ' the building value ends up inside the command.
            DatabaseModule.ExecuteCommand(Resources2.StringTable.GetString2(190588) & _selectedBuilding & Resources2.StringTable.GetString2(190592))
            ' The schedule entries run up to _lastNewDay, converted to text and then formatted, not
            ' up to the current date.
            _chargeLoader.BuildScheduleEntries(_selectedBuilding, DateFormatting.FormatDate(CStr(_lastNewDay), False, True, True))
            ' The grids are reloaded only after the command and backup, so they show the data as
            ' those steps left it.
            LoadOtherCharges()
            LoadChangeUnits()
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(190596), ex.Message, "")
        End Try
    End Sub

End Class
