''' <summary>
''' One line of a tax document held in memory as plain fields. No setter validates or derives
''' anything, so the line is only as consistent with its document as the caller makes it.
''' </summary>
Public Class ClsDetalleDocumento
    ''' <summary>
    ''' The String fields start as Nothing, not "" as in the table classes, so reading Tipo, Numero
    ''' or another text property before its setter runs gives Nothing.
    ''' </summary>
    Private _Tipo As String
    Private _Numero As String
    Private _Entidad As String
    Private _EntidadFisica As String
    ''' <summary>
    ''' Linea starts at 0, and this class assigns no numbers, so two lines of one document share a
    ''' value unless the caller gives each a distinct one.
    ''' </summary>
    Private _Linea As Integer
    Private _Sucursal As String
    Private _Bodega As String
    Private _Usuario As String
    Private _TipoProducto As String
    Private _Codigo As String
    ''' <summary>
    ''' The Double fields start at 0, so an unset quantity, cost or unit relation reads the same as
    ''' a stored zero.
    ''' </summary>
    Private _Unidad As Double
    Private _RelacionUnidades As Double
    Private _Cantidad01 As Double
    Private _CantidadEntregada01 As Double
    Private _Unidad01 As String
    Private _Cantidad02 As Double
    Private _CantidadEntregada02 As Double
    Private _Unidad02 As String
    Private _ListaPrecio As String
    Private _IVA As Integer
    Private _CostoPP As Double

    ''' <summary>
    ''' Text is stored as given, without trimming, so a value with trailing blanks compares unequal
    ''' to its trimmed form in an ordinary string comparison.
    ''' </summary>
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
    ''' <summary>
    ''' Any Integer is kept, including 0 and negatives, so the line number is only as meaningful as
    ''' the caller makes it.
    ''' </summary>
    Public Property Linea() As Integer
        Get
            Linea = _Linea
        End Get
        Set(value As Integer)
            _Linea = value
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
    Public Property TipoProducto() As String
        Get
            TipoProducto = _TipoProducto
        End Get
        Set(value As String)
            _TipoProducto = value
        End Set
    End Property
    Public Property Codigo() As String
        Get
            Codigo = _Codigo
        End Get
        Set(value As String)
            _Codigo = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the line's UDTRPR, a number, unlike Unidad01 and Unidad02, which hold unit names.
    ''' </summary>
    Public Property Unidad() As Double
        Get
            Unidad = _Unidad
        End Get
        Set(value As Double)
            _Unidad = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing here multiplies or divides by this value, so changing it leaves Cantidad01,
    ''' Cantidad02 and their delivered amounts exactly as they were.
    ''' </summary>
    Public Property RelacionUnidades() As Double
        Get
            RelacionUnidades = _RelacionUnidades
        End Get
        Set(value As Double)
            _RelacionUnidades = value
        End Set
    End Property
    Public Property Cantidad01() As Double
        Get
            Cantidad01 = _Cantidad01
        End Get
        Set(value As Double)
            _Cantidad01 = value
        End Set
    End Property
    ''' <summary>
    ''' The delivered amount is held apart from Cantidad01 and may exceed it, since the setter
    ''' compares it with nothing.
    ''' </summary>
    Public Property CantidadEntregada01() As Double
        Get
            CantidadEntregada01 = _CantidadEntregada01
        End Get
        Set(value As Double)
            _CantidadEntregada01 = value
        End Set
    End Property
    Public Property Unidad01() As String
        Get
            Unidad01 = _Unidad01
        End Get
        Set(value As String)
            _Unidad01 = value
        End Set
    End Property
    Public Property Cantidad02() As Double
        Get
            Cantidad02 = _Cantidad02
        End Get
        Set(value As Double)
            _Cantidad02 = value
        End Set
    End Property
    Public Property CantidadEntregada02() As Double
        Get
            CantidadEntregada02 = _CantidadEntregada02
        End Get
        Set(value As Double)
            _CantidadEntregada02 = value
        End Set
    End Property
    Public Property Unidad02() As String
        Get
            Unidad02 = _Unidad02
        End Get
        Set(value As String)
            _Unidad02 = value
        End Set
    End Property
    Public Property ListaPrecio() As String
        Get
            ListaPrecio = _ListaPrecio
        End Get
        Set(value As String)
            _ListaPrecio = value
        End Set
    End Property
    ''' <summary>
    ''' The tax rate as a whole percentage, such as 19.
    ''' </summary>
    Public Property IVA() As Integer
        Get
            ' When implicit narrowing is allowed, a Double assigned to IVA is rounded with ties to
            ' even, so 19.4 becomes 19, 19.5 becomes 20 and 18.5 becomes 18.
            IVA = _IVA
        End Get
        Set(value As Integer)
            _IVA = value
        End Set
    End Property
    Public Property CostoPP() As Double
        Get
            CostoPP = _CostoPP
        End Get
        Set(value As Double)
            _CostoPP = value
        End Set
    End Property

End Class
