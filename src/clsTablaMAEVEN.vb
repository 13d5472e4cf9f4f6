' Keeps a copy of the MAEVEN table in the DataTable Datos and shows one row at a time through a
' cursor. lcl_Indice selects a row, CargaDatos copies that row's columns into the private fields,
' and the public properties read and write those fields. RecargaDatosTabla fills Datos with every
' row. EjecutaQry runs any statement, and queries replace the contents of Datos. Agregar, Guardar
' and Eliminar send the current field values to SQL Server as INSERT, UPDATE or DELETE keyed on
' IDMAEVEN, then make the same change in Datos so no reload is needed. All of them share the
' SqlConnection oCon, so its connection string must be set before any data method runs.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class clsTablaMAEVEN
#Region "Variables"

    ''' <summary>
    ''' Starts from the shared value sConexion. The constructor builds a replacement only when this
    ''' value is empty.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    ''' <summary>
    ''' Only returned by Tabla. The SQL text below names MAEVEN directly, so changing this value
    ''' alone does not change the table used.
    ''' </summary>
    Private lcl_Tabla As String = "MAEVEN"
    Private lcl_DireccionDatos As String = ""
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 means there is no current row. RecargaDatosTabla sets it to 0 or -1, and the Move methods
    ''' keep it within 0..Rows.Count-1.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' Set only by RecargaDatosTabla and CuentaRegistros, so it can differ from Datos.Rows.Count
    ''' after EjecutaQry, Agregar or Eliminar. The Indice setter checks against this stored value.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' EjecutaQry attaches these to its command on each call. They are detached from the command
    ''' afterward but stay in this collection.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "IDMAEVEN"
    ''' <summary>
    ''' These fields hold the current row's columns. CargaDatos fills them, LimpiaDatos resets them,
    ''' and Agregar, Guardar and Eliminar read them.
    ''' </summary>
    Private lcl_IDMAEVEN As Integer
    Private lcl_IDMAEEDO As Integer
    Private lcl_FEVE As Date
    Private lcl_ESPGVE As String
    Private lcl_VAVE As Double
    Private lcl_VAABVE As Double
    Private lcl_ARCHIRST As String
    Private lcl_PORESTPAG As Double
    Private lcl_OBSERVA As String

#End Region
#Region "Manejo de la clase"

    ''' <summary>
    ''' Its Rows are what lcl_Indice, the Move methods and Buscar work on.
    ''' </summary>
    Public Datos As New DataTable
    Public oCon As New SqlConnection
    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar or by a successful Agregar into a non-empty
    ''' Datos. Nothing in this class branches on it.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False
#Region "Parametros Sql"
    Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property
