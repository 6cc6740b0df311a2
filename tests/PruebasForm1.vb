''' <summary>
''' Form1's searches, filters and reload, each against a fresh database.
''' </summary>
Public Class PruebasForm1
    <Fact>
    Public Sub Inicio_carga_MAEEN_y_el_codigo_lista_las_entidades_que_empiezan_por_el()
        Using P As New Programa
            Assert.Equal("Corrector de Entidades", P.Principal.Text)
            ' Setting the text alone starts the search, with no key press; "1000" is a prefix of
            ' all three 1000000x codes but not of 1234567 or 123456789.
            P.Principal.TxtCodigo.Text = "1000"
            Assert.Equal("10000001,10000002,10000003", P.Grilla("KOEN"))
        End Using
    End Sub

    <Fact>
    Public Sub Nombre_de_3_o_mas_caracteres_lista_los_que_lo_contienen_y_con_menos_deja_la_grilla()
        Using P As New Programa
            P.Principal.TxtCodigo.Text = "2"
            ' Two letters are too few to search, so the grid still shows the result of code "2".
            P.Principal.TxtNombre.Text = "ER"
            Assert.Equal("20000001", P.Grilla("KOEN"))
            P.Principal.TxtNombre.Text = "ERR"
            Assert.Equal("10000002", P.Grilla("KOEN"))
            ' A name search of three or more letters empties the code box.
            Assert.Equal("", P.Principal.TxtCodigo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Giro_con_Enter_lista_los_que_lo_contienen()
        Using P As New Programa
            P.Principal.TxtGiro.Text = "VENTA DE"
            ' The Giro box searches only on Enter, so the key is raised through the control's
            ' OnKeyDown.
            Programa.Llamar(P.Principal.TxtGiro, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal("10000001,20000001", P.Grilla("KOEN"))
        End Using
    End Sub

    <Fact>
    Public Sub Filtrar_agrega_las_filas_de_cada_casilla_marcada()
        Using P As New Programa
            P.Principal.CBCodigo.Checked = True
            P.Principal.BtnFiltrar.PerformClick()
            Assert.Equal("1234567,123456789", P.Grilla("KOEN"))
            P.Principal.CBCodigo.Checked = False
            P.Principal.CBMayusculas.Checked = True
            ' The Codigo box is unchecked here, so its two rows are gone.
            P.Principal.BtnFiltrar.PerformClick()
            Assert.Equal("10000001,10000002", P.Grilla("KOEN"))
            P.Principal.CBTextoEnMinusculas.Checked = True
            P.Principal.BtnFiltrar.PerformClick()
            ' Mayusculas stays checked, so its two rows remain and Minusculas adds 10000003.
            Assert.Equal("10000001,10000002,10000003", P.Grilla("KOEN"))
        End Using
    End Sub

    <Fact>
    Public Sub Refrescar_vuelve_a_leer_MAEEN_y_filtra()
        Using P As New Programa
            P.Principal.CBCodigo.Checked = True
            P.Valor("UPDATE MAEEN SET NOKOEN = 'TRANSPORTES SUR SPA' WHERE KOEN = '1234567'")
            P.Principal.CmdRecargar.PerformClick()
            ' Both names come from the changed table, in the row order of the Codigo filter
            ' (1234567, 123456789), so the reload re-read MAEEN and kept the checked filter.
            Assert.Equal("TRANSPORTES SUR SPA,INVERSIONES MAR", P.Grilla("NOKOEN"))
        End Using
    End Sub

    <Fact>
    Public Sub Refrescar_espera_la_carga_en_curso_y_una_carga_que_falla_avisa_sin_colgarse()
        Using P As New Programa
            P.Principal.CBCodigo.Checked = True
            ' Refrescar while the start's load is still running
            Module1.Cargado = False
            Programa.Llamar(P.Principal, "OnLoad", EventArgs.Empty)
            P.Principal.CmdRecargar.PerformClick()
            Assert.Equal("1234567,123456789", P.Grilla("KOEN"))
            ' Refrescar when the load fails, then closing while a failing load runs
            P.Valor("DROP TABLE MAEEN")
            P.Responder(DialogResult.OK)
            P.Principal.CmdRecargar.PerformClick()
            ' The failed load leaves the grid with its earlier rows.
            Assert.Equal("1234567,123456789", P.Grilla("KOEN"))
            P.Responder(DialogResult.OK)
            Module1.Cargado = False
            Programa.Llamar(P.Principal, "OnLoad", EventArgs.Empty)
            P.Principal.Close()
            ' One message per failed load: the Refrescar click and the OnLoad cut short by Close.
            Assert.Equal(2, P.Mensajes.Count)
            Assert.All(P.Mensajes, Sub(m) Assert.Contains("no such table: MAEEN", m))
        End Using
    End Sub
End Class
