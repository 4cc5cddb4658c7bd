' Creates the tables of a new Access database through an ADOX catalog, and asks SQL Server through
' a stored procedure about a partner's new revision ID. Each Create method builds a detached
' ADOX.Table, appends Unicode Text columns in a fixed order and sets every column nullable. Only
' then does it append the table to the caller's catalog. CreateLookupTable also opens its own OLE
' DB connection to dbPath to insert a version row, so the file at dbPath must accept a second
' connection. Every method sends exceptions to AppState.HandleError with _logPrefix and the Erl()
' label instead of rethrowing them.
Imports System.Data.SqlClient
Imports zaldetia.asiglobal
Imports zaldetia.asicryptography
Imports System.Security.Cryptography
Imports zaldetia.asigenerickeys
Imports zaldetia.asiversioncontrol
Imports zaldetia.asiforeigncurrency
Imports zaldetia.asipostingengine
Imports zaldetia.asioptions
Imports zaldetia.asisecurity
Imports ADOX
Imports zaldetia.asimanagementreporting
Imports zaldetia.asidatamigrationtool
Imports zaldetia.asipartner

Partial Public Class SchemaBuilder

	Public Function VerifyRecord(ByVal partnerID As Integer) As Object
1:		Dim cmd As SqlCommand = Nothing
2:		Try
3:			cmd = New SqlCommand
4:			With cmd
5:				.Parameters.Clear()
6:				.Connection = AppState.DbConnection
7:				.CommandType = CommandType.StoredProcedure
8:				.CommandText = "spGetNewRevisionID"
9:				.Parameters.AddWithValue("@intPartnerID", partnerID)
10:				.Parameters.AddWithValue("@NewID", 0).Direction = ParameterDirection.Output
11:				.ExecuteNonQuery()
12:				If .Parameters("@NewID").Value > 0 Then
13:					Return False
14:				End If
15:			End With

16:			Return True

