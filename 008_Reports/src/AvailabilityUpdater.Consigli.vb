' Saves a list of numeric codes for the current record and spreads the work to related tables,
' image folders and a booking helper. ApplyAction is the entry point: BuildCodeList normalises the
' incoming bracketed list, a subject number picks one of ProcessItemList, ProcessGroupList,
' ProcessIdList or RunStatement, and then RateImporter.RunBookingProcedure runs once per code.
' ProcessItemList and ProcessGroupList each map their codes to other codes and pass them to
' ProcessIdList, which maps again and ends in RunStatement. The remaining public routines run
' single commands on AppState.DbConnection, and the private ones copy or delete image files.
' Failures are reported through AppState.HandleError with _errorPrefix and are not rethrown.
Imports ZALDETIA.Libraries
Imports System.IO
Imports System.Net.Mail

Imports ZALDETIA.Controls

Imports System.Data.SqlClient

Partial Public Class AvailabilityUpdater

#Region " Classe principale"
#End Region

#Region " Salvataggio "

    ''' <summary>
    ''' Salva un consiglio nel database
    ''' </summary>
    ''' <param name="soggetto">soggetto (consorzio, azienda agricola, squadra calcio, ecc ecc
    ''' </param>
    ''' <param name="conspCod">Codice</param>
    ''' <returns>Boolean</returns>
    Public Function ApplyAction(ByVal soggetto As Integer, ByVal conspCod As String) As Boolean

#Region " Dichiarazioni "
        ' consp holds the codes read back from the normalised list, and ctlAnaCap is created only
        ' when that list is not empty.
        Dim consp As System.Collections.ArrayList
        Dim ctlAnaCap As RateImporter
#End Region

        Try

            ' BuildCodeList throws on a non-numeric item, and its caller catches that, so such
            ' input makes ApplyAction return False before any statement runs.
            If conspCod <> "" Then
                conspCod = BuildCodeList(conspCod)
            End If

            ' The subject number picks the routine: 4 goes to ProcessItemList, 1 to
            ' ProcessGroupList, 2 to ProcessIdList and 3 to RunStatement. Any other value runs
            ' none of them, but the booking loop below still runs with that number.
            If soggetto = 4 Then
                ProcessItemList(conspCod)
            End If

            If soggetto = 1 Then
                'Gestione del consiglio al consorzio del biologico 
                ProcessGroupList(conspCod)
            End If

            If soggetto = 2 Then
                'Gestione del consiglio al consorzio del tipico
                ProcessIdList(conspCod)
            End If

            If soggetto = 3 Then
                ' False selects the first of RunStatement's two closing fragments.
                RunStatement(conspCod, False)
            End If

            ' The booking step runs after the subject-specific statements have been issued, so
            ' those statements are sent first.
            If conspCod <> "" Then
                ' For the booking call, subject 4 is passed on as 1. For example, subject 4 with
                ' codes 7 and 12 gives RunBookingProcedure(1, 7, False) and then
                ' RunBookingProcedure(1, 12, False).
                If soggetto = 4 Then soggetto = 1

#Region " Gestione delle razze "
                consp = New System.Collections.ArrayList
                consp.Clear()
                ' Mid drops the first and last characters before splitting, which is the same
                ' parsing that BuildCodeList applies to its own input. The text rebuilt by
                ' BuildCodeList must therefore split again on the 27640 string.
                consp.AddRange(Split(Mid(conspCod, 2, Len(conspCod) - 2), Resources2.StringTable.GetString2(27640)))
#End Region

                ' SetOperatorId receives RecordId once, before the loop makes any
                ' RunBookingProcedure call.
                ctlAnaCap = New RateImporter()

                'Ciclo per ogni razza
                ctlAnaCap.SetOperatorId(Me.RecordId)
                For indexprdC = 0 To consp.Count - 1
                    ' Each element is converted with CInt. A failure here jumps to the Catch
                    ' block, and codes already processed are not undone.
                    ctlAnaCap.RunBookingProcedure(soggetto, CInt(consp(indexprdC)), False)
                Next

            End If

            ctlAnaCap = Nothing 'Distruggo il controllo animale

            ' True only means nothing threw inside this method. The four called routines catch and
            ' report their own errors, so a failed statement in one of them still ends here.
            Return True

        Catch ex As Exception
            ' Any exception, including one from BuildCodeList, is reported here and the caller
            ' receives False.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27644), ex.Message, "")
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Takes the outer characters off, splits on the 27640 string, and rewrites each item as a
    ''' plain integer. For example, an item " 007" is trimmed to "007" and CInt then CStr turns it
    ''' into "7". The items are joined with the 27724 string and wrapped in the 27728 and 27732
    ''' strings, which are the same pieces ProcessGroupList uses when it calls ProcessIdList.
    ''' </summary>
    Private Function BuildCodeList(ByVal codeList As String) As String

        Dim codes As New List(Of String)

        For Each item As String In Split(Mid(codeList, 2, Len(codeList) - 2), Resources2.StringTable.GetString2(27640))
            ' There is no Try in this method, so a blank, non-numeric or out-of-range item throws
            ' straight to ApplyAction.
            codes.Add(CStr(CInt(Trim(item))))
        Next

        Return Resources2.StringTable.GetString2(27728) & String.Join(Resources2.StringTable.GetString2(27724), codes) & Resources2.StringTable.GetString2(27732)

    End Function

    ''' <summary>
    ''' The list text is placed inside a fixed statement, and the optional flag chooses between two
    ''' closing fragments. ProcessIdList passes True and ApplyAction passes False.
    ''' </summary>
    Private Sub RunStatement(ByVal conspCod As String, Optional ByVal soloNelSitoLocale As Boolean = False)

        Dim stmt As String = ""

        Try

            stmt = Resources2.StringTable.GetString2(27648) & conspCod & Resources2.StringTable.GetString2(27652)
            If soloNelSitoLocale = False Then
                stmt = stmt & Resources2.StringTable.GetString2(27656)
            Else
                stmt = stmt & Resources2.StringTable.GetString2(27660)
            End If

            ' The statement is plain concatenated text, so conspCod must already be in the form
            ' built by BuildCodeList or by ProcessIdList.
            DatabaseModule.ExecuteCommand(stmt)

        Catch sqlEx As System.Data.SqlClient.SqlException

            ' SQL errors and other errors are reported under different message strings. Neither is
            ' rethrown, so callers carry on.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27664), sqlEx.Message, "")

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27668), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Gestisce la diffusione del consiglio al Consorzio del Tipico
    ''' </summary>
    ''' <param name="conspCod">Consiglio</param>
    Private Sub ProcessIdList(ByVal conspCod As String)

#Region " Dichiarazioni "
        Dim stmt As String = ""
        Dim codSITA As Integer = 0
        Dim codMessages As String = ""
        Dim AnagCaps As New ArrayList
#End Region

        Try

            ' The statement built from the whole list runs first. The per-code lookups below
            ' happen afterwards, even when that statement fails silently inside ExecuteCommand.
            stmt = Resources2.StringTable.GetString2(27672) & conspCod & Resources2.StringTable.GetString2(27676)
            DatabaseModule.ExecuteCommand(stmt)

            'Gestione delle razze
            AnagCaps.Clear()
            ' This split uses the 27680 separator and the same one-character trim at each end as
            ' the other parsers.
            AnagCaps.AddRange(Split(Mid(conspCod, 2, Len(conspCod) - 2), Resources2.StringTable.GetString2(27680)))

            If AnagCaps.Count > 0 Then

                For xi = 0 To AnagCaps.Count - 1

                    ' Val turns an empty or non-numeric query result into 0, and CInt throws if
                    ' the number is too large for Integer. For example, a result of "15" gives 15,
                    ' while an empty result gives 0.
                    codSITA = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(27684) & Trim(CStr(AnagCaps(xi))) & Resources2.StringTable.GetString2(29587))))

                    ' Codes that resolve to 0 or less are left out, so the list passed on can be
                    ' shorter than the input or empty.
                    If codSITA > 0 Then
                        codMessages = codMessages & codSITA & Resources2.StringTable.GetString2(27688)
                    End If

                Next

                ' When no code resolved to a positive value, RunStatement is not called at all.
                If codMessages.Length > 0 Then
                    ' Mid keeps everything except the last character of the accumulated text
                    ' before it is wrapped. For example, results 5, 0 and 9 give 5 and 9 with a
                    ' separator after each, and the final character is cut off.
                    RunStatement(Resources2.StringTable.GetString2(27692) & Mid(codMessages, 1, Len(codMessages) - 1) & Resources2.StringTable.GetString2(27696), True)
                End If

            End If


        Catch sqlEx As System.Data.SqlClient.SqlException

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27700), sqlEx.Message, "")

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27704), ex.Message, "")

        Finally


#Region " Rilascio delle risorse "
            AnagCaps = Nothing
#End Region

        End Try

    End Sub

    ''' <summary>
    ''' Gestisce la diffusione del consiglio al Consorzio del Biologico
    ''' </summary>
    ''' <param name="conspCod">Consiglio</param>
    Private Sub ProcessGroupList(ByVal conspCod As String)

#Region " Dichiarazioni "
        Dim stmt As String = ""
        Dim codSITA As Integer = 0
        Dim codMessages As String = ""
        Dim AnagCaps As New ArrayList
#End Region

        Try

            ' Runs the statement for the whole list first, then resolves each code and hands the
            ' results to ProcessIdList, so subject 1 passes through three levels of statements.
            stmt = Resources2.StringTable.GetString2(27708) & conspCod & Resources2.StringTable.GetString2(27712)
            DatabaseModule.ExecuteCommand(stmt)

            'Gestione delle razze
            AnagCaps.Clear()
            AnagCaps.AddRange(Split(Mid(conspCod, 2, Len(conspCod) - 2), Resources2.StringTable.GetString2(27716)))

            If AnagCaps.Count > 0 Then

                For xi = 0 To AnagCaps.Count - 1

                    ' Same lookup pattern as ProcessIdList, using a different query string. Zero
                    ' or non-numeric results are dropped.
                    codSITA = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(27720) & Trim(CStr(AnagCaps(xi))) & Resources2.StringTable.GetString2(29627))))

                    If codSITA > 0 Then
                        codMessages = codMessages & codSITA & Resources2.StringTable.GetString2(27724)
                    End If

                Next

                If codMessages.Length > 0 Then
                    ' The resolved codes are wrapped with the same strings BuildCodeList uses, so
                    ' ProcessIdList can parse them the way it parses a normalised list.
                    ProcessIdList(Resources2.StringTable.GetString2(27728) & Mid(codMessages, 1, Len(codMessages) - 1) & Resources2.StringTable.GetString2(27732))
                End If

            End If


        Catch sqlEx As System.Data.SqlClient.SqlException

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27736), sqlEx.Message, "")

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27740), ex.Message, "")

        Finally


#Region " Rilascio delle risorse "
            AnagCaps = Nothing
#End Region

        End Try

    End Sub

    ''' <summary>
    ''' Gestisce la diffusione del consiglio
    ''' </summary>
    ''' <param name="conspCod">Consiglio</param>
    Private Sub ProcessItemList(ByVal conspCod As String)

#Region " Dichiarazioni "
        Dim stmt As String = ""
        Dim codSITA As Integer = 0
        Dim codMessages As String = ""
        Dim AnagCaps As New ArrayList
#End Region

        Try

            ' Runs for subject 4. It follows the same three steps as ProcessGroupList with its own
            ' query strings, then forwards its results to ProcessIdList. This routine has no
            ' Finally block.
            stmt = Resources2.StringTable.GetString2(27744) & conspCod & Resources2.StringTable.GetString2(27748)
            DatabaseModule.ExecuteCommand(stmt)

            'Gestione delle razze
            AnagCaps.Clear()
            AnagCaps.AddRange(Split(Mid(conspCod, 2, Len(conspCod) - 2), Resources2.StringTable.GetString2(27752)))

            If AnagCaps.Count > 0 Then

                For xi = 0 To AnagCaps.Count - 1

                    ' Each code is trimmed before it is put into the lookup text, and Val turns an
                    ' empty answer into 0, so that code is skipped.
                    codSITA = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(27756) & Trim(CStr(AnagCaps(xi))) & Resources2.StringTable.GetString2(29667))))

                    If codSITA > 0 Then
                        codMessages = codMessages & codSITA & Resources2.StringTable.GetString2(27760)
                    End If

                Next

                If codMessages.Length > 0 Then
                    ' The last character is cut off here as in the other two routines, but the
                    ' list is wrapped with the 27764 and 27768 strings rather than the ones
                    ' BuildCodeList uses.
                    ProcessIdList(Resources2.StringTable.GetString2(27764) & Mid(codMessages, 1, Len(codMessages) - 1) & Resources2.StringTable.GetString2(27768))
                End If

            End If

        Catch sqlEx As System.Data.SqlClient.SqlException

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27772), sqlEx.Message, "")

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27776), ex.Message, "")

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Invia notifica del messaggio selezionato da SMS ai Soci selezionati
    ''' </summary>
    Public Sub RunJob(ByVal tpNoty As Integer, ByVal consCod As Integer, ByVal prdCod As Integer, ByVal plgCod As Integer, ByVal sndfrmDate As Date, ByVal sndtoDate As Date)

#Region " Dichiarazioni "
        Dim obj As CheckInInfoLoader = Nothing
#End Region

        Try

            ' A single loader object serves both notification types. Any tpNoty value other than 2
            ' or 3 creates it and does nothing else.
            obj = New CheckInInfoLoader

            If tpNoty = 3 Then

                ' Type 3 records a booking for the product and the from/to dates, with a fixed 1
                ' as the second argument.
                obj.SaveBooking(prdCod, 1, consCod, sndfrmDate, sndtoDate, plgCod)

            End If

            If tpNoty = 2 Then

                ' Type 2 ignores sndtoDate. It passes AppState.ReferenceDate and ClientModuleId
                ' together with the fixed values 1 and -1.
                obj.InsertAuditEntry(prdCod, AppState.ReferenceDate, sndfrmDate, plgCod, AppState.ClientModuleId, 1, -1, consCod)

            End If

        Catch ex As Exception

            ' Errors from either call are reported and not rethrown, so the caller cannot tell
            ' whether the save happened.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27780), ex.Message, "")

        Finally

            If Not obj Is Nothing Then obj = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Gestisce i dati associati al prodotto per la visualizzazione
    ''' </summary>
    Public Sub SaveRecord(ByVal conspCod As String, ByVal plgCod As Integer)

#Region " Dichiarazioni "
        Dim cmdTable As SqlCommand = Nothing
        Dim stmt As String = ""
#End Region

        Try

            ' The literals 3, 2 and 1 are built into the command text itself. The two caller
            ' values are sent as named parameters instead, so they are not concatenated into the
            ' SQL.
            stmt = Resources2.StringTable.GetString2(27784) & 3 & Resources2.StringTable.GetString2(27788)
            stmt = stmt & Resources2.StringTable.GetString2(27792)
            stmt = stmt & Resources2.StringTable.GetString2(27796) & 2 & Resources2.StringTable.GetString2(27800)
            stmt = stmt & Resources2.StringTable.GetString2(27804)
            stmt = stmt & Resources2.StringTable.GetString2(27808) & 1 & Resources2.StringTable.GetString2(27812)

            If stmt <> "" Then

                cmdTable = New SqlCommand

                With cmdTable

                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = stmt

                    .Parameters.Clear()
                    ' The parameter names come from the string table and must match the
                    ' placeholders in the text assembled above.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(27816), conspCod)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(27820), plgCod)
                    .ExecuteNonQuery()

                End With

            End If

        Catch sqlEx As SqlClient.SqlException

            ' Only the SQL error path passes the command text to HandleError. The general path
            ' passes an empty string.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27824), sqlEx.Message, stmt)

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27828), ex.Message, "")

        Finally

            ' The parameters are cleared so the command no longer holds the caller's values after
            ' it is released.
            If Not cmdTable Is Nothing Then
                'Cancello i parametri
                cmdTable.Parameters.Clear()
                cmdTable = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Deletes by one parameter bound to conspCod. Any failure is reported through a single handler
    ''' and not rethrown.
    ''' </summary>
    Public Sub DeleteRecord(ByVal conspCod As String)

#Region " Dichiarazioni "
        Dim stmt As String = ""
        Dim cmdTable As SqlCommand = Nothing
#End Region

        Try

            stmt = Resources2.StringTable.GetString2(27832)

            cmdTable = New SqlCommand

            With cmdTable

                .CommandText = stmt
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection

                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(27836), conspCod)

                .ExecuteNonQuery()

            End With

        Catch ex As Exception

            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27840), ex.Message, "")

        Finally

            If Not cmdTable Is Nothing Then cmdTable = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Calcola la validita' del consiglio : determina la data Da e A 
    ''' </summary>
    Public Sub LoadDateRange(ByVal SosAnimDecod As Integer, ByRef sndfrmDate As Date, ByRef sndtoDate As Date)

#Region " Dichiarazioni "
        Dim cmdTable As SqlClient.SqlCommand = Nothing
#End Region


        Try

            ' Calls a stored procedure that takes one input value and three output values, all of
            ' which start at 0.
            cmdTable = New SqlClient.SqlCommand

            With cmdTable

                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection

                .CommandText = Resources2.StringTable.GetString2(27844)

                With .Parameters

                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(27848), SosAnimDecod)
                    .AddWithValue(Resources2.StringTable.GetString2(27852), 0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(27856), 0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(27860), 0).Direction = ParameterDirection.Output

                End With

                .ExecuteNonQuery()
                ' The procedure's status comes back in the 27864 parameter. A nonzero value is
                ' reported with the code included in the message, and the routine stops before
                ' either ByRef date is touched.
                Dim msgErrorXp As Integer = CInt(.Parameters(Resources2.StringTable.GetString2(27864)).Value)
                If msgErrorXp <> 0 Then
                    AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27868), Resources2.StringTable.GetString2(27872) & msgErrorXp & Resources2.StringTable.GetString2(27876), "")
                    Exit Sub
                End If

                ' When the value equals 99981231, sndfrmDate is left as the caller passed it.
                ' Otherwise the value is formatted by DateFormatting.FormatDate and converted with
                ' CDate.
                If .Parameters(Resources2.StringTable.GetString2(27880)).Value = 99981231 Then
                Else

                    sndfrmDate = CDate(DateFormatting.FormatDate(.Parameters(Resources2.StringTable.GetString2(27884)).Value.ToString, True, True, True))

                End If

                ' A zero result replaces sndtoDate with AppState.LastClosedDate, so the caller
                ' always gets a to date once execution reaches this point.
                If .Parameters(Resources2.StringTable.GetString2(27888)).Value = 0 Then

                    ' If an exception is thrown after sndfrmDate has been set, the caller gets the
                    ' new from date but keeps the old to date.
                    sndtoDate = AppState.LastClosedDate

                Else

                    sndtoDate = CDate(DateFormatting.FormatDate(.Parameters(Resources2.StringTable.GetString2(27892)).Value.ToString, True, True, True))

                End If

            End With

        Catch sqlEx As System.Data.SqlClient.SqlException
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27896), sqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27900), ex.Message, "")
        Finally
            If Not cmdTable Is Nothing Then
                cmdTable = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Gestisce il salvataggio dell'immagine e del thumbnail corrispondente
    ''' </summary>
    Private Sub SaveImage(ByVal soggetto As String)

        Dim consCod As Integer
        Dim filePath As String = ""
        Dim Immagine As String = ""
        Dim rootSaveFile As String = ""
        Try

            ' The file name comes from a code looked up for RecordId. Val turns an empty lookup
            ' into 0, which still produces a file name.
            Immagine = Resources2.StringTable.GetString2(27904) & RecordId & Resources2.StringTable.GetString2(27908)
            consCod = CInt(Val(DatabaseModule.QueryString(Immagine)))

            ' The folder layout depends on AppSettings.ShowParameters. When it is True,
            ' AppState.BranchName is added to the path.
            If AppSettings.ShowParameters = False Then
                rootSaveFile = AppState.AppDataFolder & Resources2.StringTable.GetString2(27912)
            Else
                rootSaveFile = AppState.AppDataFolder & Resources2.StringTable.GetString2(27916) & AppState.BranchName & Resources2.StringTable.GetString2(27920)
            End If

            'percorso completo del file
            filePath = rootSaveFile & consCod & Resources2.StringTable.GetString2(27924)

            ' The folder is created before any delete or save, so Save does not fail on a missing
            ' directory.
            If Not Directory.Exists(rootSaveFile) Then
                Directory.CreateDirectory(rootSaveFile)
            End If
            'GESTIONE DLLE IMMAGINI
            If File.Exists(filePath) Then
                ' The existing file is removed even when Thumbnail is Nothing, so in that case the
                ' call leaves no file at all.
                File.Delete(filePath)
            End If

            If Not Thumbnail Is Nothing Then
                Thumbnail.Save(filePath)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(27928), ex.Message, "")
        Finally
            ' Thumbnail is cleared in every case. A later call saves nothing unless Thumbnail is
            ' assigned again.
            Thumbnail = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Copia o elimina i file e le miniature associate alle righe della tabella
    ''' </summary>
    Private Sub ArchiveFiles(ByVal dtFiles As DataTable, ByVal tipo As Integer, ByVal filePrefix As String)

