' Keeps an in-memory copy of the REFERENCIAS table in Datos and exposes one current row as the
' typed fields behind its properties, which callers read and edit. RecargaDatosTabla or EjecutaQry
' fills Datos. The Move methods, the Indice setter and Buscar copy a row into the fields through
' CargaDatos. Agregar, Guardar and Eliminar send the current field values to SQL Server through
' the shared oCon connection and then mirror a successful change into Datos. Each database method
' opens oCon itself and closes it before returning.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class clsTablaREFERENCIAS

#Region "Declaraciones"

    ''' <summary>
    ''' Starts from the value of sConexion. The ConnectionString, ProveedorDeDatos and
    ''' DireccionDatos setters and the ParametrosConexion append step replace it.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    Private lcl_Tabla As String = "REFERENCIAS"

    Private lcl_DireccionDatos As String = ""
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""

    ''' <summary>
    ''' Position of the current row in Datos; -1 means no row is current, as set by
    ''' RecargaDatosTabla on an empty result.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' Row count stored by RecargaDatosTabla or CuentaRegistros; unlike Count, it does not follow
    ''' later local adds or removes.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' Holds SqlParameter objects that EjecutaQry attaches to whatever statement it runs.
    ''' </summary>
    Private lcl_Parametros As New Collection

    Private lcl_CampoClave As String = "IDREFERENCIA"

    Private lcl_IDREFERENCIA As Integer
    Private lcl_NUDO As String
    Private lcl_LINEA As Integer
    Private lcl_TIDO As String
    Private lcl_FOLIO As String
    Private lcl_FECHA As Date
    Private lcl_RAZON As String

    Public Datos As New DataTable
    Public oCon As New SqlConnection

    Private lcl_Nuevo As Boolean = False

#End Region
#Region "Generador de Claves Principales"

    ''' <summary>
    ''' Returns the highest IDREFERENCIA in the database plus one, or 1 when the table is empty; for
    ''' example, a maximum of 41 gives 42.
    ''' </summary>
    Public Function ProximoID() As Long
        oCon.Open()
        Dim da As New SqlDataAdapter("", oCon)
        Dim dt As New DataTable
        Dim Lp_maxi As Long = 1
        da.SelectCommand.CommandText = "SELECT TOP 1 IDREFERENCIA FROM REFERENCIAS ORDER BY IDREFERENCIA DESC"
        Try
            da.Fill(dt)
        Finally
            oCon.Close()
        End Try
        If dt.Rows.Count > 0 Then
            Lp_maxi = dt.Rows(0).Item(0) + 1
        End If
        oCon.Close()
        Return Lp_maxi
    End Function

#End Region

#Region "Objetos"

    ''' <summary>
    ''' The collection EjecutaQry iterates; every item must be a SqlParameter, or the For Each cast
    ''' fails.
    ''' </summary>
    Public Property Parametros() As Collection
        Get
            Parametros = lcl_Parametros
        End Get
        Set(value As Collection)
            lcl_Parametros = value
        End Set
    End Property
