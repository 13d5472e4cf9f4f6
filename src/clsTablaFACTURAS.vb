' Keeps one record of the FACTURAS table of a SQL Server database as a cursor over rows held in
' memory. The public DataTable Datos holds the loaded rows, and a set of private fields mirrors
' the current row. RecargaDatosTabla or a SELECT through EjecutaQry fills Datos; the Move methods,
' Indice and Buscar pick a row and call CargaDatos, which copies that row into the fields the
' public properties expose. Agregar, Guardar and Eliminar send the fields to the database through
' the shared connection oCon and then patch Datos to match, so callers set the properties first
' and then call one of them. Connection settings live in lcl_ConnectionString and are pushed into
' oCon whenever they change.
Imports System.Data.SqlClient

Public Class clsTablaFACTURAS

    ''' <summary>
    ''' Field initializers run before the constructor body, so New already sees the value of
    ''' sConexion here. ConnectionString, ProveedorDeDatos, DireccionDatos, EjecutaQry and
    ''' RecargaDatosTabla rewrite this field later.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    ''' <summary>
    ''' Only the Tabla property reads this value. Every SQL statement in the class names FACTURAS
    ''' directly, so changing it does not change which table the commands use.
    ''' </summary>
    Private lcl_Tabla As String = "FACTURAS"
    Private lcl_DireccionDatos As String = ""
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Zero-based position of the current row in Datos. -1 means there is no current row; it is the
    ''' starting value and the value RecargaDatosTabla sets when the fill returns no rows.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_Total As Integer
    ''' <summary>
    ''' Only RecargaDatosTabla and CuentaRegistros set this count. Rows that Agregar appends or
    ''' Eliminar removes are not counted until one of those two runs again. The Indice setter uses
    ''' it as its upper limit.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' Only the four Move methods change BOF and EOF. Reloading data, Buscar and CargaDatos leave
    ''' them as they were.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' Holds SqlParameter objects that EjecutaQry attaches to its command for the length of one
    ''' call.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "IDFACTURAS"

    ''' <summary>
    ''' Mirror of the current row's columns. LimpiaDatos resets these fields, CargaDatos fills them
    ''' from Datos, and Agregar and Guardar read them to build their SQL.
    ''' </summary>
    Private lcl_IDFACTURAS As Integer
    Private lcl_NUDO As String
    Private lcl_EMISION As Date
    Private lcl_VENCIMIENTO As Date
    Private lcl_MONTONETO As Double
    Private lcl_IVA As Double
    Private lcl_TOTALFACTURA As Double
    Private lcl_ESTADO As String
    Private lcl_OCC As String
    Private lcl_RUTEMISOR As String
    Private lcl_RUTSECUNDARIO As String
    Private lcl_RECIBIDO As Double
    Private lcl_DESCPROVEEDORSEC As String
    Private lcl_TOTALOC As Double
    Private lcl_NETOOC As Double
    Private lcl_IVAOC As Double
    Private lcl_GUIA As String

    ''' <summary>
    ''' GUIARANDOM is loaded by CargaDatos and written into Datos by Agregar and Guardar, but
    ''' neither the INSERT nor the UPDATE statement sends it to the database.
    ''' </summary>
    Private lcl_OCCEMISION As Date
    Private lcl_OCCVENCIMIENTO As Date
    Private lcl_GUIAIXLERO As String
    Private lcl_GUIARANDOM As String

    Public Property OCCVENCIMIENTO() As Date
        Get
            OCCVENCIMIENTO = lcl_OCCVENCIMIENTO
        End Get
        Set(ByVal value As Date)
            lcl_OCCVENCIMIENTO = value
        End Set
    End Property
    Public Property GUIARANDOM() As String
        Get
            GUIARANDOM = lcl_GUIARANDOM
        End Get
        Set(ByVal value As String)
            lcl_GUIARANDOM = value
        End Set
    End Property
    Public Property OCCEMISION() As Date
        Get
            OCCEMISION = lcl_OCCEMISION
        End Get
        Set(ByVal value As Date)
            lcl_OCCEMISION = value
        End Set
    End Property
    Public Property GUIA() As String
        Get
            GUIA = lcl_GUIA
        End Get
        Set(ByVal value As String)
            lcl_GUIA = value
        End Set
    End Property
    Public Property GUIAIXLERO() As String
        Get
            GUIAIXLERO = lcl_GUIAIXLERO
        End Get
        Set(ByVal value As String)
            lcl_GUIAIXLERO = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the highest IDFACTURAS from the database table, not from Datos, and adds one. For
    ''' example, a highest ID of 41 gives 42, and an empty table gives 1. The caller is expected to
    ''' copy the result into IDFACTURAS before calling Agregar.
    ''' </summary>
    Public Function ProximoID() As Long
        oCon.Open()
        Dim dAd As New SqlClient.SqlDataAdapter("", oCon)
        Dim dtaux As New DataTable
        Dim Proximo As Long = 1

        dAd.SelectCommand.CommandText = "SELECT TOP 1 IDFACTURAS FROM FACTURAS ORDER BY IDFACTURAS DESC"
        ' The Finally closes the connection even when Fill throws, so the exception reaches the
        ' caller with oCon closed.
        Try
            dAd.Fill(dtaux)
        Finally
            oCon.Close()
        End Try
        If dtaux.Rows.Count > 0 Then
            ' The query returns a single column, so Item(0) is the ID. Under late binding the
            ' Object value is added to 1 at run time.
            Proximo = dtaux.Rows(0).Item(0) + 1
        End If
        oCon.Close()

        Return Proximo
    End Function


    Public Property Parametros() As Collection
        Get
            Parametros = lcl_Parametros
        End Get
        Set(ByVal valor As Collection)
            lcl_Parametros = valor
        End Set
    End Property
    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar, and by Agregar when it appends to a non-empty
    ''' Datos. Nothing else in the class reads it, so it does not choose between insert and update;
    ''' the caller does.
    ''' </summary>
    Public Property Nuevo() As Boolean
        Get
            Nuevo = lcl_Nuevo
        End Get
        Set(ByVal ParArg As Boolean)
            lcl_Nuevo = ParArg
        End Set
    End Property
    ''' <summary>
    ''' Clears the fields so a new record can be entered. lcl_Indice is left alone, so Cancelar can
    ''' reload the row that was current before.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' The fields are reloaded from the current row, and Datos keeps its loaded rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        ' If lcl_Indice is -1 or past the last row, CargaDatos returns early and the fields stay
        ' cleared.
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Live row count of Datos, unlike CantidadRegistros, which is only updated by
    ''' RecargaDatosTabla and CuentaRegistros.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = Datos.Rows.Count
        End Get
    End Property
    Public ReadOnly Property BOF() As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property
    ''' <summary>
    ''' The setter turns away only values above lcl_CantidadRegistros. A value equal to it, or a
    ''' negative one, is stored, and CargaDatos then finds it out of range and leaves the fields
    ''' cleared. With 5 rows, 5 is stored with empty fields, while 6 is ignored and the old position
    ''' stays. BOF and EOF are not updated.
    ''' </summary>
    Public Property Indice() As Integer
        Get
            Indice = lcl_Indice
        End Get
        Set(ByVal ParArg As Integer)
            If ParArg > lcl_CantidadRegistros Then
                Exit Property
            End If
            lcl_Indice = ParArg
            CargaDatos(ParArg)
        End Set
    End Property
    ''' <summary>
    ''' Clears every field first, so an index that is out of range, or an empty Datos, leaves
    ''' defaults rather than values from the previous row. A column is copied only when Datos has
    ''' it, so after a narrower SELECT through EjecutaQry the missing columns stay at their cleared
    ''' defaults. DBNull becomes 0, "" or Nothing, depending on the field.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()

        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then
            Exit Sub
        End If

        If Datos.Columns.Contains("IDFACTURAS") = True Then
            ' IIf evaluates both of its arguments before choosing, so each branch must be an
            ' expression that cannot fail when the column holds DBNull. The chosen Object is
            ' converted to the field's type only on assignment.
            lcl_IDFACTURAS = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDFACTURAS")) = True, 0, Datos.Rows(vIndice).Item("IDFACTURAS"))
        End If
        If Datos.Columns.Contains("NUDO") = True Then
            lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDO")) = True, "", Datos.Rows(vIndice).Item("NUDO"))
        End If
        If Datos.Columns.Contains("EMISION") = True Then
            ' Nothing assigned to a Date field gives Date.MinValue, so a null date column reads
            ' back as that value, not as an empty date.
            lcl_EMISION = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMISION")) = True, Nothing, Datos.Rows(vIndice).Item("EMISION"))
        End If
        If Datos.Columns.Contains("VENCIMIENTO") = True Then
            lcl_VENCIMIENTO = IIf(IsDBNull(Datos.Rows(vIndice).Item("VENCIMIENTO")) = True, Nothing, Datos.Rows(vIndice).Item("VENCIMIENTO"))
        End If
        If Datos.Columns.Contains("MONTONETO") = True Then
            lcl_MONTONETO = IIf(IsDBNull(Datos.Rows(vIndice).Item("MONTONETO")) = True, 0, Datos.Rows(vIndice).Item("MONTONETO"))
        End If
        If Datos.Columns.Contains("IVA") = True Then
            lcl_IVA = IIf(IsDBNull(Datos.Rows(vIndice).Item("IVA")) = True, 0, Datos.Rows(vIndice).Item("IVA"))
        End If
        If Datos.Columns.Contains("TOTALFACTURA") = True Then
            lcl_TOTALFACTURA = IIf(IsDBNull(Datos.Rows(vIndice).Item("TOTALFACTURA")) = True, 0, Datos.Rows(vIndice).Item("TOTALFACTURA"))
        End If
        If Datos.Columns.Contains("ESTADO") = True Then
            lcl_ESTADO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESTADO")) = True, "", Datos.Rows(vIndice).Item("ESTADO"))
        End If
        If Datos.Columns.Contains("OCC") = True Then
            lcl_OCC = IIf(IsDBNull(Datos.Rows(vIndice).Item("OCC")) = True, "", Datos.Rows(vIndice).Item("OCC"))
        End If
        If Datos.Columns.Contains("RUTEMISOR") = True Then
            lcl_RUTEMISOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("RUTEMISOR")) = True, "", Datos.Rows(vIndice).Item("RUTEMISOR"))
        End If
        If Datos.Columns.Contains("RUTSECUNDARIO") = True Then
            lcl_RUTSECUNDARIO = IIf(IsDBNull(Datos.Rows(vIndice).Item("RUTSECUNDARIO")) = True, "", Datos.Rows(vIndice).Item("RUTSECUNDARIO"))
        End If
        If Datos.Columns.Contains("RECIBIDO") = True Then
            lcl_RECIBIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("RECIBIDO")) = True, 0, Datos.Rows(vIndice).Item("RECIBIDO"))
        End If
        If Datos.Columns.Contains("DESCPROVEEDORSEC") = True Then
            lcl_DESCPROVEEDORSEC = IIf(IsDBNull(Datos.Rows(vIndice).Item("DESCPROVEEDORSEC")) = True, "", Datos.Rows(vIndice).Item("DESCPROVEEDORSEC"))
        End If
        If Datos.Columns.Contains("TOTALOC") = True Then
            lcl_TOTALOC = IIf(IsDBNull(Datos.Rows(vIndice).Item("TOTALOC")) = True, 0, Datos.Rows(vIndice).Item("TOTALOC"))
        End If
        If Datos.Columns.Contains("NETOOC") = True Then
            lcl_NETOOC = IIf(IsDBNull(Datos.Rows(vIndice).Item("NETOOC")) = True, 0, Datos.Rows(vIndice).Item("NETOOC"))
        End If
        If Datos.Columns.Contains("IVAOC") = True Then
            lcl_IVAOC = IIf(IsDBNull(Datos.Rows(vIndice).Item("IVAOC")) = True, 0, Datos.Rows(vIndice).Item("IVAOC"))
        End If
        If Datos.Columns.Contains("GUIA") = True Then
            lcl_GUIA = IIf(IsDBNull(Datos.Rows(vIndice).Item("GUIA")) = True, "", Datos.Rows(vIndice).Item("GUIA"))
        End If

        If Datos.Columns.Contains("OCCEMISION") = True Then
            lcl_OCCEMISION = IIf(IsDBNull(Datos.Rows(vIndice).Item("OCCEMISION")) = True, Nothing, Datos.Rows(vIndice).Item("OCCEMISION"))
        End If
        If Datos.Columns.Contains("OCCVENCIMIENTO") = True Then
            lcl_OCCVENCIMIENTO = IIf(IsDBNull(Datos.Rows(vIndice).Item("OCCVENCIMIENTO")) = True, Nothing, Datos.Rows(vIndice).Item("OCCVENCIMIENTO"))
        End If
        If Datos.Columns.Contains("GUIAIXLERO") = True Then
            ' A null or blank value gives "". Otherwise the trimmed text is passed to
            ' Ceros_Izquierda with 10; for example, "  123 " is passed as "123".
            If IsDBNull(Datos.Rows(vIndice).Item("GUIAIXLERO")) = True Then
                lcl_GUIAIXLERO = ""
            ElseIf Datos.Rows(vIndice).Item("GUIAIXLERO").ToString.Trim = "" Then
                lcl_GUIAIXLERO = ""
            Else
                lcl_GUIAIXLERO = Ceros_Izquierda(Datos.Rows(vIndice).Item("GUIAIXLERO").ToString.Trim, 10)
            End If
        End If

        ' Unlike GUIAIXLERO, this value is not trimmed, and only an exactly empty string
        ' skips Ceros_Izquierda.
        If Datos.Columns.Contains("GUIARANDOM") = True Then
            If IsDBNull(Datos.Rows(vIndice).Item("GUIARANDOM")) = True Then
                lcl_GUIARANDOM = ""
            Else
                ' Because IIf evaluates both branches, Ceros_Izquierda is called even when the
                ' value is "", and its result is then discarded.
                lcl_GUIARANDOM = IIf(Datos.Rows(vIndice).Item("GUIARANDOM") = "", "", Ceros_Izquierda(Datos.Rows(vIndice).Item("GUIARANDOM"), 10))
            End If
        Else
            ' Matches what LimpiaDatos already set, so a Datos without this column yields "".
            lcl_GUIARANDOM = ""
        End If

    End Sub
    ''' <summary>
    ''' At the last row, or with an empty Datos (where Count - 1 is -1), only EOF is set; the
    ''' position and the fields are kept. With 3 rows, index 2 stays at 2 and EOF becomes True. From
    ''' -1 with rows present, it moves to 0 and loads that row.
    ''' </summary>
    Public Sub MoveNext()
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice = lcl_Indice + 1
            CargaDatos(lcl_Indice)
        End If
    End Sub

    ''' <summary>
    ''' From index 0 or -1 it sets BOF and keeps the position and fields. Otherwise it steps back
    ''' one row and reloads.
    ''' </summary>
    Public Sub MovePrevious()
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice = lcl_Indice - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Public Sub MoveLast()
        ' On an empty Datos both flags become True, and lcl_Indice and the fields are left as they
        ' were.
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
        ' Same empty-table handling as MoveLast. Otherwise the first row becomes current and is
        ' loaded.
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
    ''' Nothing gives 0 for the numeric fields and Date.MinValue for the date fields. String fields
    ''' get "" instead, so the properties return an empty string rather than Nothing.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_IDFACTURAS = Nothing
        lcl_NUDO = ""
        lcl_EMISION = Nothing
        lcl_VENCIMIENTO = Nothing
        lcl_MONTONETO = Nothing
        lcl_IVA = Nothing
        lcl_TOTALFACTURA = Nothing
        lcl_ESTADO = ""
        lcl_OCC = ""
        lcl_RUTEMISOR = ""
        lcl_RUTSECUNDARIO = ""
        lcl_RECIBIDO = Nothing
        lcl_DESCPROVEEDORSEC = ""
        lcl_TOTALOC = Nothing
        lcl_NETOOC = Nothing
        lcl_IVAOC = Nothing
        lcl_GUIA = ""
        lcl_OCCEMISION = Nothing
        lcl_OCCVENCIMIENTO = Nothing
        lcl_GUIAIXLERO = ""
        lcl_GUIARANDOM = ""
    End Sub
    Public Property IDFACTURAS() As Integer
        Get
            IDFACTURAS = lcl_IDFACTURAS
        End Get
        Set(ByVal ParArg As Integer)
            lcl_IDFACTURAS = ParArg
        End Set
    End Property
    Public Property NUDO() As String
        Get
            NUDO = lcl_NUDO
        End Get
        Set(ByVal ParArg As String)
            lcl_NUDO = ParArg
        End Set
    End Property
    Public Property EMISION() As Date
        Get
            EMISION = lcl_EMISION
        End Get
        Set(ByVal ParArg As Date)
            lcl_EMISION = ParArg
        End Set
    End Property
    Public Property VENCIMIENTO() As Date
        Get
            VENCIMIENTO = lcl_VENCIMIENTO
        End Get
        Set(ByVal ParArg As Date)
            lcl_VENCIMIENTO = ParArg
        End Set
    End Property
    Public Property MONTONETO() As Double
        Get
            MONTONETO = lcl_MONTONETO
        End Get
        Set(ByVal ParArg As Double)
            lcl_MONTONETO = ParArg
        End Set
    End Property
    Public Property IVA() As Double
        Get
            IVA = lcl_IVA
        End Get
        Set(ByVal ParArg As Double)
            lcl_IVA = ParArg
        End Set
    End Property
    Public Property TOTALFACTURA() As Double
        Get
            TOTALFACTURA = lcl_TOTALFACTURA
        End Get
        Set(ByVal ParArg As Double)
            lcl_TOTALFACTURA = ParArg
        End Set
    End Property
    Public Property ESTADO() As String
        Get
            ESTADO = lcl_ESTADO
        End Get
        Set(ByVal ParArg As String)
            lcl_ESTADO = ParArg
        End Set
    End Property
    Public Property OCC() As String
        Get
            OCC = lcl_OCC
        End Get
        Set(ByVal ParArg As String)
            lcl_OCC = ParArg
        End Set
    End Property
    Public Property RUTEMISOR() As String
        Get
            RUTEMISOR = lcl_RUTEMISOR
        End Get
        Set(ByVal ParArg As String)
            lcl_RUTEMISOR = ParArg
        End Set
    End Property
    Public Property RUTSECUNDARIO() As String
        Get
            RUTSECUNDARIO = lcl_RUTSECUNDARIO
        End Get
        Set(ByVal ParArg As String)
            lcl_RUTSECUNDARIO = ParArg
        End Set
    End Property
    Public Property RECIBIDO() As Double
        Get
            RECIBIDO = lcl_RECIBIDO
        End Get
        Set(ByVal ParArg As Double)
            lcl_RECIBIDO = ParArg
        End Set
    End Property
    Public Property DESCPROVEEDORSEC() As String
        Get
            DESCPROVEEDORSEC = lcl_DESCPROVEEDORSEC
        End Get
        Set(ByVal ParArg As String)
            lcl_DESCPROVEEDORSEC = ParArg
        End Set
    End Property
    Public Property TOTALOC() As Double
        Get
            TOTALOC = lcl_TOTALOC
        End Get
        Set(ByVal ParArg As Double)
            lcl_TOTALOC = ParArg
        End Set
    End Property
    Public Property NETOOC() As Double
        Get
            NETOOC = lcl_NETOOC
        End Get
        Set(ByVal ParArg As Double)
            lcl_NETOOC = ParArg
        End Set
    End Property
    Public Property IVAOC() As Double
        Get
            IVAOC = lcl_IVAOC
        End Get
        Set(ByVal ParArg As Double)
            lcl_IVAOC = ParArg
        End Set
    End Property
    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property

    ''' <summary>
    ''' Besides storing the string, the setter parses it to copy Provider and Data Source into the
    ''' fields that ProveedorDeDatos and DireccionDatos rebuild from. If the string cannot be
    ''' parsed, the builder throws after lcl_ConnectionString has changed but before oCon is
    ''' updated. SqlConnection refuses a new string while it is open, so oCon must be closed.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal Value As String)
            lcl_ConnectionString = Value

            Dim sbOLE As New OleDb.OleDbConnectionStringBuilder(Value)

            lcl_ProveedorDeDatos = sbOLE.Provider
            lcl_DireccionDatos = sbOLE.DataSource

            oCon.ConnectionString = Value
        End Set
    End Property
    Public ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property
    ''' <summary>
    ''' The string is rebuilt from DataSource alone, as SqlConnection takes no Provider key, so any
    ''' other keys in the previous connection string are dropped.
    ''' </summary>
    Public Property ProveedorDeDatos() As String
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
        Set(ByVal Value As String)
            lcl_ProveedorDeDatos = Value

            Dim sbOLE As New OleDb.OleDbConnectionStringBuilder
            sbOLE.DataSource = lcl_DireccionDatos
            sbOLE.Provider = lcl_ProveedorDeDatos
            sbOLE.Remove("Provider")
            lcl_ConnectionString = sbOLE.ConnectionString

            oCon.ConnectionString = lcl_ConnectionString

        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the connection string the same way as ProveedorDeDatos. For example, setting "srv"
    ''' yields a string holding only Data Source=srv, while the provider text stays in
    ''' lcl_ProveedorDeDatos.
    ''' </summary>
    Public Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal Value As String)
            lcl_DireccionDatos = Value

            Dim sbOLE As New OleDb.OleDbConnectionStringBuilder
            sbOLE.DataSource = lcl_DireccionDatos
            sbOLE.Provider = lcl_ProveedorDeDatos
            sbOLE.Remove("Provider")
            lcl_ConnectionString = sbOLE.ConnectionString

            oCon.ConnectionString = lcl_ConnectionString

        End Set
    End Property
    ''' <summary>
    ''' The next EjecutaQry or RecargaDatosTabla appends this text as-is to the connection string
    ''' and then clears it, so it applies once and the appended keys persist. No separator is
    ''' inserted, so the text must start with ";" unless the current string already ends with one.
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
    ''' Searches only the rows already in Datos and returns the number of matches. The first match
    ''' is loaded into the fields, but lcl_Indice is not moved to it, so a following MoveNext steps
    ''' from the old position.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim drAux() As DataRow
        Buscar = 0
        drAux = Datos.Select("IDFACTURAS = '" & sValorClave & "'")
        Buscar = drAux.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(drAux(0)))
        End If

    End Function
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim drAux() As DataRow
        Buscar = 0
        ' The brackets allow column names with spaces, and single quotes in the value are doubled,
        ' so D'X is searched as 'D''X'.
        drAux = Datos.Select("[" & sCampo & "] = '" & sValorClave.Replace("'", "''") & "'")
        Buscar = drAux.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(drAux(0)))
        End If
    End Function
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim drAux() As DataRow
        Buscar = 0
        ' The number is written into the filter without quotes, so the column must be numeric for
        ' the comparison to work.
        drAux = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Buscar = drAux.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(drAux(0)))
        End If
    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim drAux() As DataRow
        Buscar = 0
        drAux = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Buscar = drAux.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(drAux(0)))
        End If
    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim drAux() As DataRow
        Buscar = 0
        ' DataTable filter expressions need "." as the decimal separator, so under a culture whose
        ' separator is a comma, 12,5 is written as 12.5.
        drAux = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        Buscar = drAux.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(drAux(0)))
        End If
    End Function
    ''' <summary>
    ''' Takes the first column of the last row in Datos and adds one, so it depends on row order. An
    ''' empty Datos gives 0, whereas ProximoID starts at 1.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim indice As Integer = 0
        If Datos.Rows.Count = 0 Then
            indice = 0
        Else
            indice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If
        Return indice
    End Function
    ''' <summary>
    ''' Inserts a row built from the current fields, including lcl_IDFACTURAS, which the caller must
    ''' set beforehand. String fields go in as parameters. Numbers pass through CorrigeDecimal, and
    ''' dates go into the SQL text through the default Date-to-String conversion of the current
    ''' culture, so the server must accept that format. Returns the rows affected, or 0 after
    ''' showing the error.
    ''' </summary>
    Public Function Agregar() As Integer
        Dim drAux As DataRow
        oCon.Open()
        Dim dAd As New SqlClient.SqlDataAdapter("", oCon)
        ' ==============>
        '    AGREGA ...
        '==============>
        With dAd

            .InsertCommand = New SqlClient.SqlCommand("INSERT INTO FACTURAS (IDFACTURAS,NUDO,EMISION,VENCIMIENTO,MONTONETO,IVA,TOTALFACTURA,ESTADO,OCC,RUTEMISOR,RUTSECUNDARIO,RECIBIDO,DESCPROVEEDORSEC,TOTALOC,NETOOC,IVAOC,GUIA,OCCEMISION,OCCVENCIMIENTO,GUIAIXLERO" & ")VALUES(" & lcl_IDFACTURAS & ",@NUDO,'" & lcl_EMISION & "','" & lcl_VENCIMIENTO & "'," & CorrigeDecimal(lcl_MONTONETO) & "," & CorrigeDecimal(lcl_IVA) & "," & CorrigeDecimal(lcl_TOTALFACTURA) & ",@ESTADO,@OCC,@RUTEMISOR,@RUTSECUNDARIO," & CorrigeDecimal(lcl_RECIBIDO) & ",@DESCPROVEEDORSEC," & CorrigeDecimal(lcl_TOTALOC) & "," & CorrigeDecimal(lcl_NETOOC) & "," & CorrigeDecimal(lcl_IVAOC) & ",@GUIA,'" & lcl_OCCEMISION & "','" & lcl_OCCVENCIMIENTO & "',@GUIAIXLERO)", oCon)
            ' If() turns Nothing into "", because a parameter whose value is Nothing counts as not
            ' supplied and the command would fail.
            .InsertCommand.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
            .InsertCommand.Parameters.AddWithValue("@ESTADO", If(lcl_ESTADO, ""))
            .InsertCommand.Parameters.AddWithValue("@OCC", If(lcl_OCC, ""))
            .InsertCommand.Parameters.AddWithValue("@RUTEMISOR", If(lcl_RUTEMISOR, ""))
            .InsertCommand.Parameters.AddWithValue("@RUTSECUNDARIO", If(lcl_RUTSECUNDARIO, ""))
            .InsertCommand.Parameters.AddWithValue("@DESCPROVEEDORSEC", If(lcl_DESCPROVEEDORSEC, ""))
            .InsertCommand.Parameters.AddWithValue("@GUIA", If(lcl_GUIA, ""))
            .InsertCommand.Parameters.AddWithValue("@GUIAIXLERO", If(lcl_GUIAIXLERO, ""))

            Try
                Agregar = .InsertCommand.ExecuteNonQuery()
            Catch EX As Exception
                MsgBox(EX.Message)
                ' On failure the adapter is disposed and the connection closed before returning 0;
                ' Datos is not touched.
                .Dispose()
                oCon.Close()
                Return 0
            End Try

            .Dispose()

        End With
        oCon.Close()
        ' With an empty Datos, the whole table is reloaded from the database and the first row
        ' becomes current. Otherwise a row built from the fields is appended locally without a
        ' reload, and lcl_Indice does not move to it. The appended row keeps the Added row state.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        Else
            ' Columns are set by name, so Datos must already carry every FACTURAS column,
            ' GUIARANDOM included, or the assignment throws.
            drAux = Datos.NewRow
            drAux.BeginEdit()

            drAux.Item("IDFACTURAS") = lcl_IDFACTURAS
            drAux.Item("NUDO") = lcl_NUDO
            drAux.Item("EMISION") = lcl_EMISION
            drAux.Item("VENCIMIENTO") = lcl_VENCIMIENTO
            drAux.Item("MONTONETO") = lcl_MONTONETO
            drAux.Item("IVA") = lcl_IVA
            drAux.Item("TOTALFACTURA") = lcl_TOTALFACTURA
            drAux.Item("ESTADO") = lcl_ESTADO
            drAux.Item("OCC") = lcl_OCC
            drAux.Item("RUTEMISOR") = lcl_RUTEMISOR
            drAux.Item("RUTSECUNDARIO") = lcl_RUTSECUNDARIO
            drAux.Item("RECIBIDO") = lcl_RECIBIDO
            drAux.Item("DESCPROVEEDORSEC") = lcl_DESCPROVEEDORSEC
            drAux.Item("TOTALOC") = lcl_TOTALOC
            drAux.Item("NETOOC") = lcl_NETOOC
            drAux.Item("IVAOC") = lcl_IVAOC
            drAux.Item("GUIA") = lcl_GUIA
            drAux.Item("OCCEMISION") = lcl_OCCEMISION
            drAux.Item("OCCVENCIMIENTO") = lcl_OCCVENCIMIENTO
            drAux.Item("GUIAIXLERO") = lcl_GUIAIXLERO
            drAux.Item("GUIARANDOM") = lcl_GUIARANDOM

            drAux.EndEdit()

            Datos.Rows.Add(drAux)
            lcl_Nuevo = False
        End If

    End Function
    ''' <summary>
    ''' Updates the database row whose IDFACTURAS equals lcl_IDFACTURAS, and also writes that same
    ''' value back to the key column. OCCEMISION and OCCVENCIMIENTO are sent through
    ''' ToShortDateString, so they carry only the date, while EMISION and VENCIMIENTO use the full
    ''' default string. Returns the rows affected.
    ''' </summary>
    Public Function Guardar() As Integer
        Dim drAux() As DataRow
        oCon.Open()

        Dim dAd As New SqlClient.SqlDataAdapter("", oCon)
        ' ==============>
        '    GUARDA ...
        '==============>
        With dAd

            .UpdateCommand = New SqlClient.SqlCommand("UPDATE FACTURAS SET FACTURAS.IDFACTURAS = " & lcl_IDFACTURAS & ", FACTURAS.NUDO = @NUDO, FACTURAS.EMISION = '" & lcl_EMISION & "', FACTURAS.VENCIMIENTO = '" & lcl_VENCIMIENTO & "', FACTURAS.MONTONETO = " & CorrigeDecimal(lcl_MONTONETO) & "" &
", FACTURAS.IVA = " & CorrigeDecimal(lcl_IVA) & ", FACTURAS.TOTALFACTURA = " & CorrigeDecimal(lcl_TOTALFACTURA) & ", FACTURAS.ESTADO = @ESTADO, FACTURAS.OCC = @OCC" &
", FACTURAS.RUTEMISOR = @RUTEMISOR, FACTURAS.RUTSECUNDARIO = @RUTSECUNDARIO, FACTURAS.RECIBIDO = " & CorrigeDecimal(lcl_RECIBIDO) & "" &
", FACTURAS.DESCPROVEEDORSEC = @DESCPROVEEDORSEC, FACTURAS.TOTALOC = " & CorrigeDecimal(lcl_TOTALOC) & ", FACTURAS.NETOOC = " & CorrigeDecimal(lcl_NETOOC) &
", FACTURAS.IVAOC = " & CorrigeDecimal(lcl_IVAOC) & ", FACTURAS.GUIA = @GUIA, FACTURAS.OCCEMISION = '" & lcl_OCCEMISION.ToShortDateString & "', FACTURAS.OCCVENCIMIENTO = '" & lcl_OCCVENCIMIENTO.ToShortDateString & "', GUIAIXLERO = @GUIAIXLERO WHERE FACTURAS.IDFACTURAS = " & lcl_IDFACTURAS, oCon)
            .UpdateCommand.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
            .UpdateCommand.Parameters.AddWithValue("@ESTADO", If(lcl_ESTADO, ""))
            .UpdateCommand.Parameters.AddWithValue("@OCC", If(lcl_OCC, ""))
            .UpdateCommand.Parameters.AddWithValue("@RUTEMISOR", If(lcl_RUTEMISOR, ""))
            .UpdateCommand.Parameters.AddWithValue("@RUTSECUNDARIO", If(lcl_RUTSECUNDARIO, ""))
            .UpdateCommand.Parameters.AddWithValue("@DESCPROVEEDORSEC", If(lcl_DESCPROVEEDORSEC, ""))
            .UpdateCommand.Parameters.AddWithValue("@GUIA", If(lcl_GUIA, ""))
            .UpdateCommand.Parameters.AddWithValue("@GUIAIXLERO", If(lcl_GUIAIXLERO, ""))

            Try
                Guardar = .UpdateCommand.ExecuteNonQuery()
            Catch EX As Exception
                MsgBox(EX.Message)
                Guardar = 0
            End Try

            .Dispose()

        End With
        oCon.Close()
        ' A result of 0 covers both a caught error and a key that matched no row; in either case
        ' Datos is left unchanged.
        If Guardar = 0 Then Exit Function
        ' Without the record in Datos only the database is updated.
        ' AcceptChanges marks the row as unchanged, so it does not show as pending.
        drAux = Datos.Select("IDFACTURAS = " & lcl_IDFACTURAS.ToString)
        If drAux.Length = 0 Then Exit Function
        drAux(0).BeginEdit()

        drAux(0).Item("IDFACTURAS") = lcl_IDFACTURAS
        drAux(0).Item("NUDO") = lcl_NUDO
        drAux(0).Item("EMISION") = lcl_EMISION
        drAux(0).Item("VENCIMIENTO") = lcl_VENCIMIENTO
        drAux(0).Item("MONTONETO") = lcl_MONTONETO
        drAux(0).Item("IVA") = lcl_IVA
        drAux(0).Item("TOTALFACTURA") = lcl_TOTALFACTURA
        drAux(0).Item("ESTADO") = lcl_ESTADO
        drAux(0).Item("OCC") = lcl_OCC
        drAux(0).Item("RUTEMISOR") = lcl_RUTEMISOR
        drAux(0).Item("RUTSECUNDARIO") = lcl_RUTSECUNDARIO
        drAux(0).Item("RECIBIDO") = lcl_RECIBIDO
        drAux(0).Item("DESCPROVEEDORSEC") = lcl_DESCPROVEEDORSEC
        drAux(0).Item("TOTALOC") = lcl_TOTALOC
        drAux(0).Item("NETOOC") = lcl_NETOOC
        drAux(0).Item("IVAOC") = lcl_IVAOC
        drAux(0).Item("GUIA") = lcl_GUIA
        drAux(0).Item("OCCEMISION") = lcl_OCCEMISION
        drAux(0).Item("OCCVENCIMIENTO") = lcl_OCCVENCIMIENTO
        drAux(0).Item("GUIAIXLERO") = lcl_GUIAIXLERO
        drAux(0).Item("GUIARANDOM") = lcl_GUIARANDOM

        drAux(0).EndEdit()
        drAux(0).AcceptChanges()

    End Function

    ''' <summary>
    ''' The local row is removed only when the database delete succeeded and the row is in
    ''' Datos. lcl_Indice and the fields are not changed, so they still hold the deleted record.
    ''' </summary>
    Public Function Eliminar() As Integer
        Dim drAux() As DataRow
        oCon.Open()
        Dim dAd As New SqlClient.SqlDataAdapter("", oCon)
        ' ==============>
        '    elimina ...
        '==============>

        dAd.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM FACTURAS " & "WHERE IDFACTURAS = " & lcl_IDFACTURAS & "", oCon)

        Try

            Eliminar = dAd.DeleteCommand.ExecuteNonQuery()

        Catch Ex As System.Exception

            MsgBox(Ex.Message)
            Eliminar = 0

        End Try

        ' Errors from the local lookup are caught and ignored, so they never reach the caller.
        ' Rows.Remove drops the row from the table rather than marking it Deleted.
        Try
            drAux = Datos.Select("IDFACTURAS = '" & lcl_IDFACTURAS & "'")
            If Eliminar > 0 AndAlso drAux.Length > 0 Then Datos.Rows.Remove(drAux(0))
        Catch ex As Exception

        End Try

        dAd.Dispose()
        oCon.Close()

    End Function

    ''' <summary>
    ''' Chooses the action from the first six characters in lower case. SELECT, and any text not
    ''' starting with insert, update or delete, clears the rows of Datos and fills it; the other
    ''' three run ExecuteNonQuery. For example, " update" with a leading space falls to Case Else
    ''' and runs through Fill. Returns the rows filled or affected, or 0 after showing the error.
    ''' lcl_Indice and CantidadRegistros are not updated.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        EjecutaQry = 0
        ' Connection parameters are appended once and then cleared; see ParametrosConexion.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        Dim dAd As New SqlClient.SqlDataAdapter("", oCon)
        Dim Parametro As SqlParameter
        ' Parametros only goes on the SelectCommand, which the insert, update and delete
        ' branches below reuse. SqlClient does not let one SqlParameter object sit in two
        ' commands' collections at once, so they are removed again before this call returns.
        For Each Parametro In lcl_Parametros
            dAd.SelectCommand.Parameters.Add(Parametro)
        Next
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                dAd.SelectCommand.CommandText = StringQry
                ' Rows.Clear keeps the existing columns. Fill adds any new columns the query
                ' returns, so Datos can end up with columns from earlier queries.
                Datos.Rows.Clear()
                Try
                    EjecutaQry = dAd.Fill(Datos)
                Catch EX As Exception
                    MsgBox(EX.Message)
                End Try

            Case Is = "insert"
                ' The same command object that already holds the parameters is reused, so the
                ' statement can refer to them.
                dAd.InsertCommand = dAd.SelectCommand
                dAd.InsertCommand.CommandText = StringQry
                Try
                    EjecutaQry = dAd.InsertCommand.ExecuteNonQuery()
                Catch EX As Exception
                    MsgBox(EX.Message)
                End Try
            Case "update"
                dAd.UpdateCommand = dAd.SelectCommand
                dAd.UpdateCommand.CommandText = StringQry
                Try
                    EjecutaQry = dAd.UpdateCommand.ExecuteNonQuery()
                Catch EX As Exception
                    MsgBox(EX.Message)
                End Try
            Case Is = "delete"
                dAd.DeleteCommand = dAd.SelectCommand
                dAd.DeleteCommand.CommandText = StringQry
                Try
                    EjecutaQry = dAd.DeleteCommand.ExecuteNonQuery()
                Catch EX As Exception
                    MsgBox(EX.Message)
                End Try
            Case Else
                dAd.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()
                Try
                    EjecutaQry = dAd.Fill(Datos)
                Catch EX As Exception
                    MsgBox(EX.Message)
                End Try

        End Select
        ' Runs after every branch, including one whose error was caught, since each branch handles
        ' its own exception.
        dAd.SelectCommand.Parameters.Clear()
        dAd.Dispose()
        oCon.Close()
    End Function
    ''' <summary>
    ''' Keeps the connection string taken from sConexion unless it is empty, in which case the
    ''' string the builder produces from the two fields is used instead. It is then given to oCon.
    ''' </summary>
    Public Sub New()
        Dim sbOLE As New OleDb.OleDbConnectionStringBuilder
        sbOLE.DataSource = lcl_DireccionDatos
        sbOLE.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = sbOLE.ConnectionString
        End If
        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    ''' <summary>
    ''' Datos.Clear removes every row. Fill opens and closes oCon itself when it is closed.
    ''' lcl_Indice becomes 0, but CargaDatos is not called, so the fields stay as they were until
    ''' MoveFirst, a Move method or Indice loads a row; Agregar calls MoveFirst right after this for
    ''' that reason.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        Dim dAd As New SqlClient.SqlDataAdapter("SELECT * FROM FACTURAS", oCon)
        Datos.Clear()
        lcl_CantidadRegistros = dAd.Fill(Datos)
        dAd.Dispose()
        oCon.Close()
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub

    ''' <summary>
    ''' Resyncs CantidadRegistros with Datos after Agregar, Eliminar or EjecutaQry have changed its
    ''' rows.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub
    ''' <summary>
    ''' Public so callers can bind to it or read it directly. Its columns come from the first Fill,
    ''' and every method that reads or writes a column by name depends on them.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' One connection shared by every method. Each method opens it and closes it again, so calls
    ''' must not overlap: opening a connection that is already open throws.
    ''' </summary>
    Public oCon As New SqlClient.SqlConnection
    Private lcl_Nuevo As Boolean = False

    ''' <summary>
    ''' Replaces the culture's decimal separator with "." so the value can be written into SQL text
    ''' and filter expressions. Under a culture that uses a comma, "1234,5" becomes "1234.5"; under
    ''' a culture that already uses ".", the value is returned as it is.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim Decimal_Separator As String
        Dim vNuevo As String = ""
        Decimal_Separator = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Decimal_Separator <> "." Then
            vNuevo = Replace(vOriginal, Decimal_Separator, ".")
        Else
            vNuevo = vOriginal
        End If
        Return vNuevo
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim Decimal_Separator As String
        Dim vNuevo As String = ""
        Decimal_Separator = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Decimal_Separator <> "." Then
            vNuevo = vOriginal
            vNuevo = Replace(vNuevo, Decimal_Separator, ".")
        Else
            vNuevo = vOriginal
        End If
        Return vNuevo
    End Function
    ''' <summary>
    ''' The Double is first turned into a String with the current culture, which does not add group
    ''' separators, and then has its separator replaced. For example, 0,25 becomes "0.25". The
    ''' Single overload works the same way.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim Decimal_Separator As String
        Dim vNuevo As String = ""
        Decimal_Separator = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Decimal_Separator <> "." Then
            vNuevo = vOriginal
            vNuevo = Replace(vNuevo, Decimal_Separator, ".")
        Else
            vNuevo = vOriginal
        End If
        Return vNuevo
    End Function
End Class