#End Region
#Region "Control de Registros"
    Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property
    ''' <summary>
    ''' Only clears the fields and leaves lcl_Indice unchanged, so Cancelar can reload the row that
    ''' was current before.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' Drops any edits by reloading the row at lcl_Indice. When lcl_Indice is -1 or out of range,
    ''' the fields stay cleared.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Reads Datos live, whereas CantidadRegistros returns a stored count.
    ''' </summary>
    ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property
    ''' <summary>
    ''' BOF and EOF change only in the four Move methods. The Indice setter and Buscar leave them as
    ''' they were.
    ''' </summary>
    ReadOnly Property BOF() As Boolean
        Get
            Return lcl_BOF
        End Get
    End Property
    ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property
    Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal value As Integer)
            ' Uses > against the stored count, so a value equal to the count, or a negative value,
            ' is accepted. Example: with 5 rows, Indice = 5 stores 5, and CargaDatos then leaves
            ' the fields cleared.
            If value > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property
    ''' <summary>
    ''' Always clears the fields first, so an empty table or an out-of-range index leaves the
    ''' defaults in place. Each column is copied only if Datos has it, so after a narrower SELECT
    ''' through EjecutaQry the missing fields keep their defaults.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then
            Exit Sub
        End If
        If Datos.Columns.Contains("IDMAEVEN") Then
            lcl_IDMAEVEN = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDMAEVEN")), 0, Datos.Rows(vIndice).Item("IDMAEVEN"))
        End If
        If Datos.Columns.Contains("IDMAEEDO") Then
            lcl_IDMAEEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDMAEEDO")), 0, Datos.Rows(vIndice).Item("IDMAEEDO"))
        End If
        If Datos.Columns.Contains("FEVE") Then
            lcl_FEVE = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEVE")), "#12:00:00#", Datos.Rows(vIndice).Item("FEVE"))
        End If
        If Datos.Columns.Contains("ESPGVE") Then
            lcl_ESPGVE = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESPGVE")), "", Datos.Rows(vIndice).Item("ESPGVE"))
        End If
        If Datos.Columns.Contains("VAVE") Then
            lcl_VAVE = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAVE")), 0, Datos.Rows(vIndice).Item("VAVE"))
        End If
        If Datos.Columns.Contains("VAABVE") Then
            lcl_VAABVE = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAABVE")), 0, Datos.Rows(vIndice).Item("VAABVE"))
        End If
        If Datos.Columns.Contains("ARCHIRST") Then
            lcl_ARCHIRST = IIf(IsDBNull(Datos.Rows(vIndice).Item("ARCHIRST")), "", Datos.Rows(vIndice).Item("ARCHIRST"))
        End If
        If Datos.Columns.Contains("PORESTPAG") Then
            lcl_PORESTPAG = IIf(IsDBNull(Datos.Rows(vIndice).Item("PORESTPAG")), 0, Datos.Rows(vIndice).Item("PORESTPAG"))
        End If
        If Datos.Columns.Contains("OBSERVA") Then
            lcl_OBSERVA = IIf(IsDBNull(Datos.Rows(vIndice).Item("OBSERVA")), "", Datos.Rows(vIndice).Item("OBSERVA"))
        End If
    End Sub
    ''' <summary>
    ''' At the last row the index stays where it is and EOF is set. An empty table takes the same
    ''' path, because -1 &gt;= 0 - 1 is true. Example: with 3 rows and index 2, 2 &gt;= 2 sets EOF
    ''' without moving.
    ''' </summary>
    Public Sub MoveNext()
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice += 1
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' At index 0, or -1 when nothing is loaded, BOF is set and the index stays where it is.
    ''' </summary>
    Public Sub MovePrevious()
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        End If
        lcl_EOF = False
        lcl_BOF = False
        lcl_Indice = lcl_Indice - 1
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' With no rows both flags are set and lcl_Indice is left as it was.
    ''' </summary>
    Public Sub MoveLast()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = Datos.Rows.Count - 1
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Same empty-table handling as MoveLast. Otherwise it loads row 0.
    ''' </summary>
    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Setting FEVE to Nothing gives the DateTime default value, not a null.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_IDMAEVEN = 0
        lcl_IDMAEEDO = 0
        lcl_FEVE = Nothing
        lcl_ESPGVE = ""
        lcl_VAVE = 0
        lcl_VAABVE = 0
        lcl_ARCHIRST = ""
        lcl_PORESTPAG = 0
        lcl_OBSERVA = ""
    End Sub
#End Region
#End Region
#Region "Propiedades de Registros"
    Property IDMAEVEN() As Integer
        Get
            Return lcl_IDMAEVEN
        End Get
        Set(ByVal value As Integer)
            lcl_IDMAEVEN = value
        End Set
    End Property
    Property IDMAEEDO() As Integer
        Get
            Return lcl_IDMAEEDO
        End Get
        Set(ByVal value As Integer)
            lcl_IDMAEEDO = value
        End Set
    End Property
    Property FEVE() As DateTime
        Get
            Return lcl_FEVE
        End Get
        Set(ByVal value As DateTime)
            lcl_FEVE = value
        End Set
    End Property
    Property ESPGVE() As String
        Get
            Return lcl_ESPGVE
        End Get
        Set(ByVal value As String)
            lcl_ESPGVE = value
        End Set
    End Property
    Property VAVE() As Double
        Get
            Return lcl_VAVE
        End Get
        Set(ByVal value As Double)
            lcl_VAVE = value
        End Set
    End Property
    Property VAABVE() As Double
        Get
            Return lcl_VAABVE
        End Get
        Set(ByVal value As Double)
            lcl_VAABVE = value
        End Set
    End Property
    Property ARCHIRST() As String
        Get
            Return lcl_ARCHIRST
        End Get
        Set(ByVal value As String)
            lcl_ARCHIRST = value
        End Set
    End Property
    Property PORESTPAG() As Double
        Get
            Return lcl_PORESTPAG
        End Get
        Set(ByVal value As Double)
            lcl_PORESTPAG = value
        End Set
    End Property
    Property OBSERVA() As String
        Get
            Return lcl_OBSERVA
        End Get
        Set(ByVal value As String)
            lcl_OBSERVA = value
        End Set
    End Property
#End Region
#Region "Control de conexion a datos e ingreso de datos"
    ReadOnly Property CantidadRegistros() As Integer
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property
    ''' <summary>
    ''' The OleDb builder parses the string to pull out Provider and Data Source. The full string is
    ''' then given to the SqlConnection, which rejects keywords it does not know, such as Provider.
    ''' </summary>
    Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            Dim ocsb As New OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = ocsb.Provider
            lcl_DireccionDatos = ocsb.DataSource
            oCon.ConnectionString = value
        End Set
    End Property
    ReadOnly Property Tabla() As String
        Get
            Return lcl_Tabla
        End Get
    End Property
    ''' <summary>
    ''' Builds a new string holding only Data Source, which drops any other settings in the old
    ''' string. The provider value is stored but not put into the string.
    ''' </summary>
    Property ProveedorDeDatos() As String
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            lcl_ProveedorDeDatos = value
            Dim oCsb As New SqlConnectionStringBuilder()
            oCsb.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = oCsb.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    ''' <summary>
    ''' The Provider key is removed again after being set, so the resulting string holds only Data
    ''' Source and the SqlConnection accepts it.
    ''' </summary>
    Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value
            Dim ocsb As New OleDbConnectionStringBuilder()
            ocsb.DataSource = lcl_DireccionDatos
            ocsb.Provider = lcl_ProveedorDeDatos
            ocsb.Remove("Provider")
            lcl_ConnectionString = ocsb.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    ''' <summary>
    ''' The next EjecutaQry or RecargaDatosTabla appends this text directly, with no separator, so
    ''' for example ";Initial Catalog=X" needs its leading semicolon.
    ''' </summary>
    Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            lcl_ParametrosConexion = value
        End Set
    End Property
#End Region
#Region "Funciones de busqueda de datos"
    ''' <summary>
    ''' Each overload filters Datos with DataTable.Select, loads the first match into the fields and
    ''' returns the number of matches. lcl_Indice is not moved, so MoveNext continues from the old
    ''' position. With 0 matches the fields are left untouched.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        ' Aqui solamente buscamos si es que existe algo en la tabla
        Dim FilasAreglo() As DataRow
        Dim num As Integer
        FilasAreglo = Datos.Select("IDMAEVEN = '" & sValorClave & "'")
        num = FilasAreglo.Count
        If num > 0 Then
            CargaDatos(Datos.Rows.IndexOf(FilasAreglo(0)))
        End If
        Return num
    End Function
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        ' Aqui solamente buscamos si es que existe algo en la tabla
        Dim FilasAreglo() As DataRow
        Dim num As Integer
        ' The column name is put in brackets and single quotes in the value are doubled, so
        ' O'Brien becomes 'O''Brien' and stays one literal.
        FilasAreglo = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        num = FilasAreglo.Count
        If num > 0 Then
            CargaDatos(Datos.Rows.IndexOf(FilasAreglo(0)))
        End If
        Return num
    End Function
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        ' Aqui solamente buscamos si es que existe algo en la tabla
        Dim FilasAreglo() As DataRow
        Dim num As Integer
        ' Integer and Long values are appended unquoted, as numeric literals.
        FilasAreglo = Datos.Select("[" & sCampo & "] = " & iValorClave)
        num = FilasAreglo.Count
        If num > 0 Then
            CargaDatos(Datos.Rows.IndexOf(FilasAreglo(0)))
        End If
        Return num
    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        ' Aqui solamente buscamos si es que existe algo en la tabla
        Dim FilasAreglo() As DataRow
        Dim num As Integer
        FilasAreglo = Datos.Select("[" & sCampo & "] = " & lValorClave)
        num = FilasAreglo.Count
        If num > 0 Then
            CargaDatos(Datos.Rows.IndexOf(FilasAreglo(0)))
        End If
        Return num
    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        ' Aqui solamente buscamos si es que existe algo en la tabla
        Dim FilasAreglo() As DataRow
        Dim num As Integer
        ' The Double is turned into text by concatenation, which uses the current culture's
        ' decimal separator. CorrigeDecimal is not applied here.
        FilasAreglo = Datos.Select("[" & sCampo & "] = '" & dValorClave & "'")
        num = FilasAreglo.Count
        If num > 0 Then
            CargaDatos(Datos.Rows.IndexOf(FilasAreglo(0)))
        End If
        Return num
    End Function
    ''' <summary>
    ''' Takes the first column of the last row in Datos order and adds 1. Example: 41 gives 42. An
    ''' empty table gives 0.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim xIndice As Integer = 0
        If Datos.Rows.Count = 0 Then
            xIndice = 0
            Return xIndice
        End If
        xIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        Return xIndice
    End Function
