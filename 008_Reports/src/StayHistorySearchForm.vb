''' <summary>
''' Modal picker that lists stays for one date and filter and hands the chosen row's values to one
''' of two payment forms. ShowSearch stores its arguments in fields and blocks in ShowDialog. Load
''' fills the grid through GridReportLoader. Activated preselects the row whose first cell matches
''' the current id. A double-click or the Select button runs SelectStay, which copies the row's
''' columns into the fields, pushes them to the calling form and sets isSelected. ShowSearch returns
''' that flag, so closing without a pick returns False.
''' </summary>
Public Class StayHistorySearchForm
    Dim errorSource As String = Resources2.StringTable.GetString2(199272)

    Dim gridLoader As GridReportLoader
    Dim isSelected As Boolean
    Dim stayDate As DateTime
    Dim filterId As Integer
    Dim rowSelectionDone As Boolean

    Dim callerName As String
    Dim selectedId As Integer

    Dim unitName As String
    Dim guestName As String
    Dim searchText As String
    Dim currencyCode As String

    ''' <summary>
    ''' The arguments must be stored before ShowDialog, because Load and Activated read stayDate,
    ''' filterId and selectedId.
    ''' </summary>
    Public Function ShowSearch(ByVal caller As String, _
                        ByVal searchDate As DateTime, _
                        ByVal searchFilterId As Integer, _
                        ByVal currentId As Integer, _
                        ByVal currentUnitName As String, _
                        ByVal currentGuestName As String, _
                        ByVal currentSearchText As String, _
                        ByVal currentCurrencyCode As String) As Boolean
        Try
            ' isSelected is a field, so it is cleared here. Otherwise a True from an earlier call
            ' on the same instance would survive a close without a selection.
            isSelected = False
            stayDate = searchDate
            filterId = searchFilterId

            callerName = caller
            selectedId = currentId
            unitName = currentUnitName
            guestName = currentGuestName
            searchText = currentSearchText
            currencyCode = currentCurrencyCode

            ShowDialog()
            Return isSelected
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(199276), ex.Message, "")
        End Try
    End Function

    Private Sub AttachGridHandlers()
        Try
            AddHandler dgList.DoubleClick, AddressOf SelectStay
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(199280), ex.Message, "")
        End Try
    End Sub

    Private Sub SetCaption()
        ' The title gets a string-table token replaced by AppState.MessageTokenOne, then another
        ' table string and the date appended. This rewrites Me.Text, so each Load starts from the
        ' already changed title.
        Me.Text = Replace(Me.Text, Resources2.StringTable.GetString2(199284), AppState.MessageTokenOne) + Resources2.StringTable.GetString2(199288) & stayDate
        hgSearchResults.ValuesPrimary.Heading = Me.Text
    End Sub

    Private Sub StayHistorySearchForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The guard makes the preselection run once per load, so later activations do not move the
        ' user's selection back. For example, with selectedId 42 and first cells 17 and 42, the
        ' second row is selected and the loop stops.
        If Not rowSelectionDone Then
            For rowIndex As Integer = 0 To dgList.RowCount - 1
                If dgList.Rows(rowIndex).Cells(0).Value = selectedId Then
                    dgList.Rows(rowIndex).Selected = True
                    Exit For
                End If
            Next
            rowSelectionDone = True
        End If
        Me.BringToFront()
    End Sub

    Private Sub StayHistorySearchForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Load creates a fresh loader each time, so the old one is dropped here.
        gridLoader = Nothing
    End Sub

    Private Sub StayHistorySearchForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            ' This is reset so Activated preselects against the newly loaded rows.
            rowSelectionDone = False
            gridLoader = New GridReportLoader()
            SetCaption()
            AttachGridHandlers()
            gridLoader.PopulateGrid(dgList, stayDate, filterId)
            ' The secondary heading shows the row count followed by localized text.
            hgSearchResults.ValuesSecondary.Heading = dgList.RowCount & Localizer.GetText(105, Resources2.StringTable.GetString2(199292))
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(199296), ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        isSelected = False
        Me.Close()
    End Sub

    Private Sub SelectStay(sender As Object, e As EventArgs) Handles btnSelect.Click
        Dim rowIndex As Integer
        Try
            With dgList
                ' With an empty grid, isSelected stays False and the dialog stays open.
                If .Rows.Count = 0 Then Exit Sub

                ' If no row is selected, this access throws, the Catch reports it, and the dialog
                ' stays open.
                rowIndex = .SelectedRows(0).Index
                selectedId = Val(.Item(0, rowIndex).Value)
                searchText = .Item(3, rowIndex).Value.ToString
                guestName = .Item(4, rowIndex).Value.ToString
                unitName = .Item(5, rowIndex).Value.ToString
                ' A blank column 6 keeps the currency code passed in through ShowSearch.
                If .Item(6, rowIndex).Value.ToString <> "" Then
                    currencyCode = .Item(6, rowIndex).Value.ToString
                End If
            End With

            ' When neither caller name matches, no form receives values, but isSelected is still
            ' set to True.
            If callerName = Resources2.StringTable.GetString2(199300) Then
                With My.Forms.PaymentEntryForm3
                    .SetSourceId(selectedId)
                    .SetRefUnitName(unitName)
                    .SetRefGuestName(guestName)
                    .SetSearchText(searchText)
                    .SetCurrencyCode(currencyCode)
                End With
            ElseIf callerName = Resources2.StringTable.GetString2(199304) Then
                ' This form receives the same five values through different setters; for example,
                ' selectedId goes to SetItemCount.
                With My.Forms.PaymentForm2
                    .SetItemCount(selectedId)
                    .SetReferenceNumber(unitName)
                    .SetPayerName(guestName)
                    .SetTransactionNote(searchText)
                    .SetDescription(currencyCode)
                End With
            End If

            isSelected = True
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(199308), ex.Message, "")
        End Try
    End Sub

End Class
