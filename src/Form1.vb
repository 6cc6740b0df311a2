''' <summary>
''' Loads every entity row (code, type, tax ID, name, business, address) from MAEEN into an
''' in-memory table on a background worker, then lets the user search that table by code prefix,
''' name substring or business substring, or list rows picked by three checkboxes. The shared
''' Cargado flag marks the end of a load, and every search first pumps messages until it is set.
''' Double-clicking a grid row fills FrmEditar with that row, its creator and whether it has
''' movements, and copies the edited values back on OK. Reload and mass change start a new load and
''' rerun the checkbox filter.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' The worker fills this table and every filter reads Datos from it, so no filter may run
    ''' before Cargado is set.
    ''' </summary>
    Dim Entidades As New clsTablaMAEEN With {.ConnectionString = Module1.sConexion}

    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing waits for the load to end, so the form is not torn down while the worker still
        ' writes to Entidades.
        Do Until Cargado
            Application.DoEvents()
        Loop
    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The query runs off the UI thread, so the form is usable at once and each search waits on
        ' Cargado instead.
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub Filtrar()
        ' Waiting here lets Filtrar be called straight after a reload starts and still read the
        ' new rows.
        Do Until Cargado
            Application.DoEvents()
        Loop

        ' The three checkbox results are appended in turn to one grid, so a row matching two
        ' checks is listed twice.
        DataGridView1.Rows.Clear()

        If CBCodigo.Checked Then
            ' Lists codes whose trimmed length is not 8, such as a 7-character code or a blank one
            ' (length 0).
            Dim FilasSel As DataRow() = Entidades.Datos.Select("LEN(TRIM(KOEN)) <> 8")
            For Each MiFilaSel As DataRow In FilasSel
                DataGridView1.Rows.Add(MiFilaSel("IDMAEEN"),
                                        MiFilaSel("KOEN").Trim,
                                        MiFilaSel("TIEN").Trim,
                                        MiFilaSel("RTEN").Trim,
                                        MiFilaSel("NOKOEN").Trim,
                                        MiFilaSel("GIEN").Trim,
                                        MiFilaSel("DIEN").Trim)
            Next
        End If

        If CBMayusculas.Checked Then
            ' Lists rows whose name, address or business contains any of Á, É, Í, Ó or Ú, under
            ' the table's own LIKE rules.
            Dim FilasSel As DataRow() = Entidades.Datos.Select("NOKOEN LIKE '%Á%' OR NOKOEN LIKE '%É%' OR NOKOEN LIKE '%Í%' OR NOKOEN LIKE '%Ó%' OR NOKOEN LIKE '%Ú%' OR " & _
                                                               "DIEN LIKE '%Á%' OR DIEN LIKE '%É%' OR DIEN LIKE '%Í%' OR DIEN LIKE '%Ó%' OR DIEN LIKE '%Ú%' OR " & _
                                                               "GIEN LIKE '%Á%' OR GIEN LIKE '%É%' OR GIEN LIKE '%Í%' OR GIEN LIKE '%Ó%' OR GIEN LIKE '%Ú%'")
            For Each MiFilaSel As DataRow In FilasSel
                DataGridView1.Rows.Add(MiFilaSel("IDMAEEN"),
                                        MiFilaSel("KOEN").Trim,
                                        MiFilaSel("TIEN").Trim,
                                        MiFilaSel("RTEN").Trim,
                                        MiFilaSel("NOKOEN").Trim,
                                        MiFilaSel("GIEN").Trim,
                                        MiFilaSel("DIEN").Trim)
            Next
        End If

        If CBTextoEnMinusculas.Checked Then
            ' With no filter expression Select returns every row, and each row is then tested in
            ' code. For example, a name "Comercial" contains "o" and is listed. Or evaluates all
            ' nine tests, with no stop at the first hit.
            Dim FilasSel As DataRow() = Entidades.Datos.Select
            For Each MiFilaSel As DataRow In FilasSel
                If InStr(MiFilaSel("NOKOEN"), "e") > 0 Or _
                   InStr(MiFilaSel("GIEN"), "e") > 0 Or _
                   InStr(MiFilaSel("DIEN"), "e") > 0 Or _
                   InStr(MiFilaSel("NOKOEN"), "a") > 0 Or _
                   InStr(MiFilaSel("GIEN"), "a") > 0 Or _
                   InStr(MiFilaSel("DIEN"), "a") > 0 Or _
                   InStr(MiFilaSel("NOKOEN"), "o") > 0 Or _
                   InStr(MiFilaSel("GIEN"), "o") > 0 Or _
                   InStr(MiFilaSel("DIEN"), "o") > 0 Then
                    DataGridView1.Rows.Add(MiFilaSel("IDMAEEN"),
                                           MiFilaSel("KOEN").Trim,
                                           MiFilaSel("TIEN").Trim,
                                           MiFilaSel("RTEN").Trim,
                                           MiFilaSel("NOKOEN").Trim,
                                           MiFilaSel("GIEN").Trim,
                                           MiFilaSel("DIEN").Trim)
                End If
            Next
        End If
    End Sub

    Private Sub BtnFiltrar_Click(sender As System.Object, e As System.EventArgs) Handles BtnFiltrar.Click
        ' The button stays off while DoEvents pumps messages, so a second click cannot start
        ' another pass.
        BtnFiltrar.Enabled = False
        Do Until Cargado
            Application.DoEvents()
        Loop
        Filtrar()
        BtnFiltrar.Enabled = True
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Cleared first, so any search started during the query blocks until the rows are in.
        Cargado = False
        Entidades.EjecutaQry("SELECT IDMAEEN,KOEN,TIEN,RTEN,NOKOEN,GIEN,DIEN FROM MAEEN")
        Entidades.MoveFirst()
        Cargado = True
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' This also runs when DoWork throws before setting Cargado, so every wait on Cargado still
        ' ends if the query fails. The user is told, and the rows read before stay.
        Cargado = True
        If e.Error IsNot Nothing Then MsgBox(e.Error.Message, vbCritical)
    End Sub

    ''' <summary>
    ''' Brackets, * and % typed by the user are bracketed and quotes doubled, so they stay plain
    ''' characters inside a LIKE literal of a row filter, e.g. 50% becomes 50[%].
    ''' </summary>
    Private Function Literal(ByVal Texto As String) As String
        Return Regex.Replace(Texto, "[\[\]*%]", "[$0]").Replace("'", "''")
    End Function

    Private Sub TxtCodigo_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtCodigo.TextChanged
        FiltrarCodigo()
    End Sub

    Private Sub FiltrarCodigo()
        ' Other searches clear this box, which fires this handler. Exiting on empty text keeps it
        ' from wiping their results.
        If TxtCodigo.Text = "" Then Exit Sub
        BtnFiltrar.Enabled = False
        ' Only one search box holds text at a time. Clearing the others fires their handlers,
        ' which exit on the empty text.
        TxtNombre.Text = ""
        TxtGiro.Text = ""
        Do Until Cargado
            Application.DoEvents()
        Loop

        ' Prefix match. For example, "10" finds "10000001".
        Dim FilasSel As DataRow() = Entidades.Datos.Select("KOEN LIKE '" & Literal(TxtCodigo.Text.Trim) & "%'")

        DataGridView1.Rows.Clear()

        For Each MiFilaSel As DataRow In FilasSel
            DataGridView1.Rows.Add(MiFilaSel("IDMAEEN"),
                                   MiFilaSel("KOEN").Trim,
                                   MiFilaSel("TIEN").Trim,
                                   MiFilaSel("RTEN").Trim,
                                   MiFilaSel("NOKOEN").Trim,
                                   MiFilaSel("GIEN").Trim,
                                   MiFilaSel("DIEN").Trim)
        Next
        BtnFiltrar.Enabled = True
    End Sub

    Private Sub TxtNombre_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtNombre.TextChanged
        FiltraNombre()
    End Sub

    Private Sub FiltraNombre()
        If TxtNombre.Text = "" Then Exit Sub
        ' Names need at least 3 characters. "Ab" changes nothing and leaves the previous grid,
        ' while "Abc" lists every name containing Abc.
        If Len(TxtNombre.Text) < 3 Then Exit Sub
        BtnFiltrar.Enabled = False
        TxtCodigo.Text = ""
        TxtGiro.Text = ""
        Do Until Cargado
            Application.DoEvents()
        Loop

        ' Substring match. Literal keeps typed % or * from acting as wildcards.
        Dim FilasSel As DataRow() = Entidades.Datos.Select("NOKOEN LIKE '%" & Literal(TxtNombre.Text.Trim) & "%'")

        DataGridView1.Rows.Clear()

        For Each MiFilaSel As DataRow In FilasSel
            DataGridView1.Rows.Add(MiFilaSel("IDMAEEN"),
                                   MiFilaSel("KOEN").Trim,
                                   MiFilaSel("TIEN").Trim,
                                   MiFilaSel("RTEN").Trim,
                                   MiFilaSel("NOKOEN").Trim,
                                   MiFilaSel("GIEN").Trim,
                                   MiFilaSel("DIEN").Trim)
        Next
        BtnFiltrar.Enabled = True
    End Sub

    Private Sub TxtGiro_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtGiro.KeyDown
        ' Business search runs only on Enter, not on each keystroke as code and name do.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Cambiado = True
            FiltraGiro()
        End If
    End Sub

    Private Sub FiltraGiro()
        If TxtGiro.Text = "" Then Exit Sub

        BtnFiltrar.Enabled = False
        TxtCodigo.Text = ""
        TxtNombre.Text = ""
        Do Until Cargado
            Application.DoEvents()
        Loop

        Dim FilasSel As DataRow() = Entidades.Datos.Select("GIEN LIKE '%" & Literal(TxtGiro.Text.Trim) & "%'")

        DataGridView1.Rows.Clear()
        ' The flag is reset after the grid is cleared, and the add loop below stops if it turns
        ' True again.
        Cambiado = False
        For Each MiFilaSel As DataRow In FilasSel
            If Cambiado Then
                Exit For
            End If
            DataGridView1.Rows.Add(MiFilaSel("IDMAEEN"),
                                   MiFilaSel("KOEN").Trim,
                                   MiFilaSel("TIEN").Trim,
                                   MiFilaSel("RTEN").Trim,
                                   MiFilaSel("NOKOEN").Trim,
                                   MiFilaSel("GIEN").Trim,
                                   MiFilaSel("DIEN").Trim)
        Next
        BtnFiltrar.Enabled = True
    End Sub

    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        ' Clicks on the header row give index -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub
        EditaEntidad(e.RowIndex)
    End Sub

    Private Sub EditaEntidad(ByVal IndFila As Integer)
        Dim TbTabFu As New clsTablaTABFU With {.ConnectionString = Module1.sConexion}
        With DataGridView1.Rows(IndFila)
            FrmEditar.IDEN = .Cells("IDMAEEN").Value
            FrmEditar.Codigo = .Cells("KOEN").Value
            FrmEditar.TxtNombre.Text = .Cells("NOKOEN").Value
            FrmEditar.TxtRut.Text = .Cells("RTEN").Value
            FrmEditar.TxtGiro.Text = .Cells("GIEN").Value
            FrmEditar.TxtDireccion.Text = .Cells("DIEN").Value


            ' The creator comes from the first TABACTUS row whose ACCION contains both the code
            ' and "Creac". Because this is a substring match, code "1234" also matches an action
            ' that mentions "12345".
            TbTabFu.EjecutaQry("SELECT TOP 1 KOFU,FECHA FROM TABACTUS WHERE ACCION LIKE '%" & Replace(.Cells("KOEN").Value, "'", "''") & "%' AND ACCION LIKE '%Creac%'")
            If TbTabFu.Count > 0 Then
                Dim Creador As String = TbTabFu.Datos.Rows(0).Item("KOFU")
                Dim FechaCreacion As Date = TbTabFu.Datos.Rows(0).Item("FECHA")
                TbTabFu.EjecutaQry("SELECT NOKOFU FROM TABFU WHERE KOFU = '" & Replace(Creador, "'", "''") & "'")
                TbTabFu.MoveFirst()
                ' Shows the creator code, the creator name read from TABFU and the creation date.
                FrmEditar.LblCreado.Text = "Creado Por: " & Creador & " - " & TbTabFu.NOKOFU.Trim & "         El Día: " & FechaCreacion
            Else
                FrmEditar.LblCreado.Text = "Creado Por: "
            End If

            Dim tbMovimiento As New clsTablaMAEEDO With {.ConnectionString = Module1.sConexion}
            ' The number EjecutaQry returns for MAEEDO rows whose ENDO equals the code decides the
            ' flag: 0 means no movements, and any other count means the entity has some.
            Dim NumRegs = tbMovimiento.EjecutaQry("SELECT IDMAEEDO FROM MAEEDO WHERE ENDO = '" & Replace(.Cells("KOEN").Value, "'", "''") & "'")
            If NumRegs = 0 Then
                FrmEditar.TieneMovimiento = False
            Else
                FrmEditar.TieneMovimiento = True
            End If

            ' Only the grid cells change on OK. Entidades.Datos keeps the loaded values, so a
            ' later search shows the old data until a reload.
            If FrmEditar.ShowDialog(Me) = DialogResult.OK Then
                DataGridView1.Rows(IndFila).Cells("NOKOEN").Value = FrmEditar.TxtNombre.Text
                DataGridView1.Rows(IndFila).Cells("RTEN").Value = FrmEditar.TxtRut.Text
                DataGridView1.Rows(IndFila).Cells("GIEN").Value = FrmEditar.TxtGiro.Text
                DataGridView1.Rows(IndFila).Cells("DIEN").Value = FrmEditar.TxtDireccion.Text
            End If

            ' FrmEditar is the form's default instance, which is reused for each edit and filled
            ' again each time.
            FrmEditar.Close()
        End With
    End Sub

    Private Sub CmdRecargar_Click(sender As System.Object, e As System.EventArgs) Handles CmdRecargar.Click
        ' Cargado is cleared before the worker starts so that Filtrar below waits for the new load
        ' instead of reading the previous table. A load still running must end first, as the worker
        ' runs one at a time.
        Do While BackgroundWorker1.IsBusy
            Application.DoEvents()
        Loop
        Cargado = False
        DataGridView1.Rows.Clear()
        BackgroundWorker1.RunWorkerAsync()
        ' Because Cargado was cleared, Filtrar waits here for the new load before it repaints the
        ' checkbox results.
        Filtrar()
    End Sub

    Private Sub BtnCambioMasivo_Click(sender As System.Object, e As System.EventArgs) Handles BtnCambioMasivo.Click
        FrmCambioMasivo.ShowDialog()
        ' The mass change can touch many rows, so the whole table is reloaded and the grid rebuilt
        ' from it.
        CmdRecargar_Click(Me, New EventArgs)
    End Sub
End Class