#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar and by the successful append path of Agregar.
    ''' </summary>
    Public Property Nuevo() As Boolean
        Get
            Nuevo = lcl_Nuevo
        End Get
        Set(value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property

    ''' <summary>
    ''' Marks the object as adding a record and blanks the fields so the caller can fill them before
    ''' Agregar.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' The fields end up holding the row at lcl_Indice, and Datos keeps its loaded rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Live count of rows currently in Datos, unlike CantidadRegistros, which holds the last stored
    ''' count.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = Me.Datos.Rows.Count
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

    ''' <summary>
    ''' A value above CantidadRegistros is ignored. A value equal to it is stored, but CargaDatos
    ''' finds no such row and leaves the fields blank. With 3 records, setting 3 blanks the fields
    ''' and setting 4 changes nothing.
    ''' </summary>
    Public Property Indice() As Integer
        Get
            Indice = lcl_Indice
        End Get
        Set(value As Integer)
            If value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property

    ''' <summary>
    ''' Clears the fields first, so an out-of-range index or an empty table leaves them at their
    ''' blank defaults. Each column is copied only if Datos contains it, and a DBNull value becomes
    ''' 0, "" or Nothing. This method does not change lcl_Indice.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub

        If Datos.Columns.Contains("IDREFERENCIA") Then
            lcl_IDREFERENCIA = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDREFERENCIA")), 0, Datos.Rows(vIndice).Item("IDREFERENCIA"))
        End If

        If Datos.Columns.Contains("NUDO") Then
            lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDO")), "", Datos.Rows(vIndice).Item("NUDO"))
        End If

        If Datos.Columns.Contains("LINEA") Then
            lcl_LINEA = IIf(IsDBNull(Datos.Rows(vIndice).Item("LINEA")), 0, Datos.Rows(vIndice).Item("LINEA"))
        End If

        If Datos.Columns.Contains("TIDO") Then
            lcl_TIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIDO")), "", Datos.Rows(vIndice).Item("TIDO"))
        End If

        If Datos.Columns.Contains("FOLIO") Then
            lcl_FOLIO = IIf(IsDBNull(Datos.Rows(vIndice).Item("FOLIO")), "", Datos.Rows(vIndice).Item("FOLIO"))
        End If

        If Datos.Columns.Contains("FECHA") Then
            lcl_FECHA = IIf(IsDBNull(Datos.Rows(vIndice).Item("FECHA")), Nothing, Datos.Rows(vIndice).Item("FECHA"))
        End If

        If Datos.Columns.Contains("RAZON") Then
            lcl_RAZON = IIf(IsDBNull(Datos.Rows(vIndice).Item("RAZON")), "", Datos.Rows(vIndice).Item("RAZON"))
        End If

    End Sub

    ''' <summary>
    ''' At the last row only EOF is raised and the index stays put; with 3 rows and index 2, EOF
    ''' becomes True and row 2 stays loaded. On an empty table Count - 1 is -1, so EOF is raised as
    ''' well.
    ''' </summary>
    Public Sub MoveNext()
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice = lcl_Indice + 1
            CargaDatos(lcl_Indice)
        End If
    End Sub

    ''' <summary>
    ''' At index 0 or below, BOF is raised without moving or reloading the fields.
    ''' </summary>
    Public Sub MovePrevious()
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice = lcl_Indice - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub

    ''' <summary>
    ''' An empty table raises both BOF and EOF and leaves the index and fields untouched.
    ''' </summary>
    Public Sub MoveLast()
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

    Public Sub MoveFirst()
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

    ''' <summary>
    ''' Resets every field to the same defaults CargaDatos uses for DBNull values.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_IDREFERENCIA = 0
        lcl_NUDO = ""
        lcl_LINEA = 0
        lcl_TIDO = ""
        lcl_FOLIO = ""
        lcl_FECHA = Nothing
        lcl_RAZON = ""
    End Sub

    Public Property IDREFERENCIA() As Integer
        Get
            IDREFERENCIA = lcl_IDREFERENCIA
        End Get
        Set(ByVal value As Integer)
            lcl_IDREFERENCIA = value
        End Set
    End Property

    Public Property NUDO() As String
        Get
            NUDO = lcl_NUDO
        End Get
        Set(ByVal value As String)
            lcl_NUDO = value
        End Set
    End Property

    Public Property LINEA() As Integer
        Get
            LINEA = lcl_LINEA
        End Get
        Set(ByVal value As Integer)
            lcl_LINEA = value
        End Set
    End Property

    Public Property TIDO() As String
        Get
            TIDO = lcl_TIDO
        End Get
        Set(ByVal value As String)
            lcl_TIDO = value
        End Set
    End Property

    Public Property FOLIO() As String
        Get
            FOLIO = lcl_FOLIO
        End Get
        Set(ByVal value As String)
            lcl_FOLIO = value
        End Set
    End Property

    Public Property FECHA() As Date
        Get
            FECHA = lcl_FECHA
        End Get
        Set(ByVal value As Date)
            lcl_FECHA = value
        End Set
    End Property

    Public Property RAZON() As String
        Get
            RAZON = lcl_RAZON
        End Get
        Set(ByVal value As String)
            lcl_RAZON = value
        End Set
    End Property

    ''' <summary>
    ''' Reflects only the last RecargaDatosTabla or CuentaRegistros call, and the Indice setter uses
    ''' it as its upper bound.
    ''' </summary>
    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property

    ''' <summary>
    ''' Besides storing the string, the setter parses it to pull out the Provider and Data Source
    ''' values that the two rebuild setters below start from.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            'Separa las partes del string de conexión
            Dim cb As New OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = cb.Provider
            lcl_DireccionDatos = cb.DataSource
            oCon.ConnectionString = value
        End Set
    End Property

    Public ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property

    ''' <summary>
    ''' The rebuilt string holds only Data Source: Provider is removed after being set, and any
    ''' other keys of the previous string are dropped. The new provider is kept only in
    ''' lcl_ProveedorDeDatos.
    ''' </summary>
    Public Property ProveedorDeDatos() As String
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            lcl_ProveedorDeDatos = value
            'Reconstruye el string desde cero
            Dim cb As New OleDbConnectionStringBuilder
            cb.DataSource = lcl_DireccionDatos
            cb.Provider = lcl_ProveedorDeDatos 'Asigna el nuevo proveedor de datos
            cb.Remove("Provider")
            lcl_ConnectionString = cb.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the string the same way as ProveedorDeDatos, so it too ends up holding only the
    ''' Data Source key.
    ''' </summary>
    Public Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value
            'Reconstruye el string desde cero
            Dim cb As New OleDbConnectionStringBuilder
            cb.DataSource = lcl_DireccionDatos 'Asigna la direccion de los datos
            cb.Provider = lcl_ProveedorDeDatos
            cb.Remove("Provider")
            lcl_ConnectionString = cb.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' Appended as raw text to the connection string at the next EjecutaQry or RecargaDatosTabla
    ''' call and then cleared. No separator is inserted, so the value must carry its own leading
    ''' semicolon where one is needed.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get
        Set(value As String)
            lcl_ParametrosConexion = value
        End Set
    End Property

#End Region

#Region "Buscar"

    ''' <summary>
    ''' Each overload loads the first matching row of Datos into the fields and returns how many
    ''' rows matched. lcl_Indice is not moved, so a later MoveNext continues from the earlier
    ''' position.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim rw() As DataRow = Datos.Select("IDREFERENCIA = '" & sValorClave & "'")
        Dim iCuenta As Integer = rw.Count
        If iCuenta > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rw(0)))
        End If
        Return iCuenta
    End Function

    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        ' Single quotes in the value are doubled so that it stays one literal in the DataTable
        ' filter expression.
        Dim rw() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        Dim iCuenta As Integer = rw.Count
        If iCuenta > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rw(0)))
        End If
        Return iCuenta
    End Function

    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim rw() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Dim iCuenta As Integer = rw.Count
        If iCuenta > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rw(0)))
        End If
        Return iCuenta
    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim rw() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Dim iCuenta As Integer = rw.Count
        If iCuenta > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rw(0)))
        End If
        Return iCuenta
    End Function

    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        ' DataTable expressions need a dot as decimal separator, so CorrigeDecimal turns a
        ' culture-formatted 2,5 into 2.5.
        Dim rw() As DataRow = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        Dim iCuenta As Integer = rw.Count
        If iCuenta > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rw(0)))
        End If
        Return iCuenta
    End Function

    ''' <summary>
    ''' Takes the first column of the last row in Datos and adds one; for example, a last value of
    ''' 41 gives 42. An empty table gives 0, unlike ProximoID, which gives 1.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim iNuevo As Integer = 0
        If Datos.Rows.Count = 0 Then
            iNuevo = 0
        Else
            iNuevo = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If
        Return iNuevo
    End Function

