''' <summary>
''' Holds the rows of the reception join in Datos and exposes one of them, the row at lcl_Indice,
''' through the field properties. Property setters change only these fields; Guardar writes them to
''' the database and back into Datos.
''' </summary>
Public Class clsTablaRECEPCIONES

#Region "Variables internas"

    Dim lcl_ConnectionString As String = sConexion
    Dim lcl_Tabla As String = ""
    Dim lcl_DireccionDatos As String = ""
    Dim lcl_ParametrosConexion As String
    Dim lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 means no current row; RecargaDatosTabla sets 0 or -1 depending on whether rows were
    ''' loaded.
    ''' </summary>
    Dim lcl_Indice As Integer = -1
    Dim lcl_Total As Integer
    Dim lcl_CantidadRegistros As Integer
    Dim lcl_BOF As Boolean
    Dim lcl_EOF As Boolean
    Dim lcl_CampoClave As String = "IDSRD"
    Dim lcl_IDSRD As Integer
    Dim lcl_IDSRE As Integer
    Dim lcl_TIPODTE As String
    Dim lcl_FOLIO As String
    Dim lcl_RUTEMISOR As String
    Dim lcl_ESACEPD As Integer
    Dim lcl_DESACEPD As String
    Dim lcl_ESACEPSII As Integer
    Dim lcl_DESACEPSII As String
    Dim lcl_FECHARE As Date
    Dim lcl_HORAGRAB As Integer
    Dim lcl_ESACEPE As Integer
    Dim lcl_ARCHIVO As String
    Dim lcl_DESACEPE As String
    Dim lcl_XML As String
    'con lo anterior se definen las variables locales para cada campo

#End Region
    Public Datos As New DataTable
    Public oCon As New SqlClient.SqlConnection
#Region "Funciones Mover"
    Public Property Nuevo As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property
    Dim lcl_Nuevo As Boolean = False
    ''' <summary>
    ''' Only the fields are blanked; no row is added to Datos and lcl_Indice is unchanged.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' Fields are reloaded from the row at lcl_Indice, and Datos keeps its loaded rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)

    End Sub
    ''' <summary>
    ''' Count reads Datos live. CantidadRegistros is a snapshot taken by RecargaDatosTabla or
    ''' CuentaRegistros and can lag after EjecutaQry or Eliminar.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property
    Public ReadOnly Property BOF As Boolean
        Get
            Return lcl_BOF
        End Get
    End Property
    Public ReadOnly Property EOF As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property
    Public Property Indice As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal value As Integer)
            ' The bound is lcl_CantidadRegistros, which only RecargaDatosTabla and CuentaRegistros
            ' refresh. A value equal to it, or a negative one, is stored but CargaDatos leaves
            ' every field blank; with 5 rows, Indice = 5 gives blank fields.
            If value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property
    Public Sub CargaDatos(ByVal vIndice As Integer)
        ' Clearing first means an out-of-range or negative index leaves every field at 0, "" or
        ' Nothing instead of the previous row's values. This method never changes lcl_Indice.
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Or vIndice < 0 Then
            Exit Sub
        End If
        ' Each column is read by name, so Datos must contain all fifteen of these columns; the
        ' query in RecargaDatosTabla supplies them through its aliases.
        lcl_IDSRD = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDSRD")), 0, Datos.Rows(vIndice).Item("IDSRD"))
        lcl_IDSRE = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDSRE")), 0, Datos.Rows(vIndice).Item("IDSRE"))
        lcl_TIPODTE = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPODTE")), "", Datos.Rows(vIndice).Item("TIPODTE"))
        lcl_FOLIO = IIf(IsDBNull(Datos.Rows(vIndice).Item("FOLIO")), "", Datos.Rows(vIndice).Item("FOLIO"))
        lcl_RUTEMISOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("RUTEMISOR")), "", Datos.Rows(vIndice).Item("RUTEMISOR"))
        lcl_ESACEPD = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESACEPD")), 0, Datos.Rows(vIndice).Item("ESACEPD"))
        lcl_DESACEPD = IIf(IsDBNull(Datos.Rows(vIndice).Item("DESACEPD")), "", Datos.Rows(vIndice).Item("DESACEPD"))
        lcl_ESACEPSII = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESACEPSII")), 0, Datos.Rows(vIndice).Item("ESACEPSII"))
        lcl_DESACEPSII = IIf(IsDBNull(Datos.Rows(vIndice).Item("DESACEPSII")), "", Datos.Rows(vIndice).Item("DESACEPSII"))
        lcl_FECHARE = IIf(IsDBNull(Datos.Rows(vIndice).Item("FECHARE")), "#12:00:00#", Datos.Rows(vIndice).Item("FECHARE"))
        lcl_HORAGRAB = IIf(IsDBNull(Datos.Rows(vIndice).Item("HORAGRAB")), 0, Datos.Rows(vIndice).Item("HORAGRAB"))
        lcl_ESACEPE = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESACEPE")), 0, Datos.Rows(vIndice).Item("ESACEPE"))
        lcl_ARCHIVO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ARCHIVO")), "", Datos.Rows(vIndice).Item("ARCHIVO"))
        lcl_DESACEPE = IIf(IsDBNull(Datos.Rows(vIndice).Item("DESACEPE")), "", Datos.Rows(vIndice).Item("DESACEPE"))
        lcl_XML = IIf(IsDBNull(Datos.Rows(vIndice).Item("XML")), "", Datos.Rows(vIndice).Item("XML"))
    End Sub
    ''' <summary>
    ''' At the last row, or with an empty table, only EOF is set and the index stays where it is.
    ''' From -1 with rows present, the first step lands on 0. With 5 rows and index 4, EOF becomes
    ''' True and the index stays 4.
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
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' At 0 or at -1 only BOF is set; the index and fields stay as they are.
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
    Public Sub MoveLast()
        ' An empty table sets both flags and leaves lcl_Indice as it was.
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
    '----------------------------------------------------------------------------------------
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
    '----------------------------------------------------------------------------------------
