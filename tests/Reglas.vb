Imports System.IO.Compression
Imports System.Reflection
Imports System.Resources

''' <summary>
''' The rules, branches and error paths that the jobs rest on.
''' </summary>
Public Class Reglas

    ''' <summary>
    ''' Each case leaves one or both of the two programs out of a fresh folder, and the expected
    ''' text lists the absent ones in a fixed order joined by CRLF. "OK" closes that box and "Yes"
    ''' answers the exit question that follows.
    ''' </summary>
    <Theory>
    <InlineData("", "WinRAR.exe" & vbCrLf & "aspnet_compiler.exe")>
    <InlineData("WinRAR.exe", "aspnet_compiler.exe")>
    <InlineData("aspnet_compiler.exe", "WinRAR.exe")>
    Public Sub Inicio_SinLosProgramasDiceCualesFaltanYCierra(ByVal p_str_presente As String, ByVal p_str_faltantes As String)
        Dim l_str_carpeta As String = Ventana.NuevaCarpeta()
        ' An empty case copies nothing, so the folder holds neither program.
        If p_str_presente <> "" Then File.Copy(Path.Combine(Ventana.Stubs, p_str_presente), Path.Combine(l_str_carpeta, p_str_presente))
        ' This constructor makes the folder the current directory before the form is shown, so the
        ' programs are looked for here and not in the Stubs folder.
        Using v As New Ventana(New DirectoryInfo(l_str_carpeta), "OK", "Yes")
            Assert.Equal({"No existe los siguientes programas: " & p_str_faltantes, "¿Seguro de salir?"}, v.Mensajes)
            ' Answering "Yes" to the exit question leaves the form hidden.
            Assert.False(v.Form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Descarga_UsaLaClaveSmrMasLaVersionYSiFallaNoLista()
        ' "OK" closes the error box of the failed download, and "No" answers the question asked
        ' after the good one.
        Using v As New Ventana("OK", "No")
            ' CrearPaquete reads a package address from the setting "smr" plus the version, and
            ' version 3 is expected to fail with a 404.
            v.Control(Of ComboBox)("cmb_version").SelectedItem = "3"
            v.Control(Of Button)("btn_descargar").PerformClick()
            Assert.Contains("404", v.Mensajes.Single())
            ' A failed download lists nothing.
            Assert.Equal(0, v.Control(Of DataGridView)("grd_res").RowCount)
            v.Control(Of ComboBox)("cmb_version").SelectedItem = "2"
            v.Control(Of Button)("btn_descargar").PerformClick()
            ' Only the version 2 base holds lbl_ayuda, so its row proves the second download
            ' worked.
            Assert.Contains("lbl_ayuda", v.Filas("grd_res", "recurso"))
        End Using
    End Sub

    <Fact>
    Public Sub Listar_UnArchivoFaltanteDeshabilitaGenerarYLaListaSeVacia()
        Using v As New Ventana()
            v.Listar(Ventana.CrearPaquete(1, "images/logo.jpg"))
            ' "Open" is the dialog that Listar answers. The missing path comes relative and with
            ' backslashes, and its box is closed because no answer is left.
            Assert.Equal({"Open", "..\images\logo.jpg" & vbCrLf}, v.Mensajes)
            Assert.StartsWith("Archivos faltantes:", v.Control(Of TextBox)("txt_mensaje").Text)
            Assert.Equal({"img_loginFondo|True", "img_logo|False"}, v.Filas("t_dgv_imagenes", "recurso", "existe"))
            Assert.False(v.Control(Of Button)("btn_generarCompilado").Enabled)
            ' The complete package adds only its file dialog, taking the count from 2 boxes to 3,
            ' so no missing list is carried over from before.
            v.Listar(Ventana.CrearPaquete(1))
            Assert.Equal(3, v.Mensajes.Count)
            Assert.True(v.Control(Of Button)("btn_generarCompilado").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Comparar_DejaLasFilasDelClienteYTomaDeRbaseLaImagenQueLeFalta()
        Dim l_str_cliente As String = Ventana.CrearPaquete(1, "images/logo.jpg")
        ' The value of lbl_bienvenida becomes Hola in the client only.
        Ventana.Reescribir(l_str_cliente, "App_GlobalResources/res_general.resx", "<value>Bienvenido</value>", "<value>Hola</value>")
        Dim l_str_salida As String = Path.Combine(Path.GetDirectoryName(l_str_cliente), "Recursos Actualizados", "bin")
        Using v As New Ventana()
            v.Comparar(l_str_cliente, 2)
            ' The client keeps Hola, and only lbl_ayuda, which the client lacks, is marked new.
            Assert.Equal({"asunto_bienvenida|Bienvenido al sistema|no", "lbl_ayuda|Ayuda|si", "lbl_bienvenida|Hola|no", "lbl_salir|Salir|no"}, v.Filas("grd_res", "recurso", "valor", "nuevos"))
            ' The image that the client lacks is copied in from the base.
            Assert.True(File.Exists(v.Campo("a_str_pathRecursosLocales") & "\images\logo.jpg"))
            ' Rewriting lbl_salir with its own value only serves to run generation.
            v.Generar("lbl_salir", "Salir")
            Assert.Equal("Ayuda", Ventana.Recursos(Path.Combine(l_str_salida, "App_GlobalResources.dll"), "res_general")("lbl_ayuda"))
            Using l_zip As ZipArchive = ZipFile.OpenRead(Path.Combine(l_str_salida, "App_GlobalResources.smr"))
                Assert.Contains("images/logo.jpg", l_zip.Entries.Select(Function(e) e.FullName))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Generar_ReescribeLosTextosConservaLasPlantillasYNoTocaLasImagenes()
        Dim l_str_smr As String = Ventana.CrearPaquete(1)
        Dim l_str_temporal As String = Path.Combine(Path.GetDirectoryName(l_str_smr), "Temporal")
        Using v As New Ventana()
            v.Listar(l_str_smr)
            v.Generar("lbl_bienvenida", "Hola")
            Using l_rdr As New ResXResourceReader(Path.Combine(l_str_temporal, "Rcompilar", "App_GlobalResources", "res_general.resx"))
                Assert.Contains(New DictionaryEntry("lbl_bienvenida", "Hola"), l_rdr.Cast(Of DictionaryEntry))
            End Using
            ' Recursos loads the built DLL and reads res_plantillaMail by name.
            Dim l_dic_plantillas As Dictionary(Of String, Object) = Ventana.Recursos(Path.Combine(Path.GetDirectoryName(l_str_smr), "Recursos Actualizados", "bin", "App_GlobalResources.dll"), "res_plantillaMail")
            Assert.Equal("Bienvenido al sistema", l_dic_plantillas("asunto_bienvenida"))
            ' A template compiles to the text of its htm file.
            Assert.Equal(File.ReadAllText(Path.Combine(l_str_temporal, "Rcliente", "plantillas", "email", "bienvenida.htm")), l_dic_plantillas("bienvenida"))
            ' The images resx is copied byte for byte and left untouched.
            Assert.Equal(File.ReadAllBytes(Path.Combine(l_str_temporal, "Rcliente", "App_GlobalResources", "res_imagenes.resx")),
                         File.ReadAllBytes(Path.Combine(l_str_temporal, "Rcompilar", "App_GlobalResources", "res_imagenes.resx")))
        End Using
    End Sub

    <Fact>
    Public Sub Generar_SiElCompiladorFallaLoDiceEnVezDeCompletado()
        Dim l_str_carpeta As String = Ventana.NuevaCarpeta()
        File.Copy(Path.Combine(Ventana.Stubs, "WinRAR.exe"), Path.Combine(l_str_carpeta, "WinRAR.exe"))
        ' A compiler that exits with an error.
        File.Copy("/bin/false", Path.Combine(l_str_carpeta, "aspnet_compiler.exe"))
        ' No answers are queued here, so the answers that Generar queues later serve the boxes.
        Using v As New Ventana(New DirectoryInfo(l_str_carpeta))
            v.Listar(Ventana.CrearPaquete(1))
            v.Generar("lbl_salir", "Salir")
            Assert.StartsWith("Fallo al ejecutar: [[ " & Path.Combine(l_str_carpeta, "aspnet_compiler.exe"), v.Control(Of TextBox)("txt_mensaje").Text)
            ' Only the confirmation opened, and the leftover "Yes" and "OK" stay queued until
            ' Dispose clears them.
            Assert.Equal({"Open", "¿Está seguro de iniciar la operación?"}, v.Mensajes)
        End Using
    End Sub

    <Fact>
    Public Sub Rutas_LaQueSaleDeLaCarpetaSeRechazaYQuedaComoFaltante()
        Dim l_str_htm As String = Ventana.NuevoArchivo("fuera.htm", "<p>Fuera</p>")
        Using v As New Ventana()
            v.Listar(Ventana.CrearPaquete(1))
            Dim l_str_temporal As String = v.Campo("a_str_pathRecursosLocales") & "\.."
            ' Llamar matches the method by the types of its arguments and invokes it by
            ' reflection, so the method's own exception arrives wrapped.
            Dim l_exc As TargetInvocationException = Assert.Throws(Of TargetInvocationException)(Sub() v.Llamar("s_copiarArchivoNuevo", "..\..\fuera.htm", l_str_htm))
            Assert.IsType(Of IOException)(l_exc.InnerException)
            ' The rejected copy wrote nothing.
            Assert.False(File.Exists(l_str_temporal & "\fuera.htm"))
            v.Llamar("s_copiarArchivoRecurso", "..\..\fuera.jpg;System.Drawing.Bitmap")
            ' The complete listing left the missing list empty, so now it holds just the rejected
            ' path and a CRLF.
            Assert.Equal("..\..\fuera.jpg" & vbCrLf, v.Campo("a_str_archivosFaltantes"))
        End Using
    End Sub
End Class
