''' <summary>
''' Declares a public class that has no fields, methods or events of its own.
''' </summary>
Public Class frmMostrarFactura

End Class
