<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.IDMAEEN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.KOEN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TIEN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RTEN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NOKOEN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GIEN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DIEN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CBCodigo = New System.Windows.Forms.CheckBox()
        Me.BtnFiltrar = New System.Windows.Forms.Button()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.CBMayusculas = New System.Windows.Forms.CheckBox()
        Me.TxtCodigo = New System.Windows.Forms.TextBox()
        Me.TxtNombre = New System.Windows.Forms.TextBox()
        Me.TxtGiro = New System.Windows.Forms.TextBox()
        Me.CmdRecargar = New System.Windows.Forms.Button()
        Me.BtnCambioMasivo = New System.Windows.Forms.Button()
        Me.CBTextoEnMinusculas = New System.Windows.Forms.CheckBox()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IDMAEEN, Me.KOEN, Me.TIEN, Me.RTEN, Me.NOKOEN, Me.GIEN, Me.DIEN})
        Me.DataGridView1.Location = New System.Drawing.Point(13, 66)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(740, 219)
        Me.DataGridView1.TabIndex = 0
        '
        'IDMAEEN
        '
        Me.IDMAEEN.HeaderText = "Id"
        Me.IDMAEEN.Name = "IDMAEEN"
        Me.IDMAEEN.ReadOnly = True
        Me.IDMAEEN.Visible = False
        '
        'KOEN
        '
        Me.KOEN.HeaderText = "Código"
        Me.KOEN.Name = "KOEN"
        Me.KOEN.ReadOnly = True
        Me.KOEN.Width = 68
        '
        'TIEN
        '
        Me.TIEN.HeaderText = "Tipo"
        Me.TIEN.Name = "TIEN"
        Me.TIEN.ReadOnly = True
        Me.TIEN.Width = 36
        '
        'RTEN
        '
        Me.RTEN.HeaderText = "Rut"
        Me.RTEN.Name = "RTEN"
        Me.RTEN.ReadOnly = True
        Me.RTEN.Width = 65
        '
        'NOKOEN
        '
        Me.NOKOEN.HeaderText = "Nombre"
        Me.NOKOEN.Name = "NOKOEN"
        Me.NOKOEN.ReadOnly = True
        Me.NOKOEN.Width = 140
        '
        'GIEN
        '
        Me.GIEN.HeaderText = "Giro Comercial"
        Me.GIEN.Name = "GIEN"
        Me.GIEN.ReadOnly = True
        Me.GIEN.Width = 210
        '
        'DIEN
        '
        Me.DIEN.HeaderText = "Dirección"
        Me.DIEN.Name = "DIEN"
        Me.DIEN.ReadOnly = True
        Me.DIEN.Width = 255
        '
        'CBCodigo
        '
        Me.CBCodigo.AutoSize = True
        Me.CBCodigo.Location = New System.Drawing.Point(13, 12)
        Me.CBCodigo.Name = "CBCodigo"
        Me.CBCodigo.Size = New System.Drawing.Size(114, 17)
        Me.CBCodigo.TabIndex = 1
        Me.CBCodigo.Text = "Codigo corto/largo"
        Me.CBCodigo.UseVisualStyleBackColor = True
        '
        'BtnFiltrar
        '
        Me.BtnFiltrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnFiltrar.Location = New System.Drawing.Point(13, 291)
        Me.BtnFiltrar.Name = "BtnFiltrar"
        Me.BtnFiltrar.Size = New System.Drawing.Size(75, 23)
        Me.BtnFiltrar.TabIndex = 2
        Me.BtnFiltrar.Text = "Filtrar"
        Me.BtnFiltrar.UseVisualStyleBackColor = True
        '
        'CBMayusculas
        '
        Me.CBMayusculas.AutoSize = True
        Me.CBMayusculas.Location = New System.Drawing.Point(133, 12)
        Me.CBMayusculas.Name = "CBMayusculas"
        Me.CBMayusculas.Size = New System.Drawing.Size(141, 17)
        Me.CBMayusculas.TabIndex = 3
        Me.CBMayusculas.Text = "Mayusculas acentuadas"
        Me.CBMayusculas.UseVisualStyleBackColor = True
        '
        'TxtCodigo
        '
        Me.TxtCodigo.Location = New System.Drawing.Point(13, 41)
        Me.TxtCodigo.Name = "TxtCodigo"
        Me.TxtCodigo.Size = New System.Drawing.Size(67, 20)
        Me.TxtCodigo.TabIndex = 4
        '
        'TxtNombre
        '
        Me.TxtNombre.Location = New System.Drawing.Point(185, 41)
        Me.TxtNombre.Name = "TxtNombre"
        Me.TxtNombre.Size = New System.Drawing.Size(134, 20)
        Me.TxtNombre.TabIndex = 5
        '
        'TxtGiro
        '
        Me.TxtGiro.Location = New System.Drawing.Point(325, 41)
        Me.TxtGiro.Name = "TxtGiro"
        Me.TxtGiro.Size = New System.Drawing.Size(206, 20)
        Me.TxtGiro.TabIndex = 6
        '
        'CmdRecargar
        '
        Me.CmdRecargar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdRecargar.Location = New System.Drawing.Point(94, 291)
        Me.CmdRecargar.Name = "CmdRecargar"
        Me.CmdRecargar.Size = New System.Drawing.Size(75, 23)
        Me.CmdRecargar.TabIndex = 7
        Me.CmdRecargar.Text = "Refrescar"
        Me.CmdRecargar.UseVisualStyleBackColor = True
        '
        'BtnCambioMasivo
        '
        Me.BtnCambioMasivo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnCambioMasivo.Location = New System.Drawing.Point(175, 291)
        Me.BtnCambioMasivo.Name = "BtnCambioMasivo"
        Me.BtnCambioMasivo.Size = New System.Drawing.Size(144, 23)
        Me.BtnCambioMasivo.TabIndex = 8
        Me.BtnCambioMasivo.Text = "Cambios Masivos"
        Me.BtnCambioMasivo.UseVisualStyleBackColor = True
        '
        'CBTextoEnMinusculas
        '
        Me.CBTextoEnMinusculas.AutoSize = True
        Me.CBTextoEnMinusculas.Location = New System.Drawing.Point(280, 12)
        Me.CBTextoEnMinusculas.Name = "CBTextoEnMinusculas"
        Me.CBTextoEnMinusculas.Size = New System.Drawing.Size(119, 17)
        Me.CBTextoEnMinusculas.TabIndex = 9
        Me.CBTextoEnMinusculas.Text = "Texto en Minúscula"
        Me.CBTextoEnMinusculas.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(765, 326)
        Me.Controls.Add(Me.CBTextoEnMinusculas)
        Me.Controls.Add(Me.BtnCambioMasivo)
        Me.Controls.Add(Me.CmdRecargar)
        Me.Controls.Add(Me.TxtGiro)
        Me.Controls.Add(Me.TxtNombre)
        Me.Controls.Add(Me.TxtCodigo)
        Me.Controls.Add(Me.CBMayusculas)
        Me.Controls.Add(Me.BtnFiltrar)
        Me.Controls.Add(Me.CBCodigo)
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "Form1"
        Me.Text = "Corrector de Entidades"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents CBCodigo As System.Windows.Forms.CheckBox
    Friend WithEvents BtnFiltrar As System.Windows.Forms.Button
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents CBMayusculas As System.Windows.Forms.CheckBox
    Friend WithEvents TxtCodigo As System.Windows.Forms.TextBox
    Friend WithEvents TxtNombre As System.Windows.Forms.TextBox
    Friend WithEvents TxtGiro As System.Windows.Forms.TextBox
    Friend WithEvents IDMAEEN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents KOEN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TIEN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RTEN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NOKOEN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GIEN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DIEN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmdRecargar As System.Windows.Forms.Button
    Friend WithEvents BtnCambioMasivo As System.Windows.Forms.Button
    Friend WithEvents CBTextoEnMinusculas As System.Windows.Forms.CheckBox

End Class
