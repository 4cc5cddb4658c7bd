' Stand-in for ADOX, the COM Access catalog library, which cannot be had here. The catalog holds in
' memory the tables and columns the code defines; no database file is written or read.
Namespace ADOX

    Public Enum DataTypeEnum
        adVarWChar = 202
    End Enum

    Public Enum ColumnAttributesEnum
        adColFixed = 1
        adColNullable = 2
    End Enum

    Public Class Catalog
        Public Property ActiveConnection As Object
        Public ReadOnly Property Tables As New Tables

        ''' <summary>Starts a new, empty catalog for the given connection string. As with the catalog
        ''' itself, ActiveConnection then holds the open connection, which the caller closes.</summary>
        Public Function Create(ByVal connectString As String) As Object
            ActiveConnection = New Connection With {.ConnectionString = connectString}
            Tables.Clear()
            Return ActiveConnection
        End Function
    End Class

    ''' <summary>The connection a created catalog holds open (an ADODB connection in the library).</summary>
    Public Class Connection
        Public Property ConnectionString As String
        Public Sub Close()
        End Sub
    End Class

    Public Class Tables
        Inherits List(Of Table)

        ''' <summary>A table whose name the catalog already holds is refused, as by the catalog itself.</summary>
        Public Sub Append(ByVal item As Table)
            If Exists(Function(t) String.Equals(t.Name, item.Name, StringComparison.OrdinalIgnoreCase)) Then
                Throw New ArgumentException("Table '" & item.Name & "' already exists.")
            End If
            Add(item)
        End Sub
    End Class

    Public Class Table
        Public Property Name As String
        Public ReadOnly Property Columns As New Columns
    End Class

    ''' <summary>The creatable class behind Table, as in the COM interop assembly.</summary>
    Public Class TableClass
        Inherits Table
    End Class

    Public Class Columns
        Inherits List(Of Column)

        Public Sub Append(ByVal name As String, ByVal type As DataTypeEnum, ByVal definedSize As Integer)
            Add(New Column With {.Name = name, .Type = type, .DefinedSize = definedSize})
        End Sub
    End Class

    Public Class Column
        Public Property Name As String
        Public Property Type As DataTypeEnum
        Public Property DefinedSize As Integer
        Public Property Attributes As ColumnAttributesEnum
    End Class

End Namespace
