''' <summary>
''' Wraps the GDOCS table for a form-style, one-row-at-a-time workflow: rows are cached in the
''' DataTable Datos, and the row at lcl_Indice is copied into the lcl_ fields that the public
''' properties read and write. Datos is filled by RecargaDatosTabla or by a select through
''' EjecutaQry. The Move methods, Indice and Buscar then choose a row and call CargaDatos. Callers
''' edit the properties and call Agregar, Guardar or Eliminar, which send the fields to the database
''' through the shared connection oCon and then patch Datos in place instead of reloading it.
''' ConnectionString, DireccionDatos and ProveedorDeDatos keep lcl_ConnectionString and oCon in
''' step, and a pending ParametrosConexion is appended once, on the next reload or query.
''' </summary>
Public Class ClsTablaGDOCS

	''' <summary>
	''' Starts from sConexion; the constructor replaces it only when it is empty, building one from
	''' lcl_DireccionDatos and lcl_ProveedorDeDatos.
	''' </summary>
	Private lcl_ConnectionString As String = sConexion
	Private ReadOnly lcl_Tabla As String = "GDOCS"
	Private lcl_DireccionDatos As String = ""
	''' <summary>
	''' Extra connection-string text, appended as is by RecargaDatosTabla or EjecutaQry and then
	''' cleared, so it is applied only once.
	''' </summary>
	Private lcl_ParametrosConexion As String
	Private lcl_ProveedorDeDatos As String = ""

	''' <summary>
	''' Reads the highest ID from the database rather than from Datos and returns it plus one, or 1
	''' when the table is empty. For example, a maximum ID of 41 gives 42. It opens oCon itself, so
	''' it must not be called while oCon is open.
	''' </summary>
	Function ProximoID() As Long
		oCon.Open()
		Dim myCmd As New SqlClient.SqlDataAdapter("", oCon)
		Dim lcl_UltimoRecibido As New DataTable
		Dim lcl_Proximo As Long = 1

		myCmd.SelectCommand.CommandText = "SELECT TOP 1 ID FROM GDOCS ORDER BY ID DESC"
		Try
			myCmd.Fill(lcl_UltimoRecibido)
		Finally
			oCon.Close()
		End Try

		If lcl_UltimoRecibido.Rows.Count > 0 Then
			' Item(0) is an Object; late binding adds 1 and the sum is converted to Long on
			' assignment.
			lcl_Proximo = lcl_UltimoRecibido.Rows(0).Item(0) + 1
		End If

		oCon.Close()
		Return lcl_Proximo
	End Function

#Region "Collection de manejo de parametros"

	''' <summary>
	''' Each item is added to the select command on every EjecutaQry call, so every item must be a
	''' SqlClient.SqlParameter or the For Each cast fails.
	''' </summary>
	Private lcl_Parametros As New Collection

	Property Parametros() As Collection
		Get
			Return lcl_Parametros
		End Get
		Set(ByVal value As Collection)
			lcl_Parametros = value
		End Set
	End Property

#End Region

#Region "Metodos para el manejo del registro agregado"

	''' <summary>
	''' Set by NuevoRegistro; cleared by Cancelar and after Agregar appends a row locally.
	''' </summary>
	Private lcl_Nuevo As Boolean = False

	Property Nuevo() As Boolean
		Get
			Return lcl_Nuevo
		End Get
		Set(ByVal value As Boolean)
			lcl_Nuevo = value
		End Set
	End Property

	''' <summary>
	''' Leaves lcl_Indice unchanged, so Cancelar can later reload the row that was current before.
	''' </summary>
	Sub NuevoRegistro()
		lcl_Nuevo = True
		LimpiaDatos()
	End Sub

	''' <summary>
	''' The fields are reloaded from the row at lcl_Indice.
	''' </summary>
	Sub Cancelar()
		lcl_Nuevo = False
		LimpiaDatos()
		CargaDatos(lcl_Indice)
	End Sub

