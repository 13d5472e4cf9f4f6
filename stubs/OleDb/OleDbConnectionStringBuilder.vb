' Stand-in for System.Data.OleDb.OleDbConnectionStringBuilder, which Mono's System.Data does not
' implement (its constructor throws NotImplementedException). The table classes only read and set
' Provider and DataSource through it; everything else is the ordinary DbConnectionStringBuilder.
' Compiled into the program only off Windows (see src/GestorDTE.vbproj); there the real class is used.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnectionStringBuilder
        Inherits Global.System.Data.Common.DbConnectionStringBuilder

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property Provider() As String
            Get
                Return Valor("Provider")
            End Get
            Set(ByVal value As String)
                Me("Provider") = value
            End Set
        End Property

        Public Property DataSource() As String
            Get
                Return Valor("Data Source")
            End Get
            Set(ByVal value As String)
                Me("Data Source") = value
            End Set
        End Property

        Private Function Valor(ByVal Clave As String) As String
            Dim Resultado As Object = Nothing
            If TryGetValue(Clave, Resultado) Then Return CStr(Resultado)
            Return ""
        End Function

    End Class

End Namespace
