' Checks a guest-information dictionary against per-setting "required" flags in
' SalesHelpers.LookupTable. Each lookup row names a guest setting. When that setting's row exists
' and its flag is True, the code tests the matching dictionary entries, a document query, or a
' grid's row count. Each failure appends a message part to one combined text and remembers the
' first failing control. After the loop, one warning box lists every missing item and focus moves
' to that control. The function returns True when nothing failed or the opening skip applies, and
' False after the warning or after any exception.
Imports ELTETIX.Libraries

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "BeforeSave"

    ''' <summary>
    ''' Returns True only through the opening skip or when the loop finds no missing required value.
    ''' dicGuestInfo is keyed by integer field codes, and each key read by a required setting must
    ''' exist. Dictionary.Item throws KeyNotFoundException on a missing key, which lands in the
    ''' Catch and yields False. A value of Nothing counts as empty, because VB's string = treats
    ''' Nothing and "" as equal.
    ''' </summary>
    Private Function ValidateGuestInfo(ByVal dicGuestInfo As Dictionary(Of Integer, String)) As Boolean

        Dim drGuestHeader As DataRow
        ' Collects the message parts of every failed check in row order. It starts as "" so that
        ' the final emptiness test means that no check failed.
        Dim ErrorMessage As String
        Dim ErrorMessageHeader As String
        Dim ErrorMessageBody As String
        Dim DocName As String
        ' Typed Object so that any kind of control can be stored and later used through late-bound
        ' Visible, Enabled and Focus. It stays Nothing until the first failure. The "If ErrorIssue
        ' Is Nothing" guard in every case keeps the first failing control rather than the last.
        Dim ErrorIssue As Object
        Dim i As Integer
        ErrorMessage = ""
        DocName = ""
        ErrorIssue = Nothing
        Try
            drGuestHeader = Nothing
            ' Skips every check and reports success when field 146 holds any non-empty text, the
            ' form is not loading, and _primaryRateId is zero or negative. For example,
            ' FieldValues(146)="A" with _isLoading False and _primaryRateId 0 returns True at
            ' once. The same values with _primaryRateId 5 fall through to the checks.
            If Not FieldValues(146) = "" And Not _isLoading AndAlso _primaryRateId <= 0 Then
                Return True
            End If

            ' Walks every lookup row in table order. Row order decides both the order of the
            ' message parts and which control later receives focus. If two rows carry the same
            ' setting value, that case runs twice and its message part is appended twice.
            For i = 0 To SalesHelpers.LookupTable.Rows.Count - 1 Step +1
                ' The setting column, named by a resource string, selects the case. A row whose
                ' value matches none of the listed settings adds nothing.
                Select Case SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209092))

                    Case Enumerations.gEnumGuestSettings.FullName
                        ' Rows.Find searches by the table's primary key and returns Nothing when
                        ' no row has that key, which silently skips the case. It throws when the
                        ' table has no primary key, and that exception ends in the Catch. The
                        ' found row only gates the check; the required flag is read from row i.
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.FullName)
                        If Not drGuestHeader Is Nothing Then
                            ' IIf maps the flag comparison to 1 or 0, so the branch runs only when
                            ' row i's flag column compares equal to True. A False flag leaves the
                            ' field optional.
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209096)) = True, 1, 0) = 1 Then
                                ' Key 3 holds the value for this setting. An empty or Nothing
                                ' entry adds the message part and, if no control is stored yet,
                                ' stores btnFullName.
                                If dicGuestInfo.Item(3) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209100)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.btnFullName
                                End If
                            End If
                        End If
                    ' This case and the next two test keys 4, 5 and 6 in the same single-key way.
                    ' Each of them stores txtFullName rather than the button.
                    Case Enumerations.gEnumGuestSettings.FirstName
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.FirstName)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209104)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(4) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209108)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtFullName
                                End If
                            End If
                        End If
                    Case Enumerations.gEnumGuestSettings.MiddleInitial
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.MiddleInitial)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209112)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(5) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209116)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtFullName
                                End If
                            End If
                        End If

                    ' Key 6 belongs to this setting. Each message part comes from its own resource
                    ' string, so the setting-to-text pairing lives in the string table.
                    Case Enumerations.gEnumGuestSettings.LastName
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.LastName)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209120)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(6) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209124)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtFullName
                                End If
                            End If
                        End If

                    ' Key 7 is tested here. This and the following five settings (keys 79, 78, 8,
                    ' 85 and 86) all store btnFullName as the control to focus.
                    Case Enumerations.gEnumGuestSettings.AliasName1
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.AliasName1)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209128)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(7) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209132)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.btnFullName
                                End If
                            End If
                        End If

                    ' The dictionary codes are not sequential with the settings: this case reads
                    ' key 79 and the next one reads key 78.
                    Case Enumerations.gEnumGuestSettings.Username
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Username)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209136)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(79) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209140)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.btnFullName
                                End If
                            End If
                        End If

                    ' Tests key 78. As with every single-key case, any non-empty text, even a
                    ' single space, satisfies the requirement.
                    Case Enumerations.gEnumGuestSettings.Username_Pswd
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Username_Pswd)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209144)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(78) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209148)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.btnFullName
                                End If
                            End If
                        End If

                    ' Key 8 is read here, between the higher codes used by the neighbouring cases.
                    Case Enumerations.gEnumGuestSettings.Alias_Pswd
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Alias_Pswd)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209152)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(8) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209156)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.btnFullName
                                End If
                            End If
                        End If

                    ' Tests key 85; the next case tests key 86.
                    Case Enumerations.gEnumGuestSettings.Pswd_Other1
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Pswd_Other1)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209160)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(85) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209164)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.btnFullName
                                End If
                            End If
                        End If

                    ' Last of the cases that store btnFullName.
                    Case Enumerations.gEnumGuestSettings.Pswd_Other2
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Pswd_Other2)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209168)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(86) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209172)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.btnFullName
                                End If
                            End If
                        End If

                    ' Company, DBA and EIN test keys 82, 83 and 84 in turn, and each stores
                    ' txtCompanyName.
                    Case Enumerations.gEnumGuestSettings.Company
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Company)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209176)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(82) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209180)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtCompanyName
                                End If
                            End If
                        End If

                    ' Key 83 is tested. As in the other cases, the message part is appended only
                    ' when the value is empty.
                    Case Enumerations.gEnumGuestSettings.DBA
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.DBA)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209184)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(83) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209188)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtCompanyName
                                End If
                            End If
                        End If

                    ' Key 84 is tested, with the same focus target as the two cases above.
                    Case Enumerations.gEnumGuestSettings.EIN
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.EIN)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209192)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(84) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209196)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtCompanyName
                                End If
                            End If
                        End If

                    Case Enumerations.gEnumGuestSettings.Company_Phone
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Company_Phone)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209200)) = True, 1, 0) = 1 Then
                                ' Fails only when all four keys 14, 16, 17 and 18 are empty, so
                                ' one filled entry satisfies the setting. For example, 14="",
                                ' 16="555", 17="" and 18="" passes. Because And does not
                                ' short-circuit, all four keys are read and each must exist. Key
                                ' 15 is not part of the test.
                                If dicGuestInfo.Item(14) = "" And dicGuestInfo.Item(16) = "" And dicGuestInfo.Item(17) = "" And dicGuestInfo.Item(18) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209204)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtPhoneNumber
                                End If
                            End If
                        End If

                    ' The same four-key test shifts to keys 19, 21, 22 and 23. Like every phone
                    ' case, it stores txtPhoneNumber as the focus target.
                    Case Enumerations.gEnumGuestSettings.Company_phone2
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Company_phone2)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209208)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(19) = "" And dicGuestInfo.Item(21) = "" And dicGuestInfo.Item(22) = "" And dicGuestInfo.Item(23) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209212)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtPhoneNumber
                                End If
                            End If
                        End If
                    ' Uses keys 24, 26, 27 and 28: each group is a base code plus 2, 3 and 4,
                    ' skipping base plus 1.
                    Case Enumerations.gEnumGuestSettings.Cell_Phone
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Cell_Phone)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209216)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(24) = "" And dicGuestInfo.Item(26) = "" And dicGuestInfo.Item(27) = "" And dicGuestInfo.Item(28) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209220)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtPhoneNumber
                                End If
                            End If
                        End If

                    ' Uses keys 34, 36, 37 and 38.
                    Case Enumerations.gEnumGuestSettings.Cell_phone_2
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Cell_phone_2)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209224)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(34) = "" And dicGuestInfo.Item(36) = "" And dicGuestInfo.Item(37) = "" And dicGuestInfo.Item(38) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209228)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtPhoneNumber
                                End If
                            End If
                        End If

                    ' Uses keys 39, 41, 42 and 43.
                    Case Enumerations.gEnumGuestSettings.home_Phone
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.home_Phone)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209232)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(39) = "" And dicGuestInfo.Item(41) = "" And dicGuestInfo.Item(42) = "" And dicGuestInfo.Item(43) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209236)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtPhoneNumber
                                End If
                            End If
                        End If

                    ' Uses keys 44, 46, 47 and 48.
                    Case Enumerations.gEnumGuestSettings.work_phone1
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.work_phone1)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209240)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(44) = "" And dicGuestInfo.Item(46) = "" And dicGuestInfo.Item(47) = "" And dicGuestInfo.Item(48) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209244)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtPhoneNumber
                                End If
                            End If
                        End If

                    ' Uses keys 49, 51, 52 and 53.
                    Case Enumerations.gEnumGuestSettings.work_phone2
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.work_phone2)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209248)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(49) = "" And dicGuestInfo.Item(51) = "" And dicGuestInfo.Item(52) = "" And dicGuestInfo.Item(53) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209252)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtPhoneNumber
                                End If
                            End If
                        End If

                    ' Uses keys 59, 61, 62 and 63. Code 58 falls between groups and is never read.
                    Case Enumerations.gEnumGuestSettings.work_phone3
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.work_phone3)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209256)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(59) = "" And dicGuestInfo.Item(61) = "" And dicGuestInfo.Item(62) = "" And dicGuestInfo.Item(63) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209260)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtPhoneNumber
                                End If
                            End If
                        End If

                    ' Uses keys 64, 66, 67 and 68, the last phone group.
                    Case Enumerations.gEnumGuestSettings.work_phone4
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.work_phone4)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209264)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(64) = "" And dicGuestInfo.Item(66) = "" And dicGuestInfo.Item(67) = "" And dicGuestInfo.Item(68) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209268)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtPhoneNumber
                                End If
                            End If
                        End If

                    ' Address checks use four consecutive keys, here 9 to 12, and fail only when
                    ' all four are empty. Each address case stores txtStreet.
                    Case Enumerations.gEnumGuestSettings.Addres
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Addres)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209272)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(9) = "" And dicGuestInfo.Item(10) = "" And dicGuestInfo.Item(11) = "" And dicGuestInfo.Item(12) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209276)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtStreet
                                End If
                            End If
                        End If

                    ' Second address group: keys 29 to 32.
                    Case Enumerations.gEnumGuestSettings.Address2
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Address2)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209280)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(29) = "" And dicGuestInfo.Item(30) = "" And dicGuestInfo.Item(31) = "" And dicGuestInfo.Item(32) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209284)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtStreet
                                End If
                            End If
                        End If

                    ' Third address group: keys 54 to 57.
                    Case Enumerations.gEnumGuestSettings.Address3
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Address3)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209288)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(54) = "" And dicGuestInfo.Item(55) = "" And dicGuestInfo.Item(56) = "" And dicGuestInfo.Item(57) = "" Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209292)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtStreet
                                End If
                            End If
                        End If

                    ' Tests key 71. The message part is the current Text of the tsmBusinessEmail
                    ' menu item, so the wording follows whatever that item displays rather than
                    ' the string table.
                    Case Enumerations.gEnumGuestSettings.work_email
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.work_email)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209296)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(71) = "" Then
                                    ErrorMessage += tsmBusinessEmail.Text
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtEmail
                                End If
                            End If
                        End If

                    ' Key 72, with tsmHomeEmail's text as the message part.
                    Case Enumerations.gEnumGuestSettings.home_email
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.home_email)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209300)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(72) = "" Then
                                    ErrorMessage += tsmHomeEmail.Text
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtEmail
                                End If
                            End If
                        End If

                    ' Key 73, with tsmOtherEmail's text as the message part. All three email cases
                    ' store txtEmail.
                    Case Enumerations.gEnumGuestSettings.Email_Other
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Email_Other)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209304)) = True, 1, 0) = 1 Then
                                If dicGuestInfo.Item(73) = "" Then
                                    ErrorMessage += tsmOtherEmail.Text
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.txtEmail
                                End If
                            End If
                        End If

                    Case Enumerations.gEnumGuestSettings.ID
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.ID)
                        If Not drGuestHeader Is Nothing Then
                            ' The ID requirement is considered only when Val of field 217 is 0.
                            ' Val returns 0 for "", for "0" and for text such as "abc", so all of
                            ' these enable the check, while "12" skips it.
                            If Val(FieldValues(217)) = 0 Then
                                If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209308)) = True, 1, 0) = 1 Then
                                    ' DocName places the literal 1 between two resource strings,
                                    ' and the result is passed to DatabaseModule.QueryHasRows. The
                                    ' check fails when that returns False, and btnDocumentAdd
                                    ' becomes the focus target.
                                    DocName = ResourceStrings.StringTable.GetString2(209312) & 1 & ResourceStrings.StringTable.GetString2(209316)
                                    If Not DatabaseModule.QueryHasRows(DocName) Then
                                        ErrorMessage += ResourceStrings.StringTable.GetString2(209320)
                                        If ErrorIssue Is Nothing Then ErrorIssue = Me.btnDocumentAdd
                                    End If
                                End If
                            End If
                        End If

                    ' Same document-existence test with its own resource strings, but without the
                    ' field-217 gate, so it runs whenever the flag is True.
                    Case Enumerations.gEnumGuestSettings.Passport
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Passport)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209324)) = True, 1, 0) = 1 Then
                                DocName = ResourceStrings.StringTable.GetString2(209328) & 1 & ResourceStrings.StringTable.GetString2(209332)
                                If Not DatabaseModule.QueryHasRows(DocName) Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209336)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.btnDocumentAdd
                                End If
                            End If
                        End If

                    ' Passes when dgVehicleDetail has at least one row; an empty grid adds the
                    ' message and targets btnVehicleAdd.
                    Case Enumerations.gEnumGuestSettings.Vehicle_Detail
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Vehicle_Detail)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209340)) = True, 1, 0) = 1 Then
                                If Me.dgVehicleDetail.RowCount = 0 Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209344)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.btnVehicleAdd
                                End If
                            End If
                        End If

                    ' This setting is satisfied by rows in dgNewsPaper, and btnAddNewsPaper is the
                    ' focus target.
                    Case Enumerations.gEnumGuestSettings.Vehicle
                        drGuestHeader = SalesHelpers.LookupTable.Rows.Find(Enumerations.gEnumGuestSettings.Vehicle)
                        If Not drGuestHeader Is Nothing Then
                            If IIf(SalesHelpers.LookupTable.Rows(i)(ResourceStrings.StringTable.GetString2(209348)) = True, 1, 0) = 1 Then
                                If Me.dgNewsPaper.RowCount = 0 Then
                                    ErrorMessage += ResourceStrings.StringTable.GetString2(209352)
                                    If ErrorIssue Is Nothing Then ErrorIssue = Me.btnAddNewsPaper
                                End If

                            End If
                        End If


                End Select
            Next
            ' A non-empty message means at least one branch appended text. Every such branch also
            ' stored a control if none was stored yet, so ErrorIssue holds the first failing
            ' control here.
            If Not ErrorMessage = "" Then
                ' Mid(s, Len(s), 1) takes the last character of the trimmed message, so only a
                ' one-character resource value can match. On a match, Mid(s, 1, Len(s) - 1) keeps
                ' the rest: a trimmed message of 12 characters keeps characters 1 to 11. A message
                ' of only spaces trims to length 0, and Mid with start 0 throws into the Catch.
                If Mid(Trim(ErrorMessage), Len(Trim(ErrorMessage)), 1) = ResourceStrings.StringTable.GetString2(209356) Then
                    ErrorMessage = Mid(Trim(ErrorMessage), 1, Len(Trim(ErrorMessage)) - 1)
                End If

                ' Header, body wrapper and the separator between them all come from the string
                ' table. The box uses AppState.AppTitle as caption, an OK button and a warning
                ' icon.
                ErrorMessageHeader = ResourceStrings.StringTable.GetString2(209360)
                ErrorMessageBody = ResourceStrings.StringTable.GetString2(209364) & ErrorMessage & ResourceStrings.StringTable.GetString2(209368)

                zaldetiaMsgBox.Show(ErrorMessageHeader & ResourceStrings.StringTable.GetString2(209372) & ErrorMessageBody, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                ' Focus moves only if the stored control is both visible and enabled. These
                ' members are resolved at run time because ErrorIssue is an Object.
                If ErrorIssue.Visible And ErrorIssue.Enabled Then ErrorIssue.Focus()

                ' The warning has already been shown by the time False is returned.
                Return False
            End If
            ' Also reached when the lookup table has no rows or no setting is flagged as required.
            Return True
        Catch ex As Exception
            ' Any exception, such as a missing dictionary key, a table without a primary key or a
            ' failing query, is reported through AppState.HandleError with _errorPrefix plus a
            ' resource string and the exception text. The function then returns False, the same
            ' result as a failed check.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(209388), ex.Message, "")
            Return False
        End Try
    End Function
#End Region


End Class
