' Handles startup and listing for the main form. On load it shows a login dialog up to five times
' until the shared Usuario is set, and exits if it never is. It then creates the XML folder, loads
' the entity list and fills the provider combo and grid. DescargaOC stores the target file name in
' nombreFicheroXML before navigating, and cliente's completion handler writes the received bytes
' under that shared name. ListaGuias fills a list view from a date-ranged query, and
' EstablecerSelectedIndex sets the combo cell of the current grid row.
Imports DTE.Capa_Datos

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents GChilemat As System.Windows.Forms.DataGridViewTextBoxColumn

    Private Sub DescargaOC(ByVal sNumeroOC As String)

        Dim sURL As String

        sURL = "https://asociado.chilemat.cl/Reportes/ReportesPDF.aspx?strTipoReporte=XML&N=" & sNumeroOC

        ' The name is built from the text after the last "=", so N=12345 gives oc_12345.xml.
        nombreFicheroXML = ExtraeNombreArchivo(sURL)

        Navegador.Navigate(sURL)

    End Sub

    Public Sub cliente_DescargaCompletada(ByVal sender As Object, ByVal e As System.Net.DownloadDataCompletedEventArgs) Handles cliente.DownloadDataCompleted

        Dim CurrentDirectory As String
        Dim Destino As String

        CurrentDirectory = Module1.sCarpetaOCXML

        Destino = System.IO.Path.Combine(CurrentDirectory, nombreFicheroXML)

        ' A cancelled or failed download writes nothing, because Result cannot be read in either
        ' case.
        If e.Cancelled OrElse e.Error IsNot Nothing Then
            Return
        End If

        ' WriteAllBytes replaces any existing file with the same name.
        System.IO.File.WriteAllBytes(Destino, e.Result)

    End Sub

    ''' <summary>
    ''' Scans from the end, prepending characters until it meets "=". Without any "=" it returns the
    ''' whole string with no prefix or suffix. If "=" is the last character, the result is oc_.xml.
    ''' </summary>
    Private Function ExtraeNombreArchivo(ByVal sDireccion As String) As String

        Dim sCaracter As String
        Dim x As Integer

        Dim sNOC As String

        sCaracter = ""
        sNOC = ""

        For x = sDireccion.Length - 1 To 0 Step -1
            sCaracter = sDireccion.Substring(x, 1)
            If sCaracter = "=" Then
                sNOC = "oc_" & sNOC & ".xml"
                Exit For
            Else
                sNOC = sCaracter & sNOC
            End If
        Next

        Return sNOC

    End Function

    Private Sub frmPrincipal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim formulario As New LoginForm1
        Dim Contador As Integer

        Contador = 0

        ' The loop stops once Usuario is non-empty or after five dialogs.
        Do While Usuario = "" And Contador < 5
            formulario.ShowDialog(Me)
            Contador = Contador + 1
        Loop

        ' End terminates the process at once, so Inicializa never runs without a user.
        If Usuario = "" Then
            End
        End If

        Inicializa()

        Me.PerformAutoScale()

    End Sub

    Private Sub Inicializa()

        VerificaCarpetas()

        AjustaSemanaSeleccion()

        ' Must run before LlenaComboProveedores, which walks these rows.
        oMaestroEntidades.EjecutaQry("SELECT KOEN, NOKOEN, RTEN FROM MAEEN WHERE TIEN = 'P'")

        LlenaComboProveedores()

        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Calls the handler directly so the dependent controls match the checkbox's initial state.
        CBMostrarInfoRandom_CheckedChanged(Me, New System.EventArgs)

        RadioButton1.Checked = My.Settings.Emision

    End Sub

    Private Sub VerificaCarpetas()

        If System.IO.Directory.Exists(sCarpetaOCXML) = False Then
            System.IO.Directory.CreateDirectory(sCarpetaOCXML)
        End If

    End Sub

    Private Sub LlenaComboProveedores()

        cmbProveedores.Items.Clear()
        oMaestroEntidades.MoveFirst()
        cmbProveedores.Items.Add("< Todos >")

        Do While oMaestroEntidades.EOF = False
            cmbProveedores.Items.Add(oMaestroEntidades.NOKOEN)
            oMaestroEntidades.MoveNext()
        Loop

    End Sub

    Private Sub AjustaSemanaSeleccion()

        dtFechaInicial.Value = Today

    End Sub

    Private Sub cmdListar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListar.Click

        ListaFacturas()
        DataGridView1.Columns.Item("Seleccion").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

    End Sub

    Private Sub ListaGuias()

        Dim oTablaGDOCS As New clsTablaGDOCS
        Dim oItem As ListViewItem

        Dim TotalNeto As Double

        TotalNeto = 0

        ' Unchecks the select-all box because the list is rebuilt from scratch.
        CheckBox1.Checked = False

        Me.Cursor = Cursors.WaitCursor

        ListView2.Items.Clear()

        oTablaGDOCS.Parametros.Clear()

        With oTablaGDOCS.Parametros
            ' Only the date part of the pickers is sent (Mono's SqlClient keeps the time with
            ' DbType.Date), and both ends of the range are inclusive.
            .Add(New SqlClient.SqlParameter With {.ParameterName = "FechaInicial", .DbType = DbType.Date, .Value = dtGuiasFInicial.Value.Date})
            .Add(New SqlClient.SqlParameter With {.ParameterName = "FechaFinal", .DbType = DbType.Date, .Value = dtGuiasFFinal.Value.Date})
        End With

        oTablaGDOCS.EjecutaQry("SELECT * FROM GDOCS WHERE EMISION >= @FechaInicial AND EMISION <= @FechaFinal ")
        oTablaGDOCS.MoveFirst()

        ' Each record becomes one row, and amounts are shown with no decimals and with digit
        ' grouping.
        Do Until oTablaGDOCS.EOF

            oItem = New ListViewItem
            oItem.Text = oTablaGDOCS.NUDO
            oItem.SubItems.Add(oTablaGDOCS.EMISION)
            oItem.SubItems.Add(oTablaGDOCS.EMISOR.Trim)
            oItem.SubItems.Add(oTablaGDOCS.NOMBRE.Trim)
            oItem.SubItems.Add(oTablaGDOCS.RECEPTOR.Trim)
            oItem.SubItems.Add(oTablaGDOCS.DIRECCION.Trim)
            oItem.SubItems.Add(FormatNumber(oTablaGDOCS.NETO, 0, TriState.True))
            oItem.SubItems.Add(FormatNumber(oTablaGDOCS.IVA, 0, TriState.True))
            oItem.SubItems.Add(FormatNumber(oTablaGDOCS.TOTAL, 0, TriState.True))

            ListView2.Items.Add(oItem)

            oTablaGDOCS.MoveNext()

        Loop

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub EstablecerSelectedIndex(ByVal index As Integer)

        Dim row As DataGridViewRow = DataGridView1.CurrentRow 'Devuelve la fila actual
        If row Is Nothing Then
            Return
        End If

        ' If column 1 is not a combo cell, the method returns silently.
        Dim combo As DataGridViewComboBoxCell = TryCast(row.Cells(1), DataGridViewComboBoxCell) 'Trae la celda de tipo combo al cual se le asignarán los item
        If combo Is Nothing Then
            Return
        End If

        'Valida que el index exista en el combo
        If index < 0 OrElse index > combo.Items.Count - 1 Then
            MessageBox.Show("Elemento inexistente.")
            Return
        End If

        row.Cells(1).Value = combo.Items(index)

    End Sub

End Class
