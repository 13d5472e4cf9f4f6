' Wraps the MAEUS table as an in-memory record cursor. Rows are loaded into the Datos DataTable,
' and one row at a time is copied into private fields that are exposed as properties. Edits made
' through those properties are written back with parameterized INSERT, UPDATE and DELETE
' statements over the SqlConnection oCon. Navigation methods and Indice pick the current row and
' call CargaDatos, which clears the fields through LimpiaDatos before copying. Agregar, Guardar
' and Eliminar each open oCon, run one command and close it, then mirror a successful change into
' Datos by matching KOUS. RecargaDatosTabla or a select through EjecutaQry must run first for the
' cursor to have rows.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class clsTablaMAEUS

    ''' <summary>
    ''' Starts from sConexion; New replaces it with a string built from Data Source and Provider
    ''' only when that value is empty.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    Private lcl_Tabla As String = "MAEUS"
    Private lcl_DireccionDatos As String = ""
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' A value of -1 means no current row. RecargaDatosTabla sets it to 0 or -1, and the Move
    ''' methods keep it between 0 and Rows.Count - 1.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' Set only by RecargaDatosTabla, from the row count Fill returns, and by CuentaRegistros.
    ''' Agregar, Eliminar and EjecutaQry leave it as it was, so it can differ from Count until
    ''' CuentaRegistros runs.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' BOF and EOF are changed only by the Move methods; CargaDatos, Indice and the Buscar
    ''' overloads leave them as they were.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' The SqlParameter objects in this collection are attached to the select command in
    ''' EjecutaQry, which also runs the insert, update and delete statements.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "KOUS"
    Public Property Parametros() As Collection
		Get
			Return lcl_Parametros
		End Get
		Set(ByVal value As Collection)
			lcl_Parametros = value
		End Set
    End Property

    Private lcl_EMPRESA As String
    Private lcl_KOUS As String
    Private lcl_KOOP As String
    Private lcl_ECKOUS As Double
    Private lcl_TIPO As String
    Private lcl_VALOR As Double
    Private lcl_PORADIDMAX As Double
    Public Datos As New DataTable
    Public oCon As New SqlConnection
    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar, and by Agregar once it adds a local row. No
    ''' method here reads it, so callers use it to choose between Agregar and Guardar.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False
    Public Property Nuevo As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property
    ''' <summary>
    ''' Only the fields are blanked; lcl_Indice is unchanged, so Cancelar can reload the row that
    ''' was current before.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' The current row is copied back into the fields, and Datos keeps its loaded rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property
    Public ReadOnly Property BOF() As Boolean
        Get
            Return lcl_BOF
        End Get
    End Property
    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property
    Public Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal value As Integer)
            ' With 5 rows, a value of 5 passes this check and is stored, but CargaDatos finds no
            ' such row and leaves the fields blank. A value of 6 is ignored. Negative values are
            ' stored and load nothing.
            If value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property

    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        ' Fields are cleared first, so an empty table or an index outside the rows leaves
        ' them blank or zero.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Each column is copied only if Datos has it, so after a select with fewer columns the
        ' missing fields keep their cleared values. DBNull becomes "" for text fields and 0 for
        ' numeric ones.
        If Datos.Columns.Contains("EMPRESA") Then
            lcl_EMPRESA = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMPRESA")), "", Datos.Rows(vIndice).Item("EMPRESA"))
        End If
        If Datos.Columns.Contains("KOUS") Then
            lcl_KOUS = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOUS")), "", Datos.Rows(vIndice).Item("KOUS"))
        End If
        If Datos.Columns.Contains("KOOP") Then
            lcl_KOOP = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOOP")), "", Datos.Rows(vIndice).Item("KOOP"))
        End If
        If Datos.Columns.Contains("ECKOUS") Then
            lcl_ECKOUS = IIf(IsDBNull(Datos.Rows(vIndice).Item("ECKOUS")), 0, Datos.Rows(vIndice).Item("ECKOUS"))
        End If
        If Datos.Columns.Contains("TIPO") Then
            lcl_TIPO = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPO")), "", Datos.Rows(vIndice).Item("TIPO"))
        End If
        If Datos.Columns.Contains("VALOR") Then
            lcl_VALOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("VALOR")), 0, Datos.Rows(vIndice).Item("VALOR"))
        End If
        If Datos.Columns.Contains("PORADIDMAX") Then
            lcl_PORADIDMAX = IIf(IsDBNull(Datos.Rows(vIndice).Item("PORADIDMAX")), 0, Datos.Rows(vIndice).Item("PORADIDMAX"))
        End If
    End Sub
    Public Sub MoveNext()
        ' This also covers an empty table, where Count - 1 is -1 and lcl_Indice is -1. With 3 rows
        ' and lcl_Indice at 2, EOF becomes True and the index stays at 2.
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
    Public Sub MovePrevious()
        ' This is reached at the first row and also with no current row (-1). Only the flags
        ' change.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        End If
        lcl_EOF = False
        lcl_BOF = False
        lcl_Indice -= 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveLast()
        ' When the table is empty, both flags are set and lcl_Indice is left as it was.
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
    Private Sub LimpiaDatos()
        lcl_EMPRESA = ""
        lcl_KOUS = ""
        lcl_KOOP = ""
        lcl_ECKOUS = 0
        lcl_TIPO = ""
        lcl_VALOR = 0
        lcl_PORADIDMAX = 0
    End Sub
    Public Property EMPRESA() As String
        Get
            Return lcl_EMPRESA
        End Get
        Set(ByVal value As String)
            lcl_EMPRESA = value
        End Set
    End Property
    Public Property KOUS() As String
        Get
            Return lcl_KOUS
        End Get
        Set(ByVal value As String)
            lcl_KOUS = value
        End Set
    End Property
    Public Property KOOP() As String
        Get
            Return lcl_KOOP
        End Get
        Set(ByVal value As String)
            lcl_KOOP = value
        End Set
    End Property
    Public Property ECKOUS() As Double
        Get
            Return lcl_ECKOUS
        End Get
        Set(ByVal value As Double)
            lcl_ECKOUS = value
        End Set
    End Property
    Public Property TIPO() As String
        Get
            Return lcl_TIPO
        End Get
        Set(ByVal value As String)
            lcl_TIPO = value
        End Set
    End Property
    Public Property VALOR() As Double
        Get
            Return lcl_VALOR
        End Get
        Set(ByVal value As Double)
            lcl_VALOR = value
        End Set
    End Property
    Public Property PORADIDMAX() As Double
        Get
            Return lcl_PORADIDMAX
        End Get
        Set(ByVal value As Double)
            lcl_PORADIDMAX = value
        End Set
    End Property
    ReadOnly Property CantidadRegistros() As Integer
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property

    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' The value is parsed only to capture Provider and Data Source for later rebuilds by
            ' ProveedorDeDatos and DireccionDatos. oCon receives the full string unchanged.
            Dim aStringDeConexion As New OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = aStringDeConexion.Provider
            lcl_DireccionDatos = aStringDeConexion.DataSource
            oCon.ConnectionString = value
        End Set
    End Property
    ReadOnly Property Tabla() As String
        Get
            Return lcl_Tabla
        End Get
    End Property
    Public Property ProveedorDeDatos() As String
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            lcl_ProveedorDeDatos = value
            ' The connection string is rebuilt from only Data Source, so any other
            ' keys set earlier are dropped.
            Dim aStringDeConexion As New OleDb.OleDbConnectionStringBuilder
            aStringDeConexion.DataSource = lcl_DireccionDatos
            ' Provider is assigned and then removed right away, so the new provider stays only in
            ' lcl_ProveedorDeDatos and never reaches the SqlConnection string.
            aStringDeConexion.Provider = lcl_ProveedorDeDatos
            aStringDeConexion.Remove("Provider")
            lcl_ConnectionString = aStringDeConexion.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value
            ' Rebuilt the same way as in ProveedorDeDatos, so the resulting string holds only Data
            ' Source and any other keys set earlier are dropped.
            Dim aStringDeConexion As New OleDb.OleDbConnectionStringBuilder
            aStringDeConexion.DataSource = lcl_DireccionDatos
            aStringDeConexion.Provider = lcl_ProveedorDeDatos
            aStringDeConexion.Remove("Provider")
            lcl_ConnectionString = aStringDeConexion.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property ParametrosConexion As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(value As String)
            ' The text is held until the next EjecutaQry or RecargaDatosTabla. That call appends
            ' it once to the connection string, as is, and then clears it. The text therefore has
            ' to carry its own leading separator, for example ";Key=Value".
            lcl_ParametrosConexion = value
        End Set
    End Property

    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim aResultado As Integer
        ' Single quotes are doubled to escape them in the DataTable filter expression. The first
        ' match is loaded into the fields, but lcl_Indice is not moved, so navigation continues
        ' from the previous position. The result is the number of matches; with 0 the fields keep
        ' their current values.
        Dim aResultadosBusqueda() As DataRow = Datos.Select("KOUS = '" & Replace(sValorClave, "'", "''") & "'")
        aResultado = aResultadosBusqueda.Count
        If aResultado > 0 Then CargaDatos(Datos.Rows.IndexOf(aResultadosBusqueda(0)))
        Return aResultado
    End Function
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim aResultado As Integer
        ' The column name is wrapped in brackets so that names containing spaces are accepted by
        ' the filter.
        Dim aResultadosBusqueda() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        aResultado = aResultadosBusqueda.Count
        If aResultado > 0 Then CargaDatos(Datos.Rows.IndexOf(aResultadosBusqueda(0)))
        Return aResultado
    End Function
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim aResultado As Integer
        ' Integer and Long values are appended as bare digits with no quotes, so the column named
        ' by sCampo has to be numeric for the comparison to match.
        Dim aResultadosBusqueda() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        aResultado = aResultadosBusqueda.Count
        If aResultado > 0 Then CargaDatos(Datos.Rows.IndexOf(aResultadosBusqueda(0)))
        Return aResultado
    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim aResultado As Integer
        Dim aResultadosBusqueda() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        aResultado = aResultadosBusqueda.Count
        If aResultado > 0 Then CargaDatos(Datos.Rows.IndexOf(aResultadosBusqueda(0)))
        Return aResultado
    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim aResultado As Integer
        ' The Double goes through CorrigeDecimal because the filter syntax needs a dot as the
        ' decimal separator. Under a comma culture, 12,5 becomes "12.5".
        Dim aResultadosBusqueda() As DataRow = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        aResultado = aResultadosBusqueda.Count
        If aResultado > 0 Then CargaDatos(Datos.Rows.IndexOf(aResultadosBusqueda(0)))
        Return aResultado
    End Function

    ''' <summary>
    ''' Returns the first column of the last row plus one, or 0 for an empty table. This requires
    ''' the first column to hold a number.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim aResultado As Integer = 0
        If Datos.Rows.Count = 0 Then
            aResultado = 0
        Else
            aResultado = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If
        Return aResultado
    End Function

    Public Function Agregar() As Integer
        oCon.Open()
        Dim aDataAdapter As New SqlDataAdapter("", oCon)
        With aDataAdapter
            ' All parameter values come from the fields, so the caller fills them through the
            ' properties, usually after NuevoRegistro. AddWithValue infers each SQL type from the
            ' .NET type, so the Double fields are sent as float.
            .InsertCommand = New SqlCommand("INSERT INTO MAEUS " & _
            		"(EMPRESA,KOUS,KOOP,ECKOUS,TIPO,VALOR,PORADIDMAX" & _
            		")VALUES(@EMPRESA,@KOUS,@KOOP,@ECKOUS,@TIPO,@VALOR,@PORADIDMAX)", oCon)
            .InsertCommand.Parameters.AddWithValue("@EMPRESA", lcl_EMPRESA)
            .InsertCommand.Parameters.AddWithValue("@KOUS", lcl_KOUS)
            .InsertCommand.Parameters.AddWithValue("@KOOP", lcl_KOOP)
            .InsertCommand.Parameters.AddWithValue("@ECKOUS", lcl_ECKOUS)
            .InsertCommand.Parameters.AddWithValue("@TIPO", lcl_TIPO)
            .InsertCommand.Parameters.AddWithValue("@VALOR", lcl_VALOR)
            .InsertCommand.Parameters.AddWithValue("@PORADIDMAX", lcl_PORADIDMAX)
        End With
        Dim aRet As Integer
        Try
            ' An error is shown in a message box and the method returns 0. A caller therefore sees
            ' the same 0 for a failed insert as for one that inserted no row.
            aRet = aDataAdapter.InsertCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            aRet = 0
        End Try
        aDataAdapter.Dispose()
        oCon.Close()
        ' With an empty Datos, the whole table is read again from the server rather than building
        ' a row, because an empty Datos may not have columns yet. MoveFirst then loads the first
        ' row, which need not be the one just inserted. This branch runs even when aRet is 0.
        If Datos.Rows.Count = 0 Then
            'No hay registros se recargan los datos!!
            RecargaDatosTabla()
            Me.MoveFirst()
        ElseIf aRet > 0 Then
            ' The local row is added only when the server stored it.
            Dim aFila As System.Data.DataRow = Datos.NewRow
            aFila.BeginEdit()
            aFila("EMPRESA") = lcl_EMPRESA
            aFila("KOUS") = lcl_KOUS
            aFila("KOOP") = lcl_KOOP
            aFila("ECKOUS") = lcl_ECKOUS
            aFila("TIPO") = lcl_TIPO
            aFila("VALOR") = lcl_VALOR
            aFila("PORADIDMAX") = lcl_PORADIDMAX
            aFila.EndEdit()
            Datos.Rows.Add(aFila)
            lcl_Nuevo = False
        End If
        Return aRet
    End Function

    Public Function Guardar() As Integer
        oCon.Open()
        Dim aDataAdapter As New SqlDataAdapter("", oCon)
        With aDataAdapter
            ' KOUS is both assigned and used in the WHERE clause, so Guardar cannot change a key.
            ' Every server row with that KOUS is updated, and aRet counts them.
            .UpdateCommand = New SqlCommand("UPDATE MAEUS SET " & _
                    "MAEUS.EMPRESA = @EMPRESA, MAEUS.KOUS = @KOUS, MAEUS.KOOP = @KOOP, " & _
                    "MAEUS.ECKOUS = @ECKOUS, MAEUS.TIPO = @TIPO, MAEUS.VALOR = " & _
                    "@VALOR, MAEUS.PORADIDMAX = @PORADIDMAX" & _
                    " WHERE MAEUS.KOUS = @KOUS", oCon)
            .UpdateCommand.Parameters.AddWithValue("@EMPRESA", lcl_EMPRESA)
            .UpdateCommand.Parameters.AddWithValue("@KOUS", lcl_KOUS)
            .UpdateCommand.Parameters.AddWithValue("@KOOP", lcl_KOOP)
            .UpdateCommand.Parameters.AddWithValue("@ECKOUS", lcl_ECKOUS)
            .UpdateCommand.Parameters.AddWithValue("@TIPO", lcl_TIPO)
            .UpdateCommand.Parameters.AddWithValue("@VALOR", lcl_VALOR)
            .UpdateCommand.Parameters.AddWithValue("@PORADIDMAX", lcl_PORADIDMAX)
        End With
        Dim aRet As Integer
        Try
            aRet = aDataAdapter.UpdateCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            aRet = 0
        End Try
        aDataAdapter.Dispose()
        oCon.Close()
        ' Without a row with this KOUS in Datos only the server is updated. AcceptChanges leaves
        ' the row unchanged so it is not seen as a pending edit.
        If aRet > 0 Then
            Dim aDatos() As DataRow = Datos.Select("KOUS = '" & Replace(lcl_KOUS, "'", "''") & "'")
            If aDatos.Length = 0 Then Return aRet
            aDatos(0).BeginEdit()
            aDatos(0).Item("EMPRESA") = lcl_EMPRESA
            aDatos(0).Item("KOUS") = lcl_KOUS
            aDatos(0).Item("KOOP") = lcl_KOOP
            aDatos(0).Item("ECKOUS") = lcl_ECKOUS
            aDatos(0).Item("TIPO") = lcl_TIPO
            aDatos(0).Item("VALOR") = lcl_VALOR
            aDatos(0).Item("PORADIDMAX") = lcl_PORADIDMAX
            aDatos(0).EndEdit()
            aDatos(0).AcceptChanges()
        End If
        Return aRet
    End Function
    
    Public Function Eliminar() As Integer
        oCon.Open()
        Dim aDataAdapter As New SqlDataAdapter("", oCon)
        ' Every server row with this KOUS is deleted, but at most one local row is removed below.
        ' The fields keep the deleted values and lcl_Indice is not adjusted.
        aDataAdapter.DeleteCommand = New SqlCommand("DELETE FROM MAEUS WHERE KOUS = @KOUS", oCon)
        aDataAdapter.DeleteCommand.Parameters.AddWithValue("@KOUS", lcl_KOUS)
        Dim aRet As Integer
        Try
            aRet = aDataAdapter.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            aRet = 0
        End Try
        aDataAdapter.Dispose()
        oCon.Close()
        ' The local row is removed only when the server deleted it and it exists in Datos.
        If aRet > 0 Then
            Dim aDatos() As DataRow = Datos.Select("KOUS = '" & Replace(lcl_KOUS, "'", "''") & "'")
            If aDatos.Length > 0 Then Datos.Rows.Remove(aDatos(0))
        End If
        Return aRet
    End Function
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim aRet As Integer = 0
        ' Any pending ParametrosConexion text is appended before the connection opens, as in
        ' RecargaDatosTabla.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString &= lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        Dim aAdaptador As New SqlDataAdapter("", oCon)
        ' Each SqlParameter can belong to only one parameter collection at a time. Clearing this
        ' one before Dispose lets the same parameters be attached to a command again on a later
        ' call.
        For Each aParametro As SqlParameter In lcl_Parametros
            aAdaptador.SelectCommand.Parameters.Add(aParametro)
        Next
        ' The branch depends only on the first six characters, lowercased. Text with leading
        ' spaces, or any other statement, matches no case: the connection still opens and closes,
        ' and the method returns 0.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                aAdaptador.SelectCommand.CommandText = StringQry
                ' Only the rows are cleared; existing columns stay, and Fill adds any columns that
                ' are missing. lcl_Indice and lcl_CantidadRegistros are not reset, so callers move
                ' to a row afterwards.
                Datos.Rows.Clear()
                Try
                    aRet = aAdaptador.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                ' The insert, update and delete branches reuse the select command object, so the
                ' parameters attached above apply to them too. The result is the number of rows
                ' affected.
                aAdaptador.InsertCommand = aAdaptador.SelectCommand
                aAdaptador.InsertCommand.CommandText = StringQry
                Try
                    aRet = aAdaptador.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                aAdaptador.UpdateCommand = aAdaptador.SelectCommand
                aAdaptador.UpdateCommand.CommandText = StringQry
                Try
                    aRet = aAdaptador.UpdateCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                aAdaptador.DeleteCommand = aAdaptador.SelectCommand
                aAdaptador.DeleteCommand.CommandText = StringQry
                Try
                    aRet = aAdaptador.DeleteCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        aAdaptador.SelectCommand.Parameters.Clear()
        aAdaptador.Dispose()
        oCon.Close()
        Return aRet
    End Function
	
	
    Public Sub New()
        ' Data Source and Provider are still empty at this point, so this string is used only when
        ' sConexion is empty.
        Dim aStringDeConexion As New OleDb.OleDbConnectionStringBuilder
        aStringDeConexion.DataSource = lcl_DireccionDatos
        aStringDeConexion.Provider = lcl_ProveedorDeDatos

        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = aStringDeConexion.ConnectionString
        End If
        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString &= lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Fill opens and closes oCon on its own when it finds it closed. Errors from Fill are not
        ' caught here, so they reach the caller, including Agregar.
        Dim aAdapter As New SqlDataAdapter("SELECT * FROM MAEUS", oCon)
        ' Clear removes the rows but keeps the columns from any earlier load.
        Datos.Clear()
        lcl_CantidadRegistros = aAdapter.Fill(Datos)
        aAdapter.Dispose()
        oCon.Close()
        ' The index is set, but no row is copied into the fields; callers run MoveFirst or set
        ' Indice to load one.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub
    ''' <summary>
    ''' Brings CantidadRegistros back in line with Datos after Agregar, Eliminar or a select through
    ''' EjecutaQry have changed the rows.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub


    ''' <summary>
    ''' Replaces the current culture's decimal separator with a dot, so that "3,75" under a comma
    ''' culture becomes "3.75". The text is returned unchanged when the separator is already a dot.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim aCorreccion As String = ""
        Dim aSeparadorDecimal As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If aSeparadorDecimal <> "." Then
            aCorreccion = Replace(vOriginal, aSeparadorDecimal, ".")
        Else
            aCorreccion = vOriginal
        End If
        Return aCorreccion
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim aCorreccion As String = ""
        Dim aSeparadorDecimal As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If aSeparadorDecimal <> "." Then
            ' The assignment converts the Single to text with the current culture first, so the
            ' replacement below sees that culture's separator.
            aCorreccion = vOriginal
            aCorreccion = Replace(aCorreccion, aSeparadorDecimal, ".")
        Else
            aCorreccion = vOriginal
        End If
        Return aCorreccion
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim aCorreccion As String = ""
        Dim aSeparadorDecimal As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If aSeparadorDecimal <> "." Then
            ' The assignment converts the Double to text with the current culture, which produces
            ' the separator that the next line swaps for a dot.
            aCorreccion = vOriginal
            aCorreccion = Replace(aCorreccion, aSeparadorDecimal, ".")
        Else
            aCorreccion = vOriginal
        End If
        Return aCorreccion
    End Function

End Class
