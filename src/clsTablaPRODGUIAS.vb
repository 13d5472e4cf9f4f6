' Wraps the PRODGUIAS SQL Server table as an in-memory recordset. RecargaDatosTabla, or a SELECT
' through EjecutaQry, fills the public DataTable Datos, and a cursor index with BOF/EOF flags
' walks its rows. Each move calls CargaDatos, which clears and then copies the row's columns into
' private fields exposed as properties. Callers edit those properties and call Agregar, Guardar or
' Eliminar, which build commands from the fields, run them on the shared oCon connection, and
' mirror a successful change into Datos. The connection-string properties keep provider, data
' source and oCon's string in step through OleDbConnectionStringBuilder.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class clsTablaPRODGUIAS
    ''' <summary>
    ''' Starts from sConexion; when that is empty, New puts a string built from the provider and
    ''' data source fields here instead.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    Private lcl_Tabla As String = "PRODGUIAS"
    Private lcl_DireccionDatos As String = ""
    ''' <summary>
    ''' Appended once to the connection string by EjecutaQry or RecargaDatosTabla and then emptied,
    ''' so it needs its own leading separator, as in ";Integrated Security=True".
    ''' </summary>
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 means no current row; RecargaDatosTabla resets it to 0 or -1 depending on whether rows
    ''' were loaded.
    ''' </summary>
    Private lcl_Indice As Int32 = -1
    ''' <summary>
    ''' Set only by RecargaDatosTabla and CuentaRegistros, so rows added or removed by Agregar and
    ''' Eliminar leave it behind Datos.Rows.Count until CuentaRegistros is called.
    ''' </summary>
    Private lcl_CantidadRegistros As Int32
    ''' <summary>
    ''' Changed only by the Move methods; the Indice setter, CargaDatos and Buscar leave both flags
    ''' as they were.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' Holds SqlParameter objects that EjecutaQry attaches to its command for one call; the
    ''' collection itself keeps them afterwards.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "ID"
    ''' <summary>
    ''' Working copy of the table; Agregar, Guardar and Eliminar update it after a successful server
    ''' change instead of reloading.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' Opened and closed inside each database method.
    ''' </summary>
    Public oCon As New SqlConnection

    Private lcl_Nuevo As Boolean = False
    '<<<<<<<  Propiedades Extras
    Public Function ProximoID() As Int64
        oCon.Open()
        Dim oDA As New SqlDataAdapter("", oCon)
        Dim oTB As New DataTable
        ProximoID = 1
        oDA.SelectCommand.CommandText = "SELECT TOP 1 ID FROM PRODGUIAS ORDER BY ID DESC"
        Try
            oDA.Fill(oTB)
        Finally
            oCon.Close()
        End Try
        If oTB.Rows.Count > 0 Then
            ProximoID = oTB.Rows(0).Item(0) + 1
        End If
        oCon.Close()
    End Function
    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property
    ' control de registro nuevo o existente
    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property
    ''' <summary>
    ''' Only the fields are cleared; Datos and lcl_Indice stay as they were, which lets Cancelar
    ''' reload the row that was current.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        Call LimpiaDatos()
    End Sub
    ''' <summary>
    ''' Reloads the current record from Datos, which keeps its loaded rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        Call LimpiaDatos()
        Call CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Counts the rows now in Datos, unlike CantidadRegistros, which is recorded at load time.
    ''' </summary>
    Public ReadOnly Property Count() As Int32
        Get
            Count = Datos.Rows.Count
        End Get
    End Property

    Public ReadOnly Property BOF() As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property
    Public Property Indice() As Int32
        Get
            Indice = lcl_Indice
        End Get
        Set(ByVal value As Int32)
            ' Only values above the recorded count are ignored. A negative value or one equal to
            ' the count is stored, and CargaDatos then leaves the fields cleared; with 5 rows,
            ' setting 5 gives lcl_Indice 5 and empty fields.
            If value > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = value
            Call CargaDatos(value)
        End Set
    End Property
    ''' <summary>
    ''' Clears first, so an empty table or an index outside 0 to Count-1 leaves zeros and empty
    ''' strings. Each column is copied only if Datos has it, so a narrower SELECT from EjecutaQry
    ''' still loads, and DBNull becomes 0 or "". lcl_Indice is not changed here, which lets Buscar
    ''' load a row without moving the cursor.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Int32)
        Call LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        If Datos.Columns.Contains("ID") Then lcl_ID = IIf(IsDBNull(Datos.Rows(vIndice).Item("ID")), 0, Datos.Rows(vIndice).Item("ID"))
        If Datos.Columns.Contains("IDDOCUMENTO") Then lcl_IDDOCUMENTO = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDDOCUMENTO")), 0, Datos.Rows(vIndice).Item("IDDOCUMENTO"))
        If Datos.Columns.Contains("NUDO") Then lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDO")), "", Datos.Rows(vIndice).Item("NUDO"))
        If Datos.Columns.Contains("EMISOR") Then lcl_EMISOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMISOR")), "", Datos.Rows(vIndice).Item("EMISOR"))
        ' Values are converted implicitly to the field's type, so a date or number read into a
        ' String field takes its current-culture text form.
        If Datos.Columns.Contains("FECHA") Then lcl_FECHA = IIf(IsDBNull(Datos.Rows(vIndice).Item("FECHA")), "", Datos.Rows(vIndice).Item("FECHA"))
        If Datos.Columns.Contains("CODIGO") Then lcl_CODIGO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CODIGO")), "", Datos.Rows(vIndice).Item("CODIGO"))
        If Datos.Columns.Contains("NOMBRE") Then lcl_NOMBRE = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOMBRE")), "", Datos.Rows(vIndice).Item("NOMBRE"))
        If Datos.Columns.Contains("CANTIDAD") Then lcl_CANTIDAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("CANTIDAD")), 0, Datos.Rows(vIndice).Item("CANTIDAD"))
        If Datos.Columns.Contains("UNIDAD") Then lcl_UNIDAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("UNIDAD")), "", Datos.Rows(vIndice).Item("UNIDAD"))
        If Datos.Columns.Contains("PUNITARIO") Then lcl_PUNITARIO = IIf(IsDBNull(Datos.Rows(vIndice).Item("PUNITARIO")), 0, Datos.Rows(vIndice).Item("PUNITARIO"))
        If Datos.Columns.Contains("TOTAL") Then lcl_TOTAL = IIf(IsDBNull(Datos.Rows(vIndice).Item("TOTAL")), 0, Datos.Rows(vIndice).Item("TOTAL"))
    End Sub
    ''' <summary>
    ''' At or past the last row it sets EOF and stays put; with 3 rows and index 2, EOF becomes True
    ''' and the index stays 2. From -1 with rows present it moves to row 0.
    ''' </summary>
    Public Sub MoveNext()
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        Call CargaDatos(lcl_Indice)
    End Sub
    Public Sub MovePrevious()
        ' At row 0 or at -1 it only sets BOF; the index and fields are unchanged.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        End If
        lcl_EOF = False
        lcl_BOF = False
        lcl_Indice = lcl_Indice - 1
        Call CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveLast()
        ' An empty table sets both flags and leaves the index unchanged.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = Datos.Rows.Count - 1
        Call CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = 0
        Call CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Text fields become "" rather than Nothing, which the Replace call on NOMBRE in Agregar
    ''' relies on.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_ID = 0
        lcl_IDDOCUMENTO = 0
        lcl_NUDO = ""
        lcl_EMISOR = ""
        lcl_FECHA = ""
        lcl_CODIGO = ""
        lcl_NOMBRE = ""
        lcl_CANTIDAD = 0
        lcl_UNIDAD = ""
        lcl_PUNITARIO = 0
        lcl_TOTAL = 0
    End Sub

    ''' <summary>
    ''' Key used in the WHERE clause of Guardar and Eliminar, by Buscar with one argument, and sent
    ''' as the ID column by Agregar.
    ''' </summary>
    Private lcl_ID As Int32
    Property ID() As Int32
        Get
            ID = lcl_ID
        End Get
        Set(ByVal value As Int32)
            lcl_ID = value
        End Set
    End Property

    Private lcl_IDDOCUMENTO As Int32
    Property IDDOCUMENTO() As Int32
        Get
            IDDOCUMENTO = lcl_IDDOCUMENTO
        End Get
        Set(ByVal value As Int32)
            lcl_IDDOCUMENTO = value
        End Set
    End Property

    Private lcl_NUDO As String
    Property NUDO() As String
        Get
            NUDO = lcl_NUDO
        End Get
        Set(ByVal value As String)
            lcl_NUDO = value
        End Set
    End Property

    Private lcl_EMISOR As String
    Property EMISOR() As String
        Get
            EMISOR = lcl_EMISOR
        End Get
        Set(ByVal value As String)
            lcl_EMISOR = value
        End Set
    End Property

    ''' <summary>
    ''' Held as text and sent to the server as a string parameter.
    ''' </summary>
    Private lcl_FECHA As String
    Property FECHA() As String
        Get
            FECHA = lcl_FECHA
        End Get
        Set(ByVal value As String)
            lcl_FECHA = value
        End Set
    End Property

    Private lcl_CODIGO As String
    Property CODIGO() As String
        Get
            CODIGO = lcl_CODIGO
        End Get
        Set(ByVal value As String)
            lcl_CODIGO = value
        End Set
    End Property

    Private lcl_NOMBRE As String
    Property NOMBRE() As String
        Get
            NOMBRE = lcl_NOMBRE
        End Get
        Set(ByVal value As String)
            lcl_NOMBRE = value
        End Set
    End Property

    Private lcl_CANTIDAD As Double
    Property CANTIDAD() As Double
        Get
            CANTIDAD = lcl_CANTIDAD
        End Get
        Set(ByVal value As Double)
            lcl_CANTIDAD = value
        End Set
    End Property

    Private lcl_UNIDAD As String
    Property UNIDAD() As String
        Get
            UNIDAD = lcl_UNIDAD
        End Get
        Set(ByVal value As String)
            lcl_UNIDAD = value
        End Set
    End Property

    Private lcl_PUNITARIO As Double
    Property PUNITARIO() As Double
        Get
            PUNITARIO = lcl_PUNITARIO
        End Get
        Set(ByVal value As Double)
            lcl_PUNITARIO = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing in the class computes TOTAL from CANTIDAD and PUNITARIO; callers set it.
    ''' </summary>
    Private lcl_TOTAL As Double
    Property TOTAL() As Double
        Get
            TOTAL = lcl_TOTAL
        End Get
        Set(ByVal value As Double)
            lcl_TOTAL = value
        End Set
    End Property

    '=============================================================
    ReadOnly Property CantidadRegistros() As Int32
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property
    ''' <summary>
    ''' The full string, including any Provider keyword, goes to oCon as given, so it has to be
    ''' valid for SqlConnection; Provider and Data Source are also kept separately for the two
    ''' setters below.
    ''' </summary>
    Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            Dim oCS As New OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCS.Provider
            lcl_DireccionDatos = oCS.DataSource
            oCon.ConnectionString = value
        End Set
    End Property
    ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property
    Property ProveedorDeDatos() As String
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            ' Rebuilds the string from only the stored data source and the new provider, so other
            ' keywords from an earlier ConnectionString, such as credentials, are dropped.
            ' lcl_ConnectionString keeps the Provider keyword, while oCon gets the same string
            ' with Provider removed.
            lcl_ProveedorDeDatos = value
            Dim oCS As New OleDbConnectionStringBuilder()
            oCS.DataSource = lcl_DireccionDatos
            oCS.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = oCS.ConnectionString
            oCS.Remove("Provider")
            oCon.ConnectionString = oCS.ConnectionString
        End Set
    End Property
    Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            ' Same rebuild as ProveedorDeDatos, starting from the new data source.
            lcl_DireccionDatos = value
            Dim oCS As New OleDbConnectionStringBuilder()
            oCS.DataSource = lcl_DireccionDatos
            oCS.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = oCS.ConnectionString
            oCS.Remove("Provider")
            oCon.ConnectionString = oCS.ConnectionString
        End Set
    End Property
    Property ParametrosConexion() As String
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            lcl_ParametrosConexion = value
        End Set
    End Property
    '==========================================================================================================================
    'Buscadores
    Public Function Buscar(ByVal sValorClave As String) As Int32

        ' The quoted value is compared with the ID column, so "12" finds the row whose ID is 12.
        Dim fila_encontrada() As DataRow = Datos.Select("ID = '" & sValorClave & "'")
        Buscar = fila_encontrada.Count
        If Buscar > 0 Then Call CargaDatos(Datos.Rows.IndexOf(fila_encontrada(0)))

    End Function
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Int32

        ' The column name is bracketed and single quotes in the value are doubled, so O'Neil
        ' matches literally.
        Dim fila_encontrada() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        Buscar = fila_encontrada.Count
        If Buscar > 0 Then Call CargaDatos(Datos.Rows.IndexOf(fila_encontrada(0)))

    End Function
    Public Function Buscar(ByVal iValorClave As Int32, ByVal sCampo As String) As Int32

        ' The integer is placed in the filter unquoted.
        Dim fila_encontrada() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Buscar = fila_encontrada.Count
        If Buscar > 0 Then Call CargaDatos(Datos.Rows.IndexOf(fila_encontrada(0)))

    End Function
    Public Function Buscar(ByVal lValorClave As Int64, ByVal sCampo As String) As Int32

        Dim fila_encontrada() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Buscar = fila_encontrada.Count
        If Buscar > 0 Then Call CargaDatos(Datos.Rows.IndexOf(fila_encontrada(0)))

    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Int32

        ' The Double is turned into text with the current culture's decimal separator, unlike the
        ' SQL built by Agregar and Guardar, which goes through CorrigeDecimal.
        Dim fila_encontrada() As DataRow = Datos.Select("[" & sCampo & "] = '" & dValorClave & "'")
        Buscar = fila_encontrada.Count
        If Buscar > 0 Then Call CargaDatos(Datos.Rows.IndexOf(fila_encontrada(0)))

    End Function
    ''' <summary>
    ''' Returns the first column of the last row plus one, or 0 for an empty table; with 7 in that
    ''' row the result is 8.
    ''' </summary>
    Private Function NuevoIndice() As Int32
        NuevoIndice = 0
        If Datos.Rows.Count = 0 Then
            NuevoIndice = 0
        Else
            NuevoIndice = Datos.Rows.Item(Datos.Rows.Count - 1).Item(0) + 1
        End If
    End Function
    ''' <summary>
    ''' Inserts the current fields as a new row, including lcl_ID, so the caller sets ID first, for
    ''' example from ProximoID. Returns rows affected, or 0 after showing the error. On success it
    ''' either reloads an empty Datos and moves to the first row, or appends a copy of the fields
    ''' without moving the cursor. Nuevo is cleared only on success.
    ''' </summary>
    Public Function Agregar() As Int32

        oCon.Open()
        Dim oDA As New SqlDataAdapter("", oCon)
        Dim oDr As DataRow
        With oDA
            ' Integers go into the SQL text as they are and Doubles go through CorrigeDecimal, so
            ' 1,5 under a comma culture is written as 1.5. The text fields travel as parameters.
            .InsertCommand = New SqlClient.SqlCommand("INSERT INTO PRODGUIAS (ID,IDDOCUMENTO,NUDO,EMISOR,FECHA,CODIGO,NOMBRE,CANTIDAD,UNIDAD,PUNITARIO,TOTAL)" & _
            "VALUES(" & _
            lcl_ID & "," & lcl_IDDOCUMENTO & ",@NUDO,@EMISOR,@FECHA,@CODIGO,@NOMBRE," & CorrigeDecimal(lcl_CANTIDAD) & ",@UNIDAD," & CorrigeDecimal(lcl_PUNITARIO) & "," & CorrigeDecimal(lcl_TOTAL) & ")", oCon)
            ' If(...) turns Nothing into "", because a parameter whose value is Nothing would be
            ' treated by SqlClient as not supplied.
            .InsertCommand.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
            .InsertCommand.Parameters.AddWithValue("@EMISOR", If(lcl_EMISOR, ""))
            .InsertCommand.Parameters.AddWithValue("@FECHA", If(lcl_FECHA, ""))
            .InsertCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            ' Replace is called on lcl_NOMBRE directly, so it must hold a string. Each single
            ' quote is stored on the server as a double-quote character, so O'Neil is saved as
            ' O"Neil, while the row added to Datos below keeps the original text.
            .InsertCommand.Parameters.AddWithValue("@NOMBRE", lcl_NOMBRE.Replace("'", """"))
            .InsertCommand.Parameters.AddWithValue("@UNIDAD", If(lcl_UNIDAD, ""))
            Try
                Agregar = .InsertCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox(ex.Message)
                Agregar = 0
            End Try
        End With
        oDA.Dispose()
        oCon.Close()
        ' After a failure, Datos and the Nuevo flag are left as they were.
        If Agregar = 0 Then Exit Function

        ' A Datos that has never been filled has no columns to assign to, so the table is reloaded
        ' from the server instead of receiving a new row.
        If Datos.Rows.Count = 0 Then
            Call RecargaDatosTabla()
            Call MoveFirst()
            lcl_Nuevo = False
        Else
            ' The new row is appended at the end; lcl_Indice, the fields and CantidadRegistros
            ' stay unchanged.
            oDr = Datos.NewRow
            oDr.BeginEdit()
            oDr("ID") = lcl_ID
            oDr("IDDOCUMENTO") = lcl_IDDOCUMENTO
            oDr("NUDO") = lcl_NUDO
            oDr("EMISOR") = lcl_EMISOR
            oDr("FECHA") = lcl_FECHA
            oDr("CODIGO") = lcl_CODIGO
            oDr("NOMBRE") = lcl_NOMBRE
            oDr("CANTIDAD") = lcl_CANTIDAD
            oDr("UNIDAD") = lcl_UNIDAD
            oDr("PUNITARIO") = lcl_PUNITARIO
            oDr("TOTAL") = lcl_TOTAL
            oDr.EndEdit()
            Datos.Rows.Add(oDr)
            lcl_Nuevo = False
        End If
    End Function
    ''' <summary>
    ''' Updates the server row whose ID equals lcl_ID. The SET list writes ID back with that same
    ''' value. Returns rows affected, which is 0 when no row has that ID or when the command fails
    ''' after showing the error.
    ''' </summary>
    Public Function Guardar() As Int32

        Dim Linea() As DataRow
        oCon.Open()
        Dim oDA As New SqlDataAdapter("", oCon)
        With oDA
            .UpdateCommand = New SqlClient.SqlCommand("UPDATE PRODGUIAS SET PRODGUIAS.ID = " & lcl_ID & ", PRODGUIAS.IDDOCUMENTO = " & lcl_IDDOCUMENTO & ", PRODGUIAS.NUDO = @NUDO, PRODGUIAS.EMISOR = @EMISOR, PRODGUIAS.FECHA = @FECHA, PRODGUIAS.CODIGO = @CODIGO, PRODGUIAS.NOMBRE = @NOMBRE, PRODGUIAS.CANTIDAD = " & CorrigeDecimal(lcl_CANTIDAD) & ", PRODGUIAS.UNIDAD = @UNIDAD, PRODGUIAS.PUNITARIO = " & CorrigeDecimal(lcl_PUNITARIO) & ", PRODGUIAS.TOTAL = " & CorrigeDecimal(lcl_TOTAL) & " WHERE PRODGUIAS.ID = " & lcl_ID & "", oCon)
            .UpdateCommand.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
            .UpdateCommand.Parameters.AddWithValue("@EMISOR", If(lcl_EMISOR, ""))
            .UpdateCommand.Parameters.AddWithValue("@FECHA", If(lcl_FECHA, ""))
            .UpdateCommand.Parameters.AddWithValue("@CODIGO", If(lcl_CODIGO, ""))
            ' NOMBRE is sent unchanged here, without the quote replacement that Agregar applies.
            .UpdateCommand.Parameters.AddWithValue("@NOMBRE", If(lcl_NOMBRE, ""))
            .UpdateCommand.Parameters.AddWithValue("@UNIDAD", If(lcl_UNIDAD, ""))
            Try
                Guardar = .UpdateCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox(ex.Message)
                Guardar = 0
            End Try
        End With
        oDA.Dispose()
        oCon.Close()
        If Guardar = 0 Then Exit Function

        ' Copies the saved values into the matching row of Datos so the in-memory table matches
        ' the server without reloading. Without a row with lcl_ID in Datos only the server is
        ' updated. AcceptChanges leaves the row marked as unchanged.
        Linea = Datos.Select("ID = " & lcl_ID)
        If Linea.Length = 0 Then Exit Function

        Linea(0).BeginEdit()
        Linea(0)("ID") = lcl_ID
        Linea(0)("IDDOCUMENTO") = lcl_IDDOCUMENTO
        Linea(0)("NUDO") = lcl_NUDO
        Linea(0)("EMISOR") = lcl_EMISOR
        Linea(0)("FECHA") = lcl_FECHA
        Linea(0)("CODIGO") = lcl_CODIGO
        Linea(0)("NOMBRE") = lcl_NOMBRE
        Linea(0)("CANTIDAD") = lcl_CANTIDAD
        Linea(0)("UNIDAD") = lcl_UNIDAD
        Linea(0)("PUNITARIO") = lcl_PUNITARIO
        Linea(0)("TOTAL") = lcl_TOTAL
        Linea(0).EndEdit()
        Linea(0).AcceptChanges()

    End Function
    ''' <summary>
    ''' Deletes the server row with lcl_ID and returns rows affected. The fields and lcl_Indice are
    ''' left unchanged, so they still show the deleted record. With 3 rows at index 2, the index
    ''' then lies past the last row, and MoveNext only sets EOF.
    ''' </summary>
    Public Function Eliminar() As Int32

        Dim Linea() As DataRow
        oCon.Open()
        Dim oDA As New SqlDataAdapter("", oCon)
        ' The row with lcl_ID is removed from Datos as well, when the delete succeeds and that row
        ' is present.
        oDA.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM PRODGUIAS WHERE ID = " & lcl_ID & "", oCon)
        Try
            Eliminar = oDA.DeleteCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            Eliminar = 0
        End Try
        Linea = Datos.Select("ID = " & lcl_ID.ToString)
        If Eliminar <> 0 AndAlso Linea.Length > 0 Then Datos.Rows.Remove(Linea(0))
        oDA.Dispose()
        oCon.Close()

    End Function
    ''' <summary>
    ''' Runs caller-supplied SQL on oCon. A SELECT replaces the rows of Datos and returns the row
    ''' count, and the other kinds return rows affected. On an error it shows a message and returns
    ''' 0. lcl_Indice, the fields and CantidadRegistros are not updated after a SELECT.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Int32

        Dim oDa As SqlDataAdapter
        EjecutaQry = 0
        ' Pending connection parameters are appended once and then emptied, so later calls do not
        ' append them again.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        oDa = New SqlDataAdapter("", oCon)
        Dim oPar As SqlClient.SqlParameter
        For Each oPar In lcl_Parametros
            oDa.SelectCommand.Parameters.Add(oPar)
        Next
        ' The statement kind is chosen from its first six characters, lowercased. Any other start,
        ' such as leading spaces or EXEC, runs nothing and returns 0. The entries in Parametros
        ' are added only to SelectCommand, which the other statement kinds reuse.
        Select Case LCase(Left(StringQry, 6))
            Case Is = "select"
                oDa.SelectCommand.CommandText = StringQry
                ' Only rows are cleared; Fill adds any new columns from the result, so Datos can
                ' keep columns from earlier loads that this query does not return.
                Datos.Rows.Clear()
                Try
                    EjecutaQry = oDa.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case Is = "insert"
                ' Reuses the SelectCommand object so the parameters added from Parametros apply to
                ' this statement.
                oDa.InsertCommand = oDa.SelectCommand
                oDa.InsertCommand.CommandText = StringQry
                Try
                    EjecutaQry = oDa.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case Is = "update"
                oDa.UpdateCommand = oDa.SelectCommand
                oDa.UpdateCommand.CommandText = StringQry
                Try
                    EjecutaQry = oDa.UpdateCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case Is = "delete"
                oDa.DeleteCommand = oDa.SelectCommand
                oDa.DeleteCommand.CommandText = StringQry
                Try
                    EjecutaQry = oDa.DeleteCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' Removing the parameters from the command lets the same SqlParameter objects be added
        ' again on the next call, since a SqlParameter can belong to only one collection at a
        ' time.
        oDa.SelectCommand.Parameters.Clear()
        oDa.Dispose()
        oCon.Close()

    End Function
    ''' <summary>
    ''' Field initializers have already run, so the fallback string is built from an empty data
    ''' source and provider, and it is used only when sConexion gave an empty string.
    ''' </summary>
    Public Sub New()

        Dim oCS As New OleDbConnectionStringBuilder
        oCS.DataSource = lcl_DireccionDatos
        oCS.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oCS.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString

    End Sub
    ''' <summary>
    ''' Loads every row of PRODGUIAS into Datos and records the count. It sets lcl_Indice to 0 or -1
    ''' but does not load the fields or touch BOF/EOF, so callers follow it with MoveFirst or
    ''' CargaDatos. Fill opens oCon itself when it is closed and closes it again.
    ''' </summary>
    Public Sub RecargaDatosTabla()

        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        Dim oDA As New SqlDataAdapter("SELECT * FROM PRODGUIAS", oCon)
        ' Removes the rows but keeps the columns from earlier loads.
        Datos.Clear()
        lcl_CantidadRegistros = oDA.Fill(Datos)
        oDA.Dispose()
        oCon.Close()
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If

    End Sub
    ''' <summary>
    ''' Brings CantidadRegistros back in line with Datos after Agregar, Eliminar or EjecutaQry have
    ''' changed the rows.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub
    ''' <summary>
    ''' Swaps the culture's decimal separator for "." so numbers can be embedded in SQL text; under
    ''' a comma culture "3,75" becomes "3.75".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String

        Dim sc As String
        Dim vCorregida As String = ""
        sc = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sc <> "." Then
            vCorregida = Replace(vOriginal, sc, ".")
        Else
            vCorregida = vOriginal
        End If
        CorrigeDecimal = vCorregida

    End Function
    ''' <summary>
    ''' The Single is first turned into text in the current culture, and its separator is then
    ''' replaced.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim sc As String
        Dim vCorregida As String = ""
        sc = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sc <> "." Then
            vCorregida = vOriginal
            vCorregida = Replace(vCorregida, sc, ".")
        Else
            vCorregida = vOriginal
        End If
        CorrigeDecimal = vCorregida
    End Function
    ''' <summary>
    ''' Used by Agregar and Guardar; under a comma culture 1234.5 first becomes "1234,5" and is
    ''' returned as "1234.5".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String

        Dim sc As String
        Dim vCorregida As String = ""
        sc = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sc <> "." Then
            vCorregida = vOriginal
            vCorregida = Replace(vCorregida, sc, ".")
        Else
            vCorregida = vOriginal
        End If
        CorrigeDecimal = vCorregida

    End Function
End Class
'==========================================================================================================================