#End Region

#Region "Metodos"

    ''' <summary>
    ''' IDREFERENCIA and LINEA are written into the SQL as text, and the other fields go in as
    ''' parameters. Returns the number of rows inserted, or 0 after showing the error message. The
    ''' caller must set IDREFERENCIA first, for example from ProximoID.
    ''' </summary>
    Public Function Agregar() As Integer
        Dim rw As DataRow
        oCon.Open()
        Dim da As New SqlDataAdapter("", oCon)

        da.InsertCommand = New SqlCommand("INSERT INTO REFERENCIAS (IDREFERENCIA,NUDO,LINEA,TIDO,FOLIO,FECHA,RAZON)VALUES(" & lcl_IDREFERENCIA.ToString & ",@NUDO," & lcl_LINEA.ToString & ",@TIDO,@FOLIO,@FECHA,@RAZON)", oCon)
        da.InsertCommand.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
        da.InsertCommand.Parameters.AddWithValue("@TIDO", If(lcl_TIDO, ""))
        da.InsertCommand.Parameters.AddWithValue("@FOLIO", If(lcl_FOLIO, ""))
        ' The date is passed as text produced by CStr, so its format follows the current culture.
        da.InsertCommand.Parameters.AddWithValue("@FECHA", CStr(lcl_FECHA))
        da.InsertCommand.Parameters.AddWithValue("@RAZON", If(lcl_RAZON, ""))
        Dim resultado As Integer
        Try
            resultado = da.InsertCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            resultado = 0
        End Try
        da.Dispose()
        oCon.Close()

        ' With an empty table the record is reloaded from the database. Otherwise the row is
        ' appended locally only when the insert succeeded. lcl_Nuevo is reset only on the
        ' append path.
        If Datos.Rows.Count = 0 Then
            ' Datos may have no columns yet at this point, so the inserted record is reloaded from
            ' the database rather than built locally.
            Me.RecargaDatosTabla()
            MoveFirst()
        ElseIf resultado > 0 Then
            rw = Datos.NewRow
            rw.BeginEdit()
            rw.Item("IDREFERENCIA") = lcl_IDREFERENCIA
            rw.Item("NUDO") = lcl_NUDO
            rw.Item("LINEA") = lcl_LINEA
            rw.Item("TIDO") = lcl_TIDO
            rw.Item("FOLIO") = lcl_FOLIO
            rw.Item("FECHA") = lcl_FECHA
            rw.Item("RAZON") = lcl_RAZON
            rw.EndEdit()
            Datos.Rows.Add(rw)
            lcl_Nuevo = False
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' The WHERE clause and the SET value both use lcl_IDREFERENCIA, so this method cannot change a
    ''' record's key; it updates the record whose key equals the current field.
    ''' </summary>
    Public Function Guardar() As Integer
        oCon.Open()
        Dim da As New SqlDataAdapter("", oCon)

        da.UpdateCommand = New SqlCommand("UPDATE REFERENCIAS SET REFERENCIAS.IDREFERENCIA = " & lcl_IDREFERENCIA.ToString & ", REFERENCIAS.NUDO = @NUDO, REFERENCIAS.LINEA = " & lcl_LINEA.ToString & ", REFERENCIAS.TIDO = @TIDO, REFERENCIAS.FOLIO = @FOLIO, REFERENCIAS.FECHA = @FECHA, REFERENCIAS.RAZON = @RAZON WHERE REFERENCIAS.IDREFERENCIA = " & lcl_IDREFERENCIA.ToString & "", oCon)
        da.UpdateCommand.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
        da.UpdateCommand.Parameters.AddWithValue("@TIDO", If(lcl_TIDO, ""))
        da.UpdateCommand.Parameters.AddWithValue("@FOLIO", If(lcl_FOLIO, ""))
        da.UpdateCommand.Parameters.AddWithValue("@FECHA", CStr(lcl_FECHA))
        da.UpdateCommand.Parameters.AddWithValue("@RAZON", If(lcl_RAZON, ""))
        Dim resultado As Integer
        Try
            resultado = da.UpdateCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            resultado = 0
        End Try
        da.Dispose()
        oCon.Close()

        ' Without a row with this IDREFERENCIA in Datos only the database is updated.
        If resultado = 0 Then Return resultado
        Dim rws() As DataRow = Datos.Select("IDREFERENCIA = '" & lcl_IDREFERENCIA & "'")
        If rws.Length = 0 Then Return resultado
        rws(0).BeginEdit()
        rws(0).Item("IDREFERENCIA") = lcl_IDREFERENCIA
        rws(0).Item("NUDO") = lcl_NUDO
        rws(0).Item("LINEA") = lcl_LINEA
        rws(0).Item("TIDO") = lcl_TIDO
        rws(0).Item("FOLIO") = lcl_FOLIO
        rws(0).Item("FECHA") = lcl_FECHA
        rws(0).Item("RAZON") = lcl_RAZON
        rws(0).EndEdit()
        ' Marks the edited row as unchanged, since the database already holds these values.
        rws(0).AcceptChanges()
        Return resultado
    End Function

    ''' <summary>
    ''' Deletes by the current IDREFERENCIA. The fields and lcl_Indice are left as they were, so the
    ''' caller must move to another row afterwards.
    ''' </summary>
    Public Function Eliminar() As Integer
        oCon.Open()
        Dim da As New SqlDataAdapter("", oCon)
        da.DeleteCommand = New SqlCommand("DELETE FROM REFERENCIAS WHERE IDREFERENCIA = " & lcl_IDREFERENCIA.ToString & "", oCon)
        Dim resultado As Integer
        Try
            resultado = da.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            resultado = 0
        End Try
        ' The local row is removed only when the delete succeeded and the row exists in Datos.
        Dim rws() As DataRow = Datos.Select("IDREFERENCIA = '" & lcl_IDREFERENCIA & "'")
        If resultado > 0 AndAlso rws.Length > 0 Then Datos.Rows.Remove(rws(0))
        da.Dispose()
        oCon.Close()

        Return resultado
    End Function

    ''' <summary>
    ''' Picks the statement kind from the first six characters, lowercased. "SELECT * FROM X"
    ''' matches "select", while " SELECT" with a leading space matches no case and returns 0. A
    ''' select replaces the rows of Datos and returns the number filled. The other kinds return the
    ''' affected row count, or 0 after showing an error.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim resultado As Integer = 0
        ' Connection parameters are appended once and then cleared, so repeated calls do not
        ' append them again.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        oCon.Open()
        Dim da As New SqlDataAdapter("", oCon)
        ' Only the select command gets these parameters; the insert, update and delete branches
        ' below reuse it. A SqlParameter can belong to only one command at a time, so they are
        ' removed from the select command again before this call returns.
        For Each parametro As SqlParameter In lcl_Parametros
            da.SelectCommand.Parameters.Add(parametro)
        Next
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                da.SelectCommand.CommandText = StringQry
                ' Only the rows are cleared, so columns from an earlier fill remain, and the fill
                ' adds any new columns it needs.
                Datos.Rows.Clear()
                Try
                    resultado = da.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "insert"
                da.InsertCommand = da.SelectCommand
                da.InsertCommand.CommandText = StringQry
                Try
                    resultado = da.InsertCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "update"
                da.UpdateCommand = da.SelectCommand
                da.UpdateCommand.CommandText = StringQry
                Try
                    resultado = da.UpdateCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                da.DeleteCommand = da.SelectCommand
                da.DeleteCommand.CommandText = StringQry
                Try
                    resultado = da.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        da.SelectCommand.Parameters.Clear()
        da.Dispose()
        oCon.Close()
        Return resultado
    End Function

