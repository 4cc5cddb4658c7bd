' Builds SQL text from fragments returned by ProcessMemoryHelper.ResolveName and runs it on the
' shared GlobalState connection, either to fill a checked grid or to run a one-parameter update.
' DisplayGridInfo takes everything it needs as arguments. UpdateFilterAmount instead reads the
' FilterMode, ConditionText and Amount properties, so those must be set before it is called. Both
' methods log exceptions through GlobalState.LogError instead of raising them.
Imports System.Data.SqlClient
Imports App.Localization

Public Class PlanFilter

    Private mstrConditionText As String
    Private mintFilterMode As Integer
    Private mdblAmount As Double

    ''' <summary>
    ''' Builds the query in a fixed order. It starts with a base part holding
    ''' GlobalState.MicroUnitLabel and both numbers, with pintSecond placed before pintFirst. Then
    ''' come a fragment chosen by pintMode, one chosen by pintGroup, and a closing fragment. Mode
    ''' values other than 0 or 1, and negative group values, add nothing at their step. For example,
    ''' pintMode = 2 with pintGroup = -1 yields only the base and closing parts.
    ''' </summary>
    Public Sub DisplayGridInfo(pintMode As Integer, pdgvGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, pintFirst As Integer, pintSecond As Integer, pintGroup As Integer)
        Dim strQuery As String
        Try
            strQuery = ProcessMemoryHelper.ResolveName(12196) + GlobalState.MicroUnitLabel + ProcessMemoryHelper.ResolveName(12200) + CStr(pintSecond) + ProcessMemoryHelper.ResolveName(12204) + CStr(pintFirst) + ProcessMemoryHelper.ResolveName(12208)
            If pintMode = 0 Then
                strQuery += ProcessMemoryHelper.ResolveName(12212)
            ElseIf pintMode = 1 Then
                strQuery += ProcessMemoryHelper.ResolveName(12216)
            End If
            ' A positive group number is written into the text between two fragments; exactly zero
            ' takes a separate fragment that carries no number.
            If pintGroup > 0 Then
                strQuery = strQuery + ProcessMemoryHelper.ResolveName(12220) + CStr(pintGroup) + ProcessMemoryHelper.ResolveName(12224)
            ElseIf pintGroup = 0 Then
                strQuery += ProcessMemoryHelper.ResolveName(12228)
            End If
            strQuery += ProcessMemoryHelper.ResolveName(12232)
            ' Any failure while building or filling is logged and not raised, so the grid can stay
            ' unchanged with no signal to the caller.
            DataAccess.FillCheckedGrid(strQuery, pdgvGrid)
        Catch Excepcion As Exception
            GlobalState.LogError(Excepcion.Source, Excepcion.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True whenever the statement runs without an exception. The affected-row count is not
    ''' checked, so an update matching no rows still returns True.
    ''' </summary>
    Public Function UpdateFilterAmount() As Boolean
        Try
            Dim strQuery As String
            strQuery = ""
            strQuery = ProcessMemoryHelper.ResolveName(12236)
            ' FilterMode picks one of five fragments; any other value appends nothing here.
            Select Case mintFilterMode
                Case 0
                    strQuery += ProcessMemoryHelper.ResolveName(12240)
                Case 1
                    strQuery += ProcessMemoryHelper.ResolveName(12244)
                Case 2
                    strQuery += ProcessMemoryHelper.ResolveName(12248)
                Case 3
                    strQuery += ProcessMemoryHelper.ResolveName(12252)
                Case 4
                    strQuery += ProcessMemoryHelper.ResolveName(12256)
            End Select
            ' ConditionText goes into the SQL text as it is, while Amount travels as the single
            ' named parameter.
            strQuery = strQuery + ProcessMemoryHelper.ResolveName(12260) + mstrConditionText + ProcessMemoryHelper.ResolveName(12264)

            ' Reuses the shared GlobalState.DatabaseCommand, so its text, type, connection and
            ' parameters are overwritten for this call.
            Dim cmdUpdate As SqlCommand = GlobalState.DatabaseCommand
            cmdUpdate.CommandText = strQuery
            cmdUpdate.CommandType = CommandType.Text
            cmdUpdate.Connection = GlobalState.DatabaseConnection
            cmdUpdate.Parameters.Clear()
            With cmdUpdate.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(12268), mdblAmount)
            End With
            cmdUpdate.ExecuteNonQuery()
            cmdUpdate = Nothing
            Return True
        Catch ExcepcionSQL As SqlException
            GlobalState.LogError(ExcepcionSQL.Source, ExcepcionSQL.Message, "")
            Return False
        Catch Excepcion As Exception
            GlobalState.LogError(Excepcion.Source, Excepcion.Message, "")
            Return False
        Finally
            ' Runs on success and failure alike: it closes the shared reader and empties the
            ' shared command's parameters, so the next caller starts with none left over.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    Public Property FilterMode As Integer
        Get
            Return mintFilterMode
        End Get
        Set(value As Integer)
            mintFilterMode = value
        End Set
    End Property

    Public Property ConditionText As String
        Get
            Return mstrConditionText
        End Get
        Set(value As String)
            mstrConditionText = value
        End Set
    End Property

    Public Property Amount As Double
        Get
            Return mdblAmount
        End Get
        Set(value As Double)
            mdblAmount = value
        End Set
    End Property

End Class
