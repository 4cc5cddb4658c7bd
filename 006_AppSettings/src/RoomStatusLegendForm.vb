' Shows a modal legend of nine room status labels. Each label gets its own text and foreground
' colour from data, and all share a background colour supplied by the caller. ShowWithBackColor
' stores the background before opening the dialog. The Load handler then fills two dictionaries
' keyed 1 to 9 and applies them to the labels. Each step except the Activated handler logs
' exceptions through GlobalState.LogError instead of letting them reach the caller.
Imports App.Core
Imports App.Localization

Public Class RoomStatusLegendForm

    ''' <summary>
    ''' Foreground colours keyed 1 to 9, stored as strings and converted to Integer when passed to
    ''' Color.FromArgb.
    ''' </summary>
    Public ForeColors As Dictionary(Of Integer, String)
    Public LabelTexts As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Stays 0 if the form is shown without ShowWithBackColor, and Color.FromArgb(0) is a fully
    ''' transparent background.
    ''' </summary>
    Public BackColorArgb As Integer

#Region "Function and sub procedure"

    Public Sub ShowWithBackColor(ByVal argb As Integer)

        Try
            ' Set before ShowDialog so that the Load handler, which runs inside ShowDialog, reads
            ' the caller's colour.
            Me.BackColorArgb = argb
            Me.ShowDialog()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    Private Sub load_color_unit()
        Try
            ForeColors = New Dictionary(Of Integer, String)
            Dim strSQL0 As String = ProcessMemoryHelper.ResolveName(56244)
            ' AddRowsToControl fills the dictionary passed in, and cek_color_unit later expects
            ' keys 1 through 9 to exist.
            DataAccess.AddRowsToControl(strSQL0, ForeColors, False)

            LabelTexts = New Dictionary(Of Integer, String)
            Dim strSQL1 As String = ProcessMemoryHelper.ResolveName(56248)
            DataAccess.AddRowsToControl(strSQL1, LabelTexts, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cek_color_unit()
        Try
            ' A missing key or a string that won't convert to Integer throws here, so the labels
            ' after the failing one keep their designer settings and the error is only logged.
            lblVacantReadyUnit.ForeColor = Color.FromArgb(ForeColors(1))
            lblOccupiedCleanUnit.ForeColor = Color.FromArgb(ForeColors(2))
            lblOccupiedDirtyUnit.ForeColor = Color.FromArgb(ForeColors(3))
            lblVacantDirty.ForeColor = Color.FromArgb(ForeColors(4))
            lblVacantClean.ForeColor = Color.FromArgb(ForeColors(5))
            lblVacantMaint.ForeColor = Color.FromArgb(ForeColors(6))
            lblReservedReadyUnit.ForeColor = Color.FromArgb(ForeColors(7))
            lblReservedBookingUnit.ForeColor = Color.FromArgb(ForeColors(8))
            lblDeletedUnit.ForeColor = Color.FromArgb(ForeColors(9))

            lblVacantReadyUnit.BackColor = Color.FromArgb(BackColorArgb)
            lblOccupiedCleanUnit.BackColor = Color.FromArgb(BackColorArgb)
            lblOccupiedDirtyUnit.BackColor = Color.FromArgb(BackColorArgb)
            lblVacantDirty.BackColor = Color.FromArgb(BackColorArgb)
            lblVacantMaint.BackColor = Color.FromArgb(BackColorArgb)
            lblDeletedUnit.BackColor = Color.FromArgb(BackColorArgb)
            lblReservedReadyUnit.BackColor = Color.FromArgb(BackColorArgb)
            lblReservedBookingUnit.BackColor = Color.FromArgb(BackColorArgb)
            lblVacantClean.BackColor = Color.FromArgb(BackColorArgb)

            lblVacantReadyUnit.Text = LabelTexts(1)
            lblOccupiedCleanUnit.Text = LabelTexts(2)
            lblOccupiedDirtyUnit.Text = LabelTexts(3)
            lblVacantDirty.Text = LabelTexts(4)
            lblVacantClean.Text = LabelTexts(5)
            lblVacantMaint.Text = LabelTexts(6)
            lblReservedReadyUnit.Text = LabelTexts(7)
            lblReservedBookingUnit.Text = LabelTexts(8)
            lblDeletedUnit.Text = LabelTexts(9)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Event Handler"

    Private Sub background_color_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub background_color_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            ' Replaces each occurrence of a resolved token in the header text, and text without
            ' the token is left unchanged.
            hdrTitle.Text = Replace(hdrTitle.Text, ProcessMemoryHelper.ResolveName(56252), GlobalState.PropertyUnitText)
            ' The order matters because cek_color_unit reads the dictionaries that load_color_unit
            ' creates.
            load_color_unit()
            cek_color_unit()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

End Class
