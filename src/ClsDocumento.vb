''' <summary>
''' Holds one document's header data in memory: identifiers, parent links, branch and warehouse
''' codes, amounts, dates, status strings and three collections. Every property reads or writes its
''' private backing field directly, with no validation, rounding or cross-field recalculation. The
''' methods return a numeric result without reading or changing any field, so no call order is
''' required and each instance's state changes only through its property setters. Callers must keep
''' related fields consistent themselves, such as the parent identifiers with the parent object, or
''' the amounts with one another.
''' </summary>
Public Class ClsDocumento
    Private _ID As Long
    Private _Tipo As String
    Private _Numero As String
    Private _TipoPadre As String
    Private _NumeroPadre As String
    Private _IDPadre As Long
    ''' <summary>
    ''' Holds a reference to another ClsDocumento, so a chain of parents can be built in memory;
    ''' nothing here fills it from IDPadre, TipoPadre or NumeroPadre.
    ''' </summary>
    Private _DocumentoPadre As ClsDocumento
    Private _Entidad As String
    Private _EntidadFisica As String
    Private _Sucursal As String
    Private _Bodega As String
    Private _Usuario As String
    Private _SucursalDestino As String
    Private _BodegaDestino As String
    Private _Electronico As String
    Private _CantidadProductos As Double
    Private _CantidadVencimientos As Integer
    Private _MontoNeto As Double
    Private _MontoIVA As Double
    Private _MontoBruto As Double
    Private _CostoNeto As Double
    Private _IVA As Double
    ''' <summary>
    ''' Single keeps about seven significant digits, fewer than the Double amount fields, so a
    ''' percentage like 12.345678 may read back slightly different.
    ''' </summary>
    Private _PorcentajeDescuento As Single
    Private _DescuentoNeto As Double
    Private _DescuentoBruto As Double
    ''' <summary>
    ''' Date fields that are never assigned hold Date.MinValue (January 1 of year 1), not Nothing,
    ''' so "unset" must be tested against that value.
    ''' </summary>
    Private _FechaEmision As Date
    Private _FechaPrimerVencimiento As Date
    Private _FechaSegundoVencimiento As Date
    Private _FechaTercerVencimiento As Date
    Private _FechaCuartoVencimiento As Date
    Private _FechaUltimoVencimiento As Date
    Private _FechaRegistro As Date
    Private _FechaModificacion As Date
    Private _EstadoDocumento As String
    Private _EsElectronico As Integer
    Private _EstadoPago As String
    Private _Moneda As String
    Private _Cotizacion As Double
    Private _Abonado As Double
    ''' <summary>
    ''' Stored as a Double rather than a Date, so any conversion to a time of day is left to
    ''' callers.
    ''' </summary>
    Private _Hora As Double
    Private _SubTipo As String
    Private _Impreso As String
    Private _FechaLiquidacion As Date
    Private _ListaPrecios As String
    Private _Validacion As String
    ''' <summary>
    ''' These three collections are created when the instance is constructed, so they start empty
    ''' rather than Nothing; a setter can still replace them with Nothing.
    ''' </summary>
    Private _Detalle As New Collection
    Private _Observaciones As New Collection
    Private _Notaciones As New Collection

    ''' <summary>
    ''' Assigning to the function name sets its return value, so Firmar returns 0 no matter what the
    ''' instance holds.
    ''' </summary>
    Public Function Firmar() As Long


        Firmar = 0
    End Function

    ''' <summary>
    ''' Overloaded with the Long version below: a String argument selects this one and a Long
    ''' selects the other, and both yield 0, the default for Long, because nothing assigns the
    ''' function name.
    ''' </summary>
    Public Function Buscar(ByVal StringDocumento As String) As Long


    End Function
    Public Function Buscar(ByVal IDDocumento As Long) As Long


    End Function
    ''' <summary>
    ''' Nothing assigns the function name, so the result is 0, the default for Long.
    ''' </summary>
    Public Function Guardar() As Long

    End Function
    ''' <summary>
    ''' Modo defaults to 0 when omitted; the result is 0, the Integer default, because nothing
    ''' assigns it.
    ''' </summary>
    Public Function Eliminar(Optional ByVal Modo As Integer = 0) As Integer

    End Function

    ''' <summary>
    ''' Returns Integer while CargarHijo returns Long; both return 0 and leave DocumentoPadre and
    ''' the other fields unchanged.
    ''' </summary>
    Public Function CargarPadre() As Integer

        CargarPadre = 0
    End Function

    Public Function CargarHijo() As Long

        CargarHijo = 0
    End Function
    ''' <summary>
    ''' Not tied to how many of the five due-date properties have been set; a value of 3 does not
    ''' clear or require FechaCuartoVencimiento.
    ''' </summary>
    Public Property CantidadVencimientos() As Integer
        Get
            CantidadVencimientos = _CantidadVencimientos
        End Get
        Set(value As Integer)
            _CantidadVencimientos = value
        End Set
    End Property
    ''' <summary>
    ''' Getters here use the older style of assigning to the property name, which works the same as
    ''' a Return statement.
    ''' </summary>
    Public Property ID() As Long
        Get
            ID = _ID
        End Get
        Set(value As Long)
            _ID = value
        End Set
    End Property
    Public Property Tipo() As String
        Get
            Tipo = _Tipo
        End Get
        Set(value As String)
            _Tipo = value
        End Set
    End Property
    Public Property Numero() As String
        Get
            Numero = _Numero
        End Get
        Set(value As String)
            _Numero = value
        End Set
    End Property
    Public Property TipoPadre() As String
        Get
            TipoPadre = _TipoPadre
        End Get
        Set(value As String)
            _TipoPadre = value
        End Set
    End Property
    Public Property NumeroPadre() As String
        Get
            NumeroPadre = _NumeroPadre
        End Get
        Set(value As String)
            _NumeroPadre = value
        End Set
    End Property
    ''' <summary>
    ''' IDPadre, TipoPadre, NumeroPadre and DocumentoPadre are stored independently; changing one
    ''' does not update the others.
    ''' </summary>
    Public Property IDPadre() As Long
        Get
            IDPadre = _IDPadre
        End Get
        Set(value As Long)
            _IDPadre = value
        End Set
    End Property
    Public Property DocumentoPadre() As ClsDocumento
        Get
            DocumentoPadre = _DocumentoPadre
        End Get
        Set(value As ClsDocumento)
            _DocumentoPadre = value
        End Set
    End Property
    Public Property Entidad() As String
        Get
            Entidad = _Entidad
        End Get
        Set(value As String)
            _Entidad = value
        End Set
    End Property
    Public Property EntidadFisica() As String
        Get
            EntidadFisica = _EntidadFisica
        End Get
        Set(value As String)
            _EntidadFisica = value
        End Set
    End Property
    Public Property Sucursal() As String
        Get
            Sucursal = _Sucursal
        End Get
        Set(value As String)
            _Sucursal = value
        End Set
    End Property
    Public Property Bodega() As String
        Get
            Bodega = _Bodega
        End Get
        Set(value As String)
            _Bodega = value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Usuario = _Usuario
        End Get
        Set(value As String)
            _Usuario = value
        End Set
    End Property
    Public Property SucursalDestino() As String
        Get
            SucursalDestino = _SucursalDestino
        End Get
        Set(value As String)
            _SucursalDestino = value
        End Set
    End Property
    Public Property BodegaDestino() As String
        Get
            BodegaDestino = _BodegaDestino
        End Get
        Set(value As String)
            _BodegaDestino = value
        End Set
    End Property
    ''' <summary>
    ''' Electronico (String) and EsElectronico (Integer) are separate fields; setting one leaves the
    ''' other unchanged.
    ''' </summary>
    Public Property Electronico() As String
        Get
            Electronico = _Electronico
        End Get
        Set(value As String)
            _Electronico = value
        End Set
    End Property
    ''' <summary>
    ''' Not derived from the detail lines; the value is kept exactly as set, so after changing the
    ''' items a caller must recompute it.
    ''' </summary>
    Public Property MontoNeto() As Double
        Get
            MontoNeto = _MontoNeto
        End Get
        Set(value As Double)
            _MontoNeto = value
        End Set
    End Property
    Public Property MontoIVA() As Double
        Get
            MontoIVA = _MontoIVA
        End Get
        Set(value As Double)
            _MontoIVA = value
        End Set
    End Property
    ''' <summary>
    ''' Not computed from MontoNeto and MontoIVA; setting a net of 100 and VAT of 19 leaves
    ''' MontoBruto at its previous value until it is assigned 119 explicitly.
    ''' </summary>
    Public Property MontoBruto() As Double
        Get
            MontoBruto = _MontoBruto
        End Get
        Set(value As Double)
            _MontoBruto = value
        End Set
    End Property
    Public Property CostoNeto() As Double
        Get
            CostoNeto = _CostoNeto
        End Get
        Set(value As Double)
            _CostoNeto = value
        End Set
    End Property
    Public Property IVA() As Double
        Get
            IVA = _IVA
        End Get
        Set(value As Double)
            _IVA = value
        End Set
    End Property
    ''' <summary>
    ''' Not linked to DescuentoNeto or DescuentoBruto; setting 10 here does not change either
    ''' discount amount.
    ''' </summary>
    Public Property PorcentajeDescuento() As Single
        Get
            PorcentajeDescuento = _PorcentajeDescuento
        End Get
        Set(value As Single)
            _PorcentajeDescuento = value
        End Set
    End Property
    Public Property DescuentoNeto() As Double
        Get
            DescuentoNeto = _DescuentoNeto
        End Get
        Set(value As Double)
            _DescuentoNeto = value
        End Set
    End Property
    Public Property DescuentoBruto() As Double
        Get
            DescuentoBruto = _DescuentoBruto
        End Get
        Set(value As Double)
            _DescuentoBruto = value
        End Set
    End Property
    Public Property FechaEmision() As Date
        Get
            FechaEmision = _FechaEmision
        End Get
        Set(value As Date)
            _FechaEmision = value
        End Set
    End Property
    ''' <summary>
    ''' Each due date is independent; no ordering between first, second, third, fourth and last is
    ''' enforced.
    ''' </summary>
    Public Property FechaPrimerVencimiento() As Date
        Get
            FechaPrimerVencimiento = _FechaPrimerVencimiento
        End Get
        Set(value As Date)
            _FechaPrimerVencimiento = value
        End Set
    End Property
    Public Property FechaSegundoVencimiento() As Date
        Get
            FechaSegundoVencimiento = _FechaSegundoVencimiento
        End Get
        Set(value As Date)
            _FechaSegundoVencimiento = value
        End Set
    End Property
    Public Property FechaTercerVencimiento() As Date
        Get
            FechaTercerVencimiento = _FechaTercerVencimiento
        End Get
        Set(value As Date)
            _FechaTercerVencimiento = value
        End Set
    End Property
    Public Property FechaCuartoVencimiento() As Date
        Get
            FechaCuartoVencimiento = _FechaCuartoVencimiento
        End Get
        Set(value As Date)
            _FechaCuartoVencimiento = value
        End Set
    End Property
    ''' <summary>
    ''' Not filled from the numbered due dates; it keeps Date.MinValue until set.
    ''' </summary>
    Public Property FechaUltimoVencimiento() As Date
        Get
            FechaUltimoVencimiento = _FechaUltimoVencimiento
        End Get
        Set(value As Date)
            _FechaUltimoVencimiento = value
        End Set
    End Property
    Public Property FechaRegistro() As Date
        Get
            FechaRegistro = _FechaRegistro
        End Get
        Set(value As Date)
            _FechaRegistro = value
        End Set
    End Property
    Public Property FechaModificacion() As Date
        Get
            FechaModificacion = _FechaModificacion
        End Get
        Set(value As Date)
            _FechaModificacion = value
        End Set
    End Property
    Public Property EsElectronico() As Integer
        Get
            EsElectronico = _EsElectronico
        End Get
        Set(value As Integer)
            _EsElectronico = value
        End Set
    End Property
    Public Property EstadoPago() As String
        Get
            EstadoPago = _EstadoPago
        End Get
        Set(value As String)
            _EstadoPago = value
        End Set
    End Property
    Public Property Moneda() As String
        Get
            Moneda = _Moneda
        End Get
        Set(value As String)
            _Moneda = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as given; this class applies no conversion to the amounts when Moneda or Cotizacion
    ''' changes.
    ''' </summary>
    Public Property Cotizacion() As Double
        Get
            Cotizacion = _Cotizacion
        End Get
        Set(value As Double)
            _Cotizacion = value
        End Set
    End Property
    ''' <summary>
    ''' No check against MontoBruto, so a value above the total or below zero is stored as is.
    ''' </summary>
    Public Property Abonado() As Double
        Get
            Abonado = _Abonado
        End Get

        Set(value As Double)
            _Abonado = value
        End Set
    End Property
    Public Property Hora() As Double
        Get
            Hora = _Hora
        End Get

        Set(value As Double)
            _Hora = value
        End Set
    End Property
    Public Property SubTipo() As String
        Get
            SubTipo = _SubTipo
        End Get
        Set(value As String)
            _SubTipo = value
        End Set
    End Property
    Public Property Impreso() As String
        Get
            Impreso = _Impreso
        End Get
        Set(value As String)
            _Impreso = value
        End Set
    End Property
    Public Property FechaLiquidacion() As Date
        Get
            FechaLiquidacion = _FechaLiquidacion
        End Get
        Set(value As Date)
            _FechaLiquidacion = value
        End Set
    End Property
    Public Property ListaPrecios() As String
        Get
            ListaPrecios = _ListaPrecios
        End Get
        Set(value As String)
            _ListaPrecios = value
        End Set
    End Property
    Public Property Validacion() As String
        Get
            Validacion = _Validacion
        End Get
        Set(value As String)
            _Validacion = value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the caller's Collection reference, not a copy, so later Add or Remove
    ''' calls on that object also change this document's Detalle.
    ''' </summary>
    Public Property Detalle() As Collection
        Get
            Detalle = _Detalle
        End Get
        Set(value As Collection)
            _Detalle = value
        End Set
    End Property
    ''' <summary>
    ''' Same reference semantics as Detalle; Microsoft.VisualBasic.Collection indexes from 1, so the
    ''' first observation is Item(1).
    ''' </summary>
    Public Property Observaciones() As Collection
        Get
            Observaciones = _Observaciones
        End Get
        Set(value As Collection)
            _Observaciones = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning Nothing here makes later Add calls through this property fail, since the
    ''' construction-time empty collection is replaced.
    ''' </summary>
    Public Property Notaciones() As Collection
        Get
            Notaciones = _Notaciones
        End Get

        Set(value As Collection)
            _Notaciones = value
        End Set

    End Property

End Class
