' A Windows Forms tool that unpacks a resources archive (.smr) with WinRAR.exe, lets the user
' review text resources and replace images and email templates, and then rebuilds the archive. An
' archive is extracted twice under a "Temporal" folder next to it: Rcliente is the copy that is
' listed and edited, and Rcompilar is the copy that is rewritten and compiled. A base archive
' downloaded from the configured address can also be extracted into Temporal\Rbase, and its text
' keys that the client copy lacks are added as new rows. Three DataTables, filled when .resx files
' are read and bound to the grids, carry text, image and template rows from listing to Generate.
' Generate rewrites the .resx files in Rcompilar, copies images and templates, runs
' aspnet_compiler.exe into "Recursos Actualizados" and archives the result into its bin folder.
' Non-zero exit codes of the external programs are collected in a_str_mensajeError, which decides
' whether the run is reported as a success.
Imports System.IO
Imports System.Resources
Imports System.Configuration
Imports System.Xml


Public Class frmPrincipal
    ''' <summary>
    ''' Shown as the window caption by frmPrincipal_Load.
    ''' </summary>
    Private m_str_tituloAplicacion As String = "Actualizador Recursos v1.5"
#Region "----Variables Globales----"
    ''' <summary>
    ''' Full path of Temporal\Rcliente, set only by s_extraeTemporales. Every other working path
    ''' (Rcompilar, Rbase, the output folder) is derived from it by cutting at its last backslash or
    ''' at "Temporal\".
    ''' </summary>
    Private a_str_pathRecursosLocales As String = ""
    ''' <summary>
    ''' Temporal\Rbase, where the downloaded base archive is extracted. It stays empty until
    ''' s_generarDiferencias runs, and s_copiarArchivoRecurso uses it as a second source for
    ''' referenced files.
    ''' </summary>
    Private a_str_pathRecursosCompletos As String = ""
    ''' <summary>
    ''' Temporal\Rcompilar. It is set at the start of Generate, and every method in the Generate
    ''' chain writes under it.
    ''' </summary>
    Private a_str_pathRecursosDestino As String = ""
    ''' <summary>
    ''' Local path of the last downloaded base archive, as returned by f_str_descargaSMRBase.
    ''' </summary>
    Private a_str_pathSMRDescargado As String = ""
    ''' <summary>
    ''' The bin folder inside "Recursos Actualizados", computed by s_generarEnsamblados and shown
    ''' when Generate finishes.
    ''' </summary>
    Private a_str_pathDLLs As String = ""
    ''' <summary>
    ''' Referenced files that could not be found, one per line. A non-empty value disables Generate,
    ''' and it is cleared after being shown.
    ''' </summary>
    Private a_str_archivosFaltantes As String = ""
    ''' <summary>
    ''' Text resources, one row per untyped resx entry. "nuevos" is "no" for keys read from the
    ''' client copy and "si" for keys that only the base package has.
    ''' </summary>
    Private a_dtt_recursosTexto As DataTable
    ''' <summary>
    ''' Image entries of res_imagenes.resx. "descripcion" holds the relative path part of the file
    ''' reference.
    ''' </summary>
    Private a_dtt_recursosImagenes As DataTable
    ''' <summary>
    ''' File-reference entries from the other resx files, mainly email templates, plus any templates
    ''' added through s_seleccionarNuevoHtml.
    ''' </summary>
    Private a_dtt_recursosPlantillas As DataTable
    ''' <summary>
    ''' Accumulates failed command lines from s_ejecutarProceso. Callers clear it before starting a
    ''' new operation.
    ''' </summary>
    Private a_str_mensajeError As String = ""
    ''' <summary>
    ''' Row and column where the next search in grd_res resumes. btnBuscar_Click advances them and
    ''' resets them at the end.
    ''' </summary>
    Private nFilaBusqueda As Int32 = 0
    Private nColumnaBusqueda As Int32 = 0
#End Region

