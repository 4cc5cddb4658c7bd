' A modal dialog that lists, in a grid, the entries for one key passed to ShowFor, lets the user
' mark one row as master and, once the user confirms, passes the key and that row's column-1 value
' to EntryListing.UpdateEntry. ShowFor stores the key and clears the result flag before
' ShowDialog, because Load reads the key while the dialog opens. Load then fills the grid, selects
' the first row and marks it as master. The master button and the consolidate button share
' miParam, and FormClosed clears it and the listing. ShowFor returns True only after a confirmed
' consolidation.
Option Explicit On

Imports System.Data.OleDb

Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Ribbon

Imports ZALDETIA.Libraries.Data.MSAccess.OleDb
Imports ZALDETIA.Libraries.Grid
Imports ZALDETIA.Libraries.FileDirectory

Imports ELTETIX.Libraries

Public Class RecordConsolidationDialog

    Dim msForm As String
    Dim msParam As String
    ''' <summary>
    ''' Column-1 value of the row currently shown in bold as master; 0 means no row is marked yet,
    ''' so the un-bolding pass is skipped.
    ''' </summary>
    Dim miParam As Integer
    ''' <summary>
    ''' Set only by the consolidate handler after a Yes answer and a call to UpdateEntry that does
    ''' not throw.
    ''' </summary>
    Dim mbConsolidated As Boolean

    Dim moDuplicates As EntryListing

#Region " ------------------------------< CONSTRUCTORS >------------------------------ "

    ''' <summary>
    ''' Default Constructor
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub New()
        msForm = Forms.Main.ModuleDescription

        InitializeComponent()

    End Sub

#End Region

#Region " ------------------------------< METHODS >------------------------------ "

    ''' <summary>
    ''' Show the Form
    ''' </summary>
    ''' <returns></returns>
    Public Function ShowFor(ByVal psLN As String) As Boolean
        Try
            msParam = psLN
            ' Resetting here makes a dialog closed with the Close button return False. If an
            ' exception is caught below, the function ends without a Return and yields the Boolean
            ' default, False.
            mbConsolidated = False

            Me.ShowDialog()

            Return mbConsolidated
        Catch ex As System.Exception
            AppState.HandleError(msForm & IO.Resources.ErrorInCaption, ex.Message, "")
        End Try
    End Function

    Private Sub sSubstituteVariables()
        Try
            ' Binary comparison makes the token match case-sensitive.
            Me.Text = Replace(Me.Text, IO.Resources.repUser, AppState.MessageTokenOne, , , CompareMethod.Binary)

            Me.gbMain.ValuesSecondary.Description = Replace(Me.gbMain.ValuesSecondary.Description, IO.Resources.repLoanNumber, msParam, , , CompareMethod.Binary)
        Catch ex As System.Exception
            AppState.HandleError(msForm & IO.Resources.ErrorInSubstitutingVariablesCaption, ex.Message, "")
        End Try
    End Sub

#End Region

#Region " ------------------------------< EVENTS >------------------------------ "

    Private Sub RecordConsolidationDialog_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub RecordConsolidationDialog_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Clearing the master value means a later ShowFor on the same form instance starts
            ' with no row marked. Load builds a new listing each time.
            miParam = 0

            moDuplicates = Nothing
        Catch ex As System.Exception
            AppState.HandleError(msForm & IO.Resources.ErrorInFormClosedCaption, ex.Message, "")
        End Try
    End Sub

    Private Sub RecordConsolidationDialog_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            moDuplicates = New EntryListing

            sSubstituteVariables()

            moDuplicates.BindGrid(msParam, dgList)

            ' Preselecting the first row gives the master-button call below a selected row to bold
            ' and read.
            dgList.Rows(0).Selected = True

            ' The heading is the grid's row count followed by catalog message 105, so three rows
            ' give a count of 3 in front of that text.
            Me.gbMain.ValuesSecondary.Heading = dgList.RowCount & MessageCatalog.GetMessage(105, " Master Records")

            ' Calling the handler directly makes the first row the master and sets miParam before
            ' the user can press Consolidate.
            btnMasterRec_Click(sender, e)
        Catch ex As System.Exception
            AppState.HandleError(msForm & IO.Resources.ErrorInFormLoadCaption, ex.Message, "")
        End Try
    End Sub


    Private Sub btnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnMasterRec_Click(sender As Object, e As System.EventArgs) Handles btnMasterRec.Click
        Try
            If dgList.Rows.Count > 0 Then
                Dim i As Integer
                Dim x As Integer

                'if a master rec has already been selected, make its contents back to normal
                If miParam > 0 Then
                    ' Rows are matched by the numeric value of column 1 against miParam. Both the
                    ' row default style and each cell style are reset, because the bolding below
                    ' sets cell styles.
                    For i = 0 To dgList.Rows.Count - 1
                        If Val(dgList.Item(1, i).Value) = miParam Then
                            dgList.Rows(i).DefaultCellStyle.Font = New Font(dgList.Font, FontStyle.Regular)

                            For x = 1 To dgList.Columns.Count - 1
                                dgList.Rows(i).Cells(x).Style.Font = New Font(dgList.Font, FontStyle.Regular)
                            Next
                        End If
                    Next
                End If

                ' Cells from column 1 onward are bolded, which leaves column 0 unchanged.
                For i = 1 To dgList.Columns.Count - 1
                    dgList.SelectedRows(0).Cells(i).Style.Font = New Font(dgList.Font, FontStyle.Bold)
                Next

                ' For example, a column-1 value of 42 stores 42, and the next click un-bolds the
                ' row whose column 1 evaluates to 42.
                miParam = CInt(dgList.SelectedRows(0).Cells(1).Value)
            End If
        Catch ex As System.Exception
            AppState.HandleError(msForm & IO.Resources.ErrorInMasterRecCaption, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Trap a click event on the consolidate button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnConsolidate_Click(sender As Object, e As System.EventArgs) Handles btnConsolidate.Click
        Try
            If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(649, IO.Resources.ConfRUSure & vbNewLine & vbNewLine & IO.Resources.RepeatForEachDup), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                ' If UpdateEntry throws, the flag stays False and the dialog stays open.
                moDuplicates.UpdateEntry(msParam, miParam)
                mbConsolidated = True

                Me.Close()
            End If
        Catch ex As System.Exception
            AppState.HandleError(msForm & IO.Resources.ErrorInConsolidateCaption, ex.Message, "")
        End Try
    End Sub

#End Region

End Class
