' Runs file operations under a picture folder, one row at a time, driven by a DataTable and a mode
' number. The mode (1, 2 or 3) decides which member (CompanyId, HoverIndex or FocusIndex) goes
' into a lookup query for a record id. That id is part of every target file name. All modes run
' the same three-way test on each row. A first-branch row gets a number from a parameterized
' scalar query and, if the number is positive, has a pair of source files copied to names built
' from that number. A second-branch row has its recordId-named pair removed and then replaced from
' subFolder-based sources (copied in mode 1, moved in modes 2 and 3), and a third-branch row only
' has both pairs deleted. Errors are logged through AppState.HandleError and are not passed to the
' caller.
Imports System.IO
Imports Resources2

Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' A value of intAdjust other than 1, 2 or 3 matches no branch, so the call only builds
    ''' basePath and the cipher and then returns. subFolder is placed in front of every label-based
    ''' source name, but it never appears in the recordId-based names.
    ''' </summary>
    Private Sub ApplyFileChanges(ByVal fileTable As DataTable, ByVal intAdjust As Integer, ByVal subFolder As String)
        Dim dictparm As Dictionary(Of String, String)
        Dim photoNumber As Integer
        Dim recordId As Integer
        Dim cipher As SymmetricCipher
        Dim label As String
        ' All path variables start empty. Every branch assigns sourceDir, destDir and the file
        ' paths it needs before using them, so values left over from an earlier row are never
        ' read.
        Dim sourceDir As String = ""
        Dim destDir As String = ""
        Dim fileSourceMain As String = ""
        Dim fileDestMain As String = ""
        Dim fileSourceThumb As String = ""
        Dim fileDestThumb As String = ""
        Dim zParams As String = ""
        Dim basePath As String = ""

        Try
            ' When ShowParameters is off, basePath is PictureFolder plus one string-table piece.
            ' When it is on, AppState.BranchName sits between two pieces, so every directory built
            ' later lies under a path that includes BranchName.
            If Not AppSettings.ShowParameters Then
                basePath = AppState.PictureFolder & StringTable.GetString2(88312)
            Else
                basePath = AppState.PictureFolder & StringTable.GetString2(88316) & AppState.BranchName & StringTable.GetString2(88320)
            End If

            ' One dictionary is created per call and reused for the single query parameter of each
            ' first-branch row.
            dictparm = New Dictionary(Of String, String)
            ' One cipher instance serves every Decrypt call in the loop, and the Finally block
            ' drops the reference.
            cipher = New SymmetricCipher("")

            If intAdjust = 1 Then
                ' CompanyId is concatenated into the query text. The result goes through Val and
                ' then CInt: "42" gives 42, an empty or non-numeric result gives 0, and "7.5"
                ' gives 8 because CInt rounds halves to the even integer.
                zParams = StringTable.GetString2(88324) & CompanyId & ""
                ' recordId is fixed for the whole loop, so every target name written or deleted in
                ' mode 1 starts with the same id.
                recordId = CInt(Val(DatabaseModule.QueryString(zParams)))

                ' The existence check and the creation use different string-table entries.
                ' Directory.CreateDirectory builds any missing parent folders and does not fail if
                ' the folder is already there.
                If Not Directory.Exists(basePath & StringTable.GetString2(88328)) Then
                    Directory.CreateDirectory(basePath & StringTable.GetString2(88332))
                End If

                ' The loop runs from 0 to Count - 1, so an empty table does nothing. An exception
                ' in any row skips all later rows, while files already copied, moved or deleted
                ' for earlier rows stay as they are.
                For iCnt As Integer = 0 To fileTable.Rows.Count - 1
                    ' VB Or does not short-circuit, so both cells are read even when the first
                    ' comparison already matches. Rows matching none of the three tests are passed
                    ' over.
                    If fileTable.Rows(iCnt)(StringTable.GetString2(88336)) = StringTable.GetString2(88340) Or fileTable.Rows(iCnt)(StringTable.GetString2(88344)) = StringTable.GetString2(88348) Then
                        ' The plain column value goes to the query as the parameter. It can be
                        ' replaced later by decrypted text for use in file names only.
                        label = CStr(fileTable.Rows(iCnt)(StringTable.GetString2(88352)))

                        ' A numeric row value (through Val) and CompanyId are concatenated into
                        ' the query text. The label travels separately as a named parameter in
                        ' dictparm.
                        zParams = StringTable.GetString2(88356) & Val(fileTable.Rows(iCnt)(StringTable.GetString2(88360))) & StringTable.GetString2(88364) & CompanyId & StringTable.GetString2(88368)
                        ' Clear comes before Add because Dictionary.Add throws ArgumentException
                        ' for a key already present, which would happen from the second matching
                        ' row onward.
                        dictparm.Clear()
                        dictparm.Add(StringTable.GetString2(88372), label)
                        ' An empty or non-numeric scalar becomes 0 through Val, and the next test
                        ' treats 0 as no match.
                        photoNumber = CInt(Val(DatabaseModule.ExecuteScalarString(zParams, dictparm)))

                        ' A zero or negative result skips the row with no file action.
                        If photoNumber > 0 Then
                            ' A flag value of 1 replaces label with the decrypted text of another
                            ' column, and any other number keeps the plain label. CInt on a DBNull
                            ' cell throws, which ends the loop through the Catch.
                            If CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88376))) = 1 Then
                                label = cipher.Decrypt(fileTable.Rows(iCnt)(StringTable.GetString2(88380)).ToString)
                            End If

                            sourceDir = basePath & StringTable.GetString2(88384)
                            destDir = basePath & StringTable.GetString2(88388)

                            ' The source name is sourceDir, subFolder, a piece, a row integer, a
                            ' piece, the label and a final piece. For example, with row integer 5
                            ' and label L, the varying parts are subFolder, "5" and "L".
                            fileSourceMain = subFolder & StringTable.GetString2(88392) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88396))) & StringTable.GetString2(88400) & label & StringTable.GetString2(88404)
                            fileSourceMain = sourceDir & fileSourceMain
                            ' The target name uses recordId and the queried number. For example,
                            ' recordId 42 and photoNumber 3 give destDir & "42" & piece & "3" &
                            ' piece.
                            fileDestMain = recordId & StringTable.GetString2(88408) & photoNumber & StringTable.GetString2(88412)
                            fileDestMain = destDir & fileDestMain

                            ' The main target is deleted only when a source exists, so a missing
                            ' source leaves an old target in place. File.Copy without the
                            ' overwrite flag throws IOException on an existing target, so the
                            ' delete must come first.
                            If File.Exists(fileSourceMain) Then
                                If File.Exists(fileDestMain) Then
                                    File.Delete(fileDestMain)
                                End If
                                File.Copy(fileSourceMain, fileDestMain)
                            End If

                            ' The second pair of names is built like the first, from the same
                            ' sourceDir, destDir, row integer, label and photoNumber, but with
                            ' different string-table pieces.
                            fileSourceThumb = subFolder & StringTable.GetString2(88416) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88420))) & StringTable.GetString2(88424) & label & StringTable.GetString2(88428)
                            fileSourceThumb = sourceDir & fileSourceThumb
                            fileDestThumb = recordId & StringTable.GetString2(88432) & photoNumber & StringTable.GetString2(88436)
                            fileDestThumb = destDir & fileDestThumb

                            ' Unlike the main file, this target is deleted before the source is
                            ' checked, so a missing source leaves no file at this target name at
                            ' all.
                            If File.Exists(fileDestThumb) Then
                                File.Delete(fileDestThumb)
                            End If
                            If File.Exists(fileSourceThumb) Then
                                File.Copy(fileSourceThumb, fileDestThumb)
                            End If
                        End If

                    ElseIf fileTable.Rows(iCnt)(StringTable.GetString2(88440)) = StringTable.GetString2(88444) Then
                        ' The second branch starts by deleting the pair named from recordId and a
                        ' row integer. This happens whether or not replacement sources exist, so a
                        ' missing source means the old files are gone and nothing takes their
                        ' place.
                        sourceDir = basePath & StringTable.GetString2(88448)

                        ' For example, recordId 42 and row integer 7 name the file sourceDir &
                        ' "42" & piece & "7" & piece. Similar numbers appear in the copy target
                        ' built below from different pieces.
                        fileSourceMain = recordId & StringTable.GetString2(88452) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88456))) & StringTable.GetString2(88460)
                        fileSourceMain = sourceDir & fileSourceMain
                        If File.Exists(fileSourceMain) Then
                            File.Delete(fileSourceMain)
                        End If

                        fileSourceThumb = recordId & StringTable.GetString2(88464) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88468))) & StringTable.GetString2(88472)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        If File.Exists(fileSourceThumb) Then
                            File.Delete(fileSourceThumb)
                        End If

                        ' In this branch the label is chosen before any copy and is never sent to
                        ' a query. It only shapes the subFolder-based source names.
                        If CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88476))) = 1 Then
                            label = cipher.Decrypt(fileTable.Rows(iCnt)(StringTable.GetString2(88480)).ToString)
                        Else
                            label = CStr(fileTable.Rows(iCnt)(StringTable.GetString2(88484)))
                        End If

                        ' sourceDir is reassigned here, so the directory used for the deletions
                        ' above does not carry over to the copy sources.
                        sourceDir = basePath & StringTable.GetString2(88488)
                        destDir = basePath & StringTable.GetString2(88492)

                        ' The source is subFolder plus row integer plus label under the new
                        ' sourceDir, the same pattern as the first branch.
                        fileSourceMain = subFolder & StringTable.GetString2(88496) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88500))) & StringTable.GetString2(88504) & label & StringTable.GetString2(88508)
                        fileSourceMain = sourceDir & fileSourceMain
                        ' The target number comes straight from a row column, not from a query, so
                        ' no positive-number gate applies here.
                        fileDestMain = recordId & StringTable.GetString2(88512) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88516))) & StringTable.GetString2(88520)
                        fileDestMain = destDir & fileDestMain
                        If File.Exists(fileSourceMain) Then
                            ' An existing target is overwritten.
                            File.Copy(fileSourceMain, fileDestMain, True)
                        End If

                        fileSourceThumb = subFolder & StringTable.GetString2(88524) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88528))) & StringTable.GetString2(88532) & label & StringTable.GetString2(88536)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        fileDestThumb = recordId & StringTable.GetString2(88540) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88544))) & StringTable.GetString2(88548)
                        fileDestThumb = destDir & fileDestThumb
                        ' The thumb copy also overwrites its target, and it runs whether or not
                        ' the main source existed.
                        If File.Exists(fileSourceThumb) Then
                            File.Copy(fileSourceThumb, fileDestThumb, True)
                        End If

                    ElseIf fileTable.Rows(iCnt)(StringTable.GetString2(88552)) = StringTable.GetString2(88556) Then
                        ' The third branch copies nothing. It deletes the recordId-named pair and
                        ' then the subFolder and label-named pair.
                        sourceDir = basePath & StringTable.GetString2(88560)

                        ' These deletions mirror those at the start of the second branch,
                        ' including the use of the same row integer.
                        fileSourceMain = recordId & StringTable.GetString2(88564) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88568))) & StringTable.GetString2(88572)
                        fileSourceMain = sourceDir & fileSourceMain
                        If File.Exists(fileSourceMain) Then
                            File.Delete(fileSourceMain)
                        End If

                        fileSourceThumb = recordId & StringTable.GetString2(88576) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88580))) & StringTable.GetString2(88584)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        If File.Exists(fileSourceThumb) Then
                            File.Delete(fileSourceThumb)
                        End If

                        ' The label must be resolved before the second pair of deletions, because
                        ' those file names contain it.
                        If CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88588))) = 1 Then
                            label = cipher.Decrypt(fileTable.Rows(iCnt)(StringTable.GetString2(88592)).ToString)
                        Else
                            label = CStr(fileTable.Rows(iCnt)(StringTable.GetString2(88596)))
                        End If

                        ' This directory is built from basePath like every other path in the
                        ' method, with its own string-table piece.
                        sourceDir = basePath & StringTable.GetString2(88600)
                        fileSourceMain = subFolder & StringTable.GetString2(88604) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88608))) & StringTable.GetString2(88612) & label & StringTable.GetString2(88616)
                        fileSourceMain = sourceDir & fileSourceMain
                        If File.Exists(fileSourceMain) Then
                            File.Delete(fileSourceMain)
                        End If

                        ' This thumbnail directory is built from basePath, so it includes the
                        ' branch part when ShowParameters is on.
                        sourceDir = basePath & StringTable.GetString2(88620)
                        ' The name pattern matches the thumb source in the second branch, so this
                        ' removes the file that branch would have used as its source.
                        fileSourceThumb = subFolder & StringTable.GetString2(88624) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88628))) & StringTable.GetString2(88632) & label & StringTable.GetString2(88636)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        If File.Exists(fileSourceThumb) Then
                            File.Delete(fileSourceThumb)
                        End If
                    End If
                Next

            ElseIf intAdjust = 2 Then
                ' Mode 2 repeats mode 1 with HoverIndex in place of CompanyId, both in this lookup
                ' and in the per-row query.
                zParams = StringTable.GetString2(88640) & HoverIndex & ""
                ' As in mode 1, a non-numeric lookup result gives recordId 0, and every name built
                ' in this mode then starts with "0".
                recordId = CInt(Val(DatabaseModule.QueryString(zParams)))

                If Not Directory.Exists(basePath & StringTable.GetString2(88644)) Then
                    Directory.CreateDirectory(basePath & StringTable.GetString2(88648))
                End If

                ' The loop has the same three-way test as mode 1, and the same rule that an
                ' exception stops all later rows.
                For iCnt As Integer = 0 To fileTable.Rows.Count - 1
                    If fileTable.Rows(iCnt)(StringTable.GetString2(88652)) = StringTable.GetString2(88656) Or fileTable.Rows(iCnt)(StringTable.GetString2(88660)) = StringTable.GetString2(88664) Then
                        label = CStr(fileTable.Rows(iCnt)(StringTable.GetString2(88668)))

                        ' HoverIndex is concatenated into the query text, while the label goes in
                        ' as the dictparm parameter.
                        zParams = StringTable.GetString2(88672) & Val(fileTable.Rows(iCnt)(StringTable.GetString2(88676))) & StringTable.GetString2(88680) & HoverIndex & StringTable.GetString2(88684)
                        dictparm.Clear()
                        dictparm.Add(StringTable.GetString2(88688), label)
                        ' The Val and CInt conversion turns an empty result into 0, which the
                        ' positive test below rejects.
                        photoNumber = CInt(Val(DatabaseModule.ExecuteScalarString(zParams, dictparm)))

                        If photoNumber > 0 Then
                            If CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88692))) = 1 Then
                                ' CStr throws on a DBNull cell and so leaves through the Catch,
                                ' while the ToString call in mode 1 does not throw.
                                label = cipher.Decrypt(CStr(fileTable.Rows(iCnt)(StringTable.GetString2(88696))))
                            End If

                            sourceDir = basePath & StringTable.GetString2(88700)
                            destDir = basePath & StringTable.GetString2(88704)

                            fileSourceMain = subFolder & StringTable.GetString2(88708) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88712))) & StringTable.GetString2(88716) & label & StringTable.GetString2(88720)
                            fileSourceMain = sourceDir & fileSourceMain
                            fileDestMain = recordId & StringTable.GetString2(88724) & photoNumber & StringTable.GetString2(88728)
                            fileDestMain = destDir & fileDestMain

                            ' Same order as mode 1: the old main target is deleted only when a
                            ' source is present, then the copy is made without overwrite.
                            If File.Exists(fileSourceMain) Then
                                If File.Exists(fileDestMain) Then
                                    File.Delete(fileDestMain)
                                End If
                                File.Copy(fileSourceMain, fileDestMain)
                            End If

                            fileSourceThumb = subFolder & StringTable.GetString2(88732) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88736))) & StringTable.GetString2(88740) & label & StringTable.GetString2(88744)
                            fileSourceThumb = sourceDir & fileSourceThumb
                            fileDestThumb = recordId & StringTable.GetString2(88748) & photoNumber & StringTable.GetString2(88752)
                            fileDestThumb = destDir & fileDestThumb

                            ' The thumb target is removed before the source is checked, so a
                            ' missing source leaves no thumb target.
                            If File.Exists(fileDestThumb) Then
                                File.Delete(fileDestThumb)
                            End If
                            If File.Exists(fileSourceThumb) Then
                                File.Copy(fileSourceThumb, fileDestThumb)
                            End If
                        End If

                    ElseIf fileTable.Rows(iCnt)(StringTable.GetString2(88756)) = StringTable.GetString2(88760) Then
                        ' The second branch in mode 2 first deletes the recordId-named pair,
                        ' exactly as in mode 1.
                        sourceDir = basePath & StringTable.GetString2(88764)

                        fileSourceMain = recordId & StringTable.GetString2(88768) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88772))) & StringTable.GetString2(88776)
                        fileSourceMain = sourceDir & fileSourceMain
                        If File.Exists(fileSourceMain) Then
                            File.Delete(fileSourceMain)
                        End If

                        fileSourceThumb = recordId & StringTable.GetString2(88780) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88784))) & StringTable.GetString2(88788)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        If File.Exists(fileSourceThumb) Then
                            File.Delete(fileSourceThumb)
                        End If

                        If CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88792))) = 1 Then
                            label = cipher.Decrypt(CStr(fileTable.Rows(iCnt)(StringTable.GetString2(88796))))
                        Else
                            label = CStr(fileTable.Rows(iCnt)(StringTable.GetString2(88800)))
                        End If

                        ' Directories are rebuilt for the move, with their own string-table
                        ' pieces.
                        sourceDir = basePath & StringTable.GetString2(88804)
                        destDir = basePath & StringTable.GetString2(88808)

                        fileSourceMain = subFolder & StringTable.GetString2(88812) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88816))) & StringTable.GetString2(88820) & label & StringTable.GetString2(88824)
                        fileSourceMain = sourceDir & fileSourceMain
                        fileDestMain = recordId & StringTable.GetString2(88828) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88832))) & StringTable.GetString2(88836)
                        fileDestMain = destDir & fileDestMain
                        ' File.Move throws IOException when the target already exists, unlike the
                        ' overwriting copy in mode 1. That exception ends the loop through the
                        ' Catch. After a successful move the source file no longer exists.
                        If File.Exists(fileSourceMain) Then
                            File.Move(fileSourceMain, fileDestMain)
                        End If

                        fileSourceThumb = subFolder & StringTable.GetString2(88840) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88844))) & StringTable.GetString2(88848) & label & StringTable.GetString2(88852)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        fileDestThumb = recordId & StringTable.GetString2(88856) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88860))) & StringTable.GetString2(88864)
                        fileDestThumb = destDir & fileDestThumb
                        ' If the main move succeeded and this move throws, the main file stays
                        ' moved while the thumb stays at its source.
                        If File.Exists(fileSourceThumb) Then
                            File.Move(fileSourceThumb, fileDestThumb)
                        End If

                    ElseIf fileTable.Rows(iCnt)(StringTable.GetString2(88868)) = StringTable.GetString2(88872) Then
                        ' The third branch in mode 2 only deletes files, and it matches mode 1
                        ' step for step.
                        sourceDir = basePath & StringTable.GetString2(88876)

                        fileSourceMain = recordId & StringTable.GetString2(88880) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88884))) & StringTable.GetString2(88888)
                        fileSourceMain = sourceDir & fileSourceMain
                        If File.Exists(fileSourceMain) Then
                            File.Delete(fileSourceMain)
                        End If

                        fileSourceThumb = recordId & StringTable.GetString2(88892) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88896))) & StringTable.GetString2(88900)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        If File.Exists(fileSourceThumb) Then
                            File.Delete(fileSourceThumb)
                        End If

                        If CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88904))) = 1 Then
                            label = cipher.Decrypt(CStr(fileTable.Rows(iCnt)(StringTable.GetString2(88908))))
                        Else
                            label = CStr(fileTable.Rows(iCnt)(StringTable.GetString2(88912)))
                        End If

                        ' The label-based main source is deleted from this basePath-derived
                        ' directory.
                        sourceDir = basePath & StringTable.GetString2(88916)
                        fileSourceMain = subFolder & StringTable.GetString2(88920) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88924))) & StringTable.GetString2(88928) & label & StringTable.GetString2(88932)
                        fileSourceMain = sourceDir & fileSourceMain
                        If File.Exists(fileSourceMain) Then
                            File.Delete(fileSourceMain)
                        End If

                        ' As in mode 1, this directory is built from basePath and follows
                        ' ShowParameters.
                        sourceDir = basePath & StringTable.GetString2(88936)
                        ' This thumb name uses the same pattern as the thumb source in the move
                        ' branch above.
                        fileSourceThumb = subFolder & StringTable.GetString2(88940) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(88944))) & StringTable.GetString2(88948) & label & StringTable.GetString2(88952)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        If File.Exists(fileSourceThumb) Then
                            File.Delete(fileSourceThumb)
                        End If
                    End If
                Next

            ElseIf intAdjust = 3 Then
                ' Mode 3 repeats mode 2 with FocusIndex in place of HoverIndex, both in this
                ' lookup and in the per-row query.
                zParams = StringTable.GetString2(88956) & FocusIndex & ""
                recordId = CInt(Val(DatabaseModule.QueryString(zParams)))

                If Not Directory.Exists(basePath & StringTable.GetString2(88960)) Then
                    Directory.CreateDirectory(basePath & StringTable.GetString2(88964))
                End If

                ' The loop and three-way test are the same as in the other modes. Rows that match
                ' no test are left alone.
                For iCnt As Integer = 0 To fileTable.Rows.Count - 1
                    ' Both comparisons are evaluated for every row, because VB Or does not
                    ' short-circuit.
                    If fileTable.Rows(iCnt)(StringTable.GetString2(88968)) = StringTable.GetString2(88972) Or fileTable.Rows(iCnt)(StringTable.GetString2(88976)) = StringTable.GetString2(88980) Then
                        label = CStr(fileTable.Rows(iCnt)(StringTable.GetString2(88984)))

                        ' FocusIndex is concatenated into the query text, and the plain label is
                        ' passed as the named parameter.
                        zParams = StringTable.GetString2(88988) & Val(fileTable.Rows(iCnt)(StringTable.GetString2(88992))) & StringTable.GetString2(88996) & FocusIndex & StringTable.GetString2(89000)
                        dictparm.Clear()
                        dictparm.Add(StringTable.GetString2(89004), label)
                        photoNumber = CInt(Val(DatabaseModule.ExecuteScalarString(zParams, dictparm)))

                        ' Only a positive queried number leads to the copies below. A zero result
                        ' skips the row.
                        If photoNumber > 0 Then
                            If CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89008))) = 1 Then
                                label = cipher.Decrypt(CStr(fileTable.Rows(iCnt)(StringTable.GetString2(89012))))
                            End If

                            sourceDir = basePath & StringTable.GetString2(89016)
                            destDir = basePath & StringTable.GetString2(89020)

                            fileSourceMain = subFolder & StringTable.GetString2(89024) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89028))) & StringTable.GetString2(89032) & label & StringTable.GetString2(89036)
                            fileSourceMain = sourceDir & fileSourceMain
                            fileDestMain = recordId & StringTable.GetString2(89040) & photoNumber & StringTable.GetString2(89044)
                            fileDestMain = destDir & fileDestMain

                            ' The delete comes before the copy because File.Copy without overwrite
                            ' would throw on an existing target.
                            If File.Exists(fileSourceMain) Then
                                If File.Exists(fileDestMain) Then
                                    File.Delete(fileDestMain)
                                End If
                                File.Copy(fileSourceMain, fileDestMain)
                            End If

                            fileSourceThumb = subFolder & StringTable.GetString2(89048) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89052))) & StringTable.GetString2(89056) & label & StringTable.GetString2(89060)
                            fileSourceThumb = sourceDir & fileSourceThumb
                            fileDestThumb = recordId & StringTable.GetString2(89064) & photoNumber & StringTable.GetString2(89068)
                            fileDestThumb = destDir & fileDestThumb

                            ' The thumb target is deleted even when no source exists to replace
                            ' it.
                            If File.Exists(fileDestThumb) Then
                                File.Delete(fileDestThumb)
                            End If
                            If File.Exists(fileSourceThumb) Then
                                File.Copy(fileSourceThumb, fileDestThumb)
                            End If
                        End If

                    ElseIf fileTable.Rows(iCnt)(StringTable.GetString2(89072)) = StringTable.GetString2(89076) Then
                        ' Replacement starts by removing the recordId-named pair, whether or not
                        ' the move sources below exist.
                        sourceDir = basePath & StringTable.GetString2(89080)

                        fileSourceMain = recordId & StringTable.GetString2(89084) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89088))) & StringTable.GetString2(89092)
                        fileSourceMain = sourceDir & fileSourceMain
                        If File.Exists(fileSourceMain) Then
                            File.Delete(fileSourceMain)
                        End If

                        fileSourceThumb = recordId & StringTable.GetString2(89096) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89100))) & StringTable.GetString2(89104)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        If File.Exists(fileSourceThumb) Then
                            File.Delete(fileSourceThumb)
                        End If

                        If CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89108))) = 1 Then
                            label = cipher.Decrypt(CStr(fileTable.Rows(iCnt)(StringTable.GetString2(89112))))
                        Else
                            label = CStr(fileTable.Rows(iCnt)(StringTable.GetString2(89116)))
                        End If

                        ' Move sources and targets use their own string-table pieces under
                        ' basePath.
                        sourceDir = basePath & StringTable.GetString2(89120)
                        destDir = basePath & StringTable.GetString2(89124)

                        fileSourceMain = subFolder & StringTable.GetString2(89128) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89132))) & StringTable.GetString2(89136) & label & StringTable.GetString2(89140)
                        fileSourceMain = sourceDir & fileSourceMain
                        fileDestMain = recordId & StringTable.GetString2(89144) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89148))) & StringTable.GetString2(89152)
                        fileDestMain = destDir & fileDestMain
                        ' Same rule as mode 2: the move throws if the target exists, and the Catch
                        ' then stops the loop.
                        If File.Exists(fileSourceMain) Then
                            File.Move(fileSourceMain, fileDestMain)
                        End If

                        fileSourceThumb = subFolder & StringTable.GetString2(89156) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89160))) & StringTable.GetString2(89164) & label & StringTable.GetString2(89168)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        fileDestThumb = recordId & StringTable.GetString2(89172) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89176))) & StringTable.GetString2(89180)
                        fileDestThumb = destDir & fileDestThumb
                        ' A missing thumb source is skipped quietly, while the main move above may
                        ' already have happened.
                        If File.Exists(fileSourceThumb) Then
                            File.Move(fileSourceThumb, fileDestThumb)
                        End If

                    ElseIf fileTable.Rows(iCnt)(StringTable.GetString2(89184)) = StringTable.GetString2(89188) Then
                        ' The third branch in mode 3 deletes both pairs and copies nothing, as in
                        ' the other modes.
                        sourceDir = basePath & StringTable.GetString2(89192)

                        fileSourceMain = recordId & StringTable.GetString2(89196) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89200))) & StringTable.GetString2(89204)
                        fileSourceMain = sourceDir & fileSourceMain
                        If File.Exists(fileSourceMain) Then
                            File.Delete(fileSourceMain)
                        End If

                        fileSourceThumb = recordId & StringTable.GetString2(89208) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89212))) & StringTable.GetString2(89216)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        If File.Exists(fileSourceThumb) Then
                            File.Delete(fileSourceThumb)
                        End If

                        ' The label comes from the decrypted or plain column, and the label-based
                        ' deletions below need it.
                        If CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89220))) = 1 Then
                            label = cipher.Decrypt(CStr(fileTable.Rows(iCnt)(StringTable.GetString2(89224))))
                        Else
                            label = CStr(fileTable.Rows(iCnt)(StringTable.GetString2(89228)))
                        End If

                        sourceDir = basePath & StringTable.GetString2(89232)
                        fileSourceMain = subFolder & StringTable.GetString2(89236) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89240))) & StringTable.GetString2(89244) & label & StringTable.GetString2(89248)
                        fileSourceMain = sourceDir & fileSourceMain
                        If File.Exists(fileSourceMain) Then
                            File.Delete(fileSourceMain)
                        End If

                        ' The thumb directory comes from basePath, so it follows ShowParameters in
                        ' the same way as in modes 1 and 2.
                        sourceDir = basePath & StringTable.GetString2(89252)
                        fileSourceThumb = subFolder & StringTable.GetString2(89256) & CInt(fileTable.Rows(iCnt)(StringTable.GetString2(89260))) & StringTable.GetString2(89264) & label & StringTable.GetString2(89268)
                        fileSourceThumb = sourceDir & fileSourceThumb
                        If File.Exists(fileSourceThumb) Then
                            File.Delete(fileSourceThumb)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ' The log entry joins _logPrefix with a string-table piece and includes the full
            ' exception text. Nothing is rethrown, so the caller sees a normal return even when
            ' the loop stopped partway.
            AppState.HandleError(_logPrefix & StringTable.GetString2(89272), ex.ToString, "")
        Finally
            ' Setting cipher to Nothing only clears this local reference. If an exception came
            ' before the cipher was created, the variable is already Nothing and this line is
            ' harmless.
            cipher = Nothing
        End Try
    End Sub

End Class
