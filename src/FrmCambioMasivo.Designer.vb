<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCambioMasivo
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
        Me.CmbCampo = New System.Windows.Forms.ComboBox()
        Me.TxtBuscar = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtCambiar = New System.Windows.Forms.TextBox()
        Me.CBCoincidir = New System.Windows.Forms.CheckBox()
        Me.BtnCerrar = New System.Windows.Forms.Button()
        Me.BtnCambiar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Campo:"
        '
        'CmbCampo
        '
        Me.CmbCampo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCampo.FormattingEnabled = True
        Me.CmbCampo.Items.AddRange(New Object() {"Nombre", "Giro Comercial", "Dirección"})
        Me.CmbCampo.Location = New System.Drawing.Point(63, 13)
        Me.CmbCampo.Name = "CmbCampo"
        Me.CmbCampo.Size = New System.Drawing.Size(156, 21)
        Me.CmbCampo.TabIndex = 1
        '
        'TxtBuscar
        '
        Me.TxtBuscar.Location = New System.Drawing.Point(87, 55)
        Me.TxtBuscar.Name = "TxtBuscar"
        Me.TxtBuscar.Size = New System.Drawing.Size(343, 20)
        Me.TxtBuscar.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Buscar:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Cambiar Por:"
        '
        'TxtCambiar
        '
        Me.TxtCambiar.Location = New System.Drawing.Point(87, 85)
        Me.TxtCambiar.Name = "TxtCambiar"
        Me.TxtCambiar.Size = New System.Drawing.Size(343, 20)
        Me.TxtCambiar.TabIndex = 4
        '
        'CBCoincidir
        '
        Me.CBCoincidir.AutoSize = True
        Me.CBCoincidir.Location = New System.Drawing.Point(237, 16)
        Me.CBCoincidir.Name = "CBCoincidir"
        Me.CBCoincidir.Size = New System.Drawing.Size(154, 17)
        Me.CBCoincidir.TabIndex = 6
        Me.CBCoincidir.Text = "Coincidir en cualquier parte"
        Me.CBCoincidir.UseVisualStyleBackColor = True
        '
        'BtnCerrar
        '
        Me.BtnCerrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCerrar.Location = New System.Drawing.Point(354, 129)
        Me.BtnCerrar.Name = "BtnCerrar"
        Me.BtnCerrar.Size = New System.Drawing.Size(75, 23)
        Me.BtnCerrar.TabIndex = 7
        Me.BtnCerrar.Text = "Cerrar"
        Me.BtnCerrar.UseVisualStyleBackColor = True
        '
        'BtnCambiar
        '
        Me.BtnCambiar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCambiar.Location = New System.Drawing.Point(273, 129)
        Me.BtnCambiar.Name = "BtnCambiar"
        Me.BtnCambiar.Size = New System.Drawing.Size(75, 23)
        Me.BtnCambiar.TabIndex = 8
        Me.BtnCambiar.Text = "Cambiar"
        Me.BtnCambiar.UseVisualStyleBackColor = True
        '
        'FrmCambioMasivo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(449, 167)
        Me.Controls.Add(Me.BtnCambiar)
        Me.Controls.Add(Me.BtnCerrar)
        Me.Controls.Add(Me.CBCoincidir)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtCambiar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtBuscar)
        Me.Controls.Add(Me.CmbCampo)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmCambioMasivo"
        Me.Text = "Cambios Masivos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbCampo As System.Windows.Forms.ComboBox
    Friend WithEvents TxtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtCambiar As System.Windows.Forms.TextBox
    Friend WithEvents CBCoincidir As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCerrar As System.Windows.Forms.Button
    Friend WithEvents BtnCambiar As System.Windows.Forms.Button
End Class
