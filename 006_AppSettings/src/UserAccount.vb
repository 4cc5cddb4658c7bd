' Holds one user account's fields in memory and moves them between the database and an external
' payment-gateway account through the ASIPG class. LoadUser and LoadPrivileges fill the fields
' from queries keyed on the user id. SaveUser writes the fields back through a stored procedure
' inside a transaction on GlobalState.DatabaseConnection, then creates or updates the matching
' ASIPG user. A gateway error rolls that transaction back. RenewUser follows the same pattern to
' extend an existing account. Several methods share GlobalState.DatabaseCommand and
' GlobalState.DatabaseReader, so they should not run at the same time.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries
Imports App.Localization

Public Class UserAccount

#Region "Properties"

    ''' <summary>
    ''' Zero marks an unsaved account. LoadUser then does nothing, and SaveUser takes the create
    ''' branch instead of the update branch.
    ''' </summary>
    Private mintUserID As Integer
    Private mstrLoginName As String
    ''' <summary>
    ''' LoadUser never fills this field. In SaveUser an empty value means an existing user keeps the
    ''' gateway password, while a new user is created with whatever value is here.
    ''' </summary>
    Private mstrPassword As String
    Private mstrNotes As String = ""
    Private mbytStatus As Byte = 1
    Private mbytCase As Byte = 0
    Private mbytType As Byte = 0
    Private maryDecryptionKey() As Byte
    ''' <summary>
    ''' Stays Nothing until SetUserPrivileges or LoadPrivileges assigns it, so callers must check it
    ''' before use.
    ''' </summary>
    Private mdicUserPrivilage As Dictionary(Of Integer, String)
    ''' <summary>
    ''' SetPaymentType and GetPaymentType read and write this field. SaveUser sends it as the first
    ''' procedure parameter and compares it with 4 to choose between two pairs of parameter values.
    ''' </summary>
    Private mintEmployeeID As Integer
    ''' <summary>
    ''' SaveUser sends this value only when the version string contains "22"; otherwise it sends -1
    ''' in its place.
    ''' </summary>
    Private mdblPayRate As Double
    Private mshtPayPeriod As Short
    Private mblnIsIncomeTaxNotExcepted As Boolean
    Private mstrFirstName As String
    Private mstrLastName As String
    Private mstrEmail As String
    ''' <summary>
    ''' No query in this class loads this field; it is set only through SetCreatedDate. SaveUser
    ''' passes it to the gateway as the date argument of ChangeUserPassword, UpdateUser and
    ''' CreateUser.
    ''' </summary>
    Private mdtmExpirationDate As DateTime
    ''' <summary>
    ''' SaveUser passes this value as the first argument of objASIPG.UpdateUser. LoadUser fills it
    ''' with CInt, so a numeric text column also converts.
    ''' </summary>
    Private mintBranchID As Integer = 0
    Private mstrBranchDesc As String = ""


    Public Function GetUserId() As Integer
        Return mintUserID
    End Function

    Public Sub SetUserId(ByVal Value As Integer)
        mintUserID = Value
    End Sub

    Public Function GetUserName() As String
        Return mstrLoginName
    End Function

    Public Sub SetUserName(ByVal Value As String)
        mstrLoginName = Value
    End Sub

    Public Function GetPassword() As String
        Return mstrPassword
    End Function

    Public Sub SetPassword(ByVal Value As String)
        mstrPassword = Value
    End Sub

    Public Function GetDescription() As String
        Return mstrNotes
    End Function

    Public Sub SetDescription(ByVal Value As String)
        mstrNotes = Value
    End Sub

    Public Function GetPrimaryType() As Byte
        Return mbytStatus
    End Function

    Public Sub SetPrimaryType(ByVal Value As Byte)
        mbytStatus = Value
    End Sub

    Public Function GetRank() As Byte
        Return mbytCase
    End Function

    Public Sub SetRank(ByVal Value As Byte)
        mbytCase = Value
    End Sub

    Public Function GetCategory() As Byte
        Return mbytType
    End Function

    Public Sub SetCategory(ByVal Value As Byte)
        mbytType = Value
    End Sub

    Public Function GetUserPrivileges() As Dictionary(Of Integer, String)
        Return mdicUserPrivilage
    End Function

    Public Sub SetUserPrivileges(ByVal pdicUserPrivilage As Dictionary(Of Integer, String))
        mdicUserPrivilage = pdicUserPrivilage
    End Sub

    Public Function GetPaymentType() As Integer
        Return mintEmployeeID
    End Function

    Public Sub SetPaymentType(ByVal Value As Integer)
        mintEmployeeID = Value
    End Sub

    Public Function GetAmount() As Double
        Return mdblPayRate
    End Function

    Public Sub SetAmount(ByVal Value As Double)
        mdblPayRate = Value
    End Sub

    Public Function GetIsActive() As Boolean
        Return mblnIsIncomeTaxNotExcepted
    End Function

    Public Sub SetIsActive(ByVal Value As Boolean)
        mblnIsIncomeTaxNotExcepted = Value
    End Sub

    Public Function GetLevel() As Short
        Return mshtPayPeriod
    End Function

    Public Sub SetLevel(ByVal Value As Short)
        mshtPayPeriod = Value
    End Sub

    Public Function GetPhone() As String
        Return mstrFirstName
    End Function

    Public Sub SetPhone(ByVal Value As String)
        mstrFirstName = Value
    End Sub

    Public Function GetMobile() As String
        Return mstrLastName
    End Function

    Public Sub SetMobile(ByVal Value As String)
        mstrLastName = Value
    End Sub

    Public Function GetFax() As String
        Return mstrEmail
    End Function

    Public Sub SetFax(ByVal Value As String)
        mstrEmail = Value
    End Sub

    Public Function GetCreatedDate() As DateTime
        Return mdtmExpirationDate
    End Function

    Public Sub SetCreatedDate(ByVal Value As DateTime)
        mdtmExpirationDate = Value
    End Sub

    Public Function GetRoleId() As Integer
        Return mintBranchID
    End Function

    Public Sub SetRoleId(ByVal Value As Integer)
        mintBranchID = Value
    End Sub

    Public Function GetNote() As String
        Return mstrBranchDesc
    End Function

    Public Sub SetNote(ByVal Value As String)
        mstrBranchDesc = Value
    End Sub

#End Region


    ''' <summary>
    ''' Load user details from the data base 
    ''' </summary>
    ''' <returns>True if loaded successfully, otherwise returns false</returns>
    ''' <remarks></remarks>
    Public Function LoadUser() As Boolean

        Dim strComm As String = ""
        Dim objComm As SqlCommand = Nothing
        Dim objDR As SqlDataReader = Nothing

        Try
            ' With no id there is nothing to look up. Exit Try skips the query, the Finally block
            ' still runs, and the function ends without a Return, so it yields the default False.
            If mintUserID = 0 Then Exit Try

            ' The query text and the column names below come from ResolveName. Changing a column
            ' in the query means changing the matching resolver entry.
            strComm = ProcessMemoryHelper.ResolveName(2552)
            objComm = New SqlClient.SqlCommand
            With objComm
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .CommandText = strComm
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2556), mintUserID)
                objDR = .ExecuteReader
                ' Only the first row is read. When no row matches, the fields keep their previous
                ' values and the function still returns True, so True does not prove a record was
                ' found.
                If objDR.HasRows = True Then
                    objDR.Read()

                    ' These are implicit conversions, so a DBNull in a numeric column throws
                    ' InvalidCastException and the function returns False. Fields assigned before
                    ' the failing column stay updated, which leaves a partly loaded object.
                    mintEmployeeID = objDR.Item(ProcessMemoryHelper.ResolveName(2560))
                    mintUserID = objDR.Item(ProcessMemoryHelper.ResolveName(2564))
                    mstrLoginName = objDR.Item(ProcessMemoryHelper.ResolveName(2568))
                    mstrNotes = objDR.Item(ProcessMemoryHelper.ResolveName(2572))
                    mbytType = objDR.Item(ProcessMemoryHelper.ResolveName(2576))
                    mbytStatus = objDR.Item(ProcessMemoryHelper.ResolveName(2580))
                    mbytCase = objDR.Item(ProcessMemoryHelper.ResolveName(2584))
                    mdblPayRate = objDR.Item(ProcessMemoryHelper.ResolveName(2588))
                    mblnIsIncomeTaxNotExcepted = objDR.Item(ProcessMemoryHelper.ResolveName(2592))
                    mshtPayPeriod = objDR.Item(ProcessMemoryHelper.ResolveName(2596))
                    mintBranchID = CInt(objDR.Item(ProcessMemoryHelper.ResolveName(2600)))
                    mstrBranchDesc = objDR.Item(ProcessMemoryHelper.ResolveName(2604))
                End If

                ' The Return runs inside the Try, so the Finally block still closes the reader and
                ' clears the parameters before the caller gets True.
                Return True
            End With
        Catch objException As SqlException
            GlobalState.LogError(objException.Source, objException.Message, "")
            Return False
        Catch objException As Exception
            GlobalState.LogError(objException.Source, objException.Message, "")
            Return False
        Finally
            ' Both the reader and the command are local to this method. Closing the reader here
            ' frees the connection for the next command, which a shared connection needs.
            If Not objDR Is Nothing Then
                If Not objDR.IsClosed Then
                    objDR.Close()
                End If
                objDR = Nothing
            End If
            If Not objComm Is Nothing Then
            objComm.Parameters.Clear()
            objComm = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Load the user privileges
    ''' </summary>
    ''' <returns>True if loaded successfully, otherwise returns false</returns>
    ''' <remarks></remarks>
    Public Function LoadPrivileges(ByVal blnLoadPrivileges As Boolean) As Boolean


        Dim strComm As String = ""

        Try
            ' Unlike LoadUser, this method uses the shared GlobalState command and reader. Any
            ' other open reader on the same connection must be closed before this call.
            With GlobalState.DatabaseCommand
                strComm = ProcessMemoryHelper.ResolveName(2608)
                .CommandText = strComm
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2612), mintUserID)
                GlobalState.DatabaseReader = .ExecuteReader

                ' A fresh dictionary replaces the old one before any row is read. An empty result
                ' therefore gives an empty dictionary and True, and a failure partway leaves only
                ' the rows read so far.
                mdicUserPrivilage = New Dictionary(Of Integer, String)
                Do While GlobalState.DatabaseReader.Read
                    ' Dictionary.Add throws ArgumentException on a repeated key. The generic Catch
                    ' logs that error and the method returns False.
                    mdicUserPrivilage.Add(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(2616)), GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(2620)))
                Loop
                GlobalState.DatabaseReader.Close()
            End With

            Return True
        Catch objException As SqlException
            GlobalState.LogError(objException.Source, objException.Message, "")
            Return False
        Catch objException As Exception
            GlobalState.LogError(objException.Source, objException.Message, "")
            Return False
        Finally
            ' This close runs on every path, including the success path that already closed the
            ' reader inside the With block.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Save user changes to the data base
    ''' </summary>
    ''' <param name="pstrMachineName"></param>
    ''' <param name="pstrIPAddress"></param>
    ''' <param name="pstrVersionNo"></param>
    ''' <returns>True if insert or update  operation saved, otherwise returns false</returns>
    ''' <remarks></remarks>
    Public Function SaveUser(ByVal pstrMachineName As String, ByVal pstrIPAddress As String, ByVal pstrVersionNo As String) As Boolean

        Dim objTrans As SqlTransaction = Nothing
        Dim dtmCurrentDate As DateTime
        Dim intResult As Integer = 0
        Dim intUserID As Integer = 0
        Dim objASIPG As ZALDETIAPaymentGateway.ASIPG
        ' The gateway object is built from the GlobalState connection settings and
        ' AppSettings.IsReadOnly. It sits outside the Try, so a failure here reaches the caller
        ' without being logged.
        objASIPG = New ZALDETIAPaymentGateway.ASIPG(GlobalState.ReportTemplatePath, GlobalState.ServerName, GlobalState.InstanceName, GlobalState.DatabaseNameAsipg, GlobalState.DatabaseUserName, GlobalState.DatabasePassword, AppSettings.IsReadOnly, GlobalState.TimeOffsetMinutes)
        Try
            'Create transaction 
            objTrans = GlobalState.DatabaseConnection.BeginTransaction
            GlobalState.DatabaseCommand.Transaction = objTrans

            'Create the command and set its properties 
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .CommandText = ProcessMemoryHelper.ResolveName(2624)
                .Connection = GlobalState.DatabaseConnection

                'Add the input parameters values from the properties
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2628), mintEmployeeID)
                    ' The id is sent as InputOutput, but the create path reads the new id from the
                    ' output parameter resolved by 2764, not from this one.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2632), mintUserID).Direction = ParameterDirection.InputOutput
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2636), mstrLoginName)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2640), mstrNotes)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2644), mbytType)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2648), mbytStatus)
                    ' ToString on a Nothing argument throws NullReferenceException. The generic
                    ' Catch turns that into a rollback and a False result.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2652), pstrMachineName.ToString)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2656), pstrIPAddress.ToString)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2660), pstrVersionNo.ToString)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2664), GlobalState.HasPendingUpdate)
                    ' When the GetPaymentType value is 4, two parameters get the value 1; any
                    ' other value sends two parameters named by different resolver entries with
                    ' the value 2.
                    If mintEmployeeID = 4 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(2668), 1)
                        .AddWithValue(ProcessMemoryHelper.ResolveName(2672), 1)
                    Else
                        .AddWithValue(ProcessMemoryHelper.ResolveName(2676), 2)
                        .AddWithValue(ProcessMemoryHelper.ResolveName(2680), 2)
                    End If

                    .AddWithValue(ProcessMemoryHelper.ResolveName(2684), CType(1, Enumerations.enUnitView)) 'Unit View
                    ' CStr(22) is the text "22", so the test is a plain substring check. A version
                    ' "1.22.0" sends the pay rate and the flag, while "1.21" sends -1 and False.
                    If Not pstrVersionNo.Contains(CStr(22)) Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(2688), -1)
                        .AddWithValue(ProcessMemoryHelper.ResolveName(2692), False)
                    Else
                        .AddWithValue(ProcessMemoryHelper.ResolveName(2696), mdblPayRate)
                        .AddWithValue(ProcessMemoryHelper.ResolveName(2700), mblnIsIncomeTaxNotExcepted)
                    End If
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2704), GlobalState.StartDate)
                    If AppSettings.IsReadOnly Then
                        ' The current time is formatted into text with the configured date and
                        ' time formats, then converted back to a DateTime implicitly. That
                        ' conversion uses the current culture, so both formats must parse under
                        ' it. Only the date part of the GlobalState.ApplyTimeOffset result is
                        ' sent.
                        dtmCurrentDate = Format(Now, GlobalState.DateFormat) & ProcessMemoryHelper.ResolveName(2708) & Format(Now, GlobalState.TimeFormat)
                        dtmCurrentDate = GlobalState.ApplyTimeOffset(dtmCurrentDate)
                        .AddWithValue(ProcessMemoryHelper.ResolveName(2712), dtmCurrentDate.Date)
                    Else
                        .AddWithValue(ProcessMemoryHelper.ResolveName(2716), Now.Date)
                    End If
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2720), DBNull.Value)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2724), DBNull.Value)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2728), mshtPayPeriod)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2732), 6)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2736), mstrBranchDesc)
                    ' Together with the lookups at 2744 and 2752, this output carries the
                    ' procedure's status. Any value other than 0 makes the code below roll back
                    ' and return False.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2740), 0).Direction = ParameterDirection.Output
                End With

                'Insert the user into the database
                .ExecuteNonQuery()
                If .Parameters(ProcessMemoryHelper.ResolveName(2744)).Value <> 0 Then
                    'An error has occured, abort
                    objTrans.Rollback()
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(2748) & .Parameters(ProcessMemoryHelper.ResolveName(2752)).Value, "")
                    Return False
                End If

                Dim strMessageBody As String = ""

                ' A positive id takes the update path. Zero or a negative id takes the create
                ' path, which reads the id the procedure returns.
                If mintUserID > 0 Then
                    Dim tmpASIPGResult As ZALDETIAPaymentGateway.ASIPG.Result
                    ' The password is changed only when one was supplied. UpdateUser runs only
                    ' when that change succeeds, and tmpASIPGResult then holds whichever call ran
                    ' last.
                    If mstrPassword <> "" Then
                        tmpASIPGResult = objASIPG.ChangeUserPassword(ProcessMemoryHelper.ResolveName(2756), ProcessMemoryHelper.ResolveName(2760), mintUserID, mstrPassword, mdtmExpirationDate)
                        If tmpASIPGResult.ErrorCode = 0 Then
                            tmpASIPGResult = objASIPG.UpdateUser(mintBranchID, True, mintUserID, mstrLoginName, mdtmExpirationDate, Nothing)
                        End If
                    Else
                        tmpASIPGResult = objASIPG.UpdateUser(mintBranchID, True, mintUserID, mstrLoginName, mdtmExpirationDate, Nothing)
                    End If

                    ' A gateway failure shows its mapped message to the user and rolls back the
                    ' database save. The order of the gateway call and the rollback therefore
                    ' decides which side keeps the change.
                    If tmpASIPGResult.ErrorCode <> 0 Then
                        strMessageBody = UiHelpers.GetErrorMessage(tmpASIPGResult.ErrorCode)
                        zaldetiaMsgBox.Show(strMessageBody, GlobalState.MessageTitle, CType(1, MessageBoxButtons), CType(1, MessageBoxIcon))
                        objTrans.Rollback()
                        Return False
                    End If
                Else

                    ' Val turns the output value into a number and gives 0 for text that is not
                    ' numeric. With 0, no gateway user is created, yet the transaction is still
                    ' committed.
                    intResult = Val(.Parameters(ProcessMemoryHelper.ResolveName(2764)).Value)
                    If intResult <> 0 Then
                        Dim tmpASIPGResult As ZALDETIAPaymentGateway.ASIPG.Result
                        ' The number returned by the procedure is passed as the seventh argument
                        ' of CreateUser, along with the login name, password and expiration date.
                        tmpASIPGResult = objASIPG.CreateUser(ProcessMemoryHelper.ResolveName(2768), ProcessMemoryHelper.ResolveName(2772), "", "", "", "", intResult, mstrLoginName, mstrPassword, mdtmExpirationDate, Nothing)
                        If tmpASIPGResult.ErrorCode = 0 Then
                            intUserID = CInt(tmpASIPGResult.ID)
                        Else
                            strMessageBody = UiHelpers.GetErrorMessage(tmpASIPGResult.ErrorCode)
                            zaldetiaMsgBox.Show(strMessageBody, GlobalState.MessageTitle, CType(1, MessageBoxButtons), CType(1, MessageBoxIcon))
                            objTrans.Rollback()
                            Return False
                        End If
                        ' The SQL text is built by joining resolved fragments with the gateway id
                        ' and the procedure's id. It runs through DataAccess.ExecuteNonQuery,
                        ' which this shown code does not tie to objTrans.
                        If intUserID > 0 Then
                            Dim strAssignMGOperator As String = ""
                            strAssignMGOperator = ProcessMemoryHelper.ResolveName(2776) & intUserID & ProcessMemoryHelper.ResolveName(2780) & intResult & ProcessMemoryHelper.ResolveName(2784)
                            DataAccess.ExecuteNonQuery(strAssignMGOperator)
                        End If
                    End If
                End If
            End With

            'No Errors, so commit the transaction 
            objTrans.Commit()
            ' The commit runs only after every database and gateway step has succeeded.
            Return True
        Catch objException As SqlException
            GlobalState.LogError(objException.Source, objException.Message, "")
            ' objTrans is Nothing when BeginTransaction itself threw, and calling Rollback on it
            ' then would throw a second exception.
            If Not IsNothing(objTrans) Then
                objTrans.Rollback()
            End If
            Return False
        Catch objException As Exception
            GlobalState.LogError(objException.Source, objException.Message, "")
            If Not IsNothing(objTrans) Then
                objTrans.Rollback()
            End If
            Return False
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Returns True when DataAccess.RecordExists finds no other matching record for the login name.
    ''' The current user id is passed as well, presumably so the user's own row is not counted. On
    ''' an exception nothing is returned explicitly, so the result is False.
    ''' </summary>
    Public Function IsUserNameAvailable() As Boolean

        Try
            Dim strComm As String = ProcessMemoryHelper.ResolveName(2788)
            If DataAccess.RecordExists(strComm, "", mstrLoginName, mintUserID) = False Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Each argument is a list built by the caller. Its last character is dropped, the rest is
    ''' wrapped in resolved text, and the result runs as one statement. Errors are logged and not
    ''' raised.
    ''' </summary>
    Sub LogChangedValues(ByVal iQueryChild As String, ByVal iQueryParent As String)
        Try
            Dim strChildWhere As String
            Dim strParentWhere As String

            ' In Visual Basic, Nothing = "" is True, so a Nothing argument is skipped like an
            ' empty one.
            If Not iQueryChild = "" Then
                ' Mid(s, 1, Len(s) - 1) keeps everything except the final character. For example,
                ' "x,y," keeps "x,y", and a one-character input leaves an empty middle.
                iQueryChild = ProcessMemoryHelper.ResolveName(2792) & Mid(iQueryChild, 1, Len(iQueryChild) - 1) & ProcessMemoryHelper.ResolveName(2796)
                strChildWhere = ProcessMemoryHelper.ResolveName(2800) & iQueryChild
                DataAccess.ExecuteNonQuery(strChildWhere)
            End If

            ' The parent list is handled after the child list, each as its own statement. A
            ' failure in the child statement skips the parent one because both share a single Try.
            If Not iQueryParent = "" Then
                iQueryParent = ProcessMemoryHelper.ResolveName(2804) & Mid(iQueryParent, 1, Len(iQueryParent) - 1) & ProcessMemoryHelper.ResolveName(2808)
                strParentWhere = ProcessMemoryHelper.ResolveName(2812) & iQueryParent
                DataAccess.ExecuteNonQuery(strParentWhere)
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' The result runs inverted: False means the renewal was committed, and True comes back from
    ''' every failure path, including procedure errors, gateway errors and exceptions.
    ''' </summary>
    Public Function RenewUser(ByVal intUserID As Integer) As Boolean
        Dim objTrans As SqlTransaction = Nothing
        Dim objASIPG As ZALDETIAPaymentGateway.ASIPG
        Dim dtmCurrentDate As DateTime
        Try
            ' The same shared command and connection as SaveUser are used, so the two methods must
            ' not overlap.
            objTrans = GlobalState.DatabaseConnection.BeginTransaction
            GlobalState.DatabaseCommand.Transaction = objTrans
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(2816)
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2820), AppSettings.IsReadOnly)
                    ' The current time is rebuilt from text and passed through
                    ' GlobalState.ApplyTimeOffset, whether or not AppSettings.IsReadOnly is set.
                    ' The IsReadOnly flag itself is sent as the first parameter.
                    dtmCurrentDate = Format(Now, GlobalState.DateFormat) & ProcessMemoryHelper.ResolveName(2824) & Format(Now, GlobalState.TimeFormat)
                    dtmCurrentDate = GlobalState.ApplyTimeOffset(dtmCurrentDate)
                    ' The procedure receives dates as formatted text, built with
                    ' RegionalFormats.FormatDisplayDate plus a time format, not as DateTime
                    ' values.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2828), RegionalFormats.FormatDisplayDate(dtmCurrentDate, False) & ProcessMemoryHelper.ResolveName(2832) & Format(dtmCurrentDate, GlobalState.SecondaryConfig))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2836), intUserID)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2840), RegionalFormats.FormatDisplayDate(GlobalState.StartDate, False))
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2844), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2848), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()

                ' A nonzero status from the procedure logs the message output, rolls back, and
                ' reports failure by returning True.
                If .Parameters(ProcessMemoryHelper.ResolveName(2852)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(2856) & .Parameters(ProcessMemoryHelper.ResolveName(2860)).Value, "")
                    objTrans.Rollback()
                    Return True

                Else
                    Dim intNoOfChild As Integer = 0
                    Dim intParentID As Integer = 0
                    Dim strMessageBody As String = ""
                    objASIPG = New ZALDETIAPaymentGateway.ASIPG(GlobalState.ReportTemplatePath, GlobalState.ServerName, GlobalState.InstanceName, GlobalState.DatabaseNameAsipg, GlobalState.DatabaseUserName, GlobalState.DatabasePassword, AppSettings.IsReadOnly, GlobalState.TimeOffsetMinutes)
                    Dim dtmNewExpiryDate As DateTime
                    Dim tmpASIPGResult As ZALDETIAPaymentGateway.ASIPG.Result
                    ' The new gateway expiry is always 90 days after GlobalState.StartDate. Only
                    ' the last argument changes: the offset-adjusted time when
                    ' AppSettings.IsReadOnly is set, otherwise Now.
                    If AppSettings.IsReadOnly Then
                        dtmNewExpiryDate = Format(Now, GlobalState.DateFormat) & ProcessMemoryHelper.ResolveName(2864) & Format(Now, GlobalState.TimeFormat)
                        dtmNewExpiryDate = GlobalState.ApplyTimeOffset(dtmNewExpiryDate)
                        ' The second argument is False here, while SaveUser passes True to the
                        ' same method. Note that the user id comes from the parameter, but
                        ' mintBranchID and mstrLoginName come from this object's fields.
                        tmpASIPGResult = objASIPG.UpdateUser(mintBranchID, False, intUserID, mstrLoginName, GlobalState.StartDate.AddDays(90), dtmNewExpiryDate)
                    Else
                        tmpASIPGResult = objASIPG.UpdateUser(mintBranchID, False, intUserID, mstrLoginName, GlobalState.StartDate.AddDays(90), Now)
                    End If

                    If tmpASIPGResult.ErrorCode <> 0 Then
                        strMessageBody = UiHelpers.GetErrorMessage(tmpASIPGResult.ErrorCode)
                        zaldetiaMsgBox.Show(strMessageBody, GlobalState.MessageTitle, CType(1, MessageBoxButtons), CType(1, MessageBoxIcon))
                        objTrans.Rollback()
                        Return True
                    End If
                    objASIPG = Nothing

                End If
            End With
            ' The commit runs only when both the procedure and the gateway update succeeded, and
            ' it is the only path that returns False.
            objTrans.Commit()
            Return False
        Catch ex As Exception
            If Not IsNothing(objTrans) Then
                objTrans.Rollback()
            End If
            GlobalState.LogError(ex.Source, ex.Message, "")
            ' The exception is logged after the rollback. No message box is shown on this path,
            ' unlike the gateway-error path.
            Return True
        End Try

    End Function

End Class