#End Region

	''' <summary>
	''' Set from Fill in RecargaDatosTabla and by CuentaRegistros; Agregar and Eliminar change Datos
	''' without updating it, so the Indice bound follows them only after CuentaRegistros is called.
	''' </summary>
	Private lcl_CantidadRegistros As Integer
	''' <summary>
	''' BOF and EOF are changed only by the Move methods; RecargaDatosTabla, Indice and Buscar leave
	''' them as they were.
	''' </summary>
	Private lcl_BOF As Boolean
	Private lcl_EOF As Boolean
	''' <summary>
	''' Zero-based position in Datos; -1 means no current row.
	''' </summary>
	Private lcl_Indice As Integer = -1
	Private ReadOnly lcl_CampoClave As String = "ID"
	Private lcl_ID As Integer
	Private lcl_NUDO As String
	Private lcl_EMISION As String
	Private lcl_EMISOR As String
	Private lcl_NOMBRE As String
	Private lcl_RECEPTOR As String
	Private lcl_DIRECCION As String
	Private lcl_NETO As Double
	Private lcl_IVA As Double
	Private lcl_TOTAL As Double
	''' <summary>
	''' Its columns depend on the last fill, and a select through EjecutaQry may return any column
	''' set, which is why CargaDatos checks each column before reading it.
	''' </summary>
	Public Datos As New DataTable
	''' <summary>
	''' One connection shared by every database method; each opens and closes it, so these calls
	''' cannot be nested.
	''' </summary>
	Public oCon As New SqlClient.SqlConnection

	ReadOnly Property Count As Integer
		Get
			Count = Datos.Rows.Count
		End Get
	End Property

	ReadOnly Property BOF As Boolean
		Get
			BOF = lcl_BOF
		End Get
	End Property

	ReadOnly Property EOF As Boolean
		Get
			EOF = lcl_EOF
		End Get
	End Property

	''' <summary>
	''' Values above lcl_CantidadRegistros are silently ignored. A value equal to it is stored, and
	''' CargaDatos then leaves the fields cleared. With 5 rows loaded, Indice = 7 changes nothing,
	''' while Indice = 5 stores 5 and empties the fields.
	''' </summary>
	Property Indice As Integer
		Get
			Indice = lcl_Indice
		End Get
		Set(ByVal value As Integer)
			If value > lcl_CantidadRegistros Then
				Exit Property
			End If
			lcl_Indice = value
			CargaDatos(value)
		End Set
	End Property

	''' <summary>
	''' Clearing first means that an index past the end, or a column missing from Datos, leaves the
	''' default 0 or "" instead of a value from the previous row. DBNull values are mapped to the
	''' same defaults.
	''' </summary>
	Sub CargaDatos(ByVal vIndice As Integer)
		LimpiaDatos()
		If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Then
			Exit Sub
		End If

		If Datos.Columns.Contains("ID") Then
			' IIf evaluates both arguments, but reading Item is harmless on DBNull; only the
			' chosen value is converted to the field's type.
			lcl_ID = IIf(IsDBNull(Datos.Rows(vIndice).Item("ID")), 0, Datos.Rows(vIndice).Item("ID"))
		End If

		If Datos.Columns.Contains("NUDO") Then
			lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDO")), "", Datos.Rows(vIndice).Item("NUDO"))
		End If

		If Datos.Columns.Contains("EMISION") Then
			lcl_EMISION = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMISION")), "", Datos.Rows(vIndice).Item("EMISION"))
		End If

		If Datos.Columns.Contains("EMISOR") Then
			lcl_EMISOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMISOR")), "", Datos.Rows(vIndice).Item("EMISOR"))
		End If

		If Datos.Columns.Contains("NOMBRE") Then
			lcl_NOMBRE = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOMBRE")), "", Datos.Rows(vIndice).Item("NOMBRE"))
		End If

		If Datos.Columns.Contains("RECEPTOR") Then
			lcl_RECEPTOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("RECEPTOR")), "", Datos.Rows(vIndice).Item("RECEPTOR"))
		End If

		If Datos.Columns.Contains("DIRECCION") Then
			lcl_DIRECCION = IIf(IsDBNull(Datos.Rows(vIndice).Item("DIRECCION")), "", Datos.Rows(vIndice).Item("DIRECCION"))
		End If

		If Datos.Columns.Contains("NETO") Then
			lcl_NETO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NETO")), 0, Datos.Rows(vIndice).Item("NETO"))
		End If

		If Datos.Columns.Contains("IVA") Then
			lcl_IVA = IIf(IsDBNull(Datos.Rows(vIndice).Item("IVA")), 0, Datos.Rows(vIndice).Item("IVA"))
		End If

		If Datos.Columns.Contains("TOTAL") Then
			lcl_TOTAL = IIf(IsDBNull(Datos.Rows(vIndice).Item("TOTAL")), 0, Datos.Rows(vIndice).Item("TOTAL"))
		End If

	End Sub

#Region "Metodos para la navegacion del recordset"

	''' <summary>
	''' At or past the last row it sets EOF and leaves the index and fields unchanged. With 3 rows,
	''' index 1 moves to 2 with EOF False, and a further call at index 2 sets EOF True and stays at
	''' 2. EOF is therefore raised only by the call after the one that reaches the last row.
	''' </summary>
	Sub MoveNext()
		If lcl_Indice >= (Datos.Rows.Count - 1) Then
			lcl_BOF = False
			lcl_EOF = True
			Exit Sub
		Else
			lcl_BOF = False
			lcl_EOF = False
		End If
		lcl_Indice += 1
		CargaDatos(lcl_Indice)
	End Sub

	''' <summary>
	''' Mirror of MoveNext: from index 0 or -1 it sets BOF without moving or reloading.
	''' </summary>
	Sub MovePrevious()
		If lcl_Indice <= 0 Then
			lcl_BOF = True
			lcl_EOF = False
			Exit Sub
		Else
			lcl_EOF = False
			lcl_BOF = False
		End If
		lcl_Indice -= 1
		CargaDatos(lcl_Indice)
	End Sub

	''' <summary>
	''' On an empty cache both flags are set, but lcl_Indice keeps its previous value.
	''' </summary>
	Sub MoveLast()
		If Datos.Rows.Count = 0 Then
			lcl_BOF = True
			lcl_EOF = True
		Else
			lcl_BOF = False
			lcl_EOF = False
			lcl_Indice = Datos.Rows.Count - 1
			CargaDatos(lcl_Indice)
		End If
	End Sub

	''' <summary>
	''' Same as MoveLast, but positions on row 0.
	''' </summary>
	Sub MoveFirst()
		If Datos.Rows.Count = 0 Then
			lcl_BOF = True
			lcl_EOF = True
		Else
			lcl_BOF = False
			lcl_EOF = False
			lcl_Indice = 0
			CargaDatos(lcl_Indice)
		End If
	End Sub

#End Region

	''' <summary>
	''' Resets every field to the same defaults that CargaDatos substitutes for DBNull.
	''' </summary>
	Private Sub LimpiaDatos()
		lcl_ID = 0
		lcl_NUDO = ""
		lcl_EMISION = ""
		lcl_EMISOR = ""
		lcl_NOMBRE = ""
		lcl_RECEPTOR = ""
		lcl_DIRECCION = ""
		lcl_NETO = 0
		lcl_IVA = 0
		lcl_TOTAL = 0
	End Sub

