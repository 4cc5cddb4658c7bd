' Invoice stores an id and a sell rate and persists them through DatabaseCommand and
' DatabaseConnection. Save picks its statement by whether _ID is zero, and Load reads the rate
' back for _ID. Parameter and column names are written inline here, while statement text still
' comes from ProcessMemoryHelper.ResolveName. Errors are logged under the object's ToString, which
' this class does not override and so gives the type name, followed by ":rpt".
Imports System.Data.SqlClient
Imports App.Localization

Public Class Invoice


    Dim _ID As Integer
    ''' <summary>
    ''' Exposed publicly as Total.
    ''' </summary>
    Dim _Sellrate As Double

    Public Function Save() As Boolean
        Dim SQLStr As String = ""
        Try
            If _ID = 0 Then
                SQLStr = ProcessMemoryHelper.ResolveName(2204)
            Else
                SQLStr = ProcessMemoryHelper.ResolveName(2208)
            End If

            With DatabaseCommand
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Connection = DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue("@P_SellRate", _Sellrate)
                    If _ID <> 0 Then .AddWithValue("@parameter1", _ID)
                End With
                .ExecuteNonQuery()
            End With

            Return True
        Catch ex As SqlException
            LogError(ToString & ":rpt", ex.Message, "")
            Return False
        Catch ex As Exception
            LogError(ToString & ":rpt", ex.Message, "")
            Return False
        Finally
            DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Reads only the rate for _ID. With no row the old rate stays and the method still returns
    ''' True.
    ''' </summary>
    Public Function Load() As Boolean
        Dim SQLStr As String = ""
        Try
            With DatabaseCommand
                SQLStr = ProcessMemoryHelper.ResolveName(2228)
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Connection = DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@parameter1", _ID)
                DatabaseReader = .ExecuteReader
                If DatabaseReader.HasRows Then
                    DatabaseReader.Read()
                    ' Val parses leading numeric text with a period as the decimal separator and
                    ' yields 0 when it finds no number, so non-numeric text does not raise an
                    ' error.
                    _Sellrate = Val(DatabaseReader("sellrate"))
                End If
            End With
            Return True
        Catch ex As SqlException
            LogError(ToString & ":rpt", ex.Message, "")
            Return False
        Catch ex As Exception
            LogError(ToString & ":rpt", ex.Message, "")
            Return False
        Finally
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
        End Try
    End Function
    Public Function Exists() As Boolean
        Dim SQLStr As String = ""
        Try
            ' The rate is written with the invariant culture, so 12.5 appears as "12.5" even where
            ' the current culture uses a comma. A DecimalFormat copy and _ID also go to
            ' RecordExists. True means that no match was found.
            SQLStr = ProcessMemoryHelper.ResolveName(2248) & _Sellrate.ToString(System.Globalization.CultureInfo.InvariantCulture) & ProcessMemoryHelper.ResolveName(2252)
            If _ID <> 0 Then
                SQLStr = SQLStr & ProcessMemoryHelper.ResolveName(2256)
            End If
            If Not DataAccess.RecordExists(SQLStr, Format(_Sellrate, DecimalFormat), _ID) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            LogError(ToString & ":rpt", ex.Message, "")
        End Try
    End Function

    Public Sub LogMessage(ByVal message As String)
        Dim SQLStr As String = ""
        Try
            If message <> "" Then
                ' Drops the final character and doubles each single quote, so "it's," becomes
                ' "it''s". A doubled quote is how SQL writes a quote inside a string literal.
                message = ProcessMemoryHelper.ResolveName(2264) & Mid(message, 1, Len(message) - 1).Replace("'", "''") & ProcessMemoryHelper.ResolveName(2268)
                SQLStr = ProcessMemoryHelper.ResolveName(2272) & message
                DataAccess.ExecuteNonQuery(SQLStr)
            End If
        Catch ex As Exception
            LogError(ToString & ProcessMemoryHelper.ResolveName(2276), ex.Message, "")
        End Try
    End Sub


#Region "Property Procedure "
    Property Id() As Int32
        Get
            Return _ID
        End Get
        Set(ByVal Value As Int32)
            _ID = Value
        End Set
    End Property
    Property Total() As Double
        Get
            Return _Sellrate
        End Get
        Set(ByVal Value As Double)
            _Sellrate = Value
        End Set
    End Property
#End Region


End Class
