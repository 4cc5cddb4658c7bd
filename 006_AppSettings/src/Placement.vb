' Holds one placement's position, size, scale, order and enabled flag in private fields and writes
' them to the database. It does this through the shared command and connection in GlobalState.
' Save picks one of two command texts by whether the id still holds its initial -1, binds the
' field values as parameters and executes. IsFree builds a query text from the left, top, width
' and height values and reports a free result when that query returns no rows. Both methods rely
' on GlobalState.DatabaseConnection being usable, and Save leaves the shared command's parameter
' list empty for the next caller.
Imports System.Data.SqlClient
Imports App.Localization

Public Class Placement

    ''' <summary>
    ''' -1 is the starting value and the test Save uses to choose its command text, while both Save
    ''' and IsFree add the id only when it is positive.
    ''' </summary>
    Private vacrid As Integer = -1
    Private vacrsagid As Integer
    Private vacrlaid As Integer
    Private vacraatid As Integer
    Private vacronthmed As Integer
    Private vacrdifcred As Double
    Private vacntclfdefault As Short
    Private vacrfojaib As Boolean


    Public Property ExistingId() As Integer
        Get
            Return vacrid
        End Get
        Set(ByVal value As Integer)
            vacrid = value
        End Set
    End Property

    Public Property Left() As Integer
        Get
            Return vacrsagid
        End Get
        Set(ByVal value As Integer)
            vacrsagid = value
        End Set
    End Property

    Public Property Top() As Integer
        Get
            Return vacrlaid
        End Get
        Set(ByVal value As Integer)
            vacrlaid = value
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return vacraatid
        End Get
        Set(ByVal value As Integer)
            vacraatid = value
        End Set
    End Property

    Public Property Height() As Integer
        Get
            Return vacronthmed
        End Get
        Set(ByVal value As Integer)
            vacronthmed = value
        End Set
    End Property

    Public Property Scale() As Double
        Get
            Return vacrdifcred
        End Get
        Set(ByVal value As Double)
            vacrdifcred = value
        End Set
    End Property

    Public Property Order() As Short
        Get
            Return vacntclfdefault
        End Get
        Set(ByVal value As Short)
            vacntclfdefault = value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return vacrfojaib
        End Get
        Set(ByVal value As Boolean)
            vacrfojaib = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True once the command has executed and False after any exception, which is logged
    ''' and not rethrown.
    ''' </summary>
    Public Function Save() As Boolean

        Try

            Dim lcsstr As String

            ' The choice rests only on the sentinel -1, so an id set to 0 or any other value takes
            ' the second text.
            If vacrid = -1 Then
                lcsstr = ProcessMemoryHelper.ResolveName(14008)
            Else
                lcsstr = ProcessMemoryHelper.ResolveName(14012)
            End If

            ' The command object is shared through GlobalState, so its type, text, connection and
            ' parameters are all set here rather than taken from a previous caller.
            Dim lcscmd As SqlCommand = GlobalState.DatabaseCommand

            lcscmd.CommandType = CommandType.Text
            lcscmd.CommandText = lcsstr
            lcscmd.Connection = GlobalState.DatabaseConnection
            Dim lcslstprm As SqlParameterCollection = lcscmd.Parameters
            ' Clearing first drops parameters left by the last user of the shared command, which
            ' would otherwise be sent along with these.
            lcslstprm.Clear()
            lcslstprm.AddWithValue(ProcessMemoryHelper.ResolveName(14016), vacrsagid)
            lcslstprm.AddWithValue(ProcessMemoryHelper.ResolveName(14020), vacrlaid)
            lcslstprm.AddWithValue(ProcessMemoryHelper.ResolveName(14024), vacraatid)
            lcslstprm.AddWithValue(ProcessMemoryHelper.ResolveName(14028), vacronthmed)
            lcslstprm.AddWithValue(ProcessMemoryHelper.ResolveName(14032), Scale)
            ' Enabled is bound as the integer 1 or 0 rather than as a Boolean, so True goes out as
            ' 1.
            lcslstprm.AddWithValue(ProcessMemoryHelper.ResolveName(14036), IIf(vacrfojaib = True, 1, 0))
            lcslstprm.AddWithValue(ProcessMemoryHelper.ResolveName(14040), vacntclfdefault)
            ' Only a positive id is bound, so with the initial -1 the command runs with the seven
            ' value parameters alone.
            If vacrid > 0 Then
                lcslstprm.AddWithValue(ProcessMemoryHelper.ResolveName(14044), vacrid)
            End If
            lcscmd.ExecuteNonQuery()
            ' This drops only the local reference; the command held by GlobalState stays in place
            ' for other callers.
            lcscmd = Nothing

            Return True

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False

        Finally

            ' Runs on success and on failure alike, so the shared command never keeps these
            ' parameters after Save returns.
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function


    ''' <summary>
    ''' Returns True when the built query finds no rows and False when it finds any. After a logged
    ''' exception the function ends without a Return and so yields the default False.
    ''' </summary>
    Public Function IsFree() As Boolean

        Try

            Dim sqlstr As String

            ' The Integer values are concatenated into the text in decimal form between fixed
            ' fragments, with width and height each appearing four times.
            sqlstr = ProcessMemoryHelper.ResolveName(14048) & vacrsagid & ProcessMemoryHelper.ResolveName(14052) & vacrlaid & ProcessMemoryHelper.ResolveName(14056) & _
                vacraatid & ProcessMemoryHelper.ResolveName(14060) & vacronthmed & ProcessMemoryHelper.ResolveName(14064) & vacraatid & ProcessMemoryHelper.ResolveName(14068) & _
                vacronthmed & ProcessMemoryHelper.ResolveName(14072) & vacraatid & ProcessMemoryHelper.ResolveName(14076) & vacronthmed & ProcessMemoryHelper.ResolveName(14080) & _
                vacraatid & ProcessMemoryHelper.ResolveName(14084) & vacronthmed & ProcessMemoryHelper.ResolveName(14088)

            ' A positive id appends one more fragment containing it, while the initial -1 leaves
            ' the query exactly as built above.
            If vacrid > 0 Then
                sqlstr = sqlstr & ProcessMemoryHelper.ResolveName(14092) & vacrid & ProcessMemoryHelper.ResolveName(14096)
            End If

            If Not DataAccess.HasRows(sqlstr) Then Return True

            Return False

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Function

End Class