#Region "Zona de Metodos Set / Get"

	''' <summary>
	''' The setters change only the fields; neither Datos nor the database changes until Agregar or
	''' Guardar runs.
	''' </summary>
	Property ID As Integer
		Get
			ID = lcl_ID
		End Get
		Set(ByVal vNew As Integer)
			lcl_ID = vNew
		End Set
	End Property

	Property NUDO As String
		Get
			NUDO = lcl_NUDO
		End Get
		Set(ByVal vNew As String)
			lcl_NUDO = vNew
		End Set
	End Property

	Property EMISION As String
		Get
			EMISION = lcl_EMISION
		End Get
		Set(ByVal vNew As String)
			lcl_EMISION = vNew
		End Set
	End Property

	Property EMISOR As String
		Get
			EMISOR = lcl_EMISOR
		End Get
		Set(ByVal vNew As String)
			lcl_EMISOR = vNew
		End Set
	End Property

	Property NOMBRE As String
		Get
			NOMBRE = lcl_NOMBRE
		End Get
		Set(ByVal vNew As String)
			lcl_NOMBRE = vNew
		End Set
	End Property

	Property RECEPTOR As String
		Get
			RECEPTOR = lcl_RECEPTOR
		End Get
		Set(ByVal vNew As String)
			lcl_RECEPTOR = vNew
		End Set
	End Property

	Property DIRECCION As String
		Get
			DIRECCION = lcl_DIRECCION
		End Get
		Set(ByVal vNew As String)
			lcl_DIRECCION = vNew
		End Set
	End Property

	Property NETO As Double
		Get
			NETO = lcl_NETO
		End Get
		Set(ByVal vNew As Double)
			lcl_NETO = vNew
		End Set
	End Property

	Property IVA As Double
		Get
			IVA = lcl_IVA
		End Get
		Set(ByVal vNew As Double)
			lcl_IVA = vNew
		End Set
	End Property

	Property TOTAL As Double
		Get
			TOTAL = lcl_TOTAL
		End Get
		Set(ByVal vNew As Double)
			lcl_TOTAL = vNew
		End Set
	End Property

	ReadOnly Property CantidadRegistros As Integer
		Get
			CantidadRegistros = lcl_CantidadRegistros
		End Get
	End Property

	Property ConnectionString() As String
		Get
			ConnectionString = lcl_ConnectionString
		End Get
		Set(ByVal value As String)
			lcl_ConnectionString = value
			' The OleDb builder is used only to pull Provider and Data Source into fields, while
			' the full original string goes to the SqlConnection. If the builder rejects the
			' string, lcl_ConnectionString already holds it but oCon keeps the old one.
			Dim ocb As New System.Data.OleDb.OleDbConnectionStringBuilder(value)
			lcl_ProveedorDeDatos = ocb.Provider
			lcl_DireccionDatos = ocb.DataSource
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
			lcl_ProveedorDeDatos = value
			' Rebuilt from Data Source only, so any other keywords from an earlier
			' ConnectionString are dropped. The provider is only stored, as the SqlConnection does
			' not accept that key.
			lcl_ConnectionString = (New System.Data.OleDb.OleDbConnectionStringBuilder With {.DataSource = lcl_DireccionDatos}).ConnectionString
			oCon.ConnectionString = lcl_ConnectionString
		End Set
	End Property

	Property DireccionDatos() As String
		Get
			DireccionDatos = lcl_DireccionDatos
		End Get
		Set(ByVal value As String)
			lcl_DireccionDatos = value
			' As with ProveedorDeDatos, the rebuilt string keeps only Data Source.
			lcl_ConnectionString = (New System.Data.OleDb.OleDbConnectionStringBuilder With {.DataSource = lcl_DireccionDatos}).ConnectionString
			oCon.ConnectionString = lcl_ConnectionString
		End Set
	End Property

	Property ParametrosConexion() As String
		Get
			ParametrosConexion = lcl_ParametrosConexion
		End Get
		Set(ByVal value As String)
			' Only stored here; it takes effect on the next RecargaDatosTabla or EjecutaQry.
			lcl_ParametrosConexion = value
		End Set
	End Property

