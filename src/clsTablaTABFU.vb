''' <summary>
''' Keeps the rows of the TABFU table in the in-memory DataTable Datos and exposes one row at a time
''' as typed properties, so the class works as a cursor over the loaded rows. RecargaDatosTabla or
''' EjecutaQry fill Datos. The Move methods, Indice and Buscar choose a row, and CargaDatos copies
''' its columns into the lcl_ fields after LimpiaDatos resets them. Agregar, Guardar and Eliminar
''' send the current field values to the database through oCon, matching on KOFU, and then repeat
''' the change in Datos so the cursor needs no reload. The connection-string properties rebuild the
''' string without its Provider key and assign it to oCon each time.
''' </summary>
Public Class clsTablaTABFU

    ''' <summary>
    ''' oCon does not get this value at construction. It is copied only by the ConnectionString,
    ''' ProveedorDeDatos or DireccionDatos setters, or when EjecutaQry or RecargaDatosTabla append a
    ''' pending ParametrosConexion.
    ''' </summary>
    Private lcl_ConnectionString As String = "Provider=SQLOLEDB;uid=your_user;pwd=your_password;database=rd083bd02;language=Español;network=DBMSSOCN;address=db.example,8058;"
    ''' <summary>
    ''' Only returned by Tabla; every SQL statement below names TABFU in its own text.
    ''' </summary>
    Private lcl_Tabla As String = "TABFU"
    Private lcl_DireccionDatos As String = ""
    ''' <summary>
    ''' Extra connection text that EjecutaQry and RecargaDatosTabla append once to
    ''' lcl_ConnectionString and then clear.
    ''' </summary>
    Dim lcl_ParametrosConexion As String
    Dim lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Index of the current row in Datos, where -1 means no row. RecargaDatosTabla sets it to 0 or
    ''' -1, and the Move methods and Indice change it.
    ''' </summary>
    Dim lcl_Indice As Int32 = -1
    ''' <summary>
    ''' Set only by RecargaDatosTabla and CuentaRegistros, so it can lag behind Datos.Rows.Count
    ''' after Agregar, Eliminar or an EjecutaQry select.
    ''' </summary>
    Dim lcl_CantidadRegistros As Int32
    ''' <summary>
    ''' BOF and EOF change only in the four Move methods; loading, searching and Indice leave them
    ''' as they were.
    ''' </summary>
    Dim lcl_BOF As Boolean
    Dim lcl_EOF As Boolean
    ''' <summary>
    ''' Each item must be a SqlParameter. EjecutaQry attaches all of them to its command on each
    ''' call and leaves the collection itself intact.
    ''' </summary>
    Dim lcl_Parametros As New Collection
    Dim lcl_CampoClave As String = "KOFU"

    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property

    ''' <summary>
    ''' Row store for the cursor. Count reads its live row count, and the save methods edit it
    ''' directly.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' Each database method opens this connection itself and closes it before returning.
    ''' </summary>
    Public oCon As New SqlClient.SqlConnection

    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar and by an Agregar that appends to a non-empty
    ''' Datos. None of the methods shown here reads it.
    ''' </summary>
    Dim lcl_Nuevo As Boolean = False

    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property

    ''' <summary>
    ''' Blanks the fields so the caller can fill them before Agregar. lcl_Indice is left unchanged,
    ''' which lets Cancelar return to the row that was current before.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' The fields are reset and reloaded from the current index. Datos keeps its loaded rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        ' With lcl_Indice at -1 or out of range, CargaDatos returns early and the fields stay
        ' blank.
        CargaDatos(lcl_Indice)
    End Sub


    ''' <summary>
    ''' Live count of Datos, unlike CantidadRegistros, which holds the count from the last fill or
    ''' CuentaRegistros.
    ''' </summary>
    Public ReadOnly Property Count() As Int32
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

    Public Property Indice() As Int32
        Set(ByVal value As Int32)
            ' Only values above lcl_CantidadRegistros are rejected. With 5 rows, 6 is ignored, but
            ' 5 or -1 is stored and CargaDatos then leaves the fields blank. BOF and EOF are not
            ' touched.
            If value > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = value
            CargaDatos(value)
        End Set
        Get
            Return lcl_Indice
        End Get
    End Property

    ''' <summary>
    ''' The fields are cleared first, so an index outside 0..Count-1 leaves every field at its
    ''' LimpiaDatos default. Columns absent from Datos are skipped, so a narrow select run through
    ''' EjecutaQry loads only the columns it returned.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Int32)

        LimpiaDatos()
        If (Datos.Rows.Count = 0) Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then
            Exit Sub
        End If

        ' IIf returns Object, so a DBNull becomes 0 or "" here and the late-bound assignment
        ' converts the value to the field's type.
        If Datos.Columns.Contains("IDTABFU") Then lcl_IDTABFU = IIf(IsDBNull(Datos.Rows(vIndice)("IDTABFU")), 0, Datos.Rows(vIndice)("IDTABFU"))
        If Datos.Columns.Contains("KOFU") Then lcl_KOFU = IIf(IsDBNull(Datos.Rows(vIndice)("KOFU")), "", Datos.Rows(vIndice)("KOFU"))
        If Datos.Columns.Contains("NOKOFU") Then lcl_NOKOFU = IIf(IsDBNull(Datos.Rows(vIndice)("NOKOFU")), "", Datos.Rows(vIndice)("NOKOFU"))
        If Datos.Columns.Contains("TIFU") Then lcl_TIFU = IIf(IsDBNull(Datos.Rows(vIndice)("TIFU")), "", Datos.Rows(vIndice)("TIFU"))
        If Datos.Columns.Contains("RTFU") Then lcl_RTFU = IIf(IsDBNull(Datos.Rows(vIndice)("RTFU")), "", Datos.Rows(vIndice)("RTFU"))
        If Datos.Columns.Contains("CIFU") Then lcl_CIFU = IIf(IsDBNull(Datos.Rows(vIndice)("CIFU")), "", Datos.Rows(vIndice)("CIFU"))
        If Datos.Columns.Contains("CMFU") Then lcl_CMFU = IIf(IsDBNull(Datos.Rows(vIndice)("CMFU")), "", Datos.Rows(vIndice)("CMFU"))
        If Datos.Columns.Contains("DIFU") Then lcl_DIFU = IIf(IsDBNull(Datos.Rows(vIndice)("DIFU")), "", Datos.Rows(vIndice)("DIFU"))
        If Datos.Columns.Contains("FOFU") Then lcl_FOFU = IIf(IsDBNull(Datos.Rows(vIndice)("FOFU")), "", Datos.Rows(vIndice)("FOFU"))
        If Datos.Columns.Contains("PWFU") Then lcl_PWFU = IIf(IsDBNull(Datos.Rows(vIndice)("PWFU")), "", Datos.Rows(vIndice)("PWFU"))
        If Datos.Columns.Contains("PLANO") Then lcl_PLANO = IIf(IsDBNull(Datos.Rows(vIndice)("PLANO")), "", Datos.Rows(vIndice)("PLANO"))
        If Datos.Columns.Contains("KOFUAUTO") Then lcl_KOFUAUTO = IIf(IsDBNull(Datos.Rows(vIndice)("KOFUAUTO")), "", Datos.Rows(vIndice)("KOFUAUTO"))
        If Datos.Columns.Contains("KOOP") Then lcl_KOOP = IIf(IsDBNull(Datos.Rows(vIndice)("KOOP")), "", Datos.Rows(vIndice)("KOOP"))
        If Datos.Columns.Contains("TEMA") Then lcl_TEMA = IIf(IsDBNull(Datos.Rows(vIndice)("TEMA")), "", Datos.Rows(vIndice)("TEMA"))
        If Datos.Columns.Contains("OTORGA") Then lcl_OTORGA = IIf(IsDBNull(Datos.Rows(vIndice)("OTORGA")), "", Datos.Rows(vIndice)("OTORGA"))
        If Datos.Columns.Contains("NUDO") Then lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice)("NUDO")), "", Datos.Rows(vIndice)("NUDO"))
        If Datos.Columns.Contains("MODALIDAD") Then lcl_MODALIDAD = IIf(IsDBNull(Datos.Rows(vIndice)("MODALIDAD")), "", Datos.Rows(vIndice)("MODALIDAD"))
        ' Read with no DBNull substitute, as are REGACTIV and CLAVEEXPI below; the stored value
        ' converts straight to Boolean.
        If Datos.Columns.Contains("INACTIVO") Then lcl_INACTIVO = Datos.Rows(vIndice)("INACTIVO")
        If Datos.Columns.Contains("KOTABLA") Then lcl_KOTABLA = IIf(IsDBNull(Datos.Rows(vIndice)("KOTABLA")), "", Datos.Rows(vIndice)("KOTABLA"))
        If Datos.Columns.Contains("KOCARAC") Then lcl_KOCARAC = IIf(IsDBNull(Datos.Rows(vIndice)("KOCARAC")), "", Datos.Rows(vIndice)("KOCARAC"))
        If Datos.Columns.Contains("EMAIL") Then lcl_EMAIL = IIf(IsDBNull(Datos.Rows(vIndice)("EMAIL")), "", Datos.Rows(vIndice)("EMAIL"))
        If Datos.Columns.Contains("PARAFIRMA") Then lcl_PARAFIRMA = IIf(IsDBNull(Datos.Rows(vIndice)("PARAFIRMA")), "", Datos.Rows(vIndice)("PARAFIRMA"))
        If Datos.Columns.Contains("CODEXTERN") Then lcl_CODEXTERN = IIf(IsDBNull(Datos.Rows(vIndice)("CODEXTERN")), "", Datos.Rows(vIndice)("CODEXTERN"))
        If Datos.Columns.Contains("PERCONTACT") Then lcl_PERCONTACT = IIf(IsDBNull(Datos.Rows(vIndice)("PERCONTACT")), "", Datos.Rows(vIndice)("PERCONTACT"))
        If Datos.Columns.Contains("EMAILSUP") Then lcl_EMAILSUP = IIf(IsDBNull(Datos.Rows(vIndice)("EMAILSUP")), "", Datos.Rows(vIndice)("EMAILSUP"))
        If Datos.Columns.Contains("NROCOMU") Then lcl_NROCOMU = IIf(IsDBNull(Datos.Rows(vIndice)("NROCOMU")), 0, Datos.Rows(vIndice)("NROCOMU"))
        If Datos.Columns.Contains("REGACTIV") Then lcl_REGACTIV = Datos.Rows(vIndice)("REGACTIV")
        If Datos.Columns.Contains("CLAVEEXPI") Then lcl_CLAVEEXPI = Datos.Rows(vIndice)("CLAVEEXPI")
        If Datos.Columns.Contains("DIASEXPI") Then lcl_DIASEXPI = IIf(IsDBNull(Datos.Rows(vIndice)("DIASEXPI")), 0, Datos.Rows(vIndice)("DIASEXPI"))
        ' A null date is replaced by a fixed string literal, which the assignment converts to
        ' Date. This differs from LimpiaDatos, which sets the default Date.
        If Datos.Columns.Contains("FECHEXPI") Then lcl_FECHEXPI = IIf(IsDBNull(Datos.Rows(vIndice)("FECHEXPI")), "#12:00:00#", Datos.Rows(vIndice)("FECHEXPI"))
        If Datos.Columns.Contains("MONTOMAX") Then lcl_MONTOMAX = IIf(IsDBNull(Datos.Rows(vIndice)("MONTOMAX")), 0, Datos.Rows(vIndice)("MONTOMAX"))
    End Sub

    Public Sub MoveNext()
        ' On the last row, and also with an empty table (-1 >= -1), only EOF is raised and the
        ' index and fields stay as they are. With 3 rows, index 1 moves to 2 and loads it, and
        ' index 2 sets EOF.
        If lcl_Indice >= (Datos.Rows.Count - 1) Then
            lcl_BOF = False
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice += 1
            CargaDatos(lcl_Indice)
        End If
    End Sub

    Public Sub MovePrevious()
        ' At index 0, or at -1 when nothing is loaded, only BOF is raised and nothing is reloaded.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice -= 1
            CargaDatos(lcl_Indice)
        End If
    End Sub

    Public Sub MoveLast()
        ' With no rows, both flags are set and lcl_Indice keeps its old value.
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
        ' Same empty-table handling as MoveLast; otherwise it loads row 0.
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
    ''' The defaults match the null substitutes CargaDatos uses, except FECHEXPI, which becomes the
    ''' default Date value.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_IDTABFU = 0
        lcl_KOFU = ""
        lcl_NOKOFU = ""
        lcl_TIFU = ""
        lcl_RTFU = ""
        lcl_CIFU = ""
        lcl_CMFU = ""
        lcl_DIFU = ""
        lcl_FOFU = ""
        lcl_PWFU = ""
        lcl_PLANO = ""
        lcl_KOFUAUTO = ""
        lcl_KOOP = ""
        lcl_TEMA = ""
        lcl_OTORGA = ""
        lcl_NUDO = ""
        lcl_MODALIDAD = ""
        lcl_INACTIVO = False
        lcl_KOTABLA = ""
        lcl_KOCARAC = ""
        lcl_EMAIL = ""
        lcl_PARAFIRMA = ""
        lcl_CODEXTERN = ""
        lcl_PERCONTACT = ""
        lcl_EMAILSUP = ""
        lcl_NROCOMU = 0
        lcl_REGACTIV = False
        lcl_CLAVEEXPI = False
        lcl_DIASEXPI = 0
        lcl_FECHEXPI = Nothing
        lcl_MONTOMAX = 0
    End Sub

    'Definiciones Tabla [TABFU]

    Dim lcl_IDTABFU As Int32
    ''' <summary>
    ''' Not sent as a parameter: Agregar and Guardar write it into the SQL text as a number literal.
    ''' </summary>
    Public Property IDTABFU() As Int32
        Get
            Return lcl_IDTABFU
        End Get
        Set(ByVal value As Int32)
            lcl_IDTABFU = value
        End Set
    End Property

    Dim lcl_KOFU As String
    ''' <summary>
    ''' Key of the record. The one-argument Buscar, the WHERE clause of Guardar, Eliminar and the
    ''' local lookups all match on this value, so changing it before Guardar targets a different
    ''' row.
    ''' </summary>
    Public Property KOFU() As String
        Get
            Return lcl_KOFU
        End Get
        Set(ByVal value As String)
            lcl_KOFU = value
        End Set
    End Property

    Dim lcl_NOKOFU As String
    Public Property NOKOFU() As String
        Get
            Return lcl_NOKOFU
        End Get
        Set(ByVal value As String)
            lcl_NOKOFU = value
        End Set
    End Property

    Dim lcl_TIFU As String
    Public Property TIFU() As String
        Get
            Return lcl_TIFU
        End Get
        Set(ByVal value As String)
            lcl_TIFU = value
        End Set
    End Property

    Dim lcl_RTFU As String
    Public Property RTFU() As String
        Get
            Return lcl_RTFU
        End Get
        Set(ByVal value As String)
            lcl_RTFU = value
        End Set
    End Property

    Dim lcl_CIFU As String
    Public Property CIFU() As String
        Get
            Return lcl_CIFU
        End Get
        Set(ByVal value As String)
            lcl_CIFU = value
        End Set
    End Property

    Dim lcl_CMFU As String
    Public Property CMFU() As String
        Get
            Return lcl_CMFU
        End Get
        Set(ByVal value As String)
            lcl_CMFU = value
        End Set
    End Property

    Dim lcl_DIFU As String
    Public Property DIFU() As String
        Get
            Return lcl_DIFU
        End Get
        Set(ByVal value As String)
            lcl_DIFU = value
        End Set
    End Property

    Dim lcl_FOFU As String
    Public Property FOFU() As String
        Get
            Return lcl_FOFU
        End Get
        Set(ByVal value As String)
            lcl_FOFU = value
        End Set
    End Property

    Dim lcl_PWFU As String
    Public Property PWFU() As String
        Get
            Return lcl_PWFU
        End Get
        Set(ByVal value As String)
            lcl_PWFU = value
        End Set
    End Property

    Dim lcl_PLANO As String
    Public Property PLANO() As String
        Get
            Return lcl_PLANO
        End Get
        Set(ByVal value As String)
            lcl_PLANO = value
        End Set
    End Property

    Dim lcl_KOFUAUTO As String
    Public Property KOFUAUTO() As String
        Get
            Return lcl_KOFUAUTO
        End Get
        Set(ByVal value As String)
            lcl_KOFUAUTO = value
        End Set
    End Property

    Dim lcl_KOOP As String
    Public Property KOOP() As String
        Get
            Return lcl_KOOP
        End Get
        Set(ByVal value As String)
            lcl_KOOP = value
        End Set
    End Property

    Dim lcl_TEMA As String
    Public Property TEMA() As String
        Get
            Return lcl_TEMA
        End Get
        Set(ByVal value As String)
            lcl_TEMA = value
        End Set
    End Property

    Dim lcl_OTORGA As String
    Public Property OTORGA() As String
        Get
            Return lcl_OTORGA
        End Get
        Set(ByVal value As String)
            lcl_OTORGA = value
        End Set
    End Property

    Dim lcl_NUDO As String
    Public Property NUDO() As String
        Get
            Return lcl_NUDO
        End Get
        Set(ByVal value As String)
            lcl_NUDO = value
        End Set
    End Property

    Dim lcl_MODALIDAD As String
    Public Property MODALIDAD() As String
        Get
            Return lcl_MODALIDAD
        End Get
        Set(ByVal value As String)
            lcl_MODALIDAD = value
        End Set
    End Property

    Dim lcl_INACTIVO As Boolean
    ''' <summary>
    ''' Agregar and Guardar write CInt of this value into the SQL. In VB, CInt(True) is -1 and False
    ''' is 0, and a SQL Server bit column stores any nonzero value as 1. REGACTIV and CLAVEEXPI are
    ''' written the same way.
    ''' </summary>
    Public Property INACTIVO() As Boolean
        Get
            Return lcl_INACTIVO
        End Get
        Set(ByVal value As Boolean)
            lcl_INACTIVO = value
        End Set
    End Property

    Dim lcl_KOTABLA As String
    Public Property KOTABLA() As String
        Get
            Return lcl_KOTABLA
        End Get
        Set(ByVal value As String)
            lcl_KOTABLA = value
        End Set
    End Property

    Dim lcl_KOCARAC As String
    Public Property KOCARAC() As String
        Get
            Return lcl_KOCARAC
        End Get
        Set(ByVal value As String)
            lcl_KOCARAC = value
        End Set
    End Property

    Dim lcl_EMAIL As String
    Public Property EMAIL() As String
        Get
            Return lcl_EMAIL
        End Get
        Set(ByVal value As String)
            lcl_EMAIL = value
        End Set
    End Property

    Dim lcl_PARAFIRMA As String
    Public Property PARAFIRMA() As String
        Get
            Return lcl_PARAFIRMA
        End Get
        Set(ByVal value As String)
            lcl_PARAFIRMA = value
        End Set
    End Property

    Dim lcl_CODEXTERN As String
    Public Property CODEXTERN() As String
        Get
            Return lcl_CODEXTERN
        End Get
        Set(ByVal value As String)
            lcl_CODEXTERN = value
        End Set
    End Property

    Dim lcl_PERCONTACT As String
    Public Property PERCONTACT() As String
        Get
            Return lcl_PERCONTACT
        End Get
        Set(ByVal value As String)
            lcl_PERCONTACT = value
        End Set
    End Property

    Dim lcl_EMAILSUP As String
    Public Property EMAILSUP() As String
        Get
            Return lcl_EMAILSUP
        End Get
        Set(ByVal value As String)
            lcl_EMAILSUP = value
        End Set
    End Property

    Dim lcl_NROCOMU As Int32
    ''' <summary>
    ''' Spliced into the SQL text through ToString, as DIASEXPI is.
    ''' </summary>
    Public Property NROCOMU() As Int32
        Get
            Return lcl_NROCOMU
        End Get
        Set(ByVal value As Int32)
            lcl_NROCOMU = value
        End Set
    End Property

    Dim lcl_REGACTIV As Boolean
    Public Property REGACTIV() As Boolean
        Get
            Return lcl_REGACTIV
        End Get
        Set(ByVal value As Boolean)
            lcl_REGACTIV = value
        End Set
    End Property

    Dim lcl_CLAVEEXPI As Boolean
    Public Property CLAVEEXPI() As Boolean
        Get
            Return lcl_CLAVEEXPI
        End Get
        Set(ByVal value As Boolean)
            lcl_CLAVEEXPI = value
        End Set
    End Property

    Dim lcl_DIASEXPI As Int32
    Public Property DIASEXPI() As Int32
        Get
            Return lcl_DIASEXPI
        End Get
        Set(ByVal value As Int32)
            lcl_DIASEXPI = value
        End Set
    End Property

    Dim lcl_FECHEXPI As Date
    ''' <summary>
    ''' Agregar keeps only the date part through an ODBC {d '...'} literal, while Guardar writes
    ''' date and time, so the two paths can store different times of day.
    ''' </summary>
    Public Property FECHEXPI() As Date
        Get
            Return lcl_FECHEXPI
        End Get
        Set(ByVal value As Date)
            lcl_FECHEXPI = value
        End Set
    End Property

    Dim lcl_MONTOMAX As Double
    ''' <summary>
    ''' Written into SQL through CorrigeDecimal, so a culture that uses a comma as decimal separator
    ''' still produces a dot in the statement text.
    ''' </summary>
    Public Property MONTOMAX() As Double
        Get
            Return lcl_MONTOMAX
        End Get
        Set(ByVal value As Double)
            lcl_MONTOMAX = value
        End Set
    End Property


    ''' <summary>
    ''' Count of rows at the last RecargaDatosTabla or CuentaRegistros, and the upper bound Indice
    ''' checks against.
    ''' </summary>
    Public ReadOnly Property CantidadRegistros() As Int32
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property

    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            ' SqlConnection rejects a ConnectionString assignment while it is open. Every method
            ' here closes oCon, so this setter is only valid between calls.
            lcl_ConnectionString = value
            ' The OLE DB builder pulls out the provider and data source. The provider is then
            ' taken out of the string, as the SqlConnection does not accept that key.
            Dim ocsb As New OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = ocsb.Provider
            ' The data source is kept so that DireccionDatos can report it and rebuild the string
            ' from it.
            lcl_DireccionDatos = ocsb.DataSource
            ocsb.Remove("Provider")
            lcl_ConnectionString = ocsb.ConnectionString

            '' Siempre actualizar la conexión
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public ReadOnly Property Tabla() As String
        Get
            ' Returns the stored table name only; no query reads it.
            Return lcl_Tabla
        End Get
    End Property

    Public Property ProveedorDeDatos() As String
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            ' Only the stored provider changes. The connection string is rebuilt from its current
            ' value and is otherwise left as it was.
            lcl_ProveedorDeDatos = value
            ' The string keeps its data source and other settings. The provider is only stored,
            ' as the SqlConnection does not accept that key.
            Dim sq As New OleDb.OleDbConnectionStringBuilder(lcl_ConnectionString)
            sq.Remove("Provider")
            lcl_ConnectionString = sq.ConnectionString

            ' Siempre actualizar la conexión
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property


    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            ' The stored provider is set on the builder and removed again before the string is
            ' produced, so only the data source reaches oCon.
            lcl_DireccionDatos = value
            ' The result holds only the data source. Any other settings
            ' set earlier are dropped.
            Dim ocsb As New OleDb.OleDbConnectionStringBuilder

            ocsb.DataSource = lcl_DireccionDatos
            ocsb.Provider = lcl_ProveedorDeDatos
            ocsb.Remove("Provider")
            lcl_ConnectionString = ocsb.ConnectionString

            ' Siempre actualizar la conexión
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            ' Appended with no separator, so the value needs its own leading semicolon when the
            ' current string does not end with one.
            lcl_ParametrosConexion = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the number of matches and loads the first returned match into the fields, but
    ''' lcl_Indice does not move, so a later MoveNext continues from the old position. For example,
    ''' a'b becomes the filter KOFU = 'a''b'.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Int32
        Dim rbusca() As System.Data.DataRow = Datos.Select("KOFU = '" & TextoFiltro(sValorClave) & "'")
        Dim itotal As Int32 = rbusca.Count()
        If itotal > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rbusca(0)))
        End If
        Return itotal
    End Function

    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Int32
        ' The column name is bracketed by ColumnaFiltro, and the value is quoted as text, so
        ' numeric columns are compared after the DataTable expression converts the types.
        Dim rbusca() As System.Data.DataRow = Datos.Select(ColumnaFiltro(sCampo) & " = '" & TextoFiltro(sValorClave) & "'")
        Dim itotal As Int32 = rbusca.Count()
        If itotal > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rbusca(0)))
        End If
        Return itotal
    End Function

    Public Function Buscar(ByVal iValorClave As Int32, ByVal sCampo As String) As Int32
        ' Integers have no decimal separator, so they are concatenated unquoted with no culture
        ' correction; the same holds for the Long overload below.
        Dim rbusca() As System.Data.DataRow = Datos.Select(ColumnaFiltro(sCampo) & " = " & iValorClave)
        Dim itotal As Int32 = rbusca.Count()
        If itotal > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rbusca(0)))
        End If
        Return itotal
    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Int32
        Dim rbusca() As System.Data.DataRow = Datos.Select(ColumnaFiltro(sCampo) & " = " & lValorClave)
        Dim itotal As Int32 = rbusca.Count()
        If itotal > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rbusca(0)))
        End If
        Return itotal
    End Function

    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Int32
        ' A Double goes through CorrigeDecimal, so 2,5 in a comma culture reaches the filter as
        ' 2.5.
        Dim rbusca() As System.Data.DataRow = Datos.Select(ColumnaFiltro(sCampo) & " = " & CorrigeDecimal(dValorClave))
        Dim itotal As Int32 = rbusca.Count()
        If itotal > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rbusca(0)))
        End If
        Return itotal
    End Function

    ''' <summary>
    ''' The next id is derived from the first column of the last row in Datos order, not from the
    ''' maximum. A last value of 17 gives 18, and an empty table gives 0. The first column must hold
    ''' a number.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim indice As Integer = 0


        If Datos.Rows.Count = 0 Then
            indice = 0
        Else
            indice = Datos.Rows((Datos.Rows.Count - 1))(0) + 1
        End If
        Return indice
    End Function

    '***************
    'Agregar, Guardar registro de Tabla TABFU
    '20 Mayo 2016
    '**************

    Public Function Agregar() As Int32

        ' Holds the rows inserted, 1 on success or 0 after a caught error.
        Dim iResult As Int32

        ' Open is outside the Try, so a connection failure reaches the caller as an exception
        ' instead of a message box.
        oCon.Open()

        ' The adapter only carries the command, which is run directly with ExecuteNonQuery and
        ' never through Update.
        Dim sqlDat As New SqlClient.SqlDataAdapter("", oCon)

        ' Text columns use @ placeholders that AgregaParametrosTexto binds. Numbers, Booleans, the
        ' date and MONTOMAX are written into the text as literals, and the date loses its time of
        ' day inside the {d '...'} escape.
        Dim TextoQry As String = "INSERT INTO TABFU (IDTABFU,KOFU,NOKOFU,TIFU,RTFU,CIFU,CMFU,DIFU,FOFU,PWFU,PLANO,KOFUAUTO,KOOP,TEMA,OTORGA,NUDO,MODALIDAD,INACTIVO,KOTABLA,KOCARAC,EMAIL,PARAFIRMA,CODEXTERN,PERCONTACT,EMAILSUP,NROCOMU,REGACTIV,CLAVEEXPI,DIASEXPI,FECHEXPI,MONTOMAX)VALUES(" & lcl_IDTABFU.ToString & ",@KOFU,@NOKOFU,@TIFU,@RTFU,@CIFU,@CMFU,@DIFU,@FOFU,@PWFU,@PLANO,@KOFUAUTO,@KOOP,@TEMA,@OTORGA,@NUDO,@MODALIDAD," & CInt(lcl_INACTIVO).ToString & ",@KOTABLA,@KOCARAC,@EMAIL,@PARAFIRMA,@CODEXTERN,@PERCONTACT,@EMAILSUP," & lcl_NROCOMU.ToString & "," & CInt(lcl_REGACTIV).ToString & "," & CInt(lcl_CLAVEEXPI).ToString & "," & lcl_DIASEXPI.ToString & ",{d '" & Format(lcl_FECHEXPI, "yyyy-MM-dd") & "'}," & CorrigeDecimal(lcl_MONTOMAX) & ")"

        sqlDat.InsertCommand = New SqlClient.SqlCommand(TextoQry, oCon)
        ' Parameters are added after the command exists, and their names must match the @
        ' placeholders in TextoQry.
        AgregaParametrosTexto(sqlDat.InsertCommand)

        ' On failure the message is shown and 0 is returned, and the local copy below is not
        ' updated.
        Try
            iResult = sqlDat.InsertCommand.ExecuteNonQuery()
        Catch ex As Exception

            MsgBox(ex.Message)
            iResult = 0

        End Try

        ' These lines come after the Try, so they run whether or not the insert succeeded.
        sqlDat.Dispose()
        oCon.Close()

        ' Agregando el nuevo registro a la tabla local
        If Datos.Rows.Count = 0 Then
            ' An empty Datos has no columns for NewRow, so the whole table is reloaded instead,
            ' even when the insert failed. MoveFirst then loads row 0, and lcl_Nuevo is not
            ' cleared on this path.
            RecargaDatosTabla()
            MoveFirst()
        ElseIf iResult > 0 Then

            ' The new row copies the inserted values and is added to the end of Datos in the Added
            ' state. lcl_Indice and lcl_CantidadRegistros are not moved to it.
            Dim drNew As DataRow = Datos.NewRow
            drNew.BeginEdit()
            drNew("IDTABFU") = lcl_IDTABFU
            drNew("KOFU") = lcl_KOFU
            drNew("NOKOFU") = lcl_NOKOFU
            drNew("TIFU") = lcl_TIFU
            drNew("RTFU") = lcl_RTFU
            drNew("CIFU") = lcl_CIFU
            drNew("CMFU") = lcl_CMFU
            drNew("DIFU") = lcl_DIFU
            drNew("FOFU") = lcl_FOFU
            drNew("PWFU") = lcl_PWFU
            drNew("PLANO") = lcl_PLANO
            drNew("KOFUAUTO") = lcl_KOFUAUTO
            drNew("KOOP") = lcl_KOOP
            drNew("TEMA") = lcl_TEMA
            drNew("OTORGA") = lcl_OTORGA
            drNew("NUDO") = lcl_NUDO
            drNew("MODALIDAD") = lcl_MODALIDAD
            drNew("INACTIVO") = lcl_INACTIVO
            drNew("KOTABLA") = lcl_KOTABLA
            drNew("KOCARAC") = lcl_KOCARAC
            drNew("EMAIL") = lcl_EMAIL
            drNew("PARAFIRMA") = lcl_PARAFIRMA
            drNew("CODEXTERN") = lcl_CODEXTERN
            drNew("PERCONTACT") = lcl_PERCONTACT
            drNew("EMAILSUP") = lcl_EMAILSUP
            drNew("NROCOMU") = lcl_NROCOMU
            drNew("REGACTIV") = lcl_REGACTIV
            drNew("CLAVEEXPI") = lcl_CLAVEEXPI
            drNew("DIASEXPI") = lcl_DIASEXPI
            drNew("FECHEXPI") = lcl_FECHEXPI
            drNew("MONTOMAX") = lcl_MONTOMAX
            drNew.EndEdit()

            Datos.Rows.Add(drNew)
            lcl_Nuevo = False

        End If
        Return iResult

    End Function

    Public Function Guardar() As Int32

        ' Holds the rows affected by the UPDATE, which is every database row with the current
        ' KOFU, or 0 after a caught error.
        Dim iResult As Int32
        Dim drArr() As System.Data.DataRow


        oCon.Open()
        Dim sqlDat As New SqlClient.SqlDataAdapter("", oCon)

        ' One @KOFU parameter serves both the SET and the WHERE. FECHEXPI is formatted with the
        ' invariant culture as yyyyMMdd HH:mm:ss, a form SQL Server reads the same under any
        ' language setting.
        sqlDat.UpdateCommand = New SqlClient.SqlCommand("UPDATE TABFU SET TABFU.IDTABFU = " & lcl_IDTABFU.ToString & ", TABFU.KOFU = @KOFU, TABFU.NOKOFU = @NOKOFU, TABFU.TIFU = @TIFU, TABFU.RTFU = @RTFU, TABFU.CIFU = @CIFU, TABFU.CMFU = @CMFU, TABFU.DIFU = @DIFU, TABFU.FOFU = @FOFU, TABFU.PWFU = @PWFU, TABFU.PLANO = @PLANO, TABFU.KOFUAUTO = @KOFUAUTO, TABFU.KOOP = @KOOP, TABFU.TEMA = @TEMA, TABFU.OTORGA = @OTORGA, TABFU.NUDO = @NUDO, TABFU.MODALIDAD = @MODALIDAD, TABFU.INACTIVO = " & CInt(lcl_INACTIVO).ToString & ", TABFU.KOTABLA = @KOTABLA, TABFU.KOCARAC = @KOCARAC, TABFU.EMAIL = @EMAIL, TABFU.PARAFIRMA = @PARAFIRMA, TABFU.CODEXTERN = @CODEXTERN, TABFU.PERCONTACT = @PERCONTACT, TABFU.EMAILSUP = @EMAILSUP, TABFU.NROCOMU = " & lcl_NROCOMU.ToString & ", TABFU.REGACTIV = " & CInt(lcl_REGACTIV).ToString & ", TABFU.CLAVEEXPI = " & CInt(lcl_CLAVEEXPI).ToString & ", TABFU.DIASEXPI = " & lcl_DIASEXPI.ToString & ", TABFU.FECHEXPI = '" & lcl_FECHEXPI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', TABFU.MONTOMAX = " & CorrigeDecimal(lcl_MONTOMAX) & " WHERE TABFU.KOFU = @KOFU", oCon)
        AgregaParametrosTexto(sqlDat.UpdateCommand)

        Try
            iResult = sqlDat.UpdateCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            iResult = 0
        End Try

        sqlDat.Dispose()
        oCon.Close()
        ' When nothing was updated, Datos is left untouched.
        If iResult = 0 Then Return iResult

        ' Actualizar la tabla interna
        drArr = Datos.Select("KOFU = '" & TextoFiltro(lcl_KOFU) & "'")
        ' With zero matches in Datos only the database is updated.
        If drArr.Length = 0 Then Return iResult
        ' Only the first local match is rewritten. AcceptChanges marks the row Unchanged, since it
        ' now matches the database.
        drArr(0).BeginEdit()
        drArr(0)("IDTABFU") = lcl_IDTABFU
        drArr(0)("KOFU") = lcl_KOFU
        drArr(0)("NOKOFU") = lcl_NOKOFU
        drArr(0)("TIFU") = lcl_TIFU
        drArr(0)("RTFU") = lcl_RTFU
        drArr(0)("CIFU") = lcl_CIFU
        drArr(0)("CMFU") = lcl_CMFU
        drArr(0)("DIFU") = lcl_DIFU
        drArr(0)("FOFU") = lcl_FOFU
        drArr(0)("PWFU") = lcl_PWFU
        drArr(0)("PLANO") = lcl_PLANO
        drArr(0)("KOFUAUTO") = lcl_KOFUAUTO
        drArr(0)("KOOP") = lcl_KOOP
        drArr(0)("TEMA") = lcl_TEMA
        drArr(0)("OTORGA") = lcl_OTORGA
        drArr(0)("NUDO") = lcl_NUDO
        drArr(0)("MODALIDAD") = lcl_MODALIDAD
        drArr(0)("INACTIVO") = lcl_INACTIVO
        drArr(0)("KOTABLA") = lcl_KOTABLA
        drArr(0)("KOCARAC") = lcl_KOCARAC
        drArr(0)("EMAIL") = lcl_EMAIL
        drArr(0)("PARAFIRMA") = lcl_PARAFIRMA
        drArr(0)("CODEXTERN") = lcl_CODEXTERN
        drArr(0)("PERCONTACT") = lcl_PERCONTACT
        drArr(0)("EMAILSUP") = lcl_EMAILSUP
        drArr(0)("NROCOMU") = lcl_NROCOMU
        drArr(0)("REGACTIV") = lcl_REGACTIV
        drArr(0)("CLAVEEXPI") = lcl_CLAVEEXPI
        drArr(0)("DIASEXPI") = lcl_DIASEXPI
        drArr(0)("FECHEXPI") = lcl_FECHEXPI
        drArr(0)("MONTOMAX") = lcl_MONTOMAX
        drArr(0).EndEdit()
        drArr(0).AcceptChanges()


        Return iResult

    End Function

    Private Sub AgregaParametrosTexto(ByVal cmd As SqlClient.SqlCommand)
        ' Nothing becomes an empty string so that every placeholder gets a value. AddWithValue
        ' infers the parameter type from the String value. Agregar and Guardar both use all of
        ' these names.
        cmd.Parameters.AddWithValue("@KOFU", If(lcl_KOFU, ""))
        cmd.Parameters.AddWithValue("@NOKOFU", If(lcl_NOKOFU, ""))
        cmd.Parameters.AddWithValue("@TIFU", If(lcl_TIFU, ""))
        cmd.Parameters.AddWithValue("@RTFU", If(lcl_RTFU, ""))
        cmd.Parameters.AddWithValue("@CIFU", If(lcl_CIFU, ""))
        cmd.Parameters.AddWithValue("@CMFU", If(lcl_CMFU, ""))
        cmd.Parameters.AddWithValue("@DIFU", If(lcl_DIFU, ""))
        cmd.Parameters.AddWithValue("@FOFU", If(lcl_FOFU, ""))
        cmd.Parameters.AddWithValue("@PWFU", If(lcl_PWFU, ""))
        cmd.Parameters.AddWithValue("@PLANO", If(lcl_PLANO, ""))
        cmd.Parameters.AddWithValue("@KOFUAUTO", If(lcl_KOFUAUTO, ""))
        cmd.Parameters.AddWithValue("@KOOP", If(lcl_KOOP, ""))
        cmd.Parameters.AddWithValue("@TEMA", If(lcl_TEMA, ""))
        cmd.Parameters.AddWithValue("@OTORGA", If(lcl_OTORGA, ""))
        cmd.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
        cmd.Parameters.AddWithValue("@MODALIDAD", If(lcl_MODALIDAD, ""))
        cmd.Parameters.AddWithValue("@KOTABLA", If(lcl_KOTABLA, ""))
        cmd.Parameters.AddWithValue("@KOCARAC", If(lcl_KOCARAC, ""))
        cmd.Parameters.AddWithValue("@EMAIL", If(lcl_EMAIL, ""))
        cmd.Parameters.AddWithValue("@PARAFIRMA", If(lcl_PARAFIRMA, ""))
        cmd.Parameters.AddWithValue("@CODEXTERN", If(lcl_CODEXTERN, ""))
        cmd.Parameters.AddWithValue("@PERCONTACT", If(lcl_PERCONTACT, ""))
        cmd.Parameters.AddWithValue("@EMAILSUP", If(lcl_EMAILSUP, ""))
    End Sub

    Public Function Eliminar() As Int32
        ' Returns the number of rows deleted in the database, or 0 after a caught error.
        Dim iResult As Int32

        Dim drArr() As System.Data.DataRow

        ' As in Agregar, an Open failure is not caught here.
        oCon.Open()
        Dim sqlDat As New SqlClient.SqlDataAdapter("", oCon)

        ' The match is on KOFU alone. The fields and lcl_Indice keep their values after the
        ' delete, so the index may then point at the next row or past the end.
        sqlDat.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM TABFU WHERE KOFU = @KOFU", oCon)
        sqlDat.DeleteCommand.Parameters.AddWithValue("@KOFU", If(lcl_KOFU, ""))

        Try
            iResult = sqlDat.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception

            MsgBox(ex.Message)
            iResult = 0

        End Try

        ' Actualizar la tabla interna
        drArr = Datos.Select("KOFU = '" & TextoFiltro(lcl_KOFU) & "'")
        ' The database deletes every row with this KOFU, but only the first local match is
        ' removed, and only when the delete succeeded.
        If iResult > 0 AndAlso drArr.Length > 0 Then Datos.Rows.Remove(drArr(0))

        ' Runs only after the local table is updated, so the connection is still open during the
        ' Select on Datos.
        sqlDat.Dispose()
        oCon.Close()

        Return iResult
    End Function


    '************
    ' Acepta todo tipo de consulta SQL / Parametrizados
    '*********************
    Public Function EjecutaQry(ByVal StringQry As String) As Int32

        ' Returns the rows filled for a select or the rows affected otherwise. It stays 0 on a
        ' caught error or an unknown statement type.
        Dim iResult As Int32 = 0

        ' The pending text is appended once and cleared, so repeated calls do not append it again.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' Opened before the branch, so Fill below reuses the open connection and leaves it open.
        oCon.Open()
        ' An adapter built from empty text still creates a SelectCommand bound to oCon, and every
        ' branch runs that same command object.
        Dim sqlDat As New SqlClient.SqlDataAdapter("", oCon)

        ' Parameters are attached to the select command, which the insert, update and delete
        ' branches also use. Items in Parametros must be SqlParameter, or
        ' the loop throws on conversion.
        For Each Parametro As SqlClient.SqlParameter In lcl_Parametros
            sqlDat.SelectCommand.Parameters.Add(Parametro)
        Next
        ' The statement type is taken from the first six characters, lowercased. Leading spaces or
        ' other statements such as exec match no case, so nothing runs and 0 is returned. For
        ' example, " select" gives " selec".
        Select Case LCase(Left(StringQry, 6))
            Case "select"


                sqlDat.SelectCommand.CommandText = StringQry

                ' Clearing rows keeps the columns, and Fill adds any new columns from the result.
                ' lcl_Indice and lcl_CantidadRegistros are not updated here, so callers use
                ' CuentaRegistros and a Move method afterwards.
                Datos.Rows.Clear()

                Try
                    iResult = sqlDat.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)

                End Try

            Case "insert"

                ' The insert, update and delete branches reassign the select command object, so
                ' the parameters added above still apply.
                sqlDat.InsertCommand = sqlDat.SelectCommand
                sqlDat.InsertCommand.CommandText = StringQry
                Try
                    iResult = sqlDat.InsertCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try


            Case "update"


                sqlDat.UpdateCommand = sqlDat.SelectCommand
                sqlDat.UpdateCommand.CommandText = StringQry
                Try
                    iResult = sqlDat.UpdateCommand.ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try


            Case "delete"

                sqlDat.DeleteCommand = sqlDat.SelectCommand
                sqlDat.DeleteCommand.CommandText = StringQry
                Try
                    iResult = sqlDat.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try


        End Select

        ' A SqlParameter can belong to only one parameter collection at a time. Clearing them here
        ' frees the caller's Parametros items to be attached again on the next call.
        sqlDat.SelectCommand.Parameters.Clear()
        sqlDat.Dispose()
        oCon.Close()

        Return iResult
    End Function

    ''' <summary>
    ''' Nothing is loaded here: Datos starts empty, lcl_Indice is -1 and oCon has no connection
    ''' string until a setter or a pending ParametrosConexion supplies one.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub RecargaDatosTabla()

        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' The adapter opens and closes oCon itself around Fill when the connection is closed.
        Dim sqlDat As New SqlClient.SqlDataAdapter("SELECT * FROM TABFU", oCon)
        ' Clear removes rows but keeps the existing columns.
        Datos.Clear()
        ' The row count from this fill becomes the bound that the Indice setter checks.
        lcl_CantidadRegistros = sqlDat.Fill(Datos)
        sqlDat.Dispose()
        ' Close does nothing on a connection that is already closed.
        oCon.Close()
        ' Only the index is set; the fields are not loaded and BOF and EOF keep their values, so
        ' callers follow with MoveFirst or Indice.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub

    Public Sub CuentaRegistros()
        ' Brings the stored count back in line with Datos after EjecutaQry, Agregar or Eliminar
        ' changed the rows.
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    Private Function TextoFiltro(ByVal valor As String) As String
        ' Doubles single quotes for a DataTable expression literal and treats Nothing as empty, so
        ' a'b becomes a''b.
        Return If(valor, "").Replace("'", "''")
    End Function

    Private Function ColumnaFiltro(ByVal nombre As String) As String
        ' Brackets the name and escapes backslash and closing bracket with a backslash, as
        ' DataColumn expressions require. For example, a]b becomes [a\]b].
        Return "[" & If(nombre, "").Replace("\", "\\").Replace("]", "\]") & "]"
    End Function

    ''' <summary>
    ''' Swaps the current culture's decimal separator for a dot; the text is returned unchanged when
    ''' the separator is already a dot.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim resultado As String = ""
        Dim separador As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If separador <> "." Then
            resultado = Replace(vOriginal, separador, ".")
        Else
            resultado = vOriginal
        End If
        Return resultado
    End Function

    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim resultado As String = ""
        Dim separador As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If separador <> "." Then
            ' The Single converts to text in the current culture, for example 2,5 under a comma
            ' separator, and the Replace below turns that into 2.5.
            resultado = vOriginal
            resultado = Replace(resultado, separador, ".")
        Else
            resultado = vOriginal
        End If
        Return resultado
    End Function

    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim resultado As String = ""
        Dim separador As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If separador <> "." Then
            ' Same conversion as the Single overload; Agregar, Guardar and the Double Buscar use
            ' this one for MONTOMAX and search values.
            resultado = vOriginal
            resultado = Replace(resultado, separador, ".")
        Else
            resultado = vOriginal
        End If
        Return resultado
    End Function

End Class
