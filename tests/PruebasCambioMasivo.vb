''' <summary>
''' FrmCambioMasivo, opened by Form1's "Cambios Masivos".
''' </summary>
Public Class PruebasCambioMasivo
    <Fact>
    Public Sub Cambia_cada_campo_entero_o_en_cualquier_parte_cuenta_las_filas_y_al_cerrar_recarga()
        Using P As New Programa
            P.Principal.CBCodigo.Checked = True
            ' Field (-1: none chosen), anywhere, find, replace
            Dim Cambios As Object()() = {New Object() {-1, False, "", ""},
                                         New Object() {0, True, "SUR", "NORTE"},
                                         New Object() {0, False, "INVERSIONES MAR", "INVERSIONES DEL MAR"},
                                         New Object() {1, True, "VENTA DE", "COMERCIO DE"},
                                         New Object() {1, False, "FERRETERIA", "FERRETERÍA"},
                                         New Object() {2, True, "AV.", "AVENIDA"},
                                         New Object() {2, False, "PLAZA 10", "PLAZA 11"}}
            ' Each change queues a step on the form and two message-box answers: the first change,
            ' with no field chosen, is expected to give its warning and then a count of 0, and
            ' each of the other six a confirmation and then its count, 14 answers in all.
            For Each Cambio As Object() In Cambios
                P.Cuando("FrmCambioMasivo", Sub(f)
                                                Dim M As FrmCambioMasivo = CType(f, FrmCambioMasivo)
                                                M.CmbCampo.SelectedIndex = CInt(Cambio(0))
                                                M.CBCoincidir.Checked = CBool(Cambio(1))
                                                M.TxtBuscar.Text = CStr(Cambio(2))
                                                M.TxtCambiar.Text = CStr(Cambio(3))
                                                M.BtnCambiar.PerformClick()
                                            End Sub)
                P.Responder(DialogResult.OK)
                P.Responder(DialogResult.OK)
            Next
            P.Cuando("FrmCambioMasivo", Sub(f) CType(f, FrmCambioMasivo).BtnCerrar.PerformClick())
            ' The click opens FrmCambioMasivo modally and returns only after Cerrar, the timer
            ' having run each queued step inside that modal loop.
            P.Principal.BtnCambioMasivo.PerformClick()
            Assert.Equal(0, P.Pendientes)
            ' With the confirmations left out, 8 messages remain; the fourth change counts 2
            ' because VENTA DE appears in the giro of two rows, which end as COMERCIO DE ARTÍCULOS
            ' DE OFICINA and COMERCIO DE PAN.
            Assert.Equal({"Primero debe seleccionar un campo para efectuar la busqueda", "Fueron Cambiados 0 Registros",
                          "Fueron Cambiados 1 Registros", "Fueron Cambiados 1 Registros", "Fueron Cambiados 2 Registros",
                          "Fueron Cambiados 1 Registros", "Fueron Cambiados 1 Registros", "Fueron Cambiados 1 Registros"},
                         P.Mensajes.Where(Function(m) Not m.StartsWith("Está seguro")))
            Assert.Equal("COMERCIAL ANDES LTDA|COMERCIO DE ARTÍCULOS DE OFICINA|AVENIDA LIBERTADOR 1234," &
                         "FERRETERÍA EL SOL|FERRETERÍA|CALLE NUEVA 55," &
                         "Distribuidora Norte|distribucion de alimentos|Los Olmos 77," &
                         "TRANSPORTES NORTE|TRANSPORTE DE CARGA|RUTA 5 KM 10," &
                         "INVERSIONES DEL MAR|INVERSIONES|PASAJE UNO 3," &
                         "PANADERIA CENTRAL|COMERCIO DE PAN|PLAZA 11",
                         P.Valor("SELECT NOKOEN, GIEN, DIEN FROM MAEEN ORDER BY IDMAEEN"))
            ' The grid already shows INVERSIONES DEL MAR, a name written by the third change, so
            ' it was read again from the table when the form closed.
            Assert.Equal("TRANSPORTES NORTE,INVERSIONES DEL MAR", P.Grilla("NOKOEN"))
        End Using
    End Sub
End Class