#End Region

	''' <summary>
	''' Compares ID with a quoted value and relies on DataTable.Select to convert between types. It
	''' returns the match count and loads the first match into the fields. lcl_Indice, BOF and EOF
	''' are not changed, so a later MoveNext counts from the old position.
	''' </summary>
	Public Function Buscar(ByVal sValorClave As String) As Integer
		Dim lcl_Resultado As DataRow() = Datos.Select("ID = '" & sValorClave & "'")
		Buscar = lcl_Resultado.Count
		If Buscar > 0 Then
			CargaDatos(Datos.Rows.IndexOf(lcl_Resultado(0)))
		End If
	End Function

	Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
		' The field name is bracketed, and single quotes are doubled, so O'Neil is matched as
		' 'O''Neil'.
		Dim lcl_Resultado As DataRow() = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
		Buscar = lcl_Resultado.Count
		If Buscar > 0 Then
			CargaDatos(Datos.Rows.IndexOf(lcl_Resultado(0)))
		End If
	End Function

	Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
		' Integer and Long values print without a decimal separator, so they are compared unquoted
		' and as they are.
		Dim lcl_Resultado As DataRow() = Datos.Select("[" & sCampo & "] = " & iValorClave)
		Buscar = lcl_Resultado.Count
		If Buscar > 0 Then
			CargaDatos(Datos.Rows.IndexOf(lcl_Resultado(0)))
		End If
	End Function

	Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
		Dim lcl_Resultado As DataRow() = Datos.Select("[" & sCampo & "] = " & lValorClave)
		Buscar = lcl_Resultado.Count
		If Buscar > 0 Then
			CargaDatos(Datos.Rows.IndexOf(lcl_Resultado(0)))
		End If
	End Function

	Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
		' The Double is converted to text in the current culture, and CorrigeDecimal turns its
		' separator into the '.' that Select expressions require. For example, 12,5 under a comma
		' culture becomes 12.5.
		Dim lcl_Resultado As DataRow() = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
		Buscar = lcl_Resultado.Count
		If Buscar > 0 Then
			CargaDatos(Datos.Rows.IndexOf(lcl_Resultado(0)))
		End If
	End Function

	''' <summary>
	''' Returns the last cached row's first column plus one, or 0 when Datos is empty. The result is
	''' right only if the last row holds the highest key: a last ID of 17 gives 18.
	''' </summary>
	Private Function NuevoIndice() As Integer
		If Datos.Rows.Count = 0 Then
			NuevoIndice = 0
		Else
			NuevoIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
		End If
	End Function

	''' <summary>
	''' The insert includes ID, so the caller must set it first, for example from ProximoID. It
	''' returns the rows affected, or 0 after showing the error. lcl_Indice is not moved to the new
	''' row.
	''' </summary>
	Public Function Agregar() As Integer
		oCon.Open()
		Dim myCmd As New SqlClient.SqlDataAdapter("", oCon)
		myCmd.InsertCommand = New SqlClient.SqlCommand("INSERT INTO GDOCS (ID,NUDO,EMISION,EMISOR,NOMBRE,RECEPTOR,DIRECCION,NETO,IVA,TOTAL)" & _
													   "VALUES(@ID,@NUDO,@EMISION,@EMISOR,@NOMBRE,@RECEPTOR,@DIRECCION,@NETO,@IVA,@TOTAL)", oCon)
		myCmd.InsertCommand.Parameters.AddWithValue("@ID", lcl_ID)
		' SqlClient treats a parameter whose value is Nothing as not supplied, so string fields
		' that are Nothing are sent as "".
		myCmd.InsertCommand.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
		myCmd.InsertCommand.Parameters.AddWithValue("@EMISION", If(lcl_EMISION, ""))
		myCmd.InsertCommand.Parameters.AddWithValue("@EMISOR", If(lcl_EMISOR, ""))
		myCmd.InsertCommand.Parameters.AddWithValue("@NOMBRE", If(lcl_NOMBRE, ""))
		myCmd.InsertCommand.Parameters.AddWithValue("@RECEPTOR", If(lcl_RECEPTOR, ""))
		myCmd.InsertCommand.Parameters.AddWithValue("@DIRECCION", If(lcl_DIRECCION, ""))
		myCmd.InsertCommand.Parameters.AddWithValue("@NETO", lcl_NETO)
		myCmd.InsertCommand.Parameters.AddWithValue("@IVA", lcl_IVA)
		myCmd.InsertCommand.Parameters.AddWithValue("@TOTAL", lcl_TOTAL)
		Try
			Agregar = myCmd.InsertCommand.ExecuteNonQuery()
		Catch ex As Exception
			MsgBox(ex.Message)
			Agregar = 0
		End Try
		myCmd.Dispose()
		oCon.Close()
		' An empty cache is reloaded from the database. Otherwise a successfully inserted row is
		' appended locally without a reload.
		If Datos.Rows.Count = 0 Then
			' MoveFirst loads row 0 after the reload, which is not necessarily the row just
			' inserted.
			RecargaDatosTabla()
			MoveFirst()
		ElseIf Agregar > 0 Then
			' NewRow follows the schema of Datos, and each Item assignment throws if the column is
			' absent. Datos should therefore come from SELECT * (RecargaDatosTabla), not from a
			' select through EjecutaQry with fewer columns.
			Dim NuevaFila As DataRow = Datos.NewRow
			NuevaFila.BeginEdit()
			NuevaFila.Item("ID") = lcl_ID
			NuevaFila.Item("NUDO") = lcl_NUDO
			NuevaFila.Item("EMISION") = lcl_EMISION
			NuevaFila.Item("EMISOR") = lcl_EMISOR
			NuevaFila.Item("NOMBRE") = lcl_NOMBRE
			NuevaFila.Item("RECEPTOR") = lcl_RECEPTOR
			NuevaFila.Item("DIRECCION") = lcl_DIRECCION
			NuevaFila.Item("NETO") = lcl_NETO
			NuevaFila.Item("IVA") = lcl_IVA
			NuevaFila.Item("TOTAL") = lcl_TOTAL
			NuevaFila.EndEdit()
			Datos.Rows.Add(NuevaFila)
			lcl_Nuevo = False
		End If
	End Function

	''' <summary>
	''' The update is keyed on lcl_ID and writes the same ID back, so Guardar cannot change a row's
	''' key. It returns the rows affected, or 0 after showing the error. The cache patch below still
	''' runs in both cases and requires Datos to hold a row with lcl_ID.
	''' </summary>
	Public Function Guardar() As Integer
		oCon.Open()
		Dim myCmd As New SqlClient.SqlDataAdapter("", oCon)
		myCmd.UpdateCommand = New SqlClient.SqlCommand("UPDATE GDOCS SET " &
													   "GDOCS.ID = @ID, " &
													   "GDOCS.NUDO = @NUDO, " &
													   "GDOCS.EMISION = @EMISION, " &
													   "GDOCS.EMISOR = @EMISOR, " &
													   "GDOCS.NOMBRE = @NOMBRE, " &
													   "GDOCS.RECEPTOR = @RECEPTOR, " &
													   "GDOCS.DIRECCION = @DIRECCION, " &
													   "GDOCS.NETO = @NETO, " &
													   "GDOCS.IVA = @IVA, " &
													   "GDOCS.TOTAL = @TOTAL " &
													   "WHERE GDOCS.ID = @ID", oCon)
		myCmd.UpdateCommand.Parameters.AddWithValue("@ID", lcl_ID)
		myCmd.UpdateCommand.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
		myCmd.UpdateCommand.Parameters.AddWithValue("@EMISION", If(lcl_EMISION, ""))
		myCmd.UpdateCommand.Parameters.AddWithValue("@EMISOR", If(lcl_EMISOR, ""))
		myCmd.UpdateCommand.Parameters.AddWithValue("@NOMBRE", If(lcl_NOMBRE, ""))
		myCmd.UpdateCommand.Parameters.AddWithValue("@RECEPTOR", If(lcl_RECEPTOR, ""))
		myCmd.UpdateCommand.Parameters.AddWithValue("@DIRECCION", If(lcl_DIRECCION, ""))
		myCmd.UpdateCommand.Parameters.AddWithValue("@NETO", lcl_NETO)
		myCmd.UpdateCommand.Parameters.AddWithValue("@IVA", lcl_IVA)
		myCmd.UpdateCommand.Parameters.AddWithValue("@TOTAL", lcl_TOTAL)
		Try
			Guardar = myCmd.UpdateCommand.ExecuteNonQuery()
		Catch ex As Exception
			MsgBox(ex.Message)
			Guardar = 0
		End Try
		myCmd.Dispose()
		oCon.Close()
		Dim lcl_Fila As DataRow() = Datos.Select("ID = '" & lcl_ID & "'")
		lcl_Fila(0).BeginEdit()
		lcl_Fila(0).Item("ID") = lcl_ID
		lcl_Fila(0).Item("NUDO") = lcl_NUDO
		lcl_Fila(0).Item("EMISION") = lcl_EMISION
		lcl_Fila(0).Item("EMISOR") = lcl_EMISOR
		lcl_Fila(0).Item("NOMBRE") = lcl_NOMBRE
		lcl_Fila(0).Item("RECEPTOR") = lcl_RECEPTOR
		lcl_Fila(0).Item("DIRECCION") = lcl_DIRECCION
		lcl_Fila(0).Item("NETO") = lcl_NETO
		lcl_Fila(0).Item("IVA") = lcl_IVA
		lcl_Fila(0).Item("TOTAL") = lcl_TOTAL
		lcl_Fila(0).EndEdit()
		' Marks the patched row Unchanged, so its RowState matches the database again.
		lcl_Fila(0).AcceptChanges()
	End Function

	''' <summary>
	''' Deletes by lcl_ID and returns the rows affected. The fields still hold the deleted row and
	''' lcl_Indice is unchanged, so callers usually call a Move method afterwards.
	''' </summary>
	Public Function Eliminar() As Integer
		oCon.Open()
		Dim myCmd As New SqlClient.SqlDataAdapter("", oCon)
		myCmd.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM GDOCS " &
													   "WHERE ID = " & lcl_ID & "", oCon)
		Try
			Eliminar = myCmd.DeleteCommand.ExecuteNonQuery()
		Catch ex As Exception
			MsgBox(ex.Message)
			Eliminar = 0
		End Try
		' After a successful delete the cached row, if present, is removed too, keeping Datos in
		' step without a reload.
		If Eliminar > 0 Then
			Dim lcl_Fila As DataRow() = Datos.Select("ID = '" & lcl_ID & "'")
			If lcl_Fila.Length > 0 Then
				Datos.Rows.Remove(lcl_Fila(0))
			End If
		End If
		myCmd.Dispose()
		oCon.Close()
	End Function

	''' <summary>
	''' The statement type comes from its first six characters in lower case. Text that starts any
	''' other way, such as with a leading space or WITH, runs nothing and returns 0. A select
	''' returns the rows filled, and the other types return the rows affected.
	''' </summary>
	Function EjecutaQry(ByVal StringQry As String) As Integer
		EjecutaQry = 0
		If lcl_ParametrosConexion <> "" Then
			' Clearing the pending text right after appending it stops repeated calls from
			' appending it twice.
			lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
			lcl_ParametrosConexion = ""
			oCon.ConnectionString = lcl_ConnectionString
		End If

		oCon.Open()
		Dim daCmd As New SqlClient.SqlDataAdapter("", oCon)
		' Parameters go only on SelectCommand; the insert, update and delete commands below are
		' new SqlCommands and receive none of them.
		For Each lcl_Param As SqlClient.SqlParameter In lcl_Parametros
			daCmd.SelectCommand.Parameters.Add(lcl_Param)
		Next
		Select Case LCase(Left(StringQry, 6))
			Case "select"
				daCmd.SelectCommand.CommandText = StringQry
				' Rows.Clear keeps the existing columns; Fill adds any new columns from the query,
				' so Datos can hold the union of column sets. lcl_CantidadRegistros is not updated
				' here.
				Datos.Rows.Clear()
				Try
					EjecutaQry = daCmd.Fill(Datos)
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
			Case "insert"
				daCmd.InsertCommand = New SqlClient.SqlCommand(StringQry, oCon)
				Try
					EjecutaQry = daCmd.InsertCommand.ExecuteNonQuery()
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
			Case "update"
				daCmd.UpdateCommand = New SqlClient.SqlCommand(StringQry, oCon)
				Try
					EjecutaQry = daCmd.UpdateCommand.ExecuteNonQuery()
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
			Case "delete"
				daCmd.DeleteCommand = New SqlClient.SqlCommand(StringQry, oCon)
				Try
					EjecutaQry = daCmd.DeleteCommand.ExecuteNonQuery()
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
		End Select
		daCmd.Dispose()
		oCon.Close()
	End Function

	''' <summary>
	''' Field initializers, including the sConexion assignment, run before this body, so only an
	''' empty connection string is replaced.
	''' </summary>
	Sub New()
		Datos.Clear()
		Dim lcl_ConnectionBuilder As New System.Data.OleDb.OleDbConnectionStringBuilder With {.DataSource = lcl_DireccionDatos, .Provider = lcl_ProveedorDeDatos}
		If lcl_ConnectionString = "" Then
			lcl_ConnectionString = lcl_ConnectionBuilder.ConnectionString
		End If
		oCon.ConnectionString = lcl_ConnectionString
	End Sub

	''' <summary>
	''' Fill opens a closed connection and closes it again, so oCon needs no explicit Open here.
	''' lcl_Indice is set but the fields are not loaded and the flags are untouched; call MoveFirst
	''' or CargaDatos afterwards.
	''' </summary>
	Sub RecargaDatosTabla()
		If lcl_ParametrosConexion <> "" Then
			lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
			lcl_ParametrosConexion = ""
			oCon.ConnectionString = lcl_ConnectionString
		End If
		Dim myCmd As New SqlClient.SqlDataAdapter("SELECT * FROM GDOCS", oCon)
		Datos.Clear()
		lcl_CantidadRegistros = myCmd.Fill(Datos)
		myCmd.Dispose()
		oCon.Close()
		If Datos.Rows.Count > 0 Then
			lcl_Indice = 0
		Else
			lcl_Indice = -1
		End If
	End Sub

	''' <summary>
	''' Brings lcl_CantidadRegistros back in step after Agregar or Eliminar have changed Datos
	''' locally.
	''' </summary>
	Sub CuentaRegistros()
		lcl_CantidadRegistros = Datos.Rows.Count
	End Sub

	''' <summary>
	''' Swaps the culture's decimal separator for '.', so "3,75" under a comma culture becomes
	''' "3.75"; under a '.' culture the text is returned unchanged.
	''' </summary>
	Private Function CorrigeDecimal(ByVal vOriginal As String) As String
		Dim lcl_Resultado As String = ""
		Dim CultureDecimalSeparator As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
		If CultureDecimalSeparator <> "." Then
			lcl_Resultado = Replace(vOriginal, CultureDecimalSeparator, ".")
		Else
			lcl_Resultado = vOriginal
		End If
		Return lcl_Resultado
	End Function

	''' <summary>
	''' The Single is first converted to text in the current culture, then handled like the String
	''' overload.
	''' </summary>
	Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
		Dim lcl_Resultado As String = ""
		Dim CultureDecimalSeparator As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
		If CultureDecimalSeparator <> "." Then
			lcl_Resultado = vOriginal
			lcl_Resultado = Replace(lcl_Resultado, CultureDecimalSeparator, ".")
		Else
			lcl_Resultado = vOriginal
		End If
		Return lcl_Resultado
	End Function

	''' <summary>
	''' Same as the Single overload at Double precision; used by the Double overload of Buscar.
	''' </summary>
	Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
		Dim lcl_Resultado As String = ""
		Dim CultureDecimalSeparator As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
		If CultureDecimalSeparator <> "." Then
			lcl_Resultado = vOriginal
			lcl_Resultado = Replace(lcl_Resultado, CultureDecimalSeparator, ".")
		Else
			lcl_Resultado = vOriginal
		End If
		Return lcl_Resultado
	End Function

End Class
