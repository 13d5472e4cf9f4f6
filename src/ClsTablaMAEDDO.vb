Imports System.Data.SqlClient
Imports System.Data.OleDb

''' <summary>
''' Holds MAEDDO rows in Datos, with the current position in lcl_Indice and the current row copied
''' into the lcl_ fields. Readers go through the properties. Agregar, Guardar and Eliminar send SQL
''' built from those fields and then patch Datos to match, keyed by IDMAEDDO. Everything runs on the
''' one SqlConnection oCon.
''' </summary>
Public Class ClsTablaMAEDDO
    ''' <summary>
    ''' Read once, when the instance is created and before New runs, so a later assignment to
    ''' sConexion does not reach this instance. After that, only the ConnectionString,
    ''' ProveedorDeDatos and DireccionDatos setters and the one-time ParametrosConexion append
    ''' change this value. Each of them also copies the result into oCon, so the two stay equal.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    ''' <summary>
    ''' Only the Tabla property reads this value. The SQL in RecargaDatosTabla, Agregar, Guardar and
    ''' Eliminar names MAEDDO literally, so changing this field would not change which table those
    ''' statements touch.
    ''' </summary>
    Private lcl_Tabla As String = "MAEDDO"
    ''' <summary>
    ''' Holds the Data Source part of the connection string. The ConnectionString setter fills it
    ''' from the parsed string, and the DireccionDatos setter sets it directly. ProveedorDeDatos and
    ''' DireccionDatos then rebuild the whole string from it, and New hands it to its builder while
    ''' it is still empty.
    ''' </summary>
    Private lcl_DireccionDatos As String = ""
    ''' <summary>
    ''' Has no initializer, so it starts as Nothing. VB compares a Nothing string as equal to "", so
    ''' EjecutaQry and RecargaDatosTabla skip the append until the setter gives it text.
    ''' </summary>
    Private lcl_ParametrosConexion As String
    ''' <summary>
    ''' The ConnectionString setter fills this with the value of the Provider key, or with empty
    ''' text when the string has none. The ProveedorDeDatos getter returns it as stored, even though
    ''' the rebuilt string handed to oCon carries no Provider key.
    ''' </summary>
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' -1 means no current row. RecargaDatosTabla sets it to 0 or -1, and the Move methods and the
    ''' Indice setter move it; Buscar does not.
    ''' </summary>
    Private lcl_Indice As Int32 = -1
    Private lcl_Total As Int32
    ''' <summary>
    ''' Starts at 0, so before RecargaDatosTabla or CuentaRegistros runs, the Indice setter stores
    ''' only values up to 0. Example: after an EjecutaQry that fills 10 rows, Indice = 3 is ignored
    ''' and the fields stay as they were. CuentaRegistros must raise this count to 10 before that
    ''' index is accepted.
    ''' </summary>
    Private lcl_CantidadRegistros As Int32
    ''' <summary>
    ''' Both flags start False. Loading, searching and saving leave them alone, except that Agregar
    ''' calls MoveFirst after a first insert into an empty Datos. They describe the outcome of the
    ''' last Move call only. So after RecargaDatosTabla, EjecutaQry or Eliminar they can still
    ''' report a boundary that was reached before the data changed.
    ''' </summary>
    Private lcl_BOF As Boolean
    ''' <summary>
    ''' Turns True when MoveNext finds no next row, and when MoveFirst or MoveLast find Datos empty.
    ''' MovePrevious clears it on both of its paths, and a successful MoveFirst or MoveLast clears
    ''' it too.
    ''' </summary>
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' EjecutaQry adds each item to its command and afterwards clears only the command's list,
    ''' never this collection. So the same SqlParameter objects are bound again on every later
    ''' EjecutaQry. That continues until the caller removes them here or assigns a new collection
    ''' through Parametros.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "IDMAEDDO"
    ''' <summary>
    ''' Public, so a caller can change rows under the current index; Count reads it directly.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' Shared by every method; each method that opens it closes it again before returning normally.
    ''' </summary>
    Public oCon As New SqlConnection
    ''' <summary>
    ''' NuevoRegistro or the Nuevo setter set it True, and Cancelar sets it False. Agregar, Guardar
    ''' and Eliminar never read it, so choosing between an insert and an update is left to the
    ''' caller.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False

    ''' <summary>
    ''' Mirrors one MAEDDO row. Each field appears in the INSERT, the UPDATE, both row copy blocks,
    ''' CargaDatos and LimpiaDatos.
    ''' </summary>
    Private lcl_IDMAEDDO As Int32
    Private lcl_IDMAEEDO As Int32
    ''' <summary>
    ''' String fields hold Nothing on a fresh instance, because New calls neither LimpiaDatos nor
    ''' CargaDatos, so their getters return Nothing until one of those runs. The SQL text still gets
    ''' '' for them, since &amp; treats Nothing as an empty string.
    ''' </summary>
    Private lcl_ARCHIRST As String
    Private lcl_IDRST As Int32
    Private lcl_EMPRESA As String
    Private lcl_TIDO As String
    Private lcl_NUDO As String
    Private lcl_ENDO As String
    Private lcl_SUENDO As String
    Private lcl_ENDOFI As String
    Private lcl_LILG As String
    Private lcl_NULIDO As String
    Private lcl_SULIDO As String
    Private lcl_LUVTLIDO As String
    Private lcl_BOSULIDO As String
    Private lcl_KOFULIDO As String
    Private lcl_NULILG As String
    ''' <summary>
    ''' Boolean fields start False. CargaDatos turns a null column into False, so a row that is read
    ''' and then saved again through Guardar has False, not NULL, in this column.
    ''' </summary>
    Private lcl_PRCT As Boolean
    Private lcl_TICT As String
    Private lcl_TIPR As String
    Private lcl_NUSEPR As String
    Private lcl_KOPRCT As String
    ''' <summary>
    ''' Double fields are written to SQL through CorrigeDecimal(Double) and copied into Datos as
    ''' Double. Setting one to Double.NaN or an infinity produces text such as NaN that is not a SQL
    ''' number. The INSERT or UPDATE then fails, shows a message box and returns 0.
    ''' </summary>
    Private lcl_UDTRPR As Double
    Private lcl_RLUDPR As Double
    Private lcl_CAPRCO1 As Double
    Private lcl_CAPRAD1 As Double
    Private lcl_CAPREX1 As Double
    Private lcl_CAPRNC1 As Double
    Private lcl_UD01PR As String
    Private lcl_CAPRCO2 As Double
    Private lcl_CAPRAD2 As Double
    Private lcl_CAPREX2 As Double
    Private lcl_CAPRNC2 As Double
    Private lcl_UD02PR As String
    Private lcl_KOLTPR As String
    Private lcl_MOPPPR As String
    Private lcl_TIMOPPPR As String
    Private lcl_TAMOPPPR As Double
    Private lcl_PPPRNELT As Double
    Private lcl_PPPRNE As Double
    Private lcl_PPPRBRLT As Double
    Private lcl_PPPRBR As Double
    Private lcl_NUDTLI As Double
    Private lcl_PODTGLLI As Double
    Private lcl_VADTNELI As Double
    Private lcl_VADTBRLI As Double
    Private lcl_POIVLI As Double
    Private lcl_VAIVLI As Double
    Private lcl_NUIMLI As Double
    Private lcl_POIMGLLI As Double
    Private lcl_VAIMLI As Double
    Private lcl_VANELI As Double
    Private lcl_VABRLI As Double
    Private lcl_TIGELI As String
    Private lcl_EMPREPA As String
    Private lcl_TIDOPA As String
    Private lcl_NUDOPA As String
    Private lcl_ENDOPA As String
    Private lcl_NULIDOPA As String
    Private lcl_LLEVADESP As Double
    ''' <summary>
    ''' Date fields reach SQL as yyyyMMdd HH:mm:ss in the invariant culture. A field not set since
    ''' LimpiaDatos holds DateTime.MinValue and is sent as 00010101 00:00:00. Milliseconds are
    ''' dropped, so 10:15:30.250 goes out as 10:15:30.
    ''' </summary>
    Private lcl_FEEMLI As Date
    Private lcl_FEERLI As Date
    Private lcl_PPPRPM As Double
    Private lcl_OPERACION As String
    Private lcl_CODMAQ As String
    Private lcl_ESLIDO As String
    Private lcl_PPPRNERE1 As Double
    Private lcl_PPPRNERE2 As Double
    Private lcl_ESFALI As String
    Private lcl_CAFACO As Double
    Private lcl_CAFAAD As Double
    Private lcl_CAFAEX As Double
    Private lcl_CMLIDO As Double
    Private lcl_NULOTE As String
    Private lcl_FVENLOTE As Date
    Private lcl_ARPROD As String
    Private lcl_NULIPROD As String
    Private lcl_NUCOCO As String
    Private lcl_NULICO As String
    Private lcl_PERIODO As String
    Private lcl_FCRELOTE As Date
    Private lcl_SUBLOTE As String
    Private lcl_NOKOPR As String
    Private lcl_ALTERNAT As String
    Private lcl_PRENDIDO As Boolean
    Private lcl_OBSERVA As String
    Private lcl_KOFUAULIDO As String
    Private lcl_KOOPLIDO As String
    Private lcl_MGLTPR As Double
    Private lcl_PPOPPR As Double
    Private lcl_TIPOMG As Double
    Private lcl_ESPRODLI As String
    Private lcl_CAPRODCO As Double
    Private lcl_CAPRODAD As Double
    Private lcl_CAPRODEX As Double
    Private lcl_CAPRODRE As Double
    Private lcl_TASADORIG As Double
    ''' <summary>
    ''' Int32 fields go into the SQL text unquoted and skip CorrigeDecimal, because whole numbers
    ''' carry no decimal separator. A negative value such as -3 is written as -3 and is read as a
    ''' negative literal.
    ''' </summary>
    Private lcl_CUOGASDIF As Int32
    ''' <summary>
    ''' This is the only Decimal field. Agregar and Guardar pass lcl_SEMILLA.ToString to the String
    ''' overload of CorrigeDecimal. Decimal.ToString uses the current culture, the same one
    ''' CorrigeDecimal reads, so under a comma culture 2.5 becomes "2,5" and then "2.5".
    ''' </summary>
    Private lcl_SEMILLA As Decimal
    Private lcl_PROYECTO As String
    Private lcl_POTENCIA As Double
    Private lcl_HUMEDAD As Double
    Private lcl_IDTABITPRE As Int32
    Private lcl_IDODDGDV As Int32
    Private lcl_LINCONDESP As Boolean
    Private lcl_PODEIVLI As Double
    Private lcl_VADEIVLI As Double
    Private lcl_PRIIDETIQ As Int32
    Private lcl_KOLORESCA As String
    Private lcl_KOENVASE As String
    Private lcl_PPPRPMSUC As Double
    Private lcl_PPPRPMIFRS As Double
    Private lcl_COSTOTRIB As Double
    Private lcl_COSTOIFRS As Double
    Private lcl_SUENDOFI As String
    Private lcl_COMISION As Double
    Private lcl_FLUVTCALZA As String
    Private lcl_FEERLIMODI As Date

    ''' <summary>
    ''' Read only by EjecutaQry, and only for its SelectCommand.
    ''' </summary>
    Public Property Parametros() As Collection
        Get
            ' Returns the live collection, not a copy. A caller can Add SqlParameter objects to
            ' the result, and the next EjecutaQry binds them.
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            ' Replaces the collection outright. Assigning Nothing makes the next EjecutaQry throw
            ' NullReferenceException at its For Each, before any SQL runs.
            lcl_Parametros = value
        End Set
    End Property
    ''' <summary>
    ''' A plain flag. Reading or setting it sends no SQL and leaves Datos, lcl_Indice and the fields
    ''' unchanged.
    ''' </summary>
    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property
    ''' <summary>
    ''' Only the flag and the fields change. Datos and lcl_Indice stay as they were, so Cancelar can
    ''' reload the row the index points to. Agregar resets the flag only when it appends to a
    ''' non-empty Datos.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        ' After clearing, Date fields hold DateTime.MinValue, text fields "" and numbers 0.
        ' Agregar writes exactly these values for every column the caller does not set through the
        ' properties, including IDMAEDDO = 0.
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' Nothing is sent to the database. When lcl_Indice is -1 or past the end of Datos, as after an
    ''' empty load or after Eliminar removed the last rows, the fields end up cleared instead of
    ''' restored.
    ''' </summary>
    Public Sub Cancelar()
        ' Cleared first, so the Nuevo getter reports False once the cancel is done, whatever
        ' CargaDatos then finds.
        lcl_Nuevo = False
        LimpiaDatos()
        ' The fields end up holding the row at lcl_Indice, and Datos keeps its rows; lcl_Indice
        ' is not changed.
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Live row count of Datos, which can differ from CantidadRegistros.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            ' Rows.Count already includes rows appended by Agregar and leaves out rows taken out
            ' by Eliminar, since both change Datos.Rows directly.
            Count = Datos.Rows.Count
        End Get
    End Property
    ''' <summary>
    ''' Set only by the Move methods; loading data leaves it as it was.
    ''' </summary>
    Public ReadOnly Property BOF() As Boolean
        Get
            ' MovePrevious at index 0 or below sets it, and so do MoveFirst and MoveLast on an
            ' empty Datos, together with EOF.
            BOF = lcl_BOF
        End Get
    End Property
    ''' <summary>
    ''' Start with MoveFirst, then read a row and call MoveNext, until EOF is True. On a 3-row Datos
    ''' this visits rows 0, 1 and 2 once each. EOF turns True on the MoveNext made at row 2, which
    ''' does not move.
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property
    ''' <summary>
    ''' The getter returns the raw position. It can be -1 after an empty load, or point past the end
    ''' after Eliminar removes trailing rows.
    ''' </summary>
    Public Property Indice() As Int32
        Get
            Indice = lcl_Indice
        End Get
        Set(ByVal value As Int32)
            ' The bound is lcl_CantidadRegistros, the count from the last RecargaDatosTabla or
            ' CuentaRegistros, not Datos.Rows.Count. Example: with 5 rows and a count of 5, Indice
            ' = 6 is ignored and the old row stays loaded, while Indice = 5 is stored and clears
            ' the fields, since CargaDatos finds no row 5. After EjecutaQry, Agregar or Eliminar
            ' the count may differ from the rows in Datos.
            If value > lcl_CantidadRegistros Then Exit Property
            ' Negative values pass the check and are stored before loading. Indice = -1 stores -1
            ' and leaves the fields cleared, because CargaDatos finds no such row.
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property
    ''' <summary>
    ''' Public, so a caller can load any row into the fields without moving lcl_Indice, as Buscar
    ''' does. The Move methods and the Indice setter set the index first and then call this with it.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Int32)
        ' Clearing first means a column missing from Datos, as after a narrow EjecutaQry select,
        ' yields the default instead of a value left over from the last row.
        LimpiaDatos()
        ' The check covers an empty table and an index below 0 or at or past the end; in those
        ' cases the fields are left cleared rather than holding the previous row. VB's Or
        ' evaluates both sides, which does no harm here.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        'cargamos los datos
        If Datos.Columns.Contains("IDMAEDDO") Then lcl_IDMAEDDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDMAEDDO")), 0, Datos.Rows(vIndice).Item("IDMAEDDO"))
        ' IIf evaluates both branches before choosing, so the cell is read even when it is null;
        ' the test only picks which value is kept. The Object result is converted to the field's
        ' type on assignment, which needs Option Strict Off. A value that cannot convert, or one
        ' outside the Int32 range, throws here and leaves the remaining fields at their cleared
        ' defaults.
        If Datos.Columns.Contains("IDMAEEDO") Then lcl_IDMAEEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDMAEEDO")), 0, Datos.Rows(vIndice).Item("IDMAEEDO"))
        ' A null text cell becomes "", so callers cannot tell null from empty. A later Guardar
        ' writes '' into this column.
        If Datos.Columns.Contains("ARCHIRST") Then lcl_ARCHIRST = IIf(IsDBNull(Datos.Rows(vIndice).Item("ARCHIRST")), "", Datos.Rows(vIndice).Item("ARCHIRST"))
        If Datos.Columns.Contains("IDRST") Then lcl_IDRST = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDRST")), 0, Datos.Rows(vIndice).Item("IDRST"))
        If Datos.Columns.Contains("EMPRESA") Then lcl_EMPRESA = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMPRESA")), "", Datos.Rows(vIndice).Item("EMPRESA"))
        If Datos.Columns.Contains("TIDO") Then lcl_TIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIDO")), "", Datos.Rows(vIndice).Item("TIDO"))
        If Datos.Columns.Contains("NUDO") Then lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDO")), "", Datos.Rows(vIndice).Item("NUDO"))
        If Datos.Columns.Contains("ENDO") Then lcl_ENDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ENDO")), "", Datos.Rows(vIndice).Item("ENDO"))
        If Datos.Columns.Contains("SUENDO") Then lcl_SUENDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUENDO")), "", Datos.Rows(vIndice).Item("SUENDO"))
        If Datos.Columns.Contains("ENDOFI") Then lcl_ENDOFI = IIf(IsDBNull(Datos.Rows(vIndice).Item("ENDOFI")), "", Datos.Rows(vIndice).Item("ENDOFI"))
        If Datos.Columns.Contains("LILG") Then lcl_LILG = IIf(IsDBNull(Datos.Rows(vIndice).Item("LILG")), "", Datos.Rows(vIndice).Item("LILG"))
        If Datos.Columns.Contains("NULIDO") Then lcl_NULIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULIDO")), "", Datos.Rows(vIndice).Item("NULIDO"))
        If Datos.Columns.Contains("SULIDO") Then lcl_SULIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("SULIDO")), "", Datos.Rows(vIndice).Item("SULIDO"))
        If Datos.Columns.Contains("LUVTLIDO") Then lcl_LUVTLIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("LUVTLIDO")), "", Datos.Rows(vIndice).Item("LUVTLIDO"))
        If Datos.Columns.Contains("BOSULIDO") Then lcl_BOSULIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("BOSULIDO")), "", Datos.Rows(vIndice).Item("BOSULIDO"))
        If Datos.Columns.Contains("KOFULIDO") Then lcl_KOFULIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOFULIDO")), "", Datos.Rows(vIndice).Item("KOFULIDO"))
        If Datos.Columns.Contains("NULILG") Then lcl_NULILG = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULILG")), "", Datos.Rows(vIndice).Item("NULILG"))
        ' A null cell becomes False. If the column holds numbers instead of bits, VB's conversion
        ' applies: 0 gives False and any other number gives True.
        If Datos.Columns.Contains("PRCT") Then lcl_PRCT = IIf(IsDBNull(Datos.Rows(vIndice).Item("PRCT")), False, Datos.Rows(vIndice).Item("PRCT"))
        If Datos.Columns.Contains("TICT") Then lcl_TICT = IIf(IsDBNull(Datos.Rows(vIndice).Item("TICT")), "", Datos.Rows(vIndice).Item("TICT"))
        If Datos.Columns.Contains("TIPR") Then lcl_TIPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPR")), "", Datos.Rows(vIndice).Item("TIPR"))
        If Datos.Columns.Contains("NUSEPR") Then lcl_NUSEPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUSEPR")), "", Datos.Rows(vIndice).Item("NUSEPR"))
        If Datos.Columns.Contains("KOPRCT") Then lcl_KOPRCT = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOPRCT")), "", Datos.Rows(vIndice).Item("KOPRCT"))
        ' Numeric nulls load as 0, the same value LimpiaDatos leaves. So a null and a real zero
        ' look the same through the properties, and both are saved back as 0.
        If Datos.Columns.Contains("UDTRPR") Then lcl_UDTRPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("UDTRPR")), 0, Datos.Rows(vIndice).Item("UDTRPR"))
        If Datos.Columns.Contains("RLUDPR") Then lcl_RLUDPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("RLUDPR")), 0, Datos.Rows(vIndice).Item("RLUDPR"))
        If Datos.Columns.Contains("CAPRCO1") Then lcl_CAPRCO1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRCO1")), 0, Datos.Rows(vIndice).Item("CAPRCO1"))
        If Datos.Columns.Contains("CAPRAD1") Then lcl_CAPRAD1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRAD1")), 0, Datos.Rows(vIndice).Item("CAPRAD1"))
        If Datos.Columns.Contains("CAPREX1") Then lcl_CAPREX1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPREX1")), 0, Datos.Rows(vIndice).Item("CAPREX1"))
        If Datos.Columns.Contains("CAPRNC1") Then lcl_CAPRNC1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRNC1")), 0, Datos.Rows(vIndice).Item("CAPRNC1"))
        If Datos.Columns.Contains("UD01PR") Then lcl_UD01PR = IIf(IsDBNull(Datos.Rows(vIndice).Item("UD01PR")), "", Datos.Rows(vIndice).Item("UD01PR"))
        If Datos.Columns.Contains("CAPRCO2") Then lcl_CAPRCO2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRCO2")), 0, Datos.Rows(vIndice).Item("CAPRCO2"))
        If Datos.Columns.Contains("CAPRAD2") Then lcl_CAPRAD2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRAD2")), 0, Datos.Rows(vIndice).Item("CAPRAD2"))
        If Datos.Columns.Contains("CAPREX2") Then lcl_CAPREX2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPREX2")), 0, Datos.Rows(vIndice).Item("CAPREX2"))
        If Datos.Columns.Contains("CAPRNC2") Then lcl_CAPRNC2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRNC2")), 0, Datos.Rows(vIndice).Item("CAPRNC2"))
        If Datos.Columns.Contains("UD02PR") Then lcl_UD02PR = IIf(IsDBNull(Datos.Rows(vIndice).Item("UD02PR")), "", Datos.Rows(vIndice).Item("UD02PR"))
        If Datos.Columns.Contains("KOLTPR") Then lcl_KOLTPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOLTPR")), "", Datos.Rows(vIndice).Item("KOLTPR"))
        If Datos.Columns.Contains("MOPPPR") Then lcl_MOPPPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("MOPPPR")), "", Datos.Rows(vIndice).Item("MOPPPR"))
        If Datos.Columns.Contains("TIMOPPPR") Then lcl_TIMOPPPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIMOPPPR")), "", Datos.Rows(vIndice).Item("TIMOPPPR"))
        If Datos.Columns.Contains("TAMOPPPR") Then lcl_TAMOPPPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("TAMOPPPR")), 0, Datos.Rows(vIndice).Item("TAMOPPPR"))
        If Datos.Columns.Contains("PPPRNELT") Then lcl_PPPRNELT = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRNELT")), 0, Datos.Rows(vIndice).Item("PPPRNELT"))
        If Datos.Columns.Contains("PPPRNE") Then lcl_PPPRNE = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRNE")), 0, Datos.Rows(vIndice).Item("PPPRNE"))
        If Datos.Columns.Contains("PPPRBRLT") Then lcl_PPPRBRLT = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRBRLT")), 0, Datos.Rows(vIndice).Item("PPPRBRLT"))
        If Datos.Columns.Contains("PPPRBR") Then lcl_PPPRBR = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRBR")), 0, Datos.Rows(vIndice).Item("PPPRBR"))
        If Datos.Columns.Contains("NUDTLI") Then lcl_NUDTLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDTLI")), 0, Datos.Rows(vIndice).Item("NUDTLI"))
        If Datos.Columns.Contains("PODTGLLI") Then lcl_PODTGLLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("PODTGLLI")), 0, Datos.Rows(vIndice).Item("PODTGLLI"))
        If Datos.Columns.Contains("VADTNELI") Then lcl_VADTNELI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VADTNELI")), 0, Datos.Rows(vIndice).Item("VADTNELI"))
        If Datos.Columns.Contains("VADTBRLI") Then lcl_VADTBRLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VADTBRLI")), 0, Datos.Rows(vIndice).Item("VADTBRLI"))
        If Datos.Columns.Contains("POIVLI") Then lcl_POIVLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("POIVLI")), 0, Datos.Rows(vIndice).Item("POIVLI"))
        If Datos.Columns.Contains("VAIVLI") Then lcl_VAIVLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAIVLI")), 0, Datos.Rows(vIndice).Item("VAIVLI"))
        If Datos.Columns.Contains("NUIMLI") Then lcl_NUIMLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUIMLI")), 0, Datos.Rows(vIndice).Item("NUIMLI"))
        If Datos.Columns.Contains("POIMGLLI") Then lcl_POIMGLLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("POIMGLLI")), 0, Datos.Rows(vIndice).Item("POIMGLLI"))
        If Datos.Columns.Contains("VAIMLI") Then lcl_VAIMLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAIMLI")), 0, Datos.Rows(vIndice).Item("VAIMLI"))
        If Datos.Columns.Contains("VANELI") Then lcl_VANELI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VANELI")), 0, Datos.Rows(vIndice).Item("VANELI"))
        If Datos.Columns.Contains("VABRLI") Then lcl_VABRLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VABRLI")), 0, Datos.Rows(vIndice).Item("VABRLI"))
        If Datos.Columns.Contains("TIGELI") Then lcl_TIGELI = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIGELI")), "", Datos.Rows(vIndice).Item("TIGELI"))
        If Datos.Columns.Contains("EMPREPA") Then lcl_EMPREPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMPREPA")), "", Datos.Rows(vIndice).Item("EMPREPA"))
        If Datos.Columns.Contains("TIDOPA") Then lcl_TIDOPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIDOPA")), "", Datos.Rows(vIndice).Item("TIDOPA"))
        If Datos.Columns.Contains("NUDOPA") Then lcl_NUDOPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDOPA")), "", Datos.Rows(vIndice).Item("NUDOPA"))
        If Datos.Columns.Contains("ENDOPA") Then lcl_ENDOPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("ENDOPA")), "", Datos.Rows(vIndice).Item("ENDOPA"))
        If Datos.Columns.Contains("NULIDOPA") Then lcl_NULIDOPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULIDOPA")), "", Datos.Rows(vIndice).Item("NULIDOPA"))
        If Datos.Columns.Contains("LLEVADESP") Then lcl_LLEVADESP = IIf(IsDBNull(Datos.Rows(vIndice).Item("LLEVADESP")), 0, Datos.Rows(vIndice).Item("LLEVADESP"))
        ' For date columns the null branch is the text "#12:00:00#", which goes through the String
        ' to Date conversion on assignment. LimpiaDatos, by contrast, leaves Date fields at
        ' Nothing.
        If Datos.Columns.Contains("FEEMLI") Then lcl_FEEMLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEEMLI")), "#12:00:00#", Datos.Rows(vIndice).Item("FEEMLI"))
        ' A non-null cell is copied with its full time part, while Agregar and Guardar write it
        ' back in whole seconds. So a value of 08:00:00.500 is saved as 08:00:00.
        If Datos.Columns.Contains("FEERLI") Then lcl_FEERLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEERLI")), "#12:00:00#", Datos.Rows(vIndice).Item("FEERLI"))
        If Datos.Columns.Contains("PPPRPM") Then lcl_PPPRPM = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRPM")), 0, Datos.Rows(vIndice).Item("PPPRPM"))
        If Datos.Columns.Contains("OPERACION") Then lcl_OPERACION = IIf(IsDBNull(Datos.Rows(vIndice).Item("OPERACION")), "", Datos.Rows(vIndice).Item("OPERACION"))
        If Datos.Columns.Contains("CODMAQ") Then lcl_CODMAQ = IIf(IsDBNull(Datos.Rows(vIndice).Item("CODMAQ")), "", Datos.Rows(vIndice).Item("CODMAQ"))
        If Datos.Columns.Contains("ESLIDO") Then lcl_ESLIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESLIDO")), "", Datos.Rows(vIndice).Item("ESLIDO"))
        If Datos.Columns.Contains("PPPRNERE1") Then lcl_PPPRNERE1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRNERE1")), 0, Datos.Rows(vIndice).Item("PPPRNERE1"))
        If Datos.Columns.Contains("PPPRNERE2") Then lcl_PPPRNERE2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRNERE2")), 0, Datos.Rows(vIndice).Item("PPPRNERE2"))
        If Datos.Columns.Contains("ESFALI") Then lcl_ESFALI = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESFALI")), "", Datos.Rows(vIndice).Item("ESFALI"))
        If Datos.Columns.Contains("CAFACO") Then lcl_CAFACO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAFACO")), 0, Datos.Rows(vIndice).Item("CAFACO"))
        If Datos.Columns.Contains("CAFAAD") Then lcl_CAFAAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAFAAD")), 0, Datos.Rows(vIndice).Item("CAFAAD"))
        If Datos.Columns.Contains("CAFAEX") Then lcl_CAFAEX = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAFAEX")), 0, Datos.Rows(vIndice).Item("CAFAEX"))
        If Datos.Columns.Contains("CMLIDO") Then lcl_CMLIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CMLIDO")), 0, Datos.Rows(vIndice).Item("CMLIDO"))
        If Datos.Columns.Contains("NULOTE") Then lcl_NULOTE = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULOTE")), "", Datos.Rows(vIndice).Item("NULOTE"))
        If Datos.Columns.Contains("FVENLOTE") Then lcl_FVENLOTE = IIf(IsDBNull(Datos.Rows(vIndice).Item("FVENLOTE")), "#12:00:00#", Datos.Rows(vIndice).Item("FVENLOTE"))
        If Datos.Columns.Contains("ARPROD") Then lcl_ARPROD = IIf(IsDBNull(Datos.Rows(vIndice).Item("ARPROD")), "", Datos.Rows(vIndice).Item("ARPROD"))
        If Datos.Columns.Contains("NULIPROD") Then lcl_NULIPROD = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULIPROD")), "", Datos.Rows(vIndice).Item("NULIPROD"))
        If Datos.Columns.Contains("NUCOCO") Then lcl_NUCOCO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUCOCO")), "", Datos.Rows(vIndice).Item("NUCOCO"))
        If Datos.Columns.Contains("NULICO") Then lcl_NULICO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULICO")), "", Datos.Rows(vIndice).Item("NULICO"))
        If Datos.Columns.Contains("PERIODO") Then lcl_PERIODO = IIf(IsDBNull(Datos.Rows(vIndice).Item("PERIODO")), "", Datos.Rows(vIndice).Item("PERIODO"))
        If Datos.Columns.Contains("FCRELOTE") Then lcl_FCRELOTE = IIf(IsDBNull(Datos.Rows(vIndice).Item("FCRELOTE")), "#12:00:00#", Datos.Rows(vIndice).Item("FCRELOTE"))
        If Datos.Columns.Contains("SUBLOTE") Then lcl_SUBLOTE = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUBLOTE")), "", Datos.Rows(vIndice).Item("SUBLOTE"))
        If Datos.Columns.Contains("NOKOPR") Then lcl_NOKOPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOKOPR")), "", Datos.Rows(vIndice).Item("NOKOPR"))
        If Datos.Columns.Contains("ALTERNAT") Then lcl_ALTERNAT = IIf(IsDBNull(Datos.Rows(vIndice).Item("ALTERNAT")), "", Datos.Rows(vIndice).Item("ALTERNAT"))
        If Datos.Columns.Contains("PRENDIDO") Then lcl_PRENDIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("PRENDIDO")), False, Datos.Rows(vIndice).Item("PRENDIDO"))
        If Datos.Columns.Contains("OBSERVA") Then lcl_OBSERVA = IIf(IsDBNull(Datos.Rows(vIndice).Item("OBSERVA")), "", Datos.Rows(vIndice).Item("OBSERVA"))
        If Datos.Columns.Contains("KOFUAULIDO") Then lcl_KOFUAULIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOFUAULIDO")), "", Datos.Rows(vIndice).Item("KOFUAULIDO"))
        If Datos.Columns.Contains("KOOPLIDO") Then lcl_KOOPLIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOOPLIDO")), "", Datos.Rows(vIndice).Item("KOOPLIDO"))
        If Datos.Columns.Contains("MGLTPR") Then lcl_MGLTPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("MGLTPR")), 0, Datos.Rows(vIndice).Item("MGLTPR"))
        If Datos.Columns.Contains("PPOPPR") Then lcl_PPOPPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPOPPR")), 0, Datos.Rows(vIndice).Item("PPOPPR"))
        If Datos.Columns.Contains("TIPOMG") Then lcl_TIPOMG = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPOMG")), 0, Datos.Rows(vIndice).Item("TIPOMG"))
        If Datos.Columns.Contains("ESPRODLI") Then lcl_ESPRODLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESPRODLI")), "", Datos.Rows(vIndice).Item("ESPRODLI"))
        If Datos.Columns.Contains("CAPRODCO") Then lcl_CAPRODCO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRODCO")), 0, Datos.Rows(vIndice).Item("CAPRODCO"))
        If Datos.Columns.Contains("CAPRODAD") Then lcl_CAPRODAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRODAD")), 0, Datos.Rows(vIndice).Item("CAPRODAD"))
        If Datos.Columns.Contains("CAPRODEX") Then lcl_CAPRODEX = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRODEX")), 0, Datos.Rows(vIndice).Item("CAPRODEX"))
        If Datos.Columns.Contains("CAPRODRE") Then lcl_CAPRODRE = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRODRE")), 0, Datos.Rows(vIndice).Item("CAPRODRE"))
        If Datos.Columns.Contains("TASADORIG") Then lcl_TASADORIG = IIf(IsDBNull(Datos.Rows(vIndice).Item("TASADORIG")), 0, Datos.Rows(vIndice).Item("TASADORIG"))
        If Datos.Columns.Contains("CUOGASDIF") Then lcl_CUOGASDIF = IIf(IsDBNull(Datos.Rows(vIndice).Item("CUOGASDIF")), 0, Datos.Rows(vIndice).Item("CUOGASDIF"))
        ' The cell is read into the Decimal field. The 0 in the null branch is an Integer and
        ' widens to Decimal on assignment.
        If Datos.Columns.Contains("SEMILLA") Then lcl_SEMILLA = IIf(IsDBNull(Datos.Rows(vIndice).Item("SEMILLA")), 0, Datos.Rows(vIndice).Item("SEMILLA"))
        If Datos.Columns.Contains("PROYECTO") Then lcl_PROYECTO = IIf(IsDBNull(Datos.Rows(vIndice).Item("PROYECTO")), "", Datos.Rows(vIndice).Item("PROYECTO"))
        If Datos.Columns.Contains("POTENCIA") Then lcl_POTENCIA = IIf(IsDBNull(Datos.Rows(vIndice).Item("POTENCIA")), 0, Datos.Rows(vIndice).Item("POTENCIA"))
        If Datos.Columns.Contains("HUMEDAD") Then lcl_HUMEDAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("HUMEDAD")), 0, Datos.Rows(vIndice).Item("HUMEDAD"))
        If Datos.Columns.Contains("IDTABITPRE") Then lcl_IDTABITPRE = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDTABITPRE")), 0, Datos.Rows(vIndice).Item("IDTABITPRE"))
        If Datos.Columns.Contains("IDODDGDV") Then lcl_IDODDGDV = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDODDGDV")), 0, Datos.Rows(vIndice).Item("IDODDGDV"))
        If Datos.Columns.Contains("LINCONDESP") Then lcl_LINCONDESP = IIf(IsDBNull(Datos.Rows(vIndice).Item("LINCONDESP")), False, Datos.Rows(vIndice).Item("LINCONDESP"))
        If Datos.Columns.Contains("PODEIVLI") Then lcl_PODEIVLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("PODEIVLI")), 0, Datos.Rows(vIndice).Item("PODEIVLI"))
        If Datos.Columns.Contains("VADEIVLI") Then lcl_VADEIVLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VADEIVLI")), 0, Datos.Rows(vIndice).Item("VADEIVLI"))
        If Datos.Columns.Contains("PRIIDETIQ") Then lcl_PRIIDETIQ = IIf(IsDBNull(Datos.Rows(vIndice).Item("PRIIDETIQ")), 0, Datos.Rows(vIndice).Item("PRIIDETIQ"))
        If Datos.Columns.Contains("KOLORESCA") Then lcl_KOLORESCA = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOLORESCA")), "", Datos.Rows(vIndice).Item("KOLORESCA"))
        If Datos.Columns.Contains("KOENVASE") Then lcl_KOENVASE = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOENVASE")), "", Datos.Rows(vIndice).Item("KOENVASE"))
        If Datos.Columns.Contains("PPPRPMSUC") Then lcl_PPPRPMSUC = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRPMSUC")), 0, Datos.Rows(vIndice).Item("PPPRPMSUC"))
        If Datos.Columns.Contains("PPPRPMIFRS") Then lcl_PPPRPMIFRS = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRPMIFRS")), 0, Datos.Rows(vIndice).Item("PPPRPMIFRS"))
        If Datos.Columns.Contains("COSTOTRIB") Then lcl_COSTOTRIB = IIf(IsDBNull(Datos.Rows(vIndice).Item("COSTOTRIB")), 0, Datos.Rows(vIndice).Item("COSTOTRIB"))
        If Datos.Columns.Contains("COSTOIFRS") Then lcl_COSTOIFRS = IIf(IsDBNull(Datos.Rows(vIndice).Item("COSTOIFRS")), 0, Datos.Rows(vIndice).Item("COSTOIFRS"))
        If Datos.Columns.Contains("SUENDOFI") Then lcl_SUENDOFI = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUENDOFI")), "", Datos.Rows(vIndice).Item("SUENDOFI"))
        If Datos.Columns.Contains("COMISION") Then lcl_COMISION = IIf(IsDBNull(Datos.Rows(vIndice).Item("COMISION")), 0, Datos.Rows(vIndice).Item("COMISION"))
        If Datos.Columns.Contains("FLUVTCALZA") Then lcl_FLUVTCALZA = IIf(IsDBNull(Datos.Rows(vIndice).Item("FLUVTCALZA")), "", Datos.Rows(vIndice).Item("FLUVTCALZA"))
        ' This is the last column copied. A column added to the INSERT and the UPDATE but not here
        ' keeps its LimpiaDatos value after each load. Guardar would then write that default over
        ' the stored value.
        If Datos.Columns.Contains("FEERLIMODI") Then lcl_FEERLIMODI = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEERLIMODI")), "#12:00:00#", Datos.Rows(vIndice).Item("FEERLIMODI"))

    End Sub
    ''' <summary>
    ''' At the last row, or on an empty Datos where lcl_Indice is -1, it sets EOF and keeps both the
    ''' index and the fields. Example: 3 rows and lcl_Indice 2 give EOF with row 2 still loaded. BOF
    ''' is cleared on every call.
    ''' </summary>
    Public Sub MoveNext()
        ' Comparing with Count - 1 also catches an index already past the end, as after Eliminar
        ' removes the last row. With lcl_Indice 2 and 2 rows left, EOF is set and nothing is
        ' loaded.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice += 1
            ' Each step reloads every field from Datos. Property edits made on the previous row
            ' and not sent with Guardar are dropped.
            CargaDatos(lcl_Indice)
        End If
    End Sub
    ''' <summary>
    ''' At index 0, or -1 on an empty load, it sets BOF and leaves the index and the fields as they
    ''' were.
    ''' </summary>
    Public Sub MovePrevious()
        ' An index past the end is not caught here. With 2 rows and lcl_Indice 5, the index drops
        ' to 4 and CargaDatos clears the fields, since row 4 does not exist.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice -= 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Public Sub MoveLast()
        ' An empty Datos sets BOF and EOF together and leaves lcl_Indice and the fields alone.
        If Datos.Rows.Count = 0 Then
            ' BOF and EOF both True happens only here and in MoveFirst on an empty Datos. MoveNext
            ' and MovePrevious set at most one of the two.
            lcl_BOF = True
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            ' Count is read at call time, so rows appended by Agregar are reached. After one
            ' insert into a 3-row Datos, this index is 3.
            lcl_Indice = Datos.Rows.Count - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Public Sub MoveFirst()
        ' Same empty-table rule as MoveLast.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            ' Index 0 is the first row of Datos.Rows, in the order the rows were filled and
            ' appended, not the first row of any sorted view.
            lcl_Indice = 0
            CargaDatos(lcl_Indice)
        End If
    End Sub
    ''' <summary>
    ''' Resets every field to its type default. Date fields become Nothing, which for Date is
    ''' DateTime.MinValue, and SEMILLA becomes 0.
    ''' </summary>
    Private Sub LimpiaDatos()
        ' Only the row fields are reset. Datos, lcl_Indice, lcl_Nuevo and the BOF and EOF flags
        ' keep their values.
        lcl_IDMAEDDO = 0
        lcl_IDMAEEDO = 0
        lcl_ARCHIRST = ""
        lcl_IDRST = 0
        lcl_EMPRESA = ""
        lcl_TIDO = ""
        lcl_NUDO = ""
        lcl_ENDO = ""
        lcl_SUENDO = ""
        lcl_ENDOFI = ""
        lcl_LILG = ""
        lcl_NULIDO = ""
        lcl_SULIDO = ""
        lcl_LUVTLIDO = ""
        lcl_BOSULIDO = ""
        lcl_KOFULIDO = ""
        lcl_NULILG = ""
        lcl_PRCT = False
        lcl_TICT = ""
        lcl_TIPR = ""
        lcl_NUSEPR = ""
        lcl_KOPRCT = ""
        lcl_UDTRPR = 0
        lcl_RLUDPR = 0
        lcl_CAPRCO1 = 0
        lcl_CAPRAD1 = 0
        lcl_CAPREX1 = 0
        lcl_CAPRNC1 = 0
        lcl_UD01PR = ""
        lcl_CAPRCO2 = 0
        lcl_CAPRAD2 = 0
        lcl_CAPREX2 = 0
        lcl_CAPRNC2 = 0
        lcl_UD02PR = ""
        lcl_KOLTPR = ""
        lcl_MOPPPR = ""
        lcl_TIMOPPPR = ""
        lcl_TAMOPPPR = 0
        lcl_PPPRNELT = 0
        lcl_PPPRNE = 0
        lcl_PPPRBRLT = 0
        lcl_PPPRBR = 0
        lcl_NUDTLI = 0
        lcl_PODTGLLI = 0
        lcl_VADTNELI = 0
        lcl_VADTBRLI = 0
        lcl_POIVLI = 0
        lcl_VAIVLI = 0
        lcl_NUIMLI = 0
        lcl_POIMGLLI = 0
        lcl_VAIMLI = 0
        lcl_VANELI = 0
        lcl_VABRLI = 0
        lcl_TIGELI = ""
        lcl_EMPREPA = ""
        lcl_TIDOPA = ""
        lcl_NUDOPA = ""
        lcl_ENDOPA = ""
        lcl_NULIDOPA = ""
        lcl_LLEVADESP = 0
        lcl_FEEMLI = Nothing
        lcl_FEERLI = Nothing
        lcl_PPPRPM = 0
        lcl_OPERACION = ""
        lcl_CODMAQ = ""
        lcl_ESLIDO = ""
        lcl_PPPRNERE1 = 0
        lcl_PPPRNERE2 = 0
        lcl_ESFALI = ""
        lcl_CAFACO = 0
        lcl_CAFAAD = 0
        lcl_CAFAEX = 0
        lcl_CMLIDO = 0
        lcl_NULOTE = ""
        lcl_FVENLOTE = Nothing
        lcl_ARPROD = ""
        lcl_NULIPROD = ""
        lcl_NUCOCO = ""
        lcl_NULICO = ""
        lcl_PERIODO = ""
        lcl_FCRELOTE = Nothing
        lcl_SUBLOTE = ""
        lcl_NOKOPR = ""
        lcl_ALTERNAT = ""
        lcl_PRENDIDO = False
        lcl_OBSERVA = ""
        lcl_KOFUAULIDO = ""
        lcl_KOOPLIDO = ""
        lcl_MGLTPR = 0
        lcl_PPOPPR = 0
        lcl_TIPOMG = 0
        lcl_ESPRODLI = ""
        lcl_CAPRODCO = 0
        lcl_CAPRODAD = 0
        lcl_CAPRODEX = 0
        lcl_CAPRODRE = 0
        lcl_TASADORIG = 0
        lcl_CUOGASDIF = 0
        lcl_SEMILLA = Nothing
        lcl_PROYECTO = ""
        lcl_POTENCIA = 0
        lcl_HUMEDAD = 0
        lcl_IDTABITPRE = 0
        lcl_IDODDGDV = 0
        lcl_LINCONDESP = False
        lcl_PODEIVLI = 0
        lcl_VADEIVLI = 0
        lcl_PRIIDETIQ = 0
        lcl_KOLORESCA = ""
        lcl_KOENVASE = ""
        lcl_PPPRPMSUC = 0
        lcl_PPPRPMIFRS = 0
        lcl_COSTOTRIB = 0
        lcl_COSTOIFRS = 0
        lcl_SUENDOFI = ""
        lcl_COMISION = 0
        lcl_FLUVTCALZA = ""
        lcl_FEERLIMODI = Nothing
    End Sub
    ''' <summary>
    ''' Setting the key does not move lcl_Indice or reload the fields. It only decides which row the
    ''' next Guardar or Eliminar addresses by key.
    ''' </summary>
    Public Property IDMAEDDO() As Int32
        Get
            IDMAEDDO = lcl_IDMAEDDO
        End Get
        Set(ByVal value As Int32)
            lcl_IDMAEDDO = value

        End Set
    End Property
    Public Property IDMAEEDO() As Int32
        Get
            IDMAEEDO = lcl_IDMAEEDO
        End Get
        Set(ByVal value As Int32)
            lcl_IDMAEEDO = value

        End Set
    End Property
    ''' <summary>
    ''' There is no length or content check. A string longer than its column reaches SQL Server as
    ''' written, and the INSERT or UPDATE fails there, ending in a message box and a return of 0.
    ''' </summary>
    Public Property ARCHIRST() As String
        Get
            ARCHIRST = lcl_ARCHIRST
        End Get
        Set(ByVal value As String)
            lcl_ARCHIRST = value

        End Set
    End Property
    Public Property IDRST() As Int32
        Get
            IDRST = lcl_IDRST
        End Get
        Set(ByVal value As Int32)
            lcl_IDRST = value

        End Set
    End Property
    Public Property EMPRESA() As String
        Get
            EMPRESA = lcl_EMPRESA
        End Get
        Set(ByVal value As String)
            lcl_EMPRESA = value

        End Set
    End Property
    Public Property TIDO() As String
        Get
            TIDO = lcl_TIDO
        End Get
        Set(ByVal value As String)
            lcl_TIDO = value

        End Set
    End Property
    Public Property NUDO() As String
        Get
            NUDO = lcl_NUDO
        End Get
        Set(ByVal value As String)
            lcl_NUDO = value

        End Set
    End Property
    Public Property ENDO() As String
        Get
            ENDO = lcl_ENDO
        End Get
        Set(ByVal value As String)
            lcl_ENDO = value

        End Set
    End Property
    Public Property SUENDO() As String
        Get
            SUENDO = lcl_SUENDO
        End Get
        Set(ByVal value As String)
            lcl_SUENDO = value

        End Set
    End Property
    Public Property ENDOFI() As String
        Get
            ENDOFI = lcl_ENDOFI
        End Get
        Set(ByVal value As String)
            lcl_ENDOFI = value

        End Set
    End Property
    Public Property LILG() As String
        Get
            LILG = lcl_LILG
        End Get
        Set(ByVal value As String)
            lcl_LILG = value

        End Set
    End Property
    Public Property NULIDO() As String
        Get
            NULIDO = lcl_NULIDO
        End Get
        Set(ByVal value As String)
            lcl_NULIDO = value

        End Set
    End Property
    Public Property SULIDO() As String
        Get
            SULIDO = lcl_SULIDO
        End Get
        Set(ByVal value As String)
            lcl_SULIDO = value

        End Set
    End Property
    Public Property LUVTLIDO() As String
        Get
            LUVTLIDO = lcl_LUVTLIDO
        End Get
        Set(ByVal value As String)
            lcl_LUVTLIDO = value

        End Set
    End Property
    Public Property BOSULIDO() As String
        Get
            BOSULIDO = lcl_BOSULIDO
        End Get
        Set(ByVal value As String)
            lcl_BOSULIDO = value

        End Set
    End Property
    Public Property KOFULIDO() As String
        Get
            KOFULIDO = lcl_KOFULIDO
        End Get
        Set(ByVal value As String)
            lcl_KOFULIDO = value

        End Set
    End Property
    Public Property NULILG() As String
        Get
            NULILG = lcl_NULILG
        End Get
        Set(ByVal value As String)
            lcl_NULILG = value

        End Set
    End Property
    Public Property PRCT() As Boolean
        Get
            PRCT = lcl_PRCT
        End Get
        Set(ByVal value As Boolean)
            lcl_PRCT = value

        End Set
    End Property
    Public Property TICT() As String
        Get
            TICT = lcl_TICT
        End Get
        Set(ByVal value As String)
            lcl_TICT = value

        End Set
    End Property
    Public Property TIPR() As String
        Get
            TIPR = lcl_TIPR
        End Get
        Set(ByVal value As String)
            lcl_TIPR = value

        End Set
    End Property
    Public Property NUSEPR() As String
        Get
            NUSEPR = lcl_NUSEPR
        End Get
        Set(ByVal value As String)
            lcl_NUSEPR = value

        End Set
    End Property
    Public Property KOPRCT() As String
        Get
            KOPRCT = lcl_KOPRCT
        End Get
        Set(ByVal value As String)
            lcl_KOPRCT = value

        End Set
    End Property
    Public Property UDTRPR() As Double
        Get
            UDTRPR = lcl_UDTRPR
        End Get
        Set(ByVal value As Double)
            lcl_UDTRPR = value

        End Set
    End Property
    Public Property RLUDPR() As Double
        Get
            RLUDPR = lcl_RLUDPR
        End Get
        Set(ByVal value As Double)
            lcl_RLUDPR = value

        End Set
    End Property
    Public Property CAPRCO1() As Double
        Get
            CAPRCO1 = lcl_CAPRCO1
        End Get
        Set(ByVal value As Double)
            lcl_CAPRCO1 = value

        End Set
    End Property
    Public Property CAPRAD1() As Double
        Get
            CAPRAD1 = lcl_CAPRAD1
        End Get
        Set(ByVal value As Double)
            lcl_CAPRAD1 = value

        End Set
    End Property
    Public Property CAPREX1() As Double
        Get
            CAPREX1 = lcl_CAPREX1
        End Get
        Set(ByVal value As Double)
            lcl_CAPREX1 = value

        End Set
    End Property
    Public Property CAPRNC1() As Double
        Get
            CAPRNC1 = lcl_CAPRNC1
        End Get
        Set(ByVal value As Double)
            lcl_CAPRNC1 = value

        End Set
    End Property
    Public Property UD01PR() As String
        Get
            UD01PR = lcl_UD01PR
        End Get
        Set(ByVal value As String)
            lcl_UD01PR = value

        End Set
    End Property
    Public Property CAPRCO2() As Double
        Get
            CAPRCO2 = lcl_CAPRCO2
        End Get
        Set(ByVal value As Double)
            lcl_CAPRCO2 = value

        End Set
    End Property
    Public Property CAPRAD2() As Double
        Get
            CAPRAD2 = lcl_CAPRAD2
        End Get
        Set(ByVal value As Double)
            lcl_CAPRAD2 = value

        End Set
    End Property
    Public Property CAPREX2() As Double
        Get
            CAPREX2 = lcl_CAPREX2
        End Get
        Set(ByVal value As Double)
            lcl_CAPREX2 = value

        End Set
    End Property
    Public Property CAPRNC2() As Double
        Get
            CAPRNC2 = lcl_CAPRNC2
        End Get
        Set(ByVal value As Double)
            lcl_CAPRNC2 = value

        End Set
    End Property
    Public Property UD02PR() As String
        Get
            UD02PR = lcl_UD02PR
        End Get
        Set(ByVal value As String)
            lcl_UD02PR = value

        End Set
    End Property
    Public Property KOLTPR() As String
        Get
            KOLTPR = lcl_KOLTPR
        End Get
        Set(ByVal value As String)
            lcl_KOLTPR = value

        End Set
    End Property
    Public Property MOPPPR() As String
        Get
            MOPPPR = lcl_MOPPPR
        End Get
        Set(ByVal value As String)
            lcl_MOPPPR = value

        End Set
    End Property
    Public Property TIMOPPPR() As String
        Get
            TIMOPPPR = lcl_TIMOPPPR
        End Get
        Set(ByVal value As String)
            lcl_TIMOPPPR = value

        End Set
    End Property
    Public Property TAMOPPPR() As Double
        Get
            TAMOPPPR = lcl_TAMOPPPR
        End Get
        Set(ByVal value As Double)
            lcl_TAMOPPPR = value

        End Set
    End Property
    Public Property PPPRNELT() As Double
        Get
            PPPRNELT = lcl_PPPRNELT
        End Get
        Set(ByVal value As Double)
            lcl_PPPRNELT = value

        End Set
    End Property
    Public Property PPPRNE() As Double
        Get
            PPPRNE = lcl_PPPRNE
        End Get
        Set(ByVal value As Double)
            lcl_PPPRNE = value

        End Set
    End Property
    Public Property PPPRBRLT() As Double
        Get
            PPPRBRLT = lcl_PPPRBRLT
        End Get
        Set(ByVal value As Double)
            lcl_PPPRBRLT = value

        End Set
    End Property
    Public Property PPPRBR() As Double
        Get
            PPPRBR = lcl_PPPRBR
        End Get
        Set(ByVal value As Double)
            lcl_PPPRBR = value

        End Set
    End Property
    Public Property NUDTLI() As Double
        Get
            NUDTLI = lcl_NUDTLI
        End Get
        Set(ByVal value As Double)
            lcl_NUDTLI = value

        End Set
    End Property
    Public Property PODTGLLI() As Double
        Get
            PODTGLLI = lcl_PODTGLLI
        End Get
        Set(ByVal value As Double)
            lcl_PODTGLLI = value

        End Set
    End Property
    Public Property VADTNELI() As Double
        Get
            VADTNELI = lcl_VADTNELI
        End Get
        Set(ByVal value As Double)
            lcl_VADTNELI = value

        End Set
    End Property
    Public Property VADTBRLI() As Double
        Get
            VADTBRLI = lcl_VADTBRLI
        End Get
        Set(ByVal value As Double)
            lcl_VADTBRLI = value

        End Set
    End Property
    Public Property POIVLI() As Double
        Get
            POIVLI = lcl_POIVLI
        End Get
        Set(ByVal value As Double)
            lcl_POIVLI = value

        End Set
    End Property
    Public Property VAIVLI() As Double
        Get
            VAIVLI = lcl_VAIVLI
        End Get
        Set(ByVal value As Double)
            lcl_VAIVLI = value

        End Set
    End Property
    Public Property NUIMLI() As Double
        Get
            NUIMLI = lcl_NUIMLI
        End Get
        Set(ByVal value As Double)
            lcl_NUIMLI = value

        End Set
    End Property
    Public Property POIMGLLI() As Double
        Get
            POIMGLLI = lcl_POIMGLLI
        End Get
        Set(ByVal value As Double)
            lcl_POIMGLLI = value

        End Set
    End Property
    Public Property VAIMLI() As Double
        Get
            VAIMLI = lcl_VAIMLI
        End Get
        Set(ByVal value As Double)
            lcl_VAIMLI = value

        End Set
    End Property
    Public Property VANELI() As Double
        Get
            VANELI = lcl_VANELI
        End Get
        Set(ByVal value As Double)
            lcl_VANELI = value

        End Set
    End Property
    Public Property VABRLI() As Double
        Get
            VABRLI = lcl_VABRLI
        End Get
        Set(ByVal value As Double)
            lcl_VABRLI = value

        End Set
    End Property
    Public Property TIGELI() As String
        Get
            TIGELI = lcl_TIGELI
        End Get
        Set(ByVal value As String)
            lcl_TIGELI = value

        End Set
    End Property
    Public Property EMPREPA() As String
        Get
            EMPREPA = lcl_EMPREPA
        End Get
        Set(ByVal value As String)
            lcl_EMPREPA = value

        End Set
    End Property
    Public Property TIDOPA() As String
        Get
            TIDOPA = lcl_TIDOPA
        End Get
        Set(ByVal value As String)
            lcl_TIDOPA = value

        End Set
    End Property
    Public Property NUDOPA() As String
        Get
            NUDOPA = lcl_NUDOPA
        End Get
        Set(ByVal value As String)
            lcl_NUDOPA = value

        End Set
    End Property
    Public Property ENDOPA() As String
        Get
            ENDOPA = lcl_ENDOPA
        End Get
        Set(ByVal value As String)
            lcl_ENDOPA = value

        End Set
    End Property
    Public Property NULIDOPA() As String
        Get
            NULIDOPA = lcl_NULIDOPA
        End Get
        Set(ByVal value As String)
            lcl_NULIDOPA = value

        End Set
    End Property
    Public Property LLEVADESP() As Double
        Get
            LLEVADESP = lcl_LLEVADESP
        End Get
        Set(ByVal value As Double)
            lcl_LLEVADESP = value

        End Set
    End Property
    Public Property FEEMLI() As Date
        Get
            FEEMLI = lcl_FEEMLI
        End Get
        Set(ByVal value As Date)
            ' Any Date is accepted. The SQL format has no time-zone part, so the Kind of the value
            ' is ignored and only its year-to-second digits are written.
            lcl_FEEMLI = value

        End Set
    End Property
    Public Property FEERLI() As Date
        Get
            FEERLI = lcl_FEERLI
        End Get
        Set(ByVal value As Date)
            lcl_FEERLI = value

        End Set
    End Property
    Public Property PPPRPM() As Double
        Get
            PPPRPM = lcl_PPPRPM
        End Get
        Set(ByVal value As Double)
            lcl_PPPRPM = value

        End Set
    End Property
    Public Property OPERACION() As String
        Get
            OPERACION = lcl_OPERACION
        End Get
        Set(ByVal value As String)
            lcl_OPERACION = value

        End Set
    End Property
    Public Property CODMAQ() As String
        Get
            CODMAQ = lcl_CODMAQ
        End Get
        Set(ByVal value As String)
            lcl_CODMAQ = value

        End Set
    End Property
    Public Property ESLIDO() As String
        Get
            ESLIDO = lcl_ESLIDO
        End Get
        Set(ByVal value As String)
            lcl_ESLIDO = value

        End Set
    End Property
    Public Property PPPRNERE1() As Double
        Get
            PPPRNERE1 = lcl_PPPRNERE1
        End Get
        Set(ByVal value As Double)
            lcl_PPPRNERE1 = value

        End Set
    End Property
    Public Property PPPRNERE2() As Double
        Get
            PPPRNERE2 = lcl_PPPRNERE2
        End Get
        Set(ByVal value As Double)
            lcl_PPPRNERE2 = value

        End Set
    End Property
    Public Property ESFALI() As String
        Get
            ESFALI = lcl_ESFALI
        End Get
        Set(ByVal value As String)
            lcl_ESFALI = value

        End Set
    End Property
    Public Property CAFACO() As Double
        Get
            CAFACO = lcl_CAFACO
        End Get
        Set(ByVal value As Double)
            lcl_CAFACO = value

        End Set
    End Property
    Public Property CAFAAD() As Double
        Get
            CAFAAD = lcl_CAFAAD
        End Get
        Set(ByVal value As Double)
            lcl_CAFAAD = value

        End Set
    End Property
    Public Property CAFAEX() As Double
        Get
            CAFAEX = lcl_CAFAEX
        End Get
        Set(ByVal value As Double)
            lcl_CAFAEX = value

        End Set
    End Property
    Public Property CMLIDO() As Double
        Get
            CMLIDO = lcl_CMLIDO
        End Get
        Set(ByVal value As Double)
            lcl_CMLIDO = value

        End Set
    End Property
    Public Property NULOTE() As String
        Get
            NULOTE = lcl_NULOTE
        End Get
        Set(ByVal value As String)
            lcl_NULOTE = value

        End Set
    End Property
    Public Property FVENLOTE() As Date
        Get
            FVENLOTE = lcl_FVENLOTE
        End Get
        Set(ByVal value As Date)
            lcl_FVENLOTE = value

        End Set
    End Property
    Public Property ARPROD() As String
        Get
            ARPROD = lcl_ARPROD
        End Get
        Set(ByVal value As String)
            lcl_ARPROD = value

        End Set
    End Property
    Public Property NULIPROD() As String
        Get
            NULIPROD = lcl_NULIPROD
        End Get
        Set(ByVal value As String)
            lcl_NULIPROD = value

        End Set
    End Property
    Public Property NUCOCO() As String
        Get
            NUCOCO = lcl_NUCOCO
        End Get
        Set(ByVal value As String)
            lcl_NUCOCO = value

        End Set
    End Property
    Public Property NULICO() As String
        Get
            NULICO = lcl_NULICO
        End Get
        Set(ByVal value As String)
            lcl_NULICO = value

        End Set
    End Property
    Public Property PERIODO() As String
        Get
            PERIODO = lcl_PERIODO
        End Get
        Set(ByVal value As String)
            lcl_PERIODO = value

        End Set
    End Property
    Public Property FCRELOTE() As Date
        Get
            FCRELOTE = lcl_FCRELOTE
        End Get
        Set(ByVal value As Date)
            lcl_FCRELOTE = value

        End Set
    End Property
    Public Property SUBLOTE() As String
        Get
            SUBLOTE = lcl_SUBLOTE
        End Get
        Set(ByVal value As String)
            lcl_SUBLOTE = value

        End Set
    End Property
    Public Property NOKOPR() As String
        Get
            NOKOPR = lcl_NOKOPR
        End Get
        Set(ByVal value As String)
            lcl_NOKOPR = value

        End Set
    End Property
    Public Property ALTERNAT() As String
        Get
            ALTERNAT = lcl_ALTERNAT
        End Get
        Set(ByVal value As String)
            lcl_ALTERNAT = value

        End Set
    End Property
    Public Property PRENDIDO() As Boolean
        Get
            PRENDIDO = lcl_PRENDIDO
        End Get
        Set(ByVal value As Boolean)
            lcl_PRENDIDO = value

        End Set
    End Property
    Public Property OBSERVA() As String
        Get
            OBSERVA = lcl_OBSERVA
        End Get
        Set(ByVal value As String)
            lcl_OBSERVA = value

        End Set
    End Property
    Public Property KOFUAULIDO() As String
        Get
            KOFUAULIDO = lcl_KOFUAULIDO
        End Get
        Set(ByVal value As String)
            lcl_KOFUAULIDO = value

        End Set
    End Property
    Public Property KOOPLIDO() As String
        Get
            KOOPLIDO = lcl_KOOPLIDO
        End Get
        Set(ByVal value As String)
            lcl_KOOPLIDO = value

        End Set
    End Property
    Public Property MGLTPR() As Double
        Get
            MGLTPR = lcl_MGLTPR
        End Get
        Set(ByVal value As Double)
            lcl_MGLTPR = value

        End Set
    End Property
    Public Property PPOPPR() As Double
        Get
            PPOPPR = lcl_PPOPPR
        End Get
        Set(ByVal value As Double)
            lcl_PPOPPR = value

        End Set
    End Property
    Public Property TIPOMG() As Double
        Get
            TIPOMG = lcl_TIPOMG
        End Get
        Set(ByVal value As Double)
            lcl_TIPOMG = value

        End Set
    End Property
    Public Property ESPRODLI() As String
        Get
            ESPRODLI = lcl_ESPRODLI
        End Get
        Set(ByVal value As String)
            lcl_ESPRODLI = value

        End Set
    End Property
    Public Property CAPRODCO() As Double
        Get
            CAPRODCO = lcl_CAPRODCO
        End Get
        Set(ByVal value As Double)
            lcl_CAPRODCO = value

        End Set
    End Property
    Public Property CAPRODAD() As Double
        Get
            CAPRODAD = lcl_CAPRODAD
        End Get
        Set(ByVal value As Double)
            lcl_CAPRODAD = value

        End Set
    End Property
    Public Property CAPRODEX() As Double
        Get
            CAPRODEX = lcl_CAPRODEX
        End Get
        Set(ByVal value As Double)
            lcl_CAPRODEX = value

        End Set
    End Property
    Public Property CAPRODRE() As Double
        Get
            CAPRODRE = lcl_CAPRODRE
        End Get
        Set(ByVal value As Double)
            lcl_CAPRODRE = value

        End Set
    End Property
    Public Property TASADORIG() As Double
        Get
            TASADORIG = lcl_TASADORIG
        End Get
        Set(ByVal value As Double)
            lcl_TASADORIG = value

        End Set
    End Property
    Public Property CUOGASDIF() As Int32
        Get
            CUOGASDIF = lcl_CUOGASDIF
        End Get
        Set(ByVal value As Int32)
            lcl_CUOGASDIF = value

        End Set
    End Property
    ''' <summary>
    ''' ToString keeps a Decimal's scale, so 2.50D goes into the SQL text as 2.50. Datos receives
    ''' the Decimal value itself.
    ''' </summary>
    Public Property SEMILLA() As Decimal
        Get
            SEMILLA = lcl_SEMILLA
        End Get
        Set(ByVal value As Decimal)
            lcl_SEMILLA = value

        End Set
    End Property
    Public Property PROYECTO() As String
        Get
            PROYECTO = lcl_PROYECTO
        End Get
        Set(ByVal value As String)
            lcl_PROYECTO = value

        End Set
    End Property
    Public Property POTENCIA() As Double
        Get
            POTENCIA = lcl_POTENCIA
        End Get
        Set(ByVal value As Double)
            lcl_POTENCIA = value

        End Set
    End Property
    Public Property HUMEDAD() As Double
        Get
            HUMEDAD = lcl_HUMEDAD
        End Get
        Set(ByVal value As Double)
            lcl_HUMEDAD = value

        End Set
    End Property
    Public Property IDTABITPRE() As Int32
        Get
            IDTABITPRE = lcl_IDTABITPRE
        End Get
        Set(ByVal value As Int32)
            lcl_IDTABITPRE = value

        End Set
    End Property
    Public Property IDODDGDV() As Int32
        Get
            IDODDGDV = lcl_IDODDGDV
        End Get
        Set(ByVal value As Int32)
            lcl_IDODDGDV = value

        End Set
    End Property
    Public Property LINCONDESP() As Boolean
        Get
            LINCONDESP = lcl_LINCONDESP
        End Get
        Set(ByVal value As Boolean)
            lcl_LINCONDESP = value

        End Set
    End Property
    Public Property PODEIVLI() As Double
        Get
            PODEIVLI = lcl_PODEIVLI
        End Get
        Set(ByVal value As Double)
            lcl_PODEIVLI = value

        End Set
    End Property
    Public Property VADEIVLI() As Double
        Get
            VADEIVLI = lcl_VADEIVLI
        End Get
        Set(ByVal value As Double)
            lcl_VADEIVLI = value

        End Set
    End Property
    Public Property PRIIDETIQ() As Int32
        Get
            PRIIDETIQ = lcl_PRIIDETIQ
        End Get
        Set(ByVal value As Int32)
            lcl_PRIIDETIQ = value

        End Set
    End Property
    Public Property KOLORESCA() As String
        Get
            KOLORESCA = lcl_KOLORESCA
        End Get
        Set(ByVal value As String)
            lcl_KOLORESCA = value

        End Set
    End Property
    Public Property KOENVASE() As String
        Get
            KOENVASE = lcl_KOENVASE
        End Get
        Set(ByVal value As String)
            lcl_KOENVASE = value

        End Set
    End Property
    Public Property PPPRPMSUC() As Double
        Get
            PPPRPMSUC = lcl_PPPRPMSUC
        End Get
        Set(ByVal value As Double)
            lcl_PPPRPMSUC = value

        End Set
    End Property
    Public Property PPPRPMIFRS() As Double
        Get
            PPPRPMIFRS = lcl_PPPRPMIFRS
        End Get
        Set(ByVal value As Double)
            lcl_PPPRPMIFRS = value

        End Set
    End Property
    Public Property COSTOTRIB() As Double
        Get
            COSTOTRIB = lcl_COSTOTRIB
        End Get
        Set(ByVal value As Double)
            lcl_COSTOTRIB = value

        End Set
    End Property
    Public Property COSTOIFRS() As Double
        Get
            COSTOIFRS = lcl_COSTOIFRS
        End Get
        Set(ByVal value As Double)
            lcl_COSTOIFRS = value

        End Set
    End Property
    Public Property SUENDOFI() As String
        Get
            SUENDOFI = lcl_SUENDOFI
        End Get
        Set(ByVal value As String)
            lcl_SUENDOFI = value

        End Set
    End Property
    Public Property COMISION() As Double
        Get
            COMISION = lcl_COMISION
        End Get
        Set(ByVal value As Double)
            lcl_COMISION = value

        End Set
    End Property
    Public Property FLUVTCALZA() As String
        Get
            FLUVTCALZA = lcl_FLUVTCALZA
        End Get
        Set(ByVal value As String)
            lcl_FLUVTCALZA = value

        End Set
    End Property
    Public Property FEERLIMODI() As Date
        Get
            FEERLIMODI = lcl_FEERLIMODI
        End Get
        Set(ByVal value As Date)
            lcl_FEERLIMODI = value

        End Set
    End Property


    ''' <summary>
    ''' Snapshot from the last RecargaDatosTabla or CuentaRegistros.
    ''' </summary>
    Public ReadOnly Property CantidadRegistros() As Int32
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property
    ''' <summary>
    ''' Read back, it gives the string as last set, rebuilt or extended. This includes any
    ''' ParametrosConexion text already appended by EjecutaQry or RecargaDatosTabla.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal vNewValue As String)
            ' The full string goes to oCon as given; the builder only pulls out Provider and Data
            ' Source for the other two properties. A string the builder cannot parse throws
            ' ArgumentException before oCon changes. Setting the string while oCon is open throws
            ' InvalidOperationException.
            lcl_ConnectionString = vNewValue
            Dim cn As New System.Data.OleDb.OleDbConnectionStringBuilder(vNewValue)
            ' Provider and DataSource return empty text when the string has no such key, so a
            ' plain SqlClient string leaves ProveedorDeDatos empty. Both fields are stored before
            ' oCon is assigned, so they change even if that last assignment throws.
            lcl_ProveedorDeDatos = cn.Provider
            lcl_DireccionDatos = cn.DataSource
            ' SqlConnection rejects keywords it does not know, such as Provider, with
            ' ArgumentException. By then lcl_ConnectionString already holds the new string while
            ' oCon keeps the old one.
            oCon.ConnectionString = vNewValue

        End Set
    End Property
    Public ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property
    ''' <summary>
    ''' The getter can differ from what oCon uses, because the setter stores the value here and then
    ''' removes it from the rebuilt string.
    ''' </summary>
    Public Property ProveedorDeDatos() As String
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
        Set(ByVal vNewValue As String)
            ' Rebuilds the string from Data Source alone, so any other key set through
            ' ConnectionString is dropped. SqlConnection does not accept a Provider keyword, so
            ' that key is removed.
            lcl_ProveedorDeDatos = vNewValue
            Dim cn As New System.Data.OleDb.OleDbConnectionStringBuilder
            cn.DataSource = lcl_DireccionDatos
            cn.Provider = lcl_ProveedorDeDatos
            cn.Remove("Provider")
            ' The builder's output has no trailing semicolon, so a later ParametrosConexion must
            ' begin with one. "Data Source=X" plus ";Initial Catalog=Y" gives "Data
            ' Source=X;Initial Catalog=Y", while "Initial Catalog=Y" alone would run straight into
            ' the server name.
            lcl_ConnectionString = cn.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal vNewValue As String)
            ' Same rebuild as ProveedorDeDatos, from the new Data Source.
            lcl_DireccionDatos = vNewValue
            Dim cn As New System.Data.OleDb.OleDbConnectionStringBuilder
            cn.DataSource = lcl_DireccionDatos
            cn.Provider = lcl_ProveedorDeDatos
            cn.Remove("Provider")
            lcl_ConnectionString = cn.ConnectionString
            ' Assigning while oCon is open throws InvalidOperationException, and by then both
            ' lcl_DireccionDatos and lcl_ConnectionString have already changed.
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    ''' <summary>
    ''' Held until the next EjecutaQry or RecargaDatosTabla, which appends it to the connection
    ''' string once and clears it.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            ' After EjecutaQry or RecargaDatosTabla has used the value, this reads back empty, not
            ' the text that was set.
            ParametrosConexion = lcl_ParametrosConexion
        End Get
        Set(ByVal vNewValue As String)
            lcl_ParametrosConexion = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Searches Datos only, never the database. It returns the number of matches and copies the
    ''' first match into the fields, but lcl_Indice stays where it was, so the next MoveNext goes on
    ''' from the old position. With no match, the fields keep their previous values.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        'Solo funciona para valores numericos en la clave
        Dim Resp() As DataRow
        ' EscapaTexto's doubled quotes also stand for one literal quote in DataTable expressions.
        Resp = Datos.Select("IDMAEDDO = '" & EscapaTexto(sValorClave) & "'")
        ' A result above 1 means several rows in Datos carry the value, and only the first in row
        ' order is loaded.
        Buscar = Resp.Count
        If Buscar > 0 Then
            ' IndexOf turns the matched DataRow back into the position CargaDatos needs. That
            ' position is not kept anywhere after the call.
            CargaDatos(Datos.Rows.IndexOf(Resp(0)))
        End If
    End Function
    ''' <summary>
    ''' For a text column, the comparison follows Datos.CaseSensitive, which is False on a new
    ''' DataTable unless changed. So "abc" also matches "ABC".
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim Resp() As DataRow
        ' sCampo is wrapped in brackets so a column name with spaces still works.
        Resp = Datos.Select("[" & sCampo & "] = '" & EscapaTexto(sValorClave) & "'")
        Buscar = Resp.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(Resp(0)))
        End If
    End Function
    ''' <summary>
    ''' VB picks this overload for Integer arguments and widens Short and Byte to it. A Long picks
    ''' the Int64 overload, and a Single picks the Double one.
    ''' </summary>
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim Resp() As DataRow
        ' The number is joined without quotes, so the column is compared as a number.
        Resp = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Buscar = Resp.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(Resp(0)))
        End If
    End Function
    ''' <summary>
    ''' Uses the same unquoted form as the Integer overload, for values that need 64 bits, such as
    ''' 5000000000.
    ''' </summary>
    Public Function Buscar(ByVal lValorClave As Int64, ByVal sCampo As String) As Integer
        Dim Resp() As DataRow
        Resp = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Buscar = Resp.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(Resp(0)))
        End If
    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim Resp() As DataRow
        ' The Double is turned into text with the current culture's decimal separator and then
        ' quoted, unlike the SQL builders, which pass numbers through CorrigeDecimal.
        Resp = Datos.Select("[" & sCampo & "] = '" & dValorClave & "'")
        Buscar = Resp.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(Resp(0)))
        End If
    End Function

    ''' <summary>
    ''' Takes the first column of the last row plus one, or 0 on an empty Datos; example: 41 in the
    ''' last row gives 42. It relies on the first column being numeric and on the last row holding
    ''' the highest value, which depends on the order the rows were loaded in.
    ''' </summary>
    Private Function NuevoIndice() As Int32
        Dim iIndice As Int32 = 0
        If Datos.Rows.Count = 0 Then
            iIndice = 0
        Else
            ' Item(0) is an Object, so the + 1 is late-bound and the sum is converted to Int32 on
            ' assignment. A fractional value rounds: 41.6 gives 42.6 and then 43. A null cell
            ' throws.
            iIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If

        Return iIndice
    End Function
    ''' <summary>
    ''' Returns the count ExecuteNonQuery reports for the INSERT, or 0 after an error shown in a
    ''' message box.
    ''' </summary>
    Public Function Agregar() As Integer
        ' Opened outside any Try, so a failed open reaches the caller. SQL errors are shown in a
        ' message box and return 0.
        oCon.Open()
        ' Stays 0 when the INSERT throws, and that 0 is what keeps the new row out of a non-empty
        ' Datos below.
        Dim Respuesta As Integer
        ' The adapter only carries the command. No Fill or Update runs on it; ExecuteNonQuery is
        ' called on the command directly over the already open oCon.
        Dim adapterMaeEDO As New Data.SqlClient.SqlDataAdapter("", oCon)
        Dim oRow As DataRow
        With adapterMaeEDO
            ' The column list and the VALUES list pair up by position. A new column needs a slot
            ' in both lists, a line in Guardar's SET list, a line in both row copy blocks, and
            ' lines in CargaDatos and LimpiaDatos. Text fields go through EscapaTexto and
            ' fractional numbers through CorrigeDecimal. Int32 fields are joined as VB text, and
            ' Boolean fields as -1 or 0. IDMAEDDO is sent from the field,
            ' so the caller sets a key that is not in the table yet.
            .InsertCommand = New SqlCommand("INSERT INTO MAEDDO (IDMAEDDO,IDMAEEDO,ARCHIRST,IDRST,EMPRESA,TIDO,NUDO,ENDO,SUENDO,ENDOFI,LILG,NULIDO,SULIDO,LUVTLIDO,BOSULIDO,KOFULIDO,NULILG,PRCT,TICT,TIPR,NUSEPR,KOPRCT,UDTRPR,RLUDPR,CAPRCO1,CAPRAD1,CAPREX1,CAPRNC1,UD01PR,CAPRCO2,CAPRAD2,CAPREX2,CAPRNC2,UD02PR,KOLTPR,MOPPPR,TIMOPPPR,TAMOPPPR,PPPRNELT,PPPRNE,PPPRBRLT,PPPRBR,NUDTLI,PODTGLLI,VADTNELI,VADTBRLI,POIVLI,VAIVLI,NUIMLI,POIMGLLI,VAIMLI,VANELI,VABRLI,TIGELI,EMPREPA,TIDOPA,NUDOPA,ENDOPA,NULIDOPA,LLEVADESP,FEEMLI,FEERLI,PPPRPM,OPERACION,CODMAQ,ESLIDO,PPPRNERE1,PPPRNERE2,ESFALI,CAFACO,CAFAAD,CAFAEX,CMLIDO,NULOTE,FVENLOTE,ARPROD,NULIPROD,NUCOCO,NULICO,PERIODO,FCRELOTE,SUBLOTE,NOKOPR,ALTERNAT,PRENDIDO,OBSERVA,KOFUAULIDO,KOOPLIDO,MGLTPR,PPOPPR,TIPOMG,ESPRODLI,CAPRODCO,CAPRODAD,CAPRODEX,CAPRODRE,TASADORIG,CUOGASDIF,SEMILLA,PROYECTO,POTENCIA,HUMEDAD,IDTABITPRE,IDODDGDV,LINCONDESP,PODEIVLI,VADEIVLI,PRIIDETIQ,KOLORESCA,KOENVASE,PPPRPMSUC,PPPRPMIFRS,COSTOTRIB,COSTOIFRS,SUENDOFI,COMISION,FLUVTCALZA,FEERLIMODI)VALUES(" & lcl_IDMAEDDO & "," & lcl_IDMAEEDO & ",'" & EscapaTexto(lcl_ARCHIRST) & "'," & lcl_IDRST & ",'" & EscapaTexto(lcl_EMPRESA) & "','" & EscapaTexto(lcl_TIDO) & "','" & EscapaTexto(lcl_NUDO) & "','" & EscapaTexto(lcl_ENDO) & "','" & EscapaTexto(lcl_SUENDO) & "','" & EscapaTexto(lcl_ENDOFI) & "','" & EscapaTexto(lcl_LILG) & "','" & EscapaTexto(lcl_NULIDO) & "','" & EscapaTexto(lcl_SULIDO) & "','" & EscapaTexto(lcl_LUVTLIDO) & "','" & EscapaTexto(lcl_BOSULIDO) & "','" & EscapaTexto(lcl_KOFULIDO) & "','" & EscapaTexto(lcl_NULILG) & "'," & CInt(lcl_PRCT).ToString & ",'" & EscapaTexto(lcl_TICT) & "','" & EscapaTexto(lcl_TIPR) & "','" & EscapaTexto(lcl_NUSEPR) & "','" & EscapaTexto(lcl_KOPRCT) & "'," & CorrigeDecimal(lcl_UDTRPR) & "," & CorrigeDecimal(lcl_RLUDPR) & "," & CorrigeDecimal(lcl_CAPRCO1) & "," & CorrigeDecimal(lcl_CAPRAD1) & "," & CorrigeDecimal(lcl_CAPREX1) & "," & CorrigeDecimal(lcl_CAPRNC1) & ",'" & EscapaTexto(lcl_UD01PR) & "'," & CorrigeDecimal(lcl_CAPRCO2) & "," & CorrigeDecimal(lcl_CAPRAD2) & "," & CorrigeDecimal(lcl_CAPREX2) & "," & CorrigeDecimal(lcl_CAPRNC2) & ",'" & EscapaTexto(lcl_UD02PR) & "','" & EscapaTexto(lcl_KOLTPR) & "','" & EscapaTexto(lcl_MOPPPR) & "','" & EscapaTexto(lcl_TIMOPPPR) & "'," & CorrigeDecimal(lcl_TAMOPPPR) & "," & CorrigeDecimal(lcl_PPPRNELT) & "," & CorrigeDecimal(lcl_PPPRNE) & "," & CorrigeDecimal(lcl_PPPRBRLT) & "," & CorrigeDecimal(lcl_PPPRBR) & "," & CorrigeDecimal(lcl_NUDTLI) & "," & CorrigeDecimal(lcl_PODTGLLI) & "," & CorrigeDecimal(lcl_VADTNELI) & "," & CorrigeDecimal(lcl_VADTBRLI) & "," & CorrigeDecimal(lcl_POIVLI) & "," & CorrigeDecimal(lcl_VAIVLI) & "," & CorrigeDecimal(lcl_NUIMLI) & "," & CorrigeDecimal(lcl_POIMGLLI) & "," & CorrigeDecimal(lcl_VAIMLI) & "," & CorrigeDecimal(lcl_VANELI) & "," & CorrigeDecimal(lcl_VABRLI) & ",'" & EscapaTexto(lcl_TIGELI) & "','" & EscapaTexto(lcl_EMPREPA) & "','" & EscapaTexto(lcl_TIDOPA) & "','" & EscapaTexto(lcl_NUDOPA) & "','" & EscapaTexto(lcl_ENDOPA) & "','" & EscapaTexto(lcl_NULIDOPA) & "'," & CorrigeDecimal(lcl_LLEVADESP) & ",'" & lcl_FEEMLI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','" & lcl_FEERLI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'," & CorrigeDecimal(lcl_PPPRPM) & ",'" & EscapaTexto(lcl_OPERACION) & "','" & EscapaTexto(lcl_CODMAQ) & "','" & EscapaTexto(lcl_ESLIDO) & "'," & CorrigeDecimal(lcl_PPPRNERE1) & "," & CorrigeDecimal(lcl_PPPRNERE2) & ",'" & EscapaTexto(lcl_ESFALI) & "'," & CorrigeDecimal(lcl_CAFACO) & "," & CorrigeDecimal(lcl_CAFAAD) & "," & CorrigeDecimal(lcl_CAFAEX) & "," & CorrigeDecimal(lcl_CMLIDO) & ",'" & EscapaTexto(lcl_NULOTE) & "','" & lcl_FVENLOTE.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','" & EscapaTexto(lcl_ARPROD) & "','" & EscapaTexto(lcl_NULIPROD) & "','" & EscapaTexto(lcl_NUCOCO) & "','" & EscapaTexto(lcl_NULICO) & "','" & EscapaTexto(lcl_PERIODO) & "','" & lcl_FCRELOTE.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','" & EscapaTexto(lcl_SUBLOTE) & "','" & EscapaTexto(lcl_NOKOPR) & "','" & EscapaTexto(lcl_ALTERNAT) & "'," & CInt(lcl_PRENDIDO).ToString & ",'" & EscapaTexto(lcl_OBSERVA) & "','" & EscapaTexto(lcl_KOFUAULIDO) & "','" & EscapaTexto(lcl_KOOPLIDO) & "'," & CorrigeDecimal(lcl_MGLTPR) & "," & CorrigeDecimal(lcl_PPOPPR) & "," & CorrigeDecimal(lcl_TIPOMG) & ",'" & EscapaTexto(lcl_ESPRODLI) & "'," & CorrigeDecimal(lcl_CAPRODCO) & "," & CorrigeDecimal(lcl_CAPRODAD) & "," & CorrigeDecimal(lcl_CAPRODEX) & "," & CorrigeDecimal(lcl_CAPRODRE) & "," & CorrigeDecimal(lcl_TASADORIG) & "," & lcl_CUOGASDIF & "," & CorrigeDecimal(lcl_SEMILLA.ToString) & ",'" & EscapaTexto(lcl_PROYECTO) & "'," & CorrigeDecimal(lcl_POTENCIA) & "," & CorrigeDecimal(lcl_HUMEDAD) & "," & lcl_IDTABITPRE & "," & lcl_IDODDGDV & "," & CInt(lcl_LINCONDESP).ToString & "," & CorrigeDecimal(lcl_PODEIVLI) & "," & CorrigeDecimal(lcl_VADEIVLI) & "," & lcl_PRIIDETIQ & ",'" & EscapaTexto(lcl_KOLORESCA) & "','" & EscapaTexto(lcl_KOENVASE) & "'," & CorrigeDecimal(lcl_PPPRPMSUC) & "," & CorrigeDecimal(lcl_PPPRPMIFRS) & "," & CorrigeDecimal(lcl_COSTOTRIB) & "," & CorrigeDecimal(lcl_COSTOIFRS) & ",'" & EscapaTexto(lcl_SUENDOFI) & "'," & CorrigeDecimal(lcl_COMISION) & ",'" & EscapaTexto(lcl_FLUVTCALZA) & "','" & lcl_FEERLIMODI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "')", oCon)
            ' Only the ExecuteNonQuery is guarded. The SQL text above is built first, and a string
            ' property set to Nothing has already become '' through the & joins.
            Try
                Respuesta = .InsertCommand.ExecuteNonQuery()
            Catch ex As Exception
                ' The message box blocks the calling thread until it is dismissed, with oCon still
                ' open; the Close comes after it.
                MsgBox(ex.Message)
                Respuesta = 0
            End Try

            ' Disposing the adapter leaves oCon open. The Close on the next line ends the
            ' connection.
            .Dispose()
        End With
        ' Closed before Datos is touched, so an exception while copying fields into the new row
        ' below no longer involves the connection.
        oCon.Close()
        ' A Datos that was never filled has no columns, and .Item("IDMAEDDO") on a NewRow from it
        ' would throw. So the first insert reloads the whole table instead and moves to its first
        ' row.
        If Datos.Rows.Count = 0 Then
            ' Runs whether or not the INSERT succeeded, so an empty Datos is filled from the table
            ' after any Agregar. Errors from RecargaDatosTabla reach the caller.
            RecargaDatosTabla()
            ' MoveFirst loads row 0 of the reload into the fields, replacing the values just
            ' inserted unless that row comes first. When the table was empty before the insert,
            ' the new row is the only one.
            MoveFirst()
        ElseIf Respuesta > 0 Then
            ' Datos already has rows here, so it has a schema. Each column named below must be in
            ' it, or .Item throws ArgumentException; this happens when Datos came from an
            ' EjecutaQry select of only some columns.
            oRow = Datos.NewRow
            With oRow
                .BeginEdit()
                ' Each assignment converts the value to the column's DataType, and one that cannot
                ' convert throws ArgumentException. That happens after the INSERT has already run,
                ' so the table has the row while Datos does not.
                .Item("IDMAEDDO") = lcl_IDMAEDDO
                .Item("IDMAEEDO") = lcl_IDMAEEDO
                .Item("ARCHIRST") = lcl_ARCHIRST
                .Item("IDRST") = lcl_IDRST
                .Item("EMPRESA") = lcl_EMPRESA
                .Item("TIDO") = lcl_TIDO
                .Item("NUDO") = lcl_NUDO
                .Item("ENDO") = lcl_ENDO
                .Item("SUENDO") = lcl_SUENDO
                .Item("ENDOFI") = lcl_ENDOFI
                .Item("LILG") = lcl_LILG
                .Item("NULIDO") = lcl_NULIDO
                .Item("SULIDO") = lcl_SULIDO
                .Item("LUVTLIDO") = lcl_LUVTLIDO
                .Item("BOSULIDO") = lcl_BOSULIDO
                .Item("KOFULIDO") = lcl_KOFULIDO
                .Item("NULILG") = lcl_NULILG
                .Item("PRCT") = lcl_PRCT
                .Item("TICT") = lcl_TICT
                .Item("TIPR") = lcl_TIPR
                .Item("NUSEPR") = lcl_NUSEPR
                .Item("KOPRCT") = lcl_KOPRCT
                .Item("UDTRPR") = lcl_UDTRPR
                .Item("RLUDPR") = lcl_RLUDPR
                .Item("CAPRCO1") = lcl_CAPRCO1
                .Item("CAPRAD1") = lcl_CAPRAD1
                .Item("CAPREX1") = lcl_CAPREX1
                .Item("CAPRNC1") = lcl_CAPRNC1
                .Item("UD01PR") = lcl_UD01PR
                .Item("CAPRCO2") = lcl_CAPRCO2
                .Item("CAPRAD2") = lcl_CAPRAD2
                .Item("CAPREX2") = lcl_CAPREX2
                .Item("CAPRNC2") = lcl_CAPRNC2
                .Item("UD02PR") = lcl_UD02PR
                .Item("KOLTPR") = lcl_KOLTPR
                .Item("MOPPPR") = lcl_MOPPPR
                .Item("TIMOPPPR") = lcl_TIMOPPPR
                .Item("TAMOPPPR") = lcl_TAMOPPPR
                .Item("PPPRNELT") = lcl_PPPRNELT
                .Item("PPPRNE") = lcl_PPPRNE
                .Item("PPPRBRLT") = lcl_PPPRBRLT
                .Item("PPPRBR") = lcl_PPPRBR
                .Item("NUDTLI") = lcl_NUDTLI
                .Item("PODTGLLI") = lcl_PODTGLLI
                .Item("VADTNELI") = lcl_VADTNELI
                .Item("VADTBRLI") = lcl_VADTBRLI
                .Item("POIVLI") = lcl_POIVLI
                .Item("VAIVLI") = lcl_VAIVLI
                .Item("NUIMLI") = lcl_NUIMLI
                .Item("POIMGLLI") = lcl_POIMGLLI
                .Item("VAIMLI") = lcl_VAIMLI
                .Item("VANELI") = lcl_VANELI
                .Item("VABRLI") = lcl_VABRLI
                .Item("TIGELI") = lcl_TIGELI
                .Item("EMPREPA") = lcl_EMPREPA
                .Item("TIDOPA") = lcl_TIDOPA
                .Item("NUDOPA") = lcl_NUDOPA
                .Item("ENDOPA") = lcl_ENDOPA
                .Item("NULIDOPA") = lcl_NULIDOPA
                .Item("LLEVADESP") = lcl_LLEVADESP
                ' Datos keeps the full time part here, while the INSERT sent whole seconds. So
                ' Datos and the table can differ by under a second until the next reload.
                .Item("FEEMLI") = lcl_FEEMLI
                .Item("FEERLI") = lcl_FEERLI
                .Item("PPPRPM") = lcl_PPPRPM
                .Item("OPERACION") = lcl_OPERACION
                .Item("CODMAQ") = lcl_CODMAQ
                .Item("ESLIDO") = lcl_ESLIDO
                .Item("PPPRNERE1") = lcl_PPPRNERE1
                .Item("PPPRNERE2") = lcl_PPPRNERE2
                .Item("ESFALI") = lcl_ESFALI
                .Item("CAFACO") = lcl_CAFACO
                .Item("CAFAAD") = lcl_CAFAAD
                .Item("CAFAEX") = lcl_CAFAEX
                .Item("CMLIDO") = lcl_CMLIDO
                .Item("NULOTE") = lcl_NULOTE
                .Item("FVENLOTE") = lcl_FVENLOTE
                .Item("ARPROD") = lcl_ARPROD
                .Item("NULIPROD") = lcl_NULIPROD
                .Item("NUCOCO") = lcl_NUCOCO
                .Item("NULICO") = lcl_NULICO
                .Item("PERIODO") = lcl_PERIODO
                .Item("FCRELOTE") = lcl_FCRELOTE
                .Item("SUBLOTE") = lcl_SUBLOTE
                .Item("NOKOPR") = lcl_NOKOPR
                .Item("ALTERNAT") = lcl_ALTERNAT
                .Item("PRENDIDO") = lcl_PRENDIDO
                .Item("OBSERVA") = lcl_OBSERVA
                .Item("KOFUAULIDO") = lcl_KOFUAULIDO
                .Item("KOOPLIDO") = lcl_KOOPLIDO
                .Item("MGLTPR") = lcl_MGLTPR
                .Item("PPOPPR") = lcl_PPOPPR
                .Item("TIPOMG") = lcl_TIPOMG
                .Item("ESPRODLI") = lcl_ESPRODLI
                .Item("CAPRODCO") = lcl_CAPRODCO
                .Item("CAPRODAD") = lcl_CAPRODAD
                .Item("CAPRODEX") = lcl_CAPRODEX
                .Item("CAPRODRE") = lcl_CAPRODRE
                .Item("TASADORIG") = lcl_TASADORIG
                .Item("CUOGASDIF") = lcl_CUOGASDIF
                .Item("SEMILLA") = lcl_SEMILLA
                .Item("PROYECTO") = lcl_PROYECTO
                .Item("POTENCIA") = lcl_POTENCIA
                .Item("HUMEDAD") = lcl_HUMEDAD
                .Item("IDTABITPRE") = lcl_IDTABITPRE
                .Item("IDODDGDV") = lcl_IDODDGDV
                .Item("LINCONDESP") = lcl_LINCONDESP
                .Item("PODEIVLI") = lcl_PODEIVLI
                .Item("VADEIVLI") = lcl_VADEIVLI
                .Item("PRIIDETIQ") = lcl_PRIIDETIQ
                .Item("KOLORESCA") = lcl_KOLORESCA
                .Item("KOENVASE") = lcl_KOENVASE
                .Item("PPPRPMSUC") = lcl_PPPRPMSUC
                .Item("PPPRPMIFRS") = lcl_PPPRPMIFRS
                .Item("COSTOTRIB") = lcl_COSTOTRIB
                .Item("COSTOIFRS") = lcl_COSTOIFRS
                .Item("SUENDOFI") = lcl_SUENDOFI
                .Item("COMISION") = lcl_COMISION
                .Item("FLUVTCALZA") = lcl_FLUVTCALZA
                .Item("FEERLIMODI") = lcl_FEERLIMODI
                .EndEdit()
            End With
            ' The row is added only when the INSERT succeeded. Fill sets no primary key on
            ' Datos, so a repeated IDMAEDDO is accepted here, and Guardar and Eliminar then act on
            ' the first match. The row stays in the Added state. lcl_Indice does not move to it,
            ' and lcl_CantidadRegistros is not updated until CuentaRegistros runs.
            Datos.Rows.Add(oRow)
            lcl_Nuevo = False
        End If


        ' The count comes from the database, not from Datos, so a caller can test it for 0 to
        ' detect an insert that did not happen.
        Return Respuesta
    End Function
    ''' <summary>
    ''' Returns the number of rows updated: 0 when no row had lcl_IDMAEDDO or the statement failed.
    ''' </summary>
    Public Function Guardar() As Integer
        ' Opened outside any Try, as in Agregar. A failed open reaches the caller instead of a
        ' message box, and no command is built.
        oCon.Open()
        Dim Respuesta As Integer
        ' The adapter only holds UpdateCommand. ExecuteNonQuery runs on that command directly, and
        ' the adapter is disposed before oCon closes.
        Dim adapterMaeEDO As New Data.SqlClient.SqlDataAdapter("", oCon)
        With adapterMaeEDO


            ' Every column is rewritten from the lcl_ fields, not only the ones that changed, and
            ' the row is found by lcl_IDMAEDDO, so the fields must hold the whole row first. A
            ' column that was absent from Datos when the row was loaded stays at its LimpiaDatos
            ' default, and that default is written back. Setting IDMAEDDO to another value makes
            ' this statement target that other row.
            .UpdateCommand = New SqlCommand("UPDATE MAEDDO SET MAEDDO.IDMAEDDO = " & lcl_IDMAEDDO & ", " & _
                                             "MAEDDO.IDMAEEDO = " & lcl_IDMAEEDO & ", " & _
                                             "MAEDDO.ARCHIRST = '" & EscapaTexto(lcl_ARCHIRST) & "', " & _
                                             "MAEDDO.IDRST = " & lcl_IDRST & ", " & _
                                             "MAEDDO.EMPRESA = '" & EscapaTexto(lcl_EMPRESA) & "', " & _
                                             "MAEDDO.TIDO = '" & EscapaTexto(lcl_TIDO) & "', " & _
                                             "MAEDDO.NUDO = '" & EscapaTexto(lcl_NUDO) & "', " & _
                                             "MAEDDO.ENDO = '" & EscapaTexto(lcl_ENDO) & "', " & _
                                             "MAEDDO.SUENDO = '" & EscapaTexto(lcl_SUENDO) & "', " & _
                                             "MAEDDO.ENDOFI = '" & EscapaTexto(lcl_ENDOFI) & "', " & _
                                             "MAEDDO.LILG = '" & EscapaTexto(lcl_LILG) & "', " & _
                                             "MAEDDO.NULIDO = '" & EscapaTexto(lcl_NULIDO) & "', " & _
                                             "MAEDDO.SULIDO = '" & EscapaTexto(lcl_SULIDO) & "', " & _
                                             "MAEDDO.LUVTLIDO = '" & EscapaTexto(lcl_LUVTLIDO) & "', " & _
                                             "MAEDDO.BOSULIDO = '" & EscapaTexto(lcl_BOSULIDO) & "', " & _
                                             "MAEDDO.KOFULIDO = '" & EscapaTexto(lcl_KOFULIDO) & "', " & _
                                             "MAEDDO.NULILG = '" & EscapaTexto(lcl_NULILG) & "', " & _
                                             "MAEDDO.PRCT = " & CInt(lcl_PRCT).ToString & ", " & _
                                             "MAEDDO.TICT = '" & EscapaTexto(lcl_TICT) & "', " & _
                                             "MAEDDO.TIPR = '" & EscapaTexto(lcl_TIPR) & "', " & _
                                             "MAEDDO.NUSEPR = '" & EscapaTexto(lcl_NUSEPR) & "', " & _
                                             "MAEDDO.KOPRCT = '" & EscapaTexto(lcl_KOPRCT) & "', " & _
                                             "MAEDDO.UDTRPR = " & CorrigeDecimal(lcl_UDTRPR) & ", " & _
                                             "MAEDDO.RLUDPR = " & CorrigeDecimal(lcl_RLUDPR) & ", " & _
                                             "MAEDDO.CAPRCO1 = " & CorrigeDecimal(lcl_CAPRCO1) & ", " & _
                                             "MAEDDO.CAPRAD1 = " & CorrigeDecimal(lcl_CAPRAD1) & ", " & _
                                             "MAEDDO.CAPREX1 = " & CorrigeDecimal(lcl_CAPREX1) & ", " & _
                                             "MAEDDO.CAPRNC1 = " & CorrigeDecimal(lcl_CAPRNC1) & ", " & _
                                             "MAEDDO.UD01PR = '" & EscapaTexto(lcl_UD01PR) & "', " & _
                                             "MAEDDO.CAPRCO2 = " & CorrigeDecimal(lcl_CAPRCO2) & ", " & _
                                             "MAEDDO.CAPRAD2 = " & CorrigeDecimal(lcl_CAPRAD2) & ", " & _
                                             "MAEDDO.CAPREX2 = " & CorrigeDecimal(lcl_CAPREX2) & ", " & _
                                             "MAEDDO.CAPRNC2 = " & CorrigeDecimal(lcl_CAPRNC2) & ", " & _
                                             "MAEDDO.UD02PR = '" & EscapaTexto(lcl_UD02PR) & "', " & _
                                             "MAEDDO.KOLTPR = '" & EscapaTexto(lcl_KOLTPR) & "', " & _
                                             "MAEDDO.MOPPPR = '" & EscapaTexto(lcl_MOPPPR) & "', " & _
                                             "MAEDDO.TIMOPPPR = '" & EscapaTexto(lcl_TIMOPPPR) & "', " & _
                                             "MAEDDO.TAMOPPPR = " & CorrigeDecimal(lcl_TAMOPPPR) & ", " & _
                                             "MAEDDO.PPPRNELT = " & CorrigeDecimal(lcl_PPPRNELT) & ", " & _
                                             "MAEDDO.PPPRNE = " & CorrigeDecimal(lcl_PPPRNE) & ", " & _
                                             "MAEDDO.PPPRBRLT = " & CorrigeDecimal(lcl_PPPRBRLT) & ", " & _
                                             "MAEDDO.PPPRBR = " & CorrigeDecimal(lcl_PPPRBR) & ", " & _
                                             "MAEDDO.NUDTLI = " & CorrigeDecimal(lcl_NUDTLI) & ", " & _
                                             "MAEDDO.PODTGLLI = " & CorrigeDecimal(lcl_PODTGLLI) & ", " & _
                                             "MAEDDO.VADTNELI = " & CorrigeDecimal(lcl_VADTNELI) & ", " & _
                                             "MAEDDO.VADTBRLI = " & CorrigeDecimal(lcl_VADTBRLI) & ", " & _
                                             "MAEDDO.POIVLI = " & CorrigeDecimal(lcl_POIVLI) & ", " & _
                                             "MAEDDO.VAIVLI = " & CorrigeDecimal(lcl_VAIVLI) & ", " & _
                                             "MAEDDO.NUIMLI = " & CorrigeDecimal(lcl_NUIMLI) & ", " & _
                                             "MAEDDO.POIMGLLI = " & CorrigeDecimal(lcl_POIMGLLI) & ", " & _
                                             "MAEDDO.VAIMLI = " & CorrigeDecimal(lcl_VAIMLI) & ", " & _
                                             "MAEDDO.VANELI = " & CorrigeDecimal(lcl_VANELI) & ", " & _
                                             "MAEDDO.VABRLI = " & CorrigeDecimal(lcl_VABRLI) & ", " & _
                                             "MAEDDO.TIGELI = '" & EscapaTexto(lcl_TIGELI) & "', " & _
                                             "MAEDDO.EMPREPA = '" & EscapaTexto(lcl_EMPREPA) & "', " & _
                                             "MAEDDO.TIDOPA = '" & EscapaTexto(lcl_TIDOPA) & "', " & _
                                             "MAEDDO.NUDOPA = '" & EscapaTexto(lcl_NUDOPA) & "', " & _
                                             "MAEDDO.ENDOPA = '" & EscapaTexto(lcl_ENDOPA) & "', " & _
                                             "MAEDDO.NULIDOPA = '" & EscapaTexto(lcl_NULIDOPA) & "', " & _
                                             "MAEDDO.LLEVADESP = " & CorrigeDecimal(lcl_LLEVADESP) & ", " & _
                                             "MAEDDO.FEEMLI = '" & lcl_FEEMLI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', " & _
                                             "MAEDDO.FEERLI = '" & lcl_FEERLI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', " & _
                                             "MAEDDO.PPPRPM = " & CorrigeDecimal(lcl_PPPRPM) & ", " & _
                                             "MAEDDO.OPERACION = '" & EscapaTexto(lcl_OPERACION) & "', " & _
                                             "MAEDDO.CODMAQ = '" & EscapaTexto(lcl_CODMAQ) & "', " & _
                                             "MAEDDO.ESLIDO = '" & EscapaTexto(lcl_ESLIDO) & "', " & _
                                             "MAEDDO.PPPRNERE1 = " & CorrigeDecimal(lcl_PPPRNERE1) & ", " & _
                                             "MAEDDO.PPPRNERE2 = " & CorrigeDecimal(lcl_PPPRNERE2) & ", " & _
                                             "MAEDDO.ESFALI = '" & EscapaTexto(lcl_ESFALI) & "', " & _
                                             "MAEDDO.CAFACO = " & CorrigeDecimal(lcl_CAFACO) & ", " & _
                                             "MAEDDO.CAFAAD = " & CorrigeDecimal(lcl_CAFAAD) & ", " & _
                                             "MAEDDO.CAFAEX = " & CorrigeDecimal(lcl_CAFAEX) & ", " & _
                                             "MAEDDO.CMLIDO = " & CorrigeDecimal(lcl_CMLIDO) & ", " & _
                                             "MAEDDO.NULOTE = '" & EscapaTexto(lcl_NULOTE) & "', " & _
                                             "MAEDDO.FVENLOTE = '" & lcl_FVENLOTE.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', " & _
                                             "MAEDDO.ARPROD = '" & EscapaTexto(lcl_ARPROD) & "', " & _
                                             "MAEDDO.NULIPROD = '" & EscapaTexto(lcl_NULIPROD) & "', " & _
                                             "MAEDDO.NUCOCO = '" & EscapaTexto(lcl_NUCOCO) & "', " & _
                                             "MAEDDO.NULICO = '" & EscapaTexto(lcl_NULICO) & "', " & _
                                             "MAEDDO.PERIODO = '" & EscapaTexto(lcl_PERIODO) & "', " & _
                                             "MAEDDO.FCRELOTE = '" & lcl_FCRELOTE.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', " & _
                                             "MAEDDO.SUBLOTE = '" & EscapaTexto(lcl_SUBLOTE) & "', " & _
                                             "MAEDDO.NOKOPR = '" & EscapaTexto(lcl_NOKOPR) & "', " & _
                                             "MAEDDO.ALTERNAT = '" & EscapaTexto(lcl_ALTERNAT) & "', " & _
                                             "MAEDDO.PRENDIDO = " & CInt(lcl_PRENDIDO).ToString & ", " & _
                                             "MAEDDO.OBSERVA = '" & EscapaTexto(lcl_OBSERVA) & "', " & _
                                             "MAEDDO.KOFUAULIDO = '" & EscapaTexto(lcl_KOFUAULIDO) & "', " & _
                                             "MAEDDO.KOOPLIDO = '" & EscapaTexto(lcl_KOOPLIDO) & "', " & _
                                             "MAEDDO.MGLTPR = " & CorrigeDecimal(lcl_MGLTPR) & ", " & _
                                             "MAEDDO.PPOPPR = " & CorrigeDecimal(lcl_PPOPPR) & ", " & _
                                             "MAEDDO.TIPOMG = " & CorrigeDecimal(lcl_TIPOMG) & ", " & _
                                             "MAEDDO.ESPRODLI = '" & EscapaTexto(lcl_ESPRODLI) & "', " & _
                                             "MAEDDO.CAPRODCO = " & CorrigeDecimal(lcl_CAPRODCO) & ", " & _
                                             "MAEDDO.CAPRODAD = " & CorrigeDecimal(lcl_CAPRODAD) & ", " & _
                                             "MAEDDO.CAPRODEX = " & CorrigeDecimal(lcl_CAPRODEX) & ", " & _
                                             "MAEDDO.CAPRODRE = " & CorrigeDecimal(lcl_CAPRODRE) & ", " & _
                                             "MAEDDO.TASADORIG = " & CorrigeDecimal(lcl_TASADORIG) & ", " & _
                                             "MAEDDO.CUOGASDIF = " & lcl_CUOGASDIF & ", " & _
                                             "MAEDDO.SEMILLA = " & CorrigeDecimal(lcl_SEMILLA.ToString) & ", " & _
                                             "MAEDDO.PROYECTO = '" & EscapaTexto(lcl_PROYECTO) & "', " & _
                                             "MAEDDO.POTENCIA = " & CorrigeDecimal(lcl_POTENCIA) & ", " & _
                                             "MAEDDO.HUMEDAD = " & CorrigeDecimal(lcl_HUMEDAD) & ", " & _
                                             "MAEDDO.IDTABITPRE = " & lcl_IDTABITPRE & ", " & _
                                             "MAEDDO.IDODDGDV = " & lcl_IDODDGDV & ", " & _
                                             "MAEDDO.LINCONDESP = " & CInt(lcl_LINCONDESP).ToString & ", " & _
                                             "MAEDDO.PODEIVLI = " & CorrigeDecimal(lcl_PODEIVLI) & ", " & _
                                             "MAEDDO.VADEIVLI = " & CorrigeDecimal(lcl_VADEIVLI) & ", " & _
                                             "MAEDDO.PRIIDETIQ = " & lcl_PRIIDETIQ & ", " & _
                                             "MAEDDO.KOLORESCA = '" & EscapaTexto(lcl_KOLORESCA) & "', " & _
                                             "MAEDDO.KOENVASE = '" & EscapaTexto(lcl_KOENVASE) & "', " & _
                                             "MAEDDO.PPPRPMSUC = " & CorrigeDecimal(lcl_PPPRPMSUC) & ", " & _
                                             "MAEDDO.PPPRPMIFRS = " & CorrigeDecimal(lcl_PPPRPMIFRS) & ", " & _
                                             "MAEDDO.COSTOTRIB = " & CorrigeDecimal(lcl_COSTOTRIB) & ", " & _
                                             "MAEDDO.COSTOIFRS = " & CorrigeDecimal(lcl_COSTOIFRS) & ", " & _
                                             "MAEDDO.SUENDOFI = '" & EscapaTexto(lcl_SUENDOFI) & "', " & _
                                             "MAEDDO.COMISION = " & CorrigeDecimal(lcl_COMISION) & ", " & _
                                             "MAEDDO.FLUVTCALZA = '" & EscapaTexto(lcl_FLUVTCALZA) & "', " & _
                                             "MAEDDO.FEERLIMODI = '" & lcl_FEERLIMODI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' " & _
                                             "WHERE MAEDDO.IDMAEDDO = " & lcl_IDMAEDDO & "", oCon)
            Try
                Respuesta = .UpdateCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Respuesta = 0
            End Try
            .Dispose()
        End With
        oCon.Close()
        ' Returning on 0 covers both a failed UPDATE and a key with no row in the table. So Datos
        ' is patched only when the database took the change.
        If Respuesta = 0 Then Return Respuesta
        Dim fila2() As DataRow
        ' Without the row in Datos only the database is updated. The key is written in quotes,
        ' and the expression converts it to the column's type for the comparison.
        fila2 = Datos.Select("IDMAEDDO = '" & lcl_IDMAEDDO & "'")
        If fila2.Length = 0 Then Return Respuesta
        With fila2(0)
            ' BeginEdit holds back the row's change events and validation until EndEdit, so all
            ' the columns below apply as one edit.
            .BeginEdit()
            ' If the caller changed IDMAEDDO, the Select above found the row by the new key. This
            ' then writes the key over itself, and the Datos row that held the old key stays as it
            ' was.
            .Item("IDMAEDDO") = lcl_IDMAEDDO
            .Item("IDMAEEDO") = lcl_IDMAEEDO
            .Item("ARCHIRST") = lcl_ARCHIRST
            .Item("IDRST") = lcl_IDRST
            .Item("EMPRESA") = lcl_EMPRESA
            .Item("TIDO") = lcl_TIDO
            .Item("NUDO") = lcl_NUDO
            .Item("ENDO") = lcl_ENDO
            .Item("SUENDO") = lcl_SUENDO
            .Item("ENDOFI") = lcl_ENDOFI
            .Item("LILG") = lcl_LILG
            .Item("NULIDO") = lcl_NULIDO
            .Item("SULIDO") = lcl_SULIDO
            .Item("LUVTLIDO") = lcl_LUVTLIDO
            .Item("BOSULIDO") = lcl_BOSULIDO
            .Item("KOFULIDO") = lcl_KOFULIDO
            .Item("NULILG") = lcl_NULILG
            .Item("PRCT") = lcl_PRCT
            .Item("TICT") = lcl_TICT
            .Item("TIPR") = lcl_TIPR
            .Item("NUSEPR") = lcl_NUSEPR
            .Item("KOPRCT") = lcl_KOPRCT
            .Item("UDTRPR") = lcl_UDTRPR
            .Item("RLUDPR") = lcl_RLUDPR
            .Item("CAPRCO1") = lcl_CAPRCO1
            .Item("CAPRAD1") = lcl_CAPRAD1
            .Item("CAPREX1") = lcl_CAPREX1
            .Item("CAPRNC1") = lcl_CAPRNC1
            .Item("UD01PR") = lcl_UD01PR
            .Item("CAPRCO2") = lcl_CAPRCO2
            .Item("CAPRAD2") = lcl_CAPRAD2
            .Item("CAPREX2") = lcl_CAPREX2
            .Item("CAPRNC2") = lcl_CAPRNC2
            .Item("UD02PR") = lcl_UD02PR
            .Item("KOLTPR") = lcl_KOLTPR
            .Item("MOPPPR") = lcl_MOPPPR
            .Item("TIMOPPPR") = lcl_TIMOPPPR
            .Item("TAMOPPPR") = lcl_TAMOPPPR
            .Item("PPPRNELT") = lcl_PPPRNELT
            .Item("PPPRNE") = lcl_PPPRNE
            .Item("PPPRBRLT") = lcl_PPPRBRLT
            .Item("PPPRBR") = lcl_PPPRBR
            .Item("NUDTLI") = lcl_NUDTLI
            .Item("PODTGLLI") = lcl_PODTGLLI
            .Item("VADTNELI") = lcl_VADTNELI
            .Item("VADTBRLI") = lcl_VADTBRLI
            .Item("POIVLI") = lcl_POIVLI
            .Item("VAIVLI") = lcl_VAIVLI
            .Item("NUIMLI") = lcl_NUIMLI
            .Item("POIMGLLI") = lcl_POIMGLLI
            .Item("VAIMLI") = lcl_VAIMLI
            .Item("VANELI") = lcl_VANELI
            .Item("VABRLI") = lcl_VABRLI
            .Item("TIGELI") = lcl_TIGELI
            .Item("EMPREPA") = lcl_EMPREPA
            .Item("TIDOPA") = lcl_TIDOPA
            .Item("NUDOPA") = lcl_NUDOPA
            .Item("ENDOPA") = lcl_ENDOPA
            .Item("NULIDOPA") = lcl_NULIDOPA
            .Item("LLEVADESP") = lcl_LLEVADESP
            .Item("FEEMLI") = lcl_FEEMLI
            .Item("FEERLI") = lcl_FEERLI
            .Item("PPPRPM") = lcl_PPPRPM
            .Item("OPERACION") = lcl_OPERACION
            .Item("CODMAQ") = lcl_CODMAQ
            .Item("ESLIDO") = lcl_ESLIDO
            .Item("PPPRNERE1") = lcl_PPPRNERE1
            .Item("PPPRNERE2") = lcl_PPPRNERE2
            .Item("ESFALI") = lcl_ESFALI
            .Item("CAFACO") = lcl_CAFACO
            .Item("CAFAAD") = lcl_CAFAAD
            .Item("CAFAEX") = lcl_CAFAEX
            .Item("CMLIDO") = lcl_CMLIDO
            .Item("NULOTE") = lcl_NULOTE
            .Item("FVENLOTE") = lcl_FVENLOTE
            .Item("ARPROD") = lcl_ARPROD
            .Item("NULIPROD") = lcl_NULIPROD
            .Item("NUCOCO") = lcl_NUCOCO
            .Item("NULICO") = lcl_NULICO
            .Item("PERIODO") = lcl_PERIODO
            .Item("FCRELOTE") = lcl_FCRELOTE
            .Item("SUBLOTE") = lcl_SUBLOTE
            .Item("NOKOPR") = lcl_NOKOPR
            .Item("ALTERNAT") = lcl_ALTERNAT
            .Item("PRENDIDO") = lcl_PRENDIDO
            .Item("OBSERVA") = lcl_OBSERVA
            .Item("KOFUAULIDO") = lcl_KOFUAULIDO
            .Item("KOOPLIDO") = lcl_KOOPLIDO
            .Item("MGLTPR") = lcl_MGLTPR
            .Item("PPOPPR") = lcl_PPOPPR
            .Item("TIPOMG") = lcl_TIPOMG
            .Item("ESPRODLI") = lcl_ESPRODLI
            .Item("CAPRODCO") = lcl_CAPRODCO
            .Item("CAPRODAD") = lcl_CAPRODAD
            .Item("CAPRODEX") = lcl_CAPRODEX
            .Item("CAPRODRE") = lcl_CAPRODRE
            .Item("TASADORIG") = lcl_TASADORIG
            .Item("CUOGASDIF") = lcl_CUOGASDIF
            .Item("SEMILLA") = lcl_SEMILLA
            .Item("PROYECTO") = lcl_PROYECTO
            .Item("POTENCIA") = lcl_POTENCIA
            .Item("HUMEDAD") = lcl_HUMEDAD
            .Item("IDTABITPRE") = lcl_IDTABITPRE
            .Item("IDODDGDV") = lcl_IDODDGDV
            .Item("LINCONDESP") = lcl_LINCONDESP
            .Item("PODEIVLI") = lcl_PODEIVLI
            .Item("VADEIVLI") = lcl_VADEIVLI
            .Item("PRIIDETIQ") = lcl_PRIIDETIQ
            .Item("KOLORESCA") = lcl_KOLORESCA
            .Item("KOENVASE") = lcl_KOENVASE
            .Item("PPPRPMSUC") = lcl_PPPRPMSUC
            .Item("PPPRPMIFRS") = lcl_PPPRPMIFRS
            .Item("COSTOTRIB") = lcl_COSTOTRIB
            .Item("COSTOIFRS") = lcl_COSTOIFRS
            .Item("SUENDOFI") = lcl_SUENDOFI
            .Item("COMISION") = lcl_COMISION
            .Item("FLUVTCALZA") = lcl_FLUVTCALZA
            .Item("FEERLIMODI") = lcl_FEERLIMODI
            .EndEdit()
            ' AcceptChanges marks the row Unchanged, so it holds no pending change for any later
            ' DataAdapter.Update on Datos.
            .AcceptChanges()
        End With
        Return Respuesta
    End Function
    ''' <summary>
    ''' Deletes the row whose key is in lcl_IDMAEDDO, which is the row at lcl_Indice only if the
    ''' fields were last loaded from it.
    ''' </summary>
    Public Function Eliminar() As Integer
        ' Opened outside the Try like the other two writers, so a failed open reaches the caller
        ' with Datos untouched.
        oCon.Open()
        Dim Respuesta As Integer
        ' The adapter holds DeleteCommand only, and ExecuteNonQuery runs on that command while
        ' oCon is open.
        Dim adapterMaeEDO As New Data.SqlClient.SqlDataAdapter("", oCon)
        With adapterMaeEDO
            ' The key is an Int32, so the WHERE holds only an optional minus sign and digits.
            ' After LimpiaDatos the key is 0, and the statement then removes whatever rows in
            ' MAEDDO have IDMAEDDO 0.
            .DeleteCommand = New SqlCommand("DELETE FROM MAEDDO WHERE IDMAEDDO = " & lcl_IDMAEDDO & "", oCon)

            Try
                Respuesta = .DeleteCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Respuesta = 0
            End Try
            Dim fila2() As DataRow
            ' The row is removed only when the DELETE succeeded and Datos holds a row with the key.
            fila2 = Datos.Select("IDMAEDDO = '" & lcl_IDMAEDDO & "'")
            ' Rows.Remove drops the row outright instead of marking it Deleted, and lcl_Indice is
            ' not adjusted. With 3 rows and lcl_Indice 2, 2 rows remain and index 2 is past the
            ' end, where CargaDatos only clears the fields. The fields keep the deleted row's
            ' values until the next move.
            If Respuesta > 0 AndAlso fila2.Length > 0 Then Datos.Rows.Remove(fila2(0))
            .Dispose()
        End With
        oCon.Close()
        ' A return of 0 means nothing was deleted in the table, and then neither Datos nor the
        ' fields have changed.
        Return Respuesta
    End Function
    ''' <summary>
    ''' Runs any SQL text on oCon; row-returning statements replace the rows of Datos.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        ' Stays 0 when the chosen branch throws. The message box is the only other sign of the
        ' failure.
        Dim Respuesta As Integer
        ' The value is appended as it stands, with no separator added, and then cleared so it
        ' joins only once. Either the string ends in ";" or the value starts with one. Example:
        ' "...;Initial Catalog=X;" plus "Connect Timeout=30" gives "...;Initial Catalog=X;Connect
        ' Timeout=30".
        If lcl_ParametrosConexion <> "" Then
            ' Each call appends the value held at that moment. Setting ";A=1", calling, then
            ' setting ";B=2" and calling again leaves both pairs in the string, in that order.
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' oCon must be closed on entry, because SqlConnection.Open throws
        ' InvalidOperationException on an open connection. Fill leaves an already open connection
        ' open, hence the explicit Close at the end.
        oCon.Open()

        ' The adapter starts with an empty command text, which each branch replaces before
        ' anything runs.
        Dim adapterMaeEDO As New Data.SqlClient.SqlDataAdapter("", oCon)
        ' Parametros only reach the SelectCommand, which the INSERT, UPDATE and DELETE branches
        ' below reuse. Each item is cast to SqlParameter, so any other object in the collection
        ' throws InvalidCastException. A SqlParameter already held by another command's
        ' collection is refused with ArgumentException, so they are taken out again at the end.
        For Each param As SqlClient.SqlParameter In lcl_Parametros
            adapterMaeEDO.SelectCommand.Parameters.Add(param)
        Next
        ' The first six characters, lowercased, pick the branch: "SELECT TOP 5 ..." gives
        ' "select". A statement with leading spaces, a WITH clause or EXEC falls to Case Else and
        ' is run through Fill, the same as a select. Left returns a text shorter than six
        ' characters whole.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                adapterMaeEDO.SelectCommand.CommandText = StringQry
                ' Rows.Clear keeps the columns of the previous load, and Fill adds any new ones.
                ' So after a narrow select, Datos can still hold columns that come back null in
                ' every row and load as defaults in CargaDatos.
                Datos.Rows.Clear()
                Try
                    ' Fill returns the number of rows added. On error a message box shows and
                    ' Respuesta stays 0. lcl_Indice, lcl_CantidadRegistros, BOF and EOF are left
                    ' as they were, so call CuentaRegistros and MoveFirst before walking the new
                    ' rows.
                    Respuesta = adapterMaeEDO.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            ' LCase makes the match case-insensitive, so INSERT, Insert and insert all land here.
            ' Any text whose first six letters are "insert" lands here too.
            Case "insert"
                ' Both properties now refer to one SqlCommand, so the Parameters.Clear after the
                ' Select also empties it for this branch.
                adapterMaeEDO.InsertCommand = adapterMaeEDO.SelectCommand
                adapterMaeEDO.InsertCommand.CommandText = StringQry
                Try
                    ' Respuesta is the number of rows affected, and stays 0 after an error.
                    Respuesta = adapterMaeEDO.InsertCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            ' An UPDATE that starts with a comment or a parenthesis does not match these six
            ' letters. It goes to Case Else, where Fill runs it and Datos is left emptied.
            Case "update"
                adapterMaeEDO.UpdateCommand = adapterMaeEDO.SelectCommand
                adapterMaeEDO.UpdateCommand.CommandText = StringQry
                Try
                    ' Datos is not refreshed after this, so the rows it holds keep their old
                    ' values until the next select or RecargaDatosTabla.
                    Respuesta = adapterMaeEDO.UpdateCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "delete"
                adapterMaeEDO.DeleteCommand = adapterMaeEDO.SelectCommand
                adapterMaeEDO.DeleteCommand.CommandText = StringQry
                Try
                    ' Rows deleted from the table stay in Datos, so Count, Buscar and the Move
                    ' methods still reach them until a reload.
                    Respuesta = adapterMaeEDO.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case Else
                ' A statement that returns no result set, such as an EXEC that only changes data,
                ' still runs here. Fill then returns 0, and Datos stays empty after the Clear
                ' below.
                adapterMaeEDO.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()
                Try
                    Respuesta = adapterMaeEDO.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' Reached even after a failed branch, because each Try catches every exception.
        adapterMaeEDO.SelectCommand.Parameters.Clear()
        adapterMaeEDO.Dispose()
        oCon.Close()
        Return Respuesta
    End Function
    ''' <summary>
    ''' Field initializers run before this body, so lcl_ConnectionString already holds sConexion.
    ''' The builder, made from two empty values, is used only when that was empty.
    ''' </summary>
    Public Sub New()
        Dim cn As New System.Data.OleDb.OleDbConnectionStringBuilder
        cn.DataSource = lcl_DireccionDatos
        cn.Provider = lcl_ProveedorDeDatos

        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = cn.ConnectionString
        End If
        ' Set once here. oCon keeps this string until one of the setters or a ParametrosConexion
        ' append replaces it.
        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    ''' <summary>
    ''' The only method that loads the full table. Agregar also calls it when Datos is empty.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        Dim oDatAdapter As Data.SqlClient.SqlDataAdapter
        ' Same one-time append of ParametrosConexion as in EjecutaQry.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Loads every row and column of MAEDDO. lcl_CantidadRegistros takes the count that Fill
        ' returns.
        oDatAdapter = New Data.SqlClient.SqlDataAdapter("SELECT * FROM MAEDDO", oCon)
        ' DataTable.Clear removes rows only. Columns from an earlier EjecutaQry stay and Fill adds
        ' the MAEDDO columns they lack, so extra columns from that query remain and read as null
        ' in every reloaded row.
        Datos.Clear()
        ' oCon is not opened here: Fill opens a closed connection and closes it again, so the
        ' Close below only matters if oCon was left open. Errors are not caught here and reach the
        ' caller, unlike the message boxes of the other methods.
        lcl_CantidadRegistros = oDatAdapter.Fill(Datos)
        oDatAdapter.Dispose()
        oCon.Close()
        ' Only the index is set. The lcl_ fields are not loaded and BOF and EOF are untouched, so
        ' MoveFirst or Indice is needed before reading values.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub
    ''' <summary>
    ''' Brings lcl_CantidadRegistros in line with Datos after EjecutaQry, Agregar or Eliminar, which
    ''' do not update it; the Indice setter checks against this count.
    ''' </summary>
    Public Sub CuentaRegistros()
        ' Example: RecargaDatosTabla loads 10 rows and Agregar appends one. CantidadRegistros
        ' stays 10 while Count gives 11, until this runs.
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the text stays inside its SQL literal: it's becomes it''s.
    ''' </summary>
    Private Function EscapaTexto(ByVal vTexto As String) As String
        ' Only single quotes change, and every other character passes through. Example: l'eau
        ' becomes l''eau, which SQL Server reads back as l'eau inside the surrounding quotes.
        Return Replace(vTexto, "'", "''")
    End Function
    ''' <summary>
    ''' Expects text already formatted in the current culture; only the separator is swapped.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        ' Used only for SEMILLA, whose Decimal text arrives already formatted by ToString.
        Dim sRespuesta As String = ""
        ' My.Application.Culture reads the current thread culture on each call, so a culture
        ' change at run time takes effect on the next statement built.
        Dim Separador As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Separador <> "." Then
            ' Replaces every occurrence of the separator. Plain ToString output has no group
            ' separators, so only the decimal point is affected.
            sRespuesta = Replace(vOriginal, Separador, ".")
        Else
            sRespuesta = vOriginal
        End If
        Return sRespuesta
    End Function
    ''' <summary>
    ''' Same conversion as the Double overload.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim sRespuesta As String = ""
        Dim Separador As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Separador <> "." Then
            sRespuesta = vOriginal
            sRespuesta = Replace(sRespuesta, Separador, ".")
        Else
            sRespuesta = vOriginal
        End If
        Return sRespuesta
    End Function
    ''' <summary>
    ''' SQL Server reads "." as the decimal point whatever the Windows culture, so the culture's
    ''' separator is swapped for it. Example: under a culture that uses ",", 1234.5 is first written
    ''' as "1234,5" and returned as "1234.5".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim sRespuesta As String = ""
        Dim Separador As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Separador <> "." Then
            ' Assigning to a String formats with the current culture, the same culture Separador
            ' is read from.
            sRespuesta = vOriginal
            ' Under a comma culture, 1.5E-07 is formatted as 1,5E-07 and becomes 1.5E-07, so
            ' exponent form passes through the swap intact.
            sRespuesta = Replace(sRespuesta, Separador, ".")
        Else
            ' Under a "." culture the default text is used unchanged. Very large or very small
            ' values come out in exponent form, such as 1E+16, which SQL Server also reads as a
            ' number.
            sRespuesta = vOriginal
        End If
        Return sRespuesta
    End Function
End Class
