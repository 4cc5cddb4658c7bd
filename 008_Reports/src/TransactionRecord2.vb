''' <summary>
''' Holds one transaction record in private fields and moves it between the database and Krypton
''' form controls. The load methods read rows through AppState.DbConnection into text boxes, grids
''' or the fields, and SaveAllGridRows writes the fields plus the ticked rows of three grids back in
''' one transaction. LoadRecordAndGrids and SaveAllGridRows work as a pair: the first fills the
''' fields, sets intId and ticks matching grid rows with formatted amounts, and the second reads
''' those same cell positions back, so both depend on the grids keeping one column layout. Card
''' details come from record columns, or from a payment gateway object built from AppState settings
''' when a payment id is present. Each database method catches its own exceptions, reports them
''' through AppState.HandleError with the class and method name, and returns False or 0 where it has
''' a result instead of throwing.
''' </summary>
Public Class TransactionRecord2

#Region " SP Variables "
	''' <summary>
	''' Zero marks a record that has not been saved yet: SaveAllGridRows inserts when it is 0 and
	''' updates otherwise, and the calculation methods only add the record's own clause when it is
	''' above 0.
	''' </summary>
	Private intId As Integer
	Private intGroupCode As Integer
	Private intTypeCode As Integer
	Private strTitle As String
	Private strFirstName As String
	Private strLastName As String
	Private strAddress As String
	Private strCity As String
	Private strZip As String
	''' <summary>
	''' Kept as text but exposed as an Integer through GetQuantity and SetQuantity; SaveAllGridRows
	''' converts it with CDbl and sends NULL unless it is above 0.
	''' </summary>
	Private strQuantity As String
	Private strMemo As String
	Private strCardNumber As String
	Private strState As String
	Private strCountry As String
	Private strReference As String
	Private strDescription As String
	Private strStatus As String
	Private strChannel As String
	Private strCurrency As String
	Private strLabel As String
	Private strComment As String
	Private dteStartDate As DateTime
	Private dteEndDate As DateTime
	Private dblTotal As Double
	Private dblBalance As Double
	Private strAdmin As String
	''' <summary>
	''' Zero means no gateway payment: it is saved as NULL, and a NULL column on load sets it back
	''' to 0 and takes the card details from the record's own columns.
	''' </summary>
	Private intPaymentId As Integer
	Private intVersion As Integer
	''' <summary>
	''' Saved as NULL when 0 or less; LoadRecordAndGrids maps a NULL column back to 0, so 0 and NULL
	''' are treated as the same value.
	''' </summary>
	Private intPriority As Integer
#End Region

	Public Sub New()

		MyBase.New()
	End Sub

#Region " SP Properties "

	Public Function GetId() As Integer
		Return intId
	End Function

	Public Sub SetId(ByVal Value As Integer)
		intId = Value
	End Sub

	Public Function GetGroupCode() As Integer
		Return intGroupCode
	End Function

	Public Sub SetGroupCode(ByVal Value As Integer)
		intGroupCode = Value
	End Sub

	Public Function GetTypeCode() As Integer
		Return intTypeCode
	End Function

	Public Sub SetTypeCode(ByVal Value As Integer)
		intTypeCode = Value
	End Sub

	Public Function GetTitle() As String
		Return strTitle
	End Function

	Public Sub SetTitle(ByVal Value As String)
		strTitle = Value
	End Sub

	Public Function GetFirstName() As String
		Return strFirstName
	End Function

	Public Sub SetFirstName(ByVal Value As String)
		strFirstName = Value
	End Sub

	Public Function GetLastName() As String
		Return strLastName
	End Function

	Public Sub SetLastName(ByVal Value As String)
		strLastName = Value
	End Sub

	Public Function GetAddress() As String
		Return strAddress
	End Function

	Public Sub SetAddress(ByVal Value As String)
		strAddress = Value
	End Sub

	Public Function GetCity() As String
		Return strCity
	End Function

	Public Sub SetCity(ByVal Value As String)
		strCity = Value
	End Sub

	Public Function GetZip() As String
		Return strZip
	End Function

	Public Sub SetZip(ByVal Value As String)
		strZip = Value
	End Sub

	''' <summary>
	''' Converts the stored text with CInt, so a value loaded as text such as "7" comes back as 7,
	''' and a text that is not numeric throws here.
	''' </summary>
	Public Function GetQuantity() As Integer
		Return CInt(strQuantity)
	End Function

	''' <summary>
	''' Stores the number as text, so SetQuantity(3) leaves "3" for SaveAllGridRows to test with
	''' CDbl.
	''' </summary>
	Public Sub SetQuantity(ByVal Value As Integer)
		strQuantity = CStr(Value)
	End Sub

	Public Function GetMemo() As String
		Return strMemo
	End Function

	Public Sub SetMemo(ByVal Value As String)
		strMemo = Value
	End Sub

	Public Function GetCardNumber() As String
		Return strCardNumber
	End Function

	Public Sub SetCardNumber(ByVal Value As String)
		strCardNumber = Value
	End Sub

	Public Function GetState() As String
		Return strState
	End Function

	Public Sub SetState(ByVal Value As String)
		strState = Value
	End Sub

	Public Function GetCountry() As String
		Return strCountry
	End Function

	Public Sub SetCountry(ByVal Value As String)
		strCountry = Value
	End Sub

	Public Function GetPriority() As Integer
		Return intPriority
	End Function

	Public Sub SetPriority(ByVal Value As Integer)
		intPriority = Value
	End Sub

	Public Function GetReference() As String
		Return strReference
	End Function

	Public Sub SetReference(ByVal Value As String)
		strReference = Value
	End Sub

	Public Function GetDescription() As String
		Return strDescription
	End Function

	Public Sub SetDescription(ByVal Value As String)
		strDescription = Value
	End Sub

	Public Function GetStatus() As String
		Return strStatus
	End Function

	Public Sub SetStatus(ByVal Value As String)
		strStatus = Value
	End Sub

	Public Function GetChannel() As String
		Return strChannel
	End Function

	Public Sub SetChannel(ByVal Value As String)
		strChannel = Value
	End Sub

	Public Function GetCurrency() As String
		Return strCurrency
	End Function

	Public Sub SetCurrency(ByVal Value As String)
		strCurrency = Value
	End Sub

	Public Function GetVersion() As Integer
		Return intVersion
	End Function

	Public Sub SetVersion(ByVal Value As Integer)
		intVersion = Value
	End Sub

	Public Function GetLabel() As String
		Return strLabel
	End Function

	Public Sub SetLabel(ByVal Value As String)
		strLabel = Value
	End Sub

	Public Function GetComment() As String
		Return strComment
	End Function

	Public Sub SetComment(ByVal Value As String)
		strComment = Value
	End Sub

	Public Function GetStartDate() As DateTime
		Return dteStartDate
	End Function

	Public Sub SetStartDate(ByVal Value As DateTime)
		dteStartDate = Value
	End Sub

	Public Function GetEndDate() As DateTime
		Return dteEndDate
	End Function

	Public Sub SetEndDate(ByVal Value As DateTime)
		dteEndDate = Value
	End Sub

	Public Function GetTotal() As Double
		Return dblTotal
	End Function

	Public Sub SetTotal(ByVal Value As Double)
		dblTotal = Value
	End Sub

	Public Function GetBalance() As Double
		Return dblBalance
	End Function

	Public Sub SetBalance(ByVal Value As Double)
		dblBalance = Value
	End Sub

	Public Function GetPaymentId() As Integer
		Return intPaymentId
	End Function

	Public Sub SetPaymentId(ByVal Value As Integer)
		intPaymentId = Value
	End Sub

#End Region

	''' <summary>
	''' Fills the combo box from a lookup query built from the list field, group id and sort field.
	''' The string is built in two steps: the part holding intListField is built first and then
	''' appended after the part holding the group id and sort field. Binding is handed to
	''' DatabaseModule.BindLookupControl; errors are only reported, because the Sub has no result.
	''' </summary>
	Public Sub FillComboBox(ByVal intListField As Integer, ByVal intGroupID As Integer, ByVal strSortField As String, _
	ByRef cbListBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox)

		Dim strSQL As String = ""

		Try
			strSQL = Resources2.StringTable.GetString2(252544) & intListField & Resources2.StringTable.GetString2(252548)
			strSQL = Resources2.StringTable.GetString2(252552) & intGroupID & Resources2.StringTable.GetString2(252556) & _
			strSortField & Resources2.StringTable.GetString2(252560) & strSQL

			Call DatabaseModule.BindLookupControl(strSQL, cbListBox, False, False)

		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(252564) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
		End Try
	End Sub

#Region " Get Information For Records"

	''' <summary>
	''' Reads one row for InRecordID and copies five columns into the five text boxes in order. When
	''' no row comes back the boxes are left as they were and True is still returned, so True means
	''' the query ran, not that a record was found. A DBNull in any of the five columns makes CStr
	''' throw, which is caught and returns False, and boxes filled before that column keep their new
	''' text.
	''' </summary>
	Public Function LoadRecordFields(ByVal InRecordID As Integer, ByRef txtField1 As ComponentFactory.Krypton.Toolkit.KryptonTextBox, _
	ByRef txtField2 As ComponentFactory.Krypton.Toolkit.KryptonTextBox, ByRef txtField3 As ComponentFactory.Krypton.Toolkit.KryptonTextBox, _
	ByRef txtField4 As ComponentFactory.Krypton.Toolkit.KryptonTextBox, ByRef txtField5 As ComponentFactory.Krypton.Toolkit.KryptonTextBox) As Boolean

		Dim dcmRecord As SqlClient.SqlCommand
		Dim drRecord As SqlClient.SqlDataReader
		Dim strSQL As String = ""
		dcmRecord = Nothing
		drRecord = Nothing

		Try
			strSQL = Resources2.StringTable.GetString2(252568)
			strSQL = strSQL & Resources2.StringTable.GetString2(252572) & InRecordID & Resources2.StringTable.GetString2(252576)

			dcmRecord = New SqlClient.SqlCommand
			With dcmRecord
				' The command is new, so clearing its parameters has no effect here; the query
				' takes the record id inside its text instead.
				.Parameters.Clear()
				.Connection = AppState.DbConnection
				.CommandType = CommandType.Text
				.CommandText = strSQL
				drRecord = .ExecuteReader
			End With
			If drRecord.HasRows Then
				' Only the first row is read; any further rows are ignored.
				drRecord.Read()
				txtField1.Text = CStr(drRecord.Item(Resources2.StringTable.GetString2(252580)))
				txtField2.Text = CStr(drRecord.Item(Resources2.StringTable.GetString2(252584)))
				txtField3.Text = CStr(drRecord.Item(Resources2.StringTable.GetString2(252588)))
				txtField4.Text = CStr(drRecord.Item(Resources2.StringTable.GetString2(252592)))
				txtField5.Text = CStr(drRecord.Item(Resources2.StringTable.GetString2(252596)))
			End If
			' The reader is closed here so the shared connection is free for the next command; the
			' Finally block closes it again if an exception skipped this line.
			drRecord.Close()

			Return True
		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(252600) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return False
		Finally
			If Not drRecord Is Nothing Then
				drRecord.Close()
			End If
			dcmRecord = Nothing
		End Try
	End Function

	''' <summary>
	''' Loads the account and card details for a record into four text boxes. The account column
	''' goes to the text box's Text and a second column is kept in its Tag for later use. When a
	''' third column is above 0, the card number, state and country come from the payment gateway
	''' and intPaymentId and intPriority are set on this object; otherwise they come from three
	''' record columns and both fields keep their old values.
	''' </summary>
	Public Function LoadRecordWithPayment(ByVal InRecordID As Integer, ByRef txtAccount As ComponentFactory.Krypton.Toolkit.KryptonTextBox, _
	ByRef txtCardNumber As ComponentFactory.Krypton.Toolkit.KryptonTextBox, ByRef txtState As ComponentFactory.Krypton.Toolkit.KryptonTextBox, _
	ByRef txtCountry As ComponentFactory.Krypton.Toolkit.KryptonTextBox) As Boolean

		' Passed to GetPaymentID with no value in every call from this class.
		Dim intPassword As Nullable(Of Integer) = Nothing
		Dim dcmPayment As SqlClient.SqlCommand
		Dim drPayment As SqlClient.SqlDataReader
		Dim objPG As ZALDETIAPaymentGateway.ASIPG
		Dim objPaymentID As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
		Dim strSQL As String = ""
		dcmPayment = Nothing
		drPayment = Nothing

		Try
			strSQL = Resources2.StringTable.GetString2(252604) & InRecordID & Resources2.StringTable.GetString2(252608)

			dcmPayment = New SqlClient.SqlCommand
			With dcmPayment
				.Parameters.Clear()
				.Connection = AppState.DbConnection
				.CommandType = CommandType.Text
				.CommandText = strSQL
				drPayment = .ExecuteReader
			End With
			If drPayment.HasRows Then
				drPayment.Read()
				txtAccount.Text = CStr(drPayment.Item(Resources2.StringTable.GetString2(252612)))
				txtAccount.Tag = drPayment.Item(Resources2.StringTable.GetString2(252616))
				' Late-bound comparison on the raw column value; a DBNull here throws and is
				' reported as a failure with False.
				If drPayment.Item(Resources2.StringTable.GetString2(252620)) > 0 Then

					' A new gateway object is built for each lookup from the connection settings
					' held in AppState and AppSettings.
					objPG = New ZALDETIAPaymentGateway.ASIPG(AppState.ApiName, AppState.ServerName, AppState.InstanceName, _
						AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

					objPaymentID = objPG.GetPaymentID(CInt(drPayment.Item(Resources2.StringTable.GetString2(252624))), intPassword)
					txtCardNumber.Text = objPaymentID.CardNumber
					txtState.Text = objPaymentID.State
					txtCountry.Text = objPaymentID.Country

					objPaymentID = Nothing
					' These two fields are only set in the gateway branch, so a record without a
					' gateway payment leaves whatever values an earlier load left.
					intPaymentId = CInt(drPayment.Item(Resources2.StringTable.GetString2(252628)))
					intPriority = CInt(drPayment.Item(Resources2.StringTable.GetString2(252632)))
				Else
					txtCardNumber.Text = CStr(drPayment.Item(Resources2.StringTable.GetString2(252636)))
					txtState.Text = CStr(drPayment.Item(Resources2.StringTable.GetString2(252640)))
					txtCountry.Text = CStr(drPayment.Item(Resources2.StringTable.GetString2(252644)))
				End If
			End If
			' Closing here releases the shared connection; the Finally block covers the exception
			' path.
			drPayment.Close()
			Return True
		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(252648) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return False
		Finally
			If Not drPayment Is Nothing Then
				drPayment.Close()
			End If
			dcmPayment = Nothing
			objPG = Nothing
			objPaymentID = Nothing
		End Try
	End Function

	''' <summary>
	''' Reads one row for InRecordID into four text boxes, with the second box combining two columns
	''' joined by a fixed separator string. As in LoadRecordFields, no row still returns True with
	''' the boxes unchanged, and a DBNull in any used column ends in False.
	''' </summary>
	Public Function LoadCardDetails(ByVal InRecordID As Integer, _
	ByRef txtField1 As ComponentFactory.Krypton.Toolkit.KryptonTextBox, ByRef txtField2 As ComponentFactory.Krypton.Toolkit.KryptonTextBox, _
	ByRef txtField3 As ComponentFactory.Krypton.Toolkit.KryptonTextBox, ByRef txtField4 As ComponentFactory.Krypton.Toolkit.KryptonTextBox) As Boolean

		Dim dcmDetails As SqlClient.SqlCommand
		Dim drDetails As SqlClient.SqlDataReader
		Dim strSQL As String = ""
		dcmDetails = Nothing
		drDetails = Nothing

		Try
			strSQL = Resources2.StringTable.GetString2(252652) & InRecordID & Resources2.StringTable.GetString2(252656)
			dcmDetails = New SqlClient.SqlCommand
			With dcmDetails
				.Parameters.Clear()
				.Connection = AppState.DbConnection
				.CommandType = CommandType.Text
				.CommandText = strSQL
				drDetails = .ExecuteReader
			End With
			If drDetails.HasRows Then
				drDetails.Read()
				txtField1.Text = CStr(drDetails.Item(Resources2.StringTable.GetString2(252660)))

				' The two columns and the separator are joined as Objects first and only then
				' passed through CStr, so the separator always sits between them.
				txtField2.Text = CStr(drDetails.Item(Resources2.StringTable.GetString2(252664)) & Resources2.StringTable.GetString2(252668) & _
					drDetails.Item(Resources2.StringTable.GetString2(252672)))
				txtField3.Text = CStr(drDetails.Item(Resources2.StringTable.GetString2(252676)))
				txtField4.Text = CStr(drDetails.Item(Resources2.StringTable.GetString2(252680)))
			End If
			drDetails.Close()
			Return True
		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(252684) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return False
		Finally
			If Not drDetails Is Nothing Then
				drDetails.Close()
			End If
			dcmDetails = Nothing
		End Try
	End Function

