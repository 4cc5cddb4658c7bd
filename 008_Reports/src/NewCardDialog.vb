' Shows a modal dialog that displays one check-in record and can pass it to an external
' communicator library. A caller gives ShowCard a dictionary of strings keyed by integer field
' numbers; ShowCard stores it and opens the form, and the Load handler fills the text boxes from
' that stored dictionary. Both send buttons load WMS_Communicator.dll at click time, pass it the
' connection and the record, and show the text it returns. Each handler sends exceptions to
' AppState.HandleError under the same title.
Imports zaldetia.Libraries


Public Class NewCardDialog

#Region "Declarations"

    Private strFormName As String = "Verify Identification Window"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Set only in ShowCard and read by LoadCardData and vWMSendNewCard, so it stays Nothing if the
    ''' form is opened any other way.
    ''' </summary>
    Private _CardData As Dictionary(Of Integer, String)


#End Region

#Region "Public Methods"

    Public Sub ShowCard(ByVal dicCheckInCard As Dictionary(Of Integer, String))

 
        Try


            ' Stored before ShowDialog because the Load event that ShowDialog raises reads this
            ' field; the call blocks until the dialog closes.
            _CardData = dicCheckInCard
            Me.ShowDialog()

        Catch ex As Exception
            '----error handling------------------------------------------------
            AppState.HandleError(strFormName & " Error.", ex.Message, "")
            '------------------------------------------------------------------
        End Try

    End Sub

    Private Sub vWMSendNewCard(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewCard.Click

        Dim SendFileToAppPath As String = ""
        Dim asm As Reflection.Assembly
        Dim typ As Type
        Dim obj As Object
        Dim result As String = ""
        Dim typMethod As Reflection.MethodInfo
        Dim objParameters() As Object


        Try
            SendFileToAppPath = AppState.DataDirectory & "WMS_Communicator.dll"
            ' The order and count here must match the parameters of SendCheckIn, or Invoke throws.
            Dim custParams1(2) As Object
            custParams1(0) = AppState.DbConnection
            custParams1(1) = _CardData
            custParams1(2) = 1

            objParameters = custParams1

            ' The assembly is loaded from disk on every click, and the type and method are looked
            ' up by name. A missing file, type or method raises an exception, which the handler
            ' below reports in place of a result.
            asm = Reflection.Assembly.LoadFile(SendFileToAppPath)
            typ = asm.GetType("WMS_Communicator.Indexer")
            obj = Activator.CreateInstance(typ)
            typMethod = typ.GetMethod("SendCheckIn")
            result = typMethod.Invoke(obj, objParameters)

            zaldetiaMsgBox.Show(result, "WMS Send")


        Catch ex As Exception
            '----error handling------------------------------------------------
            AppState.HandleError(strFormName & " Error.", ex.Message, "")
            '------------------------------------------------------------------
        End Try


    End Sub

    Private Sub LoadCardData()

        Try


            ' Both dates are converted before any box is filled, so a missing key or an unparsable
            ' date leaves every box blank and goes to the handler.
            Dim CheckInDate As DateTime = Convert.ToDateTime(_CardData.Item(96))
            Dim CheckOutDate As DateTime = Convert.ToDateTime(_CardData.Item(98))

            ''Client Last Name
            txtLastName.Text = _CardData.Item(6)
            ''Client First Name
            txtFirstName.Text = _CardData.Item(4)
            ''Room
            txtRoom.Text = DatabaseModule.QueryString("" & _CardData.Item(101) & "")
            ''Building
            txtBuilding.Text = DatabaseModule.QueryString("" & _CardData.Item(154) & "")
            ''Floor
            txtFloor.Text = DatabaseModule.QueryString("" & _CardData.Item(155) & "")
            ''Date In
            txtDateInYear.Text = Format(CheckInDate, "yyyy")
            txtDateInMonth.Text = Format(CheckInDate, "MM")
            txtDateInDay.Text = Format(CheckInDate, "dd")
            ' Hour and minute come from their own keys rather than from the date values. HH gives
            ' a two-digit 24-hour hour, so 14:07 shows as 14 and 07, and 9:05 as 09 and 05.
            txtDateInHour.Text = Format(Convert.ToDateTime(_CardData.Item(161)), "HH")
            txtDateInMin.Text = Format(Convert.ToDateTime(_CardData.Item(161)), "mm")
            ''Date Out
            txtDateOutYear.Text = Format(CheckOutDate, "yyyy")
            txtDateOutMonth.Text = Format(CheckOutDate, "MM")
            txtDateOutDay.Text = Format(CheckOutDate, "dd")
            txtDateOutHour.Text = Format(Convert.ToDateTime(_CardData.Item(162)), "HH")
            txtDateOutMin.Text = Format(Convert.ToDateTime(_CardData.Item(162)), "mm")


        Catch ex As Exception
            '----error handling------------------------------------------------
            AppState.HandleError(strFormName & " Error.", ex.Message, "")
            '------------------------------------------------------------------
        End Try

    End Sub

#End Region

#Region "Private methods"


    Private Sub NewIdentWindow_Load(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            AllowFormChrome = True

            Me.Icon = My.Forms.TapeChartForm.Icon
            LoadCardData()

        Catch ex As Exception
            '----error handling------------------------------------------------
            AppState.HandleError(strFormName & " Error.", ex.Message, "")
            '------------------------------------------------------------------
        End Try


    End Sub

    Private Sub btnNewCardAndClose_Click(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles btnNewCardAndClose.Click

        Try

            ' vWMSendNewCard catches its own exceptions, so the dialog still closes when the send
            ' fails, after the error has gone to AppState.HandleError.
            vWMSendNewCard(sender, e)
            Me.Close()

        Catch ex As Exception
            '----error handling------------------------------------------------
            AppState.HandleError(strFormName & " Error.", ex.Message, "")
            '------------------------------------------------------------------
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles btnClose.Click

        Try

            Me.Close()


        Catch ex As Exception
            '----error handling------------------------------------------------
            AppState.HandleError(strFormName & " Error.", ex.Message, "")
            '------------------------------------------------------------------
        End Try

    End Sub


#End Region

End Class
