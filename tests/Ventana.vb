Imports System.IO.Compression
Imports System.Net
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's form as it starts, run from the folder of the stand-ins (stubs/) as the README
''' starts it. Each modal box it opens gets the next answer given: a button's text for a message
''' box, a file's path for a file dialog; with none left the box is closed. Every box is recorded
''' in Mensajes, a message box by its text and a file dialog by its title.
''' </summary>
Public Class Ventana
    Implements IDisposable

    Public Shared ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
    Public ReadOnly Form As New frmPrincipal
    Public ReadOnly Mensajes As New List(Of String)
    Private ReadOnly a_respuestas As New Queue(Of String)
    Private WithEvents a_reloj As New Timer With {.Interval = 20}

    Public Sub New(ParamArray p_respuestas() As String)
        Me.New(New DirectoryInfo(Stubs), p_respuestas)
    End Sub

    Public Sub New(ByVal p_dir_trabajo As DirectoryInfo, ParamArray p_respuestas() As String)
        Environment.CurrentDirectory = p_dir_trabajo.FullName
        Me.Responder(p_respuestas)
        Me.a_reloj.Start()
        Me.Form.Show()
    End Sub

    ''' <summary>
    ''' Lists the package through the list button and its file dialog.
    ''' </summary>
    Public Sub Listar(ByVal p_str_smr As String)
        Me.Responder(p_str_smr)
        Me.Control(Of Button)("btn_listarTodas").PerformClick()
    End Sub

    ''' <summary>
    ''' Downloads the base of a version and compares the client's package with it.
    ''' </summary>
    Public Sub Comparar(ByVal p_str_cliente As String, ByVal p_int_version As Integer)
        Me.Responder("Yes", p_str_cliente)
        Me.Control(Of ComboBox)("cmb_version").SelectedItem = p_int_version.ToString()
        Me.Control(Of Button)("btn_descargar").PerformClick()
    End Sub

    ''' <summary>
    ''' Edits the value of a text in its grid, then generates, answering every question "Yes".
    ''' </summary>
    Public Sub Generar(ByVal p_str_recurso As String, ByVal p_str_valor As String)
        Me.Control(Of DataGridView)("grd_res").Rows(Me.Fila("grd_res", p_str_recurso)).Cells("valor").Value = p_str_valor
        Me.Responder("Yes", "Yes", "OK")
        Me.Control(Of Button)("btn_generarCompilado").PerformClick()
    End Sub

    Public Sub Responder(ParamArray p_respuestas() As String)
        For Each l_str_respuesta As String In p_respuestas
            Me.a_respuestas.Enqueue(l_str_respuesta)
        Next
    End Sub

    Private Sub a_reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles a_reloj.Tick
        For Each l_frm_dialogo As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.DialogResult = DialogResult.None).ToList()
            Dim l_fld_texto As FieldInfo = l_frm_dialogo.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Me.Mensajes.Add(If(l_fld_texto Is Nothing, l_frm_dialogo.Text, l_fld_texto.GetValue(l_frm_dialogo)))
            Dim l_str_respuesta As String = If(Me.a_respuestas.Count > 0, Me.a_respuestas.Dequeue(), Nothing)
            If l_fld_texto Is Nothing Then
                ' The file name box is the uppermost plain ComboBox of the file dialog. A file that
                ' does not exist would open a box inside this one: the dialog is closed instead.
                l_frm_dialogo.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First().Text = l_str_respuesta
                l_str_respuesta = If(File.Exists(l_str_respuesta), "Open", Nothing)
            End If
            Dim l_btn_respuesta As Button = l_frm_dialogo.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = l_str_respuesta)
            If l_btn_respuesta Is Nothing Then
                l_frm_dialogo.Close()
            Else
                l_btn_respuesta.PerformClick()
            End If
        Next
    End Sub

    Public Function Llamar(ByVal p_str_metodo As String, ParamArray p_obj_argumentos() As Object) As Object
        Return GetType(frmPrincipal).GetMethod(p_str_metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance, Nothing,
                                               p_obj_argumentos.Select(Function(a) a.GetType()).ToArray(), Nothing).Invoke(Me.Form, p_obj_argumentos)
    End Function

    Public Function Campo(ByVal p_str_nombre As String) As Object
        Return GetType(frmPrincipal).GetField(p_str_nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me.Form)
    End Function

    Public Function Control(Of T As Control)(ByVal p_str_nombre As String) As T
        Return DirectCast(Me.Form.Controls.Find(p_str_nombre, True)(0), T)
    End Function

    ''' <summary>
    ''' The rows of a grid as the user sees them, the named cells of each joined by "|", sorted.
    ''' </summary>
    Public Function Filas(ByVal p_str_grilla As String, ParamArray p_str_columnas() As String) As String()
        Return Me.Control(Of DataGridView)(p_str_grilla).Rows.Cast(Of DataGridViewRow) _
            .Select(Function(r) String.Join("|", p_str_columnas.Select(Function(c) r.Cells(c).Value.ToString()))) _
            .OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()
    End Function

    Public Function Fila(ByVal p_str_grilla As String, ByVal p_str_recurso As String) As Integer
        Return Me.Control(Of DataGridView)(p_str_grilla).Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("recurso").Value.ToString() = p_str_recurso).Index
    End Function

    ''' <summary>
    ''' The resources that a compiled resx file became in the DLL, by name.
    ''' </summary>
    Public Shared Function Recursos(ByVal p_str_dll As String, ByVal p_str_archivo As String) As Dictionary(Of String, Object)
        Using l_rdr As New Resources.ResourceReader(Assembly.Load(File.ReadAllBytes(p_str_dll)).GetManifestResourceStream("Resources." & p_str_archivo & ".resources"))
            Return l_rdr.Cast(Of DictionaryEntry).ToDictionary(Function(d) CStr(d.Key), Function(d) d.Value)
        End Using
    End Function

    ''' <summary>
    ''' The base package of a version from the download server's stand-in, in a new folder of its
    ''' own, without the entries named.
    ''' </summary>
    Public Shared Function CrearPaquete(ByVal p_int_version As Integer, ParamArray p_str_quitar() As String) As String
        Dim l_str_smr As String = Path.Combine(NuevaCarpeta(), "App_GlobalResources.smr")
        Using l_wcl As New WebClient
            l_wcl.DownloadFile(New System.Configuration.AppSettingsReader().GetValue("smr" & p_int_version, GetType(String)), l_str_smr)
        End Using
        Using l_zip As ZipArchive = ZipFile.Open(l_str_smr, ZipArchiveMode.Update)
            For Each l_str_entrada As String In p_str_quitar
                l_zip.GetEntry(l_str_entrada).Delete()
            Next
        End Using
        Return l_str_smr
    End Function

    Public Shared Sub Reescribir(ByVal p_str_smr As String, ByVal p_str_entrada As String, ByVal p_str_de As String, ByVal p_str_a As String)
        Using l_zip As ZipArchive = ZipFile.Open(p_str_smr, ZipArchiveMode.Update)
            Dim l_str_texto As String
            Using l_srd As New StreamReader(l_zip.GetEntry(p_str_entrada).Open())
                l_str_texto = l_srd.ReadToEnd()
            End Using
            l_zip.GetEntry(p_str_entrada).Delete()
            Using l_swr As New StreamWriter(l_zip.CreateEntry(p_str_entrada).Open())
                l_swr.Write(l_str_texto.Replace(p_str_de, p_str_a))
            End Using
        End Using
    End Sub

    Public Shared Function NuevoArchivo(ByVal p_str_nombre As String, ByVal p_str_texto As String) As String
        Dim l_str_ruta As String = Path.Combine(NuevaCarpeta(), p_str_nombre)
        File.WriteAllText(l_str_ruta, p_str_texto)
        Return l_str_ruta
    End Function

    Public Shared Function NuevaCarpeta() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.a_respuestas.Clear()
        If Not Me.Form.IsDisposed Then
            Me.Responder("Yes")
            Me.Form.Close()
        End If
        Me.Form.Dispose()
        Me.a_reloj.Dispose()
    End Sub
End Class
