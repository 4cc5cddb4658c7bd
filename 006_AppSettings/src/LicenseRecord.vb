' Holds one license or owner record as public properties and moves it between those properties and
' the tblAPVendors table. LoadRecord and SaveRecord use the shared GlobalState.DatabaseCommand and
' DatabaseConnection, so each call overwrites the command's text, type and parameters and clears
' the parameters when done. LicenseId must be set before loading or saving, since it is the row
' key and the procedure argument. SaveRecord can then trigger a rate request through
' InventoryService or show a reminder. The other methods delete rows, check existence, activate a
' license or refill the fee properties from a separate query.
Option Strict Off
Option Explicit On

Imports App.Localization

Public Class LicenseRecord
    '   *******************************************************
    '   ************** StU MoDuLe DeClArAtIoN *****************
    '   *******************************************************
    '   *******************************************************
    '   ****************** BuSiNeSs RuLeS *********************
    '   *******************************************************
    '--- Private DaTa MeMbErS ----
    Private mBuffer() As Byte
    '-----------------------------

    ' ----- CoNsTrUcToR & OvErLoAdS -------
    Public Sub New()
        MyBase.New()
    End Sub

    ' ----- PuBlIc PrOpErTiEs --------
    Public Property LicenseId As Integer
    Public Property OwnerName As String
    Public Property OwnerCode As String
    Public Property OwnerRegion As String
    ''' <summary>
    ''' LoadRecord fills this from the Expr1 column by implicit conversion under Option Strict Off,
    ''' so a stored value above 255 raises an overflow that LoadRecord catches, returning False.
    ''' </summary>
    Public Property Level As Byte
    Public Property Status As Byte
    Public Property Quantity As Integer
    Public Property YearlyFee As Double
    Public Property SetupFee As Double
    Public Property BaseFee As Double
    Public Property Tax As Double
    Public Property Discount As Double
    Public Property MonthlyFee As Double
    ''' <summary>
    ''' SaveRecord reads exactly keys 0 to 5, so a dictionary assigned from outside that lacks one
    ''' of them throws KeyNotFoundException, which is logged and makes SaveRecord return False.
    ''' </summary>
    Public Property Limits As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' These six flags are read only in SaveRecord, where any one being True allows the rate
    ''' request.
    ''' </summary>
    Public Property HasReports As Boolean
    Public Property HasExport As Boolean
    Public Property HasApi As Boolean
    Public Property HasSync As Boolean
    Public Property HasBackup As Boolean
    Public Property HasAudit As Boolean
    ''' <summary>
    ''' Starts True, so a new record takes the rate-request branch of SaveRecord unless a caller
    ''' clears it.
    ''' </summary>
    Public Property AutoRenew As Boolean = True


    ' ----- PuBlIc MeThOdS -------
    Public Function LoadRecord() As Boolean

        ' Returns True whenever no exception occurs, including when no row matches LicenseId; in
        ' that case every property keeps its earlier value.
        Dim SQLCmd As SqlClient.SqlCommand
        Dim StrSQL As String = ""

        Try

            ' The command object is shared program-wide, which is why its parameters are cleared
            ' both before use and in the Finally block.
            SQLCmd = GlobalState.DatabaseCommand
            StrSQL = "Select * from tblAPVendors where VendorNo=@VendorNo"
            SQLCmd.CommandText = StrSQL
            SQLCmd.Connection = GlobalState.DatabaseConnection
            SQLCmd.CommandType = CommandType.Text
            SQLCmd.Parameters.Clear()
            SQLCmd.Parameters.AddWithValue("@VendorNo", LicenseId)
            ' The reader is kept in GlobalState.DatabaseReader so the Finally block can close it
            ' on every path.
            GlobalState.DatabaseReader = SQLCmd.ExecuteReader

            If GlobalState.DatabaseReader.HasRows Then
                ' Only the first matching row is read; any duplicate rows for the same VendorNo
                ' are ignored.
                GlobalState.DatabaseReader.Read()
                ' Columns read directly, here and in the Group reads below, are not null-checked,
                ' so a DBNull in any of them fails the conversion and sends control to the catch
                ' blocks.
                Me.OwnerName = GlobalState.DatabaseReader("VendorName")
                Me.OwnerCode = GlobalState.DatabaseReader("Company")
                Me.OwnerRegion = GlobalState.DatabaseReader("TaxID")
                Me.Status = GlobalState.DatabaseReader("Type")
                Me.Level = GlobalState.DatabaseReader("Expr1")
                Me.Quantity = GlobalState.DatabaseReader("Terms")
                ' IIf evaluates both branches, then picks 0 for a DBNull column; a null PriorYTD
                ' gives BaseFee = 0.
                Me.BaseFee = IIf(IsDBNull(GlobalState.DatabaseReader("PriorYTD")), 0, GlobalState.DatabaseReader("PriorYTD"))
                Me.SetupFee = IIf(IsDBNull(GlobalState.DatabaseReader("YTD")), 0, GlobalState.DatabaseReader("YTD"))
                Me.MonthlyFee = IIf(IsDBNull(GlobalState.DatabaseReader("PriorMTD")), 0, GlobalState.DatabaseReader("PriorMTD"))
                Me.Discount = IIf(IsDBNull(GlobalState.DatabaseReader("MTD")), 0, GlobalState.DatabaseReader("MTD"))
                Me.Tax = IIf(IsDBNull(GlobalState.DatabaseReader("Deposit")), 0, GlobalState.DatabaseReader("Deposit"))
                Me.YearlyFee = IIf(IsDBNull(GlobalState.DatabaseReader("Balance")), 0, GlobalState.DatabaseReader("Balance"))
                ' A fresh dictionary is built on each load, so limits from an earlier load never
                ' carry over.
                Me.Limits = New Dictionary(Of Integer, Integer)
                Me.Limits(0) = GlobalState.DatabaseReader("Group0")
                Me.Limits(1) = GlobalState.DatabaseReader("Group1")
                Me.Limits(2) = GlobalState.DatabaseReader("Group2")
                Me.Limits(3) = GlobalState.DatabaseReader("Group3")
                Me.Limits(4) = GlobalState.DatabaseReader("Group4")
                Me.Limits(5) = GlobalState.DatabaseReader("Group5")
            End If

            SQLCmd = Nothing
            Return True
        Catch oExc As SqlClient.SqlException
            GlobalState.LogError(oExc.Source, oExc.Message, "")
            Return False
        Catch oExc As Exception
            GlobalState.LogError(oExc.Source, oExc.Message, "")
            Return False
        Finally
            ' Closing here on success and failure frees the shared connection for the next
            ' command.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    Public Function SaveRecord() As Boolean

        Dim StrDate As Date

        Try

            Dim SQLCmd As SqlClient.SqlCommand = GlobalState.DatabaseCommand
            SQLCmd.CommandText = "SP_AddVendor"
            SQLCmd.Connection = GlobalState.DatabaseConnection
            SQLCmd.CommandType = CommandType.StoredProcedure
            ' 600 seconds, far above the default, for a procedure that may run long.
            SQLCmd.CommandTimeout = 600

            With SQLCmd.Parameters

                .Clear()
                .AddWithValue("@DBNum", AppSettings.IsReadOnly)
                ' The string is implicitly converted to Date; a format that cannot be parsed
                ' throws and the save returns False.
                StrDate = Format(Now, GlobalState.DateFormat) & " " & Format(Now, GlobalState.TimeFormat)
                StrDate = GlobalState.ApplyTimeOffset(StrDate)
                .AddWithValue("@RecData", RegionalFormats.FormatDisplayDate(CStr(StrDate), False) & " " & Format(StrDate, GlobalState.SecondaryConfig))
                .AddWithValue("@VendorNo", Me.LicenseId)
                .AddWithValue("@VendorName", Me.OwnerName)
                .AddWithValue("@Company", Me.OwnerCode)
                .AddWithValue("@TaxID", Me.OwnerRegion)
                .AddWithValue("@Expr1", Me.Quantity)
                .AddWithValue("@Type", Me.Status)
                .AddWithValue("@MTD", Me.BaseFee)
                .AddWithValue("@YTD", Me.SetupFee)
                .AddWithValue("@PriorMTD", Me.MonthlyFee)
                .AddWithValue("@PriorYTD", Me.Discount)
                .AddWithValue("@HighBalance", Me.Tax)
                .AddWithValue("@Balance", Me.YearlyFee)
                ' Example: Status 0 sends GlobalState.StartDate, while Status 2 sends NULL.
                .AddWithValue("@EndPriorMonth", IIf(Me.Status = 0, GlobalState.StartDate, DBNull.Value))
                .AddWithValue("@EndPriorYear", GlobalState.StartDate)
                .AddWithValue("@TS", GlobalState.BookingId)
                If Not IsNothing(Me.Limits) Then
                    .AddWithValue("@Group0", Me.Limits(0))
                    .AddWithValue("@Group1", Me.Limits(1))
                    .AddWithValue("@Group2", Me.Limits(2))
                    .AddWithValue("@Group3", Me.Limits(3))
                    .AddWithValue("@Group4", Me.Limits(4))
                    .AddWithValue("@Group5", Me.Limits(5))
                Else
                    .AddWithValue("@Group0", 5) 'these are currently set to default them to 5 if 
                    .AddWithValue("@Group1", 5) 'they aren't set to anything.
                    .AddWithValue("@Group2", 5)
                    .AddWithValue("@Group3", 5)
                    .AddWithValue("@Group4", 5)
                    .AddWithValue("@Group5", 5)
                End If
                ' The output starts at 0 and is overwritten by the procedure; it is read back
                ' below.
                .AddWithValue("@Err", 0).Direction = ParameterDirection.Output
            End With

            SQLCmd.ExecuteNonQuery()

            ' Example: @Err = 3 logs the message ending in ": 3" and returns False, skipping the
            ' licensed follow-up.
            If SQLCmd.Parameters("@Err").Value <> 0 Then
                GlobalState.LogError(Err.Source, "Error while executing SP_AddVendor.: " & SQLCmd.Parameters("@Err").Value, "")
                Return False
            End If

            SQLCmd = Nothing

            ' With IsCrsLicensed False neither branch runs. With it True, AutoRenew picks the rate
            ' request or the reminder.
            If GlobalState.IsCrsLicensed And AutoRenew Then
                If Me.HasReports Or Me.HasExport Or Me.HasApi Or Me.HasSync Or Me.HasBackup Or Me.HasAudit Then
                    Dim objAge As New InventoryService
                    With objAge
                        ' The range covers 365 days inclusive, from StartDate through StartDate
                        ' plus 364 days.
                        .RequestUnitTypeRates(GlobalState.StartDate.Date, DateAdd(DateInterval.Day, 364, GlobalState.StartDate).Date, 0, Me.LicenseId)
                    End With
                    objAge = Nothing
                End If
            ElseIf GlobalState.IsCrsLicensed And Not AutoRenew Then
                ' The button pressed is ignored, so OK and Cancel both let the save return True.
                zaldetiaMsgBox.Show("Remember to purge old vendor aging files.", GlobalState.MessageTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
            End If

            Return True
        Catch oExc As SqlClient.SqlException
            GlobalState.LogError(oExc.Source, oExc.Message, "")
            Return False
        Catch oExc As Exception
            GlobalState.LogError(oExc.Source, oExc.Message, "")
            Return False
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Each non-empty argument runs its own delete, so passing both can remove two separate sets of
    ''' rows. Errors are logged and swallowed, and the caller gets no result.
    ''' </summary>
    Public Shadows Sub SendNotices(ByVal strName As String, ByVal strCompany As String)

        Dim strSQL As String

        Try

            If strName <> "" Then
                ' Drops the last character, doubles embedded quotes, then wraps the text. Example:
                ' Ab"c; becomes ("Ab""c").
                strName = ("(""" & Replace(Mid$(strName, 1, Len(strName) - 1), """", """""") & """)")
                strSQL = "DELETE * FROM tblAPVendors Where VendorName=" & strName
                DataAccess.ExecuteNonQuery(strSQL)
            End If

            If strCompany <> "" Then
                strCompany = ("(""" & Replace(Mid$(strCompany, 1, Len(strCompany) - 1), """", """""") & """)")
                strSQL = "DELETE * FROM tblAPVendors Where Company=" & strCompany
                DataAccess.ExecuteNonQuery(strSQL)
            End If

        Catch oExc As SqlClient.SqlException
            GlobalState.LogError(oExc.Source, oExc.Message, "")

        Catch oExc As Exception
            GlobalState.LogError(oExc.Source, oExc.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the negation of DataAccess.RecordExists, so a found row gives False. An exception
    ''' also gives False, making failure look like a registered record.
    ''' </summary>
    Public Shadows Function IsUnregistered() As Boolean

        Dim strSQL As String

        Try

            strSQL = "SELECT VendorNo FROM tblAPVendors"
            ' The extra query text is appended only for a positive LicenseId; for zero or negative
            ' ids the bare select is passed.
            If Me.LicenseId > 0 Then
                strSQL = strSQL + ProcessMemoryHelper.ResolveName(14644)
            End If

            IsUnregistered = Not DataAccess.RecordExists(strSQL, Me.OwnerName, Me.OwnerCode, Me.LicenseId)

        Catch oExc As Exception
            GlobalState.LogError(oExc.Source, oExc.Message, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reports every record as valid without inspecting any property.
    ''' </summary>
    Public Function IsValid() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Runs a stored procedure whose name and parameter names come from
    ''' ProcessMemoryHelper.ResolveName, passing licenseNo and two outputs that start at 0.
    ''' </summary>
    Public Function ActivateLicense(ByVal licenseNo As Integer) As Boolean

        Dim SQLCmd As SqlClient.SqlCommand

        Try

            SQLCmd = GlobalState.DatabaseCommand
            SQLCmd.CommandType = CommandType.StoredProcedure
            SQLCmd.Connection = GlobalState.DatabaseConnection
            SQLCmd.CommandText = ProcessMemoryHelper.ResolveName(14648)

            With SQLCmd.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(14652), licenseNo)
                .AddWithValue(ProcessMemoryHelper.ResolveName(14656), 0).Direction = ParameterDirection.Output
                .AddWithValue(ProcessMemoryHelper.ResolveName(14660), 0).Direction = ParameterDirection.Output
            End With

            SQLCmd.ExecuteNonQuery()

            ' A nonzero value is only logged; execution still continues to compute the return
            ' value.
            If SQLCmd.Parameters(ProcessMemoryHelper.ResolveName(14664)).Value <> 0 Then
                GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(14668) & SQLCmd.Parameters(ProcessMemoryHelper.ResolveName(14672)).Value, "")
            End If

            ' CBool maps any nonzero output to True and 0 to False; a DBNull output throws and is
            ' caught, returning False.
            ActivateLicense = CBool(SQLCmd.Parameters(ProcessMemoryHelper.ResolveName(14676)).Value)

        Catch oExc As Exception
            GlobalState.LogError(oExc.Source, oExc.Message, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Unlike LoadRecord, this uses a new SqlCommand on the shared connection, so the shared
    ''' command's parameters are untouched.
    ''' </summary>
    Public Sub LoadRates()

        Dim SelectStr As String
        Dim rds As SqlClient.SqlDataReader
        Dim SqlCmd As SqlClient.SqlCommand
        SelectStr = ""
        rds = Nothing

        Try
            ' The query text is assembled from resolved fragments around StartDate in display
            ' format.
            SelectStr = ProcessMemoryHelper.ResolveName(14680) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(14684)
            SqlCmd = New SqlClient.SqlCommand

            With SqlCmd

                ' ----- Make sure parameters are empty -----
                .Parameters.Clear()
                .Connection = GlobalState.DatabaseConnection
                .CommandType = System.Data.CommandType.Text
                .CommandText = SelectStr
                rds = .ExecuteReader

            End With
            If rds.HasRows() Then
                rds.Read()

                ' Values are assigned in order without null checks, so a DBNull in a later column
                ' leaves the earlier properties already updated before the exception is logged.
                Me.SetupFee = rds("Balance")
                Me.BaseFee = rds("YTD")
                Me.YearlyFee = rds("PriorYTD")
                Me.MonthlyFee = rds("HighBalance")
                Me.Discount = rds(ProcessMemoryHelper.ResolveName(14704))
                Me.Tax = rds(ProcessMemoryHelper.ResolveName(14708))

            End If
            rds.Close()
        Catch oExc As Exception
            GlobalState.LogError("LoadBalances", oExc.Message, "")
        Finally
            ' Closing again here covers the path where an exception skipped the close inside the
            ' Try block.
            If Not rds Is Nothing Then rds.Close()
            rds = Nothing
            SqlCmd = Nothing
        End Try
    End Sub


End Class
