' ZALDETIAFramework.CustomMsg, which LanguageForm imports: its
' messages (c.Instance), the SQL text builder and the columns of tblLanguages. Values always go in
' as parameters: a condition names the column's parameter, never the value.
Namespace Global.ZALDETIAFramework.CustomMsg

    Public NotInheritable Class c
        Public Shared ReadOnly Property Instance As New c
        Public ReadOnly Property Faild_Load_Form As String = " : the form could not be loaded"
        Public ReadOnly Property Saving_data_fail As String = " : the data could not be saved"
        Public ReadOnly Property Updating_data_faild As String = " : the data could not be updated"
        Public ReadOnly Property Must_check_atleast_one_item As String = "Check at least one item."
        Public ReadOnly Property item_s As String = "item(s)"
        Public ReadOnly Property Error_title As String = "Error"
    End Class

    ''' <summary>
    ''' Builds one SELECT or UPDATE statement: SQL.Select(table, columns).Where(...).Order_by(...).
    ''' An UPDATE sets each column to its parameter (@column).
    ''' </summary>
    Public NotInheritable Class SQL
        Private _text As String
        Private _where As String = ""
        Private _order As String = ""

        Public Shared Function [Select](ByVal table As String, ByVal ParamArray columns() As String) As SQL
            Return New SQL With {._text = "SELECT " & String.Join(", ", columns) & " FROM " & table}
        End Function

        Public Shared Function Update(ByVal table As String, ByVal ParamArray columns() As String) As SQL
            Return New SQL With {._text = "UPDATE " & table & " SET " & String.Join(", ", Array.ConvertAll(columns, Function(col) col & " = @" & col))}
        End Function

        ''' <summary>"null" means no condition.</summary>
        Public Function Where(ByVal condition As String) As SQL
            _where = If(condition = "null", "", " WHERE " & condition)
            Return Me
        End Function

        ''' <summary>Direction 0 is ascending, any other descending.</summary>
        Public Function Order_by(ByVal column As String, ByVal direction As Integer) As SQL
            _order = " ORDER BY " & column & If(direction = 0, " ASC", " DESC")
            Return Me
        End Function

        Public ReadOnly Property Query_String As String
            Get
                Return _text & _where & _order
            End Get
        End Property
    End Class

    Public NotInheritable Class Column
        Private ReadOnly _name As String
        Private ReadOnly _description As String

        Public Sub New(ByVal name As String, ByVal description As String)
            _name = name
            _description = description
        End Sub

        Public Function GetDescription() As String
            Return _description
        End Function

        Public ReadOnly Property Parameter As String
            Get
                Return "@" & _name
            End Get
        End Property

        ''' <summary>The condition "column = @column"; the value goes in as that parameter.</summary>
        Public Shared Operator =(ByVal col As Column, ByVal value As Object) As String
            Return col._name & " = " & col.Parameter
        End Operator

        Public Shared Operator <>(ByVal col As Column, ByVal value As Object) As String
            Return col._name & " <> " & col.Parameter
        End Operator
    End Class

    Public NotInheritable Class tblLanguages
        Public Shared ReadOnly Id As New Column("Id", "Id")
        Public Shared ReadOnly EnglishName As New Column("EnglishName", "English Name")
        Public Shared ReadOnly NativeName As New Column("NativeName", "Native Name")
        Public Shared ReadOnly IsEnabled As New Column("IsEnabled", "Enabled")
    End Class
End Namespace