#End Region

#Region "Eventos"

    ''' <summary>
    ''' When the initial connection string is empty, it is replaced by one built from the current
    ''' DireccionDatos and ProveedorDeDatos values, and oCon always receives the result.
    ''' </summary>
    Public Sub New()
        Dim tmp As New OleDbConnectionStringBuilder
        tmp.DataSource = lcl_DireccionDatos
        tmp.Provider = lcl_ProveedorDeDatos
        'Crea un string de conexión utilizando las propiedades
        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = tmp.ConnectionString
        End If
        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    ''' <summary>
    ''' Replaces the contents of Datos with the whole table. The adapter opens and closes oCon
    ''' itself when it finds it closed. The index is set to 0 without loading the fields, so the
    ''' caller follows with MoveFirst or CargaDatos, as Agregar does.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Loads every row, so CantidadRegistros holds the number of records.
        Dim da As New SqlDataAdapter("SELECT * FROM REFERENCIAS", oCon)
        ' Clear removes the rows only; the columns stay for the following Fill.
        Datos.Clear()
        lcl_CantidadRegistros = da.Fill(Datos)

        da.Dispose()
        oCon.Close()
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub

    ''' <summary>
    ''' Agregar and Eliminar change Datos without touching lcl_CantidadRegistros; calling this
    ''' brings it back in line, which also moves the bound checked by the Indice setter.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

#End Region

#Region "Utilidades"

    ''' <summary>
    ''' Swaps the current culture's decimal separator for a dot in text that is already formatted.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim sSeparador As String
        Dim sResultado As String = ""
        sSeparador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sSeparador <> "." Then
            sResultado = Replace(vOriginal, sSeparador, ".")
        Else
            sResultado = vOriginal
        End If
        Return sResultado
    End Function

    ''' <summary>
    ''' CStr formats with the current culture, so in a culture that uses a comma, 1.5 becomes "1,5"
    ''' and is then changed back to "1.5".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim sSeparador As String
        Dim sResultado As String = ""
        sSeparador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sSeparador <> "." Then
            sResultado = CStr(vOriginal)
            sResultado = Replace(sResultado, sSeparador, ".")
        Else
            sResultado = CStr(vOriginal)
        End If
        Return sResultado
    End Function

    ''' <summary>
    ''' Same conversion as the Single overload, used by the Double overload of Buscar.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim sSeparador As String
        Dim sResultado As String = ""
        sSeparador = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sSeparador <> "." Then
            sResultado = CStr(vOriginal)
            sResultado = Replace(sResultado, sSeparador, ".")
        Else
            sResultado = CStr(vOriginal)
        End If
        Return sResultado
    End Function

#End Region
End Class