#Region " Dichiarazioni "
        Dim params As Dictionary(Of String, String)
        Dim newCode As Integer
        Dim oldCode As Integer
        Dim cipher As SymmetricCipher
        Dim fileKey As String
        Dim rootFolder As String = ""
        Dim query As String = ""
        Dim sourceFile As String = ""
        Dim sourceThumb As String = ""
        Dim sourceFolder As String = ""
        Dim targetFile As String = ""
        Dim targetThumb As String = ""
        Dim targetFolder As String = ""
#End Region

        Try

            ' The root folder is chosen the same way SaveImage chooses its own, but it is based on
            ' AppState.PictureFolder.
            If AppSettings.ShowParameters = False Then
                rootFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(27932)
            Else
                rootFolder = AppState.PictureFolder & Resources2.StringTable.GetString2(27936) & AppState.BranchName & Resources2.StringTable.GetString2(27940)
            End If

            params = New Dictionary(Of String, String)
            cipher = New SymmetricCipher("")

            query = Resources2.StringTable.GetString2(27944) & RecordId & ""
            oldCode = CInt(Val(DatabaseModule.QueryString(query)))

            ' The check and the creation use different string ids and are kept as they stand.
            If Not Directory.Exists(rootFolder & Resources2.StringTable.GetString2(27948)) Then
                Directory.CreateDirectory(rootFolder & Resources2.StringTable.GetString2(27952))
            End If

            ' Each row is handled by its state column: a copy to new codes, a replace-by-copy, or
            ' a delete. Rows that match none of the values are skipped. An exception in any row
            ' stops the loop, and the rows already handled stay done.
            For indexRow = 0 To dtFiles.Rows.Count - 1

                If dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(27956)) = Resources2.StringTable.GetString2(27960) Or dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(27964)) = Resources2.StringTable.GetString2(27968) Then

                    fileKey = CStr(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(27972)))
                    query = Resources2.StringTable.GetString2(27976) & Val(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(27980))) & Resources2.StringTable.GetString2(27984) & RecordId & Resources2.StringTable.GetString2(27988)

                    params.Clear()
                    params.Add(Resources2.StringTable.GetString2(27992), fileKey)
                    ' The file key is sent as a named parameter. The row id and RecordId are
                    ' concatenated into the query text, and the scalar result becomes newCode,
                    ' which names the target files.
                    newCode = CInt(Val(DatabaseModule.ExecuteScalarString(query, params)))

                    ' The stored key is decrypted only when the flag column is 1. The query above
                    ' has already received the undecrypted value.
                    If CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(27996))) = 1 Then
                        fileKey = cipher.Decrypt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28000)).ToString)
                    End If

                    sourceFolder = rootFolder & Resources2.StringTable.GetString2(28004)
                    targetFolder = rootFolder & Resources2.StringTable.GetString2(28008)

                    sourceFile = filePrefix & Resources2.StringTable.GetString2(28012) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28016))) & Resources2.StringTable.GetString2(28020) & fileKey & Resources2.StringTable.GetString2(28024)
                    sourceFile = sourceFolder & sourceFile
                    ' The target names use RecordId and newCode, not the row's own code, so copied
                    ' files follow the codes returned by the database.
                    targetFile = RecordId & Resources2.StringTable.GetString2(28028) & newCode & Resources2.StringTable.GetString2(28032)
                    targetFile = targetFolder & targetFile

                    sourceThumb = filePrefix & Resources2.StringTable.GetString2(28036) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28040))) & Resources2.StringTable.GetString2(28044) & fileKey & Resources2.StringTable.GetString2(28048)
                    sourceThumb = sourceFolder & sourceThumb
                    targetThumb = RecordId & Resources2.StringTable.GetString2(28052) & newCode & Resources2.StringTable.GetString2(28056)
                    targetThumb = targetFolder & targetThumb

                    ' An existing target is deleted first because File.Copy without overwrite
                    ' throws when the destination exists. A missing source is skipped without any
                    ' report.
                    If File.Exists(sourceFile) Then
                        If File.Exists(targetFile) Then
                            File.Delete(targetFile)
                        End If
                        File.Copy(sourceFile, targetFile)
                    End If

                    If File.Exists(sourceThumb) Then
                        If File.Exists(targetThumb) Then
                            File.Delete(targetThumb)
                        End If
                        File.Copy(sourceThumb, targetThumb)
                    End If

                ElseIf dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28060)) = Resources2.StringTable.GetString2(28064) Then

                    ' In this branch the old files named from RecordId and the row code are
                    ' removed first, and then fresh copies are made from the filePrefix and key
                    ' names.
                    sourceFolder = rootFolder & Resources2.StringTable.GetString2(28068)

                    sourceFile = RecordId & Resources2.StringTable.GetString2(28072) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28076))) & Resources2.StringTable.GetString2(28080)
                    sourceFile = sourceFolder & sourceFile
                    If File.Exists(sourceFile) Then
                        File.Delete(sourceFile)
                    End If

                    sourceThumb = RecordId & Resources2.StringTable.GetString2(28084) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28088))) & Resources2.StringTable.GetString2(28092)
                    sourceThumb = sourceFolder & sourceThumb
                    If File.Exists(sourceThumb) Then
                        File.Delete(sourceThumb)
                    End If

                    ' The key is decrypted when the flag column is 1 and otherwise used as stored.
                    ' It must be worked out before the source names are built.
                    If CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28096))) = 1 Then
                        fileKey = cipher.Decrypt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28100)).ToString)
                    Else
                        fileKey = CStr(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28104)))
                    End If

                    sourceFolder = rootFolder & Resources2.StringTable.GetString2(28108)
                    targetFolder = rootFolder & Resources2.StringTable.GetString2(28112)

                    sourceFile = filePrefix & Resources2.StringTable.GetString2(28116) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28120))) & Resources2.StringTable.GetString2(28124) & fileKey & Resources2.StringTable.GetString2(28128)
                    sourceFile = sourceFolder & sourceFile
                    targetFile = RecordId & Resources2.StringTable.GetString2(28132) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28136))) & Resources2.StringTable.GetString2(28140)
                    targetFile = targetFolder & targetFile

                    ' File.Delete does not throw when the file is absent, so the target is removed
                    ' without an existence check. It does throw if the folder itself is missing.
                    If File.Exists(sourceFile) Then
                        File.Delete(targetFile)
                        File.Copy(sourceFile, targetFile)
                    End If

                    sourceThumb = filePrefix & Resources2.StringTable.GetString2(28144) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28148))) & Resources2.StringTable.GetString2(28152) & fileKey & Resources2.StringTable.GetString2(28156)
                    sourceThumb = sourceFolder & sourceThumb
                    targetThumb = RecordId & Resources2.StringTable.GetString2(28160) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28164))) & Resources2.StringTable.GetString2(28168)
                    targetThumb = targetFolder & targetThumb

                    If File.Exists(sourceThumb) Then
                        File.Delete(targetThumb)
                        File.Copy(sourceThumb, targetThumb)
                    End If

                ElseIf dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28172)) = Resources2.StringTable.GetString2(28176) Then

                    ' This branch only deletes: first the files named from RecordId and the row
                    ' code, then the ones named from filePrefix, the row code and the key. Nothing
                    ' is copied.
                    sourceFolder = rootFolder & Resources2.StringTable.GetString2(28180)

                    sourceFile = RecordId & Resources2.StringTable.GetString2(28184) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28188))) & Resources2.StringTable.GetString2(28192)
                    sourceFile = sourceFolder & sourceFile
                    If File.Exists(sourceFile) Then
                        File.Delete(sourceFile)
                    End If

                    sourceThumb = RecordId & Resources2.StringTable.GetString2(28196) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28200))) & Resources2.StringTable.GetString2(28204)
                    sourceThumb = sourceFolder & sourceThumb
                    If File.Exists(sourceThumb) Then
                        File.Delete(sourceThumb)
                    End If

                    ' The key is needed only to build the names of the second pair of files to
                    ' delete.
                    If CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28208))) = 1 Then
                        fileKey = cipher.Decrypt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28212)).ToString)
                    Else
                        fileKey = CStr(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28216)))
                    End If

                    sourceFolder = rootFolder & Resources2.StringTable.GetString2(28220)

                    sourceFile = filePrefix & Resources2.StringTable.GetString2(28224) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28228))) & Resources2.StringTable.GetString2(28232) & fileKey & Resources2.StringTable.GetString2(28236)
                    sourceFile = sourceFolder & sourceFile
                    If File.Exists(sourceFile) Then
                        File.Delete(sourceFile)
                    End If

                    sourceThumb = filePrefix & Resources2.StringTable.GetString2(28240) & CInt(dtFiles.Rows(indexRow)(Resources2.StringTable.GetString2(28244))) & Resources2.StringTable.GetString2(28248) & fileKey & Resources2.StringTable.GetString2(28252)
                    sourceThumb = sourceFolder & sourceThumb
                    If File.Exists(sourceThumb) Then
                        File.Delete(sourceThumb)
                    End If

                End If

            Next

        Catch ex As Exception
            ' The first failing row ends the whole run. The error is reported here and not passed
            ' back to the caller.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(28256), ex.Message, "")
        Finally
            cipher = Nothing
        End Try

    End Sub

End Class
