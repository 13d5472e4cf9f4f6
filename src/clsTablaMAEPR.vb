Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class clsTablaMAEPR
    Private lcl_ConnectionString As String = [Module1].sConexion
    Private lcl_Tabla As String = "MAEPR"
    Private lcl_DireccionDatos As String = ""
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = "string de conexion"

    Private lcl_Indice As Integer = -1
    Private lcl_Total As Integer
    Private lcl_CantidadRegistros As Integer

    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean

    Private lcl_CampoClave As String = "KOPR"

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
    Private lcl_FEUL As DateTime
    Private lcl_PM As Double
    Private lcl_FEPM As DateTime
    Private lcl_FMPR As String
    Private lcl_PFPR As String
    Private lcl_HFPR As String
    Private lcl_VALI As Double
    Private lcl_FEVALI As DateTime
    Private lcl_TTREPR As Double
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

    Public Datos As New DataTable
    Public oCon As New SqlConnection

    Private lcl_Nuevo As Boolean = False

    Public Property Nuevo() As Boolean
        Get
            Nuevo = lcl_Nuevo
        End Get
        Set(ByVal Value As Boolean)
            lcl_Nuevo = Value
        End Set
    End Property

    Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

    ReadOnly Property Count() As Integer
        Get
            Count = Datos.Rows.Count
        End Get
    End Property

    ReadOnly Property BOF() As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property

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
            If Value > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = Value

            CargaDatos(Value)
        End Set
    End Property


    Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub

        If Datos.Columns.Contains("KOPR") Then
            lcl_KOPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOPR")), "", Datos.Rows(vIndice).Item("KOPR"))
        End If
        If Datos.Columns.Contains("NOKOPR") Then
            lcl_NOKOPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOKOPR")), "", Datos.Rows(vIndice).Item("NOKOPR"))
        End If
        If Datos.Columns.Contains("STFI1") Then
            lcl_STFI1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("STFI1")), 0, Datos.Rows(vIndice).Item("STFI1"))
        End If
        If Datos.Columns.Contains("STFI2") Then
            lcl_STFI2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("STFI2")), 0, Datos.Rows(vIndice).Item("STFI2"))
        End If
    End Sub

    Sub MoveNext()
        If lcl_Indice >= Datos.Rows.Count - 1 Then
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

    Sub MoveLast()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        Else
            lcl_BOF = False
            lcl_EOF = False
        End If

        lcl_Indice = Datos.Rows.Count - 1

        CargaDatos(lcl_Indice)
    End Sub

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

    Public Property NOKOPR() As String
        Set(ByVal Value As String)
            lcl_NOKOPR = Value
        End Set

        'GET:
        Get
            NOKOPR = lcl_NOKOPR
        End Get
    End Property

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

    Public Property FEULOC() As DateTime
        Set(ByVal Value As DateTime)
            lcl_FEULOC = Value
        End Set

        'GET:
        Get
            FEULOC = lcl_FEULOC
        End Get
    End Property

    Public Property NOKOPRAMP() As String
        Set(ByVal Value As String)
            lcl_NOKOPRAMP = Value
        End Set

        'GET:
        Get
            NOKOPRAMP = lcl_NOKOPRAMP
        End Get
    End Property

    ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property

    Public Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal Value As String)
            lcl_ConnectionString = Value
            Dim DatosConexion As New OleDbConnectionStringBuilder(Value)
            lcl_ProveedorDeDatos = DatosConexion.Provider
            lcl_DireccionDatos = DatosConexion.DataSource
            oCon.ConnectionString = Value
        End Set
    End Property

    Public ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property

    Public Property ProveedorDeDatos() As String

        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get

        Set(ByVal Value As String)
            lcl_ProveedorDeDatos = Value

            Dim DatosConexion As New OleDbConnectionStringBuilder
            DatosConexion.DataSource = lcl_DireccionDatos
            DatosConexion.Provider = lcl_ProveedorDeDatos
            DatosConexion.Remove("Provider")

            lcl_ConnectionString = DatosConexion.ConnectionString

            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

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

            lcl_ConnectionString = DatosConexion.ConnectionString

            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public Property ParametrosConexion() As String
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get

        Set(ByVal Value As String)
            lcl_ParametrosConexion = Value
        End Set
    End Property

    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim rows() As DataRow = Datos.Select("KOPR = '" & sValorClave & "'")
        Dim CantidadFilasEncontradas As Integer = rows.Count

        If CantidadFilasEncontradas > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rows(0)))
        End If

        Buscar = CantidadFilasEncontradas
    End Function

    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim rows() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        Dim CantidadFilasEncontradas As Integer = rows.Count

        If CantidadFilasEncontradas > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rows(0)))
        End If

        Buscar = CantidadFilasEncontradas
    End Function

    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim rows() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Dim CantidadFilasEncontradas As Integer = rows.Count

        If CantidadFilasEncontradas > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rows(0)))
        End If

        Buscar = CantidadFilasEncontradas
    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim rows() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Dim CantidadFilasEncontradas As Integer = rows.Count

        If CantidadFilasEncontradas > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rows(0)))
        End If

        Buscar = CantidadFilasEncontradas
    End Function

    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim rows() As DataRow = Datos.Select("[" & sCampo & "] = " & dValorClave)
        Dim CantidadFilasEncontradas As Integer = rows.Count

        If CantidadFilasEncontradas > 0 Then
            CargaDatos(Datos.Rows.IndexOf(rows(0)))
        End If

        Buscar = CantidadFilasEncontradas
    End Function

    Private Function NuevoIndice() As Integer
        NuevoIndice = 0

        If Datos.Rows.Count = 0 Then
            NuevoIndice = 0
            Exit Function
        End If

        NuevoIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
    End Function

    Public Function Agregar() As Integer
        oCon.Open()

        Dim unAdapter As New SqlDataAdapter("", oCon)
        Dim unDataRow As DataRow

        With unAdapter
            .InsertCommand = New SqlCommand("INSERT INTO MAEPR (TIPR,KOPR,NOKOPR,KOPRRA,NOKOPRRA,KOPRTE,KOGE,NMARCA,UD01PR,UD02PR,RLUD,POIVPR,NUIMPR,RGPR,STMIPR,STMAPR,MRPR,ATPR,RUPR,STFI1,STDV1,STOCNV1,STFI2,STDV2,STOCNV2,PPUL01,PPUL02,MOUL,TIMOUL,TAUL,FEUL,PM,FEPM,FMPR,PFPR,HFPR,VALI,FEVALI,TTREPR,PRRG,NIPRRG,NFPRRG,PMIN,CAMICO,CAMIFA,LOMIFA,PLANO,STDV1C,STOCNV1C,STDV2C,STOCNV2C,METRCO,DESPNOFAC1,DESPNOFAC2,RECENOFAC1,RECENOFAC2,TRATALOTE,DIVISIBLE,MUDEFA,EXENTO,KOMODE,PRDESRES,LISCOSTO,STOCKASEG,ESACTFI,CLALIBPR,KOFUPR,KOPRDIM,NODIM1,NODIM2,NODIM3,BLOQUEAPR,ZONAPR,CONUBIC,LTSUBIC,PESOUBIC,FUNCLOTE,LOMAFA,COLEGPR,MORGPR,FECRPR,FEMOPR,LOTECAJA,STTR1,STTR2,PODEIVPR,DIVISIBLE2,MOVETIQ,REPUESTO,VIDAMEDIA,TRATVMEDIA,PRESALCLI1,PRESALCLI2,PRESDEPRO1,PRESDEPRO2,CONSALCLI1,CONSALCLI2,CONSDEPRO1,CONSDEPRO2,DEVENGNCV1,DEVENGNCV2,DEVENGNCC1,DEVENGNCC2,DEVSINNCV1,DEVSINNCV2,DEVSINNCC1,DEVSINNCC2,STENFAB1,STENFAB2,STREQFAB1,STREQFAB2,PMME,FEPMME,VALUNFLEKM,ANALIZABLE,TOLELOTE,PMIFRS,FEPMIFRS,KOENPR,MIKOPR,CONTROLADO,CAMBIOSUJ,PPUL01OC,PPUL02OC,MOULOC,TIMOULOC,TAULOC,FEULOC,NOKOPRAMP)" + _
            "VALUES('" & lcl_TIPR & "','" & lcl_KOPR & "','" & lcl_NOKOPR & "','" & lcl_KOPRRA & "','" & lcl_NOKOPRRA & "','" & lcl_KOPRTE & "','" & lcl_KOGE & "','" & lcl_NMARCA & "','" & lcl_UD01PR & "','" & lcl_UD02PR & "'," & _
                CorrigeDecimal(lcl_RLUD) & "," & CorrigeDecimal(lcl_POIVPR) & "," & CorrigeDecimal(lcl_NUIMPR) & ",'" & lcl_RGPR & "'," & CorrigeDecimal(lcl_STMIPR) & "," & CorrigeDecimal(lcl_STMAPR) & ",'" & lcl_MRPR & "','" & lcl_ATPR & "','" & lcl_RUPR & "'," & CorrigeDecimal(lcl_STFI1) & "," & _
                CorrigeDecimal(lcl_STDV1) & "," & CorrigeDecimal(lcl_STOCNV1) & "," & CorrigeDecimal(lcl_STFI2) & "," & CorrigeDecimal(lcl_STDV2) & "," & CorrigeDecimal(lcl_STOCNV2) & "," & CorrigeDecimal(lcl_PPUL01) & "," & CorrigeDecimal(lcl_PPUL02) & ",'" & lcl_MOUL & "','" & lcl_TIMOUL & "'," & CorrigeDecimal(lcl_TAUL) & "#" & lcl_FEUL.ToString("HH:mm") & "#," & CorrigeDecimal(lcl_PM) & "#" & lcl_FEPM.ToString("HH:mm") & "#,'" & lcl_FMPR & "','" & lcl_PFPR & "','" & lcl_HFPR & "'," & CorrigeDecimal(lcl_VALI) & "#" & lcl_FEVALI.ToString("HH:mm") & "#," & CorrigeDecimal(lcl_TTREPR) & "," & CStr(lcl_PRRG) & ",'" & lcl_NIPRRG & "','" & lcl_NFPRRG & "'," & CorrigeDecimal(lcl_PMIN) & "," & CorrigeDecimal(lcl_CAMICO) & "," & CorrigeDecimal(lcl_CAMIFA) & "," & CorrigeDecimal(lcl_LOMIFA) & ",'" & lcl_PLANO & "'," & _
                     CorrigeDecimal(lcl_STDV1C) & "," & CorrigeDecimal(lcl_STOCNV1C) & "," & CorrigeDecimal(lcl_STDV2C) & "," & CorrigeDecimal(lcl_STOCNV2C) & ",'" & lcl_METRCO & "'," & CorrigeDecimal(lcl_DESPNOFAC1) & "," & CorrigeDecimal(lcl_DESPNOFAC2) & "," & CorrigeDecimal(lcl_RECENOFAC1) & "," & CorrigeDecimal(lcl_RECENOFAC2) & "," & CStr(lcl_TRATALOTE) & ",'" & lcl_DIVISIBLE & "'," & CorrigeDecimal(lcl_MUDEFA) & "," & CStr(lcl_EXENTO) & ",'" & lcl_KOMODE & "'," & CStr(lcl_PRDESRES) & ",'" & lcl_LISCOSTO & "'," & CStr(lcl_STOCKASEG) & "," & CStr(lcl_ESACTFI) & ",'" & lcl_CLALIBPR & "','" & lcl_KOFUPR & "','" & _
                     lcl_KOPRDIM & "','" & lcl_NODIM1 & "','" & lcl_NODIM2 & "','" & lcl_NODIM3 & "','" & lcl_BLOQUEAPR & "','" & lcl_ZONAPR & "'," & CStr(lcl_CONUBIC) & "," & CorrigeDecimal(lcl_LTSUBIC) & "," & CorrigeDecimal(lcl_PESOUBIC) & ",'" & lcl_FUNCLOTE & "'," & CorrigeDecimal(lcl_LOMAFA) & ",'" & lcl_COLEGPR & "','" & lcl_MORGPR & "'#" & lcl_FECRPR.ToString("HH:mm") & "##" & lcl_FEMOPR.ToString("HH:mm") & "#," & CStr(lcl_LOTECAJA) & "," & CorrigeDecimal(lcl_STTR1) & "," & CorrigeDecimal(lcl_STTR2) & "," & CorrigeDecimal(lcl_PODEIVPR) & ",'" & lcl_DIVISIBLE2 & "'," & CStr(lcl_MOVETIQ) & ",'" & lcl_REPUESTO & "'," & _
                     CorrigeDecimal(lcl_VIDAMEDIA) & "," & CStr(lcl_TRATVMEDIA) & "," & CorrigeDecimal(lcl_PRESALCLI1) & "," & CorrigeDecimal(lcl_PRESALCLI2) & "," & CorrigeDecimal(lcl_PRESDEPRO1) & "," & CorrigeDecimal(lcl_PRESDEPRO2) & "," & CorrigeDecimal(lcl_CONSALCLI1) & "," & CorrigeDecimal(lcl_CONSALCLI2) & "," & CorrigeDecimal(lcl_CONSDEPRO1) & "," & CorrigeDecimal(lcl_CONSDEPRO2) & "," & CorrigeDecimal(lcl_DEVENGNCV1) & "," & CorrigeDecimal(lcl_DEVENGNCV2) & "," & CorrigeDecimal(lcl_DEVENGNCC1) & "," & CorrigeDecimal(lcl_DEVENGNCC2) & "," & CorrigeDecimal(lcl_DEVSINNCV1) & "," & CorrigeDecimal(lcl_DEVSINNCV2) & "," & CorrigeDecimal(lcl_DEVSINNCC1) & "," & CorrigeDecimal(lcl_DEVSINNCC2) & "," & CorrigeDecimal(lcl_STENFAB1) & "," & CorrigeDecimal(lcl_STENFAB2) & "," & CorrigeDecimal(lcl_STREQFAB1) & "," & CorrigeDecimal(lcl_STREQFAB2) & "," & CorrigeDecimal(lcl_PMME) & "#" & lcl_FEPMME.ToString("HH:mm") & "#," & _
                     CorrigeDecimal(lcl_VALUNFLEKM) & "," & CStr(lcl_ANALIZABLE) & "," & CorrigeDecimal(lcl_TOLELOTE) & "," & CorrigeDecimal(lcl_PMIFRS) & "#" & lcl_FEPMIFRS.ToString("HH:mm") & "#,'" & lcl_KOENPR & "','" & lcl_MIKOPR & "'," & CStr(lcl_CONTROLADO) & "," & CStr(lcl_CAMBIOSUJ) & "," & CorrigeDecimal(lcl_PPUL01OC) & "," & CorrigeDecimal(lcl_PPUL02OC) & ",'" & lcl_MOULOC & "','" & lcl_TIMOULOC & "'," & CorrigeDecimal(lcl_TAULOC) & "#" & lcl_FEULOC.ToString("HH:mm") & "#,'" & lcl_NOKOPRAMP & "')", oCon)

            Try
                Agregar = .InsertCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Agregar = 0
            End Try

            .Dispose()
        End With

        oCon.Close()

        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        ElseIf Agregar > 0 Then
            unDataRow = Datos.NewRow()

            With unDataRow
                .BeginEdit()
                .Item("TIPR") = lcl_TIPR
                .Item("KOPR") = lcl_KOPR
                .Item("NOKOPR") = lcl_NOKOPR
                .Item("KOPRRA") = lcl_KOPRRA
                .Item("NOKOPRRA") = lcl_NOKOPRRA
                .Item("KOPRTE") = lcl_KOPRTE
                .Item("KOGE") = lcl_KOGE
                .Item("NMARCA") = lcl_NMARCA
                .Item("UD01PR") = lcl_UD01PR
                .Item("UD02PR") = lcl_UD02PR
                .Item("RLUD") = lcl_RLUD
                .Item("POIVPR") = lcl_POIVPR
                .Item("NUIMPR") = lcl_NUIMPR
                .Item("RGPR") = lcl_RGPR
                .Item("STMIPR") = lcl_STMIPR
                .Item("STMAPR") = lcl_STMAPR
                .Item("MRPR") = lcl_MRPR
                .Item("ATPR") = lcl_ATPR
                .Item("RUPR") = lcl_RUPR
                .Item("STFI1") = lcl_STFI1
                .Item("STDV1") = lcl_STDV1
                .Item("STOCNV1") = lcl_STOCNV1
                .Item("STFI2") = lcl_STFI2
                .Item("STDV2") = lcl_STDV2
                .Item("STOCNV2") = lcl_STOCNV2
                .Item("PPUL01") = lcl_PPUL01
                .Item("PPUL02") = lcl_PPUL02
                .Item("MOUL") = lcl_MOUL
                .Item("TIMOUL") = lcl_TIMOUL
                .Item("TAUL") = lcl_TAUL
                .Item("FEUL") = lcl_FEUL
                .Item("PM") = lcl_PM
                .Item("FEPM") = lcl_FEPM
                .Item("FMPR") = lcl_FMPR
                .Item("PFPR") = lcl_PFPR
                .Item("HFPR") = lcl_HFPR
                .Item("VALI") = lcl_VALI
                .Item("FEVALI") = lcl_FEVALI
                .Item("TTREPR") = lcl_TTREPR
                .Item("PRRG") = lcl_PRRG
                .Item("NIPRRG") = lcl_NIPRRG
                .Item("NFPRRG") = lcl_NFPRRG
                .Item("PMIN") = lcl_PMIN
                .Item("CAMICO") = lcl_CAMICO
                .Item("CAMIFA") = lcl_CAMIFA
                .Item("LOMIFA") = lcl_LOMIFA
                .Item("PLANO") = lcl_PLANO
                .Item("STDV1C") = lcl_STDV1C
                .Item("STOCNV1C") = lcl_STOCNV1C
                .Item("STDV2C") = lcl_STDV2C
                .Item("STOCNV2C") = lcl_STOCNV2C
                .Item("METRCO") = lcl_METRCO
                .Item("DESPNOFAC1") = lcl_DESPNOFAC1
                .Item("DESPNOFAC2") = lcl_DESPNOFAC2
                .Item("RECENOFAC1") = lcl_RECENOFAC1
                .Item("RECENOFAC2") = lcl_RECENOFAC2
                .Item("TRATALOTE") = lcl_TRATALOTE
                .Item("DIVISIBLE") = lcl_DIVISIBLE
                .Item("MUDEFA") = lcl_MUDEFA
                .Item("EXENTO") = lcl_EXENTO
                .Item("KOMODE") = lcl_KOMODE
                .Item("PRDESRES") = lcl_PRDESRES
                .Item("LISCOSTO") = lcl_LISCOSTO
                .Item("STOCKASEG") = lcl_STOCKASEG
                .Item("ESACTFI") = lcl_ESACTFI
                .Item("CLALIBPR") = lcl_CLALIBPR
                .Item("KOFUPR") = lcl_KOFUPR
                .Item("KOPRDIM") = lcl_KOPRDIM
                .Item("NODIM1") = lcl_NODIM1
                .Item("NODIM2") = lcl_NODIM2
                .Item("NODIM3") = lcl_NODIM3
                .Item("BLOQUEAPR") = lcl_BLOQUEAPR
                .Item("ZONAPR") = lcl_ZONAPR
                .Item("CONUBIC") = lcl_CONUBIC
                .Item("LTSUBIC") = lcl_LTSUBIC
                .Item("PESOUBIC") = lcl_PESOUBIC
                .Item("FUNCLOTE") = lcl_FUNCLOTE
                .Item("LOMAFA") = lcl_LOMAFA
                .Item("COLEGPR") = lcl_COLEGPR
                .Item("MORGPR") = lcl_MORGPR
                .Item("FECRPR") = lcl_FECRPR
                .Item("FEMOPR") = lcl_FEMOPR
                .Item("LOTECAJA") = lcl_LOTECAJA
                .Item("STTR1") = lcl_STTR1
                .Item("STTR2") = lcl_STTR2
                .Item("PODEIVPR") = lcl_PODEIVPR
                .Item("DIVISIBLE2") = lcl_DIVISIBLE2
                .Item("MOVETIQ") = lcl_MOVETIQ
                .Item("REPUESTO") = lcl_REPUESTO
                .Item("VIDAMEDIA") = lcl_VIDAMEDIA
                .Item("TRATVMEDIA") = lcl_TRATVMEDIA
                .Item("PRESALCLI1") = lcl_PRESALCLI1
                .Item("PRESALCLI2") = lcl_PRESALCLI2
                .Item("PRESDEPRO1") = lcl_PRESDEPRO1
                .Item("PRESDEPRO2") = lcl_PRESDEPRO2
                .Item("CONSALCLI1") = lcl_CONSALCLI1
                .Item("CONSALCLI2") = lcl_CONSALCLI2
                .Item("CONSDEPRO1") = lcl_CONSDEPRO1
                .Item("CONSDEPRO2") = lcl_CONSDEPRO2
                .Item("DEVENGNCV1") = lcl_DEVENGNCV1
                .Item("DEVENGNCV2") = lcl_DEVENGNCV2
                .Item("DEVENGNCC1") = lcl_DEVENGNCC1
                .Item("DEVENGNCC2") = lcl_DEVENGNCC2
                .Item("DEVSINNCV1") = lcl_DEVSINNCV1
                .Item("DEVSINNCV2") = lcl_DEVSINNCV2
                .Item("DEVSINNCC1") = lcl_DEVSINNCC1
                .Item("DEVSINNCC2") = lcl_DEVSINNCC2
                .Item("STENFAB1") = lcl_STENFAB1
                .Item("STENFAB2") = lcl_STENFAB2
                .Item("STREQFAB1") = lcl_STREQFAB1
                .Item("STREQFAB2") = lcl_STREQFAB2
                .Item("PMME") = lcl_PMME
                .Item("FEPMME") = lcl_FEPMME
                .Item("VALUNFLEKM") = lcl_VALUNFLEKM
                .Item("ANALIZABLE") = lcl_ANALIZABLE
                .Item("TOLELOTE") = lcl_TOLELOTE
                .Item("PMIFRS") = lcl_PMIFRS
                .Item("FEPMIFRS") = lcl_FEPMIFRS
                .Item("KOENPR") = lcl_KOENPR
                .Item("MIKOPR") = lcl_MIKOPR
                .Item("CONTROLADO") = lcl_CONTROLADO
                .Item("CAMBIOSUJ") = lcl_CAMBIOSUJ
                .Item("PPUL01OC") = lcl_PPUL01OC
                .Item("PPUL02OC") = lcl_PPUL02OC
                .Item("MOULOC") = lcl_MOULOC
                .Item("TIMOULOC") = lcl_TIMOULOC
                .Item("TAULOC") = lcl_TAULOC
                .Item("FEULOC") = lcl_FEULOC
                .Item("NOKOPRAMP") = lcl_NOKOPRAMP
                .EndEdit()
            End With

            Datos.Rows.Add(unDataRow)

            lcl_Nuevo = False
        End If


        Return Agregar
    End Function

    Public Function Guardar() As Integer
        oCon.Open()

        Dim rows() As DataRow
        Dim unAdapter As New SqlDataAdapter("", oCon)

        With unAdapter
            .UpdateCommand = New SqlCommand("UPDATE MAEPR SET MAEPR.TIPR = '" & lcl_TIPR & "', MAEPR.KOPR = '" & lcl_KOPR & "', MAEPR.NOKOPR = '" & lcl_NOKOPR & "', MAEPR.KOPRRA = '" & lcl_KOPRRA & "', MAEPR.NOKOPRRA = '" & lcl_NOKOPRRA & "', MAEPR.KOPRTE = '" & lcl_KOPRTE & "', MAEPR.KOGE = '" & lcl_KOGE & "', MAEPR.NMARCA = '" & lcl_NMARCA & "', MAEPR.UD01PR = '" & lcl_UD01PR & "', MAEPR.UD02PR = '" & lcl_UD02PR & "', MAEPR.RLUD = " & CorrigeDecimal(lcl_RLUD) & ", MAEPR.POIVPR = " & CorrigeDecimal(lcl_POIVPR) & ", MAEPR.NUIMPR = " & CorrigeDecimal(lcl_NUIMPR) & ", MAEPR.RGPR = '" & lcl_RGPR & "', MAEPR.STMIPR = " & CorrigeDecimal(lcl_STMIPR) & ", MAEPR.STMAPR = " & CorrigeDecimal(lcl_STMAPR) & ", MAEPR.MRPR = '" & lcl_MRPR & "', MAEPR.ATPR = '" & lcl_ATPR & "', MAEPR.RUPR = '" & lcl_RUPR & "', MAEPR.STFI1 = " & CorrigeDecimal(lcl_STFI1) & ", MAEPR.STDV1 = " & CorrigeDecimal(lcl_STDV1) & ", MAEPR.STOCNV1 = " & CorrigeDecimal(lcl_STOCNV1) & ", MAEPR.STFI2 = " & CorrigeDecimal(lcl_STFI2) & ", MAEPR.STDV2 = " & CorrigeDecimal(lcl_STDV2) & ", MAEPR.STOCNV2 = " & CorrigeDecimal(lcl_STOCNV2) & ", MAEPR.PPUL01 = " & CorrigeDecimal(lcl_PPUL01) & ", MAEPR.PPUL02 = " & CorrigeDecimal(lcl_PPUL02) & ", MAEPR.MOUL = '" & lcl_MOUL & "', MAEPR.TIMOUL = '" & lcl_TIMOUL & "', MAEPR.TAUL = " & CorrigeDecimal(lcl_TAUL) & ", MAEPR.FEUL = '" & lcl_FEUL.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.PM = " & CorrigeDecimal(lcl_PM) & ", MAEPR.FEPM = '" & lcl_FEPM.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.FMPR = '" & lcl_FMPR & "', MAEPR.PFPR = '" & lcl_PFPR & "', MAEPR.HFPR = '" & lcl_HFPR & "', MAEPR.VALI = " & CorrigeDecimal(lcl_VALI) & ", MAEPR.FEVALI = '" & lcl_FEVALI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.TTREPR = " & CorrigeDecimal(lcl_TTREPR) & ", MAEPR.PRRG = " & CInt(lcl_PRRG).ToString & ", MAEPR.NIPRRG = '" & lcl_NIPRRG & "', MAEPR.NFPRRG = '" & lcl_NFPRRG & "', MAEPR.PMIN = " & CorrigeDecimal(lcl_PMIN) & ", MAEPR.CAMICO = " & CorrigeDecimal(lcl_CAMICO) & ", MAEPR.CAMIFA = " & CorrigeDecimal(lcl_CAMIFA) & ", MAEPR.LOMIFA = " & CorrigeDecimal(lcl_LOMIFA) & ", MAEPR.PLANO = '" & lcl_PLANO & "', MAEPR.STDV1C = " & CorrigeDecimal(lcl_STDV1C) & ", MAEPR.STOCNV1C = " & CorrigeDecimal(lcl_STOCNV1C) & ", MAEPR.STDV2C = " & CorrigeDecimal(lcl_STDV2C) & ", MAEPR.STOCNV2C = " & CorrigeDecimal(lcl_STOCNV2C) & ", MAEPR.METRCO = '" & lcl_METRCO & "', MAEPR.DESPNOFAC1 = " & CorrigeDecimal(lcl_DESPNOFAC1) & ", MAEPR.DESPNOFAC2 = " & CorrigeDecimal(lcl_DESPNOFAC2) & ", MAEPR.RECENOFAC1 = " & CorrigeDecimal(lcl_RECENOFAC1) & ", MAEPR.RECENOFAC2 = " & CorrigeDecimal(lcl_RECENOFAC2) & ", MAEPR.TRATALOTE = " & CInt(lcl_TRATALOTE).ToString & ", MAEPR.DIVISIBLE = '" & lcl_DIVISIBLE & "', MAEPR.MUDEFA = " & CorrigeDecimal(lcl_MUDEFA) & ", MAEPR.EXENTO = " & CInt(lcl_EXENTO).ToString & ", MAEPR.KOMODE = '" & lcl_KOMODE & "', MAEPR.PRDESRES = " & CInt(lcl_PRDESRES).ToString & ", MAEPR.LISCOSTO = '" & lcl_LISCOSTO & "', MAEPR.STOCKASEG = " & CInt(lcl_STOCKASEG).ToString & ", MAEPR.ESACTFI = " & CInt(lcl_ESACTFI).ToString & ", MAEPR.CLALIBPR = '" & lcl_CLALIBPR & "', MAEPR.KOFUPR = '" & lcl_KOFUPR & "', MAEPR.KOPRDIM = '" & lcl_KOPRDIM & "', MAEPR.NODIM1 = '" & lcl_NODIM1 & "', MAEPR.NODIM2 = '" & lcl_NODIM2 & "', MAEPR.NODIM3 = '" & lcl_NODIM3 & "', MAEPR.BLOQUEAPR = '" & lcl_BLOQUEAPR & "', MAEPR.ZONAPR = '" & lcl_ZONAPR & "', MAEPR.CONUBIC = " & CInt(lcl_CONUBIC).ToString & ", MAEPR.LTSUBIC = " & CorrigeDecimal(lcl_LTSUBIC) & ", MAEPR.PESOUBIC = " & CorrigeDecimal(lcl_PESOUBIC) & ", MAEPR.FUNCLOTE = '" & lcl_FUNCLOTE & "', MAEPR.LOMAFA = " & CorrigeDecimal(lcl_LOMAFA) & ", MAEPR.COLEGPR = '" & lcl_COLEGPR & "', MAEPR.MORGPR = '" & lcl_MORGPR & "', MAEPR.FECRPR = '" & lcl_FECRPR.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.FEMOPR = '" & lcl_FEMOPR.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.LOTECAJA = " & CInt(lcl_LOTECAJA).ToString & ", MAEPR.STTR1 = " & CorrigeDecimal(lcl_STTR1) & ", MAEPR.STTR2 = " & CorrigeDecimal(lcl_STTR2) & ", MAEPR.PODEIVPR = " & CorrigeDecimal(lcl_PODEIVPR) & ", MAEPR.DIVISIBLE2 = '" & lcl_DIVISIBLE2 & "', MAEPR.MOVETIQ = " & CInt(lcl_MOVETIQ).ToString & ", MAEPR.REPUESTO = '" & lcl_REPUESTO & "', MAEPR.VIDAMEDIA = " & CorrigeDecimal(lcl_VIDAMEDIA) & ", MAEPR.TRATVMEDIA = " & CInt(lcl_TRATVMEDIA).ToString & ", MAEPR.PRESALCLI1 = " & CorrigeDecimal(lcl_PRESALCLI1) & ", MAEPR.PRESALCLI2 = " & CorrigeDecimal(lcl_PRESALCLI2) & ", MAEPR.PRESDEPRO1 = " & CorrigeDecimal(lcl_PRESDEPRO1) & ", MAEPR.PRESDEPRO2 = " & CorrigeDecimal(lcl_PRESDEPRO2) & ", MAEPR.CONSALCLI1 = " & CorrigeDecimal(lcl_CONSALCLI1) & ", MAEPR.CONSALCLI2 = " & CorrigeDecimal(lcl_CONSALCLI2) & ", MAEPR.CONSDEPRO1 = " & CorrigeDecimal(lcl_CONSDEPRO1) & ", MAEPR.CONSDEPRO2 = " & CorrigeDecimal(lcl_CONSDEPRO2) & ", MAEPR.DEVENGNCV1 = " & CorrigeDecimal(lcl_DEVENGNCV1) & ", MAEPR.DEVENGNCV2 = " & CorrigeDecimal(lcl_DEVENGNCV2) & ", MAEPR.DEVENGNCC1 = " & CorrigeDecimal(lcl_DEVENGNCC1) & ", MAEPR.DEVENGNCC2 = " & CorrigeDecimal(lcl_DEVENGNCC2) & ", MAEPR.DEVSINNCV1 = " & CorrigeDecimal(lcl_DEVSINNCV1) & ", MAEPR.DEVSINNCV2 = " & CorrigeDecimal(lcl_DEVSINNCV2) & ", MAEPR.DEVSINNCC1 = " & CorrigeDecimal(lcl_DEVSINNCC1) & ", MAEPR.DEVSINNCC2 = " & CorrigeDecimal(lcl_DEVSINNCC2) & ", MAEPR.STENFAB1 = " & CorrigeDecimal(lcl_STENFAB1) & ", MAEPR.STENFAB2 = " & CorrigeDecimal(lcl_STENFAB2) & ", MAEPR.STREQFAB1 = " & CorrigeDecimal(lcl_STREQFAB1) & ", MAEPR.STREQFAB2 = " & CorrigeDecimal(lcl_STREQFAB2) & ", MAEPR.PMME = " & CorrigeDecimal(lcl_PMME) & ", MAEPR.FEPMME = '" & lcl_FEPMME.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.VALUNFLEKM = " & CorrigeDecimal(lcl_VALUNFLEKM) & ", MAEPR.ANALIZABLE = " & CInt(lcl_ANALIZABLE).ToString & ", MAEPR.TOLELOTE = " & CorrigeDecimal(lcl_TOLELOTE) & ", MAEPR.PMIFRS = " & CorrigeDecimal(lcl_PMIFRS) & ", MAEPR.FEPMIFRS = '" & lcl_FEPMIFRS.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.KOENPR = '" & lcl_KOENPR & "', MAEPR.MIKOPR = '" & lcl_MIKOPR & "', MAEPR.CONTROLADO = " & CInt(lcl_CONTROLADO).ToString & ", MAEPR.CAMBIOSUJ = " & CInt(lcl_CAMBIOSUJ).ToString & ", MAEPR.PPUL01OC = " & CorrigeDecimal(lcl_PPUL01OC) & ", MAEPR.PPUL02OC = " & CorrigeDecimal(lcl_PPUL02OC) & ", MAEPR.MOULOC = '" & lcl_MOULOC & "', MAEPR.TIMOULOC = '" & lcl_TIMOULOC & "', MAEPR.TAULOC = " & CorrigeDecimal(lcl_TAULOC) & ", MAEPR.FEULOC = '" & lcl_FEULOC.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEPR.NOKOPRAMP = '" & lcl_NOKOPRAMP & "' WHERE MAEPR.KOPR = '" & lcl_KOPR & "'", oCon)

            Try
                Guardar = .UpdateCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Guardar = 0
            End Try

            .Dispose()
        End With

        oCon.Close()

        rows = Datos.Select("KOPR = '" & lcl_KOPR & "'")
        If Guardar = 0 OrElse rows.Length = 0 Then Return Guardar

        rows(0).BeginEdit()
        rows(0).Item("TIPR") = lcl_TIPR
        rows(0).Item("KOPR") = lcl_KOPR
        rows(0).Item("NOKOPR") = lcl_NOKOPR
        rows(0).Item("KOPRRA") = lcl_KOPRRA
        rows(0).Item("NOKOPRRA") = lcl_NOKOPRRA
        rows(0).Item("KOPRTE") = lcl_KOPRTE
        rows(0).Item("KOGE") = lcl_KOGE
        rows(0).Item("NMARCA") = lcl_NMARCA
        rows(0).Item("UD01PR") = lcl_UD01PR
        rows(0).Item("UD02PR") = lcl_UD02PR
        rows(0).Item("RLUD") = lcl_RLUD
        rows(0).Item("POIVPR") = lcl_POIVPR
        rows(0).Item("NUIMPR") = lcl_NUIMPR
        rows(0).Item("RGPR") = lcl_RGPR
        rows(0).Item("STMIPR") = lcl_STMIPR
        rows(0).Item("STMAPR") = lcl_STMAPR
        rows(0).Item("MRPR") = lcl_MRPR
        rows(0).Item("ATPR") = lcl_ATPR
        rows(0).Item("RUPR") = lcl_RUPR
        rows(0).Item("STFI1") = lcl_STFI1
        rows(0).Item("STDV1") = lcl_STDV1
        rows(0).Item("STOCNV1") = lcl_STOCNV1
        rows(0).Item("STFI2") = lcl_STFI2
        rows(0).Item("STDV2") = lcl_STDV2
        rows(0).Item("STOCNV2") = lcl_STOCNV2
        rows(0).Item("PPUL01") = lcl_PPUL01
        rows(0).Item("PPUL02") = lcl_PPUL02
        rows(0).Item("MOUL") = lcl_MOUL
        rows(0).Item("TIMOUL") = lcl_TIMOUL
        rows(0).Item("TAUL") = lcl_TAUL
        rows(0).Item("FEUL") = lcl_FEUL
        rows(0).Item("PM") = lcl_PM
        rows(0).Item("FEPM") = lcl_FEPM
        rows(0).Item("FMPR") = lcl_FMPR
        rows(0).Item("PFPR") = lcl_PFPR
        rows(0).Item("HFPR") = lcl_HFPR
        rows(0).Item("VALI") = lcl_VALI
        rows(0).Item("FEVALI") = lcl_FEVALI
        rows(0).Item("TTREPR") = lcl_TTREPR
        rows(0).Item("PRRG") = lcl_PRRG
        rows(0).Item("NIPRRG") = lcl_NIPRRG
        rows(0).Item("NFPRRG") = lcl_NFPRRG
        rows(0).Item("PMIN") = lcl_PMIN
        rows(0).Item("CAMICO") = lcl_CAMICO
        rows(0).Item("CAMIFA") = lcl_CAMIFA
        rows(0).Item("LOMIFA") = lcl_LOMIFA
        rows(0).Item("PLANO") = lcl_PLANO
        rows(0).Item("STDV1C") = lcl_STDV1C
        rows(0).Item("STOCNV1C") = lcl_STOCNV1C
        rows(0).Item("STDV2C") = lcl_STDV2C
        rows(0).Item("STOCNV2C") = lcl_STOCNV2C
        rows(0).Item("METRCO") = lcl_METRCO
        rows(0).Item("DESPNOFAC1") = lcl_DESPNOFAC1
        rows(0).Item("DESPNOFAC2") = lcl_DESPNOFAC2
        rows(0).Item("RECENOFAC1") = lcl_RECENOFAC1
        rows(0).Item("RECENOFAC2") = lcl_RECENOFAC2
        rows(0).Item("TRATALOTE") = lcl_TRATALOTE
        rows(0).Item("DIVISIBLE") = lcl_DIVISIBLE
        rows(0).Item("MUDEFA") = lcl_MUDEFA
        rows(0).Item("EXENTO") = lcl_EXENTO
        rows(0).Item("KOMODE") = lcl_KOMODE
        rows(0).Item("PRDESRES") = lcl_PRDESRES
        rows(0).Item("LISCOSTO") = lcl_LISCOSTO
        rows(0).Item("STOCKASEG") = lcl_STOCKASEG
        rows(0).Item("ESACTFI") = lcl_ESACTFI
        rows(0).Item("CLALIBPR") = lcl_CLALIBPR
        rows(0).Item("KOFUPR") = lcl_KOFUPR
        rows(0).Item("KOPRDIM") = lcl_KOPRDIM
        rows(0).Item("NODIM1") = lcl_NODIM1
        rows(0).Item("NODIM2") = lcl_NODIM2
        rows(0).Item("NODIM3") = lcl_NODIM3
        rows(0).Item("BLOQUEAPR") = lcl_BLOQUEAPR
        rows(0).Item("ZONAPR") = lcl_ZONAPR
        rows(0).Item("CONUBIC") = lcl_CONUBIC
        rows(0).Item("LTSUBIC") = lcl_LTSUBIC
        rows(0).Item("PESOUBIC") = lcl_PESOUBIC
        rows(0).Item("FUNCLOTE") = lcl_FUNCLOTE
        rows(0).Item("LOMAFA") = lcl_LOMAFA
        rows(0).Item("COLEGPR") = lcl_COLEGPR
        rows(0).Item("MORGPR") = lcl_MORGPR
        rows(0).Item("FECRPR") = lcl_FECRPR
        rows(0).Item("FEMOPR") = lcl_FEMOPR
        rows(0).Item("LOTECAJA") = lcl_LOTECAJA
        rows(0).Item("STTR1") = lcl_STTR1
        rows(0).Item("STTR2") = lcl_STTR2
        rows(0).Item("PODEIVPR") = lcl_PODEIVPR
        rows(0).Item("DIVISIBLE2") = lcl_DIVISIBLE2
        rows(0).Item("MOVETIQ") = lcl_MOVETIQ
        rows(0).Item("REPUESTO") = lcl_REPUESTO
        rows(0).Item("VIDAMEDIA") = lcl_VIDAMEDIA
        rows(0).Item("TRATVMEDIA") = lcl_TRATVMEDIA
        rows(0).Item("PRESALCLI1") = lcl_PRESALCLI1
        rows(0).Item("PRESALCLI2") = lcl_PRESALCLI2
        rows(0).Item("PRESDEPRO1") = lcl_PRESDEPRO1
        rows(0).Item("PRESDEPRO2") = lcl_PRESDEPRO2
        rows(0).Item("CONSALCLI1") = lcl_CONSALCLI1
        rows(0).Item("CONSALCLI2") = lcl_CONSALCLI2
        rows(0).Item("CONSDEPRO1") = lcl_CONSDEPRO1
        rows(0).Item("CONSDEPRO2") = lcl_CONSDEPRO2
        rows(0).Item("DEVENGNCV1") = lcl_DEVENGNCV1
        rows(0).Item("DEVENGNCV2") = lcl_DEVENGNCV2
        rows(0).Item("DEVENGNCC1") = lcl_DEVENGNCC1
        rows(0).Item("DEVENGNCC2") = lcl_DEVENGNCC2
        rows(0).Item("DEVSINNCV1") = lcl_DEVSINNCV1
        rows(0).Item("DEVSINNCV2") = lcl_DEVSINNCV2
        rows(0).Item("DEVSINNCC1") = lcl_DEVSINNCC1
        rows(0).Item("DEVSINNCC2") = lcl_DEVSINNCC2
        rows(0).Item("STENFAB1") = lcl_STENFAB1
        rows(0).Item("STENFAB2") = lcl_STENFAB2
        rows(0).Item("STREQFAB1") = lcl_STREQFAB1
        rows(0).Item("STREQFAB2") = lcl_STREQFAB2
        rows(0).Item("PMME") = lcl_PMME
        rows(0).Item("FEPMME") = lcl_FEPMME
        rows(0).Item("VALUNFLEKM") = lcl_VALUNFLEKM
        rows(0).Item("ANALIZABLE") = lcl_ANALIZABLE
        rows(0).Item("TOLELOTE") = lcl_TOLELOTE
        rows(0).Item("PMIFRS") = lcl_PMIFRS
        rows(0).Item("FEPMIFRS") = lcl_FEPMIFRS
        rows(0).Item("KOENPR") = lcl_KOENPR
        rows(0).Item("MIKOPR") = lcl_MIKOPR
        rows(0).Item("CONTROLADO") = lcl_CONTROLADO
        rows(0).Item("CAMBIOSUJ") = lcl_CAMBIOSUJ
        rows(0).Item("PPUL01OC") = lcl_PPUL01OC
        rows(0).Item("PPUL02OC") = lcl_PPUL02OC
        rows(0).Item("MOULOC") = lcl_MOULOC
        rows(0).Item("TIMOULOC") = lcl_TIMOULOC
        rows(0).Item("TAULOC") = lcl_TAULOC
        rows(0).Item("FEULOC") = lcl_FEULOC
        rows(0).Item("NOKOPRAMP") = lcl_NOKOPRAMP
        rows(0).EndEdit()

        rows(0).AcceptChanges()

        Return Guardar
    End Function

    Public Function Eliminar() As Integer
        oCon.Open()

        Dim rows() As DataRow
        Dim unAdapter As New SqlDataAdapter("", oCon)

        unAdapter.DeleteCommand = New SqlCommand("DELETE FROM MAEPR WHERE KOPR = @KOPR", oCon)
        unAdapter.DeleteCommand.Parameters.AddWithValue("@KOPR", lcl_KOPR)
        Try
            Eliminar = unAdapter.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            Eliminar = 0
        End Try

        rows = Datos.Select("KOPR = '" & lcl_KOPR & "'")
        If Eliminar > 0 AndAlso rows.Length > 0 Then Datos.Rows.Remove(rows(0))

        unAdapter.Dispose()
        oCon.Close()

        Return Eliminar
    End Function

    Function EjecutaQry(ByVal StringQry As String) As Integer
        EjecutaQry = 0

        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString += lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        Dim Accion As String

        oCon.Open()

        Dim unAdapter As New SqlDataAdapter("", oCon)

        Accion = LCase(Left(StringQry, 6))

        Select Case Accion
            Case "select"
                unAdapter.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()

                Try
                    EjecutaQry = unAdapter.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "insert"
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

    Sub New()
        Dim DatosConexion As New OleDbConnectionStringBuilder

        DatosConexion.DataSource = lcl_DireccionDatos
        DatosConexion.Provider = lcl_ProveedorDeDatos

        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = DatosConexion.ConnectionString
        End If

        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString += lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        Dim unAdapter As New SqlDataAdapter("SELECT KOPR, NOKOPR, STFI1, STFI2 FROM MAEPR WITH (NOLOCK)", oCon)

        Datos.Clear()

        lcl_CantidadRegistros = unAdapter.Fill(Datos)

        unAdapter.Dispose()
        oCon.Close()

        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If

    End Sub

    Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim DecimalSeparadorActual As String
        Dim StringCorregido As String = ""

        DecimalSeparadorActual = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If DecimalSeparadorActual <> "." Then
            StringCorregido = Replace(vOriginal, DecimalSeparadorActual, ".")
        Else
            StringCorregido = vOriginal
        End If

        CorrigeDecimal = StringCorregido
    End Function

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

    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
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

End Class
