' Fills a caller-supplied integer-keyed dictionary of strings with the values of one database
' record, so that other code can read fields by number instead of by column. The single method
' resets the dictionary to 218 empty slots, runs a text query bound to the class's RecordId
' against the shared AppState connection, and copies each column into a fixed slot. Null columns
' become a per-slot default: an empty string, "-1", "0" or "1". The same pass also sets the class
' field _lastDate, so it must run before any code that reads that field for the current record.
' Query, parameter and column names all come from Resources2.StringTable by numeric id.
Imports System.Data.SqlClient
Imports Ionic.Zip
Imports ZALDETIA.Libraries
Partial Public Class AvailabilityUpdater

#Region "Group Function"

    ''' <summary>
    ''' Loads the record identified by RecordId into dicGroupInfo, which the caller owns and which
    ''' is emptied and refilled in place. If the query returns no rows, every slot 0 to 217 is left
    ''' as an empty string and _lastDate keeps whatever value it had. If it returns several rows,
    ''' each row overwrites the same slots, so the last row read wins. On any exception the error is
    ''' reported and the dictionary stays as far as it had been filled.
    ''' </summary>
    Public Sub LoadGroupInfo(ByVal dicGroupInfo As Dictionary(Of Integer, String))
        ' The dictionary is cleared first so that no value from an earlier record survives into
        ' slots that this load does not assign.
        dicGroupInfo.Clear()
        ' Every key from 0 to 217 inclusive is added up front, so readers can index any slot in
        ' that range without a missing-key error. Slots the query never assigns, such as 0 to 2,
        ' keep the empty string. The highest slot assigned below is 209, so all assignments
        ' replace existing entries.
        For i = 0 To 217
            dicGroupInfo.Add(i, "")
        Next

        ' yl holds the SQL text taken from the string table; it is kept separate from the command
        ' only so it can be assigned as CommandText.
        Dim yl As String = ""
        ' Reader and command start as Nothing so the Finally block can tell whether each one was
        ' actually created before it tries to release it.
        Dim oReader As SqlDataReader = Nothing
        Dim oCmd As SqlCommand = Nothing

        Try
            ' The query text is a resource string rather than an inline literal, so changing the
            ' selected columns means editing the string table entry, and every column lookup below
            ' must match it.
            yl = Resources2.StringTable.GetString2(26820)
            oCmd = New SqlCommand

            With oCmd
                .CommandText = yl
                .CommandType = CommandType.Text
                ' The command runs on the shared application connection, which this method neither
                ' opens nor closes. The connection must already be open when the method is called,
                ' because ExecuteReader fails on a closed connection.
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' The query takes one named parameter, bound to the class's RecordId value, which
                ' selects the record whose fields are loaded.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(26824), RecordId)

                ' ExecuteReader returns a forward-only reader. Each row is consumed exactly once
                ' by the loop below.
                oReader = .ExecuteReader()

                ' Each Read moves to the next row and returns False when none remain, which ends
                ' the loop. With zero rows the block never runs.
                While oReader.Read()
                    With dicGroupInfo
                        ' Each slot uses the same pattern: if the column is DBNull the slot gets a
                        ' default, otherwise the column's value. IIf evaluates both of its
                        ' arguments, so the column is read even when it is null, and the value
                        ' stored is the one the condition selects. Because the dictionary holds
                        ' strings, a non-null value is stored in its string form.
                        .Item(188) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26828))), "", oReader(Resources2.StringTable.GetString2(26832)))
                        .Item(95) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26836))), "", oReader(Resources2.StringTable.GetString2(26840)))
                        .Item(96) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26844))), "", oReader(Resources2.StringTable.GetString2(26848)))
                        .Item(97) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26852))), "", oReader(Resources2.StringTable.GetString2(26856)))
                        .Item(98) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26860))), "", oReader(Resources2.StringTable.GetString2(26864)))
                        .Item(99) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26868))), "", oReader(Resources2.StringTable.GetString2(26872)))
                        .Item(100) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26876))), "", oReader(Resources2.StringTable.GetString2(26880)))
                        .Item(164) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26884))), "", oReader(Resources2.StringTable.GetString2(26888)))
                        .Item(114) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26892))), "", oReader(Resources2.StringTable.GetString2(26896)))

                        ' Slots 3 to 80 form a mostly contiguous run. Here every fifth slot, such
                        ' as 14, 19, 24 and 34, uses a numeric default while its neighbours use an
                        ' empty string.
                        .Item(3) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26900))), "", oReader(Resources2.StringTable.GetString2(26904)))
                        .Item(4) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26908))), "", oReader(Resources2.StringTable.GetString2(26912)))
                        .Item(5) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26916))), "", oReader(Resources2.StringTable.GetString2(26920)))
                        .Item(6) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26924))), "", oReader(Resources2.StringTable.GetString2(26928)))
                        .Item(7) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26932))), "", oReader(Resources2.StringTable.GetString2(26936)))
                        .Item(8) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26940))), "", oReader(Resources2.StringTable.GetString2(26944)))
                        .Item(9) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26948))), "", oReader(Resources2.StringTable.GetString2(26952)))

                        .Item(10) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26956))), "", oReader(Resources2.StringTable.GetString2(26960)))
                        .Item(11) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26964))), "", oReader(Resources2.StringTable.GetString2(26968)))
                        .Item(12) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26972))), "", oReader(Resources2.StringTable.GetString2(26976)))
                        .Item(13) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26980))), "", oReader(Resources2.StringTable.GetString2(26984)))
                        ' A null here stores -1 rather than an empty string, which the dictionary
                        ' keeps as the text "-1". Code that parses this slot as a number therefore
                        ' gets a value instead of an empty string, and -1 can be told apart from a
                        ' real zero.
                        .Item(14) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26988))), -1, oReader(Resources2.StringTable.GetString2(26992)))
                        .Item(15) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(26996))), "", oReader(Resources2.StringTable.GetString2(27000)))
                        .Item(16) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27004))), "", oReader(Resources2.StringTable.GetString2(27008)))
                        .Item(17) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27012))), "", oReader(Resources2.StringTable.GetString2(27016)))
                        .Item(18) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27020))), "", oReader(Resources2.StringTable.GetString2(27024)))
                        .Item(19) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27028))), -1, oReader(Resources2.StringTable.GetString2(27032)))
                        .Item(20) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27036))), "", oReader(Resources2.StringTable.GetString2(27040)))
                        .Item(21) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27044))), "", oReader(Resources2.StringTable.GetString2(27048)))
                        .Item(22) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27052))), "", oReader(Resources2.StringTable.GetString2(27056)))
                        .Item(23) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27060))), "", oReader(Resources2.StringTable.GetString2(27064)))
                        .Item(24) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27068))), -1, oReader(Resources2.StringTable.GetString2(27072)))

                        .Item(25) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27076))), "", oReader(Resources2.StringTable.GetString2(27080)))
                        ' From here some slots default to 0 instead of -1 or an empty string. A
                        ' null column in slot 69 yields "0", the same text a real zero would give,
                        ' so the two cases cannot be distinguished afterwards.
                        .Item(26) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27084))), "", oReader(Resources2.StringTable.GetString2(27088)))
                        .Item(27) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27092))), "", oReader(Resources2.StringTable.GetString2(27096)))
                        .Item(28) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27100))), "", oReader(Resources2.StringTable.GetString2(27104)))

                        .Item(29) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27108))), "", oReader(Resources2.StringTable.GetString2(27112)))
                        .Item(30) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27116))), "", oReader(Resources2.StringTable.GetString2(27120)))
                        .Item(31) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27124))), "", oReader(Resources2.StringTable.GetString2(27128)))
                        .Item(32) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27132))), "", oReader(Resources2.StringTable.GetString2(27136)))
                        .Item(33) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27140))), "", oReader(Resources2.StringTable.GetString2(27144)))
                        .Item(34) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27148))), -1, oReader(Resources2.StringTable.GetString2(27152)))


                        .Item(35) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27156))), "", oReader(Resources2.StringTable.GetString2(27160)))
                        .Item(36) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27164))), "", oReader(Resources2.StringTable.GetString2(27168)))
                        .Item(37) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27172))), "", oReader(Resources2.StringTable.GetString2(27176)))
                        .Item(38) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27180))), "", oReader(Resources2.StringTable.GetString2(27184)))
                        .Item(39) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27188))), -1, oReader(Resources2.StringTable.GetString2(27192)))

                        .Item(40) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27196))), "", oReader(Resources2.StringTable.GetString2(27200)))
                        .Item(41) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27204))), "", oReader(Resources2.StringTable.GetString2(27208)))
                        .Item(42) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27212))), "", oReader(Resources2.StringTable.GetString2(27216)))
                        .Item(43) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27220))), "", oReader(Resources2.StringTable.GetString2(27224)))
                        .Item(44) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27228))), -1, oReader(Resources2.StringTable.GetString2(27232)))


                        .Item(45) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27236))), "", oReader(Resources2.StringTable.GetString2(27240)))
                        .Item(46) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27244))), "", oReader(Resources2.StringTable.GetString2(27248)))
                        .Item(47) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27252))), "", oReader(Resources2.StringTable.GetString2(27256)))
                        .Item(48) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27260))), "", oReader(Resources2.StringTable.GetString2(27264)))
                        .Item(49) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27268))), -1, oReader(Resources2.StringTable.GetString2(27272)))

                        .Item(50) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27276))), "", oReader(Resources2.StringTable.GetString2(27280)))
                        .Item(51) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27284))), "", oReader(Resources2.StringTable.GetString2(27288)))
                        .Item(52) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27292))), "", oReader(Resources2.StringTable.GetString2(27296)))
                        .Item(53) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27300))), "", oReader(Resources2.StringTable.GetString2(27304)))
                        .Item(54) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27308))), "", oReader(Resources2.StringTable.GetString2(27312)))
                        .Item(55) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27316))), "", oReader(Resources2.StringTable.GetString2(27320)))

                        .Item(56) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27324))), "", oReader(Resources2.StringTable.GetString2(27328)))
                        .Item(57) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27332))), "", oReader(Resources2.StringTable.GetString2(27336)))
                        .Item(58) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27340))), "", oReader(Resources2.StringTable.GetString2(27344)))
                        .Item(59) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27348))), -1, oReader(Resources2.StringTable.GetString2(27352)))
                        .Item(60) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27356))), "", oReader(Resources2.StringTable.GetString2(27360)))

                        .Item(61) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27364))), "", oReader(Resources2.StringTable.GetString2(27368)))
                        .Item(62) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27372))), "", oReader(Resources2.StringTable.GetString2(27376)))
                        .Item(63) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27380))), "", oReader(Resources2.StringTable.GetString2(27384)))
                        .Item(64) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27388))), -1, oReader(Resources2.StringTable.GetString2(27392)))

                        .Item(65) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27396))), "", oReader(Resources2.StringTable.GetString2(27400)))
                        .Item(66) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27404))), "", oReader(Resources2.StringTable.GetString2(27408)))
                        .Item(67) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27412))), "", oReader(Resources2.StringTable.GetString2(27416)))
                        .Item(68) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27420))), "", oReader(Resources2.StringTable.GetString2(27424)))
                        .Item(69) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27428))), 0, oReader(Resources2.StringTable.GetString2(27432)))

                        .Item(70) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27436))), 0, oReader(Resources2.StringTable.GetString2(27440)))
                        .Item(71) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27444))), "", oReader(Resources2.StringTable.GetString2(27448)))
                        .Item(72) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27452))), "", oReader(Resources2.StringTable.GetString2(27456)))
                        .Item(73) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27460))), "", oReader(Resources2.StringTable.GetString2(27464)))
                        .Item(74) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27468))), 0, oReader(Resources2.StringTable.GetString2(27472)))

                        .Item(75) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27476))), "", oReader(Resources2.StringTable.GetString2(27480)))
                        .Item(76) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27484))), "", oReader(Resources2.StringTable.GetString2(27488)))
                        .Item(77) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27492))), "", oReader(Resources2.StringTable.GetString2(27496)))
                        ' Slot 78 is handled separately because the column is compared with True
                        ' and the result is turned into a flag. A null column gives 0, and so does
                        ' any value that is not equal to True.
                        If IsDBNull(oReader(Resources2.StringTable.GetString2(27500))) Then
                            .Item(78) = 0
                        Else
                            ' A value equal to True is stored as "1", otherwise "0". For example,
                            ' a bit column holding 1 compares equal to True and yields "1".
                            .Item(78) = IIf(oReader(Resources2.StringTable.GetString2(27504)) = True, 1, 0)
                        End If

                        .Item(79) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27508))), "", oReader(Resources2.StringTable.GetString2(27512)))
                        .Item(80) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27516))), "", oReader(Resources2.StringTable.GetString2(27520)))

                        ' Slots 121 to 124 are filled out of numeric order; their position here
                        ' follows the query's column order, not the slot order.
                        .Item(121) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27524))), "", oReader(Resources2.StringTable.GetString2(27528)))
                        .Item(122) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27532))), "", oReader(Resources2.StringTable.GetString2(27536)))
                        .Item(123) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27540))), "", oReader(Resources2.StringTable.GetString2(27544)))
                        .Item(124) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27548))), "", oReader(Resources2.StringTable.GetString2(27552)))

                        ' This column does not go into the dictionary. It sets the class field
                        ' _lastDate instead, which other members of the partial class can read
                        ' after the load.
                        If Not IsDBNull(oReader(Resources2.StringTable.GetString2(27556))) Then
                            _lastDate = oReader(Resources2.StringTable.GetString2(27560))
                        Else
                            ' A null column resets _lastDate to Nothing, which for a date field is
                            ' its default value. This means a value from an earlier record is not
                            ' carried over when the current row has none.
                            _lastDate = Nothing
                        End If
                        ' Slot 87 is filled here, between the date handling and the next group. A
                        ' null gives "0".
                        .Item(87) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27564))), 0, oReader(Resources2.StringTable.GetString2(27568)))

                        ' The remaining slots, such as 81, 146, 117, 116, 180, 209 and 201, are
                        ' scattered across the key range and are set in the query's order. A null
                        ' gives "" for 81 and 146 and "0" for the others.
                        .Item(81) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27572))), "", oReader(Resources2.StringTable.GetString2(27576)))
                        .Item(146) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27580))), "", oReader(Resources2.StringTable.GetString2(27584)))
                        .Item(117) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27588))), 0, oReader(Resources2.StringTable.GetString2(27592)))
                        .Item(116) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27596))), 0, oReader(Resources2.StringTable.GetString2(27600)))
                        .Item(180) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27604))), 0, oReader(Resources2.StringTable.GetString2(27608)))
                        .Item(209) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27612))), 0, oReader(Resources2.StringTable.GetString2(27616)))
                        .Item(201) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27620))), 0, oReader(Resources2.StringTable.GetString2(27624)))

                        ' Slot 170 is the only one whose null default is 1. A record with no value
                        ' here is therefore stored as "1" rather than "0" or "".
                        .Item(170) = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(27628))), 1, oReader(Resources2.StringTable.GetString2(27632)))
                    End With
                End While
            End With

        Catch ex As Exception
            ' Any failure, including a bad column name, a type conversion or a connection problem,
            ' is passed to the application's error handler together with the class's error prefix
            ' and a fixed message text, and is not rethrown. Callers cannot tell from the return
            ' whether the dictionary is complete.
            Call AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27636), ex.Message, "")
        Finally
            ' The reader is closed before the command is disposed. This runs whether or not an
            ' exception occurred, and it frees the shared connection for the next command.
            If Not oReader Is Nothing Then oReader.Close() : oReader = Nothing
            ' Disposing the command releases only the command object. The shared connection it
            ' pointed to stays open for the rest of the application.
            If Not oCmd Is Nothing Then oCmd.Dispose() : oCmd = Nothing
        End Try
    End Sub

#End Region

End Class
