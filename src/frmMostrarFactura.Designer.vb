<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMostrarFactura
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.lblFechaEmision = New System.Windows.Forms.Label
        Me.lblFechaVencimiento = New System.Windows.Forms.Label
        Me.lblOrdenCompra = New System.Windows.Forms.Label
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.lblTotalFactura = New System.Windows.Forms.Label
        Me.lblIvaFactura = New System.Windows.Forms.Label
        Me.lblNetoFactura = New System.Windows.Forms.Label
        Me.lblRecibido = New System.Windows.Forms.Label
        Me.lblEstatus = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtReferencia1 = New System.Windows.Forms.TextBox
        Me.txtReferencia2 = New System.Windows.Forms.TextBox
        Me.txtReferencia3 = New System.Windows.Forms.TextBox
        Me.txtReferencia4 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "No. Factura:"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.Location = New System.Drawing.Point(84, 9)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 1
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox2.Location = New System.Drawing.Point(84, 35)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Emisor:"
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox3.Location = New System.Drawing.Point(190, 35)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(329, 20)
        Me.TextBox3.TabIndex = 4
        '
        'lblFechaEmision
        '
        Me.lblFechaEmision.AutoSize = True
        Me.lblFechaEmision.Location = New System.Drawing.Point(627, 12)
        Me.lblFechaEmision.Name = "lblFechaEmision"
        Me.lblFechaEmision.Size = New System.Drawing.Size(79, 13)
        Me.lblFechaEmision.TabIndex = 5
        Me.lblFechaEmision.Text = "Fecha Emisión:"
        '
        'lblFechaVencimiento
        '
        Me.lblFechaVencimiento.AutoSize = True
        Me.lblFechaVencimiento.Location = New System.Drawing.Point(605, 38)
        Me.lblFechaVencimiento.Name = "lblFechaVencimiento"
        Me.lblFechaVencimiento.Size = New System.Drawing.Size(101, 13)
        Me.lblFechaVencimiento.TabIndex = 6
        Me.lblFechaVencimiento.Text = "Fecha Vencimiento:"
        '
        'lblOrdenCompra
        '
        Me.lblOrdenCompra.AutoSize = True
        Me.lblOrdenCompra.Location = New System.Drawing.Point(292, 12)
        Me.lblOrdenCompra.Name = "lblOrdenCompra"
        Me.lblOrdenCompra.Size = New System.Drawing.Size(93, 13)
        Me.lblOrdenCompra.TabIndex = 7
        Me.lblOrdenCompra.Text = "Orden de Compra:"
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader6, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(15, 89)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(817, 246)
        Me.ListView1.TabIndex = 8
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Codigo"
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Cod.Random"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader6.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Descripción"
        Me.ColumnHeader2.Width = 350
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Cantidad"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "P.Unitario"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 90
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Total Linea"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader5.Width = 90
        '
        'lblTotalFactura
        '
        Me.lblTotalFactura.AutoSize = True
        Me.lblTotalFactura.Location = New System.Drawing.Point(659, 66)
        Me.lblTotalFactura.Name = "lblTotalFactura"
        Me.lblTotalFactura.Size = New System.Drawing.Size(73, 13)
        Me.lblTotalFactura.TabIndex = 9
        Me.lblTotalFactura.Text = "Total Factura:"
        '
        'lblIvaFactura
        '
        Me.lblIvaFactura.AutoSize = True
        Me.lblIvaFactura.Location = New System.Drawing.Point(482, 66)
        Me.lblIvaFactura.Name = "lblIvaFactura"
        Me.lblIvaFactura.Size = New System.Drawing.Size(64, 13)
        Me.lblIvaFactura.TabIndex = 10
        Me.lblIvaFactura.Text = "Iva Factura:"
        '
        'lblNetoFactura
        '
        Me.lblNetoFactura.AutoSize = True
        Me.lblNetoFactura.Location = New System.Drawing.Point(300, 66)
        Me.lblNetoFactura.Name = "lblNetoFactura"
        Me.lblNetoFactura.Size = New System.Drawing.Size(72, 13)
        Me.lblNetoFactura.TabIndex = 11
        Me.lblNetoFactura.Text = "Neto Factura:"
        '
        'lblRecibido
        '
        Me.lblRecibido.AutoSize = True
        Me.lblRecibido.Location = New System.Drawing.Point(22, 66)
        Me.lblRecibido.Name = "lblRecibido"
        Me.lblRecibido.Size = New System.Drawing.Size(63, 13)
        Me.lblRecibido.TabIndex = 12
        Me.lblRecibido.Text = "% Recibido:"
        '
        'lblEstatus
        '
        Me.lblEstatus.AutoSize = True
        Me.lblEstatus.Location = New System.Drawing.Point(152, 66)
        Me.lblEstatus.Name = "lblEstatus"
        Me.lblEstatus.Size = New System.Drawing.Size(45, 13)
        Me.lblEstatus.TabIndex = 13
        Me.lblEstatus.Text = "Estatus:"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 345)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Referencia 1:"
        Me.Label3.Visible = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 368)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Referencia 2:"
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 391)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Referencia 3:"
        Me.Label5.Visible = False
        '
        'txtReferencia1
        '
        Me.txtReferencia1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtReferencia1.BackColor = System.Drawing.SystemColors.Window
        Me.txtReferencia1.Location = New System.Drawing.Point(95, 341)
        Me.txtReferencia1.Name = "txtReferencia1"
        Me.txtReferencia1.ReadOnly = True
        Me.txtReferencia1.Size = New System.Drawing.Size(350, 20)
        Me.txtReferencia1.TabIndex = 17
        Me.txtReferencia1.Visible = False
        '
        'txtReferencia2
        '
        Me.txtReferencia2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtReferencia2.BackColor = System.Drawing.SystemColors.Window
        Me.txtReferencia2.Location = New System.Drawing.Point(95, 364)
        Me.txtReferencia2.Name = "txtReferencia2"
        Me.txtReferencia2.ReadOnly = True
        Me.txtReferencia2.Size = New System.Drawing.Size(350, 20)
        Me.txtReferencia2.TabIndex = 18
        Me.txtReferencia2.Visible = False
        '
        'txtReferencia3
        '
        Me.txtReferencia3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtReferencia3.BackColor = System.Drawing.SystemColors.Window
        Me.txtReferencia3.Location = New System.Drawing.Point(95, 387)
        Me.txtReferencia3.Name = "txtReferencia3"
        Me.txtReferencia3.ReadOnly = True
        Me.txtReferencia3.Size = New System.Drawing.Size(350, 20)
        Me.txtReferencia3.TabIndex = 19
        Me.txtReferencia3.Visible = False
        '
        'txtReferencia4
        '
        Me.txtReferencia4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtReferencia4.BackColor = System.Drawing.SystemColors.Window
        Me.txtReferencia4.Location = New System.Drawing.Point(95, 410)
        Me.txtReferencia4.Name = "txtReferencia4"
        Me.txtReferencia4.ReadOnly = True
        Me.txtReferencia4.Size = New System.Drawing.Size(350, 20)
        Me.txtReferencia4.TabIndex = 20
        Me.txtReferencia4.Visible = False
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 414)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Referencia 4:"
        Me.Label6.Visible = False
        '
        'frmMostrarFactura
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 438)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtReferencia4)
        Me.Controls.Add(Me.txtReferencia3)
        Me.Controls.Add(Me.txtReferencia2)
        Me.Controls.Add(Me.txtReferencia1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblEstatus)
        Me.Controls.Add(Me.lblRecibido)
        Me.Controls.Add(Me.lblNetoFactura)
        Me.Controls.Add(Me.lblIvaFactura)
        Me.Controls.Add(Me.lblTotalFactura)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.lblOrdenCompra)
        Me.Controls.Add(Me.lblFechaVencimiento)
        Me.Controls.Add(Me.lblFechaEmision)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmMostrarFactura"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Información de Factura"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents lblFechaEmision As System.Windows.Forms.Label
    Friend WithEvents lblFechaVencimiento As System.Windows.Forms.Label
    Friend WithEvents lblOrdenCompra As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblTotalFactura As System.Windows.Forms.Label
    Friend WithEvents lblIvaFactura As System.Windows.Forms.Label
    Friend WithEvents lblNetoFactura As System.Windows.Forms.Label
    Friend WithEvents lblRecibido As System.Windows.Forms.Label
    Friend WithEvents lblEstatus As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtReferencia1 As System.Windows.Forms.TextBox
    Friend WithEvents txtReferencia2 As System.Windows.Forms.TextBox
    Friend WithEvents txtReferencia3 As System.Windows.Forms.TextBox
    Friend WithEvents txtReferencia4 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