#End Region

#Region " Populate Tables From Database"

	''' <summary>
	''' Binds the grid to a query for InRecordID through DatabaseModule.BindGridFromQuery. The
	''' declared return type is Object, so callers get a boxed True or False rather than a Boolean.
	''' </summary>
	Public Function LoadGridRows(ByVal InRecordID As Integer, ByRef dgMainGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView) As Object
		Dim strSQL As String = ""

		Try
			strSQL = Resources2.StringTable.GetString2(252688) & InRecordID & Resources2.StringTable.GetString2(252692)

			Call DatabaseModule.BindGridFromQuery(strSQL, dgMainGrid, True)
			Return True
		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(252696) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return False
		End Try
	End Function

	''' <summary>
	''' Same pattern as LoadGridRows with a different query, returning a real Boolean.
	''' </summary>
	Public Function LoadGridFlag(ByVal InRecordID As Integer, ByRef dgMainGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView) As Boolean
		Dim strSQL As String = ""

		Try
			strSQL = Resources2.StringTable.GetString2(252700) & InRecordID & Resources2.StringTable.GetString2(252704)

			Call DatabaseModule.BindGridFromQuery(strSQL, dgMainGrid, True)
			Return True
		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(252708) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return False
		End Try

	End Function

	''' <summary>
	''' Builds one query text from three parts, each holding InRecordID, and binds the grid to it,
	''' with the fixed value 4 placed in the first part.
	''' </summary>
	Public Function LoadGridByRange(ByVal InRecordID As Integer, ByRef dgMainGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView) As Boolean
		Dim strSQL As String = ""

		Try
			strSQL = Resources2.StringTable.GetString2(252712) & 4 & Resources2.StringTable.GetString2(252716) & InRecordID & Resources2.StringTable.GetString2(252720)
			strSQL = strSQL & Resources2.StringTable.GetString2(252724) & InRecordID & Resources2.StringTable.GetString2(252728)
			strSQL = strSQL & Resources2.StringTable.GetString2(252732) & InRecordID & Resources2.StringTable.GetString2(252736)
			Call DatabaseModule.BindGridFromQuery(strSQL, dgMainGrid, True)
			Return True
		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(252740) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return False
		End Try
	End Function

#End Region

#Region "SQL Statements on Forms"

	''' <summary>
	''' Parses a grid cell value with the current culture's rules and any number style, so with a
	''' comma thousands separator "1,250.00" gives 1250. When that fails it falls back to Val, which
	''' reads leading digits only, so "12abc" gives 12 and "abc" gives 0.
	''' </summary>
	Private Function ParseAmount(ByVal objValue As Object) As Double
		Dim dblValue As Double
		If Double.TryParse(Convert.ToString(objValue), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, dblValue) Then
			Return dblValue
		End If
		Return Val(objValue)
	End Function

	''' <summary>
	''' Saves the record fields and the ticked rows of the three grids inside one transaction on
	''' AppState.DbConnection. An add runs the insert through ExecuteScalar and stores the returned
	''' id in intId; an edit updates by intId and then runs one statement per grid keyed on intId
	''' before that grid's ticked rows are written. Only rows whose first cell is True are written,
	''' with cell positions matching those LoadRecordAndGrids fills. Any failure rolls everything
	''' back and returns False.
	''' </summary>
	Public Function SaveAllGridRows(ByRef dgFirst As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByRef dgSecond As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByRef dgThird As ComponentFactory.Krypton.Toolkit.KryptonDataGridView) As Boolean
		Dim blnIsEdit As Boolean = False
		Dim dcmUpdateDetail As SqlClient.SqlCommand
		Dim strSQL As String = ""
		Dim intLoop As Integer
		Dim intLoop2 As Integer
		Dim intLoop3 As Integer
		Dim trnSave As SqlClient.SqlTransaction = Nothing
		dcmUpdateDetail = Nothing

		Try

			' intId decides both the statement text here and the extra insert parameters below, so
			' they must stay in step.
			If intId = 0 Then
				'this is an add
				strSQL = Resources2.StringTable.GetString2(252744)
				strSQL &= Resources2.StringTable.GetString2(252748)
			Else
				blnIsEdit = True
				strSQL = Resources2.StringTable.GetString2(252752) & intId & Resources2.StringTable.GetString2(252756)
			End If
			dcmUpdateDetail = New SqlClient.SqlCommand
			With dcmUpdateDetail
				.Parameters.Clear()
				.Connection = AppState.DbConnection
				' The transaction is set once on this command, and the same command object is
				' reused for every later statement, so all grid writes share it; a new command for
				' the grids would leave them outside the transaction.
				trnSave = AppState.DbConnection.BeginTransaction()
				.Transaction = trnSave
				.CommandType = CommandType.Text
				.CommandText = strSQL
				With .Parameters
					' Only an add sends the group code, the type code and a fixed 0, because the
					' update statement does not take those values.
					If intId = 0 Then
						.AddWithValue(Resources2.StringTable.GetString2(252760), intGroupCode)
						.AddWithValue(Resources2.StringTable.GetString2(252764), intTypeCode)
						.AddWithValue(Resources2.StringTable.GetString2(252768), 0)
					End If
					.AddWithValue(Resources2.StringTable.GetString2(252772), strTitle)
					.AddWithValue(Resources2.StringTable.GetString2(252776), strFirstName)
					.AddWithValue(Resources2.StringTable.GetString2(252780), strLastName)
					.AddWithValue(Resources2.StringTable.GetString2(252784), strAddress)
					.AddWithValue(Resources2.StringTable.GetString2(252788), strCity)
					.AddWithValue(Resources2.StringTable.GetString2(252792), strZip)
					' Zero or negative quantities are stored as NULL; for example "3" is sent as
					' "3" and "0" as NULL.
					.AddWithValue(Resources2.StringTable.GetString2(252796), IIf(CDbl(strQuantity) > 0, strQuantity, DBNull.Value))
					.AddWithValue(Resources2.StringTable.GetString2(252800), strCardNumber)
					.AddWithValue(Resources2.StringTable.GetString2(252804), strState)
					.AddWithValue(Resources2.StringTable.GetString2(252808), strCountry)
					.AddWithValue(Resources2.StringTable.GetString2(252812), IIf(intPriority > 0, intPriority, DBNull.Value))
					.AddWithValue(Resources2.StringTable.GetString2(252816), strReference)
					.AddWithValue(Resources2.StringTable.GetString2(252820), strDescription)
					.AddWithValue(Resources2.StringTable.GetString2(252824), strStatus)
					.AddWithValue(Resources2.StringTable.GetString2(252828), strChannel)
					.AddWithValue(Resources2.StringTable.GetString2(252832), strCurrency)
					.AddWithValue(Resources2.StringTable.GetString2(252836), intVersion)
					.AddWithValue(Resources2.StringTable.GetString2(252840), strComment)
					.AddWithValue(Resources2.StringTable.GetString2(252844), dteStartDate)
					.AddWithValue(Resources2.StringTable.GetString2(252848), dteEndDate)
					.AddWithValue(Resources2.StringTable.GetString2(252852), dblTotal)
					.AddWithValue(Resources2.StringTable.GetString2(252856), dblBalance)
					' A zero payment id is stored as NULL, matching the NULL check in
					' LoadRecordAndGrids.
					.AddWithValue(Resources2.StringTable.GetString2(252860), IIf(intPaymentId > 0, intPaymentId, DBNull.Value))
					.AddWithValue(Resources2.StringTable.GetString2(252864), AppState.ClientModuleId)
				End With
				' On an add the new record id comes back as the scalar result, and every grid row
				' below is written with that id.
				If intId = 0 Then
					intId = CInt(.ExecuteScalar)
				Else
					.ExecuteNonQuery()
				End If
			End With

			dcmUpdateDetail.Parameters.Clear()

			' Runs only on an edit, before the first grid's rows are written, because an add has
			' no existing rows tied to intId.
			If blnIsEdit Then
				strSQL = Resources2.StringTable.GetString2(252868) & intId & Resources2.StringTable.GetString2(252872)
				dcmUpdateDetail.CommandText = strSQL
				dcmUpdateDetail.ExecuteNonQuery()
			End If
			For intLoop = 0 To dgFirst.RowCount - 1
				' Cell 0 is the tick column; CBool on an empty cell throws and rolls back the
				' whole save.
				If CBool(dgFirst.Rows(intLoop).Cells(0).Value) Then
					strSQL = Resources2.StringTable.GetString2(252876)
					With dcmUpdateDetail
						.Parameters.Clear()
						.Connection = AppState.DbConnection
						.CommandType = CommandType.Text
						.CommandText = strSQL
						With .Parameters
							.AddWithValue(Resources2.StringTable.GetString2(252880), intId)
							.AddWithValue(Resources2.StringTable.GetString2(252884), Val(dgFirst.Rows(intLoop).Cells(1).Value))
							' Cells 2 and 3 are read as dates, so an empty or invalid date in a
							' ticked row fails the save.
							.AddWithValue(Resources2.StringTable.GetString2(252888), CDate(dgFirst.Rows(intLoop).Cells(2).Value))
							.AddWithValue(Resources2.StringTable.GetString2(252892), CDate(dgFirst.Rows(intLoop).Cells(3).Value))
							' Amount cells hold formatted text from LoadRecordAndGrids or from the
							' user, so ParseAmount is used instead of Val, which would stop at a
							' thousands separator.
							.AddWithValue(Resources2.StringTable.GetString2(252896), ParseAmount(dgFirst.Rows(intLoop).Cells(9).Value))
							.AddWithValue(Resources2.StringTable.GetString2(252900), ParseAmount(dgFirst.Rows(intLoop).Cells(10).Value))
							' The boolean in cell 8 is stored as 1 or 0.
							.AddWithValue(Resources2.StringTable.GetString2(252904), IIf(CBool(dgFirst.Rows(intLoop).Cells(8).Value), 1, 0))
							.AddWithValue(Resources2.StringTable.GetString2(252908), AppState.ClientModuleId)
							.AddWithValue(Resources2.StringTable.GetString2(252912), Val(dgFirst.Rows(intLoop).Cells(6).Value))
							.AddWithValue(Resources2.StringTable.GetString2(252916), Val(dgFirst.Rows(intLoop).Cells(7).Value))
						End With
						.ExecuteNonQuery()
					End With
					dcmUpdateDetail.Parameters.Clear()
				End If
			Next

			' Same per-grid step for the second grid, run before its ticked rows are inserted.
			If blnIsEdit Then
				strSQL = Resources2.StringTable.GetString2(252920) & intId & Resources2.StringTable.GetString2(252924)
				dcmUpdateDetail.CommandText = strSQL
				dcmUpdateDetail.ExecuteNonQuery()
			End If
			For intLoop2 = 0 To dgSecond.RowCount - 1
				If CBool(dgSecond.Rows(intLoop2).Cells(0).Value) Then
					strSQL = Resources2.StringTable.GetString2(252928)
					With dcmUpdateDetail
						.Parameters.Clear()
						.Connection = AppState.DbConnection
						.CommandType = CommandType.Text
						.CommandText = strSQL
						With .Parameters
							.AddWithValue(Resources2.StringTable.GetString2(252932), intId)
							.AddWithValue(Resources2.StringTable.GetString2(252936), Val(dgSecond.Rows(intLoop2).Cells(1).Value))
							.AddWithValue(Resources2.StringTable.GetString2(252940), CDate(dgSecond.Rows(intLoop2).Cells(4).Value))
							' Cell 2 is passed as its raw value with no conversion.
							.AddWithValue(Resources2.StringTable.GetString2(252944), dgSecond.Rows(intLoop2).Cells(2).Value)
							.AddWithValue(Resources2.StringTable.GetString2(252948), ParseAmount(dgSecond.Rows(intLoop2).Cells(8).Value))
							.AddWithValue(Resources2.StringTable.GetString2(252952), ParseAmount(dgSecond.Rows(intLoop2).Cells(9).Value))
							.AddWithValue(Resources2.StringTable.GetString2(252956), IIf(CBool(dgSecond.Rows(intLoop2).Cells(7).Value), 1, 0))
							.AddWithValue(Resources2.StringTable.GetString2(252960), AppState.ClientModuleId)
						End With
						.ExecuteNonQuery()
					End With
					dcmUpdateDetail.Parameters.Clear()
				End If
			Next

			' Same per-grid step for the third grid.
			If blnIsEdit Then
				strSQL = Resources2.StringTable.GetString2(252964) & intId & Resources2.StringTable.GetString2(252968)
				dcmUpdateDetail.CommandText = strSQL
				dcmUpdateDetail.ExecuteNonQuery()
			End If
			For intLoop3 = 0 To dgThird.RowCount - 1
				If CBool(dgThird.Rows(intLoop3).Cells(0).Value) Then
					strSQL = Resources2.StringTable.GetString2(252972)
					With dcmUpdateDetail
						.Parameters.Clear()
						.Connection = AppState.DbConnection
						.CommandType = CommandType.Text
						.CommandText = strSQL
						With .Parameters
							.AddWithValue(Resources2.StringTable.GetString2(252976), intId)
							.AddWithValue(Resources2.StringTable.GetString2(252980), Val(dgThird.Rows(intLoop3).Cells(1).Value))
							.AddWithValue(Resources2.StringTable.GetString2(252984), dgThird.Rows(intLoop3).Cells(2).Value)
							.AddWithValue(Resources2.StringTable.GetString2(252988), CDate(dgThird.Rows(intLoop3).Cells(4).Value))
							.AddWithValue(Resources2.StringTable.GetString2(252992), ParseAmount(dgThird.Rows(intLoop3).Cells(10).Value))
							' Cells 7, 8 and 9 are compared with 0 late-bound on their raw values
							' and sent as NULL when not above 0; an empty cell in a ticked row can
							' make this comparison throw.
							.AddWithValue(Resources2.StringTable.GetString2(252996), IIf(dgThird.Rows(intLoop3).Cells(7).Value > 0, dgThird.Rows(intLoop3).Cells(7).Value, DBNull.Value))
							.AddWithValue(Resources2.StringTable.GetString2(253000), IIf(CBool(dgThird.Rows(intLoop3).Cells(6).Value), 1, 0))
							.AddWithValue(Resources2.StringTable.GetString2(253004), IIf(dgThird.Rows(intLoop3).Cells(8).Value > 0, dgThird.Rows(intLoop3).Cells(8).Value, DBNull.Value))
							.AddWithValue(Resources2.StringTable.GetString2(253008), IIf(dgThird.Rows(intLoop3).Cells(9).Value > 0, dgThird.Rows(intLoop3).Cells(9).Value, DBNull.Value))
							.AddWithValue(Resources2.StringTable.GetString2(253012), AppState.ClientModuleId)
						End With
						.ExecuteNonQuery()
					End With
					dcmUpdateDetail.Parameters.Clear()
				End If
			Next

			' Nothing is committed until all three grids are written, so a failure on any row
			' leaves the database as it was before the call.
			trnSave.Commit()
			Return True
		Catch ex As Exception
			' After a commit or rollback the transaction's Connection is Nothing, so this check
			' avoids rolling back a transaction that is already finished.
			If trnSave IsNot Nothing AndAlso trnSave.Connection IsNot Nothing Then
				trnSave.Rollback()
			End If
			' On a failed add the insert was rolled back, so intId is reset to 0 and the next save
			' inserts again instead of updating an id that no longer exists.
			If Not blnIsEdit Then
				intId = 0
			End If
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(253016) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return False
		Finally
			dcmUpdateDetail.Parameters.Clear()
			dcmUpdateDetail = Nothing
		End Try
	End Function

	''' <summary>
	''' Loads one record chosen by two ids into the fields and then ticks and fills the matching
	''' rows of the three grids, which must already hold their candidate rows. If no record row
	''' comes back, intId is set to 0 and False is returned. Each detail query is keyed on the
	''' loaded intId; for each detail row every grid row is scanned, and every grid row that matches
	''' is ticked, so duplicate keys in a grid all get ticked.
	''' </summary>
	Public Function LoadRecordAndGrids(ByVal InFirstID As Integer, ByVal InSecondID As Integer, ByRef dgFirst As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByRef dgSecond As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByRef dgThird As ComponentFactory.Krypton.Toolkit.KryptonDataGridView) As Boolean
		Dim intPassword As Nullable(Of Integer) = Nothing
		Dim dcmRecord As SqlClient.SqlCommand
		Dim drRecord As SqlClient.SqlDataReader
		Dim objPG As ZALDETIAPaymentGateway.ASIPG
		Dim objPaymentID As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
		Dim strSQL As String = ""
		Dim intLoop As Integer
		Dim intLoop2 As Integer
		Dim intLoop3 As Integer
		dcmRecord = Nothing
		drRecord = Nothing

		Try
			' The query text is built in two parts, each holding both ids.
			strSQL = Resources2.StringTable.GetString2(253020) & InFirstID & Resources2.StringTable.GetString2(253024) & InSecondID & Resources2.StringTable.GetString2(253028)
			strSQL = strSQL & Resources2.StringTable.GetString2(253032) & InFirstID & Resources2.StringTable.GetString2(253036) & InSecondID & Resources2.StringTable.GetString2(253040)
			dcmRecord = New SqlClient.SqlCommand
			With dcmRecord
				.Parameters.Clear()
				.Connection = AppState.DbConnection
				.CommandType = CommandType.Text
				.CommandText = strSQL
				drRecord = .ExecuteReader
			End With
			If drRecord.HasRows Then
				drRecord.Read()
				intId = CInt(drRecord.Item(Resources2.StringTable.GetString2(253044)))
				strFirstName = CStr(drRecord.Item(Resources2.StringTable.GetString2(253048)))
				strLastName = CStr(drRecord.Item(Resources2.StringTable.GetString2(253052)))
				strAddress = CStr(drRecord.Item(Resources2.StringTable.GetString2(253056)))
				strCity = CStr(drRecord.Item(Resources2.StringTable.GetString2(253060)))
				strZip = CStr(drRecord.Item(Resources2.StringTable.GetString2(253064)))
				' A NULL quantity is stored as 0, which the implicit conversion keeps as the text
				' "0".
				If IsDBNull(drRecord.Item(Resources2.StringTable.GetString2(253068))) Then
					strQuantity = 0
				Else
					strQuantity = CStr(drRecord.Item(Resources2.StringTable.GetString2(253072)))
				End If
				strMemo = CStr(drRecord.Item(Resources2.StringTable.GetString2(253076)))
				' A NULL payment column means the card details are kept on the record itself;
				' otherwise the payment id is read with Val and the details come from the gateway.
				If IsDBNull(drRecord.Item(Resources2.StringTable.GetString2(253080))) Then
					intPaymentId = 0
					strCardNumber = CStr(drRecord.Item(Resources2.StringTable.GetString2(253084)))
					strState = CStr(drRecord.Item(Resources2.StringTable.GetString2(253088)))
					strCountry = CStr(drRecord.Item(Resources2.StringTable.GetString2(253092)))
				Else
					intPaymentId = CInt(Val(drRecord.Item(Resources2.StringTable.GetString2(253096))))
					objPG = New ZALDETIAPaymentGateway.ASIPG(AppState.ApiName, AppState.ServerName, AppState.InstanceName, _
						AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
					objPaymentID = objPG.GetPaymentID(intPaymentId, intPassword)

					strCardNumber = objPaymentID.CardNumber
					strState = objPaymentID.State
					strCountry = objPaymentID.Country

					objPaymentID = Nothing
				End If
				' A NULL priority becomes 0, which SaveAllGridRows writes back as NULL.
				If IsDBNull(drRecord.Item(Resources2.StringTable.GetString2(253100))) Then
					intPriority = 0
				Else
					intPriority = CInt(Val(drRecord.Item(Resources2.StringTable.GetString2(253104))))
				End If
				strReference = CStr(drRecord.Item(Resources2.StringTable.GetString2(253108)))
				strDescription = CStr(drRecord.Item(Resources2.StringTable.GetString2(253112)))
				strStatus = CStr(drRecord.Item(Resources2.StringTable.GetString2(253116)))
				strChannel = CStr(drRecord.Item(Resources2.StringTable.GetString2(253120)))
				strCurrency = CStr(drRecord.Item(Resources2.StringTable.GetString2(253124)))
				intVersion = CInt(drRecord.Item(Resources2.StringTable.GetString2(253128)))
				strLabel = CStr(drRecord.Item(Resources2.StringTable.GetString2(253132)))
				strComment = CStr(drRecord.Item(Resources2.StringTable.GetString2(253136)))
				dteStartDate = CDate(drRecord.Item(Resources2.StringTable.GetString2(253140)))
				dteEndDate = CDate(drRecord.Item(Resources2.StringTable.GetString2(253144)))
				dblTotal = CDbl(drRecord.Item(Resources2.StringTable.GetString2(253148)))
				dblBalance = CDbl(drRecord.Item(Resources2.StringTable.GetString2(253152)))
				' The reader must be closed before the same command runs the next query on the
				' shared connection.
				drRecord.Close()

				' The detail queries use the id read from the record, not the ids passed in.
				strSQL = Resources2.StringTable.GetString2(253156) & intId & Resources2.StringTable.GetString2(253160)
				With dcmRecord
					.Parameters.Clear()
					.Connection = AppState.DbConnection
					.CommandType = CommandType.Text
					.CommandText = strSQL
					drRecord = .ExecuteReader
				End With
				If drRecord.HasRows Then
					Do While drRecord.Read
						For intLoop = 0 To dgFirst.RowCount - 1
							' First-grid rows are matched by the date in cell 2 compared as a
							' date, so a row with an empty date cell makes CDate throw and fails
							' the load.
							If CDate(dgFirst.Rows(intLoop).Cells(2).Value) = CDate(drRecord.Item(Resources2.StringTable.GetString2(253164))) Then
								dgFirst.Rows(intLoop).Cells(0).Value = True
								' These cells hold text formatted with AppState.AmountFormat, and
								' SaveAllGridRows reads them back with the current culture's
								' number rules, so "1,250.00" reads back as 1250.
								dgFirst.Rows(intLoop).Cells(9).Value = Format(Val(drRecord.Item(Resources2.StringTable.GetString2(253168))), AppState.AmountFormat)
								dgFirst.Rows(intLoop).Cells(10).Value = Format(Val(drRecord.Item(Resources2.StringTable.GetString2(253172))), AppState.AmountFormat)
							End If
						Next
					Loop
				End If
				drRecord.Close()

				strSQL = Resources2.StringTable.GetString2(253176) & intId & Resources2.StringTable.GetString2(253180)
				With dcmRecord
					.Parameters.Clear()
					.Connection = AppState.DbConnection
					.CommandType = CommandType.Text
					.CommandText = strSQL
					drRecord = .ExecuteReader
				End With
				If drRecord.HasRows Then
					Do While drRecord.Read
						For intLoop2 = 0 To dgSecond.RowCount - 1
							' Second-grid rows are matched on the number in cell 1 read through
							' Val, so "12" and "12.0" are treated as the same key.
							If Val(dgSecond.Rows(intLoop2).Cells(1).Value) = Val(drRecord.Item(Resources2.StringTable.GetString2(253184))) Then
								dgSecond.Rows(intLoop2).Cells(0).Value = True
								dgSecond.Rows(intLoop2).Cells(8).Value = Format(Val(drRecord.Item(Resources2.StringTable.GetString2(253188))), AppState.AmountFormat)
								dgSecond.Rows(intLoop2).Cells(9).Value = Format(Val(drRecord.Item(Resources2.StringTable.GetString2(253192))), AppState.AmountFormat)
							End If
						Next
					Loop
				End If
				drRecord.Close()

				strSQL = Resources2.StringTable.GetString2(253196) & intId & Resources2.StringTable.GetString2(253200)
				With dcmRecord
					.Parameters.Clear()
					.Connection = AppState.DbConnection
					.CommandType = CommandType.Text
					.CommandText = strSQL
					drRecord = .ExecuteReader
				End With
				If drRecord.HasRows Then
					Do While drRecord.Read
						For intLoop3 = 0 To dgThird.RowCount - 1
							If Val(dgThird.Rows(intLoop3).Cells(1).Value) = Val(drRecord.Item(Resources2.StringTable.GetString2(253204))) Then
								dgThird.Rows(intLoop3).Cells(0).Value = True
								' Only the amount in cell 10 is filled for the third grid,
								' matching the single amount SaveAllGridRows reads from it.
								dgThird.Rows(intLoop3).Cells(10).Value = Format(Val(drRecord.Item(Resources2.StringTable.GetString2(253208))), AppState.AmountFormat)
							End If
						Next
					Loop
				End If
				drRecord.Close()
				Return True
			End If
			' Reached only when the record query returned no row, so the object is marked as
			' unsaved.
			intId = 0
			Return False
		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(253212) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return False
		Finally
			If Not drRecord Is Nothing Then
				drRecord.Close()
			End If
			dcmRecord = Nothing
			objPG = Nothing
			objPaymentID = Nothing
		End Try
	End Function

	''' <summary>
	''' Runs one statement built from AppState.ClientModuleId and the record id through
	''' DatabaseModule.ExecuteCommand, returning False after reporting any error.
	''' </summary>
	Public Function WriteLogEntry(ByVal InRecordID As Integer) As Boolean
		Dim strSQL As String = ""

		Try
			strSQL = Resources2.StringTable.GetString2(253216) & AppState.ClientModuleId & _
			Resources2.StringTable.GetString2(253220) & InRecordID & Resources2.StringTable.GetString2(253224)
			Call DatabaseModule.ExecuteCommand(strSQL)

			Return True

		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(253228) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return False
		Finally
		End Try
	End Function

	''' <summary>
	''' Returns dblAmount minus the number the query returns, rounded by formatting with
	''' AppState.AmountFormat and parsing the text back. Example: 100 and "40.5" give 59.5. An empty
	''' result reads as 0 through Val, so the amount comes back unchanged. On error 0 is
	''' returned, the same as an exact zero result.
	''' </summary>
	Public Function CalculateVariance(ByVal dblAmount As Double, ByVal intFirstID As Integer, ByVal intSecondID As Integer) As Double
		Dim dblResult As Double
		Dim strSQL As String = ""

		Try
			' The query is keyed on the two ids passed in, not on the loaded record.
			strSQL = Resources2.StringTable.GetString2(253232) & intFirstID & Resources2.StringTable.GetString2(253236) & intSecondID & Resources2.StringTable.GetString2(253240)
			If intId > 0 Then
				' For a saved record a clause holding intId is appended, so the query differs for
				' records that already have an id.
				strSQL = strSQL & Resources2.StringTable.GetString2(253244) & intId & Resources2.StringTable.GetString2(253248)
			End If
			dblResult = dblAmount - Val(DatabaseModule.QueryString(strSQL))
			Return CDbl(Format(dblResult, AppState.AmountFormat))
		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(253252) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return 0
		End Try
	End Function

	''' <summary>
	''' Subtracts the query result from dblAmount and rounds through AppState.AmountFormat, like
	''' CalculateVariance. For example, 200 and a result of "75.25" give 124.75, and an empty result
	''' leaves 200. An error returns 0, which cannot be told apart from an exact zero difference.
	''' </summary>
	Public Function CalculateShortfall(ByVal dblAmount As Double, ByVal intFirstID As Integer, ByVal intSecondID As Integer) As Double
		Dim dblResult As Double
		Dim strSQL As String = ""

		Try
			strSQL = Resources2.StringTable.GetString2(253256) & intFirstID & Resources2.StringTable.GetString2(253260) & intSecondID & Resources2.StringTable.GetString2(253264)
			' The intId clause is added only for a saved record, the same as in CalculateVariance.
			If intId > 0 Then
				strSQL = strSQL & Resources2.StringTable.GetString2(253268) & intId & Resources2.StringTable.GetString2(253272)
			End If
			dblResult = dblAmount - Val(DatabaseModule.QueryString(strSQL))
			' Formatting and reading the text back with CDbl rounds the result to the precision of
			' AppState.AmountFormat.
			Return CDbl(Format(dblResult, AppState.AmountFormat))
		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(253276) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return 0
		End Try
	End Function

	''' <summary>
	''' Same calculation as CalculateShortfall with its own query: the amount minus the number the
	''' query returns, rounded through AppState.AmountFormat, with 0 on error.
	''' </summary>
	Public Function CalculateSurplus(ByVal dblAmount As Double, ByVal intFirstID As Integer, ByVal intSecondID As Integer) As Double
		Dim dblResult As Double
		Dim strSQL As String = ""

		Try
			strSQL = Resources2.StringTable.GetString2(253280) & intFirstID & Resources2.StringTable.GetString2(253284) & intSecondID & Resources2.StringTable.GetString2(253288)
			' The intId clause is added only for a saved record, the same as in the other two
			' calculations.
			If intId > 0 Then
				strSQL = strSQL & Resources2.StringTable.GetString2(253292) & intId & Resources2.StringTable.GetString2(253296)
			End If
			dblResult = dblAmount - Val(DatabaseModule.QueryString(strSQL))
			Return CDbl(Format(dblResult, AppState.AmountFormat))
		Catch ex As Exception
			Call AppState.HandleError(ToString() & Resources2.StringTable.GetString2(253300) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
			Return 0
		End Try
	End Function

#End Region

End Class
