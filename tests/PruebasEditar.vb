''' <summary>
''' FrmEditar, opened by a double-click on a row of Form1's grid.
''' </summary>
Public Class PruebasEditar
    ''' <summary>
    ''' Types a new code and moves the focus to Guardar, as a click on it does; clicks it when the
    ''' focus could leave the code.
    ''' </summary>
    Private Shared Sub CambiarCodigo(Editor As FrmEditar, Codigo As String)
        Editor.TxtCodigo.Focus()
        Editor.TxtCodigo.Text = Codigo
        Editor.BtnGuardar.Focus()
        ' When TxtCodigo's handlers keep the focus on it, Guardar is not clicked, so a rejected
        ' code leaves the editor open for a later step.
        If Editor.BtnGuardar.Focused Then Editor.BtnGuardar.PerformClick()
    End Sub

    <Fact>
    Public Sub Muestra_la_entidad_y_Guardar_escribe_su_fila_mientras_Cerrar_no_cambia_nada()
        Using P As New Programa
            P.Principal.TxtCodigo.Text = "1000"
            Dim Vistos As New List(Of String)
            ' The same action serves both double-clicks: the first saves the new values while
            ' keeping the code, the second only closes, so row 2 shows whether Cerrar writes
            ' anything.
            Dim Editar As Action(Of Form) = Sub(f)
                                                 Dim E As FrmEditar = CType(f, FrmEditar)
                                                 Vistos.Add(String.Join("|", E.Text, E.TxtCodigo.Text, E.TxtNombre.Text, E.TxtRut.Text, E.TxtGiro.Text, E.TxtDireccion.Text, E.LblCreado.Text, E.LblMovimiento.Text))
                                                 E.TxtNombre.Text = "COMERCIAL ANDES SPA"
                                                 E.TxtRut.Text = "11111111-K"
                                                 E.TxtGiro.Text = "LIBRERIA"
                                                 E.TxtDireccion.Text = "AV. LIBERTADOR 99"
                                                 ' A space after the code leaves the code as it is.
                                                 If Vistos.Count = 1 Then CambiarCodigo(E, E.Codigo & " ") Else E.BtnCerrar.PerformClick()
                                             End Sub
            P.Cuando("FrmEditar", Editar)
            P.DobleClic(0)
            P.Cuando("FrmEditar", Editar)
            P.DobleClic(1)
            ' Row 1 shows SI because MAEEDO holds a document for 10000001, as the code-change
            ' tests read back, while 10000002 has none and an empty Creado Por.
            Assert.Equal({"Editar Entidad|10000001|COMERCIAL ANDES LTDA|11111111-1|VENTA DE ARTÍCULOS DE OFICINA|AV. LIBERTADOR 1234|Creado Por: JPM - JUAN PEREZ MORALES         El Día: " & New Date(2024, 3, 15, 10, 30, 0) & "|Tiene Movimiento: SI",
                          "Editar Entidad|10000002|FERRETERÍA EL SOL|22222222-2|FERRETERIA|CALLE NUEVA 55|Creado Por: |Tiene Movimiento: NO"}, Vistos)
            ' No message appears, so saving with the code unchanged asks for no confirmation.
            Assert.Empty(P.Mensajes)
            ' The grid shows the saved name and RUT of row 1 without a reload, while row 2 keeps
            ' its values after Cerrar.
            Assert.Equal("COMERCIAL ANDES SPA,FERRETERÍA EL SOL,Distribuidora Norte", P.Grilla("NOKOEN"))
            Assert.Equal("11111111-K,22222222-2,33333333-3", P.Grilla("RTEN"))
            ' TIEN, which the test does not set, keeps C and P.
            Assert.Equal("10000001|C|11111111-K|COMERCIAL ANDES SPA|LIBRERIA|AV. LIBERTADOR 99,10000002|P|22222222-2|FERRETERÍA EL SOL|FERRETERIA|CALLE NUEVA 55",
                         P.Valor("SELECT KOEN, TIEN, RTEN, NOKOEN, GIEN, DIEN FROM MAEEN WHERE IDMAEEN IN (1, 2) ORDER BY IDMAEEN"))
        End Using
    End Sub

    <Fact>
    Public Sub Convertir_a_Mayusculas_pasa_nombre_direccion_y_giro()
        Using P As New Programa
            P.Principal.TxtCodigo.Text = "10000003"
            Dim Visto As String = Nothing
            P.Cuando("FrmEditar", Sub(f)
                                      Dim E As FrmEditar = CType(f, FrmEditar)
                                      E.BtnConvertirMayuscula.PerformClick()
                                      Visto = String.Join("|", E.TxtNombre.Text, E.TxtGiro.Text, E.TxtDireccion.Text)
                                      E.BtnCerrar.PerformClick()
                                  End Sub)
            P.DobleClic(0)
            ' Visto is read before Cerrar, so nothing is saved; all three fields come back
            ' upper-cased, including this entity's lower-case giro.
            Assert.Equal("DISTRIBUIDORA NORTE|DISTRIBUCION DE ALIMENTOS|LOS OLMOS 77", Visto)
        End Using
    End Sub

    <Fact>
    Public Sub Un_codigo_nuevo_cambia_la_entidad_en_MAEEN_y_en_cada_tabla_relacionada()
        Using P As New Programa
            P.Principal.TxtCodigo.Text = "10000001"
            P.Cuando("FrmEditar", Sub(f) CambiarCodigo(CType(f, FrmEditar), "10000009"))
            P.Responder(DialogResult.Yes)
            P.DobleClic(0)
            Assert.Equal({"Seguro de querer cambiar el Código de esta entidad?"}, P.Mensajes)
            Assert.Equal("10000009|COMERCIAL ANDES LTDA", P.Valor("SELECT KOEN, NOKOEN FROM MAEEN WHERE IDMAEEN = 1"))
            Assert.Equal("10000009", P.Valor("SELECT KOEN FROM MAEENPRO"))
            Assert.Equal("10000009", P.Valor("SELECT KOEN FROM MAEENCON"))
            Assert.Equal("10000009|10000009", P.Valor("SELECT ENDO, ENDOFI FROM MAEEDO"))
            Assert.Equal("10000009|10000009", P.Valor("SELECT ENDO, ENDOPA FROM KASIDDO"))
            ' MAEDDO's ENDOPA stays 10000002: only columns holding the old code change, not
            ' another entity's code in the same row.
            Assert.Equal("10000009|10000002", P.Valor("SELECT ENDO, ENDOPA FROM MAEDDO"))
        End Using
    End Sub

    <Fact>
    Public Sub Un_codigo_que_existe_avisa_y_borra_la_entidad_vieja_llevando_sus_filas_a_la_existente()
        Using P As New Programa
            P.Principal.TxtCodigo.Text = "10000001"
            P.Cuando("FrmEditar", Sub(f) CambiarCodigo(CType(f, FrmEditar), "10000002"))
            P.Responder(DialogResult.OK)
            P.Responder(DialogResult.Yes)
            P.DobleClic(0)
            Assert.Equal({"Ya existe una entidad con ese código", "Seguro de querer cambiar el Código de esta entidad?"}, P.Mensajes)
            ' Only entity 2 remains for the two codes: entity 1 is deleted rather than renamed,
            ' and the tables below move its rows to 10000002, except MAEENPRO, whose row is gone.
            Assert.Equal("2|10000002", P.Valor("SELECT IDMAEEN, KOEN FROM MAEEN WHERE KOEN IN ('10000001', '10000002')"))
            Assert.Equal("", P.Valor("SELECT KOEN FROM MAEENPRO"))
            Assert.Equal("10000002", P.Valor("SELECT KOEN FROM MAEENCON"))
            Assert.Equal("10000002|10000002", P.Valor("SELECT ENDO, ENDOFI FROM MAEEDO"))
            Assert.Equal("10000002|10000002", P.Valor("SELECT ENDO, ENDOPA FROM MAEDDO"))
        End Using
    End Sub

    <Fact>
    Public Sub Un_cambio_de_codigo_que_falla_en_una_tabla_no_cambia_ninguna()
        Using P As New Programa
            ' A unique index on MAEENCON.KOEN plus a row already holding 10000002 makes moving
            ' entity 1's MAEENCON row to that code fail.
            P.Valor("CREATE UNIQUE INDEX KOENUNICO ON MAEENCON (KOEN)")
            P.Valor("INSERT INTO MAEENCON VALUES ('10000002')")
            P.Principal.TxtCodigo.Text = "10000001"
            P.Cuando("FrmEditar", Sub(f) CambiarCodigo(CType(f, FrmEditar), "10000002"))
            P.Responder(DialogResult.OK)
            P.Responder(DialogResult.Yes)
            P.Cuando("FrmEditar", Sub(f) CType(f, FrmEditar).BtnCerrar.PerformClick())
            P.DobleClic(0)
            ' The closing step ran, so the editor stayed open after the failed save; the checks
            ' below find MAEEN, MAEENPRO and MAEEDO as before, so no table keeps a partial change.
            Assert.Equal(0, P.Pendientes)
            Assert.Equal("1|10000001,2|10000002", P.Valor("SELECT IDMAEEN, KOEN FROM MAEEN WHERE KOEN IN ('10000001', '10000002') ORDER BY IDMAEEN"))
            Assert.Equal("10000001", P.Valor("SELECT KOEN FROM MAEENPRO"))
            Assert.Equal("10000001|10000001", P.Valor("SELECT ENDO, ENDOFI FROM MAEEDO"))
        End Using
    End Sub

    <Fact>
    Public Sub Un_codigo_en_blanco_se_rechaza()
        Using P As New Programa
            P.Principal.TxtCodigo.Text = "10000001"
            P.Cuando("FrmEditar", Sub(f) CambiarCodigo(CType(f, FrmEditar), " "))
            P.Responder(DialogResult.OK)
            ' This step serves the same editor once the message is closed, which works because the
            ' timer last served the message box, not this form.
            P.Cuando("FrmEditar", Sub(f)
                                      Dim E As FrmEditar = CType(f, FrmEditar)
                                      E.TxtCodigo.Text = "10000001"
                                      E.BtnCerrar.PerformClick()
                                  End Sub)
            P.DobleClic(0)
            Assert.Equal(0, P.Pendientes)
            Assert.Equal({"El código no puede estar en blanco"}, P.Mensajes)
            ' Entity 1 still has its code, so the blank code was never written.
            Assert.Equal("1", P.Valor("SELECT IDMAEEN FROM MAEEN WHERE KOEN = '10000001'"))
        End Using
    End Sub
End Class
