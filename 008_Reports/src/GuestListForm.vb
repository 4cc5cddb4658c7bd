' Runs a modal guest picker that lets the user search guests by first and last name and returns
' the chosen guest's ID. The caller uses SelectGuest, which blocks on ShowDialog while the form
' loads, clears its inputs and fills the grid through GetData. The Search button reruns GetData
' with the trimmed names. OK or a double-click reads the ID from the selected row into the shared
' GuestID field, then closes the form so SelectGuest can return it.
Imports System.Data.SqlClient

Public Class GuestListForm
    ''' <summary>
    ''' GivenName and Surname hold the trimmed search text that GetData binds as the two query
    ''' parameters; both are empty on the first load.
    ''' </summary>
    Dim GivenName As String = ""
    Dim Surname As String = ""
    ''' <summary>
    ''' Value returned by SelectGuest; it changes only when OK or a double-click reads a row, so
    ''' closing any other way keeps its previous value (0 on first use).
    ''' </summary>
    Dim GuestID As Integer = 0

    ''' <summary>
    ''' Prefix joined to every error context passed to AppState.HandleError in this form.
    ''' </summary>
    Private _GuestID As String = Resources2.StringTable.GetString2(356632)

    ''' <summary>
    ''' ShowDialog returns only after the form closes, so GuestID already reflects the user's pick;
    ''' if an exception is caught the function falls through and returns Integer's default, 0.
    ''' </summary>
    Public Function SelectGuest() As Integer
        Try
            Me.ShowDialog()
            Return GuestID
        Catch ex As Exception
            AppState.HandleError(_GuestID & Resources2.StringTable.GetString2(356636), ex.Message, "")
        End Try
    End Function

    Private Sub ClearData()
        Try
            txtFirstName.Text = ""
            txtLastName.Text = ""

            ' Replaces a token in the window title and grid heading with AppState.MessageTokenOne.
            Me.Text = Replace(Me.Text, Resources2.StringTable.GetString2(356640), AppState.MessageTokenOne)
            hgGuestList.ValuesPrimary.Heading = Replace(hgGuestList.ValuesPrimary.Heading, Resources2.StringTable.GetString2(356644), AppState.MessageTokenOne)
        Catch ex As Exception
            AppState.HandleError(_GuestID & Resources2.StringTable.GetString2(356648), ex.Message, "")
        End Try
    End Sub

    Private Sub GetData()
        Dim sqlTxt As String = ""
        Dim sqlComm As SqlCommand = Nothing

        Try
            sqlTxt = Resources2.StringTable.GetString2(356652)
            sqlComm = New SqlCommand
            With sqlComm
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlTxt
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(356656), GivenName)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(356660), Surname)

                .ExecuteNonQuery()
            End With
            ' The grid is filled from the same command object; the column setup below assumes the
            ' result has at least nine columns, with the row ID in column 0, which is hidden.
            DatabaseModule.BindGridFromCommand(sqlComm, dgList, False)

            With dgList
                .DefaultCellStyle.NullValue = Resources2.StringTable.GetString2(356664)
                .Columns(0).Visible = False
                .Columns(1).HeaderText = Localizer.Translate(42, Resources2.StringTable.GetString2(356668))
                .Columns(2).HeaderText = Localizer.Translate(44, Resources2.StringTable.GetString2(356672))
                .Columns(3).HeaderText = Localizer.Translate(47, Resources2.StringTable.GetString2(356676))
                .Columns(4).HeaderText = Localizer.Translate(48, Resources2.StringTable.GetString2(356680))
                .Columns(5).HeaderText = Localizer.Translate(49, Resources2.StringTable.GetString2(356684))
                .Columns(7).HeaderText = Localizer.Translate(50, Resources2.StringTable.GetString2(356688))
                .Columns(6).HeaderText = Localizer.Translate(51, Resources2.StringTable.GetString2(356692))
                .Columns(8).HeaderText = Localizer.Translate(55, Resources2.StringTable.GetString2(356696))

                .Columns(1).Width = 110
                .Columns(2).Width = 110
                .Columns(3).Width = 150
                .Columns(4).Width = 130
                .Columns(5).Width = 50
                .Columns(7).Width = 60
                .Columns(6).Width = 100
                ' The last column gets whatever width is left after the fixed columns, as computed
                ' by SalesHelpers.CalculateGridRemainingWidth.
                .Columns(8).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 8, 10)
            End With

            ' Shows the row count followed by a suffix string, e.g. 12 rows gives "12" plus that
            ' text.
            hgGuestList.ValuesSecondary.Heading = dgList.RowCount & Resources2.StringTable.GetString2(356700)

        Catch ex As SqlException
            AppState.HandleError(_GuestID & Resources2.StringTable.GetString2(356704), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_GuestID & Resources2.StringTable.GetString2(356708), ex.Message, "")
        Finally
            ' Runs after both success and failure, clearing the parameters so the command holds no
            ' search values.
            If sqlComm IsNot Nothing Then
                sqlComm.Parameters.Clear()
                sqlComm = Nothing
            End If
        End Try
    End Sub

    Private Sub GuestSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ClearData()
            GetData()

        Catch ex As Exception
            AppState.HandleError(_GuestID & Resources2.StringTable.GetString2(356712), ex.Message, "")
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try

            GivenName = Trim(txtFirstName.Text)
            Surname = Trim(txtLastName.Text)

            ' When both boxes are blank the grid keeps its current rows and no query runs.
            If GivenName = "" And Surname = "" Then
                Exit Sub
            End If

            GetData()

        Catch ex As Exception
            AppState.HandleError(_GuestID & Resources2.StringTable.GetString2(356716), ex.Message, "")
        End Try

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try

            ' With no selected row, OK does nothing and the dialog stays open.
            If dgList.SelectedRows.Count > 0 Then
                GuestID = CInt(dgList.SelectedRows(0).Cells(Resources2.StringTable.GetString2(356720)).Value)
                Me.Close()
            End If

        Catch ex As Exception
            AppState.HandleError(_GuestID & Resources2.StringTable.GetString2(356724), ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        Try

            ' RowIndex -1 is the header row, so double-clicking a column header does not pick a
            ' guest.
            If dgList.RowCount = 0 Or e.RowIndex = -1 Then Exit Sub

            If dgList.SelectedRows.Count > 0 Then
                GuestID = CInt(dgList.SelectedRows(0).Cells(Resources2.StringTable.GetString2(356728)).Value)
                Me.Close()
            End If

        Catch ex As Exception
            AppState.HandleError(_GuestID & Resources2.StringTable.GetString2(356732), ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgList.MouseDoubleClick
    End Sub

End Class
