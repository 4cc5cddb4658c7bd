' Keeps one record's values in private fields and moves them to and from SQL Server through the
' command, connection and reader shared in GlobalState. Save first runs
' P_funCrearTablaCadidatoPorRango once for each day of a date range, then sends every field to a
' stored procedure and checks its @P_Error output. Load fills the fields from a one-row query
' keyed by P_c_cmg_codigo, so SetId must come before Load, Save or CheckDuplicate. Save, Load and
' ImportGrid clear the shared command's parameters in Finally so the next user of that command
' starts empty. ArchiveFiles, CheckDuplicate and the range routine go through DataAccess helpers
' instead, and errors are logged through GlobalState.LogError.
Imports System.Data.SqlClient
Imports App.Localization


Public Class RecordRepository

    ''' <summary>
    ''' Key sent by Save and used by Load; when it is zero, CheckDuplicate runs its base query
    ''' without the extra text.
    ''' </summary>
    Private P_c_cmg_codigo As Integer
    Private P_c_cmg_descripcion As String
    Private P_c_cmg_abreviatura As String
    Private P_c_cmg_estado As String
    Private P_c_cmg_cad_edad_ini As Integer
    Private P_c_cmg_cad_edad_fin As Integer
    Private P_c_cmg_cad_fec_resolu As Byte
    Private P_c_cmg_cad_fec_publica As Byte
    Private P_c_cmg_cad_r_d_t_a As Byte()
    ''' <summary>
    ''' These defaults stay in effect until Load finds a row or a setter is called, so a new record
    ''' is saved with them.
    ''' </summary>
    Private P_c_cmg_cad_sts_edad_ini As Integer = 1 'TXT edad inicial
    Private P_c_cmg_cad_sts_edad_fin As Integer = 0 'TXT edad final
    Private P_c_cmg_cad_lim_inf_res As Integer = 0 'TXT Limite inferior resolucion
    Private P_c_cmg_cad_lim_sup_res As Integer = 0 'TXT Limite Superior Resolucion
    Private P_c_cmg_cad_lim_inf_pub As Integer = 0 'TXT Limite Inferior Publicacion

    ''' <summary>
    ''' Both radio-button codes start at 1 and keep that value if Load finds no matching row.
    ''' </summary>
    Private P_c_cmg_rd_text_publicacion As Integer = 1 'RBTN EDAD INICIAL O FINAL
    Private P_c_cmg_rd_text_resolucion As Integer = 1 'RBTN EDAD INICIAL O FINAL
    Private P_c_cmg_estruc_resolucion As String = ""


    Public Function Save() As Boolean
        Dim C_mensaje As String = ""
        ' The range routine rethrows on failure, so an error there lands in a Catch below and the
        ' main procedure is never called.
        Try
            'Publicacion y Resolucion
            P_funCrearTablaCadidatoPorRango(P_c_cmg_estruc_resolucion)

            With GlobalState.DatabaseCommand
                .CommandText = ProcessMemoryHelper.ResolveName(19452)
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.StoredProcedure
                ' Allows 300 seconds, longer than the 30-second SqlCommand default, for the
                ' procedure to run.
                .CommandTimeout = 300

                With .Parameters
                    ' The command is shared, so parameters left by another caller must go before
                    ' these are added.
                    .Clear()
                    .AddWithValue("@P_c_cmg_codigo", P_c_cmg_codigo)
                    .AddWithValue("@P_c_cmg_descripcion", P_c_cmg_descripcion)
                    .AddWithValue("@P_c_cmg_abreviatura", P_c_cmg_abreviatura)
                    .AddWithValue("@P_c_cmg_detalle_categoria", P_c_cmg_estado)
                    ' Parameter names do not follow field names here: P_c_cmg_cad_edad_fin goes to
                    ' @P_c_cmg_cad_r_d_t_a, edad_ini to @P_c_cmg_cad_lim_sup_pub and fec_resolu to
                    ' @P_c_cmg_cad_fec_publica.
                    .AddWithValue("@P_c_cmg_cad_r_d_t_a", P_c_cmg_cad_edad_fin)
                    .AddWithValue("@P_c_cmg_cad_lim_sup_pub", P_c_cmg_cad_edad_ini)
                    .AddWithValue("@P_c_cmg_cad_fec_publica", P_c_cmg_cad_fec_resolu)
                    .AddWithValue("@P_c_cmg_cad_sts_edad_ini", P_c_cmg_cad_sts_edad_ini)
                    .AddWithValue("@P_c_cmg_cad_sts_edad_fin", P_c_cmg_cad_sts_edad_fin)
                    .AddWithValue("@P_c_cmg_cad_lim_inf_res", P_c_cmg_cad_lim_inf_res)
                    .AddWithValue("@P_c_cmg_cad_lim_sup_res", P_c_cmg_cad_lim_sup_res)
                    .AddWithValue("@P_c_cmg_cad_lim_inf_pub", P_c_cmg_cad_lim_inf_pub)
                    .AddWithValue("@P_c_cmg_rd_text_resolucion", P_c_cmg_rd_text_resolucion)
                    .AddWithValue("@P_c_cmg_rd_text_publicacion", P_c_cmg_rd_text_publicacion)
                    .AddWithValue("@P_c_cmg_estruc_resolucion", P_c_cmg_estruc_resolucion)
                    ' The 0 makes the parameter an Int32, and the Output direction lets the
                    ' procedure return its error code here.
                    .AddWithValue("@P_Error", 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                ' Any nonzero code is logged with the number and turned into False.
                If .Parameters("@P_Error").Value <> 0 Then
                    GlobalState.LogError(Err.Source, "Error Número: " & .Parameters("@P_Error").Value, "")
                    Return False
                End If
            End With

            Return True
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' Runs on success and failure alike, so the shared command never keeps this method's
            ' parameters.
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function
    ''' <summary>
    ''' Calls Sp_creacion_Candidatos_por_DiaRango once per day, passing that day and the given text.
    ''' </summary>
    Private Sub P_funCrearTablaCadidatoPorRango(ByVal P_ConsultaVC As String)

        Dim N_lista As Dictionary(Of String, String)
        Try
            Dim N_query As String = ""
            N_lista = New Dictionary(Of String, String)
            Dim n_v1_fecha_Inicio, n_v1_fecha_Fin As Date

            n_v1_fecha_Inicio = GlobalState.StartDate
            ' The end is DisplayMode years after StartDate, less one day: with DisplayMode 1 and a
            ' start on a year's first day, the end is that year's last day, giving 365 or 366
            ' calls; with DisplayMode 0 or less the end falls before the start and the loop never
            ' runs.
            n_v1_fecha_Fin = DateAdd(DateInterval.Year, GlobalState.DisplayMode, n_v1_fecha_Inicio)
            n_v1_fecha_Fin = DateAdd(DateInterval.Day, -1, n_v1_fecha_Fin)

            ' Both ends are inclusive. A failure on any day stops the remaining days, and the
            ' error is logged and passed on to the caller.
            While n_v1_fecha_Inicio <= n_v1_fecha_Fin
                N_query = "Sp_creacion_Candidatos_por_DiaRango"
                ' The dictionary is reused each day; without Clear the second Add of the same key
                ' would throw.
                N_lista.Clear()
                ' The day is sent as text from RegionalFormats.FormatDisplayDate applied to CStr
                ' of the date, which follows the current culture.
                N_lista.Add("@P_fecha_registro", RegionalFormats.FormatDisplayDate(CStr(n_v1_fecha_Inicio), False))
                N_lista.Add("@P_ConsultaVC", P_ConsultaVC)
                ' A False result becomes an exception carrying the procedure name, so the Catch
                ' logs it and rethrows.
                If Not DataAccess.ExecuteNonQueryWithParams(N_query, N_lista) Then Throw New ApplicationException(N_query)
                n_v1_fecha_Inicio = DateAdd(DateInterval.Day, 1, n_v1_fecha_Inicio)
            End While
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Throw
        Finally
            N_lista = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Returns True even when no row matches; the fields then keep their current values. Only the
    ''' first row is read.
    ''' </summary>
    Public Function Load() As Boolean

        Try

            Dim C_query As String
            With GlobalState.DatabaseCommand
                C_query = ProcessMemoryHelper.ResolveName(19544)
                .CommandType = CommandType.Text
                .CommandText = C_query
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@P_c_cmg_codigo", P_c_cmg_codigo)
                GlobalState.DatabaseReader = .ExecuteReader()

                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()
                    ' Concatenating "" turns a DBNull column into an empty string instead of
                    ' throwing.
                    P_c_cmg_descripcion = GlobalState.DatabaseReader.Item("Vc_mycd_descripcion") & ""
                    P_c_cmg_abreviatura = GlobalState.DatabaseReader.Item("Vc_mycd_abreviatura") & ""
                    P_c_cmg_estado = GlobalState.DatabaseReader.Item("Vc_mycd_detalle_categoria") & ""
                    P_c_cmg_cad_edad_fin = Val(GlobalState.DatabaseReader.Item("Ic_mycd_cad_lim_sup_res"))
                    ' A null column becomes 0; both IIf branches are evaluated, which is harmless
                    ' here because both only read the reader.
                    P_c_cmg_cad_edad_ini = IIf(IsDBNull(GlobalState.DatabaseReader.Item("Ic_mycd_cad_fec_resolu")), 0, GlobalState.DatabaseReader.Item("Ic_mycd_cad_fec_resolu"))
                    ' The column value is converted to Byte, so a value outside 0 to 255 throws
                    ' and Load returns False.
                    P_c_cmg_cad_fec_resolu = GlobalState.DatabaseReader.Item("Ic_mycd_cad_r_d_t_a")
                    P_c_cmg_cad_fec_publica = GlobalState.DatabaseReader.Item("Ic_mycd_cad_fec_publica")
                    P_c_cmg_cad_sts_edad_ini = Val(GlobalState.DatabaseReader.Item("ic_mycd_cad_sub_edad_ini"))
                    P_c_cmg_cad_sts_edad_fin = Val(GlobalState.DatabaseReader.Item("ic_mycd_cad_sub_edad_fin"))
                    P_c_cmg_cad_lim_inf_res = Val(GlobalState.DatabaseReader.Item("ic_mycd_cad_lim_inf_res"))
                    ' Reads the same column as the line filling P_c_cmg_cad_edad_fin, so both
                    ' fields hold the same value after Load.
                    P_c_cmg_cad_lim_sup_res = Val(GlobalState.DatabaseReader.Item("ic_mycd_cad_lim_sup_res"))
                    P_c_cmg_cad_lim_inf_pub = Val(GlobalState.DatabaseReader.Item("ic_mycd_cad_lim_inf_pub"))
                    P_c_cmg_rd_text_resolucion = GlobalState.DatabaseReader.Item("ic_codigo_rbtfecha_resolu")
                    P_c_cmg_rd_text_publicacion = GlobalState.DatabaseReader.Item("ic_codigo_rbtfecha_publi")
                End If
            End With

            Return True
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' The reader must be closed before the shared connection can run another command.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function


    ''' <summary>
    ''' Each non-empty argument loses its last character, has every "]" doubled and is wrapped in
    ''' brackets: "abc," becomes "[abc]" and "a]b," becomes "[a]]b]". The result follows
    ''' "minimi_pequenio = " and goes to DataAccess.ExecuteNonQuery.
    ''' </summary>
    Public Sub ArchiveFiles(ByVal P_Llave_Sublista As String, ByVal P_Llave_Sublista_V1 As String)
        Try
            If P_Llave_Sublista <> "" Then
                ' A one-character argument leaves nothing after trimming and becomes "[]".
                P_Llave_Sublista = "[" & Replace(Mid(P_Llave_Sublista, 1, Len(P_Llave_Sublista) - 1), "]", "]]") & "]"

                Dim N_condicion As String = "minimi_pequenio = " & P_Llave_Sublista

                DataAccess.ExecuteNonQuery(N_condicion)
            End If
            If P_Llave_Sublista_V1 <> "" Then
                P_Llave_Sublista_V1 = "[" & Replace(Mid(P_Llave_Sublista_V1, 1, Len(P_Llave_Sublista_V1) - 1), "]", "]]") & "]"

                Dim N_condicion As String = "minimi_pequenio = " & P_Llave_Sublista_V1

                DataAccess.ExecuteNonQuery(N_condicion)
            End If
        Catch ex As Exception
            ' Errors are logged and not passed on, and a failure on the first argument skips the
            ' second.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' True means DataAccess.RecordExists found no match for the description and abbreviation; a
    ''' match or any error gives False.
    ''' </summary>
    Public Function CheckDuplicate() As Boolean
        Try
            Dim C_query As String = ProcessMemoryHelper.ResolveName(19636)
            ' For a nonzero code, the extra text is appended before the query runs.
            If P_c_cmg_codigo <> 0 Then
                C_query &= ProcessMemoryHelper.ResolveName(19640)
            End If
            If Not DataAccess.RecordExists(C_query, P_c_cmg_descripcion, P_c_cmg_abreviatura, P_c_cmg_codigo) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Each Get/Set pair reads or writes one field without checks, under a name that differs from
    ''' the field's: GetName returns P_c_cmg_descripcion and GetDescription returns
    ''' P_c_cmg_abreviatura.
    ''' </summary>
    Public Function GetId() As Integer
        Return Me.P_c_cmg_codigo
    End Function

    Public Sub SetId(ByVal value As Integer)
        Me.P_c_cmg_codigo = value
    End Sub

    Public Function GetName() As String
        Return Me.P_c_cmg_descripcion
    End Function

    Public Sub SetName(ByVal value As String)
        Me.P_c_cmg_descripcion = value
    End Sub

    Public Function GetDescription() As String
        Return Me.P_c_cmg_abreviatura
    End Function

    Public Sub SetDescription(ByVal value As String)
        Me.P_c_cmg_abreviatura = value
    End Sub

    Public Function GetLocation() As String
        Return Me.P_c_cmg_estado
    End Function

    Public Sub SetLocation(ByVal value As String)
        Me.P_c_cmg_estado = value
    End Sub

    Public Function GetNumber() As Integer
        Return Me.P_c_cmg_cad_edad_fin
    End Function

    Public Sub SetNumber(ByVal value As Integer)
        Me.P_c_cmg_cad_edad_fin = value
    End Sub

    Public Function GetVersion() As Integer
        Return Me.P_c_cmg_cad_edad_ini
    End Function

    Public Sub SetVersion(ByVal value As Integer)
        Me.P_c_cmg_cad_edad_ini = value
    End Sub

    ''' <summary>
    ''' These Byte accessors accept only 0 to 255; Load converts columns into the same fields.
    ''' </summary>
    Public Function GetLevel() As Byte
        Return Me.P_c_cmg_cad_fec_resolu
    End Function

    Public Sub SetLevel(ByVal value As Byte)
        Me.P_c_cmg_cad_fec_resolu = value
    End Sub

    Public Function GetMode() As Byte
        Return Me.P_c_cmg_cad_fec_publica
    End Function

    Public Sub SetMode(ByVal value As Byte)
        Me.P_c_cmg_cad_fec_publica = value
    End Sub

    Public Function GetCopies() As Integer
        Return Me.P_c_cmg_cad_sts_edad_ini
    End Function

    Public Sub SetCopies(ByVal value As Integer)
        Me.P_c_cmg_cad_sts_edad_ini = value
    End Sub

    Public Function GetMargin() As Integer
        Return Me.P_c_cmg_cad_sts_edad_fin
    End Function

    Public Sub SetMargin(ByVal value As Integer)
        Me.P_c_cmg_cad_sts_edad_fin = value
    End Sub

    Public Function GetSpacing() As Integer
        Return Me.P_c_cmg_cad_lim_inf_res
    End Function

    Public Sub SetSpacing(ByVal value As Integer)
        Me.P_c_cmg_cad_lim_inf_res = value
    End Sub

    Public Function GetPadding() As Integer
        Return Me.P_c_cmg_cad_lim_sup_res
    End Function

    Public Sub SetPadding(ByVal value As Integer)
        Me.P_c_cmg_cad_lim_sup_res = value
    End Sub

    Public Function GetIndent() As Integer
        Return Me.P_c_cmg_cad_lim_inf_pub
    End Function

    Public Sub SetIndent(ByVal value As Integer)
        Me.P_c_cmg_cad_lim_inf_pub = value
    End Sub

    ''' <summary>
    ''' Holds P_c_cmg_estruc_resolucion, the text Save passes both to the range routine and to the
    ''' main procedure.
    ''' </summary>
    Public Function GetNote() As String
        Return Me.P_c_cmg_estruc_resolucion
    End Function

    Public Sub SetNote(ByVal value As String)
        Me.P_c_cmg_estruc_resolucion = value
    End Sub

    Public Function GetScale() As Integer
        Return Me.P_c_cmg_rd_text_resolucion
    End Function

    Public Sub SetScale(ByVal value As Integer)
        Me.P_c_cmg_rd_text_resolucion = value
    End Sub

    Public Function GetZoom() As Integer
        Return Me.P_c_cmg_rd_text_publicacion
    End Function

    Public Sub SetZoom(ByVal value As Integer)
        Me.P_c_cmg_rd_text_publicacion = value
    End Sub

    ''' <summary>
    ''' Runs a stored procedure for the given code with two output parameters; it does not use
    ''' P_c_cmg_codigo.
    ''' </summary>
    Public Function Delete(ByVal P_codigo As Integer) As Boolean

        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(19644)
                With .Parameters
                    .Clear()
                    .AddWithValue("@P_c_cmg_codigo", P_codigo)
                    .AddWithValue("@P_Error", 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(19656), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()

                ' A nonzero @P_Error is logged but does not change the returned value.
                If .Parameters("@P_Error").Value <> 0 Then
                    GlobalState.LogError(Err.Source, "Error Número: " & .Parameters("@P_Codigo_Error").Value, "")
                End If

                ' CBool turns any nonzero value of the returned output parameter into True and
                ' zero into False.
                Return CBool(.Parameters(ProcessMemoryHelper.ResolveName(19672)).Value)
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Inserts the column-1 value of each grid row; an exception stops the remaining rows and
    ''' leaves earlier inserts in place.
    ''' </summary>
    Public Sub ImportGrid(ByVal P_G_Gri_CriteriosBusqueda As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        'INSERTAR SUBLISTAS DE CRITERIOS DE BÚSQUEDA
        Try

            For f_int_contador As Integer = 0 To P_G_Gri_CriteriosBusqueda.RowCount - 1
                ' A new SqlCommand replaces the shared one on each row, so after the loop
                ' GlobalState.DatabaseCommand is the last row's command.
                GlobalState.DatabaseCommand = New SqlCommand
                ' The target name ends in the 1-based row number, so a grid of three rows writes
                ' to names ending in 1, 2 and 3.
                Dim C_query As String = ProcessMemoryHelper.ResolveName(19676) _
                    & (f_int_contador + 1) & _
                        " (cas_codigo,cas_descripcion)VALUES(null,@cas_descripcion)"
                With GlobalState.DatabaseCommand

                    .CommandText = C_query
                    .CommandType = CommandType.Text
                    .Connection = GlobalState.DatabaseConnection
                    .Parameters.AddWithValue("@cas_descripcion", P_G_Gri_CriteriosBusqueda.Item(1, f_int_contador).Value)
                    .ExecuteNonQuery()
                End With
            Next

        Catch ex As Exception
            GlobalState.LogError(Me.ToString & " - " & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        Finally
            ' Clears the parameters of whichever command is current, the last one created in the
            ' loop.
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Sub

End Class
