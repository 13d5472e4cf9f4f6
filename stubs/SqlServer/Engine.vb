' Stand-in for SQL Server: runs the statements in SQLite (Microsoft.Data.Sqlite) and types each
' result column as SQL Server would type it, from the column's declared type or else its values.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Public Enum ColKind
    Int4
    Int8
    Float
    Bit
    DateTime
    DateOnly
    Text
End Enum

Public Class ResultColumn
    Public Name As String
    Public Kind As ColKind
    ''' <summary>Text with a value over 4000 characters, sent as nvarchar(max).</summary>
    Public IsMax As Boolean
End Class

''' <summary>What one statement gave: rows, a row count, or an error.</summary>
Public Class Outcome
    Public Columns As List(Of ResultColumn)
    Public Rows As New List(Of Object())
    Public Count As Long
    Public CurCmd As UShort
    Public ErrorMessage As String
End Class

Public Class Engine

    Private ReadOnly conn As SqliteConnection
    Private ReadOnly gate As New Object

    ''' <summary>Opens the database file, creating it from the CREATE TABLE scripts when missing.</summary>
    Public Sub New(ByVal dbFile As String, ByVal scripts As IEnumerable(Of String))
        Dim isNew = Not File.Exists(dbFile)
        conn = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = dbFile, .Pooling = False}.ToString())
        conn.Open()
        If Not isNew Then Return
        Try
            Using tx = conn.BeginTransaction()
                For Each script In scripts
                    For Each stmt In Translate.CreationScript(File.ReadAllText(script))
                        Using cmd = conn.CreateCommand()
                            cmd.Transaction = tx
                            cmd.CommandText = stmt
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                Next
                tx.Commit()
            End Using
        Catch
            conn.Close()
            File.Delete(dbFile)
            Throw
        End Try
    End Sub

    ''' <summary>Runs a T-SQL batch with its parameters (name with @ to value: Nothing/DBNull,
    ''' Long, Double, String; dates already in the stored form). Stops at the first error.</summary>
    Public Function Run(ByVal sql As String, ByVal parameters As IDictionary(Of String, Object)) As List(Of Outcome)
        Dim outcomes As New List(Of Outcome)
        ' One lock serialises batches from every connection, so sessions never run concurrently as
        ' they would on SQL Server.
        SyncLock gate
            Dim vars As New Dictionary(Of String, Object)(parameters, StringComparer.OrdinalIgnoreCase)
            Dim types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Try
                For Each st In Translate.Batch(sql)
                    Select Case st.Kind
                        Case "declare"
                            For Each v In st.Variables
                                types(v.Key) = v.Value
                                vars(v.Key) = DBNull.Value
                            Next
                        Case "set"
                            Dim name = st.Variables(0).Key
                            If Not types.ContainsKey(name) Then Throw New Exception("Must declare the scalar variable """ & name & """.")
                            Dim o = Execute(st, vars)
                            vars(name) = Coerce(If(o.Rows.Count > 0, o.Rows(0)(0), DBNull.Value), types(name))
                        Case "sql"
                            outcomes.Add(Execute(st, vars))
                    End Select
                Next
            Catch ex As Exception
                outcomes.Add(New Outcome With {.ErrorMessage = ex.Message})
            End Try
        End SyncLock
        Return outcomes
    End Function

    Private Function Execute(ByVal st As Statement, ByVal vars As Dictionary(Of String, Object)) As Outcome
        Dim o As New Outcome
        Using cmd = conn.CreateCommand()
            cmd.CommandText = st.Sql
            For Each name In st.ParameterNames
                Dim v As Object = Nothing
                If Not vars.TryGetValue(name, v) Then Throw New Exception("Must declare the scalar variable """ & name & """.")
                cmd.Parameters.AddWithValue(name, If(v, DBNull.Value))
            Next
            Dim first = Regex.Match(st.Sql, "^\s*(\w+)").Groups(1).Value.ToUpperInvariant()
            Using r = cmd.ExecuteReader()
                If r.FieldCount = 0 Then
                    r.Close()
                    o.Count = Math.Max(r.RecordsAffected, 0)
                    o.CurCmd = CUShort(If(first = "INSERT", &HC3, If(first = "DELETE", &HC4, If(first = "UPDATE", &HC5, 0))))
                    Return o
                End If
                Dim declared(r.FieldCount - 1) As String
                For i = 0 To r.FieldCount - 1
                    Try
                        declared(i) = r.GetDataTypeName(i)
                    Catch
                        declared(i) = ""
                    End Try
                Next
                Do While r.Read()
                    Dim row(r.FieldCount - 1) As Object
                    r.GetValues(row)
                    o.Rows.Add(row)
                Loop
                o.Columns = New List(Of ResultColumn)
                For i = 0 To r.FieldCount - 1
                    Dim c As New ResultColumn With {.Name = r.GetName(i), .Kind = KindOf(declared(i), o.Rows, i)}
                    For Each row In o.Rows
                        row(i) = ToKind(row(i), c.Kind)
                        If c.Kind = ColKind.Text AndAlso TypeOf row(i) Is String AndAlso CStr(row(i)).Length > 4000 Then c.IsMax = True
                    Next
                    o.Columns.Add(c)
                Next
                r.Close()
                o.Count = o.Rows.Count
                o.CurCmd = &HC1
            End Using
        End Using
        Return o
    End Function

    ''' <summary>The kind of a result column: from its declared T-SQL type, else from its values.</summary>
    Private Shared Function KindOf(ByVal declared As String, ByVal rows As List(Of Object()), ByVal i As Integer) As ColKind
        Dim t = If(declared, "").ToUpperInvariant()
        Select Case t
            Case "INT", "SMALLINT", "TINYINT" : Return ColKind.Int4
            Case "BIGINT" : Return ColKind.Int8
            ' DECIMAL, NUMERIC, MONEY and SMALLMONEY columns come out as float, so values lose the
            ' exactness that SQL Server's decimal and money types keep.
            Case "FLOAT", "REAL", "DOUBLE", "DECIMAL", "NUMERIC", "MONEY", "SMALLMONEY" : Return ColKind.Float
            Case "BIT" : Return ColKind.Bit
            Case "DATETIME", "SMALLDATETIME", "DATETIME2" : Return ColKind.DateTime
            Case "DATE" : Return ColKind.DateOnly
        End Select
        If t.Contains("CHAR") OrElse t.Contains("TEXT") Then Return ColKind.Text
        ' An expression (COUNT, MAX, COALESCE ...) or a column declared INTEGER: typed by its values.
        Dim anyText = False, anyReal = False, anyInt = False, big = False
        For Each row In rows
            Dim v = row(i)
            If TypeOf v Is String OrElse TypeOf v Is Byte() Then anyText = True
            If TypeOf v Is Double Then anyReal = True
            If TypeOf v Is Long Then
                anyInt = True
                If CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue Then big = True
            End If
        Next
        If anyText Then Return ColKind.Text
        If anyReal Then Return ColKind.Float
        If anyInt OrElse t = "INTEGER" Then Return If(big, ColKind.Int8, ColKind.Int4)
        ' A computed column with no non-null value, such as MAX over an empty table, comes out as
        ' text here, whereas SQL Server types it from the expression, so MAX of an int column
        ' stays int.
        Return ColKind.Text
    End Function

    ''' <summary>A stored value as the .NET value of its column's kind (DBNull stays).</summary>
    Private Shared Function ToKind(ByVal v As Object, ByVal kind As ColKind) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Dim inv = CultureInfo.InvariantCulture
        Select Case kind
            Case ColKind.Int4, ColKind.Int8
                If TypeOf v Is Double Then Return CLng(Math.Truncate(CDbl(v)))
                If TypeOf v Is String Then
                    Dim n As Long
                    If Long.TryParse(CStr(v).Trim(), NumberStyles.Integer, inv, n) Then Return n
                    Throw New Exception("Conversion failed when converting the nvarchar value '" & CStr(v) & "' to data type int.")
                End If
                Return Convert.ToInt64(v, inv)
            Case ColKind.Float
                If TypeOf v Is String Then
                    Dim n As Double
                    If Double.TryParse(CStr(v).Trim(), NumberStyles.Float, inv, n) Then Return n
                    Throw New Exception("Error converting data type nvarchar to float: '" & CStr(v) & "'.")
                End If
                Return Convert.ToDouble(v, inv)
            Case ColKind.Bit
                If TypeOf v Is String Then Return CStr(v).Trim() = "1" OrElse CStr(v).Trim().Equals("true", StringComparison.OrdinalIgnoreCase)
                Return Convert.ToDouble(v, inv) <> 0
            Case ColKind.DateTime, ColKind.DateOnly
                Dim d As Date
                If TypeOf v Is String AndAlso Translate.TryParseDate(CStr(v), d) Then Return If(kind = ColKind.DateOnly, d.Date, d)
                Throw New Exception("Conversion failed when converting date and/or time from character string: '" & Convert.ToString(v, inv) & "'.")
            Case Else
                If TypeOf v Is Double Then Return CDbl(v).ToString("R", inv)
                ' Binary values arrive as hexadecimal text in an nvarchar column, where SQL Server
                ' would return varbinary.
                If TypeOf v Is Byte() Then Return Convert.ToHexString(CType(v, Byte()))
                Return Convert.ToString(v, inv)
        End Select
    End Function

    ''' <summary>A value assigned to a DECLAREd variable, converted to the variable's type.</summary>
    Private Shared Function Coerce(ByVal v As Object, ByVal type As String) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Select Case type
            Case "DATE", "DATETIME", "SMALLDATETIME", "DATETIME2"
                Dim d = CType(ToKind(v, ColKind.DateTime), Date)
                Return Translate.Stored(If(type = "DATE", d.Date, d))
            ' Integer variables take the value as a 64-bit number with no range check, so a
            ' DECLAREd INT can hold 3000000000, which SQL Server rejects with an arithmetic
            ' overflow.
            Case "INT", "BIGINT", "SMALLINT", "TINYINT" : Return ToKind(v, ColKind.Int8)
            Case "FLOAT", "REAL", "DECIMAL", "NUMERIC", "MONEY" : Return ToKind(v, ColKind.Float)
            Case "BIT" : Return If(CBool(ToKind(v, ColKind.Bit)), 1L, 0L)
            Case Else : Return ToKind(v, ColKind.Text)
        End Select
    End Function

End Class
