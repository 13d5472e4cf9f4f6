' Holds one instance each of four table classes, plus a WebClient and a WebBrowser declared
' WithEvents so Handles clauses can attach to their events, and a shared helper that paints solid
' status icons.
Partial Public Class frmPrincipal
    Dim oMaestroEntidades As New clsTablaMAEEN
    Dim oMaestProductos As New clsTablaMAEPR
    Dim oFacturas As New clsTablaFACTURAS
    Dim oDetalleFacturas As New clsTablaPRODFACTURAS

    Dim sFacturas As Boolean = False
    Dim sGuias As Boolean = False

    Private WithEvents cliente As New Net.WebClient
    Dim nombreFicheroXML As String = ""
    Private WithEvents Navegador As New WebBrowser
    Dim Fila As Integer = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Plain square of one colour for ImageList1: index 0 received, 1 not found, 2 amount differs.
    ''' </summary>
    Private Shared Function ImagenEstado(ByVal Relleno As Color) As Image
        Dim Imagen As New Bitmap(16, 16)
        ' Only the Graphics is disposed when the block ends; the bitmap is returned undisposed, so
        ' the caller owns it.
        Using g As Graphics = Graphics.FromImage(Imagen)
            g.Clear(Relleno)
        End Using
        Return Imagen
    End Function

End Class
