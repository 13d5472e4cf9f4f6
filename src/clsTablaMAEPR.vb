Imports System.Data.SqlClient
Imports System.Data.OleDb
''' <summary>
''' Keeps an in-memory copy of table MAEPR in Datos and mirrors one row at a time in private fields.
''' RecargaDatosTabla, or EjecutaQry with a select, fills Datos. The Move methods, Indice and Buscar
''' pick a row, and CargaDatos copies it into the fields. Callers read or change the fields through
''' the properties. Agregar, Guardar and Eliminar then send the fields to the database through oCon
''' and patch Datos so it matches what was written, without a full reload.
''' </summary>
Public Class clsTablaMAEPR
    ''' <summary>
    ''' Starts from [Module1].sConexion. Field initializers run before the body of Sub New, so the
    ''' constructor sees this value and builds a string of its own only when it is empty.
    ''' </summary>
    Private lcl_ConnectionString As String = [Module1].sConexion
    Private lcl_Tabla As String = "MAEPR"
    ''' <summary>
    ''' Data Source part of the connection string. The ProveedorDeDatos and DireccionDatos setters
    ''' rebuild the whole string from this value, and the ConnectionString setter refills it by
    ''' parsing the string it is given.
    ''' </summary>
    Private lcl_DireccionDatos As String = ""
    ''' <summary>
    ''' Extra connection-string text. RecargaDatosTabla and EjecutaQry each append it once to
    ''' lcl_ConnectionString and then reset it to empty, so it only takes effect if it is set before
    ''' one of those calls.
    ''' </summary>
    Private lcl_ParametrosConexion As String
    ''' <summary>
    ''' Provider name kept apart from the connection string. The setters that rebuild the string put
    ''' it into the builder and then remove the key again, so this value never reaches oCon through
    ''' them.
    ''' </summary>
    Private lcl_ProveedorDeDatos As String = "string de conexion"

    ''' <summary>
    ''' Position of the current row in Datos; -1 means no row. RecargaDatosTabla sets it to 0 or -1,
    ''' the Move methods and the Indice setter change it, and Cancelar reloads the row it points to.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_Total As Integer
    ''' <summary>
    ''' Row count captured by RecargaDatosTabla, from Fill, or by CuentaRegistros. Unlike Count, it
    ''' does not follow changes that Agregar, Eliminar or EjecutaQry make to Datos, yet the Indice
    ''' setter checks its bound against this value.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer

    ''' <summary>
    ''' BOF and EOF are only changed by the four Move methods. Setting Indice, calling Buscar or
    ''' reloading leaves them as they were.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean

    ''' <summary>
    ''' Name of the key column. The filters and statements in this class write KOPR literally rather
    ''' than reading this field.
    ''' </summary>
    Private lcl_CampoClave As String = "KOPR"

    ''' <summary>
    ''' One field per MAEPR column. String fields go to the database as named parameters, Double
    ''' fields as inline literals through CorrigeDecimal, Boolean fields as CInt values, and
    ''' DateTime fields as invariant-culture text. LimpiaDatos resets every one of them.
    ''' </summary>
    Private lcl_TIPR As String
    Private lcl_KOPR As String
    Private lcl_NOKOPR As String
    Private lcl_KOPRRA As String
    Private lcl_NOKOPRRA As String
    Private lcl_KOPRTE As String
    Private lcl_KOGE As String
    Private lcl_NMARCA As String
    Private lcl_UD01PR As String
    Private lcl_UD02PR As String
    Private lcl_RLUD As Double
    Private lcl_POIVPR As Double
    Private lcl_NUIMPR As Double
    Private lcl_RGPR As String
    Private lcl_STMIPR As Double
    Private lcl_STMAPR As Double
    Private lcl_MRPR As String
    Private lcl_ATPR As String
    Private lcl_RUPR As String
    Private lcl_STFI1 As Double
    Private lcl_STDV1 As Double
    Private lcl_STOCNV1 As Double
    Private lcl_STFI2 As Double
    Private lcl_STDV2 As Double
    Private lcl_STOCNV2 As Double
    Private lcl_PPUL01 As Double
    Private lcl_PPUL02 As Double
    Private lcl_MOUL As String
    Private lcl_TIMOUL As String
    Private lcl_TAUL As Double
    ''' <summary>
    ''' DateTime fields such as this are reset to New Date by LimpiaDatos and are never read from
    ''' Datos by CargaDatos. They change only when the caller assigns them.
    ''' </summary>
    Private lcl_FEUL As DateTime
    Private lcl_PM As Double
    Private lcl_FEPM As DateTime
    Private lcl_FMPR As String
    Private lcl_PFPR As String
    Private lcl_HFPR As String
    Private lcl_VALI As Double
    Private lcl_FEVALI As DateTime
    Private lcl_TTREPR As Double
    ''' <summary>
    ''' Boolean fields like this one are written into the SQL text as CInt of the value and into
    ''' Datos as a plain Boolean.
    ''' </summary>
    Private lcl_PRRG As Boolean
    Private lcl_NIPRRG As String
    Private lcl_NFPRRG As String
    Private lcl_PMIN As Double
    Private lcl_CAMICO As Double
    Private lcl_CAMIFA As Double
    Private lcl_LOMIFA As Double
    Private lcl_PLANO As String
    Private lcl_STDV1C As Double
    Private lcl_STOCNV1C As Double
    Private lcl_STDV2C As Double
    Private lcl_STOCNV2C As Double
    Private lcl_METRCO As String
    Private lcl_DESPNOFAC1 As Double
    Private lcl_DESPNOFAC2 As Double
    Private lcl_RECENOFAC1 As Double
    Private lcl_RECENOFAC2 As Double
    Private lcl_TRATALOTE As Boolean
    Private lcl_DIVISIBLE As String
    Private lcl_MUDEFA As Double
    Private lcl_EXENTO As Boolean
    Private lcl_KOMODE As String
    Private lcl_PRDESRES As Boolean
    Private lcl_LISCOSTO As String
    Private lcl_STOCKASEG As Boolean
    Private lcl_ESACTFI As Boolean
    Private lcl_CLALIBPR As String
    Private lcl_KOFUPR As String
    Private lcl_KOPRDIM As String
    Private lcl_NODIM1 As String
    Private lcl_NODIM2 As String
    Private lcl_NODIM3 As String
    Private lcl_BLOQUEAPR As String
    Private lcl_ZONAPR As String
    Private lcl_CONUBIC As Boolean
    Private lcl_LTSUBIC As Double
    Private lcl_PESOUBIC As Double
    Private lcl_FUNCLOTE As String
    Private lcl_LOMAFA As Double
    Private lcl_COLEGPR As String
    Private lcl_MORGPR As String
    Private lcl_FECRPR As DateTime
    Private lcl_FEMOPR As DateTime
    Private lcl_LOTECAJA As Boolean
    Private lcl_STTR1 As Double
    Private lcl_STTR2 As Double
    Private lcl_PODEIVPR As Double
    Private lcl_DIVISIBLE2 As String
    Private lcl_MOVETIQ As Boolean
    Private lcl_REPUESTO As String
    Private lcl_VIDAMEDIA As Double
    Private lcl_TRATVMEDIA As Boolean
    Private lcl_PRESALCLI1 As Double
    Private lcl_PRESALCLI2 As Double
    Private lcl_PRESDEPRO1 As Double
    Private lcl_PRESDEPRO2 As Double
    Private lcl_CONSALCLI1 As Double
    Private lcl_CONSALCLI2 As Double
    Private lcl_CONSDEPRO1 As Double
    Private lcl_CONSDEPRO2 As Double
    Private lcl_DEVENGNCV1 As Double
    Private lcl_DEVENGNCV2 As Double
    Private lcl_DEVENGNCC1 As Double
    Private lcl_DEVENGNCC2 As Double
    Private lcl_DEVSINNCV1 As Double
    Private lcl_DEVSINNCV2 As Double
    Private lcl_DEVSINNCC1 As Double
    Private lcl_DEVSINNCC2 As Double
    Private lcl_STENFAB1 As Double
    Private lcl_STENFAB2 As Double
    Private lcl_STREQFAB1 As Double
    Private lcl_STREQFAB2 As Double
    Private lcl_PMME As Double
    Private lcl_FEPMME As DateTime
    Private lcl_VALUNFLEKM As Double
    Private lcl_ANALIZABLE As Boolean
    Private lcl_TOLELOTE As Double
    Private lcl_PMIFRS As Double
    Private lcl_FEPMIFRS As DateTime
    Private lcl_KOENPR As String
    Private lcl_MIKOPR As String
    Private lcl_CONTROLADO As Boolean
    Private lcl_CAMBIOSUJ As Boolean
    Private lcl_PPUL01OC As Double
    Private lcl_PPUL02OC As Double
    Private lcl_MOULOC As String
    Private lcl_TIMOULOC As String
    Private lcl_TAULOC As Double
    Private lcl_FEULOC As DateTime
    Private lcl_NOKOPRAMP As String

    ''' <summary>
    ''' Local cache of table rows, public so callers can bind or inspect it. RecargaDatosTabla loads
    ''' only KOPR, NOKOPR, STFI1 and STFI2. The Columns.Contains checks elsewhere therefore skip
    ''' every other column, unless a select run through EjecutaQry brought in a wider schema.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' One connection shared by every command in the class. Each database method opens it and
    ''' closes it again, so two of these calls must not run at the same time on one instance.
    ''' </summary>
    Public oCon As New SqlConnection

    ''' <summary>
    ''' Set by NuevoRegistro. Cleared by Cancelar and by an Agregar that inserts into a Datos which
    ''' already held rows. No method in the class branches on it.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False

    ''' <summary>
    ''' Exposes lcl_Nuevo. Writing it only changes the flag; unlike NuevoRegistro and Cancelar, it
    ''' neither blanks nor reloads the fields.
    ''' </summary>
    Public Property Nuevo() As Boolean
        Get
            Nuevo = lcl_Nuevo
        End Get
        Set(ByVal Value As Boolean)
            lcl_Nuevo = Value
        End Set
    End Property

    ''' <summary>
    ''' Prepares a blank record for Agregar. Every field goes to its empty, zero, False or
    ''' default-date value, while lcl_Indice and Datos stay untouched, so Cancelar can return to the
    ''' row that was shown before.
    ''' </summary>
    Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' Drops pending edits and reloads the row at lcl_Indice. Only the four columns CargaDatos
    ''' reads come back; every other field stays at its cleared value, and with lcl_Indice at -1 all
    ''' fields stay blank.
    ''' </summary>
    Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Live row count of Datos. It can differ from CantidadRegistros after rows were added or
    ''' removed without a reload or a call to CuentaRegistros.
    ''' </summary>
    ReadOnly Property Count() As Integer
        Get
            Count = Datos.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' True after MovePrevious at the first row, or after MoveFirst or MoveLast on an empty Datos.
    ''' </summary>
    ReadOnly Property BOF() As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property

    ''' <summary>
    ''' True after MoveNext at the last row, or after MoveFirst or MoveLast on an empty Datos.
    ''' </summary>
    ReadOnly Property EOF() As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property

    Property Indice() As Integer
        Get
            Indice = lcl_Indice
        End Get
        Set(ByVal Value As Integer)
            ' Only values above lcl_CantidadRegistros are rejected. With 10 rows loaded, 10 passes
            ' this check and is stored; CargaDatos then finds it out of range and leaves every
            ' field blank. A negative value such as -5 behaves the same way. BOF and EOF are not
            ' touched here.
            If Value > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = Value

            ' The position is stored first, so CargaDatos loads this row and a later Cancelar
            ' returns to it.
            CargaDatos(Value)
        End Set
    End Property


    ''' <summary>
    ''' Copies the row at vIndice into the fields after blanking them all, so any column not read
    ''' here ends at its cleared value. When the table is empty or the index lies outside 0 to
    ''' Rows.Count - 1, only the blanking happens.
    ''' </summary>
    Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        ' Every bound is checked before any row is accessed, so Rows(vIndice) below cannot go out
        ' of range.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub

        ' Reads only KOPR, NOKOPR, STFI1 and STFI2, the columns RecargaDatosTabla selects, and
        ' each one only if Datos has it. A DBNull becomes an empty string or 0 through IIf.
        If Datos.Columns.Contains("KOPR") Then
            lcl_KOPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOPR")), "", Datos.Rows(vIndice).Item("KOPR"))
        End If
        If Datos.Columns.Contains("NOKOPR") Then
            lcl_NOKOPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOKOPR")), "", Datos.Rows(vIndice).Item("NOKOPR"))
        End If
        If Datos.Columns.Contains("STFI1") Then
            ' IIf evaluates both branches before it chooses, so Item is read even when the value
            ' is DBNull. The Object result is converted to Double on assignment.
            lcl_STFI1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("STFI1")), 0, Datos.Rows(vIndice).Item("STFI1"))
        End If
        If Datos.Columns.Contains("STFI2") Then
            lcl_STFI2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("STFI2")), 0, Datos.Rows(vIndice).Item("STFI2"))
        End If
    End Sub

    ''' <summary>
    ''' Advances one row and loads it. With 3 rows, index 1 moves to 2 and loads that row. At index
    ''' 2 the test 2 &gt;= 2 sets EOF and returns without moving or reloading, so the fields keep
    ''' their current values.
    ''' </summary>
    Sub MoveNext()
        ' With Datos empty, Rows.Count - 1 is -1, and lcl_Indice after a reload is also -1, so the
        ' call stops at EOF.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        Else
            lcl_BOF = False
            lcl_EOF = False
        End If

        ' The increment comes only after the bounds check, so MoveNext never carries lcl_Indice
        ' past the last row.
        lcl_Indice += 1

        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Steps back one row. At index 0, or at -1 when nothing is loaded, it sets BOF and returns
    ''' without reloading; otherwise it clears both flags, decrements the index and loads the row.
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

        ' The decrement follows the check, so MovePrevious keeps lcl_Indice at 0 or above once it
        ' starts there.
        lcl_Indice -= 1

        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Jumps to the last row. On an empty Datos it sets both BOF and EOF and leaves lcl_Indice and
    ''' the fields as they were.
    ''' </summary>
    Sub MoveLast()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        Else
            lcl_BOF = False
            lcl_EOF = False
        End If

        ' Last valid index; with 5 rows this is 4.
        lcl_Indice = Datos.Rows.Count - 1

        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Same pattern as MoveLast, but to index 0. With rows present both flags are cleared even when
    ''' there is only one row, so it takes a following MoveNext to report EOF.
    ''' </summary>
    Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        Else
            lcl_BOF = False
            lcl_EOF = False
        End If

        lcl_Indice = 0

        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Resets every field to its type's empty value: strings to empty text, numbers to 0, Booleans
    ''' to False and dates to New Date, the earliest DateTime. CargaDatos, NuevoRegistro and
    ''' Cancelar call it first, so no value from an earlier row survives into the next one.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_TIPR = ""
        lcl_KOPR = ""
        lcl_NOKOPR = ""
        lcl_KOPRRA = ""
        lcl_NOKOPRRA = ""
        lcl_KOPRTE = ""
        lcl_KOGE = ""
        lcl_NMARCA = ""
        lcl_UD01PR = ""
        lcl_UD02PR = ""
        lcl_RLUD = 0
        lcl_POIVPR = 0
        lcl_NUIMPR = 0
        lcl_RGPR = ""
        lcl_STMIPR = 0
        lcl_STMAPR = 0
        lcl_MRPR = ""
        lcl_ATPR = ""
        lcl_RUPR = ""
        lcl_STFI1 = 0
        lcl_STDV1 = 0
        lcl_STOCNV1 = 0
        lcl_STFI2 = 0
        lcl_STDV2 = 0
        lcl_STOCNV2 = 0
        lcl_PPUL01 = 0
        lcl_PPUL02 = 0
        lcl_MOUL = ""
        lcl_TIMOUL = ""
        lcl_TAUL = 0
        ' New Date equals DateTime.MinValue. If a blank record is saved, Agregar and Guardar
        ' format this value into the statement text in the same way as any other date.
        lcl_FEUL = New Date
        lcl_PM = 0
        lcl_FEPM = New Date
        lcl_FMPR = ""
        lcl_PFPR = ""
        lcl_HFPR = ""
        lcl_VALI = 0
        lcl_FEVALI = New Date
        lcl_TTREPR = 0
        lcl_PRRG = False
        lcl_NIPRRG = ""
        lcl_NFPRRG = ""
        lcl_PMIN = 0
        lcl_CAMICO = 0
        lcl_CAMIFA = 0
        lcl_LOMIFA = 0
        lcl_PLANO = ""
        lcl_STDV1C = 0
        lcl_STOCNV1C = 0
        lcl_STDV2C = 0
        lcl_STOCNV2C = 0
        lcl_METRCO = ""
        lcl_DESPNOFAC1 = 0
        lcl_DESPNOFAC2 = 0
        lcl_RECENOFAC1 = 0
        lcl_RECENOFAC2 = 0
        lcl_TRATALOTE = False
        lcl_DIVISIBLE = ""
        lcl_MUDEFA = 0
        lcl_EXENTO = False
        lcl_KOMODE = ""
        lcl_PRDESRES = False
        lcl_LISCOSTO = ""
        lcl_STOCKASEG = False
        lcl_ESACTFI = False
        lcl_CLALIBPR = ""
        lcl_KOFUPR = ""
        lcl_KOPRDIM = ""
        lcl_NODIM1 = ""
        lcl_NODIM2 = ""
        lcl_NODIM3 = ""
        lcl_BLOQUEAPR = ""
        lcl_ZONAPR = ""
        lcl_CONUBIC = False
        lcl_LTSUBIC = 0
        lcl_PESOUBIC = 0
        lcl_FUNCLOTE = ""
        lcl_LOMAFA = 0
        lcl_COLEGPR = ""
        lcl_MORGPR = ""
        lcl_FECRPR = New Date
        lcl_FEMOPR = New Date
        lcl_LOTECAJA = False
        lcl_STTR1 = 0
        lcl_STTR2 = 0
        lcl_PODEIVPR = 0
        lcl_DIVISIBLE2 = ""
        lcl_MOVETIQ = False
        lcl_REPUESTO = ""
        lcl_VIDAMEDIA = 0
        lcl_TRATVMEDIA = False
        lcl_PRESALCLI1 = 0
        lcl_PRESALCLI2 = 0
        lcl_PRESDEPRO1 = 0
        lcl_PRESDEPRO2 = 0
        lcl_CONSALCLI1 = 0
        lcl_CONSALCLI2 = 0
        lcl_CONSDEPRO1 = 0
        lcl_CONSDEPRO2 = 0
        lcl_DEVENGNCV1 = 0
        lcl_DEVENGNCV2 = 0
        lcl_DEVENGNCC1 = 0
        lcl_DEVENGNCC2 = 0
        lcl_DEVSINNCV1 = 0
        lcl_DEVSINNCV2 = 0
        lcl_DEVSINNCC1 = 0
        lcl_DEVSINNCC2 = 0
        lcl_STENFAB1 = 0
        lcl_STENFAB2 = 0
        lcl_STREQFAB1 = 0
        lcl_STREQFAB2 = 0
        lcl_PMME = 0
        lcl_FEPMME = New Date
        lcl_VALUNFLEKM = 0
        lcl_ANALIZABLE = False
        lcl_TOLELOTE = 0
        lcl_PMIFRS = 0
        lcl_FEPMIFRS = New Date
        lcl_KOENPR = ""
        lcl_MIKOPR = ""
        lcl_CONTROLADO = False
        lcl_CAMBIOSUJ = False
        lcl_PPUL01OC = 0
        lcl_PPUL02OC = 0
        lcl_MOULOC = ""
        lcl_TIMOULOC = ""
        lcl_TAULOC = 0
        lcl_FEULOC = New Date
        lcl_NOKOPRAMP = ""
    End Sub

    ''' <summary>
    ''' Each column property from here on is a plain accessor over its lcl_ field, with no
    ''' validation or conversion. A value set here only reaches the database through Agregar or
    ''' Guardar, and only reaches Datos after one of them reports success.
    ''' </summary>
    Public Property TIPR() As String
        Set(ByVal Value As String)
            lcl_TIPR = Value
        End Set

        'GET:
        Get
            TIPR = lcl_TIPR
        End Get
    End Property

    Public Property KOPR() As String
        Set(ByVal Value As String)
            lcl_KOPR = Value
        End Set

        'GET:
        Get
            KOPR = lcl_KOPR
        End Get
    End Property

    ''' <summary>
    ''' One of the four columns CargaDatos refreshes during navigation. Most other properties keep
    ''' their cleared values after a Move or Buscar.
    ''' </summary>
    Public Property NOKOPR() As String
        Set(ByVal Value As String)
            lcl_NOKOPR = Value
        End Set

        'GET:
        Get
            NOKOPR = lcl_NOKOPR
        End Get
    End Property

    ''' <summary>
    ''' String properties like this are passed as parameters by AgregaParametrosTexto, which turns
    ''' Nothing into an empty string. A Nothing assigned here is therefore stored as empty text.
    ''' </summary>
    Public Property KOPRRA() As String
        Set(ByVal Value As String)
            lcl_KOPRRA = Value
        End Set

        'GET:
        Get
            KOPRRA = lcl_KOPRRA
        End Get
    End Property

    Public Property NOKOPRRA() As String
        Set(ByVal Value As String)
            lcl_NOKOPRRA = Value
        End Set

        'GET:
        Get
            NOKOPRRA = lcl_NOKOPRRA
        End Get
    End Property

    Public Property KOPRTE() As String
        Set(ByVal Value As String)
            lcl_KOPRTE = Value
        End Set

        'GET:
        Get
            KOPRTE = lcl_KOPRTE
        End Get
    End Property

    Public Property KOGE() As String
        Set(ByVal Value As String)
            lcl_KOGE = Value
        End Set

        'GET:
        Get
            KOGE = lcl_KOGE
        End Get
    End Property

    Public Property NMARCA() As String
        Set(ByVal Value As String)
            lcl_NMARCA = Value
        End Set

        'GET:
        Get
            NMARCA = lcl_NMARCA
        End Get
    End Property

    Public Property UD01PR() As String
        Set(ByVal Value As String)
            lcl_UD01PR = Value
        End Set

        'GET:
        Get
            UD01PR = lcl_UD01PR
        End Get
    End Property

    Public Property UD02PR() As String
        Set(ByVal Value As String)
            lcl_UD02PR = Value
        End Set

        'GET:
        Get
            UD02PR = lcl_UD02PR
        End Get
    End Property

    ''' <summary>
    ''' Double properties are not parameters. CorrigeDecimal turns the value into text with a dot
    ''' separator, and that text is spliced straight into the INSERT and UPDATE statements. Under a
    ''' comma culture, 2.5 first formats as 2,5 and is then sent as 2.5.
    ''' </summary>
    Public Property RLUD() As Double
        Set(ByVal Value As Double)
            lcl_RLUD = Value
        End Set

        'GET:
        Get
            RLUD = lcl_RLUD
        End Get
    End Property

    Public Property POIVPR() As Double
        Set(ByVal Value As Double)
            lcl_POIVPR = Value
        End Set

        'GET:
        Get
            POIVPR = lcl_POIVPR
        End Get
    End Property

    Public Property NUIMPR() As Double
        Set(ByVal Value As Double)
            lcl_NUIMPR = Value
        End Set

        'GET:
        Get
            NUIMPR = lcl_NUIMPR
        End Get
    End Property

    Public Property RGPR() As String
        Set(ByVal Value As String)
            lcl_RGPR = Value
        End Set

        'GET:
        Get
            RGPR = lcl_RGPR
        End Get
    End Property

    Public Property STMIPR() As Double
        Set(ByVal Value As Double)
            lcl_STMIPR = Value
        End Set

        'GET:
        Get
            STMIPR = lcl_STMIPR
        End Get
    End Property

    Public Property STMAPR() As Double
        Set(ByVal Value As Double)
            lcl_STMAPR = Value
        End Set

        'GET:
        Get
            STMAPR = lcl_STMAPR
        End Get
    End Property

    Public Property MRPR() As String
        Set(ByVal Value As String)
            lcl_MRPR = Value
        End Set

        'GET:
        Get
            MRPR = lcl_MRPR
        End Get
    End Property

    Public Property ATPR() As String
        Set(ByVal Value As String)
            lcl_ATPR = Value
        End Set

        'GET:
        Get
            ATPR = lcl_ATPR
        End Get
    End Property

    Public Property RUPR() As String
        Set(ByVal Value As String)
            lcl_RUPR = Value
        End Set

        'GET:
        Get
            RUPR = lcl_RUPR
        End Get
    End Property

    ''' <summary>
    ''' Refreshed by CargaDatos from Datos, with DBNull read as 0. STFI2 follows the same rule.
    ''' </summary>
    Public Property STFI1() As Double
        Set(ByVal Value As Double)
            lcl_STFI1 = Value
        End Set

        'GET:
        Get
            STFI1 = lcl_STFI1
        End Get
    End Property

    Public Property STDV1() As Double
        Set(ByVal Value As Double)
            lcl_STDV1 = Value
        End Set

        'GET:
        Get
            STDV1 = lcl_STDV1
        End Get
    End Property

    Public Property STOCNV1() As Double
        Set(ByVal Value As Double)
            lcl_STOCNV1 = Value
        End Set

        'GET:
        Get
            STOCNV1 = lcl_STOCNV1
        End Get
    End Property

    Public Property STFI2() As Double
        Set(ByVal Value As Double)
            lcl_STFI2 = Value
        End Set

        'GET:
        Get
            STFI2 = lcl_STFI2
        End Get
    End Property

    Public Property STDV2() As Double
        Set(ByVal Value As Double)
            lcl_STDV2 = Value
        End Set

        'GET:
        Get
            STDV2 = lcl_STDV2
        End Get
    End Property

    Public Property STOCNV2() As Double
        Set(ByVal Value As Double)
            lcl_STOCNV2 = Value
        End Set

        'GET:
        Get
            STOCNV2 = lcl_STOCNV2
        End Get
    End Property

    ''' <summary>
    ''' A cleared numeric field is written as the literal 0. A blank record therefore stores 0, not
    ''' NULL, in every numeric column the statements list.
    ''' </summary>
    Public Property PPUL01() As Double
        Set(ByVal Value As Double)
            lcl_PPUL01 = Value
        End Set

        'GET:
        Get
            PPUL01 = lcl_PPUL01
        End Get
    End Property

    Public Property PPUL02() As Double
        Set(ByVal Value As Double)
            lcl_PPUL02 = Value
        End Set

        'GET:
        Get
            PPUL02 = lcl_PPUL02
        End Get
    End Property

    ''' <summary>
    ''' Empty text is stored as an empty string rather than NULL, because coalescing guarantees the
    ''' parameter never carries Nothing.
    ''' </summary>
    Public Property MOUL() As String
        Set(ByVal Value As String)
            lcl_MOUL = Value
        End Set

        'GET:
        Get
            MOUL = lcl_MOUL
        End Get
    End Property

    Public Property TIMOUL() As String
        Set(ByVal Value As String)
            lcl_TIMOUL = Value
        End Set

        'GET:
        Get
            TIMOUL = lcl_TIMOUL
        End Get
    End Property

    Public Property TAUL() As Double
        Set(ByVal Value As Double)
            lcl_TAUL = Value
        End Set

        'GET:
        Get
            TAUL = lcl_TAUL
        End Get
    End Property

    ''' <summary>
    ''' DateTime properties are written into the statement text as quoted strings formatted yyyyMMdd
    ''' HH:mm:ss with the invariant culture. The text does not depend on the user's date settings,
    ''' and milliseconds are dropped.
    ''' </summary>
    Public Property FEUL() As DateTime
        Set(ByVal Value As DateTime)
            lcl_FEUL = Value
        End Set

        'GET:
        Get
            FEUL = lcl_FEUL
        End Get
    End Property

    Public Property PM() As Double
        Set(ByVal Value As Double)
            lcl_PM = Value
        End Set

        'GET:
        Get
            PM = lcl_PM
        End Get
    End Property

    ''' <summary>
    ''' Not among the columns CargaDatos reads, so after any Move this holds the cleared default
    ''' until the caller sets it. Guardar still writes it.
    ''' </summary>
    Public Property FEPM() As DateTime
        Set(ByVal Value As DateTime)
            lcl_FEPM = Value
        End Set

        'GET:
        Get
            FEPM = lcl_FEPM
        End Get
    End Property

    Public Property FMPR() As String
        Set(ByVal Value As String)
            lcl_FMPR = Value
        End Set

        'GET:
        Get
            FMPR = lcl_FMPR
        End Get
    End Property

    Public Property PFPR() As String
        Set(ByVal Value As String)
            lcl_PFPR = Value
        End Set

        'GET:
        Get
            PFPR = lcl_PFPR
        End Get
    End Property

    Public Property HFPR() As String
        Set(ByVal Value As String)
            lcl_HFPR = Value
        End Set

        'GET:
        Get
            HFPR = lcl_HFPR
        End Get
    End Property

    Public Property VALI() As Double
        Set(ByVal Value As Double)
            lcl_VALI = Value
        End Set

        'GET:
        Get
            VALI = lcl_VALI
        End Get
    End Property

    Public Property FEVALI() As DateTime
        Set(ByVal Value As DateTime)
            lcl_FEVALI = Value
        End Set

        'GET:
        Get
            FEVALI = lcl_FEVALI
        End Get
    End Property

    Public Property TTREPR() As Double
        Set(ByVal Value As Double)
            lcl_TTREPR = Value
        End Set

        'GET:
        Get
            TTREPR = lcl_TTREPR
        End Get
    End Property

    ''' <summary>
    ''' Boolean properties reach the SQL as CInt of the value, which in Visual Basic is -1 for True
    ''' and 0 for False, placed unquoted in the statement text.
    ''' </summary>
    Public Property PRRG() As Boolean
        Set(ByVal Value As Boolean)
            lcl_PRRG = Value
        End Set

        'GET:
        Get
            PRRG = lcl_PRRG
        End Get
    End Property

    Public Property NIPRRG() As String
        Set(ByVal Value As String)
            lcl_NIPRRG = Value
        End Set

        'GET:
        Get
            NIPRRG = lcl_NIPRRG
        End Get
    End Property

    Public Property NFPRRG() As String
        Set(ByVal Value As String)
            lcl_NFPRRG = Value
        End Set

        'GET:
        Get
            NFPRRG = lcl_NFPRRG
        End Get
    End Property

    Public Property PMIN() As Double
        Set(ByVal Value As Double)
            lcl_PMIN = Value
        End Set

        'GET:
        Get
            PMIN = lcl_PMIN
        End Get
    End Property

    Public Property CAMICO() As Double
        Set(ByVal Value As Double)
            lcl_CAMICO = Value
        End Set

        'GET:
        Get
            CAMICO = lcl_CAMICO
        End Get
    End Property

    Public Property CAMIFA() As Double
        Set(ByVal Value As Double)
            lcl_CAMIFA = Value
        End Set

        'GET:
        Get
            CAMIFA = lcl_CAMIFA
        End Get
    End Property

    Public Property LOMIFA() As Double
        Set(ByVal Value As Double)
            lcl_LOMIFA = Value
        End Set

        'GET:
        Get
            LOMIFA = lcl_LOMIFA
        End Get
    End Property

    Public Property PLANO() As String
        Set(ByVal Value As String)
            lcl_PLANO = Value
        End Set

        'GET:
        Get
            PLANO = lcl_PLANO
        End Get
    End Property

    Public Property STDV1C() As Double
        Set(ByVal Value As Double)
            lcl_STDV1C = Value
        End Set

        'GET:
        Get
            STDV1C = lcl_STDV1C
        End Get
    End Property

    Public Property STOCNV1C() As Double
        Set(ByVal Value As Double)
            lcl_STOCNV1C = Value
        End Set

        'GET:
        Get
            STOCNV1C = lcl_STOCNV1C
        End Get
    End Property

    Public Property STDV2C() As Double
        Set(ByVal Value As Double)
            lcl_STDV2C = Value
        End Set

        'GET:
        Get
            STDV2C = lcl_STDV2C
        End Get
    End Property

    Public Property STOCNV2C() As Double
        Set(ByVal Value As Double)
            lcl_STOCNV2C = Value
        End Set

        'GET:
        Get
            STOCNV2C = lcl_STOCNV2C
        End Get
    End Property

    Public Property METRCO() As String
        Set(ByVal Value As String)
            lcl_METRCO = Value
        End Set

        'GET:
        Get
            METRCO = lcl_METRCO
        End Get
    End Property

    Public Property DESPNOFAC1() As Double
        Set(ByVal Value As Double)
            lcl_DESPNOFAC1 = Value
        End Set

        'GET:
        Get
            DESPNOFAC1 = lcl_DESPNOFAC1
        End Get
    End Property

    Public Property DESPNOFAC2() As Double
        Set(ByVal Value As Double)
            lcl_DESPNOFAC2 = Value
        End Set

        'GET:
        Get
            DESPNOFAC2 = lcl_DESPNOFAC2
        End Get
    End Property

    Public Property RECENOFAC1() As Double
        Set(ByVal Value As Double)
            lcl_RECENOFAC1 = Value
        End Set

        'GET:
        Get
            RECENOFAC1 = lcl_RECENOFAC1
        End Get
    End Property

    Public Property RECENOFAC2() As Double
        Set(ByVal Value As Double)
            lcl_RECENOFAC2 = Value
        End Set

        'GET:
        Get
            RECENOFAC2 = lcl_RECENOFAC2
        End Get
    End Property

    Public Property TRATALOTE() As Boolean
        Set(ByVal Value As Boolean)
            lcl_TRATALOTE = Value
        End Set

        'GET:
        Get
            TRATALOTE = lcl_TRATALOTE
        End Get
    End Property

    Public Property DIVISIBLE() As String
        Set(ByVal Value As String)
            lcl_DIVISIBLE = Value
        End Set

        'GET:
        Get
            DIVISIBLE = lcl_DIVISIBLE
        End Get
    End Property

    Public Property MUDEFA() As Double
        Set(ByVal Value As Double)
            lcl_MUDEFA = Value
        End Set

        'GET:
        Get
            MUDEFA = lcl_MUDEFA
        End Get
    End Property

    ''' <summary>
    ''' In Datos this flag is stored as a Boolean; only the SQL text uses the CInt form.
    ''' </summary>
    Public Property EXENTO() As Boolean
        Set(ByVal Value As Boolean)
            lcl_EXENTO = Value
        End Set

        'GET:
        Get
            EXENTO = lcl_EXENTO
        End Get
    End Property

    Public Property KOMODE() As String
        Set(ByVal Value As String)
            lcl_KOMODE = Value
        End Set

        'GET:
        Get
            KOMODE = lcl_KOMODE
        End Get
    End Property

    Public Property PRDESRES() As Boolean
        Set(ByVal Value As Boolean)
            lcl_PRDESRES = Value
        End Set

        'GET:
        Get
            PRDESRES = lcl_PRDESRES
        End Get
    End Property

    Public Property LISCOSTO() As String
        Set(ByVal Value As String)
            lcl_LISCOSTO = Value
        End Set

        'GET:
        Get
            LISCOSTO = lcl_LISCOSTO
        End Get
    End Property

    Public Property STOCKASEG() As Boolean
        Set(ByVal Value As Boolean)
            lcl_STOCKASEG = Value
        End Set

        'GET:
        Get
            STOCKASEG = lcl_STOCKASEG
        End Get
    End Property

    Public Property ESACTFI() As Boolean
        Set(ByVal Value As Boolean)
            lcl_ESACTFI = Value
        End Set

        'GET:
        Get
            ESACTFI = lcl_ESACTFI
        End Get
    End Property

    Public Property CLALIBPR() As String
        Set(ByVal Value As String)
            lcl_CLALIBPR = Value
        End Set

        'GET:
        Get
            CLALIBPR = lcl_CLALIBPR
        End Get
    End Property

    Public Property KOFUPR() As String
        Set(ByVal Value As String)
            lcl_KOFUPR = Value
        End Set

        'GET:
        Get
            KOFUPR = lcl_KOFUPR
        End Get
    End Property

    Public Property KOPRDIM() As String
        Set(ByVal Value As String)
            lcl_KOPRDIM = Value
        End Set

        'GET:
        Get
            KOPRDIM = lcl_KOPRDIM
        End Get
    End Property

    Public Property NODIM1() As String
        Set(ByVal Value As String)
            lcl_NODIM1 = Value
        End Set

        'GET:
        Get
            NODIM1 = lcl_NODIM1
        End Get
    End Property

    Public Property NODIM2() As String
        Set(ByVal Value As String)
            lcl_NODIM2 = Value
        End Set

        'GET:
        Get
            NODIM2 = lcl_NODIM2
        End Get
    End Property

    Public Property NODIM3() As String
        Set(ByVal Value As String)
            lcl_NODIM3 = Value
        End Set

        'GET:
        Get
            NODIM3 = lcl_NODIM3
        End Get
    End Property

    Public Property BLOQUEAPR() As String
        Set(ByVal Value As String)
            lcl_BLOQUEAPR = Value
        End Set

        'GET:
        Get
            BLOQUEAPR = lcl_BLOQUEAPR
        End Get
    End Property

    Public Property ZONAPR() As String
        Set(ByVal Value As String)
            lcl_ZONAPR = Value
        End Set

        'GET:
        Get
            ZONAPR = lcl_ZONAPR
        End Get
    End Property

    Public Property CONUBIC() As Boolean
        Set(ByVal Value As Boolean)
            lcl_CONUBIC = Value
        End Set

        'GET:
        Get
            CONUBIC = lcl_CONUBIC
        End Get
    End Property

    Public Property LTSUBIC() As Double
        Set(ByVal Value As Double)
            lcl_LTSUBIC = Value
        End Set

        'GET:
        Get
            LTSUBIC = lcl_LTSUBIC
        End Get
    End Property

    Public Property PESOUBIC() As Double
        Set(ByVal Value As Double)
            lcl_PESOUBIC = Value
        End Set

        'GET:
        Get
            PESOUBIC = lcl_PESOUBIC
        End Get
    End Property

    Public Property FUNCLOTE() As String
        Set(ByVal Value As String)
            lcl_FUNCLOTE = Value
        End Set

        'GET:
        Get
            FUNCLOTE = lcl_FUNCLOTE
        End Get
    End Property

    Public Property LOMAFA() As Double
        Set(ByVal Value As Double)
            lcl_LOMAFA = Value
        End Set

        'GET:
        Get
            LOMAFA = lcl_LOMAFA
        End Get
    End Property

    Public Property COLEGPR() As String
        Set(ByVal Value As String)
            lcl_COLEGPR = Value
        End Set

        'GET:
        Get
            COLEGPR = lcl_COLEGPR
        End Get
    End Property

    Public Property MORGPR() As String
        Set(ByVal Value As String)
            lcl_MORGPR = Value
        End Set

        'GET:
        Get
            MORGPR = lcl_MORGPR
        End Get
    End Property

    ''' <summary>
    ''' The creation and modification dates are not filled in automatically. Agregar and Guardar
    ''' write whatever the caller stored here, or the cleared default date.
    ''' </summary>
    Public Property FECRPR() As DateTime
        Set(ByVal Value As DateTime)
            lcl_FECRPR = Value
        End Set

        'GET:
        Get
            FECRPR = lcl_FECRPR
        End Get
    End Property

    Public Property FEMOPR() As DateTime
        Set(ByVal Value As DateTime)
            lcl_FEMOPR = Value
        End Set

        'GET:
        Get
            FEMOPR = lcl_FEMOPR
        End Get
    End Property

    Public Property LOTECAJA() As Boolean
        Set(ByVal Value As Boolean)
            lcl_LOTECAJA = Value
        End Set

        'GET:
        Get
            LOTECAJA = lcl_LOTECAJA
        End Get
    End Property

    Public Property STTR1() As Double
        Set(ByVal Value As Double)
            lcl_STTR1 = Value
        End Set

        'GET:
        Get
            STTR1 = lcl_STTR1
        End Get
    End Property

    Public Property STTR2() As Double
        Set(ByVal Value As Double)
            lcl_STTR2 = Value
        End Set

        'GET:
        Get
            STTR2 = lcl_STTR2
        End Get
    End Property

    Public Property PODEIVPR() As Double
        Set(ByVal Value As Double)
            lcl_PODEIVPR = Value
        End Set

        'GET:
        Get
            PODEIVPR = lcl_PODEIVPR
        End Get
    End Property

    Public Property DIVISIBLE2() As String
        Set(ByVal Value As String)
            lcl_DIVISIBLE2 = Value
        End Set

        'GET:
        Get
            DIVISIBLE2 = lcl_DIVISIBLE2
        End Get
    End Property

    Public Property MOVETIQ() As Boolean
        Set(ByVal Value As Boolean)
            lcl_MOVETIQ = Value
        End Set

        'GET:
        Get
            MOVETIQ = lcl_MOVETIQ
        End Get
    End Property

    Public Property REPUESTO() As String
        Set(ByVal Value As String)
            lcl_REPUESTO = Value
        End Set

        'GET:
        Get
            REPUESTO = lcl_REPUESTO
        End Get
    End Property

    Public Property VIDAMEDIA() As Double
        Set(ByVal Value As Double)
            lcl_VIDAMEDIA = Value
        End Set

        'GET:
        Get
            VIDAMEDIA = lcl_VIDAMEDIA
        End Get
    End Property

    Public Property TRATVMEDIA() As Boolean
        Set(ByVal Value As Boolean)
            lcl_TRATVMEDIA = Value
        End Set

        'GET:
        Get
            TRATVMEDIA = lcl_TRATVMEDIA
        End Get
    End Property

    Public Property PRESALCLI1() As Double
        Set(ByVal Value As Double)
            lcl_PRESALCLI1 = Value
        End Set

        'GET:
        Get
            PRESALCLI1 = lcl_PRESALCLI1
        End Get
    End Property

    Public Property PRESALCLI2() As Double
        Set(ByVal Value As Double)
            lcl_PRESALCLI2 = Value
        End Set

        'GET:
        Get
            PRESALCLI2 = lcl_PRESALCLI2
        End Get
    End Property

    Public Property PRESDEPRO1() As Double
        Set(ByVal Value As Double)
            lcl_PRESDEPRO1 = Value
        End Set

        'GET:
        Get
            PRESDEPRO1 = lcl_PRESDEPRO1
        End Get
    End Property

    Public Property PRESDEPRO2() As Double
        Set(ByVal Value As Double)
            lcl_PRESDEPRO2 = Value
        End Set

        'GET:
        Get
            PRESDEPRO2 = lcl_PRESDEPRO2
        End Get
    End Property

    Public Property CONSALCLI1() As Double
        Set(ByVal Value As Double)
            lcl_CONSALCLI1 = Value
        End Set

        'GET:
        Get
            CONSALCLI1 = lcl_CONSALCLI1
        End Get
    End Property

    Public Property CONSALCLI2() As Double
        Set(ByVal Value As Double)
            lcl_CONSALCLI2 = Value
        End Set

        'GET:
        Get
            CONSALCLI2 = lcl_CONSALCLI2
        End Get
    End Property

    Public Property CONSDEPRO1() As Double
        Set(ByVal Value As Double)
            lcl_CONSDEPRO1 = Value
        End Set

        'GET:
        Get
            CONSDEPRO1 = lcl_CONSDEPRO1
        End Get
    End Property

    Public Property CONSDEPRO2() As Double
        Set(ByVal Value As Double)
            lcl_CONSDEPRO2 = Value
        End Set

        'GET:
        Get
            CONSDEPRO2 = lcl_CONSDEPRO2
        End Get
    End Property

    Public Property DEVENGNCV1() As Double
        Set(ByVal Value As Double)
            lcl_DEVENGNCV1 = Value
        End Set

        'GET:
        Get
            DEVENGNCV1 = lcl_DEVENGNCV1
        End Get
    End Property

    Public Property DEVENGNCV2() As Double
        Set(ByVal Value As Double)
            lcl_DEVENGNCV2 = Value
        End Set

        'GET:
        Get
            DEVENGNCV2 = lcl_DEVENGNCV2
        End Get
    End Property

    Public Property DEVENGNCC1() As Double
        Set(ByVal Value As Double)
            lcl_DEVENGNCC1 = Value
        End Set

        'GET:
        Get
            DEVENGNCC1 = lcl_DEVENGNCC1
        End Get
    End Property

    Public Property DEVENGNCC2() As Double
        Set(ByVal Value As Double)
            lcl_DEVENGNCC2 = Value
        End Set

        'GET:
        Get
            DEVENGNCC2 = lcl_DEVENGNCC2
        End Get
    End Property

    Public Property DEVSINNCV1() As Double
        Set(ByVal Value As Double)
            lcl_DEVSINNCV1 = Value
        End Set

        'GET:
        Get
            DEVSINNCV1 = lcl_DEVSINNCV1
        End Get
    End Property

    Public Property DEVSINNCV2() As Double
        Set(ByVal Value As Double)
            lcl_DEVSINNCV2 = Value
        End Set

        'GET:
        Get
            DEVSINNCV2 = lcl_DEVSINNCV2
        End Get
    End Property

    Public Property DEVSINNCC1() As Double
        Set(ByVal Value As Double)
            lcl_DEVSINNCC1 = Value
        End Set

        'GET:
        Get
            DEVSINNCC1 = lcl_DEVSINNCC1
        End Get
    End Property

    Public Property DEVSINNCC2() As Double
        Set(ByVal Value As Double)
            lcl_DEVSINNCC2 = Value
        End Set

        'GET:
        Get
            DEVSINNCC2 = lcl_DEVSINNCC2
        End Get
    End Property

    Public Property STENFAB1() As Double
        Set(ByVal Value As Double)
            lcl_STENFAB1 = Value
        End Set

        'GET:
        Get
            STENFAB1 = lcl_STENFAB1
        End Get
    End Property

    Public Property STENFAB2() As Double
        Set(ByVal Value As Double)
            lcl_STENFAB2 = Value
        End Set

        'GET:
        Get
            STENFAB2 = lcl_STENFAB2
        End Get
    End Property

    Public Property STREQFAB1() As Double
        Set(ByVal Value As Double)
            lcl_STREQFAB1 = Value
        End Set

        'GET:
        Get
            STREQFAB1 = lcl_STREQFAB1
        End Get
    End Property

    Public Property STREQFAB2() As Double
        Set(ByVal Value As Double)
            lcl_STREQFAB2 = Value
        End Set

        'GET:
        Get
            STREQFAB2 = lcl_STREQFAB2
        End Get
    End Property

    Public Property PMME() As Double
        Set(ByVal Value As Double)
            lcl_PMME = Value
        End Set

        'GET:
        Get
            PMME = lcl_PMME
        End Get
    End Property

    Public Property FEPMME() As DateTime
        Set(ByVal Value As DateTime)
            lcl_FEPMME = Value
        End Set

        'GET:
        Get
            FEPMME = lcl_FEPMME
        End Get
    End Property

    Public Property VALUNFLEKM() As Double
        Set(ByVal Value As Double)
            lcl_VALUNFLEKM = Value
        End Set

        'GET:
        Get
            VALUNFLEKM = lcl_VALUNFLEKM
        End Get
    End Property

    Public Property ANALIZABLE() As Boolean
        Set(ByVal Value As Boolean)
            lcl_ANALIZABLE = Value
        End Set

        'GET:
        Get
            ANALIZABLE = lcl_ANALIZABLE
        End Get
    End Property

    Public Property TOLELOTE() As Double
        Set(ByVal Value As Double)
            lcl_TOLELOTE = Value
        End Set

        'GET:
        Get
            TOLELOTE = lcl_TOLELOTE
        End Get
    End Property

    Public Property PMIFRS() As Double
        Set(ByVal Value As Double)
            lcl_PMIFRS = Value
        End Set

        'GET:
        Get
            PMIFRS = lcl_PMIFRS
        End Get
    End Property

    Public Property FEPMIFRS() As DateTime
        Set(ByVal Value As DateTime)
            lcl_FEPMIFRS = Value
        End Set

        'GET:
        Get
            FEPMIFRS = lcl_FEPMIFRS
        End Get
    End Property

    Public Property KOENPR() As String
        Set(ByVal Value As String)
            lcl_KOENPR = Value
        End Set

        'GET:
        Get
            KOENPR = lcl_KOENPR
        End Get
    End Property

    Public Property MIKOPR() As String
        Set(ByVal Value As String)
            lcl_MIKOPR = Value
        End Set

        'GET:
        Get
            MIKOPR = lcl_MIKOPR
        End Get
    End Property

    Public Property CONTROLADO() As Boolean
        Set(ByVal Value As Boolean)
            lcl_CONTROLADO = Value
        End Set

        'GET:
        Get
            CONTROLADO = lcl_CONTROLADO
        End Get
    End Property

    Public Property CAMBIOSUJ() As Boolean
        Set(ByVal Value As Boolean)
            lcl_CAMBIOSUJ = Value
        End Set

        'GET:
        Get
            CAMBIOSUJ = lcl_CAMBIOSUJ
        End Get
    End Property

    Public Property PPUL01OC() As Double
        Set(ByVal Value As Double)
            lcl_PPUL01OC = Value
        End Set

        'GET:
        Get
            PPUL01OC = lcl_PPUL01OC
        End Get
    End Property

    Public Property PPUL02OC() As Double
        Set(ByVal Value As Double)
            lcl_PPUL02OC = Value
        End Set

        'GET:
        Get
            PPUL02OC = lcl_PPUL02OC
        End Get
    End Property

    Public Property MOULOC() As String
        Set(ByVal Value As String)
            lcl_MOULOC = Value
        End Set

        'GET:
        Get
            MOULOC = lcl_MOULOC
        End Get
    End Property

    Public Property TIMOULOC() As String
        Set(ByVal Value As String)
            lcl_TIMOULOC = Value
        End Set

        'GET:
        Get
            TIMOULOC = lcl_TIMOULOC
        End Get
    End Property

    Public Property TAULOC() As Double
        Set(ByVal Value As Double)
            lcl_TAULOC = Value
        End Set

        'GET:
        Get
            TAULOC = lcl_TAULOC
        End Get
    End Property

    ''' <summary>
    ''' Last date in both statements. Like the other dates, its formatted text is wrapped in single
    ''' quotes in the SQL.
    ''' </summary>
    Public Property FEULOC() As DateTime
        Set(ByVal Value As DateTime)
            lcl_FEULOC = Value
        End Set

        'GET:
        Get
            FEULOC = lcl_FEULOC
        End Get
    End Property

    ''' <summary>
    ''' Last column in the INSERT and the UPDATE, and the last parameter that AgregaParametrosTexto
    ''' adds.
    ''' </summary>
    Public Property NOKOPRAMP() As String
        Set(ByVal Value As String)
            lcl_NOKOPRAMP = Value
        End Set

        'GET:
        Get
            NOKOPRAMP = lcl_NOKOPRAMP
        End Get
    End Property

    ''' <summary>
    ''' Count captured at the last RecargaDatosTabla or CuentaRegistros call. Count, by contrast,
    ''' reads Datos directly.
    ''' </summary>
    ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property

    ''' <summary>
    ''' Replaces the whole connection string. The string is also split with
    ''' OleDbConnectionStringBuilder, so ProveedorDeDatos and DireccionDatos pick up its Provider
    ''' and Data Source keys, each empty when the key is absent. oCon receives the string exactly as
    ''' given.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal Value As String)
            lcl_ConnectionString = Value
            ' Parsing happens after lcl_ConnectionString is already updated, so a string the
            ' builder cannot parse throws here with the field changed but oCon still on the old
            ' string.
            Dim DatosConexion As New OleDbConnectionStringBuilder(Value)
            lcl_ProveedorDeDatos = DatosConexion.Provider
            lcl_DireccionDatos = DatosConexion.DataSource
            ' SqlConnection refuses a new ConnectionString while it is open, so set this only
            ' between database calls.
            oCon.ConnectionString = Value
        End Set
    End Property

    ''' <summary>
    ''' Reports the table name. The SQL in this class writes MAEPR literally and does not read this
    ''' property.
    ''' </summary>
    Public ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the connection string from the stored data source and the new provider, then strips
    ''' the Provider key before handing the result to oCon. Any other keys that were in
    ''' lcl_ConnectionString are not carried over, because the builder starts empty.
    ''' </summary>
    Public Property ProveedorDeDatos() As String

        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get

        Set(ByVal Value As String)
            lcl_ProveedorDeDatos = Value

            Dim DatosConexion As New OleDbConnectionStringBuilder
            DatosConexion.DataSource = lcl_DireccionDatos
            DatosConexion.Provider = lcl_ProveedorDeDatos
            ' The key is removed after being set, so the string SqlConnection receives holds only
            ' the Data Source entry.
            DatosConexion.Remove("Provider")

            ' The builder's text now contains just Data Source; it replaces the stored connection
            ' string entirely.
            lcl_ConnectionString = DatosConexion.ConnectionString

            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' Same rebuild as ProveedorDeDatos, triggered by a new data source. The result is a connection
    ''' string holding only Data Source.
    ''' </summary>
    Public Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value

            Dim DatosConexion As New OleDbConnectionStringBuilder
            DatosConexion.DataSource = lcl_DireccionDatos
            DatosConexion.Provider = lcl_ProveedorDeDatos
            DatosConexion.Remove("Provider")

            ' As in ProveedorDeDatos, the builder's text holds only the Data Source entry at this
            ' point.
            lcl_ConnectionString = DatosConexion.ConnectionString

            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' Only stored here. The next RecargaDatosTabla or EjecutaQry appends it to the connection
    ''' string and then empties it. No separator is inserted, so this text must begin with a
    ''' semicolon unless the current string already ends with one.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get

        Set(ByVal Value As String)
            lcl_ParametrosConexion = Value
        End Set
    End Property

    ''' <summary>
    ''' Finds rows whose KOPR equals the text, loads the first match into the fields and returns the
    ''' number of matches; with 0 matches the fields are untouched. lcl_Indice, BOF and EOF do not
    ''' move, so a following MoveNext continues from the earlier position.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        ' DataTable.Select uses its own filter syntax, in which a doubled single quote stands for
        ' one quote inside a literal. The key AB'C therefore becomes the filter KOPR = 'AB''C'.
        Dim rows() As DataRow = Datos.Select("KOPR = '" & Replace(sValorClave, "'", "''") & "'")
        Dim CantidadFilasEncontradas As Integer = rows.Count

        If CantidadFilasEncontradas > 0 Then
            ' IndexOf maps the found row back to the position that CargaDatos needs. lcl_Indice
            ' itself is not set to that position.
            CargaDatos(Datos.Rows.IndexOf(rows(0)))
        End If

        Buscar = CantidadFilasEncontradas
    End Function

    ''' <summary>
    ''' Same search on any column. The brackets allow a column name with spaces or reserved words,
    ''' but the name is inserted as given, so a column that Datos lacks makes Select throw.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim rows() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        Dim CantidadFilasEncontradas As Integer = rows.Count

        If CantidadFilasEncontradas > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rows(0)))
        End If

        Buscar = CantidadFilasEncontradas
    End Function

    ''' <summary>
    ''' Numeric overloads compare without quotes. The value becomes text by concatenation, so 42 on
    ''' column X gives the filter [X] = 42.
    ''' </summary>
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim rows() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Dim CantidadFilasEncontradas As Integer = rows.Count

        If CantidadFilasEncontradas > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rows(0)))
        End If

        Buscar = CantidadFilasEncontradas
    End Function

    ''' <summary>
    ''' Long version of the numeric search. The comparison, the row loading and the returned match
    ''' count work as in the Integer overload.
    ''' </summary>
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim rows() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Dim CantidadFilasEncontradas As Integer = rows.Count

        If CantidadFilasEncontradas > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rows(0)))
        End If

        Buscar = CantidadFilasEncontradas
    End Function

    ''' <summary>
    ''' The Double is concatenated with its default formatting, which follows the current culture,
    ''' unlike the statement literals that go through CorrigeDecimal.
    ''' </summary>
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim rows() As DataRow = Datos.Select("[" & sCampo & "] = " & dValorClave)
        Dim CantidadFilasEncontradas As Integer = rows.Count

        If CantidadFilasEncontradas > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rows(0)))
        End If

        Buscar = CantidadFilasEncontradas
    End Function

    ''' <summary>
    ''' Returns one more than the value in the first column of the last row, or 0 when Datos is
    ''' empty. It relies on that column holding a number and on the largest value being in the last
    ''' row.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        NuevoIndice = 0

        If Datos.Rows.Count = 0 Then
            NuevoIndice = 0
            Exit Function
        End If

        ' Item(0) is an Object, so the + 1 is resolved at run time and the sum is converted to
        ' Integer on return.
        NuevoIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
    End Function

    ''' <summary>
    ''' Adds the 44 string parameters that Agregar's INSERT and Guardar's UPDATE share. Both
    ''' statements must name exactly these placeholders, since a placeholder with no matching
    ''' parameter makes ExecuteNonQuery fail. If(x, "") sends empty text because SqlClient treats a
    ''' parameter whose value is Nothing as not supplied.
    ''' </summary>
    Private Sub AgregaParametrosTexto(ByVal cmd As SqlCommand)
        cmd.Parameters.AddWithValue("@TIPR", If(lcl_TIPR, ""))
        cmd.Parameters.AddWithValue("@KOPR", If(lcl_KOPR, ""))
        cmd.Parameters.AddWithValue("@NOKOPR", If(lcl_NOKOPR, ""))
        cmd.Parameters.AddWithValue("@KOPRRA", If(lcl_KOPRRA, ""))
        cmd.Parameters.AddWithValue("@NOKOPRRA", If(lcl_NOKOPRRA, ""))
        cmd.Parameters.AddWithValue("@KOPRTE", If(lcl_KOPRTE, ""))
        cmd.Parameters.AddWithValue("@KOGE", If(lcl_KOGE, ""))
        cmd.Parameters.AddWithValue("@NMARCA", If(lcl_NMARCA, ""))
        cmd.Parameters.AddWithValue("@UD01PR", If(lcl_UD01PR, ""))
        cmd.Parameters.AddWithValue("@UD02PR", If(lcl_UD02PR, ""))
        cmd.Parameters.AddWithValue("@RGPR", If(lcl_RGPR, ""))
        cmd.Parameters.AddWithValue("@MRPR", If(lcl_MRPR, ""))
        cmd.Parameters.AddWithValue("@ATPR", If(lcl_ATPR, ""))
        cmd.Parameters.AddWithValue("@RUPR", If(lcl_RUPR, ""))
        cmd.Parameters.AddWithValue("@MOUL", If(lcl_MOUL, ""))
        cmd.Parameters.AddWithValue("@TIMOUL", If(lcl_TIMOUL, ""))
        cmd.Parameters.AddWithValue("@FMPR", If(lcl_FMPR, ""))
        cmd.Parameters.AddWithValue("@PFPR", If(lcl_PFPR, ""))
        cmd.Parameters.AddWithValue("@HFPR", If(lcl_HFPR, ""))
        cmd.Parameters.AddWithValue("@NIPRRG", If(lcl_NIPRRG, ""))
        cmd.Parameters.AddWithValue("@NFPRRG", If(lcl_NFPRRG, ""))
        cmd.Parameters.AddWithValue("@PLANO", If(lcl_PLANO, ""))
        cmd.Parameters.AddWithValue("@METRCO", If(lcl_METRCO, ""))
        cmd.Parameters.AddWithValue("@DIVISIBLE", If(lcl_DIVISIBLE, ""))
        cmd.Parameters.AddWithValue("@KOMODE", If(lcl_KOMODE, ""))
        cmd.Parameters.AddWithValue("@LISCOSTO", If(lcl_LISCOSTO, ""))
        cmd.Parameters.AddWithValue("@CLALIBPR", If(lcl_CLALIBPR, ""))
        cmd.Parameters.AddWithValue("@KOFUPR", If(lcl_KOFUPR, ""))
        cmd.Parameters.AddWithValue("@KOPRDIM", If(lcl_KOPRDIM, ""))
        cmd.Parameters.AddWithValue("@NODIM1", If(lcl_NODIM1, ""))
        cmd.Parameters.AddWithValue("@NODIM2", If(lcl_NODIM2, ""))
        cmd.Parameters.AddWithValue("@NODIM3", If(lcl_NODIM3, ""))
        cmd.Parameters.AddWithValue("@BLOQUEAPR", If(lcl_BLOQUEAPR, ""))
        cmd.Parameters.AddWithValue("@ZONAPR", If(lcl_ZONAPR, ""))
        cmd.Parameters.AddWithValue("@FUNCLOTE", If(lcl_FUNCLOTE, ""))
        cmd.Parameters.AddWithValue("@COLEGPR", If(lcl_COLEGPR, ""))
        cmd.Parameters.AddWithValue("@MORGPR", If(lcl_MORGPR, ""))
        cmd.Parameters.AddWithValue("@DIVISIBLE2", If(lcl_DIVISIBLE2, ""))
        cmd.Parameters.AddWithValue("@REPUESTO", If(lcl_REPUESTO, ""))
        cmd.Parameters.AddWithValue("@KOENPR", If(lcl_KOENPR, ""))
        cmd.Parameters.AddWithValue("@MIKOPR", If(lcl_MIKOPR, ""))
        cmd.Parameters.AddWithValue("@MOULOC", If(lcl_MOULOC, ""))
        cmd.Parameters.AddWithValue("@TIMOULOC", If(lcl_TIMOULOC, ""))
        cmd.Parameters.AddWithValue("@NOKOPRAMP", If(lcl_NOKOPRAMP, ""))
    End Sub

    ''' <summary>
    ''' Inserts the current fields as a new MAEPR row and returns the number of rows affected, or 0
    ''' after showing the error message. On success it also appends a matching row to Datos and
    ''' clears the new-record flag, so navigation sees the record without a reload.
    ''' </summary>
    Public Function Agregar() As Integer
        ' Open sits outside the Try, so a connection failure propagates to the caller and the rest
        ' of the method does not run.
        oCon.Open()

        ' The adapter only holds the InsertCommand; its empty select text is never executed.
        Dim unAdapter As New SqlDataAdapter("", oCon)
        Dim unDataRow As DataRow

        With unAdapter
            ' Text columns use the parameters added next. Numbers, Booleans and dates are written
            ' into the SQL text itself, so the statement is rebuilt from the current fields on
            ' every call, and its column list must stay in the same order as the VALUES list.
            .InsertCommand = New SqlCommand("INSERT INTO MAEPR (TIPR,KOPR,NOKOPR,KOPRRA,NOKOPRRA,KOPRTE,KOGE,NMARCA,UD01PR,UD02PR,RLUD,POIVPR,NUIMPR,RGPR,STMIPR,STMAPR,MRPR,ATPR,RUPR,STFI1,STDV1,STOCNV1,STFI2,STDV2,STOCNV2,PPUL01,PPUL02,MOUL,TIMOUL,TAUL,FEUL,PM,FEPM,FMPR,PFPR,HFPR,VALI,FEVALI,TTREPR,PRRG,NIPRRG,NFPRRG,PMIN,CAMICO,CAMIFA,LOMIFA,PLANO,STDV1C,STOCNV1C,STDV2C,STOCNV2C,METRCO,DESPNOFAC1,DESPNOFAC2,RECENOFAC1,RECENOFAC2,TRATALOTE,DIVISIBLE,MUDEFA,EXENTO,KOMODE,PRDESRES,LISCOSTO,STOCKASEG,ESACTFI,CLALIBPR,KOFUPR,KOPRDIM,NODIM1,NODIM2,NODIM3,BLOQUEAPR,ZONAPR,CONUBIC,LTSUBIC,PESOUBIC,FUNCLOTE,LOMAFA,COLEGPR,MORGPR,FECRPR,FEMOPR,LOTECAJA,STTR1,STTR2,PODEIVPR,DIVISIBLE2,MOVETIQ,REPUESTO,VIDAMEDIA,TRATVMEDIA,PRESALCLI1,PRESALCLI2,PRESDEPRO1,PRESDEPRO2,CONSALCLI1,CONSALCLI2,CONSDEPRO1,CONSDEPRO2,DEVENGNCV1,DEVENGNCV2,DEVENGNCC1,DEVENGNCC2,DEVSINNCV1,DEVSINNCV2,DEVSINNCC1,DEVSINNCC2,STENFAB1,STENFAB2,STREQFAB1,STREQFAB2,PMME,FEPMME,VALUNFLEKM,ANALIZABLE,TOLELOTE,PMIFRS,FEPMIFRS,KOENPR,MIKOPR,CONTROLADO,CAMBIOSUJ,PPUL01OC,PPUL02OC,MOULOC,TIMOULOC,TAULOC,FEULOC,NOKOPRAMP)" + _
            "VALUES(@TIPR,@KOPR,@NOKOPR,@KOPRRA,@NOKOPRRA,@KOPRTE,@KOGE,@NMARCA,@UD01PR,@UD02PR," & _
                CorrigeDecimal(lcl_RLUD) & "," & CorrigeDecimal(lcl_POIVPR) & "," & CorrigeDecimal(lcl_NUIMPR) & ",@RGPR," & CorrigeDecimal(lcl_STMIPR) & "," & CorrigeDecimal(lcl_STMAPR) & ",@MRPR,@ATPR,@RUPR," & CorrigeDecimal(lcl_STFI1) & "," & _
                CorrigeDecimal(lcl_STDV1) & "," & CorrigeDecimal(lcl_STOCNV1) & "," & CorrigeDecimal(lcl_STFI2) & "," & CorrigeDecimal(lcl_STDV2) & "," & CorrigeDecimal(lcl_STOCNV2) & "," & CorrigeDecimal(lcl_PPUL01) & "," & CorrigeDecimal(lcl_PPUL02) & ",@MOUL,@TIMOUL," & CorrigeDecimal(lcl_TAUL) & ",'" & lcl_FEUL.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'," & CorrigeDecimal(lcl_PM) & ",'" & lcl_FEPM.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',@FMPR,@PFPR,@HFPR," & CorrigeDecimal(lcl_VALI) & ",'" & lcl_FEVALI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'," & CorrigeDecimal(lcl_TTREPR) & "," & CInt(lcl_PRRG).ToString & ",@NIPRRG,@NFPRRG," & CorrigeDecimal(lcl_PMIN) & "," & CorrigeDecimal(lcl_CAMICO) & "," & CorrigeDecimal(lcl_CAMIFA) & "," & CorrigeDecimal(lcl_LOMIFA) & ",@PLANO," & _
                     CorrigeDecimal(lcl_STDV1C) & "," & CorrigeDecimal(lcl_STOCNV1C) & "," & CorrigeDecimal(lcl_STDV2C) & "," & CorrigeDecimal(lcl_STOCNV2C) & ",@METRCO," & CorrigeDecimal(lcl_DESPNOFAC1) & "," & CorrigeDecimal(lcl_DESPNOFAC2) & "," & CorrigeDecimal(lcl_RECENOFAC1) & "," & CorrigeDecimal(lcl_RECENOFAC2) & "," & CInt(lcl_TRATALOTE).ToString & ",@DIVISIBLE," & CorrigeDecimal(lcl_MUDEFA) & "," & CInt(lcl_EXENTO).ToString & ",@KOMODE," & CInt(lcl_PRDESRES).ToString & ",@LISCOSTO," & CInt(lcl_STOCKASEG).ToString & "," & CInt(lcl_ESACTFI).ToString & ",@CLALIBPR,@KOFUPR," & _
                     "@KOPRDIM,@NODIM1,@NODIM2,@NODIM3,@BLOQUEAPR,@ZONAPR," & CInt(lcl_CONUBIC).ToString & "," & CorrigeDecimal(lcl_LTSUBIC) & "," & CorrigeDecimal(lcl_PESOUBIC) & ",@FUNCLOTE," & CorrigeDecimal(lcl_LOMAFA) & ",@COLEGPR,@MORGPR,'" & lcl_FECRPR.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','" & lcl_FEMOPR.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'," & CInt(lcl_LOTECAJA).ToString & "," & CorrigeDecimal(lcl_STTR1) & "," & CorrigeDecimal(lcl_STTR2) & "," & CorrigeDecimal(lcl_PODEIVPR) & ",@DIVISIBLE2," & CInt(lcl_MOVETIQ).ToString & ",@REPUESTO," & _
                     CorrigeDecimal(lcl_VIDAMEDIA) & "," & CInt(lcl_TRATVMEDIA).ToString & "," & CorrigeDecimal(lcl_PRESALCLI1) & "," & CorrigeDecimal(lcl_PRESALCLI2) & "," & CorrigeDecimal(lcl_PRESDEPRO1) & "," & CorrigeDecimal(lcl_PRESDEPRO2) & "," & CorrigeDecimal(lcl_CONSALCLI1) & "," & CorrigeDecimal(lcl_CONSALCLI2) & "," & CorrigeDecimal(lcl_CONSDEPRO1) & "," & CorrigeDecimal(lcl_CONSDEPRO2) & "," & CorrigeDecimal(lcl_DEVENGNCV1) & "," & CorrigeDecimal(lcl_DEVENGNCV2) & "," & CorrigeDecimal(lcl_DEVENGNCC1) & "," & CorrigeDecimal(lcl_DEVENGNCC2) & "," & CorrigeDecimal(lcl_DEVSINNCV1) & "," & CorrigeDecimal(lcl_DEVSINNCV2) & "," & CorrigeDecimal(lcl_DEVSINNCC1) & "," & CorrigeDecimal(lcl_DEVSINNCC2) & "," & CorrigeDecimal(lcl_STENFAB1) & "," & CorrigeDecimal(lcl_STENFAB2) & "," & CorrigeDecimal(lcl_STREQFAB1) & "," & CorrigeDecimal(lcl_STREQFAB2) & "," & CorrigeDecimal(lcl_PMME) & ",'" & lcl_FEPMME.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'," & _
                     CorrigeDecimal(lcl_VALUNFLEKM) & "," & CInt(lcl_ANALIZABLE).ToString & "," & CorrigeDecimal(lcl_TOLELOTE) & "," & CorrigeDecimal(lcl_PMIFRS) & ",'" & lcl_FEPMIFRS.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',@KOENPR,@MIKOPR," & CInt(lcl_CONTROLADO).ToString & "," & CInt(lcl_CAMBIOSUJ).ToString & "," & CorrigeDecimal(lcl_PPUL01OC) & "," & CorrigeDecimal(lcl_PPUL02OC) & ",@MOULOC,@TIMOULOC," & CorrigeDecimal(lcl_TAULOC) & ",'" & lcl_FEULOC.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',@NOKOPRAMP)", oCon)
            ' Must come after the command is created, because the parameters attach to this
            ' command object.
            AgregaParametrosTexto(.InsertCommand)

            Try
                ' Returns the number of rows inserted, which is 1 for this single-row statement
                ' when it succeeds.
                Agregar = .InsertCommand.ExecuteNonQuery()
            Catch ex As Exception
                ' The error is shown to the user and not rethrown; the caller sees only the 0
                ' result.
                MsgBox(ex.Message)
                Agregar = 0
            End Try

            ' Disposes the adapter; the connection stays open until the Close below.
            .Dispose()
        End With

        ' Closed before Datos is touched. RecargaDatosTabla below reopens it through Fill.
        oCon.Close()

        ' With no rows in Datos, the table is reloaded from the database and positioned on its
        ' first row instead of being patched. This path runs whether or not the insert succeeded,
        ' and it leaves lcl_Nuevo unchanged.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            ' MoveFirst clears BOF and EOF and loads row 0, or sets both flags if the reload found
            ' no rows.
            MoveFirst()
        ElseIf Agregar > 0 Then
            ' NewRow uses the columns Datos has now. The Contains checks let the copy work both
            ' for the four-column schema from RecargaDatosTabla and for a wider one from
            ' EjecutaQry.
            unDataRow = Datos.NewRow()

            With unDataRow
                .BeginEdit()
                If Datos.Columns.Contains("TIPR") Then .Item("TIPR") = lcl_TIPR
                If Datos.Columns.Contains("KOPR") Then .Item("KOPR") = lcl_KOPR
                If Datos.Columns.Contains("NOKOPR") Then .Item("NOKOPR") = lcl_NOKOPR
                If Datos.Columns.Contains("KOPRRA") Then .Item("KOPRRA") = lcl_KOPRRA
                If Datos.Columns.Contains("NOKOPRRA") Then .Item("NOKOPRRA") = lcl_NOKOPRRA
                If Datos.Columns.Contains("KOPRTE") Then .Item("KOPRTE") = lcl_KOPRTE
                If Datos.Columns.Contains("KOGE") Then .Item("KOGE") = lcl_KOGE
                If Datos.Columns.Contains("NMARCA") Then .Item("NMARCA") = lcl_NMARCA
                If Datos.Columns.Contains("UD01PR") Then .Item("UD01PR") = lcl_UD01PR
                If Datos.Columns.Contains("UD02PR") Then .Item("UD02PR") = lcl_UD02PR
                If Datos.Columns.Contains("RLUD") Then .Item("RLUD") = lcl_RLUD
                If Datos.Columns.Contains("POIVPR") Then .Item("POIVPR") = lcl_POIVPR
                If Datos.Columns.Contains("NUIMPR") Then .Item("NUIMPR") = lcl_NUIMPR
                If Datos.Columns.Contains("RGPR") Then .Item("RGPR") = lcl_RGPR
                If Datos.Columns.Contains("STMIPR") Then .Item("STMIPR") = lcl_STMIPR
                If Datos.Columns.Contains("STMAPR") Then .Item("STMAPR") = lcl_STMAPR
                If Datos.Columns.Contains("MRPR") Then .Item("MRPR") = lcl_MRPR
                If Datos.Columns.Contains("ATPR") Then .Item("ATPR") = lcl_ATPR
                If Datos.Columns.Contains("RUPR") Then .Item("RUPR") = lcl_RUPR
                If Datos.Columns.Contains("STFI1") Then .Item("STFI1") = lcl_STFI1
                If Datos.Columns.Contains("STDV1") Then .Item("STDV1") = lcl_STDV1
                If Datos.Columns.Contains("STOCNV1") Then .Item("STOCNV1") = lcl_STOCNV1
                If Datos.Columns.Contains("STFI2") Then .Item("STFI2") = lcl_STFI2
                If Datos.Columns.Contains("STDV2") Then .Item("STDV2") = lcl_STDV2
                If Datos.Columns.Contains("STOCNV2") Then .Item("STOCNV2") = lcl_STOCNV2
                If Datos.Columns.Contains("PPUL01") Then .Item("PPUL01") = lcl_PPUL01
                If Datos.Columns.Contains("PPUL02") Then .Item("PPUL02") = lcl_PPUL02
                If Datos.Columns.Contains("MOUL") Then .Item("MOUL") = lcl_MOUL
                If Datos.Columns.Contains("TIMOUL") Then .Item("TIMOUL") = lcl_TIMOUL
                If Datos.Columns.Contains("TAUL") Then .Item("TAUL") = lcl_TAUL
                ' Dates go into Datos as DateTime values, not as the formatted text used in the
                ' SQL.
                If Datos.Columns.Contains("FEUL") Then .Item("FEUL") = lcl_FEUL
                If Datos.Columns.Contains("PM") Then .Item("PM") = lcl_PM
                If Datos.Columns.Contains("FEPM") Then .Item("FEPM") = lcl_FEPM
                If Datos.Columns.Contains("FMPR") Then .Item("FMPR") = lcl_FMPR
                If Datos.Columns.Contains("PFPR") Then .Item("PFPR") = lcl_PFPR
                If Datos.Columns.Contains("HFPR") Then .Item("HFPR") = lcl_HFPR
                If Datos.Columns.Contains("VALI") Then .Item("VALI") = lcl_VALI
                If Datos.Columns.Contains("FEVALI") Then .Item("FEVALI") = lcl_FEVALI
                If Datos.Columns.Contains("TTREPR") Then .Item("TTREPR") = lcl_TTREPR
                If Datos.Columns.Contains("PRRG") Then .Item("PRRG") = lcl_PRRG
                If Datos.Columns.Contains("NIPRRG") Then .Item("NIPRRG") = lcl_NIPRRG
                If Datos.Columns.Contains("NFPRRG") Then .Item("NFPRRG") = lcl_NFPRRG
                If Datos.Columns.Contains("PMIN") Then .Item("PMIN") = lcl_PMIN
                If Datos.Columns.Contains("CAMICO") Then .Item("CAMICO") = lcl_CAMICO
                If Datos.Columns.Contains("CAMIFA") Then .Item("CAMIFA") = lcl_CAMIFA
                If Datos.Columns.Contains("LOMIFA") Then .Item("LOMIFA") = lcl_LOMIFA
                If Datos.Columns.Contains("PLANO") Then .Item("PLANO") = lcl_PLANO
                If Datos.Columns.Contains("STDV1C") Then .Item("STDV1C") = lcl_STDV1C
                If Datos.Columns.Contains("STOCNV1C") Then .Item("STOCNV1C") = lcl_STOCNV1C
                If Datos.Columns.Contains("STDV2C") Then .Item("STDV2C") = lcl_STDV2C
                If Datos.Columns.Contains("STOCNV2C") Then .Item("STOCNV2C") = lcl_STOCNV2C
                If Datos.Columns.Contains("METRCO") Then .Item("METRCO") = lcl_METRCO
                If Datos.Columns.Contains("DESPNOFAC1") Then .Item("DESPNOFAC1") = lcl_DESPNOFAC1
                If Datos.Columns.Contains("DESPNOFAC2") Then .Item("DESPNOFAC2") = lcl_DESPNOFAC2
                If Datos.Columns.Contains("RECENOFAC1") Then .Item("RECENOFAC1") = lcl_RECENOFAC1
                If Datos.Columns.Contains("RECENOFAC2") Then .Item("RECENOFAC2") = lcl_RECENOFAC2
                If Datos.Columns.Contains("TRATALOTE") Then .Item("TRATALOTE") = lcl_TRATALOTE
                If Datos.Columns.Contains("DIVISIBLE") Then .Item("DIVISIBLE") = lcl_DIVISIBLE
                If Datos.Columns.Contains("MUDEFA") Then .Item("MUDEFA") = lcl_MUDEFA
                If Datos.Columns.Contains("EXENTO") Then .Item("EXENTO") = lcl_EXENTO
                If Datos.Columns.Contains("KOMODE") Then .Item("KOMODE") = lcl_KOMODE
                If Datos.Columns.Contains("PRDESRES") Then .Item("PRDESRES") = lcl_PRDESRES
                If Datos.Columns.Contains("LISCOSTO") Then .Item("LISCOSTO") = lcl_LISCOSTO
                If Datos.Columns.Contains("STOCKASEG") Then .Item("STOCKASEG") = lcl_STOCKASEG
                If Datos.Columns.Contains("ESACTFI") Then .Item("ESACTFI") = lcl_ESACTFI
                If Datos.Columns.Contains("CLALIBPR") Then .Item("CLALIBPR") = lcl_CLALIBPR
                If Datos.Columns.Contains("KOFUPR") Then .Item("KOFUPR") = lcl_KOFUPR
                If Datos.Columns.Contains("KOPRDIM") Then .Item("KOPRDIM") = lcl_KOPRDIM
                If Datos.Columns.Contains("NODIM1") Then .Item("NODIM1") = lcl_NODIM1
                If Datos.Columns.Contains("NODIM2") Then .Item("NODIM2") = lcl_NODIM2
                If Datos.Columns.Contains("NODIM3") Then .Item("NODIM3") = lcl_NODIM3
                If Datos.Columns.Contains("BLOQUEAPR") Then .Item("BLOQUEAPR") = lcl_BLOQUEAPR
                If Datos.Columns.Contains("ZONAPR") Then .Item("ZONAPR") = lcl_ZONAPR
                If Datos.Columns.Contains("CONUBIC") Then .Item("CONUBIC") = lcl_CONUBIC
                If Datos.Columns.Contains("LTSUBIC") Then .Item("LTSUBIC") = lcl_LTSUBIC
                If Datos.Columns.Contains("PESOUBIC") Then .Item("PESOUBIC") = lcl_PESOUBIC
                If Datos.Columns.Contains("FUNCLOTE") Then .Item("FUNCLOTE") = lcl_FUNCLOTE
                If Datos.Columns.Contains("LOMAFA") Then .Item("LOMAFA") = lcl_LOMAFA
                If Datos.Columns.Contains("COLEGPR") Then .Item("COLEGPR") = lcl_COLEGPR
                If Datos.Columns.Contains("MORGPR") Then .Item("MORGPR") = lcl_MORGPR
                If Datos.Columns.Contains("FECRPR") Then .Item("FECRPR") = lcl_FECRPR
                If Datos.Columns.Contains("FEMOPR") Then .Item("FEMOPR") = lcl_FEMOPR
                If Datos.Columns.Contains("LOTECAJA") Then .Item("LOTECAJA") = lcl_LOTECAJA
                If Datos.Columns.Contains("STTR1") Then .Item("STTR1") = lcl_STTR1
                If Datos.Columns.Contains("STTR2") Then .Item("STTR2") = lcl_STTR2
                If Datos.Columns.Contains("PODEIVPR") Then .Item("PODEIVPR") = lcl_PODEIVPR
                If Datos.Columns.Contains("DIVISIBLE2") Then .Item("DIVISIBLE2") = lcl_DIVISIBLE2
                If Datos.Columns.Contains("MOVETIQ") Then .Item("MOVETIQ") = lcl_MOVETIQ
                If Datos.Columns.Contains("REPUESTO") Then .Item("REPUESTO") = lcl_REPUESTO
                If Datos.Columns.Contains("VIDAMEDIA") Then .Item("VIDAMEDIA") = lcl_VIDAMEDIA
                If Datos.Columns.Contains("TRATVMEDIA") Then .Item("TRATVMEDIA") = lcl_TRATVMEDIA
                If Datos.Columns.Contains("PRESALCLI1") Then .Item("PRESALCLI1") = lcl_PRESALCLI1
                If Datos.Columns.Contains("PRESALCLI2") Then .Item("PRESALCLI2") = lcl_PRESALCLI2
                If Datos.Columns.Contains("PRESDEPRO1") Then .Item("PRESDEPRO1") = lcl_PRESDEPRO1
                If Datos.Columns.Contains("PRESDEPRO2") Then .Item("PRESDEPRO2") = lcl_PRESDEPRO2
                If Datos.Columns.Contains("CONSALCLI1") Then .Item("CONSALCLI1") = lcl_CONSALCLI1
                If Datos.Columns.Contains("CONSALCLI2") Then .Item("CONSALCLI2") = lcl_CONSALCLI2
                If Datos.Columns.Contains("CONSDEPRO1") Then .Item("CONSDEPRO1") = lcl_CONSDEPRO1
                If Datos.Columns.Contains("CONSDEPRO2") Then .Item("CONSDEPRO2") = lcl_CONSDEPRO2
                If Datos.Columns.Contains("DEVENGNCV1") Then .Item("DEVENGNCV1") = lcl_DEVENGNCV1
                If Datos.Columns.Contains("DEVENGNCV2") Then .Item("DEVENGNCV2") = lcl_DEVENGNCV2
                If Datos.Columns.Contains("DEVENGNCC1") Then .Item("DEVENGNCC1") = lcl_DEVENGNCC1
                If Datos.Columns.Contains("DEVENGNCC2") Then .Item("DEVENGNCC2") = lcl_DEVENGNCC2
                If Datos.Columns.Contains("DEVSINNCV1") Then .Item("DEVSINNCV1") = lcl_DEVSINNCV1
                If Datos.Columns.Contains("DEVSINNCV2") Then .Item("DEVSINNCV2") = lcl_DEVSINNCV2
                If Datos.Columns.Contains("DEVSINNCC1") Then .Item("DEVSINNCC1") = lcl_DEVSINNCC1
                If Datos.Columns.Contains("DEVSINNCC2") Then .Item("DEVSINNCC2") = lcl_DEVSINNCC2
                If Datos.Columns.Contains("STENFAB1") Then .Item("STENFAB1") = lcl_STENFAB1
                If Datos.Columns.Contains("STENFAB2") Then .Item("STENFAB2") = lcl_STENFAB2
                If Datos.Columns.Contains("STREQFAB1") Then .Item("STREQFAB1") = lcl_STREQFAB1
                If Datos.Columns.Contains("STREQFAB2") Then .Item("STREQFAB2") = lcl_STREQFAB2
                If Datos.Columns.Contains("PMME") Then .Item("PMME") = lcl_PMME
                If Datos.Columns.Contains("FEPMME") Then .Item("FEPMME") = lcl_FEPMME
                If Datos.Columns.Contains("VALUNFLEKM") Then .Item("VALUNFLEKM") = lcl_VALUNFLEKM
                If Datos.Columns.Contains("ANALIZABLE") Then .Item("ANALIZABLE") = lcl_ANALIZABLE
                If Datos.Columns.Contains("TOLELOTE") Then .Item("TOLELOTE") = lcl_TOLELOTE
                If Datos.Columns.Contains("PMIFRS") Then .Item("PMIFRS") = lcl_PMIFRS
                If Datos.Columns.Contains("FEPMIFRS") Then .Item("FEPMIFRS") = lcl_FEPMIFRS
                If Datos.Columns.Contains("KOENPR") Then .Item("KOENPR") = lcl_KOENPR
                If Datos.Columns.Contains("MIKOPR") Then .Item("MIKOPR") = lcl_MIKOPR
                If Datos.Columns.Contains("CONTROLADO") Then .Item("CONTROLADO") = lcl_CONTROLADO
                If Datos.Columns.Contains("CAMBIOSUJ") Then .Item("CAMBIOSUJ") = lcl_CAMBIOSUJ
                If Datos.Columns.Contains("PPUL01OC") Then .Item("PPUL01OC") = lcl_PPUL01OC
                If Datos.Columns.Contains("PPUL02OC") Then .Item("PPUL02OC") = lcl_PPUL02OC
                If Datos.Columns.Contains("MOULOC") Then .Item("MOULOC") = lcl_MOULOC
                If Datos.Columns.Contains("TIMOULOC") Then .Item("TIMOULOC") = lcl_TIMOULOC
                If Datos.Columns.Contains("TAULOC") Then .Item("TAULOC") = lcl_TAULOC
                If Datos.Columns.Contains("FEULOC") Then .Item("FEULOC") = lcl_FEULOC
                If Datos.Columns.Contains("NOKOPRAMP") Then .Item("NOKOPRAMP") = lcl_NOKOPRAMP
                .EndEdit()
            End With

            ' The row is added in the Added state because AcceptChanges is not called here, unlike
            ' in Guardar.
            Datos.Rows.Add(unDataRow)

            lcl_Nuevo = False
        End If


        Return Agregar
    End Function

    ''' <summary>
    ''' Writes every field to the MAEPR row whose KOPR equals lcl_KOPR and returns the number of
    ''' rows changed, or 0 on error. The matching row in Datos, if present, then gets the same
    ''' values and is marked unchanged, so the cache agrees with what was written.
    ''' </summary>
    Public Function Guardar() As Integer
        oCon.Open()

        Dim rows() As DataRow
        Dim unAdapter As New SqlDataAdapter("", oCon)

        With unAdapter
            ' @KOPR appears in both SET and WHERE with a single value, so this statement never
            ' changes the key. Fields that navigation did not load are written with whatever they
            ' currently hold.
            .UpdateCommand = New SqlCommand("UPDATE MAEPR SET MAEPR.TIPR = @TIPR, MAEPR.KOPR = @KOPR, MAEPR.NOKOPR = @NOKOPR, MAEPR.KOPRRA = @KOPRRA, MAEPR.NOKOPRRA = @NOKOPRRA, MAEPR.KOPRTE = @KOPRTE, MAEPR.KOGE = @KOGE, MAEPR.NMARCA = @NMARCA, MAEPR.UD01PR = @UD01PR, MAEPR.UD02PR = @UD02PR, MAEPR.RLUD = " & CorrigeDecimal(lcl_RLUD) & ", MAEPR.POIVPR = " & CorrigeDecimal(lcl_POIVPR) & ", MAEPR.NUIMPR = " & CorrigeDecimal(lcl_NUIMPR) & ", MAEPR.RGPR = @RGPR, MAEPR.STMIPR = " & CorrigeDecimal(lcl_STMIPR) & ", MAEPR.STMAPR = " & CorrigeDecimal(lcl_STMAPR) & ", MAEPR.MRPR = @MRPR, MAEPR.ATPR = @ATPR, MAEPR.RUPR = @RUPR, MAEPR.STFI1 = " & CorrigeDecimal(lcl_STFI1) & ", MAEPR.STDV1 = " & CorrigeDecimal(lcl_STDV1) & ", MAEPR.STOCNV1 = " & CorrigeDecimal(lcl_STOCNV1) & ", MAEPR.STFI2 = " & CorrigeDecimal(lcl_STFI2) & ", MAEPR.STDV2 = " & CorrigeDecimal(lcl_STDV2) & ", MAEPR.STOCNV2 = " & CorrigeDecimal(lcl_STOCNV2) & ", MAEPR.PPUL01 = " & CorrigeDecimal(lcl_PPUL01) & ", MAEPR.PPUL02 = " & CorrigeDecimal(lcl_PPUL02) & ", MAEPR.MOUL = @MOUL, MAEPR.TIMOUL = @TIMOUL, MAEPR.TAUL = " & CorrigeDecimal(lcl_TAUL) & ", MAEPR.FEUL = '" & lcl_FEUL.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.PM = " & CorrigeDecimal(lcl_PM) & ", MAEPR.FEPM = '" & lcl_FEPM.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.FMPR = @FMPR, MAEPR.PFPR = @PFPR, MAEPR.HFPR = @HFPR, MAEPR.VALI = " & CorrigeDecimal(lcl_VALI) & ", MAEPR.FEVALI = '" & lcl_FEVALI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.TTREPR = " & CorrigeDecimal(lcl_TTREPR) & ", MAEPR.PRRG = " & CInt(lcl_PRRG).ToString & ", MAEPR.NIPRRG = @NIPRRG, MAEPR.NFPRRG = @NFPRRG, MAEPR.PMIN = " & CorrigeDecimal(lcl_PMIN) & ", MAEPR.CAMICO = " & CorrigeDecimal(lcl_CAMICO) & ", MAEPR.CAMIFA = " & CorrigeDecimal(lcl_CAMIFA) & ", MAEPR.LOMIFA = " & CorrigeDecimal(lcl_LOMIFA) & ", MAEPR.PLANO = @PLANO, MAEPR.STDV1C = " & CorrigeDecimal(lcl_STDV1C) & ", MAEPR.STOCNV1C = " & CorrigeDecimal(lcl_STOCNV1C) & ", MAEPR.STDV2C = " & CorrigeDecimal(lcl_STDV2C) & ", MAEPR.STOCNV2C = " & CorrigeDecimal(lcl_STOCNV2C) & ", MAEPR.METRCO = @METRCO, MAEPR.DESPNOFAC1 = " & CorrigeDecimal(lcl_DESPNOFAC1) & ", MAEPR.DESPNOFAC2 = " & CorrigeDecimal(lcl_DESPNOFAC2) & ", MAEPR.RECENOFAC1 = " & CorrigeDecimal(lcl_RECENOFAC1) & ", MAEPR.RECENOFAC2 = " & CorrigeDecimal(lcl_RECENOFAC2) & ", MAEPR.TRATALOTE = " & CInt(lcl_TRATALOTE).ToString & ", MAEPR.DIVISIBLE = @DIVISIBLE, MAEPR.MUDEFA = " & CorrigeDecimal(lcl_MUDEFA) & ", MAEPR.EXENTO = " & CInt(lcl_EXENTO).ToString & ", MAEPR.KOMODE = @KOMODE, MAEPR.PRDESRES = " & CInt(lcl_PRDESRES).ToString & ", MAEPR.LISCOSTO = @LISCOSTO, MAEPR.STOCKASEG = " & CInt(lcl_STOCKASEG).ToString & ", MAEPR.ESACTFI = " & CInt(lcl_ESACTFI).ToString & ", MAEPR.CLALIBPR = @CLALIBPR, MAEPR.KOFUPR = @KOFUPR, MAEPR.KOPRDIM = @KOPRDIM, MAEPR.NODIM1 = @NODIM1, MAEPR.NODIM2 = @NODIM2, MAEPR.NODIM3 = @NODIM3, MAEPR.BLOQUEAPR = @BLOQUEAPR, MAEPR.ZONAPR = @ZONAPR, MAEPR.CONUBIC = " & CInt(lcl_CONUBIC).ToString & ", MAEPR.LTSUBIC = " & CorrigeDecimal(lcl_LTSUBIC) & ", MAEPR.PESOUBIC = " & CorrigeDecimal(lcl_PESOUBIC) & ", MAEPR.FUNCLOTE = @FUNCLOTE, MAEPR.LOMAFA = " & CorrigeDecimal(lcl_LOMAFA) & ", MAEPR.COLEGPR = @COLEGPR, MAEPR.MORGPR = @MORGPR, MAEPR.FECRPR = '" & lcl_FECRPR.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.FEMOPR = '" & lcl_FEMOPR.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.LOTECAJA = " & CInt(lcl_LOTECAJA).ToString & ", MAEPR.STTR1 = " & CorrigeDecimal(lcl_STTR1) & ", MAEPR.STTR2 = " & CorrigeDecimal(lcl_STTR2) & ", MAEPR.PODEIVPR = " & CorrigeDecimal(lcl_PODEIVPR) & ", MAEPR.DIVISIBLE2 = @DIVISIBLE2, MAEPR.MOVETIQ = " & CInt(lcl_MOVETIQ).ToString & ", MAEPR.REPUESTO = @REPUESTO, MAEPR.VIDAMEDIA = " & CorrigeDecimal(lcl_VIDAMEDIA) & ", MAEPR.TRATVMEDIA = " & CInt(lcl_TRATVMEDIA).ToString & ", MAEPR.PRESALCLI1 = " & CorrigeDecimal(lcl_PRESALCLI1) & ", MAEPR.PRESALCLI2 = " & CorrigeDecimal(lcl_PRESALCLI2) & ", MAEPR.PRESDEPRO1 = " & CorrigeDecimal(lcl_PRESDEPRO1) & ", MAEPR.PRESDEPRO2 = " & CorrigeDecimal(lcl_PRESDEPRO2) & ", MAEPR.CONSALCLI1 = " & CorrigeDecimal(lcl_CONSALCLI1) & ", MAEPR.CONSALCLI2 = " & CorrigeDecimal(lcl_CONSALCLI2) & ", MAEPR.CONSDEPRO1 = " & CorrigeDecimal(lcl_CONSDEPRO1) & ", MAEPR.CONSDEPRO2 = " & CorrigeDecimal(lcl_CONSDEPRO2) & ", MAEPR.DEVENGNCV1 = " & CorrigeDecimal(lcl_DEVENGNCV1) & ", MAEPR.DEVENGNCV2 = " & CorrigeDecimal(lcl_DEVENGNCV2) & ", MAEPR.DEVENGNCC1 = " & CorrigeDecimal(lcl_DEVENGNCC1) & ", MAEPR.DEVENGNCC2 = " & CorrigeDecimal(lcl_DEVENGNCC2) & ", MAEPR.DEVSINNCV1 = " & CorrigeDecimal(lcl_DEVSINNCV1) & ", MAEPR.DEVSINNCV2 = " & CorrigeDecimal(lcl_DEVSINNCV2) & ", MAEPR.DEVSINNCC1 = " & CorrigeDecimal(lcl_DEVSINNCC1) & ", MAEPR.DEVSINNCC2 = " & CorrigeDecimal(lcl_DEVSINNCC2) & ", MAEPR.STENFAB1 = " & CorrigeDecimal(lcl_STENFAB1) & ", MAEPR.STENFAB2 = " & CorrigeDecimal(lcl_STENFAB2) & ", MAEPR.STREQFAB1 = " & CorrigeDecimal(lcl_STREQFAB1) & ", MAEPR.STREQFAB2 = " & CorrigeDecimal(lcl_STREQFAB2) & ", MAEPR.PMME = " & CorrigeDecimal(lcl_PMME) & ", MAEPR.FEPMME = '" & lcl_FEPMME.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.VALUNFLEKM = " & CorrigeDecimal(lcl_VALUNFLEKM) & ", MAEPR.ANALIZABLE = " & CInt(lcl_ANALIZABLE).ToString & ", MAEPR.TOLELOTE = " & CorrigeDecimal(lcl_TOLELOTE) & ", MAEPR.PMIFRS = " & CorrigeDecimal(lcl_PMIFRS) & ", MAEPR.FEPMIFRS = '" & lcl_FEPMIFRS.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.KOENPR = @KOENPR, MAEPR.MIKOPR = @MIKOPR, MAEPR.CONTROLADO = " & CInt(lcl_CONTROLADO).ToString & ", MAEPR.CAMBIOSUJ = " & CInt(lcl_CAMBIOSUJ).ToString & ", MAEPR.PPUL01OC = " & CorrigeDecimal(lcl_PPUL01OC) & ", MAEPR.PPUL02OC = " & CorrigeDecimal(lcl_PPUL02OC) & ", MAEPR.MOULOC = @MOULOC, MAEPR.TIMOULOC = @TIMOULOC, MAEPR.TAULOC = " & CorrigeDecimal(lcl_TAULOC) & ", MAEPR.FEULOC = '" & lcl_FEULOC.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.NOKOPRAMP = @NOKOPRAMP WHERE MAEPR.KOPR = @KOPR", oCon)
            AgregaParametrosTexto(.UpdateCommand)

            Try
                ' A result of 0 means no row had this KOPR; the method then returns before
                ' touching Datos.
                Guardar = .UpdateCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Guardar = 0
            End Try

            .Dispose()
        End With

        oCon.Close()

        ' Filter built as in Buscar, with quotes doubled, to find the cached copy of the saved
        ' row.
        rows = Datos.Select("KOPR = '" & Replace(lcl_KOPR, "'", "''") & "'")
        ' No local patch happens when nothing was updated or the key is not in Datos. The return
        ' value still reports the database result.
        If Guardar = 0 OrElse rows.Length = 0 Then Return Guardar

        ' BeginEdit defers row validation and change notification until EndEdit, so the column
        ' writes apply as one edit.
        rows(0).BeginEdit()
        ' Same column-by-column copy as in Agregar, applied to the existing row instead of a new
        ' one; columns that Datos lacks are skipped.
        If Datos.Columns.Contains("TIPR") Then rows(0).Item("TIPR") = lcl_TIPR
        If Datos.Columns.Contains("KOPR") Then rows(0).Item("KOPR") = lcl_KOPR
        If Datos.Columns.Contains("NOKOPR") Then rows(0).Item("NOKOPR") = lcl_NOKOPR
        If Datos.Columns.Contains("KOPRRA") Then rows(0).Item("KOPRRA") = lcl_KOPRRA
        If Datos.Columns.Contains("NOKOPRRA") Then rows(0).Item("NOKOPRRA") = lcl_NOKOPRRA
        If Datos.Columns.Contains("KOPRTE") Then rows(0).Item("KOPRTE") = lcl_KOPRTE
        If Datos.Columns.Contains("KOGE") Then rows(0).Item("KOGE") = lcl_KOGE
        If Datos.Columns.Contains("NMARCA") Then rows(0).Item("NMARCA") = lcl_NMARCA
        If Datos.Columns.Contains("UD01PR") Then rows(0).Item("UD01PR") = lcl_UD01PR
        If Datos.Columns.Contains("UD02PR") Then rows(0).Item("UD02PR") = lcl_UD02PR
        If Datos.Columns.Contains("RLUD") Then rows(0).Item("RLUD") = lcl_RLUD
        If Datos.Columns.Contains("POIVPR") Then rows(0).Item("POIVPR") = lcl_POIVPR
        If Datos.Columns.Contains("NUIMPR") Then rows(0).Item("NUIMPR") = lcl_NUIMPR
        If Datos.Columns.Contains("RGPR") Then rows(0).Item("RGPR") = lcl_RGPR
        If Datos.Columns.Contains("STMIPR") Then rows(0).Item("STMIPR") = lcl_STMIPR
        If Datos.Columns.Contains("STMAPR") Then rows(0).Item("STMAPR") = lcl_STMAPR
        If Datos.Columns.Contains("MRPR") Then rows(0).Item("MRPR") = lcl_MRPR
        If Datos.Columns.Contains("ATPR") Then rows(0).Item("ATPR") = lcl_ATPR
        If Datos.Columns.Contains("RUPR") Then rows(0).Item("RUPR") = lcl_RUPR
        If Datos.Columns.Contains("STFI1") Then rows(0).Item("STFI1") = lcl_STFI1
        If Datos.Columns.Contains("STDV1") Then rows(0).Item("STDV1") = lcl_STDV1
        If Datos.Columns.Contains("STOCNV1") Then rows(0).Item("STOCNV1") = lcl_STOCNV1
        If Datos.Columns.Contains("STFI2") Then rows(0).Item("STFI2") = lcl_STFI2
        If Datos.Columns.Contains("STDV2") Then rows(0).Item("STDV2") = lcl_STDV2
        If Datos.Columns.Contains("STOCNV2") Then rows(0).Item("STOCNV2") = lcl_STOCNV2
        If Datos.Columns.Contains("PPUL01") Then rows(0).Item("PPUL01") = lcl_PPUL01
        If Datos.Columns.Contains("PPUL02") Then rows(0).Item("PPUL02") = lcl_PPUL02
        If Datos.Columns.Contains("MOUL") Then rows(0).Item("MOUL") = lcl_MOUL
        If Datos.Columns.Contains("TIMOUL") Then rows(0).Item("TIMOUL") = lcl_TIMOUL
        If Datos.Columns.Contains("TAUL") Then rows(0).Item("TAUL") = lcl_TAUL
        If Datos.Columns.Contains("FEUL") Then rows(0).Item("FEUL") = lcl_FEUL
        If Datos.Columns.Contains("PM") Then rows(0).Item("PM") = lcl_PM
        If Datos.Columns.Contains("FEPM") Then rows(0).Item("FEPM") = lcl_FEPM
        If Datos.Columns.Contains("FMPR") Then rows(0).Item("FMPR") = lcl_FMPR
        If Datos.Columns.Contains("PFPR") Then rows(0).Item("PFPR") = lcl_PFPR
        If Datos.Columns.Contains("HFPR") Then rows(0).Item("HFPR") = lcl_HFPR
        If Datos.Columns.Contains("VALI") Then rows(0).Item("VALI") = lcl_VALI
        If Datos.Columns.Contains("FEVALI") Then rows(0).Item("FEVALI") = lcl_FEVALI
        If Datos.Columns.Contains("TTREPR") Then rows(0).Item("TTREPR") = lcl_TTREPR
        If Datos.Columns.Contains("PRRG") Then rows(0).Item("PRRG") = lcl_PRRG
        If Datos.Columns.Contains("NIPRRG") Then rows(0).Item("NIPRRG") = lcl_NIPRRG
        If Datos.Columns.Contains("NFPRRG") Then rows(0).Item("NFPRRG") = lcl_NFPRRG
        If Datos.Columns.Contains("PMIN") Then rows(0).Item("PMIN") = lcl_PMIN
        If Datos.Columns.Contains("CAMICO") Then rows(0).Item("CAMICO") = lcl_CAMICO
        If Datos.Columns.Contains("CAMIFA") Then rows(0).Item("CAMIFA") = lcl_CAMIFA
        If Datos.Columns.Contains("LOMIFA") Then rows(0).Item("LOMIFA") = lcl_LOMIFA
        If Datos.Columns.Contains("PLANO") Then rows(0).Item("PLANO") = lcl_PLANO
        If Datos.Columns.Contains("STDV1C") Then rows(0).Item("STDV1C") = lcl_STDV1C
        If Datos.Columns.Contains("STOCNV1C") Then rows(0).Item("STOCNV1C") = lcl_STOCNV1C
        If Datos.Columns.Contains("STDV2C") Then rows(0).Item("STDV2C") = lcl_STDV2C
        If Datos.Columns.Contains("STOCNV2C") Then rows(0).Item("STOCNV2C") = lcl_STOCNV2C
        If Datos.Columns.Contains("METRCO") Then rows(0).Item("METRCO") = lcl_METRCO
        If Datos.Columns.Contains("DESPNOFAC1") Then rows(0).Item("DESPNOFAC1") = lcl_DESPNOFAC1
        If Datos.Columns.Contains("DESPNOFAC2") Then rows(0).Item("DESPNOFAC2") = lcl_DESPNOFAC2
        If Datos.Columns.Contains("RECENOFAC1") Then rows(0).Item("RECENOFAC1") = lcl_RECENOFAC1
        If Datos.Columns.Contains("RECENOFAC2") Then rows(0).Item("RECENOFAC2") = lcl_RECENOFAC2
        If Datos.Columns.Contains("TRATALOTE") Then rows(0).Item("TRATALOTE") = lcl_TRATALOTE
        If Datos.Columns.Contains("DIVISIBLE") Then rows(0).Item("DIVISIBLE") = lcl_DIVISIBLE
        If Datos.Columns.Contains("MUDEFA") Then rows(0).Item("MUDEFA") = lcl_MUDEFA
        If Datos.Columns.Contains("EXENTO") Then rows(0).Item("EXENTO") = lcl_EXENTO
        If Datos.Columns.Contains("KOMODE") Then rows(0).Item("KOMODE") = lcl_KOMODE
        If Datos.Columns.Contains("PRDESRES") Then rows(0).Item("PRDESRES") = lcl_PRDESRES
        If Datos.Columns.Contains("LISCOSTO") Then rows(0).Item("LISCOSTO") = lcl_LISCOSTO
        If Datos.Columns.Contains("STOCKASEG") Then rows(0).Item("STOCKASEG") = lcl_STOCKASEG
        If Datos.Columns.Contains("ESACTFI") Then rows(0).Item("ESACTFI") = lcl_ESACTFI
        If Datos.Columns.Contains("CLALIBPR") Then rows(0).Item("CLALIBPR") = lcl_CLALIBPR
        If Datos.Columns.Contains("KOFUPR") Then rows(0).Item("KOFUPR") = lcl_KOFUPR
        If Datos.Columns.Contains("KOPRDIM") Then rows(0).Item("KOPRDIM") = lcl_KOPRDIM
        If Datos.Columns.Contains("NODIM1") Then rows(0).Item("NODIM1") = lcl_NODIM1
        If Datos.Columns.Contains("NODIM2") Then rows(0).Item("NODIM2") = lcl_NODIM2
        If Datos.Columns.Contains("NODIM3") Then rows(0).Item("NODIM3") = lcl_NODIM3
        If Datos.Columns.Contains("BLOQUEAPR") Then rows(0).Item("BLOQUEAPR") = lcl_BLOQUEAPR
        If Datos.Columns.Contains("ZONAPR") Then rows(0).Item("ZONAPR") = lcl_ZONAPR
        If Datos.Columns.Contains("CONUBIC") Then rows(0).Item("CONUBIC") = lcl_CONUBIC
        If Datos.Columns.Contains("LTSUBIC") Then rows(0).Item("LTSUBIC") = lcl_LTSUBIC
        If Datos.Columns.Contains("PESOUBIC") Then rows(0).Item("PESOUBIC") = lcl_PESOUBIC
        If Datos.Columns.Contains("FUNCLOTE") Then rows(0).Item("FUNCLOTE") = lcl_FUNCLOTE
        If Datos.Columns.Contains("LOMAFA") Then rows(0).Item("LOMAFA") = lcl_LOMAFA
        If Datos.Columns.Contains("COLEGPR") Then rows(0).Item("COLEGPR") = lcl_COLEGPR
        If Datos.Columns.Contains("MORGPR") Then rows(0).Item("MORGPR") = lcl_MORGPR
        If Datos.Columns.Contains("FECRPR") Then rows(0).Item("FECRPR") = lcl_FECRPR
        If Datos.Columns.Contains("FEMOPR") Then rows(0).Item("FEMOPR") = lcl_FEMOPR
        If Datos.Columns.Contains("LOTECAJA") Then rows(0).Item("LOTECAJA") = lcl_LOTECAJA
        If Datos.Columns.Contains("STTR1") Then rows(0).Item("STTR1") = lcl_STTR1
        If Datos.Columns.Contains("STTR2") Then rows(0).Item("STTR2") = lcl_STTR2
        If Datos.Columns.Contains("PODEIVPR") Then rows(0).Item("PODEIVPR") = lcl_PODEIVPR
        If Datos.Columns.Contains("DIVISIBLE2") Then rows(0).Item("DIVISIBLE2") = lcl_DIVISIBLE2
        If Datos.Columns.Contains("MOVETIQ") Then rows(0).Item("MOVETIQ") = lcl_MOVETIQ
        If Datos.Columns.Contains("REPUESTO") Then rows(0).Item("REPUESTO") = lcl_REPUESTO
        If Datos.Columns.Contains("VIDAMEDIA") Then rows(0).Item("VIDAMEDIA") = lcl_VIDAMEDIA
        If Datos.Columns.Contains("TRATVMEDIA") Then rows(0).Item("TRATVMEDIA") = lcl_TRATVMEDIA
        If Datos.Columns.Contains("PRESALCLI1") Then rows(0).Item("PRESALCLI1") = lcl_PRESALCLI1
        If Datos.Columns.Contains("PRESALCLI2") Then rows(0).Item("PRESALCLI2") = lcl_PRESALCLI2
        If Datos.Columns.Contains("PRESDEPRO1") Then rows(0).Item("PRESDEPRO1") = lcl_PRESDEPRO1
        If Datos.Columns.Contains("PRESDEPRO2") Then rows(0).Item("PRESDEPRO2") = lcl_PRESDEPRO2
        If Datos.Columns.Contains("CONSALCLI1") Then rows(0).Item("CONSALCLI1") = lcl_CONSALCLI1
        If Datos.Columns.Contains("CONSALCLI2") Then rows(0).Item("CONSALCLI2") = lcl_CONSALCLI2
        If Datos.Columns.Contains("CONSDEPRO1") Then rows(0).Item("CONSDEPRO1") = lcl_CONSDEPRO1
        If Datos.Columns.Contains("CONSDEPRO2") Then rows(0).Item("CONSDEPRO2") = lcl_CONSDEPRO2
        If Datos.Columns.Contains("DEVENGNCV1") Then rows(0).Item("DEVENGNCV1") = lcl_DEVENGNCV1
        If Datos.Columns.Contains("DEVENGNCV2") Then rows(0).Item("DEVENGNCV2") = lcl_DEVENGNCV2
        If Datos.Columns.Contains("DEVENGNCC1") Then rows(0).Item("DEVENGNCC1") = lcl_DEVENGNCC1
        If Datos.Columns.Contains("DEVENGNCC2") Then rows(0).Item("DEVENGNCC2") = lcl_DEVENGNCC2
        If Datos.Columns.Contains("DEVSINNCV1") Then rows(0).Item("DEVSINNCV1") = lcl_DEVSINNCV1
        If Datos.Columns.Contains("DEVSINNCV2") Then rows(0).Item("DEVSINNCV2") = lcl_DEVSINNCV2
        If Datos.Columns.Contains("DEVSINNCC1") Then rows(0).Item("DEVSINNCC1") = lcl_DEVSINNCC1
        If Datos.Columns.Contains("DEVSINNCC2") Then rows(0).Item("DEVSINNCC2") = lcl_DEVSINNCC2
        If Datos.Columns.Contains("STENFAB1") Then rows(0).Item("STENFAB1") = lcl_STENFAB1
        If Datos.Columns.Contains("STENFAB2") Then rows(0).Item("STENFAB2") = lcl_STENFAB2
        If Datos.Columns.Contains("STREQFAB1") Then rows(0).Item("STREQFAB1") = lcl_STREQFAB1
        If Datos.Columns.Contains("STREQFAB2") Then rows(0).Item("STREQFAB2") = lcl_STREQFAB2
        If Datos.Columns.Contains("PMME") Then rows(0).Item("PMME") = lcl_PMME
        If Datos.Columns.Contains("FEPMME") Then rows(0).Item("FEPMME") = lcl_FEPMME
        If Datos.Columns.Contains("VALUNFLEKM") Then rows(0).Item("VALUNFLEKM") = lcl_VALUNFLEKM
        If Datos.Columns.Contains("ANALIZABLE") Then rows(0).Item("ANALIZABLE") = lcl_ANALIZABLE
        If Datos.Columns.Contains("TOLELOTE") Then rows(0).Item("TOLELOTE") = lcl_TOLELOTE
        If Datos.Columns.Contains("PMIFRS") Then rows(0).Item("PMIFRS") = lcl_PMIFRS
        If Datos.Columns.Contains("FEPMIFRS") Then rows(0).Item("FEPMIFRS") = lcl_FEPMIFRS
        If Datos.Columns.Contains("KOENPR") Then rows(0).Item("KOENPR") = lcl_KOENPR
        If Datos.Columns.Contains("MIKOPR") Then rows(0).Item("MIKOPR") = lcl_MIKOPR
        If Datos.Columns.Contains("CONTROLADO") Then rows(0).Item("CONTROLADO") = lcl_CONTROLADO
        If Datos.Columns.Contains("CAMBIOSUJ") Then rows(0).Item("CAMBIOSUJ") = lcl_CAMBIOSUJ
        If Datos.Columns.Contains("PPUL01OC") Then rows(0).Item("PPUL01OC") = lcl_PPUL01OC
        If Datos.Columns.Contains("PPUL02OC") Then rows(0).Item("PPUL02OC") = lcl_PPUL02OC
        If Datos.Columns.Contains("MOULOC") Then rows(0).Item("MOULOC") = lcl_MOULOC
        If Datos.Columns.Contains("TIMOULOC") Then rows(0).Item("TIMOULOC") = lcl_TIMOULOC
        If Datos.Columns.Contains("TAULOC") Then rows(0).Item("TAULOC") = lcl_TAULOC
        If Datos.Columns.Contains("FEULOC") Then rows(0).Item("FEULOC") = lcl_FEULOC
        If Datos.Columns.Contains("NOKOPRAMP") Then rows(0).Item("NOKOPRAMP") = lcl_NOKOPRAMP
        rows(0).EndEdit()

        ' Marks the row Unchanged, since its values now match the database.
        rows(0).AcceptChanges()

        Return Guardar
    End Function

    ''' <summary>
    ''' Deletes the row with the current KOPR. When the database reports a deleted row, the first
    ''' matching row is removed from Datos too. The fields, lcl_Indice and lcl_CantidadRegistros
    ''' stay as they were, so a Move or reload is needed to show another record.
    ''' </summary>
    Public Function Eliminar() As Integer
        oCon.Open()

        Dim rows() As DataRow
        Dim unAdapter As New SqlDataAdapter("", oCon)

        unAdapter.DeleteCommand = New SqlCommand("DELETE FROM MAEPR WHERE KOPR = @KOPR", oCon)
        unAdapter.DeleteCommand.Parameters.AddWithValue("@KOPR", lcl_KOPR)
        Try
            ' Returns 0 when no row had this key, and Datos is then left alone below.
            Eliminar = unAdapter.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Eliminar = 0
        End Try

        rows = Datos.Select("KOPR = '" & Replace(lcl_KOPR, "'", "''") & "'")
        ' Rows.Remove drops the row outright instead of marking it Deleted, so Datos no longer
        ' holds it in any state.
        If Eliminar > 0 AndAlso rows.Length > 0 Then Datos.Rows.Remove(rows(0))

        unAdapter.Dispose()
        oCon.Close()

        Return Eliminar
    End Function

    ''' <summary>
    ''' Runs SQL text chosen by its first six letters, lowercased. A select refills Datos and
    ''' returns the rows read; insert, update and delete return the rows affected. Any other start,
    ''' including leading spaces or a WITH clause, matches no case and returns 0 without running
    ''' anything. Errors show a message and return 0.
    ''' </summary>
    Function EjecutaQry(ByVal StringQry As String) As Integer
        EjecutaQry = 0

        ' ParametrosConexion is appended once and then emptied, so repeated calls do not append it
        ' again. oCon is closed between calls, so it accepts the new string here.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString += lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        Dim Accion As String

        oCon.Open()

        Dim unAdapter As New SqlDataAdapter("", oCon)

        ' Left returns the whole text when it is shorter than six characters, so such a text
        ' matches no case.
        Accion = LCase(Left(StringQry, 6))

        Select Case Accion
            Case "select"
                ' The adapter already has a SelectCommand from its constructor, created with empty
                ' text, so only the text has to be set.
                unAdapter.SelectCommand.CommandText = StringQry
                ' Rows are cleared but columns are kept, and Fill adds any returned columns that
                ' Datos lacks. lcl_Indice and lcl_CantidadRegistros are not updated by this
                ' branch.
                Datos.Rows.Clear()

                Try
                    ' Fill returns the number of rows added to Datos, and that number becomes the
                    ' result.
                    EjecutaQry = unAdapter.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                ' The insert, update and delete branches differ only in which adapter slot holds
                ' the command. Each runs its statement at once with ExecuteNonQuery.
                unAdapter.InsertCommand = New SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = unAdapter.InsertCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                unAdapter.UpdateCommand = New SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = unAdapter.UpdateCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                unAdapter.DeleteCommand = New SqlCommand(StringQry, oCon)
                Try
                    EjecutaQry = unAdapter.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select

        unAdapter.Dispose()
        oCon.Close()

    End Function

    ''' <summary>
    ''' Field initializers have already run, so lcl_ConnectionString holds the module value. The
    ''' builder's text is used only when that value is empty, and oCon always receives the resulting
    ''' string.
    ''' </summary>
    Sub New()
        Dim DatosConexion As New OleDbConnectionStringBuilder

        DatosConexion.DataSource = lcl_DireccionDatos
        DatosConexion.Provider = lcl_ProveedorDeDatos

        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = DatosConexion.ConnectionString
        End If

        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    ''' <summary>
    ''' Replaces the rows of Datos with KOPR, NOKOPR, STFI1 and STFI2 from every MAEPR row, records
    ''' the count, and sets the position to the first row or to -1. It neither loads the fields nor
    ''' touches BOF and EOF, so call MoveFirst or set Indice afterwards to show a row.
    ''' </summary>
    Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString += lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' WITH (NOLOCK) reads without waiting for locks held by other sessions, so rows from
        ' uncommitted changes can appear in the result.
        Dim unAdapter As New SqlDataAdapter("SELECT KOPR, NOKOPR, STFI1, STFI2 FROM MAEPR WITH (NOLOCK)", oCon)

        ' Clear empties the rows but keeps any columns from earlier loads; Fill leaves those extra
        ' columns DBNull in the new rows.
        Datos.Clear()

        ' Fill opens oCon itself when it is closed and closes it again afterwards, so no explicit
        ' Open is needed. Its row count becomes lcl_CantidadRegistros.
        lcl_CantidadRegistros = unAdapter.Fill(Datos)

        unAdapter.Dispose()
        oCon.Close()

        If Datos.Rows.Count > 0 Then
            ' Only the position is set; the row is not loaded into the fields here.
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If

    End Sub

    ''' <summary>
    ''' Brings lcl_CantidadRegistros in line with Datos after Agregar, Eliminar or an EjecutaQry
    ''' select has changed the rows, so the Indice setter checks against the current size.
    ''' </summary>
    Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    ''' <summary>
    ''' Swaps the culture's decimal separator for a dot in text that is already formatted. Under a
    ''' comma culture, 1,5 becomes 1.5; any other comma in the text is replaced as well.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim DecimalSeparadorActual As String
        Dim StringCorregido As String = ""

        ' My.Application.Culture is the culture the implicit number-to-text conversions use, so
        ' the separator found here matches the one in the formatted text.
        DecimalSeparadorActual = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If DecimalSeparadorActual <> "." Then
            StringCorregido = Replace(vOriginal, DecimalSeparadorActual, ".")
        Else
            StringCorregido = vOriginal
        End If

        CorrigeDecimal = StringCorregido
    End Function

    ''' <summary>
    ''' Assigning the Single to a String formats it with the current culture, and the separator is
    ''' then replaced by a dot, as in the String overload.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim DecimalSeparadorActual As String
        Dim StringCorregido As String = ""

        DecimalSeparadorActual = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If DecimalSeparadorActual <> "." Then
            StringCorregido = vOriginal
            StringCorregido = Replace(StringCorregido, DecimalSeparadorActual, ".")
        Else
            StringCorregido = vOriginal
        End If

        CorrigeDecimal = StringCorregido
    End Function

    ''' <summary>
    ''' Called for every Double field in Agregar and Guardar. Under a comma culture, 1234.5 formats
    ''' as 1234,5 and comes out as 1234.5, while a whole number such as 3 stays 3. Very large or
    ''' very small values come out in exponent form, such as 1E+20.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim DecimalSeparadorActual As String
        Dim StringCorregido As String = ""

        DecimalSeparadorActual = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If DecimalSeparadorActual <> "." Then
            ' This assignment performs the culture-dependent conversion before the replacement
            ' below runs.
            StringCorregido = vOriginal
            StringCorregido = Replace(StringCorregido, DecimalSeparadorActual, ".")
        Else
            StringCorregido = vOriginal
        End If

        CorrigeDecimal = StringCorregido
    End Function

End Class
