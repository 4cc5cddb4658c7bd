''' <summary>
''' Reads and writes contact records over the shared AppState.DbConnection, with all SQL text and
''' parameter names fetched from ResourceStrings.StringTable by number. Contact data travels as a
''' Dictionary(Of Integer, String) keyed 1 to 91. LoadContactFields seeds and fills that dictionary,
''' and SaveContactDetails reads keys from it back into stored procedure parameters, so the two must
''' agree on which key holds which field. SendContactEmail and SendContactUpdateEmail call
''' SendRegistrationEmails before running their own statement. Each method catches its exceptions
''' and reports them through AppState.HandleError with mClassName as prefix, and StatusCode keeps
''' whatever value SaveContactDetails last stored.
''' </summary>
Public Class ContactRepository
    ''' <summary>
    ''' Resource string put in front of the location text of every HandleError call in this class;
    ''' each method appends its own resource string so the report shows where the failure happened.
    ''' </summary>
    Private mClassName As String = ResourceStrings.StringTable.GetString(14792)   'BLC [Bonding PK, Get Contact, Add Friend Contact, Update Contact, Delete Friend Contacts]
    ''' <summary>
    ''' Backing field for StatusCode. Only SaveContactDetails writes it, and only when pCallFrom
    ''' matches its resource string, so otherwise it keeps whatever value an earlier call left on
    ''' this instance.
    ''' </summary>
    Private mStatusCode As Integer

    ''' <summary>
    ''' Read this after SaveContactDetails returns True to get the value the procedure wrote to its
    ''' status output parameter.
    ''' </summary>
    Public Property StatusCode As Integer   'BON PK
        Get
            Return mStatusCode
        End Get
        Set(value As Integer)
            mStatusCode = value
        End Set
    End Property

    ''' <summary>
    ''' Runs a stored procedure for one contact code and returns the procedure's output value
    ''' converted with CBool, so any nonzero value gives True and 0 gives False. A nonzero error
    ''' output is reported but does not change the return value. If anything throws, including when
    ''' the shared connection is not open, the error is reported and the function returns True.
    ''' </summary>
    Public Function CallStoredProcedure(piContactCode As Integer) As Boolean  'BON PK
        'This sub updates contacts which have been deleted in the customer's database
        'This is sort of specific don't use it in other places
        Dim lCmd As SqlClient.SqlCommand = Nothing
        Try
            lCmd = New SqlClient.SqlCommand
            With lCmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = ResourceStrings.StringTable.GetString(14796)

                With .Parameters
                    .Clear()
                    .AddWithValue(ResourceStrings.StringTable.GetString(14800), piContactCode)
                    ' Output parameters are seeded with 0, so AddWithValue infers an integer type
                    ' for them. The procedure overwrites them during ExecuteNonQuery.
                    .AddWithValue(ResourceStrings.StringTable.GetString(14804), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ResourceStrings.StringTable.GetString(14808), 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                ' A nonzero value here is treated as a failure report, and its message includes
                ' another output parameter's value. Execution still goes on to the Return below.
                If .Parameters(ResourceStrings.StringTable.GetString(14812)).Value <> 0 Then
                    AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(14816), ResourceStrings.StringTable.GetString(14820) & .Parameters(ResourceStrings.StringTable.GetString(14824)).Value, ResourceStrings.StringTable.GetString(14828))
                End If

                Return CBool(.Parameters(ResourceStrings.StringTable.GetString(14832)).Value)
            End With
        Catch Exc As Exception
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(14836), Exc.Message, "") : Return True
        Finally
            ' Runs on every path, including after a Return. Only the parameter collection is
            ' cleared; the shared connection is left open for the other methods.
            If Not IsNothing(lCmd) Then
                lCmd.Parameters.Clear()
                lCmd = Nothing
            End If
        End Try
    End Function

''' <summary>
''' Resets the caller's dictionary to keys 1 to 91 holding empty strings, then fills it from one of
''' two queries chosen by actionPerformed. One query selects by selectRecord and the other by
''' piOfficeCode. The dictionary must not be Nothing: Clear would throw, and the caller would only
''' see the reported error. If no row comes back, the caller gets 91 empty entries.
''' </summary>
Public Sub LoadContactFields(ByVal piOfficeCode As Integer, ByRef mdicContactInfo As Dictionary(Of Integer, String), ByVal selectRecord As Integer, ByVal actionPerformed As String) 'BLC Get Contact
        'This sub gets Contact's information by OfficeCode
        Dim lQuery As String = ""
        Dim lCmd As SqlClient.SqlCommand = Nothing
        Dim lDR As SqlClient.SqlDataReader = Nothing

        Try
            mdicContactInfo.Clear()

            ' Seeding every key first means the Item assignments below, and later
            ' SaveContactDetails lookups, always find their keys. For example, key 87 exists as an
            ' empty string even when no row is read.
            For i As Integer = 1 To 91
                mdicContactInfo.Add(i, "")
            Next

            'Select the contact information from the table
            lCmd = New SqlClient.SqlCommand
            If actionPerformed = ResourceStrings.StringTable.GetString(14840) Then
                ' AppState.TempFolder is spliced into the command text itself, between two
                ' resource strings, while selectRecord goes in as a parameter. A different folder
                ' therefore produces different SQL text.
                lQuery = ResourceStrings.StringTable.GetString(14844) & AppState.TempFolder & ResourceStrings.StringTable.GetString(14848)

                With lCmd
                    .CommandText = lQuery
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()

                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(14852), selectRecord)

                    lDR = .ExecuteReader
                    ' Each row read is handed in turn to SalesHelpers.FillRowFields with the same
                    ' dictionary. This branch passes False for both flags.
                    While lDR.Read
                        With mdicContactInfo
                            SalesHelpers.FillRowFields(mdicContactInfo, lDR, False, False)
                        End With
                    End While
                    ' The reader is closed before the command is released because the shared
                    ' connection cannot run another command while a reader is open on it, unless
                    ' multiple active result sets are enabled.
                    lDR.Close()
                End With
            Else
                lQuery = ResourceStrings.StringTable.GetString(14856)

                With lCmd
                    .CommandText = lQuery
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()

                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(14860), piOfficeCode)

                    lDR = .ExecuteReader
                    While lDR.Read
                        With mdicContactInfo
                            ' Key 1 takes the office code in string form, and key 2 takes a column
                            ' value, with database null mapped to an empty string. IIf evaluates
                            ' both arguments, so the column is read even when it is null; that
                            ' does no harm, because the read yields DBNull. When several rows come
                            ' back, keys 1 and 2 end up with the last row's values.
                            .Item(1) = piOfficeCode
                            .Item(2) = IIf(IsDBNull(lDR(ResourceStrings.StringTable.GetString(14864))), "", lDR(ResourceStrings.StringTable.GetString(14868)))
                            ' This branch passes True as the last flag to FillRowFields, unlike
                            ' the selectRecord branch, and calls it after keys 1 and 2 are set.
                            SalesHelpers.FillRowFields(mdicContactInfo, lDR, False, True)
                        End With
                    End While
                    lDR.Close()
                End With
            End If
        Catch Exc As Exception
            ' lQuery holds whichever query text was chosen. It is empty if the failure came before
            ' the choice, for example on a Nothing dictionary.
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(14872), Exc.Message, lQuery)
        Finally
            ' The reader is also closed here in case an exception left it open in the middle of
            ' the loop; otherwise the shared connection would stay busy for later calls.
            If Not IsNothing(lDR) Then
                If Not lDR.IsClosed Then
                    lDR.Close()
                End If
                lDR = Nothing
            End If

            If Not IsNothing(lCmd) Then
                lCmd.Parameters.Clear()
                lCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Calls SendRegistrationEmails with pCurrentN first, then runs one parameterised statement
    ''' with the office code and pCurrentN through DatabaseModule.ExecuteNonQueryWithParameters.
    ''' SendRegistrationEmails catches and reports its own errors, so a failure there does not stop
    ''' this statement from running. Both parameters travel as strings; piOfficeCode is converted
    ''' implicitly, so 42 is sent as "42".
    ''' </summary>
    Public Sub SendContactEmail(ByVal piOfficeCode As Integer, ByVal pCurrentN As String) '20082010 add call from addcontactform
        'Sub updates office name
        Dim lQuery As String = "" 'Bug# 1273 to handle all error
        Dim lParam As Dictionary(Of String, String) = Nothing

        Try
            SendRegistrationEmails(pCurrentN) '20082010 Call Sub to handle Duplicate Contact Name 
            lQuery = ResourceStrings.StringTable.GetString(14876)

            lParam = New Dictionary(Of String, String)
            lParam.Clear()
            lParam.Add(ResourceStrings.StringTable.GetString(14880), piOfficeCode)
            lParam.Add(ResourceStrings.StringTable.GetString(14884), pCurrentN)

            DatabaseModule.ExecuteNonQueryWithParameters(lQuery, lParam)

        Catch Exc As SqlClient.SqlException '09042012 add handle duplicate Records
            ' SQL errors report the query text as context, while other exceptions report none.
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(14888), Exc.Message, lQuery)
        Catch Exc As Exception
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(14892), Exc.Message, "")
        Finally
            If Not IsNothing(lParam) Then
                lParam.Clear()
                lParam = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same order as SendContactEmail: SendRegistrationEmails first, then one statement
    ''' with the office code and pCurrentN. It uses its own query and error-location strings.
    ''' </summary>
    Public Sub SendContactUpdateEmail(ByVal piOfficeCode As Integer, ByVal pCurrentN As String) '20082010 add call from addcontactform
        'Sub updates friend office name
        Dim lQuery As String = "" 'Bug# 1273 to handle all error
        Dim lParam As Dictionary(Of String, String) = Nothing

        Try
            SendRegistrationEmails(pCurrentN, piOfficeCode) '20082010 Call Sub to handle Duplicate Contact Name 
            lQuery = ResourceStrings.StringTable.GetString(14896)

            lParam = New Dictionary(Of String, String)
            lParam.Clear()
            lParam.Add(ResourceStrings.StringTable.GetString(14900), piOfficeCode)
            lParam.Add(ResourceStrings.StringTable.GetString(14904), pCurrentN)

            DatabaseModule.ExecuteNonQueryWithParameters(lQuery, lParam)
        Catch Exc As SqlClient.SqlException '09042012 add handle duplicate Records
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(14908), Exc.Message, lQuery)
        Catch Exc As Exception
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(14912), Exc.Message, "")
        Finally
            If Not IsNothing(lParam) Then
                lParam.Clear()
                lParam = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs one parameterised statement with the office code and pCurrentN and, unlike the two
    ''' methods above, does not call SendRegistrationEmails first. There is a single Catch, so every
    ''' failure, SQL or not, is reported with the query text.
    ''' </summary>
    Public Sub SendContactAlert(ByVal piOfficeCode As Integer, ByVal pCurrentN As String) '20082010 add call from addcontactform
        'Sub updates contact name
        Dim lQuery As String = ""
        Dim lParam As Dictionary(Of String, String) = Nothing

        Try
            lQuery = ResourceStrings.StringTable.GetString(14916)
            lParam = New Dictionary(Of String, String)

            With lParam
                .Clear()
                .Add(ResourceStrings.StringTable.GetString(14920), piOfficeCode)
                .Add(ResourceStrings.StringTable.GetString(14924), pCurrentN)
            End With

            DatabaseModule.ExecuteNonQueryWithParameters(lQuery, lParam)
        Catch Exc As Exception
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(14928), Exc.Message, lQuery)
        Finally
            If Not IsNothing(lParam) Then
                lParam = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs two statements in order through DatabaseModule.ExecuteNonQueryWithParameters, both with
    ''' the same one-entry dictionary holding pCurrentN. If the first statement throws, the second
    ''' is skipped. Because lQuery is set just before each call, the reported query text is the
    ''' statement that failed.
    ''' </summary>
    Public Sub SendRegistrationEmails(ByVal pCurrentN As String, Optional piOfficeCode As Integer = 0) '20082010 Handle Error if Contact is Duplicated 
        'Sub updates contact name
        Dim lQuery As String = ""
        Dim lsUnique As Dictionary(Of String, String) = Nothing

        Try
            lsUnique = New Dictionary(Of String, String)
            lsUnique.Clear()
            lsUnique.Add(ResourceStrings.StringTable.GetString(14932), pCurrentN)

            lQuery = ResourceStrings.StringTable.GetString(14936)
            DatabaseModule.ExecuteNonQueryWithParameters(lQuery, lsUnique)
            ' Reassigning lQuery before the second call keeps the error report pointed at the
            ' statement actually running.
            lQuery = ResourceStrings.StringTable.GetString(14940)
            DatabaseModule.ExecuteNonQueryWithParameters(lQuery, lsUnique)
        Catch Exc As SqlClient.SqlException
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(14944), Exc.Message, lQuery)
        Catch Exc As Exception
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(14948), Exc.Message, "")
        Finally
            If Not lsUnique Is Nothing Then
                lsUnique = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Saves a contact through one of two stored procedures chosen by pCallFrom, binding dictionary
    ''' keys to named parameters. It returns True only when the procedure ran and its error output
    ''' is 0. The dictionary must hold keys 3 to 86, plus keys 1 and 2 for the first procedure or
    ''' key 87 for the second. A missing key throws KeyNotFoundException, which is caught and gives
    ''' False. Keys 88 to 91 are not read.
    ''' </summary>
    Public Function SaveContactDetails(mdicContactInfo As Dictionary(Of Integer, String), ByVal pVender As String, ByVal pCallFrom As String, ByVal piContactCode As Integer, ByVal piFriendOffice As Integer) As Boolean  'BON Add Contact, BON Update Contact 17082010
        'Sub either add new contact or update it 
        Dim lCmd As SqlClient.SqlCommand = Nothing

        Try
            lCmd = New SqlClient.SqlCommand
            With lCmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .Parameters.Clear()

                ' The first procedure gets key 1 as an InputOutput parameter, plus key 2. The
                ' other gets piContactCode, piFriendOffice, key 87 and two parameters fixed at 0.
                ' Everything from pVender onward is common to both.
                If pCallFrom = ResourceStrings.StringTable.GetString(14952) Then
                    .CommandText = ResourceStrings.StringTable.GetString(14956)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(14960), mdicContactInfo(1)).Direction = ParameterDirection.InputOutput
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(14964), mdicContactInfo(2))
                Else
                    .CommandText = ResourceStrings.StringTable.GetString(14968)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(14972), piContactCode)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(14976), piFriendOffice)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(14980), mdicContactInfo(87)) '20161104 Add ContactType on it
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(14984), 0) '20190407  Add DefaultBranch on it
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(14988), 0) '20190407  Add LastModified on it
                End If

                With lCmd.Parameters
                    ' With CommandType.StoredProcedure, SqlClient binds these parameters by name.
                    ' Their order here does not matter, but each resource string must match a
                    ' parameter name of the procedure being called.
                    .AddWithValue(ResourceStrings.StringTable.GetString(14992), pVender)
                    .AddWithValue(ResourceStrings.StringTable.GetString(14996), mdicContactInfo(3))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15000), mdicContactInfo(4))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15004), mdicContactInfo(5))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15008), mdicContactInfo(6)) 'THIS LINE BLC Add Contact, BLC Update Contact adds field AD'ADD _ [Property]
                    .AddWithValue(ResourceStrings.StringTable.GetString(15012), mdicContactInfo(7))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15016), mdicContactInfo(8))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15020), mdicContactInfo(9))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15024), mdicContactInfo(10))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15028), mdicContactInfo(11))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15032), mdicContactInfo(12))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15036), mdicContactInfo(13))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15040), mdicContactInfo(15))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15044), mdicContactInfo(16))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15048), mdicContactInfo(17))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15052), mdicContactInfo(18))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15056), mdicContactInfo(20))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15060), mdicContactInfo(21))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15064), mdicContactInfo(22))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15068), mdicContactInfo(23))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15072), mdicContactInfo(25))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15076), mdicContactInfo(26))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15080), mdicContactInfo(27))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15084), mdicContactInfo(28))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15088), mdicContactInfo(29))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15092), mdicContactInfo(30))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15096), mdicContactInfo(31))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15100), mdicContactInfo(32))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15104), mdicContactInfo(33))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15108), mdicContactInfo(35))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15112), mdicContactInfo(36))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15116), mdicContactInfo(37))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15120), mdicContactInfo(38))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15124), mdicContactInfo(40))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15128), mdicContactInfo(41))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15132), mdicContactInfo(42))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15136), mdicContactInfo(43))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15140), mdicContactInfo(45))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15144), mdicContactInfo(46))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15148), mdicContactInfo(47))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15152), mdicContactInfo(48))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15156), mdicContactInfo(50))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15160), mdicContactInfo(51))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15164), mdicContactInfo(52))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15168), mdicContactInfo(53))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15172), mdicContactInfo(54))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15176), mdicContactInfo(55))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15180), mdicContactInfo(56))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15184), mdicContactInfo(57))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15188), mdicContactInfo(58))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15192), mdicContactInfo(60))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15196), mdicContactInfo(61))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15200), mdicContactInfo(62))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15204), mdicContactInfo(63))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15208), mdicContactInfo(65))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15212), mdicContactInfo(66)) 'THIS LINE BLC Add Contact, BLC Update Contact adds field AC'ADD _ [Property]
                    .AddWithValue(ResourceStrings.StringTable.GetString(15216), mdicContactInfo(67))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15220), mdicContactInfo(68))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15224), mdicContactInfo(69))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15228), mdicContactInfo(70))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15232), mdicContactInfo(71))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15236), mdicContactInfo(72))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15240), mdicContactInfo(73))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15244), mdicContactInfo(74))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15248), mdicContactInfo(75))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15252), mdicContactInfo(76))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15256), mdicContactInfo(77))
                    ' Key 78 goes through Val and then CInt, so "7" becomes 7, an empty entry
                    ' becomes 0, and "2.5" rounds to 2 under banker's rounding. A non-numeric
                    ' start such as "x9" gives 0.
                    .AddWithValue(ResourceStrings.StringTable.GetString(15260), CInt(Val(mdicContactInfo(78))))

                    ' A value that fails IsDate, or whose formatted form equals the resource
                    ' string compared here, is sent as DBNull.Value; otherwise the formatted text
                    ' is sent. Key 80 below follows the same rule.
                    If IsDate(mdicContactInfo(79)) Then
                        If DateFormatting.FormatDate(mdicContactInfo(79), False, True, True) = ResourceStrings.StringTable.GetString(15264) Then
                            .AddWithValue(ResourceStrings.StringTable.GetString(15268), DBNull.Value)
                        Else
                            .AddWithValue(ResourceStrings.StringTable.GetString(15272), DateFormatting.FormatDate(mdicContactInfo(79), False, True, True))
                        End If
                    Else
                        .AddWithValue(ResourceStrings.StringTable.GetString(15276), DBNull.Value)
                    End If

                    If IsDate(mdicContactInfo(80)) Then
                        If DateFormatting.FormatDate(mdicContactInfo(80), False, True, True) = ResourceStrings.StringTable.GetString(15280) Then
                            .AddWithValue(ResourceStrings.StringTable.GetString(15284), DBNull.Value)
                        Else
                            .AddWithValue(ResourceStrings.StringTable.GetString(15288), DateFormatting.FormatDate(mdicContactInfo(80), False, True, True))
                        End If
                    Else
                        .AddWithValue(ResourceStrings.StringTable.GetString(15292), DBNull.Value)
                    End If

                    .AddWithValue(ResourceStrings.StringTable.GetString(15296), mdicContactInfo(81))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15300), mdicContactInfo(82))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15304), mdicContactInfo(83))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15308), mdicContactInfo(84))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15312), mdicContactInfo(85))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15316), mdicContactInfo(86))
                    ' These keys are sent as Val results, which are Double, so "12abc" becomes 12
                    ' and an empty entry becomes 0 instead of causing an error.
                    .AddWithValue(ResourceStrings.StringTable.GetString(15320), Val(mdicContactInfo(14)))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15324), Val(mdicContactInfo(19)))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15328), Val(mdicContactInfo(24)))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15332), Val(mdicContactInfo(34)))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15336), Val(mdicContactInfo(39)))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15340), Val(mdicContactInfo(44)))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15344), Val(mdicContactInfo(49)))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15348), Val(mdicContactInfo(59)))
                    .AddWithValue(ResourceStrings.StringTable.GetString(15352), Val(mdicContactInfo(64)))
                    ' Output parameter seeded with 0, so AddWithValue infers an integer type. It
                    ' is read only after execution.
                    .AddWithValue(ResourceStrings.StringTable.GetString(15356), 0).Direction = ParameterDirection.Output
                End With

                lCmd.ExecuteNonQuery()
                ' A nonzero value in this output means the procedure reported a problem. The
                ' method then reports it and returns False before StatusCode is touched.
                If .Parameters(ResourceStrings.StringTable.GetString(15360)).Value <> 0 Then
                    AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(15364), ResourceStrings.StringTable.GetString(15368) & .Parameters(ResourceStrings.StringTable.GetString(15372)).Value, ResourceStrings.StringTable.GetString(15376)) : Return False
                End If

                ' StatusCode is updated only for this pCallFrom value and only on success, from
                ' the output parameter named here; other calls leave it unchanged.
                If pCallFrom = ResourceStrings.StringTable.GetString(15380) Then
                    mStatusCode = CInt(.Parameters(ResourceStrings.StringTable.GetString(15384)).Value)
                End If

                Return True
            End With
        Catch Exc As SqlClient.SqlException
            ' SQL errors add the exception's Source to the location text. Both Catch blocks return
            ' False.
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(15388) & Exc.Source, Exc.Message, ResourceStrings.StringTable.GetString(15392)) : Return False  '20082010
        Catch Exc As Exception
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(15396), Exc.Message, "") : Return False
        Finally
            If Not IsNothing(lCmd) Then
                lCmd.Parameters.Clear()
                lCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs one parameterised text command on the shared connection with the office code and
    ''' pVender. Nothing is returned, so a caller learns of a failure only through
    ''' AppState.HandleError.
    ''' </summary>
    Public Sub UpdateContactNote(ByVal pVender As String, ByVal piOfficeCode As Integer) 'BLC Delete Friend Contact
        'Sub deletes the Contact for the office.
        Dim lQuery As String = "" 'Bug# 1273 to handle all error
        Dim lCmd As SqlClient.SqlCommand = Nothing

        Try
            lQuery = ResourceStrings.StringTable.GetString(15400)

            lCmd = New SqlClient.SqlCommand
            With lCmd
                .CommandText = lQuery
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()

                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(15404), piOfficeCode)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(15408), pVender)
                .ExecuteNonQuery()
            End With

        Catch Exc As Exception
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(15412), Exc.Message, lQuery)
        Finally
            If Not IsNothing(lCmd) Then
                lCmd.Parameters.Clear()
                lCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Picks one of two statements by matching pLastLogDateColmName against two resource strings.
    ''' With no match, lQuery stays empty and the parameters are built, but nothing is executed.
    ''' pIPAddressColmName is sent as a parameter value, not spliced into the query text.
    ''' </summary>
    Public Sub LogContactEvent(ByVal pUserCode As String, ByVal pIPAddress As String, ByVal pUserLastLoginDate As String, ByVal pLastLogDateColmName As String, ByVal pIPAddressColmName As String) 'BOC Save user login info 
        'Sub Save user login info in specific table
        Dim lQuery As String = ""
        Dim lParamNV As New Dictionary(Of String, String)

        Try
            If pLastLogDateColmName = ResourceStrings.StringTable.GetString(15416) Then
                lQuery = ResourceStrings.StringTable.GetString(15420)
            ElseIf pLastLogDateColmName = ResourceStrings.StringTable.GetString(15424) Then
                lQuery = ResourceStrings.StringTable.GetString(15428)
            End If

            lParamNV.Add(ResourceStrings.StringTable.GetString(15432), pIPAddress)
            lParamNV.Add(ResourceStrings.StringTable.GetString(15436), pIPAddressColmName)

            ' Same IsDate and FormatDate test as in SaveContactDetails. Because this dictionary
            ' holds strings, the null case is added as DBNull.Value.ToString rather than as
            ' DBNull.Value.
            If IsDate(pUserLastLoginDate) Then
                If DateFormatting.FormatDate(pUserLastLoginDate, False, True, True) = ResourceStrings.StringTable.GetString(15440) Then
                    lParamNV.Add(ResourceStrings.StringTable.GetString(15444), DBNull.Value.ToString)
                Else
                    lParamNV.Add(ResourceStrings.StringTable.GetString(15448), DateFormatting.FormatDate(pUserLastLoginDate, False, True, True))
                End If
            Else
                lParamNV.Add(ResourceStrings.StringTable.GetString(15452), DBNull.Value.ToString)
            End If

            lParamNV.Add(ResourceStrings.StringTable.GetString(15456), pUserCode)

            ' Skips execution when neither column name matched above.
            If lQuery <> "" Then
                DatabaseModule.ExecuteNonQueryWithParameters(lQuery, lParamNV)
            End If
        Catch Exc As Exception
            AppState.HandleError(mClassName & ResourceStrings.StringTable.GetString(15460), Exc.Message, lQuery)
        Finally
            ' lParamNV is created at its declaration, so it is never Nothing here; the reference
            ' is simply dropped.
            lParamNV = Nothing
        End Try
    End Sub
End Class
