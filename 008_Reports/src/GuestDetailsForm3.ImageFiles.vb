' Keeps two image files per table row in step with that row's status, using one of three passes
' chosen by the form's Action. If Action matches none of the three values, nothing is done. Each
' pass walks the rows and skips those flagged 1. For every other row it looks up a record number
' from two row values through DatabaseModule, then does one of three things by status: copies
' source images into a target folder under names built from that number, deletes old copies before
' copying new ones, or deletes files outright. Every path starts from one base folder worked out
' before the loop, and the parameter dictionary, file name variables and recordId are reused from
' row to row. Any exception ends the pass and is reported through AppState.HandleError.
Imports System.IO

Partial Public Class GuestDetailsForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Walks every row of table and keeps each row's two image files in step with its status: copy
    ''' over, replace, or delete. prefix starts every source file name. Rows are handled in order,
    ''' and a single Try covers them all.
    ''' </summary>
    Private Sub CopyRowFiles(ByVal table As DataTable, ByVal prefix As String)
        ' Created inside the Try, so a failure before that point still reaches the Catch. After
        ' each Clear it holds exactly the two entries added for the current row.
        Dim parameters As Dictionary(Of String, String)
        ' Each row starts again from 0 and takes the lookup's number only when the lookup finds
        ' rows, so a row whose lookup finds nothing is named with 0, never with another row's
        ' number. The string result is converted to Integer here, and
        ' non-numeric text raises InvalidCastException into the Catch.
        Dim recordId As Integer = Nothing
        ' Holds one row value that goes near the end of every source name built for copying and
        ' for the final deletions. The first deletions of the second and third statuses name files
        ' without it.
        Dim fileKey As String
        ' sourceFolder and targetFolder are set again in every branch before they are used, so a
        ' value left over from an earlier row is never read.
        Dim sourceFolder As String = ""
        Dim targetFolder As String = ""
        ' Each of the four file variables first holds a bare name and then, one line later, the
        ' full path with its folder in front. Only the full path is passed to File calls.
        Dim firstFile As String = ""
        Dim firstTarget As String = ""
        Dim secondFile As String = ""
        Dim secondTarget As String = ""
        ' Each action loads its lookup text from its own string-table entry, so the three passes
        ' may run different queries.
        Dim queryText As String = ""
        ' Every folder below is basePath with a fixed piece appended, so this one value decides
        ' where all reads, copies and deletions happen.
        Dim basePath As String = ""
        ' One failure anywhere stops the remaining rows. Files already copied or deleted for
        ' earlier rows stay as they are, because nothing is rolled back.
        Try
            ' When ShowParameters is on, the branch name is part of every path. Pieces are joined
            ' with & and not Path.Combine, so any separator has to come from the pieces
            ' themselves.
            If AppSettings.ShowParameters = False Then
                ' Without ShowParameters, the root shared by all branches is the picture folder
                ' plus one fixed piece.
                basePath = AppState.PictureFolder & Resources2.StringTable.GetString2(159944)
            Else
                ' BranchName is read once here, so a change to it while rows are being processed
                ' has no effect on this pass.
                basePath = AppState.PictureFolder & Resources2.StringTable.GetString2(159948) & AppState.BranchName & Resources2.StringTable.GetString2(159952)
            End If
            ' One dictionary serves every row and is cleared before each lookup.
            parameters = New Dictionary(Of String, String)
            ' The three Action tests form an If/ElseIf chain with no Else. An Action that matches
            ' none of them leaves every file alone and raises nothing.
            If Me.Action = Resources2.StringTable.GetString2(159956) Then
                ' The folder is created before the loop so File.Copy into it cannot fail for a
                ' missing directory. The third action does not do this.
                If Not Directory.Exists(basePath & Resources2.StringTable.GetString2(159960)) Then
                    ' Directory.CreateDirectory also creates any missing parent folders, and it
                    ' does nothing when the folder already exists.
                    Directory.CreateDirectory(basePath & Resources2.StringTable.GetString2(159964))
                End If
                ' The upper bound is evaluated once when the loop starts. An empty table gives
                ' Count - 1 = -1, so the body never runs.
                For rowIndex As Integer = 0 To table.Rows.Count - 1
                    ' Rows whose value converts to 1 are skipped entirely. CInt throws on DBNull
                    ' or non-numeric text, and that ends the whole pass.
                    If CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(159968))) <> 1 Then
                        ' Reset before each row. Without the reset, a row whose lookup is skipped
                        ' or finds nothing would reuse the previous row's number and write over
                        ' that row's target files.
                        recordId = 0
                        ' In this action the lookup is skipped for rows holding this value, so
                        ' recordId stays 0 for them.
                        If table.Rows(rowIndex)(Resources2.StringTable.GetString2(159972)) <> Resources2.StringTable.GetString2(159976) Then
                            queryText = Resources2.StringTable.GetString2(159980)
                            With parameters
                                ' Dictionary.Add throws ArgumentException on a duplicate key.
                                ' Without Clear, the second row's lookup would fail.
                                .Clear()
                                ' CStr throws InvalidCastException when the row value is DBNull.
                                ' That ends the whole pass in the Catch before any file for this
                                ' row is touched.
                                .Add(Resources2.StringTable.GetString2(159984), CStr(table.Rows(rowIndex)(Resources2.StringTable.GetString2(159988))))
                                ' Both parameter values come from the current row, so two rows
                                ' with the same pair of values get the same recordId and therefore
                                ' the same target names.
                                .Add(Resources2.StringTable.GetString2(159992), CStr(table.Rows(rowIndex)(Resources2.StringTable.GetString2(159996))))
                            End With
                            ' The same query runs twice: once to test for rows, then once to read
                            ' the value.
                            If DatabaseModule.QueryHasRowsWithParameters(queryText, parameters) Then
                                recordId = DatabaseModule.ExecuteScalarString(queryText, parameters)
                            End If
                        End If
                        ' A row with an empty status is handled the same as this status, by
                        ' copying over and replacing what is there.
                        If table.Rows(rowIndex)(Resources2.StringTable.GetString2(160000)) = Resources2.StringTable.GetString2(160004) Or table.Rows(rowIndex)(Resources2.StringTable.GetString2(160008)) = "" Then
                            ' The key is read before any path is built because both source names
                            ' in this branch contain it.
                            fileKey = table.Rows(rowIndex)(Resources2.StringTable.GetString2(160012))
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160016)
                            targetFolder = basePath & Resources2.StringTable.GetString2(160020)
                            ' CInt rounds halves to even, so a stored 2.5 gives "2" and 3.5 gives
                            ' "4" in the file name.
                            firstFile = prefix & Resources2.StringTable.GetString2(160024) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160028)))) & Resources2.StringTable.GetString2(160032) & fileKey & Resources2.StringTable.GetString2(160036)
                            ' The source name is prefix, a fixed piece, the rounded row number,
                            ' another piece, fileKey and a suffix. The folder is put in front only
                            ' at this step.
                            firstFile = sourceFolder & firstFile
                            ' The target name starts with the looked-up number, for example 42
                            ' gives "42" followed by the suffix. With no lookup result it is "0".
                            firstTarget = recordId & Resources2.StringTable.GetString2(160040)
                            ' Target names use only recordId and a suffix, with no prefix or
                            ' fileKey. Sources with different keys but the same recordId therefore
                            ' land on the same target path.
                            firstTarget = targetFolder & firstTarget
                            ' File.Copy without overwrite throws IOException if the target exists,
                            ' so the old target is deleted first. If the source is missing,
                            ' nothing changes for this file.
                            If File.Exists(firstFile) = True Then
                                If File.Exists(firstTarget) Then
                                    ' When two rows share a recordId, including rows both left at
                                    ' 0, the later row deletes and replaces the earlier row's
                                    ' target here.
                                    File.Delete(firstTarget)
                                End If
                                ' The source file stays in place: this branch copies and never
                                ' moves or deletes its sources.
                                File.Copy(firstFile, firstTarget)
                            End If
                            ' The two files are checked separately, so one can be replaced while
                            ' the other is left alone.
                            secondFile = prefix & Resources2.StringTable.GetString2(160044) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160048)))) & Resources2.StringTable.GetString2(160052) & fileKey & Resources2.StringTable.GetString2(160056)
                            secondFile = sourceFolder & secondFile
                            ' recordId is an Integer and & turns it into its decimal text, so 7
                            ' becomes "7" with no padding.
                            secondTarget = recordId & Resources2.StringTable.GetString2(160060)
                            secondTarget = targetFolder & secondTarget
                            If File.Exists(secondFile) = True Then
                                If File.Exists(secondTarget) Then
                                    File.Delete(secondTarget)
                                End If
                                File.Copy(secondFile, secondTarget)
                            End If
                        ElseIf table.Rows(rowIndex)(Resources2.StringTable.GetString2(160064)) = Resources2.StringTable.GetString2(160068) Then
                            ' Here fileKey is read at the start because the copy step later in the
                            ' branch needs it, although the deletions before that step do not.
                            fileKey = table.Rows(rowIndex)(Resources2.StringTable.GetString2(160072))
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160076)
                            ' In this action the old file name is the row value alone. The other
                            ' two actions put recordId in front of it.
                            firstFile = CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160080)))) & Resources2.StringTable.GetString2(160084)
                            ' The deleted file lives in this branch's first folder. A row value of
                            ' 7 gives "7" followed by the suffix.
                            firstFile = sourceFolder & firstFile
                            If File.Exists(firstFile) Then
                                ' Deletion happens before the copy. If the new source file is
                                ' missing, the old file is still gone and nothing takes its place.
                                File.Delete(firstFile)
                            End If
                            secondFile = CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160088)))) & Resources2.StringTable.GetString2(160092)
                            secondFile = sourceFolder & secondFile
                            ' File.Delete does not throw for an absent file, but it does raise
                            ' DirectoryNotFoundException for a missing folder, and the Exists test
                            ' avoids both cases.
                            If File.Exists(secondFile) Then
                                File.Delete(secondFile)
                            End If
                            ' Both folder variables are reassigned for the copy step, so the
                            ' deletion folder above is not reused as a copy source.
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160096)
                            targetFolder = basePath & Resources2.StringTable.GetString2(160100)
                            ' Same name shape as in the first status branch: prefix, piece,
                            ' rounded row number, piece, fileKey and suffix.
                            firstFile = prefix & Resources2.StringTable.GetString2(160104) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160108)))) & Resources2.StringTable.GetString2(160112) & fileKey & Resources2.StringTable.GetString2(160116)
                            firstFile = sourceFolder & firstFile
                            firstTarget = recordId & Resources2.StringTable.GetString2(160120)
                            firstTarget = targetFolder & firstTarget
                            ' No delete is done first here. An existing target is overwritten by
                            ' File.Copy.
                            If File.Exists(firstFile) = True Then
                                ' Copying with overwrite True replaces an existing target in one
                                ' call. A read-only or locked target still raises an exception
                                ' into the Catch.
                                File.Copy(firstFile, firstTarget, True)
                            End If
                            secondFile = prefix & Resources2.StringTable.GetString2(160124) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160128)))) & Resources2.StringTable.GetString2(160132) & fileKey & Resources2.StringTable.GetString2(160136)
                            secondFile = sourceFolder & secondFile
                            secondTarget = recordId & Resources2.StringTable.GetString2(160140)
                            secondTarget = targetFolder & secondTarget
                            If File.Exists(secondFile) = True Then
                                ' The second copy runs even when the first source was missing, so
                                ' the two images of a row are replaced independently.
                                File.Copy(secondFile, secondTarget, True)
                            End If
                        ElseIf table.Rows(rowIndex)(Resources2.StringTable.GetString2(160144)) = Resources2.StringTable.GetString2(160148) Then
                            ' This status only deletes. targetFolder is not set here and no copy
                            ' follows.
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160152)
                            firstFile = CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160156)))) & Resources2.StringTable.GetString2(160160)
                            firstFile = sourceFolder & firstFile
                            If File.Exists(firstFile) Then
                                File.Delete(firstFile)
                            End If
                            secondFile = CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160164)))) & Resources2.StringTable.GetString2(160168)
                            secondFile = sourceFolder & secondFile
                            If File.Exists(secondFile) Then
                                File.Delete(secondFile)
                            End If
                            ' fileKey is read only now because the first two deletions do not use
                            ' it.
                            fileKey = table.Rows(rowIndex)(Resources2.StringTable.GetString2(160172))
                            ' The names built from this folder have the same shape as the copy
                            ' sources in the other branches: prefix, pieces, rounded row number
                            ' and fileKey.
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160176)
                            firstFile = prefix & Resources2.StringTable.GetString2(160180) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160184)))) & Resources2.StringTable.GetString2(160188) & fileKey & Resources2.StringTable.GetString2(160192)
                            firstFile = sourceFolder & firstFile
                            If File.Exists(firstFile) Then
                                File.Delete(firstFile)
                            End If
                            secondFile = prefix & Resources2.StringTable.GetString2(160196) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160200)))) & Resources2.StringTable.GetString2(160204) & fileKey & Resources2.StringTable.GetString2(160208)
                            secondFile = sourceFolder & secondFile
                            If File.Exists(secondFile) Then
                                ' Each of the four deletions is checked on its own, so any mix of
                                ' missing files is passed over without error.
                                File.Delete(secondFile)
                            End If
                        End If
                    End If
                Next
            ElseIf Me.Action = Resources2.StringTable.GetString2(160212) Then
                ' The second action creates its folder the same way, before any row is read.
                If Not Directory.Exists(basePath & Resources2.StringTable.GetString2(160216)) Then
                    Directory.CreateDirectory(basePath & Resources2.StringTable.GetString2(160220))
                End If
                ' Same row walk as the first action. The lookup runs for every row not flagged 1,
                ' and the old file names include recordId.
                For rowIndex As Integer = 0 To table.Rows.Count - 1
                    If CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160224))) <> 1 Then
                        recordId = 0
                        queryText = Resources2.StringTable.GetString2(160228)
                        With parameters
                            .Clear()
                            ' As in the first action, DBNull in either column makes CStr throw and
                            ' ends the pass.
                            .Add(Resources2.StringTable.GetString2(160232), CStr(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160236))))
                            .Add(Resources2.StringTable.GetString2(160240), CStr(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160244))))
                        End With
                        If DatabaseModule.QueryHasRowsWithParameters(queryText, parameters) Then
                            ' When the lookup finds rows, recordId takes that number. Otherwise it
                            ' stays 0 from the reset above.
                            recordId = DatabaseModule.ExecuteScalarString(queryText, parameters)
                        End If
                        ' Or does not short-circuit, so both comparisons run on every row even
                        ' when the first is already True.
                        If table.Rows(rowIndex)(Resources2.StringTable.GetString2(160248)) = Resources2.StringTable.GetString2(160252) Or table.Rows(rowIndex)(Resources2.StringTable.GetString2(160256)) = "" Then
                            fileKey = table.Rows(rowIndex)(Resources2.StringTable.GetString2(160260))
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160264)
                            targetFolder = basePath & Resources2.StringTable.GetString2(160268)
                            firstFile = prefix & Resources2.StringTable.GetString2(160272) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160276)))) & Resources2.StringTable.GetString2(160280) & fileKey & Resources2.StringTable.GetString2(160284)
                            firstFile = sourceFolder & firstFile
                            firstTarget = recordId & Resources2.StringTable.GetString2(160288)
                            firstTarget = targetFolder & firstTarget
                            If File.Exists(firstFile) = True Then
                                If File.Exists(firstTarget) Then
                                    File.Delete(firstTarget)
                                End If
                                File.Copy(firstFile, firstTarget)
                            End If
                            secondFile = prefix & Resources2.StringTable.GetString2(160292) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160296)))) & Resources2.StringTable.GetString2(160300) & fileKey & Resources2.StringTable.GetString2(160304)
                            secondFile = sourceFolder & secondFile
                            secondTarget = recordId & Resources2.StringTable.GetString2(160308)
                            secondTarget = targetFolder & secondTarget
                            If File.Exists(secondFile) = True Then
                                If File.Exists(secondTarget) Then
                                    File.Delete(secondTarget)
                                End If
                                File.Copy(secondFile, secondTarget)
                            End If
                        ElseIf table.Rows(rowIndex)(Resources2.StringTable.GetString2(160312)) = Resources2.StringTable.GetString2(160316) Then
                            fileKey = table.Rows(rowIndex)(Resources2.StringTable.GetString2(160320))
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160324)
                            ' Old file names here combine recordId with the row value. A row whose
                            ' lookup found nothing is named with 0.
                            firstFile = recordId & Resources2.StringTable.GetString2(160328) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160332)))) & Resources2.StringTable.GetString2(160336)
                            ' With recordId 42 and a row value of 7, the deleted name is "42", a
                            ' fixed piece, "7" and a suffix, all inside this branch's first
                            ' folder.
                            firstFile = sourceFolder & firstFile
                            If File.Exists(firstFile) Then
                                File.Delete(firstFile)
                            End If
                            ' Built like the first deletion name but from its own column entry, so
                            ' the two old files are removed independently.
                            secondFile = recordId & Resources2.StringTable.GetString2(160340) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160344)))) & Resources2.StringTable.GetString2(160348)
                            secondFile = sourceFolder & secondFile
                            If File.Exists(secondFile) Then
                                File.Delete(secondFile)
                            End If
                            ' The folders change for the copy step in the same way as in the first
                            ' action's replace branch.
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160352)
                            targetFolder = basePath & Resources2.StringTable.GetString2(160356)
                            firstFile = prefix & Resources2.StringTable.GetString2(160360) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160364)))) & Resources2.StringTable.GetString2(160368) & fileKey & Resources2.StringTable.GetString2(160372)
                            firstFile = sourceFolder & firstFile
                            ' Unlike the deletion names, the target name has no row value, only
                            ' recordId and a suffix.
                            firstTarget = recordId & Resources2.StringTable.GetString2(160376)
                            firstTarget = targetFolder & firstTarget
                            ' As in the first action, an existing target is overwritten.
                            If File.Exists(firstFile) = True Then
                                File.Copy(firstFile, firstTarget, True)
                            End If
                            secondFile = prefix & Resources2.StringTable.GetString2(160380) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160384)))) & Resources2.StringTable.GetString2(160388) & fileKey & Resources2.StringTable.GetString2(160392)
                            secondFile = sourceFolder & secondFile
                            secondTarget = recordId & Resources2.StringTable.GetString2(160396)
                            secondTarget = targetFolder & secondTarget
                            If File.Exists(secondFile) = True Then
                                File.Copy(secondFile, secondTarget, True)
                            End If
                        ElseIf table.Rows(rowIndex)(Resources2.StringTable.GetString2(160400)) = Resources2.StringTable.GetString2(160404) Then
                            ' In this status the second action deletes files named from recordId
                            ' and the row value, where the first action used the row value alone.
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160408)
                            firstFile = recordId & Resources2.StringTable.GetString2(160412) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160416)))) & Resources2.StringTable.GetString2(160420)
                            firstFile = sourceFolder & firstFile
                            If File.Exists(firstFile) Then
                                File.Delete(firstFile)
                            End If
                            secondFile = recordId & Resources2.StringTable.GetString2(160424) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160428)))) & Resources2.StringTable.GetString2(160432)
                            secondFile = sourceFolder & secondFile
                            If File.Exists(secondFile) Then
                                File.Delete(secondFile)
                            End If
                            ' As in the first action, fileKey is read only after the old files are
                            ' deleted.
                            fileKey = table.Rows(rowIndex)(Resources2.StringTable.GetString2(160436))
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160440)
                            ' The name shape matches the copy sources of the replace branches:
                            ' prefix, rounded row number and fileKey.
                            firstFile = prefix & Resources2.StringTable.GetString2(160444) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160448)))) & Resources2.StringTable.GetString2(160452) & fileKey & Resources2.StringTable.GetString2(160456)
                            firstFile = sourceFolder & firstFile
                            If File.Exists(firstFile) Then
                                File.Delete(firstFile)
                            End If
                            secondFile = prefix & Resources2.StringTable.GetString2(160460) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160464)))) & Resources2.StringTable.GetString2(160468) & fileKey & Resources2.StringTable.GetString2(160472)
                            secondFile = sourceFolder & secondFile
                            If File.Exists(secondFile) Then
                                File.Delete(secondFile)
                            End If
                        End If
                    End If
                Next
            ElseIf Me.Action = "" Then
                ' This pass creates no folder first. A copy into a missing target folder raises
                ' DirectoryNotFoundException and ends the pass in the Catch.
                For rowIndex As Integer = 0 To table.Rows.Count - 1
                    ' A flag value that converts to 1 skips the row here too. DBNull or
                    ' non-numeric text makes CInt throw.
                    If CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160476))) <> 1 Then
                        recordId = 0
                        queryText = Resources2.StringTable.GetString2(160480)
                        With parameters
                            .Clear()
                            .Add(Resources2.StringTable.GetString2(160484), CStr(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160488))))
                            .Add(Resources2.StringTable.GetString2(160492), CStr(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160496))))
                        End With
                        ' The lookup is not guarded by status here, as in the second action.
                        If DatabaseModule.QueryHasRowsWithParameters(queryText, parameters) Then
                            ' recordId stays 0 unless the lookup finds rows, so for such rows both
                            ' the deletion names and the target names below start with "0".
                            recordId = DatabaseModule.ExecuteScalarString(queryText, parameters)
                        End If
                        If table.Rows(rowIndex)(Resources2.StringTable.GetString2(160500)) = Resources2.StringTable.GetString2(160504) Or table.Rows(rowIndex)(Resources2.StringTable.GetString2(160508)) = "" Then
                            fileKey = table.Rows(rowIndex)(Resources2.StringTable.GetString2(160512))
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160516)
                            targetFolder = basePath & Resources2.StringTable.GetString2(160520)
                            firstFile = prefix & Resources2.StringTable.GetString2(160524) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160528)))) & Resources2.StringTable.GetString2(160532) & fileKey & Resources2.StringTable.GetString2(160536)
                            firstFile = sourceFolder & firstFile
                            firstTarget = recordId & Resources2.StringTable.GetString2(160540)
                            firstTarget = targetFolder & firstTarget
                            If File.Exists(firstFile) = True Then
                                If File.Exists(firstTarget) Then
                                    File.Delete(firstTarget)
                                End If
                                ' The target name depends only on recordId, so rows sharing it
                                ' replace each other's copies here and the last row wins.
                                File.Copy(firstFile, firstTarget)
                            End If
                            secondFile = prefix & Resources2.StringTable.GetString2(160544) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160548)))) & Resources2.StringTable.GetString2(160552) & fileKey & Resources2.StringTable.GetString2(160556)
                            secondFile = sourceFolder & secondFile
                            secondTarget = recordId & Resources2.StringTable.GetString2(160560)
                            secondTarget = targetFolder & secondTarget
                            If File.Exists(secondFile) = True Then
                                If File.Exists(secondTarget) Then
                                    File.Delete(secondTarget)
                                End If
                                File.Copy(secondFile, secondTarget)
                            End If
                        ElseIf table.Rows(rowIndex)(Resources2.StringTable.GetString2(160564)) = Resources2.StringTable.GetString2(160568) Then
                            fileKey = table.Rows(rowIndex)(Resources2.StringTable.GetString2(160572))
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160576)
                            ' Old names here use the recordId-and-row-value shape of the second
                            ' action, not the row value alone as in the first.
                            firstFile = recordId & Resources2.StringTable.GetString2(160580) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160584)))) & Resources2.StringTable.GetString2(160588)
                            firstFile = sourceFolder & firstFile
                            If File.Exists(firstFile) Then
                                File.Delete(firstFile)
                            End If
                            secondFile = recordId & Resources2.StringTable.GetString2(160592) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160596)))) & Resources2.StringTable.GetString2(160600)
                            secondFile = sourceFolder & secondFile
                            If File.Exists(secondFile) Then
                                File.Delete(secondFile)
                            End If
                            ' The copy-step folders are reassigned after the deletions, so the
                            ' deletion folder is never used as a copy source.
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160604)
                            targetFolder = basePath & Resources2.StringTable.GetString2(160608)
                            firstFile = prefix & Resources2.StringTable.GetString2(160612) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160616)))) & Resources2.StringTable.GetString2(160620) & fileKey & Resources2.StringTable.GetString2(160624)
                            firstFile = sourceFolder & firstFile
                            firstTarget = recordId & Resources2.StringTable.GetString2(160628)
                            firstTarget = targetFolder & firstTarget
                            ' An existing target is overwritten.
                            If File.Exists(firstFile) = True Then
                                File.Copy(firstFile, firstTarget, True)
                            End If
                            secondFile = prefix & Resources2.StringTable.GetString2(160632) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160636)))) & Resources2.StringTable.GetString2(160640) & fileKey & Resources2.StringTable.GetString2(160644)
                            secondFile = sourceFolder & secondFile
                            secondTarget = recordId & Resources2.StringTable.GetString2(160648)
                            secondTarget = targetFolder & secondTarget
                            If File.Exists(secondFile) = True Then
                                ' A missing second source leaves the second target as it was, even
                                ' when the first target was replaced.
                                File.Copy(secondFile, secondTarget, True)
                            End If
                        ElseIf table.Rows(rowIndex)(Resources2.StringTable.GetString2(160652)) = Resources2.StringTable.GetString2(160656) Then
                            ' This status of the third action only deletes, and targetFolder is
                            ' left unset in this branch.
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160660)
                            firstFile = recordId & Resources2.StringTable.GetString2(160664) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160668)))) & Resources2.StringTable.GetString2(160672)
                            firstFile = sourceFolder & firstFile
                            If File.Exists(firstFile) Then
                                File.Delete(firstFile)
                            End If
                            secondFile = recordId & Resources2.StringTable.GetString2(160676) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160680)))) & Resources2.StringTable.GetString2(160684)
                            secondFile = sourceFolder & secondFile
                            If File.Exists(secondFile) Then
                                File.Delete(secondFile)
                            End If
                            ' fileKey is read here, after the first two deletions, and only the
                            ' last two names use it.
                            fileKey = table.Rows(rowIndex)(Resources2.StringTable.GetString2(160688))
                            ' This path starts from basePath, so it includes the branch part when
                            ' ShowParameters is on.
                            sourceFolder = basePath & Resources2.StringTable.GetString2(160692)
                            ' Same name shape as the copy sources, and each of the two deletions
                            ' is tested separately.
                            firstFile = prefix & Resources2.StringTable.GetString2(160696) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160700)))) & Resources2.StringTable.GetString2(160704) & fileKey & Resources2.StringTable.GetString2(160708)
                            firstFile = sourceFolder & firstFile
                            If File.Exists(firstFile) Then
                                File.Delete(firstFile)
                            End If
                            secondFile = prefix & Resources2.StringTable.GetString2(160712) & CStr(CInt(table.Rows(rowIndex)(Resources2.StringTable.GetString2(160716)))) & Resources2.StringTable.GetString2(160720) & fileKey & Resources2.StringTable.GetString2(160724)
                            secondFile = sourceFolder & secondFile
                            If File.Exists(secondFile) Then
                                ' After this last deletion, control moves on to the next row.
                                ' Nothing in the pass reports which files were changed.
                                File.Delete(secondFile)
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Only the message reaches the user. The exception's type and stack are not passed on,
            ' and the last argument is always empty.
            AppState.HandleError(Me.CaptionPrefix & Resources2.StringTable.GetString2(160728), ex.Message, "")
        Finally
        End Try
    End Sub

End Class
