' Persists two kinds of data through the shared GlobalState.DatabaseCommand, DatabaseConnection
' and DatabaseReader. RecordData is one row keyed by Id: a stored procedure saves it and reports
' through an output code, a text query loads it, and helper calls check for duplicates and
' existence. RecordDetails is a single unkeyed profile with contact text and images. Its save
' writes the text, then the images, then an optional extra command, all inside one transaction
' that is rolled back on any failure. Because the command object is shared, most methods clear its
' parameter list before and after use, and calls must not overlap.
Imports ELTETIX.Libraries
Imports App.Localization

''' <summary>
''' Set Id before calling SaveRecord, LoadRecord, VerifyRecord or CheckExists, because those calls
''' use it to choose the row.
''' </summary>
Public Class RecordData
  Private _id As Integer
  Private _code As String
  Private _description As String
  Private _category As String
  Private _priority As Byte
  Private _level As Byte
  Private _data() As Byte
  Private _status As Byte
  Private _grade As Byte

  ''' <summary>
  ''' Sends Id, Code, Description, Category, Priority, Status and Grade to a stored procedure. It
  ''' returns False if the procedure reports a nonzero result or if any exception occurs, and logs
  ''' each failure.
  ''' </summary>
  Public Function SaveRecord() As Boolean
    Try
      With GlobalState.DatabaseCommand
        .CommandText = ProcessMemoryHelper.ResolveName(1836)
        .Connection = GlobalState.DatabaseConnection
        .CommandType = CommandType.StoredProcedure
        With .Parameters
          .Clear()
          .AddWithValue(ProcessMemoryHelper.ResolveName(1840), _id)
          .AddWithValue(ProcessMemoryHelper.ResolveName(1844), _code)
          .AddWithValue(ProcessMemoryHelper.ResolveName(1848), _description)
          .AddWithValue(ProcessMemoryHelper.ResolveName(1852), _category)
          .AddWithValue(ProcessMemoryHelper.ResolveName(1856), _priority)
          .AddWithValue(ProcessMemoryHelper.ResolveName(1860), _status)
          .AddWithValue(ProcessMemoryHelper.ResolveName(1864), _grade)
          ' The extra parameter starts at 0 and is marked Output, so the procedure can write its
          ' result code back into it.
          .AddWithValue(ProcessMemoryHelper.ResolveName(1868), 0).Direction = ParameterDirection.Output
        End With

        .ExecuteNonQuery()

        ' A nonzero result is treated as a failure reported by the procedure. It is logged
        ' together with the value of another parameter, and the method returns False without
        ' throwing.
        If .Parameters(ProcessMemoryHelper.ResolveName(1872)).Value <> 0 Then
          GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(1876) & .Parameters(ProcessMemoryHelper.ResolveName(1880)).Value, "")
          Return False
        End If
      End With
      Return True
    Catch dbEx As Data.SqlClient.SqlException
      GlobalState.LogError(ToString() & ProcessMemoryHelper.ResolveName(1884), dbEx.Message, "")
      Return False
    Catch ex As Exception
      GlobalState.LogError(ToString() & ProcessMemoryHelper.ResolveName(1888), ex.Message, "")
      Return False
    Finally
      ' Clearing in Finally keeps this call's values from leaking into the next user of the shared
      ' command, on success and on failure alike.
      GlobalState.DatabaseCommand.Parameters.Clear()
    End Try
  End Function

  ''' <summary>
  ''' Fills the fields from the row that matches _id. When no row matches, the fields keep their
  ''' current values and the result is still True, so True means the query ran, not that a record
  ''' was found.
  ''' </summary>
  Public Function LoadRecord() As Boolean
    Try
      Dim sCmd As String
      With GlobalState.DatabaseCommand
        sCmd = ProcessMemoryHelper.ResolveName(1892)
        .CommandType = CommandType.Text
        .CommandText = sCmd
        .Connection = GlobalState.DatabaseConnection
        .Parameters.Clear()
        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1896), _id)

        GlobalState.DatabaseReader = .ExecuteReader
        If GlobalState.DatabaseReader.HasRows Then
          GlobalState.DatabaseReader.Read()

          ' Appending "" turns a DBNull column into an empty string, so null text loads as ""
          ' instead of throwing.
          _code = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(1900)) & ""
          _description = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(1904)) & ""
          _category = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(1908)) & ""
          ' The Byte fields have no such guard. A DBNull or a value above 255 throws during the
          ' implicit conversion, and the catch below then returns False.
          _priority = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(1912))
          _level = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(1916))
          _status = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(1920))
          _grade = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(1924))
        End If
      End With
      Return True
    Catch dbEx As Data.SqlClient.SqlException
      GlobalState.LogError(ToString() & ProcessMemoryHelper.ResolveName(1928), dbEx.Message, "")
      Return False
    Catch ex As Exception
      GlobalState.LogError(ToString() & ProcessMemoryHelper.ResolveName(1932), ex.Message, "")
      Return False
    Finally
      ' The reader is closed in Finally so the shared connection is free for later commands.
      GlobalState.DatabaseReader.Close()
      GlobalState.DatabaseCommand.Parameters.Clear()
    End Try
  End Function

  ''' <summary>
  ''' Each non-empty list has its last character cut off with Mid(1, Len-1); "3,7," becomes "3,7".
  ''' The result is wrapped between two looked-up pieces and appended to a command text run through
  ''' DataAccess. An empty list is skipped. A one-character list leaves nothing between the
  ''' wrappers.
  ''' </summary>
  Public Sub WriteLog(ByVal sFacilityList As String, ByVal sWorkCenterList As String)
    Try
      Dim sCmd As String
      If sFacilityList <> "" Then
        sFacilityList = ProcessMemoryHelper.ResolveName(1936) & Mid(sFacilityList, 1, Len(sFacilityList) - 1) & ProcessMemoryHelper.ResolveName(1940)
        sCmd = ProcessMemoryHelper.ResolveName(1944) & sFacilityList
        DataAccess.ExecuteNonQuery(sCmd)
      End If

      If sWorkCenterList <> "" Then
        sWorkCenterList = ProcessMemoryHelper.ResolveName(1948) & Mid(sWorkCenterList, 1, Len(sWorkCenterList) - 1) & ProcessMemoryHelper.ResolveName(1952)
        sCmd = ProcessMemoryHelper.ResolveName(1956) & sWorkCenterList
        DataAccess.ExecuteNonQuery(sCmd)
      End If

    Catch Ex As Exception
      GlobalState.LogError(ToString() & ProcessMemoryHelper.ResolveName(1960), Ex.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' Returns True when DataAccess.RecordExists finds no row matching code, description and id, so
  ''' True means there is no conflicting record. For a nonzero _id an extra piece is appended to the
  ''' query, so new and existing records are checked with different text. After a logged exception
  ''' the function returns the Boolean default, False.
  ''' </summary>
  Public Function VerifyRecord() As Boolean
    Try
      Dim cmd As String = ProcessMemoryHelper.ResolveName(1964)

      If _id <> 0 Then cmd &= ProcessMemoryHelper.ResolveName(1968)
      If DataAccess.RecordExists(cmd, _code, _description, _id) Then
        Return False
      Else
        Return True
      End If
    Catch Ex As Exception
      GlobalState.LogError(ToString() & ProcessMemoryHelper.ResolveName(1972), Ex.Message, "")
    End Try
  End Function

  Public Property Id() As Integer
    Get
      Return _id
    End Get
    Set(ByVal value As Integer)
      _id = value
    End Set
  End Property
  Public Property Code() As String
    Get
      Return _code
    End Get
    Set(ByVal value As String)
      _code = value
    End Set
  End Property
  Public Property Description() As String
    Get
      Return _description
    End Get
    Set(ByVal value As String)
      _description = value
    End Set
  End Property
  Public Property Category() As String
    Get
      Return _category
    End Get
    Set(ByVal value As String)
      _category = value
    End Set
  End Property
  Public Property Priority() As Byte
    Get
      Return _priority
    End Get
    Set(ByVal value As Byte)
      _priority = value
    End Set
  End Property
  Public Property Level() As Byte
    Get
      Return _level
    End Get
    Set(ByVal value As Byte)
      _level = value
    End Set
  End Property
  Public Property Status() As Byte
    Get
      Return _status
    End Get
    Set(ByVal value As Byte)
      _status = value
    End Set
  End Property
  Public Property Grade() As Byte
    Get
      Return _grade
    End Get
    Set(ByVal value As Byte)
      _grade = value
    End Set
  End Property

  ''' <summary>
  ''' Calls a stored procedure with the given ID and two output parameters. One is checked as an
  ''' error code and logged when nonzero; the other decides the result. If an exception occurs, the
  ''' method returns True, so a failed check reads as "exists".
  ''' </summary>
  Public Function CheckExists(ByVal iProcessModelID As Integer) As Boolean
    Try
      With GlobalState.DatabaseCommand
        .CommandType = CommandType.StoredProcedure
        .Connection = GlobalState.DatabaseConnection
        .CommandText = ProcessMemoryHelper.ResolveName(1976)
        With .Parameters
          .Clear()
          .AddWithValue(ProcessMemoryHelper.ResolveName(1980), iProcessModelID)
          .AddWithValue(ProcessMemoryHelper.ResolveName(1984), 0).Direction = ParameterDirection.Output
          .AddWithValue(ProcessMemoryHelper.ResolveName(1988), 0).Direction = ParameterDirection.Output
        End With

        .ExecuteNonQuery()

        If .Parameters(ProcessMemoryHelper.ResolveName(1992)).Value <> 0 Then
          GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(1996) & .Parameters(ProcessMemoryHelper.ResolveName(2000)).Value, "")
        End If
        ' CBool maps 0 to False and any nonzero value to True, even when the error code above was
        ' nonzero.
        Return CBool(.Parameters(ProcessMemoryHelper.ResolveName(2004)).Value)
      End With
    Catch ex As Exception
      GlobalState.LogError(ToString() & ProcessMemoryHelper.ResolveName(2008), ex.Message, "")
      Return True
    End Try
  End Function

End Class

''' <summary>
''' One profile of contact text and images. Loading and saving take no key, so the class always
''' works on the single row its fixed queries address.
''' </summary>
Public Class RecordDetails
  Private _title As String
  Private _subtitle As String
  Private _address As String
  Private _city As String
  Private _region As String
  Private _country As String
  Private _postalCode As String
  Private _phone As String
  Private _email As String
  Private _website As String
  Private _primaryImage As Image
  Private _isPublished As Boolean
  Private _secondaryImage As Image
  Private _extraImage As Image

#Region "Properties"
  Public Property Title() As String
    Get
      Return _title
    End Get
    Set(ByVal value As String)
      _title = value
    End Set
  End Property
  Public Property Subtitle() As String
    Get
      Return _subtitle
    End Get
    Set(ByVal value As String)
      _subtitle = value
    End Set
  End Property
  Public Property Address() As String
    Get
      Return _address
    End Get
    Set(ByVal value As String)
      _address = value
    End Set
  End Property
  Public Property City() As String
    Get
      Return _city
    End Get
    Set(ByVal value As String)
      _city = value
    End Set
  End Property
  Public Property Region() As String
    Get
      Return _region
    End Get
    Set(ByVal value As String)
      _region = value
    End Set
  End Property
  Public Property Country() As String
    Get
      Return _country
    End Get
    Set(ByVal value As String)
      _country = value
    End Set
  End Property
  Public Property PostalCode() As String
    Get
      Return _postalCode
    End Get
    Set(ByVal value As String)
      _postalCode = value
    End Set
  End Property
  Public Property Phone() As String
    Get
      Return _phone
    End Get
    Set(ByVal value As String)
      _phone = value
    End Set
  End Property
  Public Property Email() As String
    Get
      Return _email
    End Get
    Set(ByVal value As String)
      _email = value
    End Set
  End Property
  Public Property Website() As String
    Get
      Return _website
    End Get
    Set(ByVal value As String)
      _website = value
    End Set
  End Property
  Public Property PrimaryImage() As Image
    Get
      Return _primaryImage
    End Get
    Set(ByVal value As Image)
      _primaryImage = value
    End Set
  End Property
  Public Property IsPublished() As Boolean
    Get
      Return _isPublished
    End Get
    Set(ByVal value As Boolean)
      _isPublished = value
    End Set
  End Property
  Public Property SecondaryImage() As Image
    Get
      Return _secondaryImage
    End Get
    Set(ByVal value As Image)
      _secondaryImage = value
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Reads the first row, if there is one, into the fields and returns True even when no row
  ''' exists. Errors are logged and return False.
  ''' </summary>
  Public Function LoadRecordDetails() As Boolean
    Dim cmd As Data.SqlClient.SqlCommand
    Dim sCmd As String
    Dim ms As System.IO.MemoryStream
    Dim imgBits() As Byte

    cmd = GlobalState.DatabaseCommand
    sCmd = ProcessMemoryHelper.ResolveName(2012)

    ' Parameters are cleared before the query because the fixed query text takes none and the
    ' shared command may still hold values from a previous call.
    cmd.Parameters.Clear()
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sCmd
    cmd.Connection = GlobalState.DatabaseConnection

    Try
      GlobalState.DatabaseReader = cmd.ExecuteReader
      If GlobalState.DatabaseReader.HasRows Then
        GlobalState.DatabaseReader.Read()
        _title = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2016)) & ""
        _subtitle = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2020)) & ""
        _address = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2024)) & ""
        _city = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2028)) & ""
        _region = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2032)) & ""
        _country = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2036)) & ""
        _postalCode = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2040)) & ""
        _phone = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2044)) & ""
        _email = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2048)) & ""
        _website = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2052)) & ""
        ' A null image column leaves the current image unchanged instead of clearing it.
        If Convert.IsDBNull(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2056))) = False Then
          imgBits = CType(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2060)), Byte())
          ' The MemoryStream is left open because an Image created with Image.FromStream needs its
          ' stream for as long as the image is used.
          ms = New System.IO.MemoryStream(imgBits)
          _primaryImage = Image.FromStream(ms)
        End If
        If Convert.IsDBNull(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2064))) = False Then
          imgBits = CType(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2068)), Byte())
          ms = New System.IO.MemoryStream(imgBits)
          _secondaryImage = Image.FromStream(ms)
        End If
      End If
      Return True
    Catch odbcEx As Data.SqlClient.SqlException
      GlobalState.LogError(odbcEx.Source, odbcEx.Message, "")
      Return False
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
      Return False
    Finally
      GlobalState.DatabaseReader.Close()
      GlobalState.DatabaseCommand.Parameters.Clear()
    End Try

  End Function
  ''' <summary>
  ''' bInsert picks between two command texts, and the same text parameters go to either one. The
  ''' text, the time stamp, the images and the optional extra command all run on the shared
  ''' connection inside one transaction. Any failed step or exception rolls everything back and
  ''' returns False.
  ''' </summary>
  Public Function SaveRecordDetails(Optional ByVal bInsert As Boolean = False) As Boolean
    Dim trans As Data.SqlClient.SqlTransaction
    Dim sCmd As String = ""

    Try
      ' BeginTransaction needs GlobalState.DatabaseConnection to be open already; this method
      ' never opens it.
      trans = GlobalState.DatabaseConnection.BeginTransaction
      GlobalState.DatabaseCommand.Transaction = trans

      With GlobalState.DatabaseCommand
        If bInsert Then
          sCmd = ProcessMemoryHelper.ResolveName(2072)
        Else
          sCmd = ProcessMemoryHelper.ResolveName(2076)
        End If

        .CommandType = CommandType.Text
        .CommandText = sCmd
        .Connection = GlobalState.DatabaseConnection
        .Parameters.Clear()

        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2080), _title)
        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2084), _subtitle)
        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2088), _address)
        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2092), _city)
        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2096), _region)
        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2100), _country)
        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2104), _postalCode)
        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2108), _phone)
        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2112), _email)
        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2116), _website)
        Dim until As Date
        ' Both branches prefix the formatted global start date. In read-only mode the time part
        ' comes from the current date and time after GlobalState.ApplyTimeOffset; otherwise it
        ' comes from Now directly.
        If AppSettings.IsReadOnly Then
          ' The concatenated string is converted to Date implicitly, so DateFormat and TimeFormat
          ' must produce text that the current culture can parse back.
          until = Format(Now, GlobalState.DateFormat) + ProcessMemoryHelper.ResolveName(2120) + Format(Now, GlobalState.TimeFormat)
          until = GlobalState.ApplyTimeOffset(until)
          .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2124), RegionalFormats.FormatDisplayDate(GlobalState.StartDate, False) + ProcessMemoryHelper.ResolveName(2128) + Format(until, ProcessMemoryHelper.ResolveName(2132)))
        Else
          .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2136), RegionalFormats.FormatDisplayDate(GlobalState.StartDate, False) + ProcessMemoryHelper.ResolveName(2140) + Format(Now, ProcessMemoryHelper.ResolveName(2144)))
        End If
        .ExecuteNonQuery()
      End With

      ' The primary image is written on every update, but on an insert only when the profile is
      ' published. So bInsert=True with _isPublished=False skips it, while bInsert=False saves it
      ' either way. The secondary image is always written.
      If (_isPublished = True Or bInsert = False) AndAlso SavePrimaryImage() = False Then
        trans.Rollback()
        Return False
      End If

      If SaveSecondaryImage() = False Then
        trans.Rollback()
        Return False
      End If

      ' The extra command runs only on an update with both IsReadOnly and IsDemo set. It sends the
      ' title, address, city, country and GlobalState.CloudClientId inside the same transaction.
      If bInsert = False And AppSettings.IsReadOnly = True And AppSettings.IsDemo = True Then
        sCmd = ProcessMemoryHelper.ResolveName(2148)
        With GlobalState.DatabaseCommand
          .Parameters.Clear()
          .CommandType = CommandType.Text
          .CommandText = sCmd
          .Connection = GlobalState.DatabaseConnection
          ' The transaction is set again after the reset so this command stays enlisted with the
          ' earlier writes.
          .Transaction = trans

          .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2152), _title)
          .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2156), _address)
          .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2160), _city)
          .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2164), _country)
          .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2168), GlobalState.CloudClientId)

          .ExecuteNonQuery()
        End With
      End If

      trans.Commit()

      Return True
    Catch odbcEx As Data.SqlClient.SqlException
      GlobalState.LogError(odbcEx.Source, odbcEx.Message, "")
      ' The IsNothing guard skips the rollback when no transaction was created.
      If Not IsNothing(trans) Then trans.Rollback()
      Return False
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
      If Not IsNothing(trans) Then trans.Rollback()
      Return False
    Finally
      GlobalState.DatabaseCommand.Parameters.Clear()
    End Try
  End Function
  ''' <summary>
  ''' With no image, runs one fixed command text without parameters. Otherwise it encodes the image
  ''' to bytes and runs another text with those bytes as its only parameter. It uses the shared
  ''' command, which still carries the transaction set by SaveRecordDetails, so its write commits or
  ''' rolls back with the rest.
  ''' </summary>
  Private Function SavePrimaryImage() As Boolean
    Dim cmd As Data.SqlClient.SqlCommand
    Dim sCmd As String = ""
    Dim ms As System.IO.MemoryStream
    Dim imgBits() As Byte

    Try
      cmd = GlobalState.DatabaseCommand
      If _primaryImage Is Nothing Then
        sCmd = ProcessMemoryHelper.ResolveName(2172)
      Else
        sCmd = ProcessMemoryHelper.ResolveName(2176)
        ms = New System.IO.MemoryStream
        ' Saving with RawFormat keeps the encoding the image was loaded with, so the stored bytes
        ' stay in the same format.
        _primaryImage.Save(ms, _primaryImage.RawFormat)
        imgBits = ms.ToArray
        ms.Close()
        ms = Nothing
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2180), imgBits)
      End If

      With cmd
        .CommandType = CommandType.Text
        .CommandText = sCmd
        .Connection = GlobalState.DatabaseConnection

        .ExecuteNonQuery()
      End With
      Return True
    Catch odbcEx As Data.SqlClient.SqlException
      GlobalState.LogError(odbcEx.Source, odbcEx.Message, "")
      Return False
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
      Return False
    Finally
      GlobalState.DatabaseCommand.Parameters.Clear()
    End Try
  End Function
  ''' <summary>
  ''' Works the same way as SavePrimaryImage for the secondary image. Its command texts and byte
  ''' parameter differ, and it also joins the caller's transaction through the shared command.
  ''' </summary>
  Private Function SaveSecondaryImage() As Boolean
    Dim cmd As Data.SqlClient.SqlCommand
    Dim sCmd As String = ""
    Dim ms As System.IO.MemoryStream
    Dim imgBits() As Byte

    Try
      cmd = GlobalState.DatabaseCommand
      If _secondaryImage Is Nothing Then
        sCmd = ProcessMemoryHelper.ResolveName(2184)
      Else
        sCmd = ProcessMemoryHelper.ResolveName(2188)
        ms = New System.IO.MemoryStream
        ms.Flush()
        _secondaryImage.Save(ms, _secondaryImage.RawFormat)
        imgBits = ms.ToArray
        ms.Close()
        ms = Nothing
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2192), imgBits)
      End If

      With cmd
        .CommandType = CommandType.Text
        .CommandText = sCmd
        .Connection = GlobalState.DatabaseConnection

        .ExecuteNonQuery()
      End With
      Return True
    Catch odbcEx As Data.SqlClient.SqlException
      GlobalState.LogError(odbcEx.Source, odbcEx.Message, "")
      Return False
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
      Return False
    Finally
      GlobalState.DatabaseCommand.Parameters.Clear()
    End Try
  End Function

End Class
