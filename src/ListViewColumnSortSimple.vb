''' <summary>
''' Orders ListView items by the text of one column, read as a number, a date or plain text.
''' Assigning it to ListViewItemSorter sorts the list at once.
''' </summary>
Public Class ListViewColumnSortSimple
    Implements IComparer

    Public Enum _DataType
        Numerico
        Fecha
        Caracteres
    End Enum

    Private lcl_ColumnIndex As Integer = 0
    Private lcl_Sorting As SortOrder = SortOrder.Ascending
    Private lcl_TipoOrden As _DataType = _DataType.Caracteres

    ''' <summary>
    ''' Column 0 is the item's own text; higher indexes are its subitems.
    ''' </summary>
    Public Property ColumnIndex() As Integer
        Get
            Return lcl_ColumnIndex
        End Get
        Set(ByVal value As Integer)
            lcl_ColumnIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Descending reverses the order, and None leaves the items as they are.
    ''' </summary>
    Public Property Sorting() As SortOrder
        Get
            Return lcl_Sorting
        End Get
        Set(ByVal value As SortOrder)
            lcl_Sorting = value
        End Set
    End Property
    Public Property TipoOrden() As _DataType
        Get
            Return lcl_TipoOrden
        End Get
        Set(ByVal value As _DataType)
            lcl_TipoOrden = value
        End Set
    End Property

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim nResultado As Integer
        Dim sTextoX As String = TextoColumna(x)
        Dim sTextoY As String = TextoColumna(y)

        If lcl_Sorting = SortOrder.None Then Return 0

        ' The text is read under the current culture. Text that is not a number or a date counts as
        ' the lowest value, so blank cells come first when ascending.
        Select Case lcl_TipoOrden
            Case _DataType.Numerico
                nResultado = ValorNumerico(sTextoX).CompareTo(ValorNumerico(sTextoY))
            Case _DataType.Fecha
                nResultado = ValorFecha(sTextoX).CompareTo(ValorFecha(sTextoY))
            Case Else
                nResultado = String.Compare(sTextoX, sTextoY, True)
        End Select

        If lcl_Sorting = SortOrder.Descending Then nResultado = -nResultado
        Return nResultado
    End Function

    ''' <summary>
    ''' Returns "" when the item has no cell at ColumnIndex.
    ''' </summary>
    Private Function TextoColumna(ByVal oItem As Object) As String
        Dim Item As ListViewItem = CType(oItem, ListViewItem)
        If lcl_ColumnIndex < 0 Or lcl_ColumnIndex >= Item.SubItems.Count Then Return ""
        Return Item.SubItems(lcl_ColumnIndex).Text
    End Function
    Private Function ValorNumerico(ByVal sTexto As String) As Double
        If IsNumeric(sTexto) Then Return CDbl(sTexto)
        Return Double.MinValue
    End Function
    Private Function ValorFecha(ByVal sTexto As String) As Date
        If IsDate(sTexto) Then Return CDate(sTexto)
        Return Date.MinValue
    End Function
End Class
