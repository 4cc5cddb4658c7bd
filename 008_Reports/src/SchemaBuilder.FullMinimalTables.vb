' The four tables of the backup database that CreateDatabase builds after CreateFifthTable, whose
' builders SchemaBuilder's pieces call and do not hold. Like the tables beside them, their names and
' columns are hidden strings: the ids between CreateFifthTable's last (80484) and CreateMainTable's
' first (80988). How those 117 columns split among the four is not known; the split here follows
' the names, from the full table with the most columns to the minimal one with the fewest.
Partial Public Class SchemaBuilder

    Private Sub CreateFullTable(ByVal e As ADOX.Catalog)
        CreateFixedTable(e, 80488, 50)
    End Sub

    Private Sub CreateCompactTable(ByVal e As ADOX.Catalog)
        CreateFixedTable(e, 80696, 22)
    End Sub

    Private Sub CreateStandardTable(ByVal e As ADOX.Catalog)
        CreateFixedTable(e, 80792, 35)
    End Sub

    Private Sub CreateMinimalTable(ByVal e As ADOX.Catalog)
        CreateFixedTable(e, 80940, 10)
    End Sub

    ''' <summary>
    ''' Builds a table as CreateFirstTable does: the name at firstId, then count text columns of up
    ''' to 50 characters at the next ids (4 apart), all marked fixed-length before the single catalog
    ''' Append, and the error text after them. Errors are logged and not rethrown.
    ''' </summary>
    Private Sub CreateFixedTable(ByVal e As ADOX.Catalog, ByVal firstId As Integer, ByVal count As Integer)
        Dim newTable As ADOX.Table
        Try
            newTable = New ADOX.Table
            newTable.Name = Resources2.StringTable.GetString2(firstId)
            For i As Integer = 1 To count
                newTable.Columns.Append(Resources2.StringTable.GetString2(firstId + 4 * i), ADOX.DataTypeEnum.adVarWChar, 50)
            Next
            For Each x As ADOX.Column In newTable.Columns
                x.Attributes = ADOX.ColumnAttributesEnum.adColFixed
            Next
            e.Tables.Append(newTable)
        Catch ex As Exception
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(firstId + 4 * (count + 1)) + CStr(Erl), ex.Message, "")
        Finally
            newTable = Nothing
        End Try
    End Sub
End Class
