''' <summary>
''' Replaces text in one column of table MAEEN across many rows at once; CmbCampo index 0, 1 or 2
''' picks NOKOEN, GIEN or DIEN. BtnCambiar runs CambiarMasivamente, which asks for confirmation and
''' then builds an UPDATE using SQL REPLACE from TxtBuscar and TxtCambiar. Both texts pass through
''' Escapar first, and the query runs through clsTablaMAEEN with the shared sConexion. CBCoincidir
''' decides whether rows containing the search text or rows equal to it are matched. The integer
''' returned by EjecutaQry is then reported.
''' </summary>
Public Class FrmCambioMasivo

    Private Sub BtnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCerrar.Click
        Me.Close()
    End Sub

    Private Sub FrmCambioMasivo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub BtnCambiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCambiar.Click
        CambiarMasivamente()
    End Sub

    Private Function Escapar(ByVal texto As String) As String
        ' Doubling single quotes keeps the typed text inside its SQL literal; O'Hara becomes
        ' O''Hara.
        Return Replace(texto, "'", "''")
    End Function

    Private Sub CambiarMasivamente()
        Dim Actualizar As New clsTablaMAEEN()
        Actualizar.ConnectionString = sConexion
        ' Stays 0 when the user cancels or no field is chosen, so the final message then reports
        ' 0.
        Dim Resultado As Integer = 0
        ' With nothing selected the index is -1, which falls to Case Else.
        Select Case CmbCampo.SelectedIndex
            Case 0 'Nombre
                Dim respuesta As MsgBoxResult = MsgBox("Está seguro de querer hacer este cambio?, no podrá deshacerse", MsgBoxStyle.OkCancel)
                If respuesta = MsgBoxResult.Ok Then
                    If CBCoincidir.Checked Then
                        ' Any row containing the search text matches, and every occurrence is
                        ' replaced; searching "Av." with "Avenida" turns "Av. Central 12" into
                        ' "Avenida Central 12".
                        Resultado = Actualizar.EjecutaQry("UPDATE MAEEN SET NOKOEN=REPLACE(NOKOEN,'" & Escapar(TxtBuscar.Text) & "','" & Escapar(TxtCambiar.Text) & "') WHERE NOKOEN LIKE '%" & Escapar(TxtBuscar.Text) & "%'")
                    Else
                        ' Only rows whose whole value equals the search text match, so REPLACE
                        ' swaps the entire value.
                        Resultado = Actualizar.EjecutaQry("UPDATE MAEEN SET NOKOEN=REPLACE(NOKOEN,'" & Escapar(TxtBuscar.Text) & "','" & Escapar(TxtCambiar.Text) & "') WHERE NOKOEN = '" & Escapar(TxtBuscar.Text) & "'")
                    End If
                End If
            Case 1 'Giro Comercial
                Dim respuesta As MsgBoxResult = MsgBox("Está seguro de querer hacer este cambio?, no podrá deshacerse", MsgBoxStyle.OkCancel)
                If respuesta = MsgBoxResult.Ok Then
                    If CBCoincidir.Checked Then
                        Resultado = Actualizar.EjecutaQry("UPDATE MAEEN SET GIEN=REPLACE(GIEN,'" & Escapar(TxtBuscar.Text) & "','" & Escapar(TxtCambiar.Text) & "') WHERE GIEN LIKE '%" & Escapar(TxtBuscar.Text) & "%'")
                    Else
                        Resultado = Actualizar.EjecutaQry("UPDATE MAEEN SET GIEN=REPLACE(GIEN,'" & Escapar(TxtBuscar.Text) & "','" & Escapar(TxtCambiar.Text) & "') WHERE GIEN = '" & Escapar(TxtBuscar.Text) & "'")
                    End If
                End If
            Case 2 'Dirección
                Dim respuesta As MsgBoxResult = MsgBox("Está seguro de querer hacer este cambio?, no podrá deshacerse", MsgBoxStyle.OkCancel)
                If respuesta = MsgBoxResult.Ok Then
                    If CBCoincidir.Checked Then
                        Resultado = Actualizar.EjecutaQry("UPDATE MAEEN SET DIEN=REPLACE(DIEN,'" & Escapar(TxtBuscar.Text) & "','" & Escapar(TxtCambiar.Text) & "') WHERE DIEN LIKE '%" & Escapar(TxtBuscar.Text) & "%'")
                    Else
                        Resultado = Actualizar.EjecutaQry("UPDATE MAEEN SET DIEN=REPLACE(DIEN,'" & Escapar(TxtBuscar.Text) & "','" & Escapar(TxtCambiar.Text) & "') WHERE DIEN = '" & Escapar(TxtBuscar.Text) & "'")
                    End If
                End If
            Case Else
                MsgBox("Primero debe seleccionar un campo para efectuar la busqueda")
        End Select

        ' Reached from every branch, including cancel and Case Else.
        MsgBox("Fueron Cambiados " & Resultado.ToString & " Registros")
    End Sub

End Class
