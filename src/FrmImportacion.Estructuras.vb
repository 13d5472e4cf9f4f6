''' <summary>
''' The documents as read from the XML by ProcesaXml and ProcesaGuiaXml, before they are stored.
''' They are structures, so assigning one copies it.
''' </summary>
Partial Public Class FrmImportacion

    ''' <summary>
    ''' One invoice. Lineas is indexed from 0, slot n - 1 holding line n.
    ''' </summary>
    Private Structure _Factura
        Dim Nudo As String
        Dim Emision As Date
        Dim Vencimiento As Date
        Dim RutEmisor As String
        Dim RutSecundario As String
        Dim DescProveedorSec As String
        Dim MontoNeto As Double
        Dim Iva As Double
        Dim TotalFactura As Double
        Dim Guia As String
        Dim Occ As String
        Dim EmisionOC As Date
        Dim VencimientoOC As Date
        Dim NetoOC As Double
        Dim IvaOC As Double
        Dim TotalOC As Double
        Dim Recibido As Double
        Dim Estado As String
        Dim Lineas() As _LineaDetalleXml
    End Structure

    ''' <summary>
    ''' One invoice line. A Linea of 0 marks an unused slot.
    ''' </summary>
    Private Structure _LineaDetalleXml
        Dim Linea As Integer
        Dim Nudo As String
        Dim CodAlt As String
        Dim Producto As String
        Dim Descripcion As String
        Dim DescRandom As String
        Dim Unidad As String
        Dim Emision As Date
        Dim Vencimiento As Date
        Dim Cantidad As Double
        Dim PUnitario As Double
        Dim TLinea As Double
        Dim IvaLinea As Double
        Dim Recibido As Double
        Dim Estado As String
        Dim CantidadOC As Double
        Dim PUnitarioOC As Double
        Dim TLineaOC As Double
    End Structure

    ''' <summary>
    ''' One dispatch guide. Productos is indexed from 0, slot n - 1 holding line n.
    ''' </summary>
    Private Structure _Guia
        Dim Nudo As String
        Dim Emision As Date
        Dim RutEmisor As String
        Dim NombreEmisor As String
        Dim RutReceptor As String
        Dim Direccion As String
        Dim Neto As Double
        Dim IVA As Double
        Dim Total As Double
        Dim Productos() As _ProdGuias
    End Structure

    ''' <summary>
    ''' One guide line. An NLinea of 0 marks an unused slot. Fecha holds the emission date as text.
    ''' </summary>
    Private Structure _ProdGuias
        Dim NLinea As Integer
        Dim Codigo As String
        Dim Nombre As String
        Dim Unidad As String
        Dim Cantidad As Double
        Dim Fecha As String
        Dim PUnitario As Double
        Dim Total As Double
        Dim Emisor As String
    End Structure

End Class
