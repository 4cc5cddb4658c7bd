' Fills a caller-supplied dictionary of numbered text slots with one patient's check-in values
' read from the shared database connection. The dictionary is first reset to empty slots 0 through
' 217. A parameterised query is then run for the patient ID, and each returned row writes chosen
' slots, with DBNull replaced by "", 0 or False. SalesHelpers.FillRowFields then gets the same
' dictionary and row. Failures go to AppState.HandleError instead of the caller, and the reader is
' always closed. Option Strict Off lets the Object results of IIf go straight into String slots.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Convert
Imports Resources2
Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Loads current user chkIn information into a dictionary object
    ''' </summary>
    ''' <param name="mintPatID">Patient's ID</param>
    ''' <param name="mdicChkInInfo">Dictionary object</param>
    ''' <remarks></remarks>
    Public Sub LoadCheckInInfo(ByVal mintPatID As Integer, ByVal mdicChkInInfo As Dictionary(Of Integer, String))
        Dim strSql As String
        Dim cmdTemp As SqlCommand = Nothing
        Dim drTemp As SqlDataReader = Nothing

        ' Clearing first drops values left by an earlier patient. Re-adding keys 0 to 217 means
        ' any slot this method or its helper doesn't set still reads as "". Code that later
        ' indexes the dictionary by any of these keys therefore finds the key, even if the query
        ' returns no rows or fails partway.
        mdicChkInInfo.Clear()
        For i As Integer = 0 To 217
            mdicChkInInfo.Add(i, "")
        Next

        strSql = ""
        cmdTemp = Nothing
        drTemp = Nothing
        Try
            ' The command text is built from two string-table entries with AppState.TempFolder
            ' placed between them, so the SQL sent depends on that folder value at call time.
            strSql = StringTable.GetString2(89276) & AppState.TempFolder & StringTable.GetString2(89280)

            cmdTemp = New SqlCommand

            With cmdTemp
                .CommandText = strSql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()

                ' The patient ID is bound as a command parameter, not joined into the SQL text.
                .Parameters.AddWithValue(StringTable.GetString2(89284), mintPatID)

                ' ExecuteReader needs AppState.DbConnection to be open already. This method
                ' neither opens nor closes it, because the connection is shared application state
                ' that this method doesn't own.
                drTemp = .ExecuteReader()

                ' Each row overwrites the same slots, so with several rows the last row's values
                ' win. With no rows every slot stays "".
                While drTemp.Read = True

                    With mdicChkInInfo
                        ' Slot values are converted implicitly from Object to String. A null text
                        ' column gives "", and a numeric value such as 42 is stored as "42".
                        .Item(1) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89288))) = True, "", drTemp.Item(StringTable.GetString2(89292)))
                        .Item(2) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89296))) = True, "", drTemp.Item(StringTable.GetString2(89300)))

                        .Item(89) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89304))) = True, "", drTemp.Item(StringTable.GetString2(89308)))
                        .Item(90) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89312))) = True, "", drTemp.Item(StringTable.GetString2(89316)))
                        .Item(91) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89320))) = True, "", drTemp.Item(StringTable.GetString2(89324)))
                        .Item(92) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89328))) = True, "", drTemp.Item(StringTable.GetString2(89332)))
                        .Item(93) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89336))) = True, "", drTemp.Item(StringTable.GetString2(89340)))
                        .Item(94) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89344))) = True, "", drTemp.Item(StringTable.GetString2(89348)))
                        .Item(95) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89352))) = True, "", drTemp.Item(StringTable.GetString2(89356)))
                        .Item(96) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89360))) = True, "", drTemp.Item(StringTable.GetString2(89364)))
                        .Item(97) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89368))) = True, "", drTemp.Item(StringTable.GetString2(89372)))
                        .Item(98) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89376))) = True, "", drTemp.Item(StringTable.GetString2(89380)))
                        .Item(99) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89384))) = True, "", drTemp.Item(StringTable.GetString2(89388)))
                        .Item(100) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89392))) = True, "", drTemp.Item(StringTable.GetString2(89396)))
                        .Item(101) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89400))) = True, "", drTemp.Item(StringTable.GetString2(89404)))
                        .Item(211) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89408))) = True, "", drTemp.Item(StringTable.GetString2(89412)))
                        .Item(159) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89416))) = True, "", drTemp.Item(StringTable.GetString2(89420)))
                        .Item(102) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89424))) = True, "", drTemp.Item(StringTable.GetString2(89428)))
                        .Item(103) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89432))) = True, "", drTemp.Item(StringTable.GetString2(89436)))
                        .Item(104) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89440))) = True, "", drTemp.Item(StringTable.GetString2(89444)))
                        .Item(105) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89448))) = True, "", drTemp.Item(StringTable.GetString2(89452)))
                        .Item(106) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89456))) = True, "", drTemp.Item(StringTable.GetString2(89460)))
                        .Item(107) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89464))) = True, "", drTemp.Item(StringTable.GetString2(89468)))
                        .Item(108) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89472))) = True, "", drTemp.Item(StringTable.GetString2(89476)))
                        .Item(109) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89480))) = True, "", drTemp.Item(StringTable.GetString2(89484)))
                        .Item(110) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89488))) = True, "", drTemp.Item(StringTable.GetString2(89492)))
                        ' This slot's null fallback is the Boolean False, which is stored as the
                        ' text "False". A non-null value arrives in its string form, such as
                        ' "True".
                        .Item(157) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89496))) = True, False, drTemp.Item(StringTable.GetString2(89500)))
                        .Item(158) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89504))) = True, "", drTemp.Item(StringTable.GetString2(89508)))
                        .Item(156) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89512))) = True, "", drTemp.Item(StringTable.GetString2(89516)))
                        .Item(111) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89520))) = True, "", drTemp.Item(StringTable.GetString2(89524)))
                        .Item(112) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89528))) = True, "", drTemp.Item(StringTable.GetString2(89532)))
                        .Item(113) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89536))) = True, "", drTemp.Item(StringTable.GetString2(89540)))
                        .Item(114) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89544))) = True, "", drTemp.Item(StringTable.GetString2(89548)))
                        ' A True flag becomes 0 and False becomes 1, the reverse of the flag slots
                        ' further down. There is no DBNull check, so this mapping assumes the
                        ' column holds a Boolean.
                        .Item(115) = IIf(drTemp.Item(StringTable.GetString2(89552)) = True, 0, 1)
                        .Item(147) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89556))) = True, "", drTemp.Item(StringTable.GetString2(89560)))

                        ' Numeric slots fall back to 0, stored as "0", not to "", so consumers of
                        ' slots 116 and 117 see a number even when the column is null.
                        .Item(116) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89564))) = True, 0, drTemp.Item(StringTable.GetString2(89568)))
                        .Item(117) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89572))) = True, 0, drTemp.Item(StringTable.GetString2(89576)))
                        .Item(120) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89580))) = True, "", drTemp.Item(StringTable.GetString2(89584)))
                        .Item(121) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89588))) = True, "", drTemp.Item(StringTable.GetString2(89592)))
                        .Item(122) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89596))) = True, "", drTemp.Item(StringTable.GetString2(89600)))
                        .Item(123) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89604))) = True, "", drTemp.Item(StringTable.GetString2(89608)))
                        .Item(124) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89612))) = True, "", drTemp.Item(StringTable.GetString2(89616)))
                        .Item(129) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89620))) = True, "", drTemp.Item(StringTable.GetString2(89624)))
                        .Item(88) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89628))) = True, "", drTemp.Item(StringTable.GetString2(89632)))

                        ' These two values are copied with no DBNull check, so they go into their
                        ' slots in whatever string form the column gives.
                        .Item(163) = drTemp.Item(StringTable.GetString2(89636))
                        .Item(164) = drTemp.Item(StringTable.GetString2(89640))
                        .Item(165) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89644))) = True, "", drTemp.Item(StringTable.GetString2(89648)))
                        ' Flag slots use 1 for True and 0 for False, stored as "1" or "0".
                        .Item(180) = IIf(drTemp.Item(StringTable.GetString2(89652)) = True, 1, 0)

                        .Item(118) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89656))) = True, "", drTemp.Item(StringTable.GetString2(89660)))

                        ' Date slot 119 is formatted only when a value is present. The raw value
                        ' goes through CStr before DateFormatting.FormatDate with its three option
                        ' flags, and a null date leaves the slot as "".
                        If IsDBNull(drTemp.Item(StringTable.GetString2(89664))) = True Then
                            .Item(119) = ""
                        Else
                            .Item(119) = DateFormatting.FormatDate(CStr(drTemp.Item(StringTable.GetString2(89668))), False, True, True)
                        End If
                        ' Slots 180 to 182 are filled out of key order; only the key decides where
                        ' a value lands.
                        .Item(182) = IIf(drTemp.Item(StringTable.GetString2(89672)) = True, 1, 0)

                        .Item(184) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89676))) = True, "", drTemp.Item(StringTable.GetString2(89680)))
                        .Item(185) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89684))) = True, "", drTemp.Item(StringTable.GetString2(89688)))
                        .Item(183) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89692))) = True, "", drTemp.Item(StringTable.GetString2(89696)))
                        .Item(181) = IIf(drTemp.Item(StringTable.GetString2(89700)) = True, 1, 0)

                        .Item(186) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89704))) = True, "", drTemp.Item(StringTable.GetString2(89708)))
                        .Item(187) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89712))) = True, "", drTemp.Item(StringTable.GetString2(89716)))
                        .Item(189) = IIf(drTemp.Item(StringTable.GetString2(89720)) = True, 1, 0)
                        .Item(190) = IIf(drTemp.Item(StringTable.GetString2(89724)) = True, 1, 0)
                        .Item(191) = IIf(drTemp.Item(StringTable.GetString2(89728)) = True, 1, 0)
                        .Item(193) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89732))) = True, "", drTemp.Item(StringTable.GetString2(89736)))
                        .Item(194) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89740))) = True, "", drTemp.Item(StringTable.GetString2(89744)))

                        .Item(195) = IIf(drTemp.Item(StringTable.GetString2(89748)) = True, 1, 0)

                        ' A null value falls back to the current time. When
                        ' AppSettings.ShowParameters is set, today's date is joined to the time
                        ' formatted with the AppState.ShortTimePattern pattern and passed through
                        ' AppState.ApplyTimeOffset. Otherwise the plain local time is used. IIf
                        ' computes the fallback even when the column has a value.
                        If AppSettings.ShowParameters Then
                            ' The joined text is parsed back by CDate, so it must be readable as a
                            ' date under the current culture. If it can't be parsed, the exception
                            ' goes to the Catch block and slots from 196 on keep the values they
                            ' had before this row.
                            Dim dtTemp As Date = CDate(Now.Date & StringTable.GetString2(89752) & Format(Now, AppState.ShortTimePattern))
                            dtTemp = AppState.ApplyTimeOffset(dtTemp)
                            .Item(196) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89756))) = True, DateFormatting.FormatTime(dtTemp.ToString, False), drTemp.Item(StringTable.GetString2(89760)))
                        Else
                            .Item(196) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89764))) = True, DateFormatting.FormatTime(Date.Now.ToString, False), drTemp.Item(StringTable.GetString2(89768)))
                        End If

                        ' Slots 197 to 200 and 146 are plain text with "" for null.
                        .Item(197) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89772))) = True, "", drTemp.Item(StringTable.GetString2(89776)))
                        .Item(198) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89780))) = True, "", drTemp.Item(StringTable.GetString2(89784)))
                        .Item(199) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89788))) = True, "", drTemp.Item(StringTable.GetString2(89792)))
                        .Item(200) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89796))) = True, "", drTemp.Item(StringTable.GetString2(89800)))
                        .Item(146) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89804))) = True, "", drTemp.Item(StringTable.GetString2(89808)))

                        ' Slots 203 to 208 and 213 are numeric with a 0 fallback. So for a null
                        ' column the dictionary holds "0", which can't be told apart from a real
                        ' zero.
                        .Item(203) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89812))) = True, 0, drTemp.Item(StringTable.GetString2(89816)))
                        .Item(204) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89820))) = True, 0, drTemp.Item(StringTable.GetString2(89824)))
                        .Item(205) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89828))) = True, 0, drTemp.Item(StringTable.GetString2(89832)))
                        .Item(206) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89836))) = True, 0, drTemp.Item(StringTable.GetString2(89840)))
                        .Item(207) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89844))) = True, 0, drTemp.Item(StringTable.GetString2(89848)))
                        .Item(208) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89852))) = True, 0, drTemp.Item(StringTable.GetString2(89856)))
                        ' More 1/0 flag slots, with the same True-to-1 mapping as slot 180 and no
                        ' DBNull guard.
                        .Item(209) = IIf(drTemp.Item(StringTable.GetString2(89860)) = True, 1, 0)
                        .Item(212) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89864))) = True, "", drTemp.Item(StringTable.GetString2(89868)))
                        .Item(213) = IIf(IsDBNull(drTemp.Item(StringTable.GetString2(89872))) = True, 0, drTemp.Item(StringTable.GetString2(89876)))
                        .Item(214) = IIf(drTemp.Item(StringTable.GetString2(89880)) = True, 1, 0)
                        .Item(215) = IIf(drTemp.Item(StringTable.GetString2(89884)) = True, 1, 0)
                        .Item(216) = IIf(drTemp.Item(StringTable.GetString2(89888)) = True, 1, 0)

                        ' The helper runs after this method's own assignments for the same row and
                        ' gets the live dictionary and reader. Any slot it writes therefore takes
                        ' precedence over the values set above for that row. The two False
                        ' arguments are passed unchanged on every row.
                        SalesHelpers.FillRowFields(mdicChkInInfo, drTemp, False, False)
                    End With
                End While
            End With

        Catch exp As Exception
            ' The error is handed to AppState.HandleError with the class log prefix and the
            ' exception message, and the method then returns normally. Callers can't tell a
            ' failure from a patient with no rows, and slots filled before the error keep their
            ' values.
            AppState.HandleError(_logPrefix & StringTable.GetString2(89892), exp.Message, "")
        Finally

            ' The reader is closed whether or not an exception occurred. While it stays open, the
            ' shared connection can't run another command.
            If Not drTemp Is Nothing Then
                drTemp.Close()
            End If

            If Not cmdTemp Is Nothing Then
                ' Clearing the parameters and dropping the reference leaves the shared connection
                ' untouched. Only this method's command object is let go.
                cmdTemp.Parameters.Clear()
                cmdTemp = Nothing
            End If
        End Try
    End Sub
End Class
