' Builds one SQL text against Eppo_code and binds its result to a grid through
' DatabaseModule.BindGridWithParameters. The inputs are prepared first: apostrophes are doubled,
' isVendor picks the source and column list, and QuoteIdentifier brackets the column name.
' Fragments are then added in order. Count and select pieces are added when isSearch is False.
' N-prefixed pieces are added when AppState.IsPrintPreview is set and the column arrived without
' brackets. A closing ORDER BY is always added. Each fragment ends with an IsEUD filter, 'True'
' for vendors and 'False' otherwise.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports ComponentFactory.Krypton.Toolkit

Public Class SqlStatementRunner
    Dim errorLocation As String
    Public Sub New()
        errorLocation = "/Business Logic/CRUSql/SqlStatementRunner-"
    End Sub

#Region "Method"
    Public Sub BuildAndExecuteQuery(ByVal grid As KryptonDataGridView, ByVal columnName As String, ByVal code As String, ByVal searchText As String, ByVal isSearch As Boolean, ByVal dicParameter As Dictionary(Of String, String), Optional ByVal isVendor As Boolean = False)
        Dim selectWord, columnList, cleanColumn, fromWord As String
        ' sql starts empty so the SqlException handler can report whatever text had been built
        ' before the failure.
        Dim sql As String = ""
        Dim fromClause, countExpr As String
        countExpr = ""
        selectWord = ""
        fromWord = ""
        cleanColumn = columnName
        fromClause = ""
        columnList = ""
        Try
            ' Doubling apostrophes keeps code and searchText inside the single-quoted LIKE
            ' literals they are joined into.
            code = Replace(code, "'", "''")
            searchText = Replace(searchText, "'", "''")

            ' Vendor mode joins Country to add its Full_Name as Country_Name; otherwise only
            ' Eppo_code columns are selected.
            If isVendor Then 'used for vendor
                fromClause = "From Eppo_Code Ec Left join Country C On Ec.Country_Code=C.Country_Code"
                columnList = "Ec.*, C.Full_Name As [Country_Name]"
            Else
                fromClause = "From dbo.Eppo_code Ec"
                columnList = "Ec.*"
            End If
            countExpr = "Count(*)"
            selectWord = "Select "
            fromWord = " From "
            sql = ""

            Dim quotedColumn As String = QuoteIdentifier(columnName)

            If isSearch = False Then 'Not search
                sql = "" & selectWord & "" & countExpr & "" & fromWord & "" & fromClause & " where " & AppState.PrinterQueue & "." & quotedColumn & " like '%" & code & "%' or  like '%" & searchText & "%'"
                If isVendor Then
                    sql &= " And Ec.IsEUD='True'"
                Else
                    sql &= " And Ec.IsEUD='False'"
                End If

                sql &= "" & selectWord & "" & countExpr & "" & fromWord & "" & fromClause & " where " & AppState.PrinterQueue & "." & quotedColumn & " like '%" & code & "%' or  like '%" & searchText & "%'"

                If isVendor Then
                    sql &= " And Ec.IsEUD='True'"
                Else
                    sql &= " And Ec.IsEUD='False'"
                End If

                ' VB's Or evaluates both sides; the block runs when code is empty or when any
                ' search text was given.
                If code = "" Or searchText <> "" Then
                    cleanColumn = quotedColumn

                    sql &= "" & selectWord & "(Select Top (10) *" & fromWord & "(Select " & columnList & " From (Select " & AppState.PrinterQueue & " Where " & cleanColumn & " like '%" & searchText & "%') T Group By [],Ec.Host_Code,Ec.Category_Code,Ec.Full_Name,Ec.IsEUD,Ec.Country_Code,Ec.Purpose_Code,Ec.Type_Code,[Country_Name] ) (Select  Where [] like '%%')"

                    If isVendor Then
                        sql &= " And IsEUD='True'"
                    Else
                        sql &= " And IsEUD='False'"
                    End If
                End If
            End If

            ' The bracket test checks the raw columnName, not quotedColumn, because quotedColumn
            ' always contains brackets.
            If AppState.IsPrintPreview AndAlso Not columnName.Contains("[") Then
                ' Union All is added only when earlier fragments exist, so a search call with
                ' isSearch True does not start with it.
                If sql <> "" Then
                    sql &= " Union All "
                End If

                sql &= "" & AppState.AppName & "" & selectWord & "" & countExpr & "" & fromWord & "" & fromClause & " where " & AppState.PrinterQueue & "." & quotedColumn & " like N'%" & code & "%' or  like N'%" & searchText & "%'"
                If isVendor Then
                    sql &= " And Ec.IsEUD='True'"
                Else
                    sql &= " And Ec.IsEUD='False'"
                End If

                sql &= "" & AppState.AppName & "" & selectWord & "" & countExpr & "" & fromWord & "" & fromClause & " where " & AppState.PrinterQueue & "." & quotedColumn & " like N'%" & code & "%' or  like N'%" & searchText & "%'"
                If isVendor Then
                    sql &= " And Ec.IsEUD='True'"
                Else
                    sql &= " And Ec.IsEUD='False'"
                End If

                cleanColumn = quotedColumn
                sql &= "" & AppState.AppName & "" & selectWord & "" & fromWord & "" & columnList & " where " & AppState.PrinterQueue & "." & cleanColumn & " like N'%" & searchText & "%'"

                If isVendor Then
                    sql &= " And Ec.IsEUD='True'"
                Else
                    sql &= " And Ec.IsEUD='False'"
                End If
            End If

            ' Rows whose sort column is an empty string get 1 from the Case and sort after all
            ' others; for example, the names '', 'Beta', 'Alpha' come out as Alpha, Beta, ''.
            If isVendor Then 'used for vendor
                sql &= " Order By Case When Ec.Full_Name=N'' Then 1 Else 0 End, Ec.Full_Name"
            Else
                sql &= " Order By Case When Eppo_Code=N'' Then 1 Else 0 End, Eppo_Code"
            End If


            DatabaseModule.BindGridWithParameters(sql, grid, dicParameter, False)
        Catch ex As SqlException
            ' Only SQL errors pass the built text to the handler; other exceptions report an empty
            ' string instead.
            AppState.HandleError(errorLocation & "BuildAndExecuteQuery()", ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(errorLocation & "BuildAndExecuteQuery()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Wraps a name in square brackets and doubles any inner ']' so it cannot close the identifier
    ''' early. A name that already arrives bracketed is unwrapped and unescaped first, so it is not
    ''' quoted twice. Examples: ' Name ' gives [Name], a]b gives [a]]b], [x]]y] gives [x]]y], and
    ''' Nothing gives [].
    ''' </summary>
    Private Shared Function QuoteIdentifier(ByVal name As String) As String
        Dim inner As String = If(name, "").Trim()
        If inner.Length >= 2 AndAlso inner.StartsWith("[") AndAlso inner.EndsWith("]") Then
            inner = inner.Substring(1, inner.Length - 2).Replace("]]", "]")
        End If
        Return "[" & inner.Replace("]", "]]") & "]"
    End Function
#End Region
End Class
