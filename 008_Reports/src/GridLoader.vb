' Fills a Krypton grid through DatabaseModule.BindGridWithParameters, taking its command text from
' the string table according to includeAll, and sends any failure to AppState.HandleError.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Reports.ResourceStrings.StringTable
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient

Public Class GridLoader

    Public Sub New()
    End Sub

    Public Sub LoadGrid(ByVal grid As KryptonDataGridView, ByVal includeAll As Boolean)
        ' Declared before Try so the SqlException handler can report whatever text had been built
        ' when the failure occurred.
        Dim procedureName As String = ""
        Dim parameters As New Dictionary(Of String, String)

        Try
            If includeAll Then
                ' The & operator turns the literal integers 2 and 3 into "2" and "3" between the
                ' looked-up strings.
                procedureName = Resources2.StringTable.GetString2(10452) & 2 & Resources2.StringTable.GetString2(10456) & 3 & Resources2.StringTable.GetString2(10460)  '(2) = Release stage, (3) = Issued 
                procedureName &= Resources2.StringTable.GetString2(10464)
                procedureName &= Resources2.StringTable.GetString2(10468) & 2 & Resources2.StringTable.GetString2(10472) & 3 & Resources2.StringTable.GetString2(10476)
            Else
                procedureName = Resources2.StringTable.GetString2(10480)
            End If

            ' Both branches take the same single parameter, AppState.ClientModuleId.
            parameters.Add(Resources2.StringTable.GetString2(10484), AppState.ClientModuleId)

            Call DatabaseModule.BindGridWithParameters(procedureName, grid, parameters, False)
        Catch ex As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(10488), ex.Message, procedureName)
        Catch exception As Exception
            ' Unlike the SqlException handler, this one passes an empty string instead of
            ' procedureName.
            AppState.HandleError(Resources2.StringTable.GetString2(10492), exception.Message, "")
        End Try

    End Sub

End Class
