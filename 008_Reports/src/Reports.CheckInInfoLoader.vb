' Loads one record's check-in details into a dictionary that the caller supplies, keyed by integer
' slot numbers. The method first resets the dictionary to 218 empty slots. It then runs a text
' query on the shared AppState connection, with the integer argument bound as its only parameter.
' Each column of each returned row is copied into a fixed slot, with defaults for database nulls
' and true/false columns mapped to 0 or 1. SalesHelpers.FillRowFields then gets the same
' dictionary and reader, and errors go to AppState.HandleError instead of being thrown.
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader

#Region " Check Box Info "
    ''' <summary>
    ''' The caller owns mdicChkInInfo and reads the results from it after the call, because nothing
    ''' is returned. The integer e is used twice: it is bound to the query parameter, and it is
    ''' passed to GetAmount for slot 199.
    ''' </summary>
    Public Sub LoadCheckInInfo3(ByVal e As Integer, ByVal mdicChkInInfo As Generic.Dictionary(Of Integer, String))
        ' Clearing first is required because the loop below uses Add, which throws
        ' ArgumentException on a key that already exists, for example when the same dictionary is
        ' loaded a second time.
        mdicChkInInfo.Clear()
        ' This seeds keys 0 through 217, which is 218 entries, each holding an empty string. Every
        ' slot in that range therefore exists even when the query returns no rows, when a slot is
        ' never assigned, or when an exception stops the load partway through.
        For i As Integer = 0 To 217
            mdicChkInInfo.Add(i, "") 'default value
        Next
        ' The command and reader start as Nothing so the Finally block can tell whether they were
        ' ever created before a failure occurred.
        Dim sSql As String = ""
        Dim sfcCMD As SqlCommand = Nothing
        Dim sfcDr As SqlDataReader = Nothing
        Dim dtCurrentDate As Date
        Try
            ' The command text is built from two string-table entries with AppState.TempFolder
            ' placed between them. Changing the folder value changes the SQL that is sent.
            sSql = Resources2.StringTable.GetString2(90504) & AppState.TempFolder & Resources2.StringTable.GetString2(90508)
            sfcCMD = New SqlCommand
            With sfcCMD
                .CommandText = sSql
                ' The command uses the application-wide connection and does not open or close it.
                ' That connection must already be open when this runs.
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(90512), e) ' Form_Key
                ' ExecuteReader runs inside the With block, so sfcDr is assigned only if the query
                ' succeeds. If it fails, control jumps to the Catch block with sfcDr still
                ' Nothing.
                sfcDr = .ExecuteReader
            End With
            ' Every row writes to the same fixed slots. If the query returns several rows, the
            ' values from the last row are the ones left in the dictionary.
            While sfcDr.Read()
                With mdicChkInInfo
                    ' Unlike the slots after it, this slot has no null check. The column value is
                    ' stored as is and converted to String on assignment.
                    .Item(90) = sfcDr(Resources2.StringTable.GetString2(90516)) 'TestKey
                    ' IIf evaluates both of its branches every time, so the value column is always
                    ' read even when the null test succeeds. The null test and the value read take
                    ' their column names from two different string-table entries. The stored value
                    ' is converted to String, so a number such as 5 becomes "5".
                    .Item(2) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90520))), "", sfcDr(Resources2.StringTable.GetString2(90524))) 'TestNum
                    .Item(91) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90528))), "", sfcDr(Resources2.StringTable.GetString2(90532))) 'TestDesc
                    .Item(135) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90536))), "", sfcDr(Resources2.StringTable.GetString2(90540))) 'TestAbbrev
                    .Item(93) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90544))), "", sfcDr(Resources2.StringTable.GetString2(90548))) 'TestType
                    .Item(145) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90552))), "", sfcDr(Resources2.StringTable.GetString2(90556))) 'TestCategory
                    .Item(95) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90560))), "", sfcDr(Resources2.StringTable.GetString2(90564))) 'TestUnits
                    .Item(148) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90568))), "", sfcDr(Resources2.StringTable.GetString2(90572))) 'TestProcedure
                    .Item(96) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90576))), "", sfcDr(Resources2.StringTable.GetString2(90580))) 'TestCurrentVersion
                    .Item(97) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90584))), "", sfcDr(Resources2.StringTable.GetString2(90588))) 'TestVersionLocked
                    .Item(98) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90592))), "", sfcDr(Resources2.StringTable.GetString2(90596))) 'TestFormula
                    .Item(99) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90600))), "", sfcDr(Resources2.StringTable.GetString2(90604))) 'TestActivityScale
                    .Item(100) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90608))), "", sfcDr(Resources2.StringTable.GetString2(90612))) 'TestCostCenter
                    .Item(153) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90616))), "", sfcDr(Resources2.StringTable.GetString2(90620))) 'TestGLMap
                    .Item(102) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90624))), "", sfcDr(Resources2.StringTable.GetString2(90628))) 'TestResultMinimum
                    .Item(103) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90632))), "", sfcDr(Resources2.StringTable.GetString2(90636))) 'TestResultMaximum
                    .Item(104) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90640))), "", sfcDr(Resources2.StringTable.GetString2(90644))) 'TestResultDefault
                    .Item(105) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90648))), "", sfcDr(Resources2.StringTable.GetString2(90652))) 'TestResultLevel1
                    .Item(106) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90656))), "", sfcDr(Resources2.StringTable.GetString2(90660))) 'TestResultLevel2
                    .Item(107) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90664))), "", sfcDr(Resources2.StringTable.GetString2(90668))) 'TestResultLevel3
                    .Item(108) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90672))), "", sfcDr(Resources2.StringTable.GetString2(90676))) 'TestResultLevel4
                    .Item(109) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90680))), "", sfcDr(Resources2.StringTable.GetString2(90684))) 'TestResultLevel5
                    .Item(110) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90688))), "", sfcDr(Resources2.StringTable.GetString2(90692))) 'TestResultLevel6
                    ' On null, this slot gets CBool(0), which is False. Stored into a String
                    ' dictionary, it becomes "False".
                    .Item(157) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90696))), CBool(0), sfcDr(Resources2.StringTable.GetString2(90700))) 'TestSpecsFlag
                    .Item(158) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90704))), "", sfcDr(Resources2.StringTable.GetString2(90708))) 'TestMessage
                    .Item(156) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90712))), "", sfcDr(Resources2.StringTable.GetString2(90716))) 'TestMessageLevel
                    .Item(111) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90720))), "", sfcDr(Resources2.StringTable.GetString2(90724))) 'TestActionMinimum
                    .Item(112) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90728))), "", sfcDr(Resources2.StringTable.GetString2(90732))) 'TestActionMaximum
                    .Item(113) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90736))), "", sfcDr(Resources2.StringTable.GetString2(90740))) 'TestActionDefault
                    ' The mapping here is True to 0 and anything else to 1. This is the reverse of
                    ' the flag slots further down, such as 180, where True gives 1.
                    .Item(115) = IIf(sfcDr(Resources2.StringTable.GetString2(90744)) = True, 0, 1) 'TestAllowAveraging
                    ' Null defaults to the number 0, which is stored as "0", not as the empty
                    ' string used by most other slots.
                    .Item(116) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90748))), 0, sfcDr(Resources2.StringTable.GetString2(90752))) 'TestAverageNum
                    .Item(117) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90756))), 0, sfcDr(Resources2.StringTable.GetString2(90760))) 'TestDefaultEntry
                    .Item(120) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90764))), "", sfcDr(Resources2.StringTable.GetString2(90768))) 'TestDecimalDisplay
                    .Item(121) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90772))), "", sfcDr(Resources2.StringTable.GetString2(90776))) 'TestDataType
                    .Item(122) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90780))), "", sfcDr(Resources2.StringTable.GetString2(90784))) 'TestLabDataType
                    .Item(123) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90788))), "", sfcDr(Resources2.StringTable.GetString2(90792))) 'TestLabDataSize
                    .Item(124) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90796))), "", sfcDr(Resources2.StringTable.GetString2(90800))) 'TestInitSampleQty
                    .Item(129) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90804))), "", sfcDr(Resources2.StringTable.GetString2(90808))) 'TestItemType
                    .Item(149) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90812))), "", sfcDr(Resources2.StringTable.GetString2(90816))) 'TestLimitType
                    .Item(138) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90820))), "", sfcDr(Resources2.StringTable.GetString2(90824))) 'TestCustom Field 1
                    .Item(142) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90828))), 0, sfcDr(Resources2.StringTable.GetString2(90832))) 'Multi Line
                    .Item(146) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90836))), "", sfcDr(Resources2.StringTable.GetString2(90840))) 'Units
                    .Item(154) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90844))), "", sfcDr(Resources2.StringTable.GetString2(90848))) 'Time Base
                    .Item(155) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90852))), "", sfcDr(Resources2.StringTable.GetString2(90856))) 'Frequency
                    .Item(180) = IIf(sfcDr(Resources2.StringTable.GetString2(90860)) = True, 1, 0) 'Decimal Adjust
                    .Item(118) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90864))), "", sfcDr(Resources2.StringTable.GetString2(90868))) 'TestComment
                    ' An explicit If is used instead of IIf because IIf would call FormatDate even
                    ' when the column is DBNull. With the If, a null simply leaves the slot empty.
                    If IsDBNull(sfcDr(Resources2.StringTable.GetString2(90872))) Then
                        .Item(119) = ""
                    Else
                        ' The three Boolean arguments are passed to DateFormatting.FormatDate as
                        ' given. The slot holds whatever text that method returns.
                        .Item(119) = DateFormatting.FormatDate(sfcDr(Resources2.StringTable.GetString2(90876)), False, True, True) 'TestCommentHTML
                    End If
                    .Item(182) = IIf(sfcDr(Resources2.StringTable.GetString2(90880)) = True, 1, 0) 'Alternate Reference Range Flag
                    .Item(184) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90884))), "", sfcDr(Resources2.StringTable.GetString2(90888))) 'Alternate Reference Range Min
                    .Item(185) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90892))), "", sfcDr(Resources2.StringTable.GetString2(90896))) 'Alternate Reference Range Max
                    .Item(183) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90900))), "", sfcDr(Resources2.StringTable.GetString2(90904))) 'Alternate Reference Range Description
                    .Item(181) = IIf(sfcDr(Resources2.StringTable.GetString2(90908)) = True, 1, 0) 'Clinical Alert Range Flag
                    .Item(186) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90912))), "", sfcDr(Resources2.StringTable.GetString2(90916))) 'Clinical Alert Range Min
                    .Item(187) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90920))), "", sfcDr(Resources2.StringTable.GetString2(90924))) 'Clinical Alert Range Max
                    .Item(189) = IIf(sfcDr(Resources2.StringTable.GetString2(90928)) = True, 1, 0) 'Delta Check Flag
                    .Item(190) = IIf(sfcDr(Resources2.StringTable.GetString2(90932)) = True, 1, 0) 'Delta Check R Flag
                    .Item(191) = IIf(sfcDr(Resources2.StringTable.GetString2(90936)) = True, 1, 0) 'Delta Check A Flag
                    .Item(192) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90940))), "", sfcDr(Resources2.StringTable.GetString2(90944))) 'Delta Check R Percentage
                    .Item(193) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90948))), "", sfcDr(Resources2.StringTable.GetString2(90952))) 'Delta Check A Value
                    .Item(194) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90956))), "", sfcDr(Resources2.StringTable.GetString2(90960))) 'Last Updated
                    .Item(195) = IIf(sfcDr(Resources2.StringTable.GetString2(90964)) = True, 1, 0) 'Replicates Display
                    ' Both branches fill slot 196 from the same kind of source. They differ only
                    ' in the fallback time used when the column is null.
                    If AppSettings.ShowParameters Then
                        ' The Date is built from text: Now formatted with dateFormat, a separator,
                        ' then Now formatted with AppState.ShortTimePattern. It is then converted
                        ' implicitly to Date.
                        dtCurrentDate = Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(90968) & Format(Now, AppState.ShortTimePattern)
                        ' The offset is applied after the text round trip, so the fallback
                        ' reflects AppState's adjusted time and not the raw clock.
                        dtCurrentDate = AppState.ApplyTimeOffset(dtCurrentDate)
                        ' Because IIf evaluates both branches, FormatTime runs on every row even
                        ' when the database value is present and used.
                        .Item(196) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90972))), DateFormatting.FormatTime(dtCurrentDate, False), sfcDr(Resources2.StringTable.GetString2(90976))) 'last update date formatted (always DB)
                    Else
                        ' In this branch the fallback is the unadjusted current time passed as a
                        ' string, with no offset applied.
                        .Item(196) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90980))), DateFormatting.FormatTime(Date.Now.ToString, False), sfcDr(Resources2.StringTable.GetString2(90984))) 'last update date formatted (always DB)
                    End If
                    .Item(197) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90988))), "", sfcDr(Resources2.StringTable.GetString2(90992))) 'List Flag
                    .Item(198) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(90996))), "", sfcDr(Resources2.StringTable.GetString2(91000))) 'Demographic Periodic Item Type
                    ' Val turns the column into a number. Any value that reads as 0, such as "0"
                    ' or text starting with a letter, leaves the slot empty. Otherwise the raw
                    ' column value is stored.
                    .Item(201) = IIf(Val(sfcDr(Resources2.StringTable.GetString2(91004))) = 0, "", sfcDr(Resources2.StringTable.GetString2(91008))) 'Ref. Range
                    ' This writes a class field, not the dictionary. It is overwritten on each row
                    ' and keeps the last row's value after the method returns.
                    _isDeleted = sfcDr(Resources2.StringTable.GetString2(91012)) 'Calculated
                    ' These custom text slots default to the string "0" on null, not to an empty
                    ' string.
                    .Item(203) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(91016))), "0", sfcDr(Resources2.StringTable.GetString2(91020))) 'Custom Text Type
                    .Item(204) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(91024))), "0", sfcDr(Resources2.StringTable.GetString2(91028))) 'Custom Text Alignment
                    .Item(205) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(91032))), "0", sfcDr(Resources2.StringTable.GetString2(91036))) 'Custom Text Justification
                    .Item(206) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(91040))), "0", sfcDr(Resources2.StringTable.GetString2(91044))) 'Custom Text Bold
                    .Item(207) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(91048))), "0", sfcDr(Resources2.StringTable.GetString2(91052))) 'Custom Text Italic
                    .Item(208) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(91056))), "0", sfcDr(Resources2.StringTable.GetString2(91060))) 'Custom Text Underline
                    .Item(209) = IIf(sfcDr(Resources2.StringTable.GetString2(91064)) = True, 1, 0) 'Emergency Print
                    ' The slot becomes 1 only when the column equals the text of another
                    ' string-table entry. Any other value gives 0.
                    .Item(202) = IIf(sfcDr(Resources2.StringTable.GetString2(91068)) = Resources2.StringTable.GetString2(91072), 1, 0) 'Display only in Custom Text Window
                    ' Val stores a number: a column holding "3" gives 3, and non-numeric text
                    ' gives 0.
                    .Item(200) = Val(sfcDr(Resources2.StringTable.GetString2(91076))) 'Custom Text Printed Line
                    ' This slot is copied without a null check and without conversion helpers.
                    .Item(210) = sfcDr(Resources2.StringTable.GetString2(91080)) 'Custom Text LHS
                    .Item(212) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(91084))), "", sfcDr(Resources2.StringTable.GetString2(91088))) 'Result value
                    .Item(213) = IIf(IsDBNull(sfcDr(Resources2.StringTable.GetString2(91092))), 0, sfcDr(Resources2.StringTable.GetString2(91096))) 'Value type
                    .Item(215) = IIf(sfcDr(Resources2.StringTable.GetString2(91100)) = True, 1, 0) 'Text resize behavirou when > 1 line  0=Shrink, Wrap
                    ' This slot is always reset to 0 for each row, whatever the query returned.
                    .Item(114) = 0 'Calculated child test prompt when the default value = original/reflexed value
                    .Item(216) = IIf(sfcDr(Resources2.StringTable.GetString2(91104)) = True, 1, 0) 'Hide on Result Delivery Reports
                    ' GetAmount is called once per row with the same arguments, so with several
                    ' rows the last call's result is kept.
                    .Item(199) = GetAmount(e, 3) 'Custom Text Remaining Lines

                    ' This runs after all the direct assignments for the row, so any slot it
                    ' writes replaces the value set above. It gets the live reader, positioned on
                    ' the current row.
                    SalesHelpers.FillRowFields(mdicChkInInfo, sfcDr, False, False)
                End With
            End While
        Catch ex As Exception
            ' The exception is reported and not rethrown. The caller cannot tell failure from
            ' success: slots already written keep their values, and the rest keep the empty
            ' defaults from the seeding loop.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(91108), ex.Message, "")
        Finally
            ' Only the reader is closed. The shared connection stays open for other callers, and
            ' it cannot run another command while this reader is still open unless multiple active
            ' result sets are enabled.
            If Not sfcDr Is Nothing Then
                sfcDr.Close()
            End If
            If Not sfcCMD Is Nothing Then
                ' Clearing the parameters and dropping the reference leaves the command with no
                ' bound values once the method ends.
                sfcCMD.Parameters.Clear()
                sfcCMD = Nothing
            End If
        End Try
    End Sub
#End Region


End Class