#End Region
#Region "Funciones de conexion a la tabla de datos ya enlazada"
    ''' <summary>
    ''' Numbers go into the SQL text through CorrigeDecimal. The date goes in as an ODBC {d
    ''' 'yyyy-MM-dd'} literal, so its time part is dropped. Strings are passed as parameters, with
    ''' Nothing sent as "". Returns the rows affected, or 0 after showing the error message.
    ''' </summary>
    Public Function Agregar() As Integer
        oCon.Open()
        Dim oDA As New SqlDataAdapter("", oCon)
        With oDA
            .InsertCommand = New SqlCommand("INSERT INTO MAEVEN (IDMAEVEN,IDMAEEDO,FEVE,ESPGVE,VAVE,VAABVE,ARCHIRST,PORESTPAG,OBSERVA)" & _
             "VALUES(" & lcl_IDMAEVEN.ToString & "," & lcl_IDMAEEDO.ToString & ",{d '" & Format(lcl_FEVE, "yyyy-MM-dd") & "'},@ESPGVE," & _
                                                   CorrigeDecimal(lcl_VAVE) & "," & CorrigeDecimal(lcl_VAABVE) & ",@ARCHIRST," & CorrigeDecimal(lcl_PORESTPAG) & ",@OBSERVA)", oCon)
            .InsertCommand.Parameters.AddWithValue("@ESPGVE", If(lcl_ESPGVE, ""))
            .InsertCommand.Parameters.AddWithValue("@ARCHIRST", If(lcl_ARCHIRST, ""))
            .InsertCommand.Parameters.AddWithValue("@OBSERVA", If(lcl_OBSERVA, ""))
            Try
                Agregar = .InsertCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox(ex.Message)
                Agregar = 0
            End Try
        End With
        oDA.Dispose()
        oCon.Close()
        ' Recargamos los datos
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        ElseIf Agregar > 0 Then
            Dim oNNewRow As DataRow
            ' Needs Datos to already have these columns from an earlier fill, because Item with a
            ' missing column name throws.
            oNNewRow = Datos.NewRow
            oNNewRow.BeginEdit()
            oNNewRow.Item("IDMAEVEN") = lcl_IDMAEVEN
            oNNewRow.Item("IDMAEEDO") = lcl_IDMAEEDO
            oNNewRow.Item("FEVE") = lcl_FEVE
            oNNewRow.Item("ESPGVE") = lcl_ESPGVE
            oNNewRow.Item("VAVE") = lcl_VAVE
            oNNewRow.Item("VAABVE") = lcl_VAABVE
            oNNewRow.Item("ARCHIRST") = lcl_ARCHIRST
            oNNewRow.Item("PORESTPAG") = lcl_PORESTPAG
            oNNewRow.Item("OBSERVA") = lcl_OBSERVA
            oNNewRow.EndEdit()
            ' The row is appended at the end without moving lcl_Indice or updating
            ' CantidadRegistros, so MoveLast reaches it.
            Datos.Rows.Add(oNNewRow)
            lcl_Nuevo = False
        End If
    End Function
    ''' <summary>
    ''' Unlike Agregar, FEVE is sent as a parameter, so its time part is kept. The SET also writes
    ''' IDMAEVEN to its own value. A result of 0, including after an error, skips the local update.
    ''' </summary>
    Public Function Guardar() As Integer
        oCon.Open()
        Dim oDA As New SqlDataAdapter("", oCon)
        With oDA
            .UpdateCommand = New SqlCommand("UPDATE MAEVEN SET MAEVEN.IDMAEVEN = " & lcl_IDMAEVEN.ToString & ", " & _
                                            "MAEVEN.IDMAEEDO = " & lcl_IDMAEEDO.ToString & ", " & _
                                            "MAEVEN.FEVE = @FEVE, " & _
                                            "MAEVEN.ESPGVE = @ESPGVE, " & _
                                            "MAEVEN.VAVE = " & CorrigeDecimal(lcl_VAVE) & ", " & _
                                            "MAEVEN.VAABVE = " & CorrigeDecimal(lcl_VAABVE) & ", " & _
                                            "MAEVEN.ARCHIRST = @ARCHIRST, " & _
                                            "MAEVEN.PORESTPAG = " & CorrigeDecimal(lcl_PORESTPAG) & ", " & _
                                            "MAEVEN.OBSERVA = @OBSERVA " & _
                                            "WHERE MAEVEN.IDMAEVEN = " & lcl_IDMAEVEN.ToString & "", oCon)
            .UpdateCommand.Parameters.AddWithValue("@FEVE", lcl_FEVE)
            .UpdateCommand.Parameters.AddWithValue("@ESPGVE", If(lcl_ESPGVE, ""))
            .UpdateCommand.Parameters.AddWithValue("@ARCHIRST", If(lcl_ARCHIRST, ""))
            .UpdateCommand.Parameters.AddWithValue("@OBSERVA", If(lcl_OBSERVA, ""))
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
        'Recargar los datos del registro editado
        Dim FilasAreglo() As DataRow
        ' The local row is found by the current key. Without a row with that IDMAEVEN in Datos
        ' only the server is updated. The quoted value is converted by the DataTable to the column
        ' type.
        FilasAreglo = Datos.Select("IDMAEVEN = '" & lcl_IDMAEVEN & "'")
        If FilasAreglo.Length = 0 Then Exit Function
        FilasAreglo(0).BeginEdit()
        FilasAreglo(0).Item("IDMAEVEN") = lcl_IDMAEVEN
        FilasAreglo(0).Item("IDMAEEDO") = lcl_IDMAEEDO
        FilasAreglo(0).Item("FEVE") = lcl_FEVE
        FilasAreglo(0).Item("ESPGVE") = lcl_ESPGVE
        FilasAreglo(0).Item("VAVE") = lcl_VAVE
        FilasAreglo(0).Item("VAABVE") = lcl_VAABVE
        FilasAreglo(0).Item("ARCHIRST") = lcl_ARCHIRST
        FilasAreglo(0).Item("PORESTPAG") = lcl_PORESTPAG
        FilasAreglo(0).Item("OBSERVA") = lcl_OBSERVA
        FilasAreglo(0).EndEdit()
        ' AcceptChanges marks the edited row unchanged, so it matches the server and carries no
        ' pending edit.
        FilasAreglo(0).AcceptChanges()

    End Function
    ''' <summary>
    ''' Deletes by the key in lcl_IDMAEVEN. The fields and lcl_Indice are not changed, so after a
    ''' local removal the index may refer to the next row or past the end until a Move or CargaDatos
    ''' call.
    ''' </summary>
    Public Function Eliminar() As Integer
        oCon.Open()
        Dim oDA As New SqlDataAdapter("", oCon)
        With oDA
            .DeleteCommand = New SqlCommand("DELETE FROM MAEVEN " + _
                                                "WHERE IDMAEVEN = " & lcl_IDMAEVEN.ToString & "", oCon)
            Try
                Eliminar = .DeleteCommand.ExecuteNonQuery
            Catch ex As Exception
                MsgBox(ex.Message)
                Eliminar = 0
            End Try
        End With
        ' Eliminamos el Registro y Cerramos la Conexion
        Dim FilasAreglo() As DataRow
        ' The row with the current IDMAEVEN leaves Datos only when the delete succeeded and the
        ' row is loaded.
        FilasAreglo = Datos.Select("IDMAEVEN = '" & lcl_IDMAEVEN & "'")
        If Eliminar > 0 AndAlso FilasAreglo.Length > 0 Then Datos.Rows.Remove(FilasAreglo(0))


        oDA.Dispose()
        oCon.Close()
    End Function
    ''' <summary>
    ''' ParametrosConexion is appended once and then cleared, so a second call does not append it
    ''' again. The statement type comes from its first six characters in lower case. Example: "
    ''' SELECT …" with a leading space gives " selec" and falls to the Else branch, which also fills
    ''' Datos. Errors show a message and return 0.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim NuevosDatos As Integer = 0
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        Dim oDA As New SqlDataAdapter("", oCon)
        ' Cargamos los Parametros..
        For Each ocoPar As SqlParameter In lcl_Parametros
            ' A SqlParameter can belong to only one parameter collection, so the Clear after the
            ' Select Case lets the same objects be attached again on the next call.
            oDA.SelectCommand.Parameters.Add(ocoPar)
        Next
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oDA.SelectCommand.CommandText = StringQry
                ' Clear drops only the rows and keeps the columns, so a query with other columns
                ' adds them to the existing schema. lcl_Indice and CantidadRegistros are not
                ' updated here; MoveFirst and CuentaRegistros bring them in line.
                Datos.Rows.Clear()
                Try
                    NuevosDatos = oDA.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                ' Insert, update and delete reuse the SelectCommand object, so the attached
                ' parameters and the open connection apply to them too.
                oDA.InsertCommand = oDA.SelectCommand
                oDA.InsertCommand.CommandText = StringQry
                Try
                    NuevosDatos = oDA.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                oDA.UpdateCommand = oDA.SelectCommand
                oDA.UpdateCommand.CommandText = StringQry
                Try
                    NuevosDatos = oDA.UpdateCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                oDA.DeleteCommand = oDA.SelectCommand
                oDA.DeleteCommand.CommandText = StringQry
                Try
                    NuevosDatos = oDA.DeleteCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case Else
                oDA.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()
                Try
                    NuevosDatos = oDA.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        oDA.SelectCommand.Parameters.Clear()
        oDA.Dispose()
        oCon.Close()
        Return NuevosDatos
    End Function
    ''' <summary>
    ''' Uses sConexion unless it is empty. In that case the string is built from the provider and
    ''' data-source fields.
    ''' </summary>
    Public Sub New()
        Dim ocsb As New OleDbConnectionStringBuilder()
        'Ingresamos los Datos de Acceso.....
        ocsb.DataSource = lcl_DireccionDatos
        ocsb.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then lcl_ConnectionString = ocsb.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
    ''' <summary>
    ''' Loads every row and points lcl_Indice at the first row, but does not call CargaDatos. The
    ''' fields keep their old values until MoveFirst or Indice loads a row.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        Dim oDA As New SqlDataAdapter("SELECT * FROM MAEVEN", oCon)
        Datos.Clear()
        ' Fill opens the closed connection and closes it again by itself, and returns the number
        ' of rows loaded.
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
    ''' Brings the stored count in line with Datos after EjecutaQry, Agregar or Eliminar.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub
#End Region
#Region "Funciones para Correccion de decimales a SQL Server"
    ''' <summary>
    ''' Turns a number into text and replaces the culture's decimal separator with ".", so SQL
    ''' Server reads it as a literal. Example: 1234.5 under a comma culture is "1234,5" and becomes
    ''' "1234.5".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim SalidaFuncion = ""
        Dim DecimalSeparador As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If DecimalSeparador <> "." Then
            SalidaFuncion = Replace(vOriginal, DecimalSeparador, ".")
        Else
            SalidaFuncion = vOriginal
        End If
        Return SalidaFuncion
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim SalidaFuncion = ""
        Dim DecimalSeparador As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If DecimalSeparador <> "." Then
            ' The Single is converted to text using the current culture before the separator is
            ' replaced.
            SalidaFuncion = vOriginal
            SalidaFuncion = Replace(SalidaFuncion, DecimalSeparador, ".")
        Else
            SalidaFuncion = vOriginal
        End If
        Return SalidaFuncion
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim SalidaFuncion = ""
        Dim DecimalSeparador As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If DecimalSeparador <> "." Then
            ' Agregar and Guardar use this Double overload. Same conversion and replacement as the
            ' Single overload.
            SalidaFuncion = vOriginal
            SalidaFuncion = Replace(SalidaFuncion, DecimalSeparador, ".")
        Else
            SalidaFuncion = vOriginal
        End If
        Return SalidaFuncion
    End Function
#End Region
End Class
