Imports System.IO.Compression

''' <summary>
''' One test for each job of shared/JOBS.md, through the form as the program starts it.
''' </summary>
Public Class Trabajos

    ''' <summary>
    ''' From the Stubs folder the form opens with no box at all, so no program is reported missing.
    ''' </summary>
    <Fact>
    Public Sub Inicio_AbreLaVentanaConSusTresPestanas()
        Using v As New Ventana()
            Assert.Equal("Actualizador Recursos v1.5", v.Form.Text)
            Assert.Equal({"Recursos", "Imágenes", "Plantillas"}, v.Control(Of TabControl)("t_tbc_recursos").TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray())
            Assert.Empty(v.Mensajes)
        End Using
    End Sub

    <Fact>
    Public Sub Listar_LlenaLasTresGrillasYHabilitaGenerar()
        Using v As New Ventana()
            v.Listar(Ventana.CrearPaquete(1))
            ' With no comparison made, no text is marked new.
            Assert.Equal({"asunto_bienvenida|no", "lbl_bienvenida|no", "lbl_salir|no"}, v.Filas("grd_res", "recurso", "nuevos"))
            Assert.Equal({"img_loginFondo|True", "img_logo|True"}, v.Filas("t_dgv_imagenes", "recurso", "existe"))
            Assert.Equal({"bienvenida|True"}, v.Filas("t_dgv_plantillas", "recurso", "existe"))
            Assert.True(v.Control(Of Button)("btn_generarCompilado").Enabled)
            ' Only the package's file dialog opened, with no missing-files box.
            Assert.Equal({"Open"}, v.Mensajes)
            ' A text column widened past the tab gives back what overflows.
            Dim l_dgv_textos As DataGridView = v.Control(Of DataGridView)("grd_res")
            ' Adding the tab's whole width guarantees an overflow, whatever the starting widths
            ' are.
            l_dgv_textos.Columns("valor").Width += v.Control(Of TabPage)("t_tbp_recursos").Width
            Assert.Equal(v.Control(Of TabPage)("t_tbp_recursos").Width, l_dgv_textos.Columns.Cast(Of DataGridViewColumn).Sum(Function(c) c.Width))
        End Using
    End Sub

    <Fact>
    Public Sub Descargar_PideLaVersionYListaElPaqueteBase()
        ' "OK" closes the box that asks for a version on the first click, and "No" answers the
        ' question asked after the download.
        Using v As New Ventana("OK", "No")
            ' No version is selected yet, so this click only asks for one.
            v.Control(Of Button)("btn_descargar").PerformClick()
            v.Control(Of ComboBox)("cmb_version").SelectedItem = "1"
            v.Control(Of Button)("btn_descargar").PerformClick()
            Assert.Equal({"Seleccione su versión de SAMM", "SMR descargado exitosamente,¿Tiene recursos compilados previamente?"}, v.Mensajes)
            Assert.Equal({"asunto_bienvenida", "lbl_bienvenida", "lbl_salir"}, v.Filas("grd_res", "recurso"))
            ' With no package chosen, the download unpacks into Temporal beside the running
            ' executable.
            Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Temporal", "Rcliente", "images", "logo.jpg")))
            Assert.True(v.Control(Of Button)("btn_generarCompilado").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Comparar_AgregaComoNuevosLosTextosDeLaBaseQueFaltan()
        Dim l_str_cliente As String = Ventana.CrearPaquete(1)
        Using v As New Ventana()
            ' With the package dialog cancelled it asks for the package.
            v.Comparar("", 1)
            ' Ventana closes a dialog that is given a path that does not exist, as "" is here, and
            ' the form then reports the problem in txt_mensaje.
            Assert.StartsWith("Debe seleccionar el archivo origen", v.Control(Of TextBox)("txt_mensaje").Text)
            ' Each compare uses the base just downloaded.
            v.Comparar(l_str_cliente, 1)
            ' Only version 2 holds lbl_ayuda, so its new row shows that the first base was
            ' replaced.
            v.Comparar(l_str_cliente, 2)
            Assert.Equal({"asunto_bienvenida|no", "lbl_ayuda|si", "lbl_bienvenida|no", "lbl_salir|no"}, v.Filas("grd_res", "recurso", "nuevos"))
            ' The base unpacks into Temporal\Rbase beside the client package.
            Assert.True(Directory.Exists(Path.Combine(Path.GetDirectoryName(l_str_cliente), "Temporal", "Rbase", "App_GlobalResources")))
            Assert.True(v.Control(Of Button)("btn_generarCompilado").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Buscar_SeleccionaCadaCoincidenciaYEmpiezaDeNuevoTrasElFinal()
        Using v As New Ventana()
            v.Listar(Ventana.CrearPaquete(1))
            Dim l_dgv_textos As DataGridView = v.Control(Of DataGridView)("grd_res")
            Dim l_txt_buscar As TextBox = v.Control(Of TextBox)("txtBuscar")
            Dim l_lst_hallados As New List(Of DataGridViewCell)
            ' Upper case still finds the mixed-case texts, so the search ignores case.
            l_txt_buscar.Text = "BIENVENID"
            ' The first search goes through the Enter key handler and the other five through the
            ' button.
            For l_int_vez As Integer = 1 To 6
                ' Clearing first makes each pass collect only the selection of that search.
                l_dgv_textos.ClearSelection()
                If l_int_vez = 1 Then
                    v.Llamar("txtBuscar_KeyDown", l_txt_buscar, New KeyEventArgs(Keys.Enter))
                Else
                    v.Control(Of Button)("btnBuscar").PerformClick()
                End If
                ' The fifth search selects nothing, so index 4 holds the cell from the sixth
                ' search.
                l_lst_hallados.AddRange(l_dgv_textos.SelectedCells.Cast(Of DataGridViewCell))
            Next
            ' Four cells hold the text, in rows and then columns; the fifth search reaches the end.
            Assert.Equal({"Bienvenido", "Bienvenido al sistema", "asunto_bienvenida", "lbl_bienvenida"}, l_lst_hallados.Take(4).Select(Function(c) c.Value.ToString()).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray())
            ' Matches come row by row, and left to right within a row.
            Assert.Equal(l_lst_hallados.Take(4).OrderBy(Function(c) c.RowIndex).ThenBy(Function(c) c.ColumnIndex), l_lst_hallados.Take(4))
            ' The end-of-results box appears once, after the fifth search.
            Assert.Equal({"Open", "Se llegó al final sin resultados"}, v.Mensajes)
            ' The sixth search starts over at the first match.
            Assert.Same(l_lst_hallados(0), l_lst_hallados(4))
        End Using
    End Sub

    <Fact>
    Public Sub CambiarImagen_SoloLaDeLoginPorElJpgElegido()
        ' A real 2×2 JPEG is saved in its own folder.
        Dim l_str_jpg As String = Path.Combine(Ventana.NuevaCarpeta(), "fondo.jpg")
        Using l_bmp As New Bitmap(2, 2)
            l_bmp.Save(l_str_jpg, Imaging.ImageFormat.Jpeg)
        End Using
        Using v As New Ventana()
            v.Listar(Ventana.CrearPaquete(1))
            Dim l_str_imagenes As String = v.Campo("a_str_pathRecursosLocales") & "\images\"
            ' The logo's bytes are read before the clicks, to show that they never change.
            Dim l_byt_logo As Byte() = File.ReadAllBytes(l_str_imagenes & "logo.jpg")
            ' The jpg answers the file dialog for the login image, and "OK" answers the box that
            ' refuses the logo.
            v.Responder(l_str_jpg, "OK")
            ' A click on the column's header chooses nothing.
            v.Llamar("t_dgv_imagenes_CellClick", v.Control(Of DataGridView)("t_dgv_imagenes"), New DataGridViewCellEventArgs(3, -1))
            ' Column 3 of the login image row opens the file dialog and copies the chosen jpg over
            ' login_fondo.jpg.
            v.Llamar("t_dgv_imagenes_CellClick", v.Control(Of DataGridView)("t_dgv_imagenes"), New DataGridViewCellEventArgs(3, v.Fila("t_dgv_imagenes", "img_loginFondo")))
            ' The logo row opens no dialog, only the refusal box.
            v.Llamar("t_dgv_imagenes_CellClick", v.Control(Of DataGridView)("t_dgv_imagenes"), New DataGridViewCellEventArgs(3, v.Fila("t_dgv_imagenes", "img_logo")))
            Assert.Equal(File.ReadAllBytes(l_str_jpg), File.ReadAllBytes(l_str_imagenes & "login_fondo.jpg"))
            Assert.Equal(l_byt_logo, File.ReadAllBytes(l_str_imagenes & "logo.jpg"))
            ' One "Open" comes from the listing and one from the login image's dialog, so the
            ' header click opened nothing.
            Assert.Equal({"Open", "Open", "Imagen no habilitada para cambiar"}, v.Mensajes)
        End Using
    End Sub

    <Fact>
    Public Sub CambiarPlantilla_CopiaElHtmElegido()
        Dim l_str_htm As String = Ventana.NuevoArchivo("otra.htm", "<p>Hola</p>")
        Using v As New Ventana()
            v.Listar(Ventana.CrearPaquete(1))
            ' Only one answer is queued, so if the header click opened a dialog, the row click
            ' would get none.
            v.Responder(l_str_htm)
            v.Llamar("t_dgv_plantillas_CellClick", v.Control(Of DataGridView)("t_dgv_plantillas"), New DataGridViewCellEventArgs(3, -1))
            ' Row 0 is the only template, bienvenida.
            v.Llamar("t_dgv_plantillas_CellClick", v.Control(Of DataGridView)("t_dgv_plantillas"), New DataGridViewCellEventArgs(3, 0))
            ' The chosen file's text replaced the template's text.
            Assert.Equal("<p>Hola</p>", File.ReadAllText(v.Campo("a_str_pathRecursosLocales") & "\plantillas\email\bienvenida.htm"))
        End Using
    End Sub

    <Fact>
    Public Sub AgregarPlantilla_LaCopiaYAgregaSuFilaSinRepetirNombres()
        ' The dotted name shows how a row is named: only the part before the first dot, "aviso".
        Dim l_str_htm As String = Ventana.NuevoArchivo("aviso.v2.htm", "<p>Aviso</p>")
        Using v As New Ventana()
            ' Selects the Plantillas tab, the third of the three.
            v.Control(Of TabControl)("t_tbc_recursos").SelectedIndex = 2
            ' With no rows listed yet the button opens nothing.
            v.Control(Of Button)("Button1").PerformClick()
            Assert.Empty(v.Mensajes)
            v.Listar(Ventana.CrearPaquete(1))
            ' The same file answers both clicks, then "OK" answers the box that refuses the
            ' duplicate.
            v.Responder(l_str_htm, l_str_htm, "OK")
            v.Control(Of Button)("Button1").PerformClick()
            v.Control(Of Button)("Button1").PerformClick()
            ' There is a single aviso row, so the second add created none, and its file is
            ' res_plantillaMail.resx like the existing template's.
            Assert.Equal({"aviso|\res_plantillaMail.resx|True", "bienvenida|\res_plantillaMail.resx|True"}, v.Filas("t_dgv_plantillas", "recurso", "archivo", "existe"))
            ' The copied file keeps its whole name, dots included.
            Assert.Equal("<p>Aviso</p>", File.ReadAllText(v.Campo("a_str_pathRecursosLocales") & "\plantillas\email\aviso.v2.htm"))
            Assert.StartsWith("Este archivo ya existe;", v.Mensajes.Last())
        End Using
    End Sub

    <Fact>
    Public Sub Generar_CompilaYEmpaquetaLosRecursosEditados()
        Dim l_str_smr As String = Ventana.CrearPaquete(1)
        ' Output goes into "Recursos Actualizados\bin" beside the package.
        Dim l_str_salida As String = Path.Combine(Path.GetDirectoryName(l_str_smr), "Recursos Actualizados", "bin")
        Using v As New Ventana()
            v.Listar(l_str_smr)
            v.Generar("lbl_salir", "Cerrar sesión")
            ' The form writes paths with backslashes, hence the Replace.
            Assert.Equal("Proceso completado en " & l_str_salida.Replace("/", "\"), v.Control(Of TextBox)("txt_mensaje").Text)
            Assert.Equal("Cerrar sesión", Ventana.Recursos(Path.Combine(l_str_salida, "App_GlobalResources.dll"), "res_general")("lbl_salir"))
            Using l_zip As ZipArchive = ZipFile.OpenRead(Path.Combine(l_str_salida, "App_GlobalResources.smr"))
                ' The package may hold more entries, but it must hold these three.
                Assert.Superset(New HashSet(Of String) From {"App_GlobalResources/res_general.resx", "images/login_fondo.jpg", "plantillas/email/bienvenida.htm"},
                                l_zip.Entries.Select(Function(e) e.FullName).ToHashSet())
            End Using
            ' The last box reports the folder opened in the explorer.
            Assert.Equal("Explorador abierto en: " & l_str_salida.Replace("/", "\"), v.Mensajes.Last())
        End Using
    End Sub

    <Fact>
    Public Sub Cerrar_PreguntaYConSiBorraTemporal()
        Dim l_str_smr As String = Ventana.CrearPaquete(1)
        Dim l_str_carpeta As String = Path.GetDirectoryName(l_str_smr)
        Using v As New Ventana()
            v.Listar(l_str_smr)
            ' An output folder made here checks that closing leaves it alone.
            Directory.CreateDirectory(Path.Combine(l_str_carpeta, "Recursos Actualizados", "bin"))
            ' "No" to the exit question keeps the form open and Temporal in place.
            v.Responder("No")
            v.Form.Close()
            Assert.True(v.Form.Visible)
            Assert.True(Directory.Exists(Path.Combine(l_str_carpeta, "Temporal", "Rcliente")))
            ' "Yes" closes the form and deletes Temporal, but not the output folder.
            v.Responder("Yes")
            v.Form.Close()
            Assert.True(v.Form.IsDisposed)
            Assert.False(Directory.Exists(Path.Combine(l_str_carpeta, "Temporal")))
            Assert.True(Directory.Exists(Path.Combine(l_str_carpeta, "Recursos Actualizados", "bin")))
            ' Each attempt to close asked once.
            Assert.Equal({"Open", "¿Seguro de salir?", "¿Seguro de salir?"}, v.Mensajes)
        End Using
    End Sub
End Class
