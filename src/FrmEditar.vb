' Edits one entity row in MAEEN from a dialog. The caller sets Codigo, IDEN and TieneMovimiento,
' which fill the controls, before showing the form. When the code box loses focus it checks for a
' blank code and looks up the new code, recording in NoExiste whether it is free. On save, a
' changed code is rewritten in every linked table in one transaction; otherwise only the RUT,
' name, giro and address are updated by row id. Both paths end by hiding the form with
' DialogResult OK.
Option Explicit On
Option Strict On
Public Class FrmEditar


    ''' <summary>
    ''' Row id (IDMAEEN) of the entity. The update that leaves the code unchanged selects the row by
    ''' this id.
    ''' </summary>
    Private _IDEN As Long
    ''' <summary>
    ''' Set only when the trimmed code differs from Codigo. True when no MAEEN row has the new code;
    ''' it picks the rename or the merge branch in CambiarEntidad.
    ''' </summary>
    Private NoExiste As Boolean
    Private _TieneMovimiento As Boolean
    Private _Codigo As String

    ''' <summary>
    ''' Only changes the label text here; nothing else on this form reads it.
    ''' </summary>
    Property TieneMovimiento As Boolean
        Get
            Return _TieneMovimiento
        End Get
        Set(value As Boolean)
            _TieneMovimiento = value
            If _TieneMovimiento Then
                LblMovimiento.Text = "Tiene Movimiento: SI"
            Else
                LblMovimiento.Text = "Tiene Movimiento: NO"
            End If
        End Set
    End Property

    ''' <summary>
    ''' The original code. Every rename statement matches on it, so it must stay the old value until
    ''' the save finishes.
    ''' </summary>
    Property Codigo As String
        Get
            Return _Codigo
        End Get
        Set(value As String)
            _Codigo = value
            TxtCodigo.Text = _Codigo
        End Set
    End Property

    Property IDEN As Long
        Get
            Return _IDEN
        End Get
        Set(value As Long)
            _IDEN = value
        End Set
    End Property

    ''' <summary>
    ''' Doubles each single quote so the value stays inside one SQL string literal. For example,
    ''' O'Brien becomes O''Brien. Nothing becomes an empty string.
    ''' </summary>
    Private Function Escapar(ByVal Texto As String) As String
        If Texto Is Nothing Then Return ""
        Return Texto.Replace("'", "''")
    End Function

    Private Sub TxtCodigo_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtCodigo.TextChanged

    End Sub

    Private Sub TxtCodigo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtCodigo.Validating
        ' Setting e.Cancel keeps focus in the box, so a blank code cannot be left there.
        If TxtCodigo.Text.Trim = "" Then
            e.Cancel = True
            MsgBox("El código no puede estar en blanco", vbCritical)
            Exit Sub
        End If
        ' A code the same as the original needs no lookup, and NoExiste keeps its earlier value.
        If TxtCodigo.Text.Trim <> Codigo Then
            Dim Entidad As New clsTablaMAEEN
            Entidad.ConnectionString = sConexion
            With Entidad
                Dim encontrados As Integer = .EjecutaQry("SELECT * FROM MAEEN WHERE KOEN = '" & Escapar(TxtCodigo.Text.Trim) & "'")
                ' A duplicate only shows a message and does not cancel. Saving then merges into
                ' the existing entity.
                If encontrados = 0 Then
                    '-- No existe
                    NoExiste = True
                Else
                    MsgBox("Ya existe una entidad con ese código", vbCritical)
                    NoExiste = False
                End If
            End With
        End If
    End Sub

    Private Sub BtnCerrar_Click(sender As System.Object, e As System.EventArgs) Handles BtnCerrar.Click
        ' Set before closing so the caller can tell that nothing was saved.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtnGuardar_Click(sender As System.Object, e As System.EventArgs) Handles BtnGuardar.Click
        CambiarEntidad()
    End Sub

    Private Sub CambiarEntidad()
        Me.Cursor = Cursors.WaitCursor
        ' Any change to the code, spaces around it aside, takes the rename path. The other text
        ' boxes are used only when the code is unchanged.
        If Codigo <> TxtCodigo.Text.Trim Then
            Dim resp As MsgBoxResult = MsgBox("Seguro de querer cambiar el Código de esta entidad?", vbQuestion Or vbYesNo)
            If resp = vbNo Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            Dim Sql As String
            Sql = "SET XACT_ABORT ON BEGIN TRANSACTION "
            ' Free code: the MAEEN and MAEENPRO rows are renamed in place and keep their data.
            ' Taken code: the old rows are deleted and the existing entity is kept.
            If NoExiste = True Then
                '-- Tengo que cambiar sólo si no está creado pero conservar los datos
                Sql = Sql & "UPDATE MAEEN    SET KOEN='" & Escapar(TxtCodigo.Text.Trim) & "' WHERE KOEN   ='" & Escapar(Codigo) & "' "
                Sql = Sql & "UPDATE MAEENPRO SET KOEN='" & Escapar(TxtCodigo.Text.Trim) & "' WHERE KOEN   ='" & Escapar(Codigo) & "' "
            Else
                '-- Si existe la entidad nueva entonces no hago nada. Sólo elimino lo que tiene la otra
                Sql = Sql & "DELETE FROM MAEEN    WHERE KOEN   ='" & Escapar(Codigo) & "' "
                Sql = Sql & "DELETE FROM MAEENPRO WHERE KOEN   ='" & Escapar(Codigo) & "' "
            End If
            ' Both branches re-point every reference in these tables from the old code to the new
            ' one. The column differs by table (KOEN, ENDO, ENDOFI, ENDOPA, ENDP, CODIGO,
            ' ENDOADQ), and MAEEDO and MAEDDO each need two statements.
            Sql = Sql & "UPDATE MAEENCON SET KOEN='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE KOEN   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE MAEENFOR SET KOEN='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE KOEN   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE MAEENOBS SET KOEN='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE KOEN   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE KASIDDO  SET ENDO='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE ENDO   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE KASIEDO  SET ENDO='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE ENDO   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE MAEEDO   SET ENDO='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE ENDO   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE MAEEDO   SET ENDOFI='" & Escapar(TxtCodigo.Text.Trim) & "'  WHERE ENDOFI ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE MAEDDO   SET ENDO='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE ENDO   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE MAELIFO  SET ENDO='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE ENDO   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE MAEELIMI SET ENDO='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE ENDO   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE MAEDDO   SET ENDOPA='" & Escapar(TxtCodigo.Text.Trim) & "'  WHERE ENDOPA ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE KASIDDO  SET ENDOPA='" & Escapar(TxtCodigo.Text.Trim) & "'  WHERE ENDOPA ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE MAEDPCE  SET ENDP='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE ENDP   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE TABDPCE  SET ENDP='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE ENDP   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE CPRORRO  SET ENDP='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE ENDP   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE PDIMCLI  SET CODIGO='" & Escapar(TxtCodigo.Text.Trim) & "'  WHERE CODIGO ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE CACTFI   SET ENDOADQ='" & Escapar(TxtCodigo.Text.Trim) & "' WHERE ENDOADQ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE TABCODAL SET KOEN='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE KOEN   ='" & Escapar(Codigo) & "' "
            Sql = Sql & "UPDATE CDOCCOE  SET ENDO='" & Escapar(TxtCodigo.Text.Trim) & "'    WHERE ENDO   ='" & Escapar(Codigo) & "' "
            ' All statements go in one batch inside a single transaction. With XACT_ABORT ON, a
            ' statement that fails rolls the whole transaction back and ends the batch.
            Sql = Sql & "COMMIT TRANSACTION "
            Dim EntidadCon As New clsTablaMAEEN
            EntidadCon.ConnectionString = sConexion
            With EntidadCon
                .EjecutaQry(Sql)
            End With
        Else
            '-- Simplemente cambio la descripción
            Dim Sql As String
            ' The id goes in as a bare number, not a quoted literal. The code column is not
            ' touched on this path.
            Sql = "UPDATE MAEEN SET RTEN='" & Escapar(TxtRut.Text.Trim) & "', NOKOEN = '" & Escapar(TxtNombre.Text.Trim) & "', GIEN = '" & Escapar(TxtGiro.Text.Trim) & "', DIEN = '" & Escapar(TxtDireccion.Text.Trim) & "' WHERE IDMAEEN =" & IDEN.ToString & " "
            Dim Entidad As New clsTablaMAEEN
            Entidad.ConnectionString = sConexion
            With Entidad
                .EjecutaQry(Sql)
            End With
        End If
        Me.Cursor = Cursors.Default
        ' Hide and the OK result both happen before the handler returns, so the caller sees that a
        ' save ran.
        Me.Hide()
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BtnConvertirMayuscula_Click(sender As System.Object, e As System.EventArgs) Handles BtnConvertirMayuscula.Click
        ' Only changes the boxes. RUT and code stay as typed, and nothing is written until Guardar
        ' is clicked.
        TxtNombre.Text = TxtNombre.Text.ToUpper
        TxtDireccion.Text = TxtDireccion.Text.ToUpper
        TxtGiro.Text = TxtGiro.Text.ToUpper
    End Sub
End Class
