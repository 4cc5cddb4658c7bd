' Supplies fixed drop-down choice lists for property editing and writes numeric values to the
' database through SQL text assembled from fragments. Each of the three converters fills an
' Int32-to-String dictionary in its constructor by handing DataAccess.AddRowsToControl the query
' text returned by ProcessMemoryHelper.ResolveName. It then offers the dictionary's values as the
' only allowed choices, and FindKeyByValue turns a chosen value back into its key. RecordWriter
' picks fragments by small integer codes, joins them with caller numbers and its Target text, and
' runs the result on the shared GlobalState command and connection or through DataAccess. Errors
' are logged through GlobalState.LogError and not rethrown, so callers learn of failure only from
' a False return or, in ConfigureGridView, not at all.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

''' <summary>
''' Fills its choice list from the database on construction and tells a property editor that only
''' those strings are valid values; it differs from SecondOptionConverter and ThirdOptionConverter
''' only in which resolved query feeds the dictionary.
''' </summary>
Public Class FirstOptionConverter
    Inherits StringConverter

    ''' <summary>
    ''' Keys are integer ids and values are the texts shown in the drop-down; entries come only from
    ''' AddRowsToControl, so an empty result gives an empty list.
    ''' </summary>
    Private headerStyleColors As Dictionary(Of Int32, String)

    Public Sub New()
        MyBase.New()
        headerStyleColors = New Dictionary(Of Int32, String)
        ' Each new instance repeats this load rather than sharing one list.
        Dim strCol As String = ProcessMemoryHelper.ResolveName(18168)
        DataAccess.AddRowsToControl(strCol, headerStyleColors, False)
    End Sub

    ''' <summary>
    ''' Linear scan that returns the key of the first entry whose value equals strVal, in dictionary
    ''' enumeration order. When nothing matches, intRes keeps its Nothing default, which for Int32
    ''' is 0. Example: with entries {3:"Red", 7:"Blue"}, "Blue" gives 7 and "Green" gives 0.
    ''' </summary>
    Friend Function FindKeyByValue(ByVal strVal As String) As Int32
        Dim intRes As Int32 = Nothing
        For Each kvp As KeyValuePair(Of Int32, String) In _
            headerStyleColors
            If kvp.Value = strVal Then
                intRes = kvp.Key
                Exit For
            End If
        Next
        Return intRes
    End Function

    ''' <summary>
    ''' Hands the dictionary's value collection to the property editor as the drop-down items; the
    ''' cast works because Dictionary.ValueCollection implements ICollection.
    ''' </summary>
    Public Overloads Overrides Function _
        GetStandardValues(ByVal context As ITypeDescriptorContext) _
        As TypeConverter.StandardValuesCollection
        Return New StandardValuesCollection( _
            CType(headerStyleColors.Values, ICollection))
    End Function

    ''' <summary>
    ''' Returning True makes the editor show the standard values as a drop-down.
    ''' </summary>
    Public Overloads Overrides Function _
        GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) _
        As Boolean
        Return True
    End Function

    ''' <summary>
    ''' True makes the list exclusive, so the editor offers only the listed strings and no free-text
    ''' entry.
    ''' </summary>
    Public Overloads Overrides Function _
        GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) _
        As Boolean
        Return True
    End Function
End Class

''' <summary>
''' Same pattern as FirstOptionConverter with a different resolved query feeding its list;
''' FindKeyByValue here also returns 0 for an unmatched value.
''' </summary>
Public Class SecondOptionConverter
    Inherits StringConverter

    Private headerStyleFrmCntls As Dictionary(Of Int32, String)

    Public Sub New()
        MyBase.New()
        headerStyleFrmCntls = New Dictionary(Of Int32, String)
        Dim strCol As String = ProcessMemoryHelper.ResolveName(18172)
        DataAccess.AddRowsToControl(strCol, headerStyleFrmCntls, False)
    End Sub

    Friend Function FindKeyByValue(ByVal strVal As String) As Int32
        Dim intRes As Int32 = Nothing
        For Each kvp As KeyValuePair(Of Int32, String) In _
            headerStyleFrmCntls
            If kvp.Value = strVal Then
                intRes = kvp.Key
                Exit For
            End If
        Next
        Return intRes
    End Function

    Public Overloads Overrides Function _
        GetStandardValues(ByVal context As ITypeDescriptorContext) _
        As TypeConverter.StandardValuesCollection
        Return New StandardValuesCollection( _
            CType(headerStyleFrmCntls.Values, ICollection))
    End Function

    Public Overloads Overrides Function _
        GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) _
        As Boolean
        Return True
    End Function

    Public Overloads Overrides Function _
        GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) _
        As Boolean
        Return True
    End Function
End Class

''' <summary>
''' Same pattern again with its own resolved query; any change to the shared logic has to be kept in
''' step across all three converters.
''' </summary>
Public Class ThirdOptionConverter
    Inherits StringConverter

    Private headerStyleDelFrmCntls As Dictionary(Of Int32, String)

    Public Sub New()
        MyBase.New()
        headerStyleDelFrmCntls = New Dictionary(Of Int32, String)
        Dim strCol As String = ProcessMemoryHelper.ResolveName(18176)
        DataAccess.AddRowsToControl(strCol, headerStyleDelFrmCntls, False)
    End Sub

    Friend Function FindKeyByValue(ByVal strVal As String) As Int32
        Dim intRes As Int32 = Nothing
        For Each kvp As KeyValuePair(Of Int32, String) In _
            headerStyleDelFrmCntls
            If kvp.Value = strVal Then
                intRes = kvp.Key
                Exit For
            End If
        Next
        Return intRes
    End Function

    Public Overloads Overrides Function _
        GetStandardValues(ByVal context As ITypeDescriptorContext) _
        As TypeConverter.StandardValuesCollection
        Return New StandardValuesCollection( _
            CType(headerStyleDelFrmCntls.Values, ICollection))
    End Function

    Public Overloads Overrides Function _
        GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) _
        As Boolean
        Return True
    End Function

    Public Overloads Overrides Function _
        GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) _
        As Boolean
        Return True
    End Function
End Class

''' <summary>
''' Builds and runs SQL statements from resolved fragments; SaveRecord embeds Target into its
''' statements, while InsertRecord and ConfigureGridView do not read it.
''' </summary>
Public Class RecordWriter

    Private strTarget As String
    Private blnLoaded As Boolean

    Public Sub New()
        blnLoaded = False
    End Sub

    ''' <summary>
    ''' Text joined directly into both statements of SaveRecord, so it must be set before SaveRecord
    ''' is called; an unset value is Nothing, which the &amp; operator treats as an empty string.
    ''' </summary>
    Public Property Target() As String
        Get
            Return strTarget
        End Get
        Set(ByVal value As String)
            strTarget = value
        End Set
    End Property

    ''' <summary>
    ''' Assembles one query from the caller's numbers and optional fragments and hands it, with the
    ''' grid, to DataAccess.FillCheckedGrid; ColName is an integer written into the text like the
    ''' other numbers.
    ''' </summary>
    Public Sub ConfigureGridView(ByVal Pos As Integer, _
                     ByVal TableF As KryptonDataGridView, _
                     ByVal ColName As Integer, _
                     ByVal FirstWidth As Integer, _
                     ByVal ColOrder As Integer, _
                     ByVal decY As Integer, _
                     ByVal totalW As Integer)

        Dim strSql As String = ""
        Try
            ' FirstWidth, ColName and ColOrder are placed between the first four fragments in that
            ' order.
            strSql = ProcessMemoryHelper.ResolveName(18180) & CStr(FirstWidth) & _
                        ProcessMemoryHelper.ResolveName(18184) & CStr(ColName) & _
                        ProcessMemoryHelper.ResolveName(18188) & CStr(ColOrder) & _
                        ProcessMemoryHelper.ResolveName(18192)

            ' Only Pos values 1 and 0 add a fragment; any other value adds nothing.
            If Pos = 1 Then
                strSql = strSql & ProcessMemoryHelper.ResolveName(18196)
            ElseIf Pos = 0 Then
                strSql = strSql & ProcessMemoryHelper.ResolveName(18200)
            End If
            ' decY works as three cases: positive inserts the number between two fragments, zero
            ' adds a separate fragment, and negative adds nothing. Example: decY = 4 adds
            ' fragment, "4", fragment, while decY = -1 leaves the text unchanged.
            If decY > 0 Then
                strSql = strSql & ProcessMemoryHelper.ResolveName(18204) & CStr(decY) & ProcessMemoryHelper.ResolveName(18208)
            ElseIf decY = 0 Then
                strSql = strSql & ProcessMemoryHelper.ResolveName(18212)
            End If

            ' totalW follows the same positive, zero and negative rule as decY.
            If totalW > 0 Then
                strSql = strSql & ProcessMemoryHelper.ResolveName(18216) & CStr(totalW) & ProcessMemoryHelper.ResolveName(18220)
            ElseIf totalW = 0 Then
                strSql = strSql & ProcessMemoryHelper.ResolveName(18224)
            End If
            ' The closing fragment is appended in every case.
            strSql = strSql & ProcessMemoryHelper.ResolveName(18228)

            DataAccess.FillCheckedGrid(strSql, TableF)

        Catch ex As Exception
            ' Failures are only logged; the method returns nothing, so the caller cannot tell that
            ' the load failed.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes dblValue through a statement chosen by PosX and PosY. When intUpdate is 1, it also
    ''' runs a second statement built from the same PosX. Returns True only when both steps finish
    ''' without an exception.
    ''' </summary>
    Public Function SaveRecord(ByVal PosX As Integer, _
                                ByVal PosY As Integer, _
                                ByVal dblValue As Double, _
                                ByVal intUpdate As Short, _
                                ByVal intLimit As Short) As Boolean
        Dim strValH As String
        Dim strSql As String = ""
        strValH = ""

        Try
            ' PosX 0 to 5 picks the fragment reused in the statement; any other value leaves
            ' strValH empty, and the statement is built with empty text in its place.
            Select Case PosX
                Case 0
                    strValH = ProcessMemoryHelper.ResolveName(18232)
                Case 1
                    strValH = ProcessMemoryHelper.ResolveName(18236)
                Case 2
                    strValH = ProcessMemoryHelper.ResolveName(18240)
                Case 3
                    strValH = ProcessMemoryHelper.ResolveName(18244)
                Case 4
                    strValH = ProcessMemoryHelper.ResolveName(18248)
                Case 5
                    strValH = ProcessMemoryHelper.ResolveName(18252)
            End Select

            strSql = ProcessMemoryHelper.ResolveName(18256)

            ' PosY picks the clause shape: 0 and 1 insert strValH twice, 2 and 3 three times, 4
            ' once, and any other value adds no clause. Example: PosX = 2 with PosY = 3 joins
            ' three copies of the PosX 2 fragment.
            Select Case PosY
                Case 0
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18260) & strValH & _
                        ProcessMemoryHelper.ResolveName(18264) & strValH & ProcessMemoryHelper.ResolveName(18268)
                Case 1
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18272) & strValH & _
                        ProcessMemoryHelper.ResolveName(18276) & strValH & ProcessMemoryHelper.ResolveName(18280)
                Case 2
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18284) & strValH & _
                        ProcessMemoryHelper.ResolveName(18288) & strValH & _
                        ProcessMemoryHelper.ResolveName(18292) & strValH & ProcessMemoryHelper.ResolveName(18296)
                Case 3
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18300) & strValH & _
                        ProcessMemoryHelper.ResolveName(18304) & strValH & _
                        ProcessMemoryHelper.ResolveName(18308) & strValH & ProcessMemoryHelper.ResolveName(18312)
                Case 4
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18316) & strValH & ProcessMemoryHelper.ResolveName(18320)
            End Select
            ' Target is concatenated into the text here, not passed as a parameter.
            strSql = strSql & ProcessMemoryHelper.ResolveName(18324) & strTarget & ProcessMemoryHelper.ResolveName(18328)

            ' Uses the shared command object, so this call must not overlap with other users of
            ' GlobalState.DatabaseCommand.
            With GlobalState.DatabaseCommand
                .CommandText = strSql
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                With .Parameters
                    .Clear()
                    ' dblValue is the only value passed as a parameter; every other part of the
                    ' statement is text.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(18332), dblValue)
                End With
                .ExecuteNonQuery()
            End With

            ' Only intUpdate equal to 1 runs the second statement; any other value ends after the
            ' first write.
            If intUpdate = 1 Then
                strSql = ProcessMemoryHelper.ResolveName(18336)
                ' Second statement: a PosX fragment around strValH, then Target, then a
                ' PosX-specific tail, then the optional limit from intLimit; PosX outside 0 to 5
                ' skips both PosX parts.
                Select Case PosX
                    Case 0
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18340) & strValH & ProcessMemoryHelper.ResolveName(18344)
                    Case 1
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18348) & strValH & ProcessMemoryHelper.ResolveName(18352)
                    Case 2
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18356) & strValH & ProcessMemoryHelper.ResolveName(18360)
                    Case 3
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18364) & strValH & ProcessMemoryHelper.ResolveName(18368)
                    Case 4
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18372) & strValH & ProcessMemoryHelper.ResolveName(18376)
                    Case 5
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18380) & strValH & ProcessMemoryHelper.ResolveName(18384)
                End Select
                strSql = strSql & ProcessMemoryHelper.ResolveName(18388) & strTarget & ProcessMemoryHelper.ResolveName(18392)
                Select Case PosX
                    Case 0
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18396)
                    Case 1
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18400)
                    Case 2
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18404)
                    Case 3
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18408)
                    Case 4
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18412)
                    Case 5
                        strSql = strSql & ProcessMemoryHelper.ResolveName(18416)
                End Select
                ' A zero or negative intLimit adds no limit fragment.
                If intLimit > 0 Then
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18420) & CStr(intLimit) & ProcessMemoryHelper.ResolveName(18424)
                End If
                If strSql <> "" Then
                    ' Runs without parameters through DataAccess, not through the shared command
                    ' used above.
                    DataAccess.ExecuteNonQuery(strSql)
                End If
            End If

            Return True
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' Runs on success and failure alike. It closes the shared reader, so any reader open
            ' on it before this call is closed afterwards, and it clears the parameter added above
            ' so it does not linger on the shared command.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Parallel to SaveRecord but with its own fragments, three parameters and no second statement;
    ''' intLimit chooses between two closing fragments instead of being optional, and Target is not
    ''' used.
    ''' </summary>
    Public Function InsertRecord(ByVal PosX As Integer, _
                                ByVal PosY As Integer, _
                                ByVal dblValue As Double, _
                                ByVal intId As Integer, _
                                ByVal intFlag As Short, _
                                ByVal intLimit As Short) As Boolean
        Try
            Dim strSql As String = ""
            Dim strValH As String = ""

            ' Same PosX rule as SaveRecord: values outside 0 to 5 leave strValH empty.
            Select Case PosX
                Case 0
                    strValH = ProcessMemoryHelper.ResolveName(18428)
                Case 1
                    strValH = ProcessMemoryHelper.ResolveName(18432)
                Case 2
                    strValH = ProcessMemoryHelper.ResolveName(18436)
                Case 3
                    strValH = ProcessMemoryHelper.ResolveName(18440)
                Case 4
                    strValH = ProcessMemoryHelper.ResolveName(18444)
                Case 5
                    strValH = ProcessMemoryHelper.ResolveName(18448)
            End Select

            strSql = ProcessMemoryHelper.ResolveName(18452)

            ' Same PosY shapes as SaveRecord: two copies for 0 and 1, three for 2 and 3, one for
            ' 4, none otherwise.
            Select Case PosY
                Case 0
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18456) & strValH & _
                        ProcessMemoryHelper.ResolveName(18460) & strValH & ProcessMemoryHelper.ResolveName(18464)
                Case 1
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18468) & strValH & _
                        ProcessMemoryHelper.ResolveName(18472) & strValH & ProcessMemoryHelper.ResolveName(18476)
                Case 2
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18480) & strValH & _
                        ProcessMemoryHelper.ResolveName(18484) & strValH & _
                        ProcessMemoryHelper.ResolveName(18488) & strValH & ProcessMemoryHelper.ResolveName(18492)
                Case 3
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18496) & strValH & _
                        ProcessMemoryHelper.ResolveName(18500) & strValH & _
                        ProcessMemoryHelper.ResolveName(18504) & strValH & ProcessMemoryHelper.ResolveName(18508)
                Case 4
                    strSql = strSql & ProcessMemoryHelper.ResolveName(18512) & strValH & ProcessMemoryHelper.ResolveName(18516)
            End Select
            strSql = strSql & ProcessMemoryHelper.ResolveName(18520)
            ' Example: intLimit = 5 adds fragment, "5", fragment, while 0 or a negative value adds
            ' the alternative fragment instead.
            If intLimit > 0 Then
                strSql = strSql & ProcessMemoryHelper.ResolveName(18524) & CStr(intLimit) & ProcessMemoryHelper.ResolveName(18528)
            Else
                strSql = strSql & ProcessMemoryHelper.ResolveName(18532)
            End If

            With GlobalState.DatabaseCommand
                .CommandText = strSql
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                ' Clearing first drops parameters left on the shared command by earlier calls,
                ' since this method has no Finally that clears them afterwards.
                .Parameters.Clear()
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(18536), dblValue)
                    ' intId is bound under two parameter names, so the statement can refer to it
                    ' in two places.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(18540), intId)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(18544), intId)
                End With
                .ExecuteNonQuery()
            End With

            Return True
        Catch ex As Exception
            ' The log source is the class name, a resolved separator and this method's name from
            ' reflection; the failure then shows only as a False return.
            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(18548) & _
                System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
            Return False
        End Try
    End Function
End Class