#End Region
#Region "Funciones Internas"
    Private Sub LimpiaDatos()
        lcl_IDSRD = 0
        lcl_IDSRE = 0
        lcl_TIPODTE = ""
        lcl_FOLIO = ""
        lcl_RUTEMISOR = ""
        lcl_ESACEPD = 0
        lcl_DESACEPD = ""
        lcl_ESACEPSII = 0
        lcl_DESACEPSII = ""
        lcl_FECHARE = Nothing
        lcl_HORAGRAB = 0
        lcl_ESACEPE = 0
        lcl_ARCHIVO = ""
        lcl_DESACEPE = ""
        lcl_XML = ""
    End Sub

    ''' <summary>
    ''' Takes the first column of the last row plus one, so it assumes the largest key is last. With
    ''' 41 there it gives 42, and an empty table gives 0.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        NuevoIndice = 0
        If Datos.Rows.Count = 0 Then
            NuevoIndice = 0
        Else
            NuevoIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If
    End Function

#End Region
#Region "variables publicas"
    Public Property IDSRD As Integer
        Get
            Return lcl_IDSRD
        End Get
        Set(ByVal value As Integer)
            lcl_IDSRD = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property IDSRE As Integer
        Get
            Return lcl_IDSRE
        End Get
        Set(ByVal value As Integer)
            lcl_IDSRE = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property TIPODTE As String
        Get
            Return lcl_TIPODTE
        End Get
        Set(ByVal value As String)
            lcl_TIPODTE = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property FOLIO As String
        Get
            Return lcl_FOLIO
        End Get
        Set(ByVal value As String)
            lcl_FOLIO = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property RUTEMISOR As String
        Get
            Return lcl_RUTEMISOR
        End Get
        Set(ByVal value As String)
            lcl_RUTEMISOR = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property ESACEPD As Integer
        Get
            Return lcl_ESACEPD
        End Get
        Set(ByVal value As Integer)
            lcl_ESACEPD = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property DESACEPD As String
        Get
            Return lcl_DESACEPD
        End Get
        Set(ByVal value As String)
            lcl_DESACEPD = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property ESACEPSII As Integer
        Get
            Return lcl_ESACEPSII
        End Get
        Set(ByVal value As Integer)
            lcl_ESACEPSII = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property DESACEPSII As String
        Get
            Return lcl_DESACEPSII
        End Get
        Set(ByVal value As String)
            lcl_DESACEPSII = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property FECHARE As Date
        Get
            Return lcl_FECHARE
        End Get
        Set(ByVal value As Date)
            lcl_FECHARE = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property HORAGRAB As Integer
        Get
            Return lcl_HORAGRAB
        End Get
        Set(ByVal value As Integer)
            lcl_HORAGRAB = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property ESACEPE As Integer
        Get
            Return lcl_ESACEPE
        End Get
        Set(ByVal value As Integer)
            lcl_ESACEPE = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property ARCHIVO As String
        Get
            Return lcl_ARCHIVO
        End Get
        Set(ByVal value As String)
            lcl_ARCHIVO = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property DESACEPE As String
        Get
            Return lcl_DESACEPE
        End Get
        Set(ByVal value As String)
            lcl_DESACEPE = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------
    Public Property XML As String
        Get
            Return lcl_XML
        End Get
        Set(ByVal value As String)
            lcl_XML = value
        End Set
    End Property
    '----------------------------------------------------------------------------------------


    Public ReadOnly Property CantidadRegistros As Integer
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property

    Public Property ConnectionString As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value

            ' Provider and Data Source are kept separately so ProveedorDeDatos and DireccionDatos
            ' can rebuild the string. Those rebuilds keep only Data Source, so any other key in
            ' this value is dropped by them.
            Dim ConectionString As New System.Data.OleDb.OleDbConnectionStringBuilder(value)

            lcl_ProveedorDeDatos = ConectionString.Provider
            lcl_DireccionDatos = ConectionString.DataSource

            oCon.ConnectionString = value
        End Set
    End Property

    Public ReadOnly Property Tabla As String
        Get
            Return lcl_Tabla
        End Get
    End Property

    Public Property ProveedorDeDatos As String
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            lcl_ProveedorDeDatos = value

            ' The new string holds only Data Source; keys added through
            ' ConnectionString or ParametrosConexion are lost.
            Dim buildconex As New System.Data.OleDb.OleDbConnectionStringBuilder
            buildconex.DataSource = lcl_DireccionDatos
            buildconex.Provider = lcl_ProveedorDeDatos
            buildconex.Remove("Provider")
            lcl_ConnectionString = buildconex.ConnectionString

            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public Property DireccionDatos As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value

            Dim buildconex As New System.Data.OleDb.OleDbConnectionStringBuilder
            buildconex.DataSource = lcl_DireccionDatos
            buildconex.Provider = lcl_ProveedorDeDatos
            buildconex.Remove("Provider")
            lcl_ConnectionString = buildconex.ConnectionString

            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public Property ParametrosConexion As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(value As String)
            lcl_ParametrosConexion = value
        End Set
    End Property
#End Region
#Region "Funciones de Busqueda"
    ''' <summary>
    ''' Funcion de busqueda de registros, utilizando el campo clave, lo que quiere decir que esa 
    ''' informacion debe existir, de lo contrario, el resultado sera cero
    ''' </summary>
    ''' <param name="sValorClave">
    ''' Valor de la llave, expresado como STRING
    ''' </param>
    ''' <returns>
    ''' Regresa el numero de coincidencias
    ''' </returns>
    ''' <remarks>
    ''' Esta funcion se usue para recuperar la informacion de cualquier tabla con
    ''' campos alfanumericos
    ''' </remarks>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim iRes As Integer
        ' Only the first match is loaded into the fields. lcl_Indice keeps its old value, so
        ' MoveNext and MovePrevious continue from the previous position. With no match the fields
        ' keep their prior values.
        Dim regs() As DataRow = Datos.Select("IDSRD = '" & sValorClave & "'")
        iRes = regs.Count
        If iRes > 0 Then
            CargaDatos(Datos.Rows.IndexOf(regs(0)))
        End If
        Return iRes
    End Function
    ''' <summary>
    ''' Funcion de busqueda de registros, utilizando el campo clave, lo que quiere decir que esa 
    ''' informacion debe existir, de lo contrario, el resultado sera cero
    ''' </summary>
    ''' <param name="sValorClave">
    ''' Valor de la llave, expresado como STRING
    ''' </param>
    ''' <param name="sCampo">
    ''' Nombre del campo a buscar
    ''' </param>
    ''' <returns>
    ''' Regresa el numero de coincidencias
    ''' </returns>
    ''' <remarks>
    ''' Es una funcion parecida a la primera,
    ''' solo que aqui debe de proporcionarse
    ''' el nombre del campo tal cual viene en la base de datos
    ''' </remarks>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim iRes As Integer
        Dim regs() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        iRes = regs.Count
        If iRes > 0 Then
            CargaDatos(Datos.Rows.IndexOf(regs(0)))
        End If
        Return iRes
    End Function
    ''' <summary>
    ''' Funcion de busqueda de registros, utilizando el campo clave, lo que quiere decir que esa 
    ''' informacion debe existir, de lo contrario, el resultado sera cero
    ''' </summary>
    ''' <param name="iValorClave">
    ''' Valor de la llave, expresado como INTEGER
    ''' </param>
    ''' <param name="sCampo">
    ''' Nombre del campo a buscar
    ''' </param>
    ''' <returns>
    ''' Regresa el numero de coincidencias
    ''' </returns>
    ''' <remarks>
    ''' Es una funcion parecida a la primera,
    ''' solo que aqui debe de proporcionarse
    ''' el nombre del campo tal cual viene en la base de datos y con valores numericos enteros
    ''' </remarks>
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim iRes As Integer
        Dim regs() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        iRes = regs.Count
        If iRes > 0 Then
            CargaDatos(Datos.Rows.IndexOf(regs(0)))
        End If
        Return iRes
    End Function
    ''' <summary>
    ''' Funcion de busqueda de registros, utilizando el campo clave, lo que quiere decir que esa 
    ''' informacion debe existir, de lo contrario, el resultado sera cero
    ''' </summary>
    ''' <param name="lValorClave">
    ''' Valor de la llave, expresado como LONG
    ''' </param>
    ''' <param name="sCampo">
    ''' Nombre del campo a buscar
    ''' </param>
    ''' <returns>
    ''' Regresa el numero de coincidencias
    ''' </returns>
    ''' <remarks>
    ''' Es una funcion parecida a la primera,
    ''' solo que aqui debe de proporcionarse
    ''' el nombre del campo tal cual viene en la base de datos
    ''' </remarks>
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim iRes As Integer
        Dim regs() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        iRes = regs.Count
        If iRes > 0 Then
            CargaDatos(Datos.Rows.IndexOf(regs(0)))
        End If
        Return iRes
    End Function
    ''' <summary>
    ''' Funcion de busqueda de registros, utilizando el campo clave, lo que quiere decir que esa 
    ''' informacion debe existir, de lo contrario, el resultado sera cero
    ''' </summary>
    ''' <param name="dValorClave">
    ''' Valor de la llave, expresado como DOUBLE
    ''' </param>
    ''' <param name="sCampo">
    ''' Nombre del campo a buscar
    ''' </param>
    ''' <returns>
    ''' Regresa el numero de coincidencias
    ''' </returns>
    ''' <remarks>
    ''' Es una funcion parecida a la primera,
    ''' solo que aqui debe de proporcionarse
    ''' el nombre del campo tal cual viene en la base de datos
    ''' </remarks>
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim iRes As Integer
        ' DataTable expressions read numeric literals with a point as the decimal separator in
        ' every culture, so the value is rewritten before it is concatenated.
        Dim regs() As DataRow = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        iRes = regs.Count
        If iRes > 0 Then
            CargaDatos(Datos.Rows.IndexOf(regs(0)))
        End If
        Return iRes
    End Function

#End Region
#Region "funciones de grabacion"
    ''' <summary>
    ''' Manda el SCRIPT para actualizar la informacion
    ''' </summary>
    ''' <returns>
    ''' 1= El comando se corrio y no produjo errores por lo tanto su actualizacion se supone correcta
    ''' 0= El comando produjo errores y no se actualizo de manera correcta la informacion
    ''' </returns>
    ''' <remarks>
    ''' El proceso de grabacion necesita definir el VALOR CLAVE
    ''' </remarks>
    Public Function Guardar() As Integer
        ' Open is outside the Try, so a connection failure reaches the caller and nothing below
        ' runs.
        oCon.Open()
        Dim Res As Integer
        Dim Act As New SqlClient.SqlDataAdapter("", oCon)

        Act.UpdateCommand = New SqlClient.SqlCommand("UPDATE  SET .IDSRD = " & lcl_IDSRD & ", .IDSRE = " & lcl_IDSRE & ", .TIPODTE = @TIPODTE, .FOLIO = @FOLIO, .RUTEMISOR = @RUTEMISOR, .ESACEPD = " & lcl_ESACEPD & ", .DESACEPD = @DESACEPD, .ESACEPSII = " & lcl_ESACEPSII & ", .DESACEPSII = @DESACEPSII, .FECHARE = #" & lcl_FECHARE.ToString("HH:mm") & "#, .HORAGRAB = " & lcl_HORAGRAB & ", .ESACEPE = " & lcl_ESACEPE & ", .ARCHIVO = @ARCHIVO, .DESACEPE = @DESACEPE, .XML = @XML WHERE .IDSRD = " & lcl_IDSRD & "", oCon)
        ' If(...,"") sends an empty string for Nothing; SQL Server reports a parameter whose value
        ' is Nothing as not supplied.
        Act.UpdateCommand.Parameters.AddWithValue("@TIPODTE", If(lcl_TIPODTE, ""))
        Act.UpdateCommand.Parameters.AddWithValue("@FOLIO", If(lcl_FOLIO, ""))
        Act.UpdateCommand.Parameters.AddWithValue("@RUTEMISOR", If(lcl_RUTEMISOR, ""))
        Act.UpdateCommand.Parameters.AddWithValue("@DESACEPD", If(lcl_DESACEPD, ""))
        Act.UpdateCommand.Parameters.AddWithValue("@DESACEPSII", If(lcl_DESACEPSII, ""))
        Act.UpdateCommand.Parameters.AddWithValue("@ARCHIVO", If(lcl_ARCHIVO, ""))
        Act.UpdateCommand.Parameters.AddWithValue("@DESACEPE", If(lcl_DESACEPE, ""))
        Act.UpdateCommand.Parameters.AddWithValue("@XML", If(lcl_XML, ""))


        Try
            ' Res is the affected row count, so a key matching no row also gives 0, with no
            ' message.
            Res = Act.UpdateCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            Res = 0
        End Try
        Act.Dispose()
        oCon.Close()
        ' After a successful update the cached row with lcl_IDSRD, if present, is overwritten, and
        ' AcceptChanges marks it unchanged so it carries no pending edit.
        Dim regs() As DataRow = Datos.Select("IDSRD = '" & lcl_IDSRD & "'")
        If Res = 0 OrElse regs.Length = 0 Then Return Res
        regs(0).BeginEdit()
        regs(0)("IDSRD") = lcl_IDSRD
        regs(0)("IDSRE") = lcl_IDSRE
        regs(0)("TIPODTE") = lcl_TIPODTE
        regs(0)("FOLIO") = lcl_FOLIO
        regs(0)("RUTEMISOR") = lcl_RUTEMISOR
        regs(0)("ESACEPD") = lcl_ESACEPD
        regs(0)("DESACEPD") = lcl_DESACEPD
        regs(0)("ESACEPSII") = lcl_ESACEPSII
        regs(0)("DESACEPSII") = lcl_DESACEPSII
        regs(0)("FECHARE") = lcl_FECHARE
        regs(0)("HORAGRAB") = lcl_HORAGRAB
        regs(0)("ESACEPE") = lcl_ESACEPE
        regs(0)("ARCHIVO") = lcl_ARCHIVO
        regs(0)("DESACEPE") = lcl_DESACEPE
        regs(0)("XML") = lcl_XML
        regs(0).EndEdit()
        regs(0).AcceptChanges()
        Return Res
    End Function
    '----------------------------------------------------------------------------------------
    ''' <summary>
    ''' Manda el SCRIPT para eliminar la informacion
    ''' </summary>
    ''' <returns>
    ''' 1= El comando se corrio y no produjo errores por lo tanto la eliminacion se supone correcta
    ''' 0= El comando produjo errores y no se elimino la informacion
    ''' </returns>
    ''' <remarks>
    ''' El proceso de eliminacion necesita definir el VALOR CLAVE
    ''' </remarks>
    Public Function Eliminar() As Integer
        oCon.Open()
        Dim Res As Integer
        Dim Act As New SqlClient.SqlDataAdapter("", oCon)

        Act.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM  WHERE IDSRD = " & lcl_IDSRD & "", oCon)

        Try
            Res = Act.DeleteCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            Res = 0
        End Try

        ' After a successful delete the row, if present, leaves Datos.
        ' lcl_Indice is not moved and the fields keep the deleted values, so the index may now
        ' point at the following row or past the end.
        Dim regs() As DataRow = Datos.Select("IDSRD = '" & lcl_IDSRD & "'")
        If Res > 0 AndAlso regs.Length > 0 Then Datos.Rows.Remove(regs(0))
        Act.Dispose()
        oCon.Close()
        Return Res
    End Function
#End Region
#Region "Funciones de CARGA DE INFORMACION"
    ''' <summary>
    ''' The branch is chosen by the first six characters in lower case. A query starting with a
    ''' space, "with" or "exec" falls to Case Else and is filled into Datos; for example " select"
    ''' gives " selec". Returns the Fill row count or the affected row count, and 0 after an error
    ''' message. lcl_Indice and lcl_CantidadRegistros are not updated here.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim Res As Integer = 0
        ' In Visual Basic Nothing compares equal to "", so an unset value skips this block. The
        ' text is appended with no separator, so it must carry its own leading semicolon. It is
        ' cleared afterwards so the same parameters are appended only once.
        If lcl_ParametrosConexion <> "" Then
            'Aqui se agrega a la cadena de conexion la informacion para la conexion
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            'Y se redefine el servidor de la base de datos
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        Dim Act As New SqlClient.SqlDataAdapter("", oCon)
        Select Case LCase(Microsoft.VisualBasic.Left(StringQry, 6))
            Case "select"
                ' An adapter built with a command text already owns a SelectCommand bound to oCon.
                ' The insert, update and delete commands do not exist until they are built below.
                Act.SelectCommand.CommandText = StringQry
                ' Rows.Clear keeps the existing columns, and the rows are gone even when Fill then
                ' fails.
                Datos.Rows.Clear()
                Try
                    Res = Act.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                Act.InsertCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    Res = Act.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                Act.UpdateCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    Res = Act.UpdateCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                Act.DeleteCommand = New SqlClient.SqlCommand(StringQry, oCon)
                Try
                    Res = Act.DeleteCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case Else
                Act.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()
                Try
                    Res = Act.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        Act.Dispose()
        oCon.Close()

        Return Res
    End Function
    '----------------------------------------------------------------------------------------
    Public Sub New()

        Dim buildconex As New System.Data.OleDb.OleDbConnectionStringBuilder
        buildconex.DataSource = lcl_DireccionDatos
        buildconex.Provider = lcl_ProveedorDeDatos
        ' lcl_ConnectionString already holds sConexion here because field initializers run first;
        ' the built string is used only when that is empty.
        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = buildconex.ConnectionString
        End If
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
    '----------------------------------------------------------------------------------------
    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            'Aqui se agrega a la cadena de conexion la informacion para la conexion
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            'Y se redefine el servidor de la base de datos
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Every FMAESRE row appears. One with no FMAESRD match yields DBNull in the SRD columns,
        ' which CargaDatos turns into 0 or an empty string. An FMAESRE row with several FMAESRD
        ' rows appears once per match, so IDSRD, not IDSRE, picks out a single row. A null
        ' ESACEPSII arrives as -666, never as DBNull. NOLOCK reads can include uncommitted rows.
        Dim Act As New SqlClient.SqlDataAdapter("SELECT SRD.IDSRD, SRE.IDSRE, SRD.TIPODTE, SRD.FOLIO, SRD.RUTEMISOR, SRD.ESACEP AS ESACEPD, SRD.DESACEP AS DESACEPD, COALESCE (SRD.ESACEPSII, - 666) AS ESACEPSII, SRD.DESACEPSII, SRE.FECHARE, SRE.HORAGRAB, SRE.ESACEP AS ESACEPE, SRE.ARCHIVO, SRE.DESACEP AS DESACEPE, SRD.XML FROM FMAESRE AS SRE WITH (NOLOCK) LEFT OUTER JOIN FMAESRD AS SRD WITH (NOLOCK) ON SRD.IDSRE = SRE.IDSRE", oCon)
        ' Fill opens oCon itself when it starts closed and closes it again afterwards.
        Datos.Clear()
        lcl_CantidadRegistros = Act.Fill(Datos)
        Act.Dispose()
        oCon.Close()

        ' Only the index is reset. The fields, BOF and EOF are not touched, so call CargaDatos or
        ' MoveFirst to show the first row.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub
    '----------------------------------------------------------------------------------------
    Public Sub CuentaRegistros()
        ' Call this after EjecutaQry or Eliminar so the Indice bound matches the rows in Datos.
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub
    '----------------------------------------------------------------------------------------
#End Region
    ''' <summary>
    ''' In a culture whose separator is ",", CStr(2.75) gives "2,75", which is returned as "2.75".
    ''' Where the separator is already ".", the text is returned as CStr gives it.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        CorrigeDecimal = ""
        Dim Fsep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Fsep <> "." Then
            CorrigeDecimal = Replace(vOriginal, Fsep, ".")
        Else
            CorrigeDecimal = vOriginal
        End If
    End Function
    '----------------------------------------------------------------------------------------
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        CorrigeDecimal = ""
        Dim Fsep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Fsep <> "." Then
            CorrigeDecimal = CStr(vOriginal)
            CorrigeDecimal = Replace(CorrigeDecimal, Fsep, ".")
        Else
            CorrigeDecimal = CStr(vOriginal)
        End If
    End Function
    '----------------------------------------------------------------------------------------
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        CorrigeDecimal = ""
        Dim Fsep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Fsep <> "." Then
            CorrigeDecimal = CStr(vOriginal)
            CorrigeDecimal = Replace(CorrigeDecimal, Fsep, ".")
        Else
            CorrigeDecimal = CStr(vOriginal)
        End If
    End Function
    '----------------------------------------------------------------------------------------

End Class
