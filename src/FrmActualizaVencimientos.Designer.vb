<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmActualizaVencimientos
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtArchivo = New System.Windows.Forms.TextBox()
        Me.BtnExaminar = New System.Windows.Forms.Button()
        Me.CBMostrar = New System.Windows.Forms.CheckBox()
        Me.BtnCerrar = New System.Windows.Forms.Button()
        Me.BtnActualizar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtTolerancia = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Archivo:"
        '
        'TxtArchivo
        '
        Me.TxtArchivo.Location = New System.Drawing.Point(66, 13)
        Me.TxtArchivo.Name = "TxtArchivo"
        Me.TxtArchivo.Size = New System.Drawing.Size(429, 20)
        Me.TxtArchivo.TabIndex = 1
        '
        'BtnExaminar
        '
        Me.BtnExaminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnExaminar.Location = New System.Drawing.Point(501, 12)
        Me.BtnExaminar.Name = "BtnExaminar"
        Me.BtnExaminar.Size = New System.Drawing.Size(36, 23)
        Me.BtnExaminar.TabIndex = 2
        Me.BtnExaminar.Text = "..."
        Me.BtnExaminar.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnExaminar.UseVisualStyleBackColor = True
        '
        'CBMostrar
        '
        Me.CBMostrar.AutoSize = True
        Me.CBMostrar.Location = New System.Drawing.Point(17, 48)
        Me.CBMostrar.Name = "CBMostrar"
        Me.CBMostrar.Size = New System.Drawing.Size(126, 17)
        Me.CBMostrar.TabIndex = 3
        Me.CBMostrar.Text = "Mostrar Planilla Excel"
        Me.CBMostrar.UseVisualStyleBackColor = True
        '
        'BtnCerrar
        '
        Me.BtnCerrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCerrar.Location = New System.Drawing.Point(462, 64)
        Me.BtnCerrar.Name = "BtnCerrar"
        Me.BtnCerrar.Size = New System.Drawing.Size(75, 27)
        Me.BtnCerrar.TabIndex = 4
        Me.BtnCerrar.Text = "Cerrar"
        Me.BtnCerrar.UseVisualStyleBackColor = True
        '
        'BtnActualizar
        '
        Me.BtnActualizar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnActualizar.Location = New System.Drawing.Point(381, 64)
        Me.BtnActualizar.Name = "BtnActualizar"
        Me.BtnActualizar.Size = New System.Drawing.Size(75, 27)
        Me.BtnActualizar.TabIndex = 5
        Me.BtnActualizar.Text = "Actualizar"
        Me.BtnActualizar.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(185, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Tolerancia:"
        '
        'TxtTolerancia
        '
        Me.TxtTolerancia.Location = New System.Drawing.Point(252, 46)
        Me.TxtTolerancia.Name = "TxtTolerancia"
        Me.TxtTolerancia.Size = New System.Drawing.Size(33, 20)
        Me.TxtTolerancia.TabIndex = 7
        '
        'FrmActualizaVencimientos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 103)
        Me.Controls.Add(Me.TxtTolerancia)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnActualizar)
        Me.Controls.Add(Me.BtnCerrar)
        Me.Controls.Add(Me.CBMostrar)
        Me.Controls.Add(Me.BtnExaminar)
        Me.Controls.Add(Me.TxtArchivo)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmActualizaVencimientos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Actualizar Vencimietos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtArchivo As System.Windows.Forms.TextBox
    Friend WithEvents BtnExaminar As System.Windows.Forms.Button
    Friend WithEvents CBMostrar As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCerrar As System.Windows.Forms.Button
    Friend WithEvents BtnActualizar As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtTolerancia As System.Windows.Forms.TextBox
End Class