#Region "Preparación    s_seleccionarNuevoHtml"
    Private Sub s_seleccionarNuevoHtml()
        Dim l_ofd_htmNuevo As New OpenFileDialog
        l_ofd_htmNuevo.InitialDirectory = Environment.CurrentDirectory
        l_ofd_htmNuevo.Filter = "Archivos HTM (*.htm)|*.htm"
        l_ofd_htmNuevo.FilterIndex = 2
        l_ofd_htmNuevo.RestoreDirectory = True
        If l_ofd_htmNuevo.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The template goes under Rcliente's plantillas\email. An existing file is not
            ' overwritten here; replacing one goes through a click on the template grid instead.
            If Not File.Exists(Me.a_str_pathRecursosLocales & "\plantillas\email\" & l_ofd_htmNuevo.SafeFileName) Then
                File.Copy(l_ofd_htmNuevo.FileName, Me.a_str_pathRecursosLocales & "\plantillas\email\" & l_ofd_htmNuevo.SafeFileName)
                Dim l_row_nuevaFila As DataRow = Me.a_dtt_recursosPlantillas.NewRow()
                ' "fila" is only a display sequence: the current row count plus one.
                l_row_nuevaFila("fila") = Me.a_dtt_recursosPlantillas.Rows.Count + 1
                l_row_nuevaFila("archivo") = "\res_plantillaMail.resx"
                ' The resource name is the file name up to its first dot, so "welcome.htm" becomes
                ' the key "welcome".
                l_row_nuevaFila("recurso") = l_ofd_htmNuevo.SafeFileName.Split(".")(0)
                l_row_nuevaFila("existe") = True
                ' The "..\" prefix matches the form of file references read from resx files, so
                ' s_copiarPlantillas can drop its first two characters the same way it does for
                ' the other rows.
                l_row_nuevaFila("descripcion") = "..\plantillas\email\" & l_ofd_htmNuevo.SafeFileName
                Me.a_dtt_recursosPlantillas.Rows.Add(l_row_nuevaFila)
            Else
                MsgBox("Este archivo ya existe; intente seleccionando la fila correspondiente para sobrescribirlo")
            End If

        End If
    End Sub
#End Region

#Region "Preparación    s_extraeTemporales"
    Private Sub s_extraeTemporales(ByVal p_str_archivoSMR As String, ByVal p_str_subDirDestino As String)
        ' Forward slashes are normalized so that the LastIndexOf("\") below finds the archive's
        ' folder.
        p_str_archivoSMR = p_str_archivoSMR.Replace("/", "\")
        ' For "C:\d\pkg.smr" and "Rcliente", this gives "C:\d\Temporal\Rcliente".
        Dim l_str_pathSmrDestino As String = p_str_archivoSMR.Substring(0, p_str_archivoSMR.LastIndexOf("\")) & "\Temporal\" & p_str_subDirDestino
        ' Only the Rcliente extraction records its path. Rcompilar is later found as a sibling of
        ' it.
        If p_str_subDirDestino = "Rcliente" Then
            Me.a_str_pathRecursosLocales = l_str_pathSmrDestino
        End If
        If Not Directory.Exists(l_str_pathSmrDestino) Then
            Directory.CreateDirectory(l_str_pathSmrDestino)
        Else
            ' The three extracted folders are removed before extracting again, so files that are
            ' absent from the new archive do not linger. Attributes are reset first because
            ' Directory.Delete fails on read-only files.
            If Directory.Exists(l_str_pathSmrDestino & "\App_GlobalResources") Then
                s_eliminarArchivos(l_str_pathSmrDestino & "\App_GlobalResources")
                Directory.Delete(l_str_pathSmrDestino & "\App_GlobalResources", True)
            End If
            If Directory.Exists(l_str_pathSmrDestino & "\images") Then
                s_eliminarArchivos(l_str_pathSmrDestino & "\images")
                Directory.Delete(l_str_pathSmrDestino & "\images", True)
            End If
            If Directory.Exists(l_str_pathSmrDestino & "\plantillas") Then
                s_eliminarArchivos(l_str_pathSmrDestino & "\plantillas")
                Directory.Delete(l_str_pathSmrDestino & "\plantillas", True)
            End If
        End If

        ' "x" extracts with folder paths, "-c-" suppresses archive comments and "-o+" overwrites
        ' existing files. Both paths are quoted because they may contain spaces.
        Me.s_ejecutarProceso(New DirectoryInfo("WinRAR.exe").FullName & " x -c- -o+ /p123 """ & p_str_archivoSMR & """  """ & l_str_pathSmrDestino & """")

        ' Setting and then clearing the read-only flag on the destination's files leaves them
        ' writable for the rewrites that follow.
        s_ejecutarProceso("Attrib +r """ & l_str_pathSmrDestino & "\*""")
        s_ejecutarProceso("Attrib -r """ & l_str_pathSmrDestino & "\*""")
        ' Shows which archive is now loaded.
        Me.txt_archivoRecusosNew.Text = p_str_archivoSMR

    End Sub
#End Region

#Region "Preparación    s_validarProgramas"
    Private Sub s_validarProgramas()
        ' FileInfo with a bare name resolves against the current directory. The command lines
        ' built with DirectoryInfo("WinRAR.exe").FullName point to the same location.
        If Not New FileInfo("WinRAR.exe").Exists And Not New FileInfo("aspnet_compiler.exe").Exists Then
            MessageBox.Show("No existe los siguientes programas: WinRAR.exe" & vbCrLf & "aspnet_compiler.exe")
            Me.Close()
        ElseIf Not New FileInfo("WinRAR.exe").Exists Then
            MessageBox.Show("No existe los siguientes programas: WinRAR.exe")
            Me.Close()
        ElseIf Not New FileInfo("aspnet_compiler.exe").Exists Then
            MessageBox.Show("No existe los siguientes programas: aspnet_compiler.exe")
            Me.Close()
        End If


    End Sub
#End Region

#Region "Generar Diferencias(recursos)    s_eliminarArchivos"
    ''' <summary>
    ''' Only files are deleted, across all subfolders, after their attributes are reset to Normal.
    ''' The empty folders are left for the caller's recursive Directory.Delete.
    ''' </summary>
    Private Sub s_eliminarArchivos(ByVal p_str_carpeta As String)
        For Each l_str_archivo As String In My.Computer.FileSystem.GetFiles(p_str_carpeta, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
            File.SetAttributes(l_str_archivo, FileAttributes.Normal)
            File.Delete(l_str_archivo)
        Next
    End Sub
#End Region

#Region "Generar Diferencias(recursos)    s_crear_actualizaRecursos"
    ''' <summary>
    ''' Reads the list of .resx names from Rcliente but writes the files of the same name in
    ''' Rcompilar. It needs a_str_pathRecursosDestino, which Generate sets first.
    ''' </summary>
    Public Sub s_crear_actualizaRecursos()
        Dim l_str_archivoACompilar As String = ""

        For Each l_str_archivo As String In My.Computer.FileSystem.GetFiles(Me.a_str_pathRecursosLocales & "\App_GlobalResources")
            l_str_archivo = l_str_archivo.Replace("/", "\")
            If l_str_archivo.EndsWith("resx") Then
                txt_mensaje.Text = "Leyendo Archivo" & l_str_archivo
                Me.Refresh()
                ' Remove keeps the leading backslash:
                ' "C:\d\Temporal\Rcliente\App_GlobalResources\res_a.resx" becomes
                ' "<Rcompilar>\App_GlobalResources\res_a.resx".
                l_str_archivoACompilar = Me.a_str_pathRecursosDestino & "\App_GlobalResources" & l_str_archivo.Remove(0, l_str_archivo.LastIndexOf("\"))
                Me.s_creaResXaCompilar(l_str_archivoACompilar)
            End If

        Next
    End Sub

#End Region

#Region "Generar Diferencias(recursos)    s_copiarPlantillas"
    ''' <summary>
    ''' Copies every image and template from Rcliente into Rcompilar and registers each template as
    ''' a file reference. It must run after s_crear_actualizaRecursos, which rewrites those resx
    ''' files with text rows only and would otherwise erase these references.
    ''' </summary>
    Public Sub s_copiarPlantillas()

        For Each ll_row As DataRow In Me.a_dtt_recursosImagenes.Rows
            ' For "..\images\a.jpg", Substring(2) gives "\images\a.jpg", so the source is
            ' "<Rcliente>\images\a.jpg" and the copy lands on the same relative path in Rcompilar.
            s_copiarArchivoNuevo(ll_row("descripcion"), Me.a_str_pathRecursosLocales & ll_row("descripcion").ToString.Substring(2, ll_row("descripcion").ToString.Length - 2), True)
        Next
        For Each ll_row As DataRow In Me.a_dtt_recursosPlantillas.Rows
            Dim l_ds_recursoPlantilla As New DataSet
            Dim l_str_archivoActualizado As String = Me.a_str_pathRecursosLocales & ll_row("descripcion").ToString.Substring(2, ll_row("descripcion").ToString.Length - 2)
            ' "archivo" already starts with a backslash, for example "\res_plantillaMail.resx".
            Dim l_str_archivoRecursos As String = Me.a_str_pathRecursosDestino & "\App_GlobalResources" & ll_row("archivo")
            Me.s_leerXml(l_ds_recursoPlantilla, l_str_archivoRecursos)
            Dim l_row_nuevaFila As DataRow = l_ds_recursoPlantilla.Tables("data").NewRow()
            l_row_nuevaFila("name") = ll_row("recurso")
            ' File-reference value in resx form, "path;type;encoding". The path stays relative
            ' ("..\plantillas\..."), so it is resolved from the App_GlobalResources folder when
            ' compiled.
            l_row_nuevaFila("value") = ll_row("descripcion") & ";System.String, mscorlib, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089;utf-8"
            l_row_nuevaFila("type") = "System.Resources.ResXFileRef, System.Windows.Forms"
            l_ds_recursoPlantilla.Tables("data").Rows.Add(l_row_nuevaFila)
            ' WriteXml replaces the whole file with the dataset contents, so each loop pass reads
            ' back the previous pass's additions.
            l_ds_recursoPlantilla.WriteXml(l_str_archivoRecursos)
            s_copiarArchivoNuevo(ll_row("descripcion"), l_str_archivoActualizado, True)
        Next
    End Sub

#End Region

#Region "Generar Diferencias(recursos)    s_creaResXaCompilar"

    Public Sub s_creaResXaCompilar(ByVal p_str_archivo As String)
        ' Keeps the leading backslash ("\res_a.resx"), the same form stored in the "archivo"
        ' column, so the filter below can match.
        Dim l_str_nombreArchivo As String = p_str_archivo.Substring(p_str_archivo.LastIndexOf("\"), p_str_archivo.Length - p_str_archivo.LastIndexOf("\"))
        Dim l_dvw_recursos As New DataView(Me.a_dtt_recursosTexto, "archivo='" & l_str_nombreArchivo & "'", "", DataViewRowState.CurrentRows)
        ' The read-only flag is cleared so the writer can replace the file.
        File.SetAttributes(p_str_archivo, FileAttributes.Normal)
        ' The image resx keeps its extracted content. Its entries are file references that
        ' s_copiarPlantillas satisfies by copying the image files.
        If Not p_str_archivo.EndsWith("imagenes.resx") Then
            ' The writer recreates the file from scratch, so the file contains only the text rows
            ' of the filtered view, in their current edited state, including rows added from the
            ' base package.
            Dim l_rsr_actualizadoArchivo As New Resources.ResXResourceWriter(p_str_archivo)
            For Each l_rowRecurso As DataRow In l_dvw_recursos.ToTable.Rows
                ' "valor" becomes the resource value and the optional "descripcion" becomes its
                ' resx comment, the reverse of how s_enlazarRecursos filled these columns.
                Dim l_NodoActualizar As ResXDataNode = New ResXDataNode(l_rowRecurso("recurso").ToString, l_rowRecurso("valor"))
                If Not IsDBNull(l_rowRecurso("descripcion")) Then
                    l_NodoActualizar.Comment = l_rowRecurso("descripcion")
                End If
                l_rsr_actualizadoArchivo.AddResource(l_NodoActualizar)
            Next
            ' Close generates the resx output and releases the file.
            l_rsr_actualizadoArchivo.Close()
        End If
    End Sub

#End Region

#Region "Generar Diferencias(recursos)    s_crearArchivosNuevos"
    Public Sub s_crearArchivosNuevos(ByVal p_str_archivo As String)
        ' Writes a new resx under Rcliente whose values come from the "descripcion" column of the
        ' matching text rows. p_str_archivo is expected to start with a backslash, because it is
        ' appended directly to the path.
        Dim l_dvw_recursos As DataView = New DataView(Me.a_dtt_recursosTexto, "archivo = '" & p_str_archivo & "'", "", DataViewRowState.CurrentRows)
        Dim l_rsr_actualizadoArchivo As Resources.ResXResourceWriter = New Resources.ResXResourceWriter(Me.a_str_pathRecursosLocales & p_str_archivo)
        For Each l_rowRecurso As DataRow In l_dvw_recursos.ToTable.Rows
            l_rsr_actualizadoArchivo.AddResource(l_rowRecurso("recurso"), l_rowRecurso("descripcion"))
        Next
        l_rsr_actualizadoArchivo.Close()
    End Sub

#End Region

#Region "Generar Diferencias(recursos)    s_editarArchivosViejos"
    ''' <summary>
    ''' Merges an old resx (t_archivoViejos) with the edited tables into "archivo". t_str_arcActual
    ''' has the "\name.resx" form, so Split("\")(1) is the bare file name that picks one of three
    ''' branches.
    ''' </summary>
    Sub s_editarArchivosViejos(ByVal archivo As String, ByVal t_archivoViejos As String, ByVal t_str_arcActual As String)
        Dim l_rsr_actualizadoArchivo As Resources.ResXResourceWriter = New Resources.ResXResourceWriter(archivo)
        Dim l_int_numeroFila As Integer
        Dim l_rsr_archivoActual As Resources.ResXResourceReader = New Resources.ResXResourceReader(t_archivoViejos)
        l_int_numeroFila = 0
        Dim l_bln_archivoNuevo As Boolean = False

        If t_str_arcActual.Split("\")(1) <> "res_imagenes.resx" AndAlso t_str_arcActual.Split("\")(1) <> "res_plantillaMail.resx" Then

            ' Every old entry is rewritten. When a matching text row exists, its "descripcion"
            ' replaces the old value; otherwise the old value is kept.
            For Each dr As DictionaryEntry In l_rsr_archivoActual
                Me.a_dtt_recursosTexto.DefaultView.RowFilter = "archivo='" & t_str_arcActual & "' and recurso='" & dr.Key & "' and nuevos is null"
                If Me.a_dtt_recursosTexto.DefaultView.ToTable.Rows.Count > 0 Then
                    l_rsr_actualizadoArchivo.AddResource(dr.Key, Me.a_dtt_recursosTexto.DefaultView.ToTable.Rows(0)("descripcion"))
                Else
                    l_rsr_actualizadoArchivo.AddResource(dr.Key, dr.Value)
                End If

            Next
            l_rsr_archivoActual.Close()
            ' After the old entries, the rows marked as new for this file are appended.
            Me.a_dtt_recursosTexto.DefaultView.RowFilter = "archivo='" & t_str_arcActual & "' and nuevos='si'"
            For Each ldr As DataRow In Me.a_dtt_recursosTexto.DefaultView.ToTable.Rows

                l_rsr_actualizadoArchivo.AddResource(ldr("recurso"), ldr("descripcion"))
            Next
            l_rsr_actualizadoArchivo.Close()
            ' The DefaultView is shared with the text grid, so the filter is cleared to show all
            ' rows again.
            Me.a_dtt_recursosTexto.DefaultView.RowFilter = ""


        ElseIf t_str_arcActual.Split("\")(1) = "res_imagenes.resx" Then
            Dim l_dts_recursoImagen As New DataSet
            l_int_numeroFila = 0
            l_bln_archivoNuevo = False
            Me.s_leerXml(l_dts_recursoImagen, t_archivoViejos)
            ' For each image row, matching entries whose value differs are updated in place. When
            ' nothing changed and no entry has that name, a row is appended, taking its type from
            ' the first existing entry.
            For Each ll_rowA As DataRow In Me.a_dtt_recursosImagenes.Rows
                For Each ll_rowV As DataRow In l_dts_recursoImagen.Tables("data").Rows
                    If ll_rowA("recurso").ToString <> "DBnull" Then
                        If ll_rowV("name").ToString = ll_rowA("recurso") And ll_rowV("value").ToString <> ll_rowA("descripcion").ToString Then
                            l_bln_archivoNuevo = True
                            ll_rowV("value") = ll_rowA("descripcion")
                        End If
                    End If
                    l_int_numeroFila += 1
                Next
                If l_int_numeroFila = l_dts_recursoImagen.Tables("data").Rows.Count Then
                    If Not l_bln_archivoNuevo Then
                        ' A new image entry is added only when no "data" row already carries that
                        ' name, so running the merge twice does not duplicate it.
                        If (New DataView(l_dts_recursoImagen.Tables("data"), "name='" & ll_rowA("recurso") & "'", "", DataViewRowState.CurrentRows)).ToTable.Rows.Count = 0 Then
                            l_dts_recursoImagen.Tables("data").Rows.Add(ll_rowA("descripcion"), ll_rowA("recurso"), l_dts_recursoImagen.Tables("data").Rows(0)("type"))
                        End If
                    Else
                        l_bln_archivoNuevo = False
                    End If
                End If
                l_int_numeroFila = 0
            Next
            l_dts_recursoImagen.WriteXml(archivo)
        ElseIf t_str_arcActual.Split("\")(1) = "res_plantillaMail.resx" Then
            l_bln_archivoNuevo = False
            Dim l_dts_recursoCorreo As New DataSet
            Me.s_leerXml(l_dts_recursoCorreo, t_archivoViejos)
            ' The same merge as for images, applied to the template rows and the mail template
            ' resx.
            For Each ll_rowA As DataRow In Me.a_dtt_recursosPlantillas.Rows
                For Each ll_rowV As DataRow In l_dts_recursoCorreo.Tables("data").Rows
                    If ll_rowA("recurso").ToString <> "DBnull" Then
                        If ll_rowV("name").ToString = ll_rowA("recurso").ToString And ll_rowV("value").ToString <> ll_rowA("descripcion").ToString Then
                            ll_rowV("value") = ll_rowA("descripcion").ToString
                            l_bln_archivoNuevo = True

                        End If
                    End If
                    l_int_numeroFila += 1
                Next

                If l_int_numeroFila = l_dts_recursoCorreo.Tables("data").Rows.Count Then
                    If Not l_bln_archivoNuevo Then
                        If (New DataView(l_dts_recursoCorreo.Tables("data"), "name='" & ll_rowA("recurso") & "'", "", DataViewRowState.CurrentRows)).ToTable.Rows.Count = 0 Then

                            ' The type of the new row is taken from the first entry that has a
                            ' non-empty type, since untyped text entries can share this file.
                            l_dts_recursoCorreo.Tables("data").Rows.Add(ll_rowA("descripcion"), ll_rowA("recurso"), (New DataView(l_dts_recursoCorreo.Tables("data"), "type <> ''", "", DataViewRowState.CurrentRows)).ToTable.Rows(0)("type"))

                        End If
                    Else
                        l_bln_archivoNuevo = False
                    End If
                End If
                l_int_numeroFila = 0
            Next
            l_dts_recursoCorreo.WriteXml(archivo)
        End If


    End Sub

#End Region

    ''' <summary>
    ''' Reads the resx only if it exists and reports whether any "data" row carries the given name.
    ''' A missing file gives False.
    ''' </summary>
    Public Function f_bol_recursoExiste(ByVal p_str_archivo As String, ByVal p_str_key As String) As Boolean
        Dim l_bol_existe As Boolean = False
        Dim l_dvw_recurso As DataView = Nothing
        Dim l_ds_resource As DataSet
        If My.Computer.FileSystem.GetFileInfo(p_str_archivo).Exists Then

            l_ds_resource = New DataSet
            Me.s_leerXml(l_ds_resource, p_str_archivo)
            l_dvw_recurso = New DataView(l_ds_resource.Tables("data"), " name='" & p_str_key & "'", "", DataViewRowState.CurrentRows)
            If l_dvw_recurso.ToTable.Rows.Count > 0 Then
                l_bol_existe = True
                Return l_bol_existe
            End If

        End If

        Return l_bol_existe
    End Function

    Private Sub s_leerXml(ByVal p_dts_destino As DataSet, ByVal p_str_archivo As String)
        Dim l_xrs_opciones As New XmlReaderSettings
        ' DTDs are ignored and no resolver is set, so reading a resx neither processes a document
        ' type nor fetches external resources.
        l_xrs_opciones.DtdProcessing = DtdProcessing.Ignore
        l_xrs_opciones.XmlResolver = Nothing
        Using l_xrd_lector As XmlReader = XmlReader.Create(p_str_archivo, l_xrs_opciones)
            ' ReadXml builds the tables from the schema embedded in the resx, which is why callers
            ' can rely on a "data" table with name, value and type columns.
            p_dts_destino.ReadXml(l_xrd_lector)
        End Using
    End Sub

#Region "Descarga de SMR    s_enlazarRecursos"

    ''' <summary>
    ''' Sorts the entries of one client resx into the three tables. res_imagenes.resx feeds the
    ''' image table; in other files, typed entries are file references (templates) and untyped ones
    ''' are text.
    ''' </summary>
    Private Sub s_enlazarRecursos(ByVal p_str_archivo As String)
        Dim l_dts_recurso As DataSet = New DataSet
        Me.s_leerXml(l_dts_recurso, p_str_archivo)
        ' For example, "\res_imagenes.resx". The Split below then takes element 1 to get the bare
        ' name.
        Dim l_str_nombreArchivo As String = p_str_archivo.Remove(0, p_str_archivo.LastIndexOf("\"))
        Select Case l_str_nombreArchivo.Split("\")(1)
            Case "res_imagenes.resx"
                For Each l_dtr_recurso As DataRow In l_dts_recurso.Tables("data").Rows

                    Dim l_row_nuevaFila As DataRow = Me.a_dtt_recursosImagenes.NewRow
                    l_row_nuevaFila("fila") = Me.a_dtt_recursosImagenes.Rows.Count + 1
                    ' "existe" is computed before s_copiarArchivoRecurso may copy the file in. It
                    ' therefore reports what the extracted client package itself contained.
                    l_row_nuevaFila("existe") = Me.f_bol_existe_Archivo(l_dtr_recurso("value").ToString)
                    l_row_nuevaFila("recurso") = l_dtr_recurso("name")
                    ' Keeps only the path part of the value, for example "..\images\a.jpg" from
                    ' "..\images\a.jpg;System.Drawing.Bitmap, ...".
                    l_row_nuevaFila("descripcion") = l_dtr_recurso("value").ToString.Split(";")(0)
                    ' Ensures the referenced file is present in Rcliente, or lists it as missing.
                    s_copiarArchivoRecurso(l_dtr_recurso("value"))
                    l_row_nuevaFila("archivo") = p_str_archivo.Remove(0, p_str_archivo.LastIndexOf("\"))
                    Me.a_dtt_recursosImagenes.Rows.Add(l_row_nuevaFila)
                Next
            Case Else
                For Each l_dtr_recurso As DataRow In l_dts_recurso.Tables("data").Rows

                    ' A non-null type marks a file reference or other typed entry. Untyped entries
                    ' are plain strings.
                    If Not IsDBNull(l_dtr_recurso("type")) Then

                        Dim l_row_nuevaFila As DataRow = Me.a_dtt_recursosPlantillas.NewRow
                        l_row_nuevaFila("fila") = Me.a_dtt_recursosPlantillas.Rows.Count + 1
                        l_row_nuevaFila("recurso") = l_dtr_recurso("name")
                        l_row_nuevaFila("archivo") = p_str_archivo.Remove(0, p_str_archivo.LastIndexOf("\"))
                        l_row_nuevaFila("descripcion") = l_dtr_recurso("value").ToString.Split(";")(0)
                        ' A value with a single ";"-free part has no file to copy, so the row is
                        ' recorded with existe = False.
                        If l_dtr_recurso("value").ToString.Split(";").Length > 1 Then
                            s_copiarArchivoRecurso(l_dtr_recurso("value"))
                            l_row_nuevaFila("existe") = Me.f_bol_existe_Archivo(l_dtr_recurso("value").ToString)
                        Else
                            l_row_nuevaFila("existe") = False
                        End If


                        l_row_nuevaFila("archivo") = p_str_archivo.Remove(0, p_str_archivo.LastIndexOf("\"))
                        Me.a_dtt_recursosPlantillas.Rows.Add(l_row_nuevaFila)
                    Else
                        Dim l_row_nuevaFila As DataRow = Me.a_dtt_recursosTexto.NewRow
                        l_row_nuevaFila("fila") = Me.a_dtt_recursosTexto.Rows.Count + 1
                        l_row_nuevaFila("recurso") = l_dtr_recurso("name")
                        ' The text value goes to "valor" and the resx comment, if the file has a
                        ' comment column, goes to "descripcion".
                        l_row_nuevaFila("valor") = l_dtr_recurso("value")
                        If l_dts_recurso.Tables("data").Columns.Contains("comment") Then
                            l_row_nuevaFila("descripcion") = l_dtr_recurso("comment")
                        End If
                        ' "no" marks keys that already exist in the client package, as opposed to
                        ' the "si" rows added by s_llenarDiferencias.
                        l_row_nuevaFila("nuevos") = "no"
                        l_row_nuevaFila("archivo") = p_str_archivo.Remove(0, p_str_archivo.LastIndexOf("\"))
                        Me.a_dtt_recursosTexto.Rows.Add(l_row_nuevaFila)
                    End If


                Next
        End Select


    End Sub

#End Region

#Region "Proceso    s_generarEnsamblados"
    Public Sub s_generarEnsamblados()
        Dim l_str_instruccion As String
        ' With Rcompilar at "C:\d\Temporal\Rcompilar", this gives "C:\d\Recursos Actualizados",
        ' outside the Temporal folder that is deleted on exit.
        Dim l_str_PathNuevo As String = Me.a_str_pathRecursosDestino.Substring(0, Me.a_str_pathRecursosDestino.LastIndexOf("Temporal\")) & "Recursos Actualizados"
        Me.a_str_pathDLLs = l_str_PathNuevo & "\bin"
        If Directory.Exists(l_str_PathNuevo) Then
            ' A previous output is removed entirely, so this step must come before s_crearSMR
            ' writes into its bin folder.
            Directory.Delete(l_str_PathNuevo, True)
        End If
        ' -v sets the virtual path, -p the physical source (Rcompilar) and -u makes the
        ' precompiled output updatable; the output goes to the new folder.
        l_str_instruccion = New DirectoryInfo("aspnet_compiler.exe").FullName & " -V /TemporalRec -P """ & Me.a_str_pathRecursosDestino & """ -u """ & l_str_PathNuevo & """"
        Directory.CreateDirectory(l_str_PathNuevo)
        Me.s_ejecutarProceso(l_str_instruccion)


    End Sub
#End Region

#Region "Proceso    s_crearSMR"
    Public Sub s_crearSMR()

        Dim l_str_instruccion As String
        ' The same parent as in s_generarEnsamblados, but derived from the Rcliente path, giving
        ' "<parent>\Recursos Actualizados\bin".
        Dim l_str_rutaNueva As String = Me.a_str_pathRecursosLocales.Substring(0, Me.a_str_pathRecursosLocales.LastIndexOf("Temporal\")) & "Recursos Actualizados" & "\bin"
        If Not Directory.Exists(l_str_rutaNueva) Then
            Directory.CreateDirectory(l_str_rutaNueva)
        End If
        ' "a" adds to the archive and "-ep1" drops the base path, so each folder is stored at the
        ' archive root under its own name. The three calls append to the same
        ' App_GlobalResources.smr.
        l_str_instruccion = New DirectoryInfo("WinRAR.exe").FullName & " a -ep1 """ & l_str_rutaNueva & "\App_GlobalResources.smr"" """ & Me.a_str_pathRecursosDestino & "\App_GlobalResources"""
        Me.s_ejecutarProceso(l_str_instruccion)
        l_str_instruccion = New DirectoryInfo("WinRAR.exe").FullName & " a  -ep1 """ & l_str_rutaNueva & "\App_GlobalResources.smr"" """ & Me.a_str_pathRecursosDestino & "\images"""
        Me.s_ejecutarProceso(l_str_instruccion)
        l_str_instruccion = New DirectoryInfo("WinRAR.exe").FullName & " a  -ep1 """ & l_str_rutaNueva & "\App_GlobalResources.smr"" """ & Me.a_str_pathRecursosDestino & "\plantillas"""
        Me.s_ejecutarProceso(l_str_instruccion)

    End Sub

#End Region

#Region "s_ejecutarProceso"
    ''' <summary>
    ''' The program is the text up to the first space. The call waits for the process, so the UI is
    ''' blocked until it exits. A failure to start raises, and the exception text carries the full
    ''' command line. A non-zero exit code is added to a_str_mensajeError, so Generate reports it.
    ''' </summary>
    Public Sub s_ejecutarProceso(ByVal p_str_instruccion As String)
        ' A process that fails to start leaves the value at 0 only because the exception below
        ' ends the call first.
        Dim intReturnValue As Integer = 0
        Try
            Dim l_prc_proceso As Process = Process.Start(New ProcessStartInfo(p_str_instruccion.Split(" ")(0), p_str_instruccion.Substring(p_str_instruccion.IndexOf(" ") + 1)) With {.UseShellExecute = False, .WindowStyle = ProcessWindowStyle.Minimized})
            l_prc_proceso.WaitForExit()
            intReturnValue = l_prc_proceso.ExitCode
        Catch ex As Exception
            Throw New Exception("Fallo al ejecutar: [[ " & p_str_instruccion & " ]]:" & ex.Message)
        End Try
        ' Exit code 0 counts as success. Any other code appends the command line and the code, and
        ' processing continues with the next step.
        If intReturnValue <> 0 Then
            Me.a_str_mensajeError = Me.a_str_mensajeError & "Fallo al ejecutar: [[ " & p_str_instruccion & " ]]: " & intReturnValue & vbCrLf
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Turns a resx file-reference value into a path under Rcliente and tests it.
    ''' "..\images\a.jpg;..." becomes "&lt;Rcliente&gt;\images\a.jpg".
    ''' </summary>
    Private Function f_bol_existe_Archivo(ByVal p_str_ruta As String) As Boolean
        Dim l_str_rutaTemporal As String
        Dim l_bol_existe As Boolean = False
        l_str_rutaTemporal = Me.a_str_pathRecursosLocales & p_str_ruta.Split(";")(0).Substring(2, p_str_ruta.Split(";")(0).Length - 2)
        If p_str_ruta.Split(";").Length > 0 Then
            Return File.Exists(l_str_rutaTemporal)
        Else
            Return l_bol_existe
        End If
    End Function

    Private Function f_bol_dentroDeCarpeta(ByVal p_str_base As String, ByVal p_str_ruta As String) As Boolean
        ' The base is normalized to a full path with exactly one trailing separator, so
        ' "C:\a\Rcliente" does not accept "C:\a\Rcliente2\x". GetFullPath also resolves ".."
        ' segments before the prefix test, which is case-insensitive.
        Dim l_str_base As String = Path.GetFullPath(p_str_base).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return Path.GetFullPath(p_str_ruta).StartsWith(l_str_base, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The argument is a full resx value, "path;type;...". Entries that resolve outside
    ''' Rcliente, or outside Rbase when Rbase is set, are only added to the missing list.
    ''' Everything else is copied into Rcliente from the working directory or from Rbase. Whatever
    ''' cannot be found is also listed as missing, which keeps Generate disabled.
    ''' </summary>
    Private Sub s_copiarArchivoRecurso(ByVal p_str_ruta As String)
        Dim l_str_rutaTemporal As String
        Dim l_str_carpetaBase As String = Me.a_str_pathRecursosLocales
        ' The leading ".." is removed. "..\images\a.jpg;..." becomes "<Rcliente>\images\a.jpg",
        ' where the listing and Generate read it.
        l_str_rutaTemporal = l_str_carpetaBase & p_str_ruta.Split(";")(0).Remove(0, p_str_ruta.IndexOf("\"))
        If Not Me.f_bol_dentroDeCarpeta(l_str_carpetaBase, l_str_rutaTemporal) OrElse _
            (Me.a_str_pathRecursosCompletos <> "" AndAlso Not Me.f_bol_dentroDeCarpeta(Me.a_str_pathRecursosCompletos, Me.a_str_pathRecursosCompletos & p_str_ruta.Split(";")(0).Remove(0, p_str_ruta.IndexOf("\")))) Then
            Me.a_str_archivosFaltantes = Me.a_str_archivosFaltantes & p_str_ruta.Split(";")(0) & vbCrLf
            Return
        End If
        ' The raw relative path ("..\images\a.jpg") is resolved against the current directory, the
        ' first place a replacement file is looked for.
        If File.Exists(p_str_ruta.Split(";")(0)) Then 'verifica si existe el archivo en actualizados
            If Not File.Exists(l_str_rutaTemporal) Then 'lo copia a rutatemporal
                ' For "..\images\a.jpg", Remove gives "\images\a.jpg"; the last backslash sits at
                ' index 9, and 9 - 2 (for the removed "..") is 7, giving the folder "\images".
                If Not Directory.Exists(Me.a_str_pathRecursosLocales & p_str_ruta.Split(";")(0).Remove(0, p_str_ruta.IndexOf("\")).Substring(0, p_str_ruta.LastIndexOf("\") - 2)) Then
                    Directory.CreateDirectory(Me.a_str_pathRecursosLocales & p_str_ruta.Split(";")(0).Remove(0, p_str_ruta.IndexOf("\")).Substring(0, p_str_ruta.LastIndexOf("\") - 2))
                End If
                File.Copy(p_str_ruta.Split(";")(0), l_str_rutaTemporal)
            End If
        Else
            ' Only when the file is not already in Rcliente is Rbase tried as the source. If Rbase
            ' lacks it too, it is listed as missing.
            If Not File.Exists(Me.a_str_pathRecursosLocales & p_str_ruta.Split(";")(0).Remove(0, p_str_ruta.IndexOf("\"))) Then
                If File.Exists(Me.a_str_pathRecursosCompletos & p_str_ruta.Split(";")(0).Remove(0, p_str_ruta.IndexOf("\"))) Then

                    If Not Directory.Exists(Me.a_str_pathRecursosLocales & p_str_ruta.Split(";")(0).Remove(0, p_str_ruta.IndexOf("\")).Substring(0, p_str_ruta.LastIndexOf("\") - 2)) Then
                        Directory.CreateDirectory(Me.a_str_pathRecursosLocales & p_str_ruta.Split(";")(0).Remove(0, p_str_ruta.IndexOf("\")).Substring(0, p_str_ruta.LastIndexOf("\") - 2))
                    End If
                    File.Copy(Me.a_str_pathRecursosCompletos & p_str_ruta.Split(";")(0).Remove(0, p_str_ruta.IndexOf("\")), Me.a_str_pathRecursosLocales & p_str_ruta.Split(";")(0).Remove(0, p_str_ruta.IndexOf("\")))
                Else
                    Me.a_str_archivosFaltantes = Me.a_str_archivosFaltantes & p_str_ruta.Split(";")(0) & vbCrLf
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Variant that targets Rcliente, used when the user replaces an image or template from a grid.
    ''' </summary>
    Private Sub s_copiarArchivoNuevo(ByVal p_str_ruta As String, ByVal p_str_rutaArchivo As String)
        Me.s_copiarArchivoNuevo(p_str_ruta, p_str_rutaArchivo, False)
    End Sub

    Private Sub s_copiarArchivoNuevo(ByVal p_str_ruta As String, ByVal p_str_rutaArchivo As String, ByVal p_bln_compilar As Boolean)
        Dim l_str_directorioTemporal As String
        Dim l_str_pathTemporal As String
        ' With the flag set, the target tree is Rcompilar, otherwise Rcliente. For
        ' "..\images\a.jpg", the folder is "<root>\images" and the target is
        ' "<root>\images\a.jpg".
        If p_bln_compilar Then
            l_str_directorioTemporal = Me.a_str_pathRecursosDestino & p_str_ruta.Substring(2, p_str_ruta.Length - 2)
            l_str_directorioTemporal = l_str_directorioTemporal.Substring(0, l_str_directorioTemporal.LastIndexOf("\"))
            l_str_pathTemporal = l_str_directorioTemporal & p_str_ruta.Substring(p_str_ruta.LastIndexOf("\"), p_str_ruta.Length - p_str_ruta.LastIndexOf("\"))
        Else
            l_str_directorioTemporal = Me.a_str_pathRecursosLocales & p_str_ruta.Substring(2, p_str_ruta.Length - 2)
            l_str_directorioTemporal = l_str_directorioTemporal.Substring(0, l_str_directorioTemporal.LastIndexOf("\"))
            l_str_pathTemporal = l_str_directorioTemporal & p_str_ruta.Substring(p_str_ruta.LastIndexOf("\"), p_str_ruta.Length - p_str_ruta.LastIndexOf("\"))
        End If
        ' The target must stay inside the chosen root. Otherwise an IOException is raised before
        ' any folder is created or any file is copied.
        If Not Me.f_bol_dentroDeCarpeta(If(p_bln_compilar, Me.a_str_pathRecursosDestino, Me.a_str_pathRecursosLocales), l_str_pathTemporal) Then
            Throw New IOException("Ruta fuera de la carpeta de recursos: " & p_str_ruta)
        End If
        If Not Directory.Exists(l_str_directorioTemporal) Then
            Directory.CreateDirectory(l_str_directorioTemporal)
        End If
        ' Setting and then clearing the read-only flag leaves an existing target writable, so the
        ' overwriting copy below does not fail on an extracted read-only file.
        Me.s_ejecutarProceso("Attrib +r """ & l_str_pathTemporal & """")
        Me.s_ejecutarProceso("Attrib -r """ & l_str_pathTemporal & """")

        ' Copies with overwrite, since the target usually already exists from the extraction.
        File.Copy(p_str_rutaArchivo, l_str_pathTemporal, True)

    End Sub

#Region "Generar Diferencias(recursos)    s_listarTodos"
    ''' <summary>
    ''' Rebuilds the tables from every top-level .resx in Rcliente without comparing against a base.
    ''' Each listed file is refreshed on screen as it is read, because the UI thread is busy.
    ''' </summary>
    Public Sub s_listarTodos()
        Me.a_dtt_recursosTexto.Clear()
        Me.a_dtt_recursosImagenes.Clear()
        Me.a_dtt_recursosPlantillas.Clear()
        txt_mensaje.Text = ""
        txt_mensaje.Text = "Leyendo Archivo: " & vbCrLf

        For Each l_str_Archivo As String In My.Computer.FileSystem.GetFiles(Me.a_str_pathRecursosLocales & "\App_GlobalResources")
            l_str_Archivo = l_str_Archivo.Replace("/", "\")
            If l_str_Archivo.EndsWith("resx") Then
                txt_mensaje.AppendText(vbCrLf & l_str_Archivo & " " & Now.ToLongTimeString)
                txt_mensaje.Focus()
                Me.Refresh()
                Me.s_enlazarRecursos(l_str_Archivo)
            End If

        Next
        txt_mensaje.AppendText(vbCrLf & "Mostrando textos en tabs" & Now.ToLongTimeString)
        Me.Refresh()
        Me.s_enlazarGrillas()
        ' A non-empty missing list is shown, then cleared so the next listing starts fresh, and
        ' Generate stays disabled until a listing finds every file.
        If Me.a_str_archivosFaltantes <> "" Then
            txt_mensaje.Text = "Archivos faltantes:" & vbCrLf & Me.a_str_archivosFaltantes
            MessageBox.Show(Me.a_str_archivosFaltantes)
            Me.a_str_archivosFaltantes = ""
            Me.btn_generarCompilado.Enabled = False
        Else

            Me.btn_generarCompilado.Enabled = True
        End If

    End Sub
#End Region

#Region "Generar Diferencias(recursos)    s_seleccionarSMR"

    ''' <summary>
    ''' The chosen archive is extracted twice: Rcliente first, which records the local path, then
    ''' Rcompilar as the separate build copy.
    ''' </summary>
    Public Sub s_seleccionarSMRlocal()
        ''''''''''''''''''''''''''''''''''''''''''''''
        'SELECIONAR ARCHIVO SMR
        ''''''''''''''''''''''''''''''''''''''''''''''
        Dim l_ofd_selectorSMR As New OpenFileDialog
        l_ofd_selectorSMR.InitialDirectory = Environment.CurrentDirectory
        l_ofd_selectorSMR.Filter = "smr files (*.smr)|*.smr"
        l_ofd_selectorSMR.FilterIndex = 2
        l_ofd_selectorSMR.RestoreDirectory = True
        If l_ofd_selectorSMR.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.s_extraeTemporales(l_ofd_selectorSMR.FileName, "Rcliente")
            Me.s_extraeTemporales(l_ofd_selectorSMR.FileName, "Rcompilar")
        End If

    End Sub

    ''' <summary>
    ''' The base package just downloaded is extracted into the client's Rbase on every call. With
    ''' no client path chosen nothing is extracted, and the text box asks for the package.
    ''' </summary>
    Public Sub s_generarDiferencias()
        Me.a_str_mensajeError = ""
        If Me.a_str_pathRecursosLocales <> "" Then
            ' Rbase is a sibling of Rcliente: "C:\d\Temporal\Rcliente" gives
            ' "C:\d\Temporal\Rbase".
            Me.a_str_pathRecursosCompletos = Me.a_str_pathRecursosLocales.Substring(0, Me.a_str_pathRecursosLocales.LastIndexOf("\")) & "\Rbase"
            If Not Directory.Exists(Me.a_str_pathRecursosCompletos) Then
                Directory.CreateDirectory(Me.a_str_pathRecursosCompletos)
            End If
            Me.s_ejecutarProceso(New DirectoryInfo("WinRAR.exe").FullName & " x -c- -o+ /p123 """ & Me.a_str_pathSMRDescargado & """  """ & Me.a_str_pathRecursosCompletos & """")
            ' Clears read-only on the extracted top-level files so they can be deleted or
            ' overwritten later.
            Me.s_ejecutarProceso("Attrib -r """ & Me.a_str_pathRecursosCompletos & "\*""")
        End If
        If Me.a_str_pathRecursosCompletos <> "" And Me.a_str_pathRecursosLocales <> "" Then
            Me.a_dtt_recursosTexto.Clear()
            Me.a_dtt_recursosImagenes.Clear()
            Me.a_dtt_recursosPlantillas.Clear()
            txt_mensaje.Text = ""
            txt_mensaje.Text = "Leyendo Archivo: " & vbCrLf
            For Each l_str_archivo As String In My.Computer.FileSystem.GetFiles(Me.a_str_pathRecursosLocales & "\App_GlobalResources")
                l_str_archivo = l_str_archivo.Replace("/", "\")
                If l_str_archivo.EndsWith("resx") Then
                    txt_mensaje.Text = txt_mensaje.Text & vbCrLf & l_str_archivo & " " & Now.ToLongTimeString
                    Me.Refresh()
                    ' Client entries are loaded first, so the difference pass that follows can see
                    ' which keys already exist for this file.
                    Me.s_enlazarRecursos(l_str_archivo)
                    Me.s_llenarDiferencias(l_str_archivo)
                Else

                End If
            Next
            Me.s_enlazarGrillas()
            If Me.a_str_archivosFaltantes <> "" Then
                txt_mensaje.Text = "Archivos faltantes:" & vbCrLf & Me.a_str_archivosFaltantes
                MessageBox.Show(Me.a_str_archivosFaltantes)
                Me.a_str_archivosFaltantes = ""
                Me.btn_generarCompilado.Enabled = False
            Else


                Me.btn_generarCompilado.Enabled = True
            End If

        Else
            ' Shown when no client package has been extracted; any collected process failures are
            ' appended.
            txt_mensaje.ForeColor = Color.WhiteSmoke
            txt_mensaje.Text = "Debe seleccionar el archivo origen y el path de los archivos actualizados. " & Me.a_str_mensajeError
            Me.Refresh()
        End If

        Me.Show()
    End Sub

    ''' <summary>
    ''' Binds the three tables and locks the columns that the Generate chain relies on; the
    ''' remaining columns, such as the text value and comment, stay editable.
    ''' </summary>
    Public Sub s_enlazarGrillas()
        grd_res.DataSource = Me.a_dtt_recursosTexto
        grd_res.Columns.Item("fila").ReadOnly = True
        grd_res.Columns.Item("archivo").ReadOnly = True
        grd_res.Columns.Item("nuevos").ReadOnly = True
        grd_res.Refresh()
        Me.t_dgv_imagenes.DataSource = Me.a_dtt_recursosImagenes
        Me.t_dgv_imagenes.Columns.Item("fila").ReadOnly = True
        Me.t_dgv_imagenes.Columns.Item("recurso").ReadOnly = True
        Me.t_dgv_imagenes.Columns.Item("descripcion").ReadOnly = True
        Me.t_dgv_imagenes.Refresh()
        Me.t_dgv_plantillas.DataSource = Me.a_dtt_recursosPlantillas
        Me.t_dgv_plantillas.Columns.Item("fila").ReadOnly = True
        Me.t_dgv_plantillas.Columns.Item("recurso").ReadOnly = True
        Me.t_dgv_plantillas.Columns.Item("archivo").ReadOnly = True
        Me.t_dgv_plantillas.Columns.Item("descripcion").ReadOnly = True
        Me.t_dgv_plantillas.Refresh()
    End Sub

    Private Sub s_llenarDiferencias(ByVal p_str_archivo As String)
        ' The resx of the same name inside Rbase\App_GlobalResources. The name keeps its leading
        ' backslash, so the path holds a doubled separator, which Windows accepts.
        Dim l_str_archivoCompilado As String = Me.a_str_pathRecursosCompletos & "\App_GlobalResources\" & p_str_archivo.Remove(0, p_str_archivo.LastIndexOf("\"))
        Dim l_dts_recurso As DataSet = New DataSet
        ' Only text keys are merged, so the image resx is skipped.
        If Not l_str_archivoCompilado.EndsWith("res_imagenes.resx") Then
            Me.s_leerXml(l_dts_recurso, l_str_archivoCompilado)
            For Each l_dtr_recurso As DataRow In l_dts_recurso.Tables("data").Rows
                If IsDBNull(l_dtr_recurso("type")) Then

                    ' Filters the shared DefaultView by key and file. ToTable below copies the
                    ' filtered rows, so the count reflects only matches.
                    Me.a_dtt_recursosTexto.DefaultView.RowFilter = "recurso='" & l_dtr_recurso("Name").ToString & "' and archivo='" & p_str_archivo.Remove(0, p_str_archivo.LastIndexOf("\")) & "'"
                    If Me.a_dtt_recursosTexto.DefaultView.ToTable.Rows.Count = 0 And IsDBNull(l_dtr_recurso("type")) Then


                        Dim l_row_nuevaFila As DataRow = Me.a_dtt_recursosTexto.NewRow
                        l_row_nuevaFila("fila") = Me.a_dtt_recursosTexto.Rows.Count + 1
                        l_row_nuevaFila("recurso") = l_dtr_recurso("name")
                        l_row_nuevaFila("valor") = l_dtr_recurso("value")
                        If l_dts_recurso.Tables("data").Columns.Contains("comment") Then
                            l_row_nuevaFila("descripcion") = l_dtr_recurso("comment")
                        End If
                        ' "si" marks keys present only in the base package. They flow into
                        ' Rcompilar through s_creaResXaCompilar.
                        l_row_nuevaFila("nuevos") = "si"
                        l_row_nuevaFila("archivo") = p_str_archivo.Remove(0, p_str_archivo.LastIndexOf("\"))
                        Me.a_dtt_recursosTexto.Rows.Add(l_row_nuevaFila)
                    End If
                End If
            Next
            ' The text grid is bound to this same view, so a leftover filter would hide rows
            ' there.
            Me.a_dtt_recursosTexto.DefaultView.RowFilter = ""


        End If
    End Sub

#End Region
    ''' <summary>
    ''' Only the text table's "fila" column is typed as Integer. All other columns are strings, so
    ''' "existe" holds "True" or "False" as text.
    ''' </summary>
    Public Sub s_crearDataTables()
        Me.a_dtt_recursosTexto = New DataTable
        With Me.a_dtt_recursosTexto.Columns
            .Add("fila", GetType(Integer))
            .Add("nuevos")
            .Add("archivo")
            .Add("recurso")
            .Add("valor")
            .Add("descripcion")
        End With

        Me.a_dtt_recursosImagenes = New DataTable
        With Me.a_dtt_recursosImagenes.Columns
            .Add("fila")
            .Add("archivo")
            .Add("recurso")
            .Add("existe")
            .Add("descripcion")

        End With
        Me.a_dtt_recursosPlantillas = New DataTable
        With Me.a_dtt_recursosPlantillas.Columns
            .Add("fila")
            .Add("archivo")
            .Add("recurso")
            .Add("existe")
            .Add("descripcion")

        End With
    End Sub

    Public Function f_str_descargaSMRBase() As String
        Dim l_str_rutaDescarga As String = ""
        Dim l_str_rutaSMR As String = ""
        Try
            ' The download address is read from the app setting whose key is "smr" followed by the
            ' selected version.
            l_str_rutaDescarga = New AppSettingsReader().GetValue("smr" & Me.cmb_version.SelectedItem, GetType(System.String))
            ' The archive is saved next to the executable as App_GlobalResources.smr, replacing
            ' any previous download.
            l_str_rutaSMR = Application.ExecutablePath.Replace("/", "\").Substring(0, Application.ExecutablePath.Replace("/", "\").LastIndexOf("\")) & "\" & "App_GlobalResources.smr"
            If File.Exists(l_str_rutaSMR) Then
                File.Delete(l_str_rutaSMR)
            End If
            My.Computer.Network.DownloadFile(l_str_rutaDescarga, l_str_rutaSMR)
        Catch ex As Exception
            ' Any failure, such as a missing setting or a failed download, is shown and yields an
            ' empty path, which btn_descargar_Click treats as no download.
            l_str_rutaSMR = ""
            MsgBox(ex.Message)
        End Try
        Return l_str_rutaSMR
    End Function

    ''' <summary>
    ''' Deletes the Temporal folder that contains Rcliente, and with it Rcompilar and Rbase.
    ''' "Recursos Actualizados" is kept because it lies one level above Temporal.
    ''' </summary>
    Private Sub s_eliminarTemporales()
        If Me.a_str_pathRecursosLocales <> "" Then


            ' Attributes are reset before deleting because extracted files can be read-only, which
            ' would make the recursive Directory.Delete fail.
            For Each l_str_archivo As String In My.Computer.FileSystem.GetFiles(Me.a_str_pathRecursosLocales.Substring(0, Me.a_str_pathRecursosLocales.LastIndexOf("\")), FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                File.SetAttributes(l_str_archivo, FileAttributes.Normal)
                File.Delete(l_str_archivo)
            Next
            Directory.Delete(Me.a_str_pathRecursosLocales.Substring(0, Me.a_str_pathRecursosLocales.LastIndexOf("\")), True)
        End If
    End Sub

    Private Sub btn_listarTodas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_listarTodas.Click
        Me.a_str_mensajeError = ""
        Me.s_seleccionarSMRlocal()
        ' If the dialog was cancelled, any Rcliente extracted earlier is listed again.
        If Me.a_str_pathRecursosLocales <> "" Then
            Me.s_listarTodos()
        End If
        Me.Show()
        Me.txt_mensaje.Focus()
    End Sub

    Private Sub t_dgv_plantillas_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles t_dgv_plantillas.CellClick
        Dim l_ofd_selectorPlantilla As New OpenFileDialog
        Dim l_str_rutaOrigen As String = ""
        ' Reacts only to the fourth column of a data row; header clicks have RowIndex -1.
        If e.ColumnIndex = 3 AndAlso e.RowIndex >= 0 Then
            l_str_rutaOrigen = Me.t_dgv_plantillas.Rows(e.RowIndex).Cells.Item("descripcion").Value.ToString
            l_ofd_selectorPlantilla.InitialDirectory = Environment.CurrentDirectory
            l_ofd_selectorPlantilla.Filter = "Plantillas HTM (*.htm)|*.htm"
            l_ofd_selectorPlantilla.FilterIndex = 2
            If l_ofd_selectorPlantilla.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The chosen file overwrites the template's path inside Rcliente. Generate later
                ' copies it into Rcompilar.
                Me.s_copiarArchivoNuevo(l_str_rutaOrigen, l_ofd_selectorPlantilla.FileName)
                Me.t_dgv_plantillas.Rows(e.RowIndex).Cells("existe").Value = True
            End If
            Me.t_dgv_plantillas.Refresh()

        End If
    End Sub
    Private Sub t_dgv_imagenes_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles t_dgv_imagenes.CellClick
        Dim l_str_rutaDescripcion As String
        If e.ColumnIndex = 3 AndAlso e.RowIndex >= 0 Then
            l_str_rutaDescripcion = Me.t_dgv_imagenes.Rows(e.RowIndex).Cells.Item("descripcion").Value.ToString
            ' Only images whose path contains "login" may be replaced. Other rows only show a
            ' message.
            If l_str_rutaDescripcion.Contains("login") Then
                Dim l_ofd_selectorImagen As New OpenFileDialog
                l_ofd_selectorImagen.InitialDirectory = Environment.CurrentDirectory
                l_ofd_selectorImagen.Filter = "Image Files (*.jpg)|*.jpg"
                l_ofd_selectorImagen.FilterIndex = 2
                If l_ofd_selectorImagen.ShowDialog = Windows.Forms.DialogResult.OK Then
                    s_copiarArchivoNuevo(l_str_rutaDescripcion, l_ofd_selectorImagen.FileName)
                    Me.t_dgv_imagenes.Rows(e.RowIndex).Cells("existe").Value = True
                End If
                Me.t_dgv_imagenes.Refresh()
            Else

                MsgBox("Imagen no habilitada para cambiar")
            End If
        End If
    End Sub

    Private Sub btn_descargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_descargar.Click
        If Me.cmb_version.SelectedItem <> "" Then
            Dim l_str_archivoSMR As String = Me.f_str_descargaSMRBase()
            If l_str_archivoSMR <> "" Then
                Me.a_str_pathSMRDescargado = l_str_archivoSMR
                ' "Yes" merges the base into a previously built client archive that the user
                ' selects. "No" uses the downloaded base itself as the client package and lists
                ' it.
                If MsgBox("SMR descargado exitosamente,¿Tiene recursos compilados previamente?", vbQuestion + vbYesNo) = vbYes Then
                    Me.s_seleccionarSMRlocal()
                    Me.s_generarDiferencias()
                Else
                    Me.s_extraeTemporales(l_str_archivoSMR, "Rcliente")
                    Me.s_extraeTemporales(l_str_archivoSMR, "Rcompilar")
                    If Me.a_str_pathRecursosLocales <> "" Then
                        Me.s_listarTodos()
                    End If

                End If

            End If

        Else
            MsgBox("Seleccione su versión de SAMM")
        End If

    End Sub

    Private Sub frmPrincipal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If MsgBox("¿Seguro de salir?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            e.Cancel = True
        Else
            ' Temporary folders are removed only once the user confirms closing.
            s_eliminarTemporales()
        End If
    End Sub

    Private Sub frmPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = Me.m_str_tituloAplicacion
        ' Validation runs before the tables are created and may close the form if a required
        ' program is absent.
        Me.s_validarProgramas()
        Me.s_crearDataTables()
    End Sub

    Private Sub btn_generarCompilado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_generarCompilado.Click
        If MsgBox("¿Está seguro de iniciar la operación?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Me.a_str_mensajeError = ""
            ' Rcompilar is the sibling of Rcliente in the same Temporal folder.
            Me.a_str_pathRecursosDestino = Me.a_str_pathRecursosLocales.Substring(0, Me.a_str_pathRecursosLocales.LastIndexOf("\")) & "\Rcompilar"
            ' Order matters: resx files are rewritten, then file references and files are added,
            ' then everything is compiled, and only then archived, because compiling deletes the
            ' output folder.
            Me.s_crear_actualizaRecursos()
            Me.s_copiarPlantillas()
            Me.s_generarEnsamblados()
            Me.s_crearSMR()
            ' Only exit codes decide success; exceptions from the steps above propagate out of
            ' this handler.
            If Me.a_str_mensajeError = "" Then
                txt_mensaje.ForeColor = Color.Blue
                txt_mensaje.Text = "Proceso completado en " & Me.a_str_pathDLLs
                If MsgBox("Operacion Exitosa, ¿Desea abrir el directorio con los DLLs?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Me.s_ejecutarProceso("explorer """ & Me.a_str_pathDLLs & """")
                    MsgBox("Explorador abierto en: " & Me.a_str_pathDLLs)
                End If

            Else
                txt_mensaje.ForeColor = Color.WhiteSmoke
                txt_mensaje.Text = Me.a_str_mensajeError
                Me.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Extracts a chosen archive into Rcliente and Rcompilar like s_seleccionarSMRlocal, then moves
    ''' focus to the list button.
    ''' </summary>
    Private Sub btn_selRar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim l_ofd_selectorSMR = New OpenFileDialog
        l_ofd_selectorSMR.InitialDirectory = Environment.CurrentDirectory
        l_ofd_selectorSMR.Filter = "smr files (*.smr)|*.smr"
        l_ofd_selectorSMR.FilterIndex = 2
        l_ofd_selectorSMR.RestoreDirectory = True
        If l_ofd_selectorSMR.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.s_extraeTemporales(l_ofd_selectorSMR.FileName, "Rcliente")
            Me.s_extraeTemporales(l_ofd_selectorSMR.FileName, "Rcompilar")
            Me.btn_listarTodas.Focus()
        End If
    End Sub


    Private Sub grd_res_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles grd_res.ColumnWidthChanged
        Dim l_int_widthTotalColumns As Integer = 0
        For l_sh_columna As Int16 = 0 To Me.grd_res.Columns.Count - 1
            l_int_widthTotalColumns += Me.grd_res.Columns.Item(l_sh_columna).Width
        Next
        ' Keeps the columns within the tab page by shrinking the resized column by the excess, but
        ' not below its minimum. With a page of 800, a total of 900 and a 300-wide column, the
        ' column drops to 200; the resulting event finds a total of 800 and changes nothing.
        If l_int_widthTotalColumns > Me.t_tbp_recursos.Width Then
            e.Column.Width = Math.Max(e.Column.MinimumWidth, e.Column.Width - (l_int_widthTotalColumns - Me.t_tbp_recursos.Width))
        End If

    End Sub

    ''' <summary>
    ''' Case-insensitive substring search over grd_res that resumes where the last hit left off. The
    ''' saved fields, not the loop counters, index the cell under test.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Dim ldgv_row As DataGridViewRow
        Dim ldgv_cell As DataGridViewCell

        For l_int_numFila As Int32 = Me.nFilaBusqueda To Me.grd_res.Rows.Count - 1
            ldgv_row = Me.grd_res.Rows.Item(Me.nFilaBusqueda)
            For l_int_numColumna As Int32 = Me.nColumnaBusqueda To ldgv_row.Cells.Count - 1
                ldgv_cell = ldgv_row.Cells.Item(Me.nColumnaBusqueda)
                If ldgv_cell.Value.ToString.ToLower.Contains(txtBuscar.Text.ToLower) Then

                    If Me.nColumnaBusqueda = ldgv_row.Cells.Count Then
                        Me.nColumnaBusqueda = 0
                        Me.nFilaBusqueda = ldgv_cell.RowIndex + 1
                    ElseIf Me.nColumnaBusqueda < ldgv_row.Cells.Count Then
                        ' After a hit in column 3 of row 2, the next search starts at column 4 of
                        ' that row.
                        Me.nColumnaBusqueda = ldgv_cell.ColumnIndex + 1
                    End If
                    ldgv_cell.Selected = True

                    Return
                Else
                    Me.nColumnaBusqueda += 1
                End If
            Next
            Me.nFilaBusqueda += 1
            Me.nColumnaBusqueda = 0
        Next
        ' Reaching the end without a hit resets the cursor, so the next search starts over from
        ' the first cell.
        MsgBox("Se llegó al final sin resultados")
        Me.nColumnaBusqueda = 0
        Me.nFilaBusqueda = 0
    End Sub


    Private Sub txtBuscar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBuscar.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the search box runs the same search as the button.
            Me.btnBuscar.PerformClick()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A new template can be added only once the template table has been filled by a listing.
        If Me.t_dgv_plantillas.RowCount > 0 Then

            s_seleccionarNuevoHtml()
        End If
    End Sub
End Class
