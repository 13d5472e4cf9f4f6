<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtFechaInicial = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtFechaFinal = New System.Windows.Forms.DateTimePicker
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbProveedores = New System.Windows.Forms.ComboBox
        Me.cmdListar = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtTotalFacturas = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtNumeroVencimientos = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.dtGuiasFInicial = New System.Windows.Forms.DateTimePicker
        Me.Label6 = New System.Windows.Forms.Label
        Me.dtGuiasFFinal = New System.Windows.Forms.DateTimePicker
        Me.btnListarGuias = New System.Windows.Forms.Button
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.btnImportar = New System.Windows.Forms.Button
        Me.btnVerificarRecepcion = New System.Windows.Forms.Button
        Me.btnExportarExcel = New System.Windows.Forms.Button
        Me.btnAjustarFecha = New System.Windows.Forms.Button
        Me.BtnRegistrar = New System.Windows.Forms.Button
        Me.BtnActualizarVencimientos = New System.Windows.Forms.Button
        Me.BtnMostarTodos = New System.Windows.Forms.Button
        Me.BtnOcultarRegistradas = New System.Windows.Forms.Button
        Me.BtnOcultarPendientes = New System.Windows.Forms.Button
        Me.BtnMostrarPendientes = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CBMostrarInfoRandom = New System.Windows.Forms.CheckBox
        Me.txtBuscar = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader20 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader21 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader23 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader24 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader25 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Seleccion = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Registrada = New System.Windows.Forms.DataGridViewImageColumn
        Me.Emision = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Vencimiento = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Factura = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Monto = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ProvSec = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ProvSecundario = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.OCompra = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.OrdenRandom = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Referencias = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Plazo = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Guia = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GIxlero = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GuiaRandom = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.RegG = New System.Windows.Forms.DataGridViewImageColumn
        Me.Recibido = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Estado = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FacturaRegistrada = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CondicionPago = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GChilemat = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AsignarProveedorSecundarioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AsignarGuiaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AsignarGuiaIxleroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AsignarGuiaChilematToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AsignarGuiaRandomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.dtFechaInicial)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.dtFechaFinal)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cmbProveedores)
        Me.GroupBox1.Controls.Add(Me.cmdListar)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(600, 78)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Facturas"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Fecha Inicial:"
        '
        'dtFechaInicial
        '
        Me.dtFechaInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFechaInicial.Location = New System.Drawing.Point(84, 18)
        Me.dtFechaInicial.Name = "dtFechaInicial"
        Me.dtFechaInicial.Size = New System.Drawing.Size(96, 20)
        Me.dtFechaInicial.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(190, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Fecha Final:"
        '
        'dtFechaFinal
        '
        Me.dtFechaFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFechaFinal.Location = New System.Drawing.Point(261, 18)
        Me.dtFechaFinal.Name = "dtFechaFinal"
        Me.dtFechaFinal.Size = New System.Drawing.Size(96, 20)
        Me.dtFechaFinal.TabIndex = 3
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        Me.RadioButton1.Location = New System.Drawing.Point(370, 19)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(80, 17)
        Me.RadioButton1.TabIndex = 4
        Me.RadioButton1.Text = "Emisión"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Location = New System.Drawing.Point(456, 19)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(95, 17)
        Me.RadioButton2.TabIndex = 5
        Me.RadioButton2.Text = "Vencimiento"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Proveedor:"
        '
        'cmbProveedores
        '
        Me.cmbProveedores.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProveedores.FormattingEnabled = True
        Me.cmbProveedores.Location = New System.Drawing.Point(84, 46)
        Me.cmbProveedores.Name = "cmbProveedores"
        Me.cmbProveedores.Size = New System.Drawing.Size(380, 21)
        Me.cmbProveedores.TabIndex = 7
        '
        'cmdListar
        '
        Me.cmdListar.UseVisualStyleBackColor = True
        Me.cmdListar.Location = New System.Drawing.Point(480, 44)
        Me.cmdListar.Name = "cmdListar"
        Me.cmdListar.Size = New System.Drawing.Size(110, 23)
        Me.cmdListar.TabIndex = 8
        Me.cmdListar.Text = "Listar"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtTotalFacturas)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtNumeroVencimientos)
        Me.GroupBox2.Location = New System.Drawing.Point(618, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(250, 78)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Totales"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Total Facturas:"
        '
        'txtTotalFacturas
        '
        Me.txtTotalFacturas.ReadOnly = True
        Me.txtTotalFacturas.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTotalFacturas.Location = New System.Drawing.Point(120, 18)
        Me.txtTotalFacturas.Name = "txtTotalFacturas"
        Me.txtTotalFacturas.Size = New System.Drawing.Size(120, 20)
        Me.txtTotalFacturas.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Cantidad Facturas:"
        '
        'txtNumeroVencimientos
        '
        Me.txtNumeroVencimientos.ReadOnly = True
        Me.txtNumeroVencimientos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtNumeroVencimientos.Location = New System.Drawing.Point(120, 46)
        Me.txtNumeroVencimientos.Name = "txtNumeroVencimientos"
        Me.txtNumeroVencimientos.Size = New System.Drawing.Size(120, 20)
        Me.txtNumeroVencimientos.TabIndex = 3
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.dtGuiasFInicial)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.dtGuiasFFinal)
        Me.GroupBox3.Controls.Add(Me.btnListarGuias)
        Me.GroupBox3.Controls.Add(Me.ProgressBar2)
        Me.GroupBox3.Visible = False
        Me.GroupBox3.Location = New System.Drawing.Point(618, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(390, 78)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Guias"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Fecha Inicial:"
        '
        'dtGuiasFInicial
        '
        Me.dtGuiasFInicial.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtGuiasFInicial.Location = New System.Drawing.Point(84, 18)
        Me.dtGuiasFInicial.Name = "dtGuiasFInicial"
        Me.dtGuiasFInicial.Size = New System.Drawing.Size(96, 20)
        Me.dtGuiasFInicial.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(190, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Fecha Final:"
        '
        'dtGuiasFFinal
        '
        Me.dtGuiasFFinal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtGuiasFFinal.Location = New System.Drawing.Point(261, 18)
        Me.dtGuiasFFinal.Name = "dtGuiasFFinal"
        Me.dtGuiasFFinal.Size = New System.Drawing.Size(96, 20)
        Me.dtGuiasFFinal.TabIndex = 3
        '
        'btnListarGuias
        '
        Me.btnListarGuias.UseVisualStyleBackColor = True
        Me.btnListarGuias.Location = New System.Drawing.Point(6, 44)
        Me.btnListarGuias.Name = "btnListarGuias"
        Me.btnListarGuias.Size = New System.Drawing.Size(110, 23)
        Me.btnListarGuias.TabIndex = 4
        Me.btnListarGuias.Text = "Listar Guias"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(122, 44)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(262, 23)
        Me.ProgressBar2.TabIndex = 5
        '
        'btnImportar
        '
        Me.btnImportar.UseVisualStyleBackColor = True
        Me.btnImportar.Location = New System.Drawing.Point(12, 90)
        Me.btnImportar.Name = "btnImportar"
        Me.btnImportar.Size = New System.Drawing.Size(118, 23)
        Me.btnImportar.TabIndex = 3
        Me.btnImportar.Text = "Importar DTE"
        '
        'btnVerificarRecepcion
        '
        Me.btnVerificarRecepcion.UseVisualStyleBackColor = True
        Me.btnVerificarRecepcion.Location = New System.Drawing.Point(134, 90)
        Me.btnVerificarRecepcion.Name = "btnVerificarRecepcion"
        Me.btnVerificarRecepcion.Size = New System.Drawing.Size(118, 23)
        Me.btnVerificarRecepcion.TabIndex = 4
        Me.btnVerificarRecepcion.Text = "Verificar Recepción"
        '
        'btnExportarExcel
        '
        Me.btnExportarExcel.UseVisualStyleBackColor = True
        Me.btnExportarExcel.Location = New System.Drawing.Point(256, 90)
        Me.btnExportarExcel.Name = "btnExportarExcel"
        Me.btnExportarExcel.Size = New System.Drawing.Size(118, 23)
        Me.btnExportarExcel.TabIndex = 5
        Me.btnExportarExcel.Text = "Exportar a Excel"
        '
        'btnAjustarFecha
        '
        Me.btnAjustarFecha.UseVisualStyleBackColor = True
        Me.btnAjustarFecha.Location = New System.Drawing.Point(378, 90)
        Me.btnAjustarFecha.Name = "btnAjustarFecha"
        Me.btnAjustarFecha.Size = New System.Drawing.Size(118, 23)
        Me.btnAjustarFecha.TabIndex = 6
        Me.btnAjustarFecha.Text = "Ajustar Fecha OC"
        '
        'BtnRegistrar
        '
        Me.BtnRegistrar.UseVisualStyleBackColor = True
        Me.BtnRegistrar.Location = New System.Drawing.Point(500, 90)
        Me.BtnRegistrar.Name = "BtnRegistrar"
        Me.BtnRegistrar.Size = New System.Drawing.Size(118, 23)
        Me.BtnRegistrar.TabIndex = 7
        Me.BtnRegistrar.Text = "Registrar Facturas"
        '
        'BtnActualizarVencimientos
        '
        Me.BtnActualizarVencimientos.UseVisualStyleBackColor = True
        Me.BtnActualizarVencimientos.Location = New System.Drawing.Point(622, 90)
        Me.BtnActualizarVencimientos.Name = "BtnActualizarVencimientos"
        Me.BtnActualizarVencimientos.Size = New System.Drawing.Size(118, 23)
        Me.BtnActualizarVencimientos.TabIndex = 8
        Me.BtnActualizarVencimientos.Text = "Act. Vencimientos"
        '
        'BtnMostarTodos
        '
        Me.BtnMostarTodos.UseVisualStyleBackColor = True
        Me.BtnMostarTodos.Location = New System.Drawing.Point(744, 90)
        Me.BtnMostarTodos.Name = "BtnMostarTodos"
        Me.BtnMostarTodos.Size = New System.Drawing.Size(118, 23)
        Me.BtnMostarTodos.TabIndex = 9
        Me.BtnMostarTodos.Text = "Mostrar Todos"
        '
        'BtnOcultarRegistradas
        '
        Me.BtnOcultarRegistradas.UseVisualStyleBackColor = True
        Me.BtnOcultarRegistradas.Location = New System.Drawing.Point(866, 90)
        Me.BtnOcultarRegistradas.Name = "BtnOcultarRegistradas"
        Me.BtnOcultarRegistradas.Size = New System.Drawing.Size(118, 23)
        Me.BtnOcultarRegistradas.TabIndex = 10
        Me.BtnOcultarRegistradas.Text = "Ocultar Registradas"
        '
        'BtnOcultarPendientes
        '
        Me.BtnOcultarPendientes.UseVisualStyleBackColor = True
        Me.BtnOcultarPendientes.Visible = False
        Me.BtnOcultarPendientes.Location = New System.Drawing.Point(988, 90)
        Me.BtnOcultarPendientes.Name = "BtnOcultarPendientes"
        Me.BtnOcultarPendientes.Size = New System.Drawing.Size(118, 23)
        Me.BtnOcultarPendientes.TabIndex = 11
        Me.BtnOcultarPendientes.Text = "Ocultar Pendientes"
        '
        'BtnMostrarPendientes
        '
        Me.BtnMostrarPendientes.UseVisualStyleBackColor = True
        Me.BtnMostrarPendientes.Location = New System.Drawing.Point(988, 90)
        Me.BtnMostrarPendientes.Name = "BtnMostrarPendientes"
        Me.BtnMostrarPendientes.Size = New System.Drawing.Size(118, 23)
        Me.BtnMostrarPendientes.TabIndex = 12
        Me.BtnMostrarPendientes.Text = "Mostrar Pendientes"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Location = New System.Drawing.Point(12, 122)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(95, 17)
        Me.CheckBox1.TabIndex = 13
        Me.CheckBox1.Text = "Marcar Todos"
        '
        'CBMostrarInfoRandom
        '
        Me.CBMostrarInfoRandom.AutoSize = True
        Me.CBMostrarInfoRandom.UseVisualStyleBackColor = True
        Me.CBMostrarInfoRandom.Location = New System.Drawing.Point(120, 122)
        Me.CBMostrarInfoRandom.Name = "CBMostrarInfoRandom"
        Me.CBMostrarInfoRandom.Size = New System.Drawing.Size(130, 17)
        Me.CBMostrarInfoRandom.TabIndex = 14
        Me.CBMostrarInfoRandom.Text = "Mostrar Info Random"
        '
        'txtBuscar
        '
        Me.txtBuscar.Location = New System.Drawing.Point(780, 120)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(150, 20)
        Me.txtBuscar.TabIndex = 15
        '
        'Button2
        '
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Location = New System.Drawing.Point(936, 118)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "Buscar"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 146)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1096, 500)
        Me.TabControl1.TabIndex = 17
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DataGridView1)
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1248, 474)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Facturas"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ListView2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1248, 474)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Guias"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Seleccion, Me.Registrada, Me.Emision, Me.Vencimiento, Me.Factura, Me.Monto, Me.ProvSec, Me.ProvSecundario, Me.OCompra, Me.OrdenRandom, Me.Referencias, Me.Plazo, Me.Guia, Me.GIxlero, Me.GuiaRandom, Me.RegG, Me.Recibido, Me.Estado, Me.FacturaRegistrada, Me.CondicionPago, Me.GChilemat})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 3)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 20
        Me.DataGridView1.Size = New System.Drawing.Size(1242, 468)
        Me.DataGridView1.TabIndex = 0
        '
        'Seleccion
        '
        Me.Seleccion.HeaderText = "Sel."
        Me.Seleccion.Name = "Seleccion"
        Me.Seleccion.Width = 40
        '
        'Registrada
        '
        Me.Registrada.HeaderText = "Reg."
        Me.Registrada.Name = "Registrada"
        Me.Registrada.ReadOnly = True
        Me.Registrada.Width = 40
        '
        'Emision
        '
        Me.Emision.HeaderText = "Emisión"
        Me.Emision.Name = "Emision"
        Me.Emision.ReadOnly = True
        Me.Emision.Width = 75
        '
        'Vencimiento
        '
        Me.Vencimiento.HeaderText = "Vencimiento"
        Me.Vencimiento.Name = "Vencimiento"
        Me.Vencimiento.ReadOnly = True
        Me.Vencimiento.Width = 75
        '
        'Factura
        '
        Me.Factura.HeaderText = "Factura"
        Me.Factura.Name = "Factura"
        Me.Factura.ReadOnly = True
        Me.Factura.Width = 80
        '
        'Monto
        '
        Me.Monto.HeaderText = "Monto"
        Me.Monto.Name = "Monto"
        Me.Monto.ReadOnly = True
        Me.Monto.Width = 80
        '
        'ProvSec
        '
        Me.ProvSec.HeaderText = "Prov. Sec"
        Me.ProvSec.Name = "ProvSec"
        Me.ProvSec.ReadOnly = True
        Me.ProvSec.Width = 75
        '
        'ProvSecundario
        '
        Me.ProvSecundario.HeaderText = "Prov. Secundario"
        Me.ProvSecundario.Name = "ProvSecundario"
        Me.ProvSecundario.ReadOnly = True
        Me.ProvSecundario.Width = 200
        '
        'OCompra
        '
        Me.OCompra.HeaderText = "O.Compra"
        Me.OCompra.Name = "OCompra"
        Me.OCompra.ReadOnly = True
        Me.OCompra.Width = 75
        '
        'OrdenRandom
        '
        Me.OrdenRandom.HeaderText = "Orden Random"
        Me.OrdenRandom.Name = "OrdenRandom"
        Me.OrdenRandom.ReadOnly = True
        Me.OrdenRandom.Width = 75
        '
        'Referencias
        '
        Me.Referencias.HeaderText = "Referencias"
        Me.Referencias.Name = "Referencias"
        Me.Referencias.Width = 200
        '
        'Plazo
        '
        Me.Plazo.HeaderText = "Plazo"
        Me.Plazo.Name = "Plazo"
        Me.Plazo.ReadOnly = True
        Me.Plazo.Width = 45
        '
        'Guia
        '
        Me.Guia.HeaderText = "Guia"
        Me.Guia.Name = "Guia"
        Me.Guia.ReadOnly = True
        Me.Guia.Width = 80
        '
        'GIxlero
        '
        Me.GIxlero.HeaderText = "Guia Ixlero"
        Me.GIxlero.Name = "GIxlero"
        Me.GIxlero.ReadOnly = True
        Me.GIxlero.Width = 80
        '
        'GuiaRandom
        '
        Me.GuiaRandom.HeaderText = "Guia Random"
        Me.GuiaRandom.Name = "GuiaRandom"
        Me.GuiaRandom.ReadOnly = True
        Me.GuiaRandom.Width = 80
        '
        'RegG
        '
        Me.RegG.HeaderText = "Reg. G"
        Me.RegG.Name = "RegG"
        Me.RegG.ReadOnly = True
        Me.RegG.Width = 45
        '
        'Recibido
        '
        Me.Recibido.HeaderText = "Recibido"
        Me.Recibido.Name = "Recibido"
        Me.Recibido.ReadOnly = True
        Me.Recibido.Width = 60
        '
        'Estado
        '
        Me.Estado.HeaderText = "Estado"
        Me.Estado.Name = "Estado"
        Me.Estado.ReadOnly = True
        Me.Estado.Width = 50
        '
        'FacturaRegistrada
        '
        Me.FacturaRegistrada.HeaderText = "Registrada"
        Me.FacturaRegistrada.Name = "FacturaRegistrada"
        Me.FacturaRegistrada.ReadOnly = True
        Me.FacturaRegistrada.Width = 65
        '
        'CondicionPago
        '
        Me.CondicionPago.HeaderText = "Condición Pago"
        Me.CondicionPago.Name = "CondicionPago"
        Me.CondicionPago.ReadOnly = True
        Me.CondicionPago.Width = 100
        '
        'GChilemat
        '
        Me.GChilemat.HeaderText = "Guia Chilemat"
        Me.GChilemat.Name = "GChilemat"
        Me.GChilemat.ReadOnly = True
        Me.GChilemat.Width = 80
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader11, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader12, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Name = "ListView1"
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Factura"
        Me.ColumnHeader1.Width = 83
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Emision"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 71
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Vencimiento"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader3.Width = 75
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Prov. Sec"
        Me.ColumnHeader4.Width = 75
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Monto"
        Me.ColumnHeader11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader11.Width = 75
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "O.Compra"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader5.Width = 75
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Emision OC"
        Me.ColumnHeader6.Width = 75
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Vencimiento OC"
        Me.ColumnHeader7.Width = 92
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Monto OC"
        Me.ColumnHeader12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader12.Width = 75
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "% Recibido"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader8.Width = 66
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Estado"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader9.Width = 60
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Proov. Secundario"
        Me.ColumnHeader10.Width = 250
        '
        'ListView2
        '
        Me.ListView2.CheckBoxes = True
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader20, Me.ColumnHeader21, Me.ColumnHeader23, Me.ColumnHeader24, Me.ColumnHeader25})
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.Name = "ListView2"
        Me.ListView2.TabIndex = 0
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Guia"
        Me.ColumnHeader14.Width = 110
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "F.Emisión"
        Me.ColumnHeader15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader15.Width = 75
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Emisor"
        Me.ColumnHeader17.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader17.Width = 75
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Razon Social"
        Me.ColumnHeader18.Width = 200
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "Receptor"
        Me.ColumnHeader20.Width = 75
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Dirección"
        Me.ColumnHeader21.Width = 300
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Monto Neto"
        Me.ColumnHeader23.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader23.Width = 75
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "IVA"
        Me.ColumnHeader24.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader24.Width = 75
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "Total Guia"
        Me.ColumnHeader25.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader25.Width = 75
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AsignarProveedorSecundarioToolStripMenuItem, Me.AsignarGuiaToolStripMenuItem, Me.AsignarGuiaIxleroToolStripMenuItem, Me.AsignarGuiaChilematToolStripMenuItem, Me.AsignarGuiaRandomToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(230, 114)
        '
        'AsignarProveedorSecundarioToolStripMenuItem
        '
        Me.AsignarProveedorSecundarioToolStripMenuItem.Name = "AsignarProveedorSecundarioToolStripMenuItem"
        Me.AsignarProveedorSecundarioToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.AsignarProveedorSecundarioToolStripMenuItem.Text = "Asignar Proveedor Secundario"
        '
        'AsignarGuiaToolStripMenuItem
        '
        Me.AsignarGuiaToolStripMenuItem.Name = "AsignarGuiaToolStripMenuItem"
        Me.AsignarGuiaToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.AsignarGuiaToolStripMenuItem.Text = "Asignar Guia"
        '
        'AsignarGuiaIxleroToolStripMenuItem
        '
        Me.AsignarGuiaIxleroToolStripMenuItem.Name = "AsignarGuiaIxleroToolStripMenuItem"
        Me.AsignarGuiaIxleroToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.AsignarGuiaIxleroToolStripMenuItem.Text = "Asignar Guia Ixlero"
        '
        'AsignarGuiaChilematToolStripMenuItem
        '
        Me.AsignarGuiaChilematToolStripMenuItem.Name = "AsignarGuiaChilematToolStripMenuItem"
        Me.AsignarGuiaChilematToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.AsignarGuiaChilematToolStripMenuItem.Text = "Asignar Guia Chilemat"
        '
        'AsignarGuiaRandomToolStripMenuItem
        '
        Me.AsignarGuiaRandomToolStripMenuItem.Name = "AsignarGuiaRandomToolStripMenuItem"
        Me.AsignarGuiaRandomToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.AsignarGuiaRandomToolStripMenuItem.Text = "Asignar Guia Random"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.Images.AddRange(New System.Drawing.Image() {ImagenEstado(System.Drawing.Color.Green), ImagenEstado(System.Drawing.Color.Red), ImagenEstado(System.Drawing.Color.Orange)})
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 652)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(1096, 20)
        Me.ProgressBar1.TabIndex = 18
        '
        'frmPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1120, 680)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txtBuscar)
        Me.Controls.Add(Me.CBMostrarInfoRandom)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.btnImportar)
        Me.Controls.Add(Me.btnVerificarRecepcion)
        Me.Controls.Add(Me.btnExportarExcel)
        Me.Controls.Add(Me.btnAjustarFecha)
        Me.Controls.Add(Me.BtnRegistrar)
        Me.Controls.Add(Me.BtnActualizarVencimientos)
        Me.Controls.Add(Me.BtnMostarTodos)
        Me.Controls.Add(Me.BtnOcultarRegistradas)
        Me.Controls.Add(Me.BtnOcultarPendientes)
        Me.Controls.Add(Me.BtnMostrarPendientes)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestor DTE"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtFechaInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtFechaFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdListar As System.Windows.Forms.Button
    Friend WithEvents btnImportar As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTotalFacturas As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNumeroVencimientos As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents btnVerificarRecepcion As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents btnExportarExcel As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader23 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnListarGuias As System.Windows.Forms.Button
    Friend WithEvents dtGuiasFFinal As System.Windows.Forms.DateTimePicker
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents dtGuiasFInicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbProveedores As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents BtnMostarTodos As System.Windows.Forms.Button
    Friend WithEvents btnAjustarFecha As System.Windows.Forms.Button
    Friend WithEvents CBMostrarInfoRandom As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents BtnRegistrar As System.Windows.Forms.Button
    Friend WithEvents BtnOcultarRegistradas As System.Windows.Forms.Button
    Friend WithEvents BtnActualizarVencimientos As System.Windows.Forms.Button
    Friend WithEvents BtnOcultarPendientes As System.Windows.Forms.Button
    Friend WithEvents BtnMostrarPendientes As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AsignarProveedorSecundarioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsignarGuiaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsignarGuiaIxleroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Seleccion As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Registrada As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Emision As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Vencimiento As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Factura As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Monto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProvSec As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProvSecundario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OCompra As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OrdenRandom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Referencias As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Plazo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Guia As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GIxlero As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GuiaRandom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RegG As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Recibido As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Estado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FacturaRegistrada As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CondicionPago As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AsignarGuiaRandomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsignarGuiaChilematToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
