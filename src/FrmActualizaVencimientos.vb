''' <summary>
''' Checks a spreadsheet of due items against the MAEEDO, MAEVEN and FACTURAS tables and writes the
''' results back into the workbook through Excel automation. On load the form restores the file
''' path, the show-workbook flag and the tolerance from My.Settings. The update button validates the
''' tolerance, saves those settings and then runs ActualizaVencimientos. That routine walks the
''' second worksheet from row 2, writes a guide into column K, marks rows whose documents are found
''' with "F" in column F, and colours column D when the amount and instalment checks fail. Each
''' lookup builds its own table object on the shared sConexion connection string.
''' </summary>
Public Class FrmActualizaVencimientos

    Private Sub BtnCerrar_Click(sender As System.Object, e As System.EventArgs) Handles BtnCerrar.Click
        Me.Close()
    End Sub

    Private Sub BtnExaminar_Click(sender As System.Object, e As System.EventArgs) Handles BtnExaminar.Click
        Dim DialogoOpen As New OpenFileDialog

        DialogoOpen.Title = "Planilla de Vencimientos"
        DialogoOpen.Multiselect = False
        DialogoOpen.CheckFileExists = True

        DialogoOpen.Filter = "Libro de Excel(*.xlsx)|*.xlsx|Libro de Excel habilitado para macros(*.xlsm)|*.xlsm|Libro de Excel 97-2003(*.xls)|*.xls"
        ' The dialog result is ignored. A cancelled dialog leaves FileName empty, so the test
        ' below keeps the previous path in the text box.
        DialogoOpen.ShowDialog()

        If DialogoOpen.FileName <> "" Then
            Me.TxtArchivo.Text = DialogoOpen.FileName
        End If

    End Sub

    Private Sub FrmActualizaVencimientos_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' These three settings are written back in BtnActualizar_Click, so the next run opens with
        ' the values last used.
        Me.TxtArchivo.Text = My.Settings.ArchivoVencimientos
        Me.CBMostrar.Checked = My.Settings.MostrarPlanilla
        Me.TxtTolerancia.Text = My.Settings.Tolerancia
    End Sub

    Private Sub BtnActualizar_Click(sender As System.Object, e As System.EventArgs) Handles BtnActualizar.Click
        If Not IsNumeric(Me.TxtTolerancia.Text) Then
            MsgBox("Ingrese una tolerancia numérica")
            Exit Sub
        End If
        ' Settings are saved before the update runs, so they persist even if ActualizaVencimientos
        ' throws.
        My.Settings.ArchivoVencimientos = Me.TxtArchivo.Text
        My.Settings.MostrarPlanilla = Me.CBMostrar.Checked
        My.Settings.Tolerancia = Me.TxtTolerancia.Text
        My.Settings.Save()
        ActualizaVencimientos()
    End Sub

    Private Sub ActualizaVencimientos()
        ' One Excel instance per run. When CBMostrar is checked it stays visible and open after
        ' the run, with the workbook unsaved, so the user can inspect the marks.
        Dim Planilla_ As New Microsoft.Office.Interop.Excel.Application
        Dim Doc_ As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Try
        ' Column letters used below: B holds the date that keeps the loop going and is matched
        ' against FEVE, C the invoice number, D the amount, E an optional credit-note reference, F
        ' the "F" mark, and K the guide written back.
        Dim Col1 As String = "A", Col2 As String = "B", Col3 As String = "C", Col4 As String = "D"
        Dim Col5 As String = "E", Col6 As String = "F", Col11 As String = "K", Vencimiento As clsTablaMAEVEN
        Dim TablaEDOCLI As New clsTablaMAEEDO With {.ConnectionString = sConexion}
        ' BtnActualizar_Click lets only a numeric tolerance through to this conversion.
        Dim Encontrado As Boolean = False, NCC As Boolean = False, Tolerancia As Integer = Me.TxtTolerancia.Text
        Dim NroFactura As String

        ' Primero se abre la planilla desde donde se leeran los documentos
        Me.Cursor = Cursors.WaitCursor
        If Me.CBMostrar.Checked Then
            Planilla_.Visible = True
        End If

        Doc_ = Planilla_.Workbooks.Open(fileName:=Me.TxtArchivo.Text)
        ' Worksheets is 1-based, so this is the second sheet in the workbook.
        Dim Hoja As Microsoft.Office.Interop.Excel.Worksheet = Doc_.Worksheets(2)
        Dim I As Long = 2

        ' The colour updates below go through Rows().Select and Planilla_.Selection, which act on
        ' the active sheet, so this sheet must be active first.
        Hoja.Activate()

        ' Rows run from 2 until column B no longer holds a date, with 65000 as a hard upper bound
        ' on the row index.
        Do

            If Not IsDate(Hoja.Range(Col2 & I.ToString).Value) Then Exit Do
            ' Rows already marked "F" are skipped, so running the update again only processes rows
            ' still pending.
            If Hoja.Range(Col6 & I.ToString).Value = "F" Then

            Else
                ' The cell text is passed to Ceros_Izquierda with 10, and the result is used as
                ' the NUDO key both for the FACTURAS guide lookup and for the MAEEDO query.
                NroFactura = Ceros_Izquierda(Hoja.Range(Col3 & I.ToString).Value.ToString, 10)

                ' Busca la Guia de la Factura
                Hoja.Range(Col11 & I.ToString).Value = BuscaGuiaRandom(NroFactura)

                ' This fills TablaEDOCLI with the FCC document. The NCC query further down reuses
                ' the same object and overwrites these rows, so nothing after that query may read
                ' the FCC columns for this row.
                TablaEDOCLI.EjecutaQry("SELECT IDMAEEDO,NUDO,VABRDO,NUVEDO FROM MAEEDO WHERE TIDO = 'FCC' AND NUDO = '" & Replace(NroFactura, "'", "''") & "'")

                ' Notas de Credito
                '--------------------------------------
                If IsNothing(Hoja.Range(Col5 & I.ToString).Value) Then
                    NCC = False
                Else
                    NCC = True
                End If
                '--------------------------------------

                If TablaEDOCLI.Count > 0 Then

                    ' With a credit-note reference present, column E decides the path. Text not
                    ' starting with "NC" gets the "F" mark and the amount check, but no instalment
                    ' check when the amount already matches. Text starting with "NC" is looked up
                    ' as an NCC document instead.
                    If NCC Then
                        ' Left takes at most the first two characters of column E.
                        If Microsoft.VisualBasic.Left(Hoja.Range(Col5 & I.ToString).Value.ToString, 2) <> "NC" Then
                            '----------------------------------------------------------------------------------------------
                            ' Nota de Credito
                            '
                            Hoja.Range(Col6 & I.ToString).Value = "F"

                            ' The same alignment block is applied to column F in each branch that
                            ' writes "F".
                            With Hoja.Range(Col6 & I.ToString)
                                .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                                .VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlBottom
                                .WrapText = False
                                .Orientation = 0
                                .AddIndent = False
                                .IndentLevel = 0
                                .ShrinkToFit = False
                                .ReadingOrder = Microsoft.Office.Interop.Excel.Constants.xlContext
                                .MergeCells = False
                            End With

                            ' Only a font colour of exactly 255 on column F is reset to the theme
                            ' colour, and the reset covers the whole row.
                            If Hoja.Range(Col6 & I.ToString).Font.Color = 255 Then
                                Hoja.Rows(I.ToString & ":" & I.ToString).Select
                                With Planilla_.Selection.Font
                                    .ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorLight1
                                    .TintAndShade = 0
                                End With
                            End If

                            ' The amount matches when VABRDO lies within column D ± Tolerancia.
                            ' For example, with D = 1000 and tolerance 5, 995 to 1005 passes,
                            ' while 1010 falls through to the instalment check. Or evaluates both
                            ' comparisons.
                            If TablaEDOCLI.Datos.Rows(0).Item("VABRDO") > CDbl(Hoja.Range(Col4 & I.ToString).Value) + Tolerancia Or TablaEDOCLI.Datos.Rows(0).Item("VABRDO") < CDbl(Hoja.Range(Col4 & I.ToString).Value) - Tolerancia Then
                                ' Documents with at most one instalment (NUVEDO) have no MAEVEN
                                ' rows to reconcile against, so a mismatched amount marks D
                                ' straight away.
                                If TablaEDOCLI.Datos.Rows(0).Item("NUVEDO") > 1 Then

                                    ' Buscamos si esta con vencimiento, si es asi la NC11 esta OK.
                                    Vencimiento = New clsTablaMAEVEN With {.ConnectionString = sConexion}
                                    Vencimiento.EjecutaQry("SELECT * FROM MAEVEN WHERE IDMAEEDO = " & TablaEDOCLI.Datos.Rows(0).Item("IDMAEEDO").ToString)
                                    Vencimiento.MoveFirst()
                                    Encontrado = False
                                    Do Until Vencimiento.EOF

                                        ' An instalment accepts the row when its FEVE equals the
                                        ' date in B and VAVE minus VAABVE lies within D ±
                                        ' Tolerancia. With D = 500, tolerance 5, VAVE 800 and
                                        ' VAABVE 300, the difference of 500 matches.
                                        If Hoja.Range(Col2 & I.ToString).Value = Vencimiento.FEVE AndAlso ((Vencimiento.VAVE - Vencimiento.VAABVE) <= Hoja.Range(Col4 & I.ToString).Value + Tolerancia And (Vencimiento.VAVE - Vencimiento.VAABVE) >= Hoja.Range(Col4 & I.ToString).Value - Tolerancia) Then
                                            Encontrado = True
                                            Exit Do
                                        End If

                                        Vencimiento.MoveNext()

                                    Loop

                                    ' D is coloured 255 only after every MAEVEN row of the
                                    ' document has been tried without a match.
                                    If Encontrado = False Then
                                        Hoja.Range(Col4 & I.ToString).Interior.Color = 255
                                    End If

                                Else
                                    Hoja.Range(Col4 & I.ToString).Interior.Color = 255
                                End If
                            End If
                            '----------------------------------------------------------------------------------------------
                        Else
                            ' The first two characters ("NC") are dropped, the rest is trimmed and
                            ' passed to Ceros_Izquierda with 10. For example, "NC 123" becomes
                            ' "123" before that call.
                            TablaEDOCLI.EjecutaQry("SELECT NUDO,VABRDO FROM MAEEDO WHERE TIDO = 'NCC' AND NUDO = '" & Replace(Ceros_Izquierda(Trim(Hoja.Range(Col5 & I.ToString).Value.ToString.Substring(2)), 10), "'", "''") & "'")
                            ' The row is marked only when the NCC document exists. The amount and
                            ' instalment checks do not run on this path.
                            If TablaEDOCLI.Count > 0 Then
                                Hoja.Range(Col6 & I.ToString).Value = "F"

                                With Hoja.Range(Col6 & I.ToString)
                                    .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                                    .VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlBottom
                                    .WrapText = False
                                    .Orientation = 0
                                    .AddIndent = False
                                    .IndentLevel = 0
                                    .ShrinkToFit = False
                                    .ReadingOrder = Microsoft.Office.Interop.Excel.Constants.xlContext
                                    .MergeCells = False
                                End With

                                ' When the previous row carries the same invoice number in C, both
                                ' rows are coloured together. On row 2 the comparison is against
                                ' row 1.
                                If Hoja.Range(Col3 & I.ToString).Value.ToString = Hoja.Range(Col3 & (I - 1).ToString).Value.ToString Then
                                    Hoja.Rows((I - 1).ToString & ":" & I.ToString).Select
                                    With Planilla_.Selection.Font
                                        .Color = 5287936
                                        .TintAndShade = 0
                                    End With
                                Else
                                    ' The With block exists only to select the single row, so the
                                    ' Selection below applies to it.
                                    With Hoja.Rows(I.ToString & ":" & I.ToString)
                                        .Select
                                    End With
                                    With Planilla_.Selection.Font
                                        .Color = 5287936
                                        .TintAndShade = 0
                                    End With
                                End If
                            End If
                        End If
                    Else
                        ' En caso de estar protegido el documento se marca con "F"
                        '------------------------------------------------------------

                        Hoja.Range(Col6 & I.ToString).Value = "F"

                        With Hoja.Range(Col6 & I.ToString)
                            .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                            .VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlBottom
                            .WrapText = False
                            .Orientation = 0
                            .AddIndent = False
                            .IndentLevel = 0
                            .ShrinkToFit = False
                            .ReadingOrder = Microsoft.Office.Interop.Excel.Constants.xlContext
                            .MergeCells = False
                        End With

                        ' As in the credit-note branch, a red row gets its font reset, and the
                        ' amount and instalment checks run whatever the font colour.
                        If Hoja.Range(Col6 & I.ToString).Font.Color = 255 Then
                            Hoja.Rows(I.ToString & ":" & I.ToString).Select
                            With Planilla_.Selection.Font
                                .ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorLight1
                                .TintAndShade = 0
                            End With
                        End If

                            ' Same amount and instalment check as in the credit-note branch, run
                            ' against the FCC document loaded above.
                            If TablaEDOCLI.Datos.Rows(0).Item("VABRDO") > CDbl(Hoja.Range(Col4 & I.ToString).Value) + Tolerancia Or TablaEDOCLI.Datos.Rows(0).Item("VABRDO") < CDbl(Hoja.Range(Col4 & I.ToString).Value) - Tolerancia Then
                                If TablaEDOCLI.Datos.Rows(0).Item("NUVEDO") > 1 Then

                                    ' Buscamos si esta con vencimiento, si es asi la NC11 esta OK.
                                    Vencimiento = New clsTablaMAEVEN With {.ConnectionString = sConexion}
                                    Vencimiento.EjecutaQry("SELECT * FROM MAEVEN WHERE IDMAEEDO = " & TablaEDOCLI.Datos.Rows(0).Item("IDMAEEDO").ToString)
                                    Vencimiento.MoveFirst()
                                    Encontrado = False
                                    Do Until Vencimiento.EOF

                                        If Hoja.Range(Col2 & I.ToString).Value = Vencimiento.FEVE AndAlso ((Vencimiento.VAVE - Vencimiento.VAABVE) <= Hoja.Range(Col4 & I.ToString).Value + Tolerancia And (Vencimiento.VAVE - Vencimiento.VAABVE) >= Hoja.Range(Col4 & I.ToString).Value - Tolerancia) Then
                                            Encontrado = True
                                            Exit Do
                                        End If

                                        Vencimiento.MoveNext()

                                    Loop

                                    If Encontrado = False Then
                                        Hoja.Range(Col4 & I.ToString).Interior.Color = 255
                                    End If

                                Else
                                    Hoja.Range(Col4 & I.ToString).Interior.Color = 255
                                End If

                            ElseIf TablaEDOCLI.Datos.Rows(0).Item("NUVEDO") > 1 Then

                                ' Buscamos si esta con vencimiento, si es asi la NC11 esta OK.
                                Vencimiento = New clsTablaMAEVEN With {.ConnectionString = sConexion}
                                Vencimiento.EjecutaQry("SELECT * FROM MAEVEN WHERE IDMAEEDO = " & TablaEDOCLI.Datos.Rows(0).Item("IDMAEEDO").ToString)
                                Vencimiento.MoveFirst()
                                Encontrado = False
                                Do Until Vencimiento.EOF

                                    If Hoja.Range(Col2 & I.ToString).Value = Vencimiento.FEVE AndAlso ((Vencimiento.VAVE - Vencimiento.VAABVE) <= Hoja.Range(Col4 & I.ToString).Value + Tolerancia And (Vencimiento.VAVE - Vencimiento.VAABVE) >= Hoja.Range(Col4 & I.ToString).Value - Tolerancia) Then
                                        Encontrado = True
                                        Exit Do
                                    End If

                                    Vencimiento.MoveNext()

                                Loop

                                If Encontrado = False Then
                                    Hoja.Range(Col4 & I.ToString).Interior.Color = 255
                                End If
                            End If
                    End If
                End If
            End If
            I += 1
        Loop Until I > 65000
        ' The workbook is saved and Excel closed only for hidden runs. Visible runs leave both
        ' open for the user.
        If Not Me.CBMostrar.Checked Then
            Doc_.Save()
            Doc_.Close()
            Planilla_.Quit()
        End If
        Catch
            ' On failure a hidden workbook is closed without saving, so partial marks are
            ' discarded, and the exception is rethrown to the caller.
            If Not Me.CBMostrar.Checked Then
                If Doc_ IsNot Nothing Then Doc_.Close(False)
                Planilla_.Quit()
            End If
            Throw
        Finally
            ' Runs on both success and failure, so the wait cursor is always restored.
            Planilla_ = Nothing
            Me.Cursor = Cursors.Default
        End Try
        ' Reached only when the run completes, because the Catch block rethrows.
        MsgBox("Fin de la Actualización")
    End Sub

    ''' <summary>
    ''' Returns the trimmed GUIAIXLERO of the first FACTURAS row with this NUDO, or an empty string
    ''' when EjecutaQry reports no rows.
    ''' </summary>
    Private Function BuscaGuiaIxlero(ByVal nFactura As String) As String
        Dim Tabla As clsTablaFACTURAS, ncant As Integer, cGuia As String = ""

        Tabla = New clsTablaFACTURAS With {.ConnectionString = sConexion}

        ncant = Tabla.EjecutaQry("SELECT GUIAIXLERO FROM FACTURAS WHERE NUDO = '" & Replace(nFactura, "'", "''") & "'")

        If ncant > 0 Then
            cGuia = Tabla.Datos.Rows(0).Item("GUIAIXLERO").ToString.Trim
        End If

        Return cGuia

    End Function

    Private Function BuscaGuiaRandom(ByVal nFactura As String) As String
        Dim Tabla As clsTablaFACTURAS, ncant As Integer, cGuia As String = ""

        Tabla = New clsTablaFACTURAS With {.ConnectionString = sConexion}

        ' EjecutaQry's return value is used as the row count, so only a positive count reads
        ' Rows(0).
        ncant = Tabla.EjecutaQry("SELECT GUIARANDOM FROM FACTURAS WHERE NUDO = '" & Replace(nFactura, "'", "''") & "'")

        If ncant > 0 Then
            cGuia = Tabla.Datos.Rows(0).Item("GUIARANDOM").ToString.Trim
        End If

        Return cGuia

    End Function

    Private Sub TxtTolerancia_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTolerancia.KeyPress
        ' Keystroke filtering is handed to soloAdmiteNumero. BtnActualizar_Click still checks
        ' IsNumeric before the value is used.
        soloAdmiteNumero(e, Me.TxtTolerancia)
    End Sub

End Class
