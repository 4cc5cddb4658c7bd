' Saves the guest shown on the form and refreshes what the form displays. It copies the name and
' address properties into their text boxes and fills a birth-date slot and an age slot in
' FieldValues. It then picks one of three UPDATE targets and field sets according to Action, and
' hands the statement and the dictionary to DatabaseModule.ExecuteNonQueryWithParameters. After
' the update it loads the guest picture if one exists, copies guest values into FieldValues for
' the "2101" action, and reloads documents.
Partial Public Class GuestDetailsForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Returns True only when every step finishes. Any exception is reported and gives False, but
    ''' the steps that already ran stay done, such as text boxes that were changed or an update that
    ''' was already executed.
    ''' </summary>
    Private Function SaveGuestDetails(Optional e As Boolean = False) As Boolean
        Dim sql As String = ""
        Try

            txtFullName.Text = FullName

            ' The slot gets the raw text only when IsDate accepts it. Otherwise it is cleared, so
            ' it never holds a partial date.
            If IsDate(BirthDateText) Then
                FieldValues(79) = BirthDateText
            Else
                FieldValues(79) = ""
            End If

            ' A non-numeric AgeText throws here and goes to the Catch, so nothing is written to
            ' the database.
            FieldValues(78) = CInt(AgeText)

            Dim fields As Dictionary(Of String, String) = New Dictionary(Of String, String)

            txtStreet.Text = Street
            txtCity.Text = City
            txtState.Text = State
            txtZipCode.Text = ZipCode
            txtCountry.Text = Country
            ' The default country is only put in the text box. The Country property is unchanged,
            ' and only the "Inside" branch reads txtCountry.Text.
            If txtCountry.Text = "" Then txtCountry.Text = AppSettings.DefaultCountry

            HighlightAddressDefaults()

            txtStreet.Focus()
            txtFullName.Focus()

            Dim companyId As Integer = -1
            ' Both conditions are evaluated. For any other case companyId stays -1, and only the
            ' final Else branch uses it, as IUE.
            If Action = "Prime" And StatusCode = 1 Then
                sql = "SELECT comp_id FROM " & GuestId & "_Company_Profile"
                companyId = DatabaseModule.QueryString(sql)
            End If

            ' The branches differ in table and keys. "2101" sets IUE to GuestCount and COMPID and
            ' PARTYID to -1. "Inside" sends no COMPID or PARTYID and uses RoomId as IUE. Every
            ' other action uses companyId as IUE and RoomId as PARTYID.
            If Action = "2101" Then
                sql = "UPDATE Tbl_" & "PARTY"

                With fields
                    .Clear()
                    .Add("IUI", -1)
                    .Add("IUE", GuestCount)
                    .Add("COMPID", -1)
                    .Add("PARTYID", -1)
                    ' "M" gives 2. Any other value, including empty, gives 3.
                    .Add("PREFIXID", IIf(Gender = "M", 2, 3))
                    .Add("FIRSTNAME", FirstName)
                    .Add("LASTNAME", FullName)
                    .Add("MIDDLENAME", "")
                    ' A birth date is sent only if it parses and its year is after 2000. For
                    ' example, a 1985 date or a year-2000 date sends an empty BIRTHDATE.
                    If IsDate(DateOfBirth) Then
                        If CType(DateOfBirth, Date).Year > 2000 Then
                            .Add("BIRTHDATE", DateFormatting.FormatDate(CStr(CDate(DateOfBirth)), False, True, True))
                        Else
                            .Add("BIRTHDATE", "")
                        End If
                    Else
                        .Add("BIRTHDATE", "")
                    End If
                    .Add("PARTYNO", "")
                    .Add("CITY", City)
                    .Add("COUNTRY", Country)
                    .Add("HOMEPHONENO", "")
                    .Add("MOBILENO", "")
                    .Add("LOTUSNAME", Resources2.StringTable.GetString2(160824))
                    .Add("ASINAME", GuestId)
                    .Add("ASIUPDATE", Notes)
                End With
            ElseIf Action = "Inside" Then
                sql = "UPDATE " & GuestId & "_PARTY"

                With fields
                    .Clear()
                    .Add("IUI", -1)
                    .Add("IUE", RoomId)
                    .Add("PREFIXID", IIf(Gender = "M", 2, 3))
                    .Add("FIRSTNAME", FirstName)
                    .Add("LASTNAME", FullName)
                    .Add("MIDDLENAME", "")
                    ' Same date rule as the "2101" branch.
                    If IsDate(DateOfBirth) Then
                        If CType(DateOfBirth, Date).Year > 2000 Then
                            .Add("BIRTHDATE", DateFormatting.FormatDate(CStr(CDate(DateOfBirth)), False, True, True))
                        Else
                            .Add("BIRTHDATE", "")
                        End If
                    Else
                        .Add("BIRTHDATE", "")
                    End If
                    .Add("PARTYNO", "")
                    .Add("CITY", txtCity.Text)
                    .Add("COUNTRY", txtCountry.Text)
                    .Add("HOMEPHONENO", "")
                    .Add("MOBILENO", "")
                    .Add("LOTUSNAME", Resources2.StringTable.GetString2(160908))
                    .Add("ASINAME", GuestId)
                    .Add("ASIUPDATE", Notes)
                End With
            Else
                sql = "UPDATE " & GuestId & "_PARTY"

                With fields
                    .Clear()
                    .Add("IUI", -1)
                    .Add("IUE", companyId)
                    .Add("PARTYID", RoomId)
                    .Add("PREFIXID", IIf(Gender = "M", 2, 3))
                    .Add("FIRSTNAME", FirstName)
                    .Add("LASTNAME", FullName)
                    .Add("MIDDLENAME", "")
                    ' Same date rule as the other branches.
                    If IsDate(DateOfBirth) Then
                        If CType(DateOfBirth, Date).Year > 2000 Then
                            .Add("BIRTHDATE", DateFormatting.FormatDate(CStr(CDate(DateOfBirth)), False, True, True))
                        Else
                            .Add("BIRTHDATE", "")
                        End If
                    Else
                        .Add("BIRTHDATE", "")
                    End If
                    .Add("PARTYNO", "")
                    .Add("CITY", City)
                    .Add("COUNTRY", Country)
                    .Add("HOMEPHONENO", "")
                    .Add("MOBILENO", "")
                    .Add("LOTUSNAME", Resources2.StringTable.GetString2(160992))
                    .Add("ASINAME", GuestId)
                    .Add("ASIUPDATE", Notes)

                End With
            End If

            'update here 
            DatabaseModule.ExecuteNonQueryWithParameters(sql, fields)

            ' HasPicture and ImageLocation change only when the file is found. Otherwise they keep
            ' their earlier values.
            If IO.File.Exists(AppState.LastMessage & GuestId & Resources2.StringTable.GetString2(161004)) Then
                picGuestPicture.ImageLocation = AppState.LastMessage & GuestId & Resources2.StringTable.GetString2(161008)
                HasPicture = True
            End If

            ' FieldValues slots are refilled from the form properties only for "2101". Other
            ' actions leave them as they were, apart from the birth-date and age slots set above.
            If Action = "2101" Then
                Dim checkIn = New CheckInRepository
                FieldValues(0) = CStr(ReservationId)
                FieldValues(1) = CStr(GuestCount)
                FieldValues(89) = CStr(ChildCount)
                FieldValues(90) = CStr(InfantCount)
                FieldValues(4) = Title
                FieldValues(5) = FirstName
                FieldValues(6) = LastName
                FieldValues(30) = City
                FieldValues(33) = Country
                FieldValues(31) = State
                FieldValues(29) = Street
                FieldValues(32) = ZipCode
                checkIn = Nothing
            End If

            ' Runs only after the update and the picture check succeed.
            LoadDocuments(False)
            Return True

        Catch ex As Exception
            ' The message is CaptionPrefix followed by a string-table entry, and the caller sees
            ' False.
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(161016), ex.Message, "")
            Return False
        End Try
    End Function


End Class
