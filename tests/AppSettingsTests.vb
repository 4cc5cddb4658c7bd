Imports ComponentFactory.Krypton.Ribbon
Imports App.Settings

''' <summary>
''' 006's main window: FloorPlanForm shows its ribbon, and its ribbon buttons open their forms.
''' With no SQL Server here, the error logger puts up a message for each failed query; the tests
''' answer No to every other form as it comes up (a list with no rows opens its editor, whose
''' close asks Yes/No/Cancel), and note which ones came. The answer is posted, not given inside
''' the timer's Tick: a prompt shown from a Tick would block the timer under Mono, and nothing
''' would close it.
''' </summary>
Public Class AppSettingsTests

    ' Makes and shows the form; once it is on screen, runs check on it from the message loop and
    ' then closes it. Returns the types of the other forms that came up meanwhile (all answered
    ' No, except those of the type named leave, which the program closes itself).
    Friend Shared Function WhileShown(Of T As Form)(make As Func(Of T), check As Action(Of T), Optional leave As String = "") As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 200}
        Dim started As Boolean, form As T = Nothing
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open IsNot form AndAlso open.GetType().Name <> leave Then
                        seen.Add(open.GetType().Name)
                        Dim other As Form = open
                        other.BeginInvoke(Sub() If other.Modal Then other.DialogResult = DialogResult.No Else other.Close())
                    End If
                Next
                If Not started AndAlso form IsNot Nothing AndAlso form.Visible Then
                    started = True
                    form.BeginInvoke(Sub()
                                         check(form)
                                         form.Close()
                                     End Sub)
                End If
            End Sub
        timer.Start()
        form = make()
        form.ShowDialog()
        timer.Stop()
        Return seen
    End Function

    <Fact>
    Public Sub FloorPlanFormShowsItsRibbonWithItsTabs()
        Dim tabs As String() = Nothing, visible As Boolean
        WhileShown(Function() New FloorPlanForm,
            Sub(form)
                visible = form.ribbonFDC.Visible
                tabs = form.ribbonFDC.RibbonTabs.Select(Function(t) t.Text).ToArray()
            End Sub)
        Assert.True(visible)
        Assert.Equal(5, tabs.Length)
    End Sub

    ' One button of each ribbon tab: Property, Configuration, Setting, Miscellaneous, Help; and the
    ' occupancy %, CRS unit-type and promotion buttons.
    <Theory>
    <InlineData("btnBuilding", "BuildingGridManager")>
    <InlineData("btnBusinessSourceCategory", "BusinessSourceCategory")>
    <InlineData("btnListViewSetting", "SortableListForm")>
    <InlineData("btnDNRReason", "ReasonForm")>
    <InlineData("btnAbout", "AboutForm")>
    <InlineData("btnNonRentalUnit", "NonRentalUnitForm")>
    <InlineData("btnLanguage", "LanguageForm")>
    <InlineData("btnOccupancyRate", "OccupancyRateForm")>
    <InlineData("btnCRSUnitTypeAssignment", "UnitEngineForm")>
    <InlineData("btnPromotion", "UnitActiveListForm")>
    Public Sub RibbonButtonOpensItsForm(button As String, opened As String)
        Dim seen = WhileShown(Function() New FloorPlanForm,
            Sub(form) CType(GetType(FloorPlanForm).GetProperty(button, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), KryptonRibbonGroupButton).PerformClick())
        Assert.Contains(opened, seen)
    End Sub

    ' Unblock User opens no form whose close ends the program: the floor plan stays up.
    <Fact>
    Public Sub UnblockUserLeavesTheFloorPlanRunning()
        Dim stillShown As Boolean
        Dim seen = WhileShown(Function() New FloorPlanForm,
            Sub(form)
                form.btnUnblockUser.PerformClick()
                stillShown = form.Visible
            End Sub)
        Assert.True(stillShown)
        Assert.DoesNotContain("NetLocksForm", seen)
    End Sub

    ' Ticking Detailed Tax, once the switches are loaded (as the Settings button reloads them), goes
    ' to the settings save, which sets the shared command's text (here the hidden, empty SQL)
    ' before it fails for want of a database.
    <Fact>
    Public Sub DetailedTaxTickGoesToTheSettingsSave()
        Dim before = GlobalState.DatabaseCommand, text As String = Nothing
        WhileShown(Function() New FloorPlanForm,
            Sub(form)
                form.LoadSettings()
                GlobalState.DatabaseCommand = New SqlClient.SqlCommand("not saved")
                form.chkDetailedTax.Checked = Not form.chkDetailedTax.Checked
                text = GlobalState.DatabaseCommand.CommandText
            End Sub)
        GlobalState.DatabaseCommand = before
        Assert.Equal("", text)
    End Sub

    ' A double click on a row of a floor's list goes to the unit read (RefreshUnitData); its
    ' member names are hidden strings, so here it ends in its own error path, which resets the
    ' cursor.
    <Fact>
    Public Sub DoubleClickOnAListRowReadsTheUnit()
        Dim cursor As Cursor = Nothing
        WhileShown(Function() New FloorPlanForm,
            Sub(form)
                Dim grid As New ComponentFactory.Krypton.Toolkit.KryptonDataGridView With {.ColumnCount = 10}
                grid.Rows.Add(0, 42, "", "", "", "", "", "", "", 0)
                GetType(FloorPlanForm).GetMethod("WireGridEvents", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {grid})
                form.Cursor = Cursors.WaitCursor
                GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
                cursor = form.Cursor
            End Sub)
        Assert.Equal(Cursors.Default, cursor)
    End Sub

    ' The non-rental unit list opens its editor: with no units listed, straight away for a new one.
    <Fact>
    Public Sub NonRentalUnitListOpensItsEditor()
        Dim seen = WhileShown(Function() New NonRentalUnitForm, Sub(form) form.btnAdd.PerformClick())
        Assert.Contains("RoomEditForm", seen)
    End Sub

    ' The users list opens the user editor for a new user.
    <Fact>
    Public Sub UserListOpensTheUserEditor()
        Dim seen = WhileShown(Function() New frmUser, Sub(form) form.btnAdd.PerformClick())
        Assert.Contains("UserEditForm", seen)
    End Sub

    ' The other-charge editor's add button opens the charge editor for a new charge.
    <Fact>
    Public Sub OtherChargeEditorsAddOpensTheChargeEditor()
        Dim seen = WhileShown(Function() New OtherChargeEditForm, Sub(form) form.btnAddOtherCharge.PerformClick())
        Assert.Contains("ChargeEditForm", seen)
    End Sub

    ' A saved unit that can't be read (here, with no database) does not load, so its editor closes
    ' instead of editing an empty unit.
    <Fact>
    Public Sub NonRentalUnitThatCannotBeReadDoesNotLoad()
        Dim loaded As Boolean = True
        WhileShown(Function() New Form, Sub(form) loaded = New NonRentalUnit(7).Load())
        Assert.False(loaded)
    End Sub

    ' Closing the property details without saving still shows the typed name on the main window,
    ' one word a line, while the copy is not activated.
    <Fact>
    Public Sub PropertyDetailsShowTheTypedNameOnTheMainWindowEvenUnsaved()
        WhileShown(Function() New PropertyDetailsForm, Sub(form) form.txtPropertyName.Text = "Seaside Inn")
        Assert.Equal("Seaside" & vbCrLf & "Inn", App.Settings.My.MyProject.Forms.FloorPlanForm.lblCompanyName.Text)
    End Sub

    ' A password that reaches seven characters only with spaces around it is too short: the
    ' trimmed value is the one kept.
    <Fact>
    Public Sub AdminPasswordPaddedWithSpacesToSevenIsTooShort()
        Dim form As New AdminPasswordForm
        WhileShown(Function() form,
            Sub(f)
                f.txtAdminName.Text = "Admin"
                f.txtNewPassword.Text = " abc12  "
                f.txtVerifyPassword.Text = " abc12  "
                f.btnOk.PerformClick()
            End Sub)
        Assert.Equal("", CStr(GetType(AdminPasswordForm).GetField("newPwd", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)))
    End Sub

    ' Changing only the CRS charge box is a change that the charge editor's close asks to save.
    <Fact>
    Public Sub ChargeEditorSeesACrsChargeChange()
        Dim form As New ChargeEditForm
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(ChargeEditForm).GetMethod("SetControlTags", flags).Invoke(form, Nothing)
        form.chkCRSCharge.Checked = Not form.chkCRSCharge.Checked
        Assert.True(CBool(GetType(ChargeEditForm).GetMethod("CheckForFieldChanges", flags).Invoke(form, Nothing)))
    End Sub

    ' An exchange rate of a thousand or more, shown with group separators, changed by the user is
    ' a change.
    <Fact>
    Public Sub CurrencyEditorSeesARateChangeAboveAThousand()
        Dim form As New CurrencyEditForm
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        form.txtExchangeRate.Text = Format(1234.5, "###,###,##0.00")
        GetType(CurrencyEditForm).GetMethod("SaveUIControlValue", flags).Invoke(form, Nothing)
        form.txtExchangeRate.Text = Format(1299, "###,###,##0.00")
        Assert.True(CBool(GetType(CurrencyEditForm).GetMethod("IsDataChanged", flags).Invoke(form, Nothing)))
    End Sub

    ' Update with no rate row selected (here the list is empty) loads nothing and throws nothing.
    <Fact>
    Public Sub OccupancyRateUpdateWithNoRowSelectedThrowsNothing()
        Dim failure As Exception = Nothing
        WhileShown(Function() New OccupancyRateForm,
            Sub(form)
                Try
                    form.btnUpdate.PerformClick()
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        Assert.Null(failure)
    End Sub

    ' Ticking the one unticked row of the non-rental unit list ticks the select-all box. The
    ' check may run while the load's error messages are up, so the list is marked loaded here.
    <Fact>
    Public Sub TickingTheLastNonRentalUnitTicksSelectAll()
        Dim all As Boolean
        WhileShown(Function() New NonRentalUnitForm,
            Sub(form)
                GetType(NonRentalUnitForm).GetField("NonRentalUnitInit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, True)
                form.dgList.Rows.Add(2)
                form.dgList.Item(0, 1).Value = True
                form.dgList.CurrentCell = form.dgList.Item(0, 0)
                GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.dgList, {New DataGridViewCellEventArgs(0, 0)})
                all = form.chkAll.Checked
            End Sub)
        Assert.True(all)
    End Sub

    ' Erasing the exemption days to type a new number leaves the box ticked and the days open.
    <Fact>
    Public Sub TaxDetailErasedExemptDaysStayOpenForANewNumber()
        Dim ticked, open As Boolean
        WhileShown(Function() New TaxDetailForm,
            Sub(form)
                form.chkOccTaxExemptDays.Checked = True
                form.txtExemptAfterDays.Text = "5"
                form.txtExemptAfterDays.Text = ""
                ticked = form.chkOccTaxExemptDays.Checked
                open = form.txtExemptAfterDays.Enabled
            End Sub)
        Assert.True(ticked)
        Assert.True(open)
    End Sub

    ' A tax rate that can't be read (here, with no database) is reported as not found.
    <Fact>
    Public Sub TaxRateThatCannotBeReadIsNotFound()
        Dim found As Boolean = True, rate As Double, thrown As Exception = Nothing
        WhileShown(Function() New Form,
            Sub(form)
                Try
                    found = New TaxCalculator().TryLoadTaxRate(True, 1, 0, 0, rate)
                Catch ex As Exception
                    thrown = ex
                End Try
            End Sub)
        Assert.Null(thrown)
        Assert.False(found)
    End Sub

    ' An occupancy tax save that fails (here, with no database) is not taken as saved: Save and
    ' Close leaves the form open once the wait dialog has closed, also after an earlier Save
    ' that worked. The form's close runs a statement on the shared command, so one is set for it.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub OccupancyTaxSaveThatFailsKeepsTheFormOpen(savedBefore As Boolean)
        Dim before = GlobalState.DatabaseCommand, stillShown As Boolean
        GlobalState.DatabaseCommand = New SqlClient.SqlCommand()
        WhileShown(Function() New OccupancyTaxForm,
            Sub(form)
                GetType(OccupancyTaxForm).GetField("m_blnFirstTime", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, savedBefore)
                form.btnSaveClose.PerformClick()
                stillShown = form.Visible
            End Sub, "LoadingDialog")
        GlobalState.DatabaseCommand = before
        Assert.True(stillShown)
    End Sub

    ' A list order that fails to save (here, with no database) keeps the list view settings open
    ' on OK, so the order can be saved again.
    <Fact>
    Public Sub ListOrderThatFailsToSaveKeepsTheDialogOpen()
        Dim before = GlobalState.DatabaseCommand, stillShown As Boolean
        GlobalState.DatabaseCommand = New SqlClient.SqlCommand()
        WhileShown(Function() New SortableListForm,
            Sub(form)
                form.dgList.Columns.Add("id", "id")
                form.dgList.Rows.Add(True, 1)
                form.btnOK.PerformClick()
                stillShown = form.Visible
            End Sub)
        GlobalState.DatabaseCommand = before
        Assert.True(stillShown)
    End Sub

End Class
