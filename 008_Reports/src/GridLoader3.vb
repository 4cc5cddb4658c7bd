''' <summary>
''' Fills a combo box from a lookup query built around an integer id, and fills a grid with rows
''' from one of two date-bounded queries, chosen by byOwner. LoadGrid sets up the grid's display,
''' builds a nine-column DataTable, copies each reader row into it, binds it, hides the ninth
''' column, sets headers for the other eight and makes their cells read-only. Both methods use the
''' shared AppState.DbConnection. Failures are reported through AppState.HandleError, prefixed with
''' the constructor's sourceName, and are not rethrown.
''' </summary>
Public Class GridLoader3
    ''' <summary>
    ''' Prefix added to every error label this class passes to AppState.HandleError.
    ''' </summary>
    Private sourceName As String
    Public Sub New()
        sourceName = ("IBF.ctl.vb")
    End Sub
    Public Sub FillComboBox(ByRef comboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox, ByVal id As Integer)
        Dim sql As String
        sql = ""
        Try

            ' The id is written into the query text as decimal digits in two places, so for id 7
            ' both spots hold "7" and the text differs for each id.
            sql = ("IBF.cp.vb") & id & ("IBF.cn.vb")
            sql = sql & ("IBF.cm.vb") & id & ("IBF.cl.vb")
            sql = sql & ("IBF.ck.vb")
            DatabaseModule.BindLookupControl(sql, comboBox, False, False)
            ' Index -1 leaves nothing selected, so the box does not show the first bound row after
            ' loading.
            comboBox.SelectedIndex = -1
        Catch ex As System.Exception
            ' The error is reported and swallowed, so the combo box may be left only partly bound.
            AppState.HandleError(sourceName & ("IBF.cj.vb"), ex.Message, "")
        End Try

    End Sub
    Public Sub LoadGrid(ByVal grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal id As Integer, ByVal fromDate As Date, ByVal toDate As Date, ByVal byOwner As Boolean)
        Dim sql As String
        Dim text As String
        Dim table As System.Data.DataTable
        Dim row As System.Data.DataRow
        Dim command As System.Data.SqlClient.SqlCommand
        Dim reader As System.Data.SqlClient.SqlDataReader
        sql = ""
        text = ""
        table = Nothing
        command = Nothing
        reader = Nothing
        row = Nothing
        Try
            Dim rowIndex As Integer
            table = New System.Data.DataTable()
            With grid
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .RowsDefaultCellStyle.BackColor = System.Drawing.Color.White
                .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .MultiSelect = False
                .BackgroundColor = System.Drawing.Color.White
            End With
            ' Column order matters: positions 0 to 7 get headers and read-only cells below, and
            ' position 8 is the one hidden.
            With table.Columns
                .Add(("IBF.ch.vb"))
                .Add(("IBF.cg.vb"))
                .Add(("IBF.cf.vb"))
                .Add(("IBF.ce.vb"))
                .Add(("IBF.cd.vb"))
                .Add(("IBF.cc.vb"))
                .Add(("IBF.cb.vb"))
                .Add(("IBF.ca.vb"))
                .Add(("IBF.bz.vb"))
            End With
            ' byOwner picks both the query text here and the name of the id parameter below, so
            ' the two branches must stay in step.
            If byOwner Then
                sql = ("IBF.by.vb")
            Else
                sql = ("IBF.bx.vb")
            End If
            command = New System.Data.SqlClient.SqlCommand()
            With command
                .Parameters.Clear()
                .CommandType = System.Data.CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                ' Each date is converted to a string and then passed through FormatDate before
                ' being sent as a parameter.
                .Parameters.AddWithValue(("IBF.bw.vb"), DateFormatting.FormatDate(CType(fromDate, String), False, True, True))
                .Parameters.AddWithValue(("IBF.bv.vb"), DateFormatting.FormatDate(CType(toDate, String), False, True, True))
                If byOwner Then
                    .Parameters.AddWithValue(("IBF.bu.vb"), id)
                Else
                    .Parameters.AddWithValue(("IBF.bt.vb"), id)
                End If
                ' The reader holds the shared connection open until the Finally block closes it.
                ' Unless the connection allows multiple active result sets, a later command on it
                ' needs that close first.
                reader = .ExecuteReader()
            End With
            text = ""
            table.Rows.Clear()
            ' Both branches bind the same table, so an empty result still shows the column headers
            ' with no rows.
            If reader.HasRows Then
                Do While reader.Read()
                    row = table.NewRow()
                    row(("IBF.cj.vb")) = reader(("IBF.br.vb"))
                    row(("IBF.ci.vb")) = reader(("IBF.cb.vb"))
                    ' CStr throws on a database null, which would skip the remaining rows and go
                    ' to the Catch block.
                    row(("IBF.dc.vb")) = CStr(reader(("IBF.dd.vb")))
                    row(("IBF.de.vb")) = CStr(reader(("IBF.df.vb")))
                    row(("IBF.dg.vb")) = reader(("IBF.dh.vb"))
                    row(("IBF.di.vb")) = reader(("IBF.dj.vb"))
                    row(("IBF.dk.vb")) = reader(("IBF.dl.vb"))
                    row(("IBF.dm.vb")) = reader(("IBF.dn.vb"))
                    table.Rows.Add(row)
                Loop
                grid.DataSource = table
            Else
                grid.DataSource = table
            End If
            ' This needs at least nine grid columns, which holds when they are generated from the
            ' nine-column table.
            grid.Columns(8).Visible = False
            With grid
                ' Each header text comes from MessageCatalog.GetText, called with a number and a
                ' second text argument.
                .Columns(0).HeaderText = MessageCatalog.GetText(42, ("IBF.do.vb"))
                .Columns(1).HeaderText = MessageCatalog.GetText(44, ("IBF.dp.vb"))
                .Columns(2).HeaderText = MessageCatalog.GetText(60, ("IBF.dq.vb"))
                .Columns(3).HeaderText = MessageCatalog.GetText(61, ("IBF.dr.vb"))
                .Columns(4).HeaderText = MessageCatalog.GetText(47, ("IBF.ds.vb"))
                .Columns(5).HeaderText = MessageCatalog.GetText(48, ("IBF.dt.vb"))
                .Columns(6).HeaderText = MessageCatalog.GetText(49, ("IBF.du.vb"))
                .Columns(7).HeaderText = MessageCatalog.GetText(50, ("IBF.dv.vb"))
                ' With zero rows the range is 0 To -1, so the loop does not run. The hidden column
                ' 8 is not made read-only.
                For rowIndex = 0 To .Rows.Count - 1
                    .Item(1, rowIndex).ReadOnly = True
                    .Item(0, rowIndex).ReadOnly = True
                    .Item(2, rowIndex).ReadOnly = True
                    .Item(3, rowIndex).ReadOnly = True
                    .Item(4, rowIndex).ReadOnly = True
                    .Item(5, rowIndex).ReadOnly = True
                    .Item(6, rowIndex).ReadOnly = True
                    .Item(7, rowIndex).ReadOnly = True
                Next
            End With
        Catch ex As System.Exception
            AppState.HandleError(sourceName & ("IBF.dw.vb"), ex.Message, "")
        Finally
            ' The reader is closed whether loading succeeded or failed. It is still Nothing if the
            ' failure came before ExecuteReader.
            If Not IsNothing(reader) Then
                If ((reader.IsClosed = False)) Then reader.Close()
                reader = Nothing
            End If
            command = Nothing
        End Try

    End Sub

End Class