17:		Catch Ex As Exception
18:			AppState.HandleError(_logPrefix & " Error: " & Erl(), Ex.Message, "")
19:			Return False
20:		Finally
21:			If cmd IsNot Nothing Then
22:				cmd.Parameters.Clear()
23:				cmd = Nothing
24:			End If
25:		End Try
	End Function

	''' <summary>
	''' Creates the "Contacts" lookup table with one column and then writes its version row. The row
	''' goes through a separate OLE DB connection to dbPath, because the ADOX catalog only defines
	''' tables.
	''' </summary>
	Private Sub CreateLookupTable(ByVal cat As ADOX.Catalog, ByVal dbPath As String)
		' Detached until cat.Tables.Append, so until then it exists only in memory.
		Dim tbl As ADOX.Table
		' Holds each column in turn during the nullable pass. The column itself is created by
		' tbl.Columns.Append.
		Dim col As ADOX.Column
		' Left as Nothing until it is created, so if anything fails earlier, the IsNot Nothing
		' check in Finally skips Close.
		Dim conn As OleDb.OleDbConnection
		Dim cmd As OleDb.OleDbCommand

		' Table creation and the row insert share this one Try. If the insert fails after
		' cat.Tables.Append succeeded, the table stays in the file without its version row.
		Try
			tbl = New ADOX.Table
			' If the catalog already holds a table of this name, cat.Tables.Append throws. Control
			' then goes straight to the Catch and no row is inserted.
			tbl.Name = "Contacts"
			' adVarWChar becomes an Access Text field holding Unicode, here up to 25 characters.
			tbl.Columns.Append("User_Type", ADOX.DataTypeEnum.adVarWChar, 25)

			' The table has a single column here, but the loop covers whatever columns were
			' appended above, so added columns become nullable too.
			With tbl
				' ADOX columns default to required. Marking each one nullable lets rows leave any
				' field empty.
				For Each col In .Columns
					' Assigning Attributes replaces any earlier value, so adColNullable becomes
					' the column's only attribute.
					With col
						' Set while the table is still detached, before cat.Tables.Append writes
						' it to the file.
						.Attributes = ADOX.ColumnAttributesEnum.adColNullable
					End With
				Next
			End With

			' If this throws, conn is still Nothing when the Catch runs, so Finally has nothing to
			' close.
			cat.Tables.Append(tbl)

			' This connection is separate from the catalog's and opens the same file at dbPath
			' after the table has been appended.
			conn = New OleDb.OleDbConnection()
			' Created with no connection and bound to conn only after conn has opened.
			cmd = New OleDb.OleDbCommand()
			With conn
				' AccessDbPassword is appended straight after "Persist Security Info=False". It
				' must therefore begin with its own ";" separator to be read as a separate key.
				.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dbPath & ";Persist Security Info=False" & AppState.AccessDbPassword & ""
				' If Open throws, for example on a wrong path or password, the table has already
				' been appended but gets no version row.
				.Open()
			End With

			With cmd
				' Nothing has been added to this new command yet, and the statement takes no
				' parameters.
				.Parameters.Clear()
				.Connection = conn
				.CommandType = CommandType.Text
				' The version is placed between two stored text fragments rather than passed as a
				' parameter. This statement runs only after cat.Tables.Append above, because the
				' table must already exist in the file.
				.CommandText = Resources2.StringTable.GetString2(78496) & AppState.BackEndVersion & Resources2.StringTable.GetString2(78500)
				' Runs once per call, so each call inserts at most one row. A second call against
				' the same catalog fails at cat.Tables.Append before it can insert again.
				.ExecuteNonQuery()
			End With

			' Closes on the success path. Finally closes again, which an already closed
			' OleDbConnection allows without error.
			conn.Close()

		Catch Ex As Exception
			' Exceptions are logged and not rethrown, so the caller goes on even when this table
			' or its row was not created. Erl() gives the last labelled line reached, or 0 if
			' there is none.
			AppState.HandleError(_logPrefix & " Error: " & Erl(), Ex.Message, "")
		Finally
			' On the failure path this is the only close conn gets, because the insert may throw
			' after Open succeeded.
			If conn IsNot Nothing Then conn.Close()
			conn = Nothing
			cmd = Nothing
			' cat is not released here. It stays with the caller, which can keep appending tables
			' to it.
			tbl = Nothing
		End Try
	End Sub

	''' <summary>
	''' Builds the wide "Counts" table with 165 Text columns: 158 literal names and 7 read from the
	''' string table. That is within Access's 255-field limit. Column order follows Append order, so
	''' anything that reads or writes by position depends on it. Sizes range from 50 to 255
	''' characters, and 255 is the largest Access Text field.
	''' </summary>
	Private Sub CreateMainDataTable(ByVal cat As ADOX.Catalog)

		' Appended to cat only at the end, after all 165 columns exist and are nullable, so a
		' failure at any earlier label leaves the catalog without a Counts table.
		Dim tbl As ADOX.Table
		' Loop variable for the nullable pass, which runs while the table is still detached and
		' its column attributes can still be set.
		Dim col As ADOX.Column
		' A shortcut to tbl.Columns that is used only while appending. The nullable loop reads
		' tbl.Columns again.
		Dim cols As ADOX.Columns
1:
2:		Try
3:			tbl = New ADOX.Table
4:			tbl.Name = "Counts"

5:			cols = tbl.Columns

6:			cols.Append("Type_Of_Contact", ADOX.DataTypeEnum.adVarWChar, 50)
7:			cols.Append("Passport_NO", ADOX.DataTypeEnum.adVarWChar, 50)
8:			cols.Append("Surname", ADOX.DataTypeEnum.adVarWChar, 50)
9:			cols.Append("First_Name", ADOX.DataTypeEnum.adVarWChar, 50)
10:			cols.Append("Other_Name", ADOX.DataTypeEnum.adVarWChar, 50)
11:			cols.Append("Title", ADOX.DataTypeEnum.adVarWChar, 50)
12:			cols.Append("Company", ADOX.DataTypeEnum.adVarWChar, 50)
13:			cols.Append("Department", ADOX.DataTypeEnum.adVarWChar, 50)
14:			cols.Append("Work_Phone", ADOX.DataTypeEnum.adVarWChar, 50)
15:			cols.Append("Work_Fax", ADOX.DataTypeEnum.adVarWChar, 50)
16:			cols.Append("Nationality", ADOX.DataTypeEnum.adVarWChar, 255)
17:			cols.Append("Cell_No", ADOX.DataTypeEnum.adVarWChar, 50)
18:			cols.Append("Email_Address2", ADOX.DataTypeEnum.adVarWChar, 255)
19:			cols.Append("OfficeDivision", ADOX.DataTypeEnum.adVarWChar, 50)
20:			cols.Append("Position", ADOX.DataTypeEnum.adVarWChar, 50)
21:			cols.Append("Miscellaneous", ADOX.DataTypeEnum.adVarWChar, 50)
22:			cols.Append("Classify", ADOX.DataTypeEnum.adVarWChar, 50)
23:			cols.Append("Mobile_No", ADOX.DataTypeEnum.adVarWChar, 50)
24:			cols.Append("EmailAddress1", ADOX.DataTypeEnum.adVarWChar, 50)
25:			cols.Append("Postal_Address_PO_Box", ADOX.DataTypeEnum.adVarWChar, 50)
26:			cols.Append("Postal_Address_Street", ADOX.DataTypeEnum.adVarWChar, 50)
27:			cols.Append("Postal_Address_Suburb", ADOX.DataTypeEnum.adVarWChar, 50)
28:			cols.Append("Postal_Address_City", ADOX.DataTypeEnum.adVarWChar, 50)
29:			cols.Append("Postal_Address_Country", ADOX.DataTypeEnum.adVarWChar, 50)
30:			cols.Append("Physical_Address_PO_Box", ADOX.DataTypeEnum.adVarWChar, 50)
31:			cols.Append("Physical_Address_Street", ADOX.DataTypeEnum.adVarWChar, 50)
32:			cols.Append("Physical_Address_Suburb", ADOX.DataTypeEnum.adVarWChar, 50)
33:			cols.Append("Physical_Address_City", ADOX.DataTypeEnum.adVarWChar, 50)
34:			cols.Append("Physical_Address_Country", ADOX.DataTypeEnum.adVarWChar, 50)
35:			cols.Append("Work_Address_PO_Box", ADOX.DataTypeEnum.adVarWChar, 50)
36:			cols.Append("Work_Address_Street", ADOX.DataTypeEnum.adVarWChar, 255)
37:			cols.Append("Work_Address_Suburb", ADOX.DataTypeEnum.adVarWChar, 50)
38:			cols.Append("Work_Address_City", ADOX.DataTypeEnum.adVarWChar, 50)
39:			cols.Append("Work_Address_Country", ADOX.DataTypeEnum.adVarWChar, 50)
40:			cols.Append("Other_Address_PO_Box", ADOX.DataTypeEnum.adVarWChar, 50)
41:			cols.Append("Other_Address_Street", ADOX.DataTypeEnum.adVarWChar, 50)
42:			cols.Append("Other_Address_Suburb", ADOX.DataTypeEnum.adVarWChar, 50)
43:			cols.Append("Other_Address_City", ADOX.DataTypeEnum.adVarWChar, 50)
44:			cols.Append("Other_Address_Country", ADOX.DataTypeEnum.adVarWChar, 50)
45:			cols.Append("AssocMemb_No", ADOX.DataTypeEnum.adVarWChar, 50)
46:			cols.Append("Employee_No", ADOX.DataTypeEnum.adVarWChar, 50)
47:			cols.Append("AssocMembID", ADOX.DataTypeEnum.adVarWChar, 50)
48:			cols.Append("Working_Companies_Name", ADOX.DataTypeEnum.adVarWChar, 50)
49:			cols.Append("Working_Companies_WebPage", ADOX.DataTypeEnum.adVarWChar, 255)
50:			cols.Append("Working_AddressToUse", ADOX.DataTypeEnum.adVarWChar, 255)
51:			cols.Append("Working_Classify", ADOX.DataTypeEnum.adVarWChar, 255)
52:			cols.Append("Working_PostalAddress_POBox", ADOX.DataTypeEnum.adVarWChar, 128)
53:			cols.Append("Working_PostalAddress_Street", ADOX.DataTypeEnum.adVarWChar, 255)
54:			cols.Append("Working_PostalAddress_Suburb", ADOX.DataTypeEnum.adVarWChar, 50)
55:			cols.Append("Working_PostalAddress_City", ADOX.DataTypeEnum.adVarWChar, 50)
56:			cols.Append("Working_PostalAddress_Country", ADOX.DataTypeEnum.adVarWChar, 50)
57:			cols.Append("Working_PhysicalAddress_POBox", ADOX.DataTypeEnum.adVarWChar, 50)
58:			cols.Append("Working_PhysicalAddress_Street", ADOX.DataTypeEnum.adVarWChar, 50)
59:			cols.Append("Working_PhysicalAddress_Suburb", ADOX.DataTypeEnum.adVarWChar, 50)
60:			cols.Append("Working_PhysicalAddress_City", ADOX.DataTypeEnum.adVarWChar, 50)
61:			cols.Append("Working_PhysicalAddress_Country", ADOX.DataTypeEnum.adVarWChar, 50)
62:			cols.Append("Working_WorkAddress_POBox", ADOX.DataTypeEnum.adVarWChar, 50)
63:			cols.Append("Working_WorkAddress_Street", ADOX.DataTypeEnum.adVarWChar, 50)
64:			cols.Append("Working_WorkAddress_Suburb", ADOX.DataTypeEnum.adVarWChar, 50)
65:			cols.Append("Working_WorkAddress_City", ADOX.DataTypeEnum.adVarWChar, 50)
66:			cols.Append("Working_WorkAddress_Country", ADOX.DataTypeEnum.adVarWChar, 50)
67:			cols.Append("Working_OtherAddress_POBox", ADOX.DataTypeEnum.adVarWChar, 50)
68:			cols.Append("Working_OtherAddress_Street", ADOX.DataTypeEnum.adVarWChar, 50)
69:			cols.Append("Working_OtherAddress_Suburb", ADOX.DataTypeEnum.adVarWChar, 255)
70:			cols.Append("Working_OtherAddress_City", ADOX.DataTypeEnum.adVarWChar, 255)
71:			cols.Append("Working_OtherAddress_Country", ADOX.DataTypeEnum.adVarWChar, 255)
72:			cols.Append("Working_WorkPhone", ADOX.DataTypeEnum.adVarWChar, 128)
73:			cols.Append("Working_WorkFax", ADOX.DataTypeEnum.adVarWChar, 255)
74:			cols.Append("Working_Email1", ADOX.DataTypeEnum.adVarWChar, 50)
75:			cols.Append("Working_Email2", ADOX.DataTypeEnum.adVarWChar, 50)
76:			cols.Append("Working_HomePhone", ADOX.DataTypeEnum.adVarWChar, 50)
77:			cols.Append("Working_CellPhone", ADOX.DataTypeEnum.adVarWChar, 50)
78:			cols.Append("Working_Occupation", ADOX.DataTypeEnum.adVarWChar, 50)
79:			cols.Append("Working_Position", ADOX.DataTypeEnum.adVarWChar, 50)
80:			cols.Append("Working_Department", ADOX.DataTypeEnum.adVarWChar, 50)
81:			cols.Append("Working_KeyWordCategory", ADOX.DataTypeEnum.adVarWChar, 50)
82:			cols.Append("Working_Property1", ADOX.DataTypeEnum.adVarWChar, 50)
83:			cols.Append("Working_Property2", ADOX.DataTypeEnum.adVarWChar, 50)
84:			cols.Append("Working_Property3", ADOX.DataTypeEnum.adVarWChar, 50)
85:			cols.Append("Working_Property4", ADOX.DataTypeEnum.adVarWChar, 50)
86:			cols.Append("Working_Property5", ADOX.DataTypeEnum.adVarWChar, 50)
87:			cols.Append("Working_Property6", ADOX.DataTypeEnum.adVarWChar, 50)
88:			cols.Append("Other_Name2", ADOX.DataTypeEnum.adVarWChar, 50)
89:			cols.Append("Prefix", ADOX.DataTypeEnum.adVarWChar, 50)
90:			cols.Append("Suffix", ADOX.DataTypeEnum.adVarWChar, 50)
91:			cols.Append("AgeGroup", ADOX.DataTypeEnum.adVarWChar, 50)
92:			cols.Append("Gender", ADOX.DataTypeEnum.adVarWChar, 50)
93:			cols.Append("MaritalStatus", ADOX.DataTypeEnum.adVarWChar, 50)
94:			cols.Append("SpouseName", ADOX.DataTypeEnum.adVarWChar, 255)
95:			cols.Append("NumOfChildren", ADOX.DataTypeEnum.adVarWChar, 255)
96:			cols.Append("Grade", ADOX.DataTypeEnum.adVarWChar, 255)
97:			cols.Append("Status", ADOX.DataTypeEnum.adVarWChar, 128)
98:			cols.Append("DietaryRestrictions", ADOX.DataTypeEnum.adVarWChar, 255)
99:			cols.Append("Hobbies", ADOX.DataTypeEnum.adVarWChar, 50)
100:			cols.Append("FromWorkingCompanies", ADOX.DataTypeEnum.adVarWChar, 50)
101:			cols.Append("FromAnotherTable1", ADOX.DataTypeEnum.adVarWChar, 50)
102:			cols.Append("FromAnotherTable2", ADOX.DataTypeEnum.adVarWChar, 50)
103:			cols.Append("FromAnotherTable3", ADOX.DataTypeEnum.adVarWChar, 50)
104:			cols.Append("FromAnotherTable4", ADOX.DataTypeEnum.adVarWChar, 50)
105:			cols.Append("FromAnotherTable5", ADOX.DataTypeEnum.adVarWChar, 50)
106:			cols.Append("FromAnotherTable6", ADOX.DataTypeEnum.adVarWChar, 50)
107:			cols.Append("FromAnotherTable7", ADOX.DataTypeEnum.adVarWChar, 50)
108:			cols.Append("FromAnotherTable8", ADOX.DataTypeEnum.adVarWChar, 50)
109:			cols.Append("FromAnotherTable9", ADOX.DataTypeEnum.adVarWChar, 50)
110:			cols.Append("FromAnotherTable10", ADOX.DataTypeEnum.adVarWChar, 50)
111:			cols.Append("FromAnotherTable11", ADOX.DataTypeEnum.adVarWChar, 100)
112:			cols.Append("FromAnotherTable12", ADOX.DataTypeEnum.adVarWChar, 100)
113:			cols.Append("FromAnotherTable13", ADOX.DataTypeEnum.adVarWChar, 100)
114:			cols.Append("FromAnotherTable14", ADOX.DataTypeEnum.adVarWChar, 50)
115:			cols.Append("FromAnotherTable15", ADOX.DataTypeEnum.adVarWChar, 100)
116:			cols.Append("FromAnotherTable16", ADOX.DataTypeEnum.adVarWChar, 100)
117:			cols.Append("FromAnotherTable17", ADOX.DataTypeEnum.adVarWChar, 100)
118:			cols.Append("FromAnotherTable18", ADOX.DataTypeEnum.adVarWChar, 50)
119:			cols.Append("FromAnotherTable19", ADOX.DataTypeEnum.adVarWChar, 50)
120:			cols.Append("FromAnotherTable20", ADOX.DataTypeEnum.adVarWChar, 50)
121:			cols.Append("FromAnotherTable21", ADOX.DataTypeEnum.adVarWChar, 255)
122:			cols.Append("FromAnotherTable22", ADOX.DataTypeEnum.adVarWChar, 255)
123:			cols.Append("FromAnotherTable23", ADOX.DataTypeEnum.adVarWChar, 255)
124:			cols.Append("FromAnotherTable24", ADOX.DataTypeEnum.adVarWChar, 255)
125:			cols.Append("FromAnotherTable25", ADOX.DataTypeEnum.adVarWChar, 50)
126:			cols.Append("Reference", ADOX.DataTypeEnum.adVarWChar, 50)
127:			cols.Append("CRM_User1", ADOX.DataTypeEnum.adVarWChar, 255)
128:			cols.Append("CRM_User2", ADOX.DataTypeEnum.adVarWChar, 255)
129:			cols.Append("CRM_User3", ADOX.DataTypeEnum.adVarWChar, 255)
130:			cols.Append("CRM_User4", ADOX.DataTypeEnum.adVarWChar, 255)
131:			cols.Append("CRM_User5", ADOX.DataTypeEnum.adVarWChar, 50)
132:			cols.Append("AddressLabel", ADOX.DataTypeEnum.adVarWChar, 50)
133:			cols.Append("FullName_Title_First_Other_Sur", ADOX.DataTypeEnum.adVarWChar, 50)
134:			cols.Append("FullName2", ADOX.DataTypeEnum.adVarWChar, 50)
135:			cols.Append("InformalName", ADOX.DataTypeEnum.adVarWChar, 50)
136:			cols.Append("EnvelopeName", ADOX.DataTypeEnum.adVarWChar, 50)
137:			cols.Append("Profession", ADOX.DataTypeEnum.adVarWChar, 50)
138:			cols.Append("Specialization", ADOX.DataTypeEnum.adVarWChar, 50)
139:			cols.Append("Interests", ADOX.DataTypeEnum.adVarWChar, 50)
140:			cols.Append("SecondaryInterests", ADOX.DataTypeEnum.adVarWChar, 50)
141:			cols.Append("Salutation", ADOX.DataTypeEnum.adVarWChar, 50)
142:			cols.Append("Publisher", ADOX.DataTypeEnum.adVarWChar, 50)
143:			cols.Append("Import_From", ADOX.DataTypeEnum.adVarWChar, 50)
144:			cols.Append("Import", ADOX.DataTypeEnum.adVarWChar, 50)
145:			cols.Append("BlogAddress", ADOX.DataTypeEnum.adVarWChar, 50)
146:			cols.Append("Key", ADOX.DataTypeEnum.adVarWChar, 50)
147:			cols.Append("Website1", ADOX.DataTypeEnum.adVarWChar, 50)
148:			cols.Append("Website2", ADOX.DataTypeEnum.adVarWChar, 50)
149:			cols.Append("Salesperson_UserID", ADOX.DataTypeEnum.adVarWChar, 50)
150:			cols.Append("Financial_Status", ADOX.DataTypeEnum.adVarWChar, 50)
151:			cols.Append("UpToNow_No_Sents", ADOX.DataTypeEnum.adVarWChar, 50)
152:			cols.Append("UpToNow_No_Faileds", ADOX.DataTypeEnum.adVarWChar, 50)
153:			cols.Append("UpToNow_No_Confirmed", ADOX.DataTypeEnum.adVarWChar, 50)
154:			cols.Append("UpToNow_No_NoResponses", ADOX.DataTypeEnum.adVarWChar, 50)
155:			cols.Append("UpToNow_No_Unsubscribeds", ADOX.DataTypeEnum.adVarWChar, 50)
156:			cols.Append("UpToNow_No_Opens", ADOX.DataTypeEnum.adVarWChar, 50)
157:			cols.Append("UpToNow_No_LinksClicked", ADOX.DataTypeEnum.adVarWChar, 50)
158:			cols.Append("UpToNow_LastMailingCount", ADOX.DataTypeEnum.adVarWChar, 50)
159:			cols.Append("UpToNow_LastMailingDate", ADOX.DataTypeEnum.adVarWChar, 50)
160:			cols.Append("UpToNow_LastActivityCount", ADOX.DataTypeEnum.adVarWChar, 50)
161:			cols.Append("UpToNow_LastActivityDate", ADOX.DataTypeEnum.adVarWChar, 255)
162:			cols.Append("UpToNow_LastEventCount", ADOX.DataTypeEnum.adVarWChar, 255)
163:			cols.Append("UpToNow_LastEventDate", ADOX.DataTypeEnum.adVarWChar, 50)
164:			cols.Append(Resources2.StringTable.GetString2(79144), ADOX.DataTypeEnum.adVarWChar, 150)
165:			cols.Append(Resources2.StringTable.GetString2(79148), ADOX.DataTypeEnum.adVarWChar, 150)
166:			cols.Append(Resources2.StringTable.GetString2(79152), ADOX.DataTypeEnum.adVarWChar, 50)
167:			cols.Append(Resources2.StringTable.GetString2(79156), ADOX.DataTypeEnum.adVarWChar, 50)
168:			cols.Append(Resources2.StringTable.GetString2(79160), ADOX.DataTypeEnum.adVarWChar, 50)
			' This name and the next come from the string table like the five before them. If any
			' name repeats an earlier one, Append throws, and the whole table is skipped and only
			' logged.
			cols.Append(Resources2.StringTable.GetString2(79164), ADOX.DataTypeEnum.adVarWChar, 50)
			' This is the last column by position. It and the column before it carry no label, so
			' if either Append throws, Erl() still reports 168, the last label executed.
			cols.Append(Resources2.StringTable.GetString2(79168), ADOX.DataTypeEnum.adVarWChar, 50)

169:			cols = Nothing
170:
171:			For Each col In tbl.Columns
172:				With col
173:					.Attributes = ADOX.ColumnAttributesEnum.adColNullable
174:				End With
175:			Next
176:			cat.Tables.Append(tbl)
177:		Catch Ex As Exception
178:			AppState.HandleError(_logPrefix & " Error: " & Erl(), Ex.Message, "")
179:		Finally
180:			tbl = Nothing
181:		End Try
	End Sub

	''' <summary>
	''' Builds "CustomFieldNames" with 11 nullable Text columns. SortOrder, Length and DecimalPlaces
	''' are text, so they compare as strings: "10" sorts before "9".
	''' </summary>
	Private Sub CreateSecondaryTable(ByVal cat As ADOX.Catalog)

		' Added to cat only at label 24, after all 11 columns are nullable. A failure at any label
		' from 3 to 24 is logged with that label and leaves no CustomFieldNames table in the
		' catalog.
		Dim tbl As ADOX.Table
		' The loop assigns adColNullable as each column's only attribute, replacing whatever
		' Append gave it.
		Dim col As ADOX.Column
		' Released before the loop, which walks tbl.Columns directly.
		Dim cols As ADOX.Columns
1:
2:		Try
3:			tbl = New ADOX.Table
4:			tbl.Name = "CustomFieldNames"

5:			cols = tbl.Columns

6:			cols.Append("FieldName", ADOX.DataTypeEnum.adVarWChar, 50)
7:			cols.Append("CaptureType", ADOX.DataTypeEnum.adVarWChar, 50)
8:			cols.Append("FieldValues", ADOX.DataTypeEnum.adVarWChar, 50)
9:			cols.Append("SortOrder", ADOX.DataTypeEnum.adVarWChar, 50)
10:			cols.Append("Length", ADOX.DataTypeEnum.adVarWChar, 100)
11:			cols.Append("DecimalPlaces", ADOX.DataTypeEnum.adVarWChar, 100)
12:			cols.Append("FieldMap", ADOX.DataTypeEnum.adVarWChar, 50)
13:			cols.Append("ContactType", ADOX.DataTypeEnum.adVarWChar, 50)
14:			cols.Append("RecordType", ADOX.DataTypeEnum.adVarWChar, 50)
15:			cols.Append(Resources2.StringTable.GetString2(79216), ADOX.DataTypeEnum.adVarWChar, 50)
16:			cols.Append("FieldGroup", ADOX.DataTypeEnum.adVarWChar, 255)

17:			cols = Nothing
18:
19:			For Each col In tbl.Columns
20:				With col
21:					.Attributes = ADOX.ColumnAttributesEnum.adColNullable
22:				End With
23:			Next
24:			cat.Tables.Append(tbl)
25:		Catch Ex As Exception
26:			AppState.HandleError(_logPrefix & " Error: " & Erl(), Ex.Message, "")
27:		Finally
28:			tbl = Nothing
29:		End Try
	End Sub

	''' <summary>
	''' Builds "CustomFieldTypes" with 5 nullable Text columns. Seq_Order is text, so ordering by it
	''' is alphabetical: "2" comes after "10".
	''' </summary>
	Private Sub CreateStatusTable(ByVal cat As ADOX.Catalog)

		' Built the same way as CustomFieldNames: columns first, then the nullable pass, then one
		' Append to cat. If CustomFieldTypes already exists in the catalog, that Append throws and
		' the error is logged with label 18.
		Dim tbl As ADOX.Table
		' Walks every column appended above, so any column later added to the list also becomes
		' nullable without further change.
		Dim col As ADOX.Column
		' Set to Nothing at label 11, before the loop, which reads tbl.Columns directly.
		Dim cols As ADOX.Columns
1:
2:		Try
3:			tbl = New ADOX.Table
4:			tbl.Name = "CustomFieldTypes"

5:			cols = tbl.Columns

6:			cols.Append("Property_Type_Name", ADOX.DataTypeEnum.adVarWChar, 50)
7:			cols.Append("Property_Type_Field_Name", ADOX.DataTypeEnum.adVarWChar, 50)
8:			cols.Append("Seq_Order", ADOX.DataTypeEnum.adVarWChar, 50)
9:			cols.Append("Show_Field", ADOX.DataTypeEnum.adVarWChar, 50)
10:			cols.Append("Default_Value", ADOX.DataTypeEnum.adVarWChar, 50)

11:			cols = Nothing
12:
13:			For Each col In tbl.Columns
14:				With col
15:					.Attributes = ADOX.ColumnAttributesEnum.adColNullable
16:				End With
17:			Next
18:			cat.Tables.Append(tbl)
19:		Catch Ex As Exception
20:			AppState.HandleError(_logPrefix & " Error: " & Erl(), Ex.Message, "")
21:		Finally
22:			tbl = Nothing
23:		End Try
	End Sub

End Class
