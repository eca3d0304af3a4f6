<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
        Me.txt_archivoRecusosNew = New System.Windows.Forms.TextBox
        Me.ofd_recursosOld = New System.Windows.Forms.OpenFileDialog
        Me.fbd_folderActualizado = New System.Windows.Forms.FolderBrowserDialog
        Me.fdb_ArchivosBase = New System.Windows.Forms.FolderBrowserDialog
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_mensaje = New System.Windows.Forms.TextBox
        Me.t_tbc_recursos = New System.Windows.Forms.TabControl
        Me.t_tbp_recursos = New System.Windows.Forms.TabPage
        Me.grd_res = New System.Windows.Forms.DataGridView
        Me.t_tbp_recursosImagenes = New System.Windows.Forms.TabPage
        Me.t_dgv_imagenes = New System.Windows.Forms.DataGridView
        Me.t_tbp_recursosPlantillas = New System.Windows.Forms.TabPage
        Me.Button1 = New System.Windows.Forms.Button
        Me.t_dgv_plantillas = New System.Windows.Forms.DataGridView
        Me.btn_listarTodas = New System.Windows.Forms.Button
        Me.cmb_version = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btn_descargar = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtBuscar = New System.Windows.Forms.TextBox
        Me.btnBuscar = New System.Windows.Forms.Button
        Me.btn_generarCompilado = New System.Windows.Forms.Button
        Me.lnkArchivos = New System.Windows.Forms.LinkLabel
        Me.t_tbc_recursos.SuspendLayout()
        Me.t_tbp_recursos.SuspendLayout()
        CType(Me.grd_res, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.t_tbp_recursosImagenes.SuspendLayout()
        CType(Me.t_dgv_imagenes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.t_tbp_recursosPlantillas.SuspendLayout()
        CType(Me.t_dgv_plantillas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txt_archivoRecusosNew
        '
        Me.txt_archivoRecusosNew.BackColor = System.Drawing.Color.White
        Me.txt_archivoRecusosNew.Location = New System.Drawing.Point(333, 7)
        Me.txt_archivoRecusosNew.Name = "txt_archivoRecusosNew"
        Me.txt_archivoRecusosNew.ReadOnly = True
        Me.txt_archivoRecusosNew.Size = New System.Drawing.Size(291, 20)
        Me.txt_archivoRecusosNew.TabIndex = 0
        '
        'ofd_recursosOld
        '
        Me.ofd_recursosOld.FileName = "OpenFileDialog1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(236, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Recursos Locales:"
        '
        'txt_mensaje
        '
        Me.txt_mensaje.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_mensaje.Location = New System.Drawing.Point(12, 36)
        Me.txt_mensaje.Multiline = True
        Me.txt_mensaje.Name = "txt_mensaje"
        Me.txt_mensaje.ReadOnly = True
        Me.txt_mensaje.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_mensaje.Size = New System.Drawing.Size(661, 46)
        Me.txt_mensaje.TabIndex = 6
        '
        't_tbc_recursos
        '
        Me.t_tbc_recursos.Controls.Add(Me.t_tbp_recursos)
        Me.t_tbc_recursos.Controls.Add(Me.t_tbp_recursosImagenes)
        Me.t_tbc_recursos.Controls.Add(Me.t_tbp_recursosPlantillas)
        Me.t_tbc_recursos.Location = New System.Drawing.Point(2, 88)
        Me.t_tbc_recursos.Name = "t_tbc_recursos"
        Me.t_tbc_recursos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.t_tbc_recursos.SelectedIndex = 0
        Me.t_tbc_recursos.Size = New System.Drawing.Size(686, 232)
        Me.t_tbc_recursos.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.t_tbc_recursos.TabIndex = 8
        '
        't_tbp_recursos
        '
        Me.t_tbp_recursos.Controls.Add(Me.grd_res)
        Me.t_tbp_recursos.Location = New System.Drawing.Point(4, 22)
        Me.t_tbp_recursos.Name = "t_tbp_recursos"
        Me.t_tbp_recursos.Padding = New System.Windows.Forms.Padding(3)
        Me.t_tbp_recursos.Size = New System.Drawing.Size(678, 206)
        Me.t_tbp_recursos.TabIndex = 1
        Me.t_tbp_recursos.Text = "Recursos"
        Me.t_tbp_recursos.UseVisualStyleBackColor = True
        '
        'grd_res
        '
        Me.grd_res.AllowUserToAddRows = False
        Me.grd_res.AllowUserToDeleteRows = False
        Me.grd_res.AllowUserToResizeRows = False
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grd_res.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grd_res.DefaultCellStyle = DataGridViewCellStyle7
        Me.grd_res.Location = New System.Drawing.Point(2, 4)
        Me.grd_res.MultiSelect = False
        Me.grd_res.Name = "grd_res"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grd_res.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grd_res.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.grd_res.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.grd_res.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grd_res.ShowEditingIcon = False
        Me.grd_res.Size = New System.Drawing.Size(812, 203)
        Me.grd_res.TabIndex = 2
        '
        't_tbp_recursosImagenes
        '
        Me.t_tbp_recursosImagenes.Controls.Add(Me.t_dgv_imagenes)
        Me.t_tbp_recursosImagenes.Location = New System.Drawing.Point(4, 22)
        Me.t_tbp_recursosImagenes.Name = "t_tbp_recursosImagenes"
        Me.t_tbp_recursosImagenes.Padding = New System.Windows.Forms.Padding(3)
        Me.t_tbp_recursosImagenes.Size = New System.Drawing.Size(678, 206)
        Me.t_tbp_recursosImagenes.TabIndex = 2
        Me.t_tbp_recursosImagenes.Text = "Imágenes"
        Me.t_tbp_recursosImagenes.UseVisualStyleBackColor = True
        '
        't_dgv_imagenes
        '
        Me.t_dgv_imagenes.AllowUserToAddRows = False
        Me.t_dgv_imagenes.AllowUserToDeleteRows = False
        Me.t_dgv_imagenes.AllowUserToResizeRows = False
        Me.t_dgv_imagenes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.t_dgv_imagenes.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.t_dgv_imagenes.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.t_dgv_imagenes.DefaultCellStyle = DataGridViewCellStyle3
        Me.t_dgv_imagenes.Location = New System.Drawing.Point(2, 2)
        Me.t_dgv_imagenes.Name = "t_dgv_imagenes"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.t_dgv_imagenes.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.t_dgv_imagenes.Size = New System.Drawing.Size(813, 219)
        Me.t_dgv_imagenes.TabIndex = 3
        '
        't_tbp_recursosPlantillas
        '
        Me.t_tbp_recursosPlantillas.Controls.Add(Me.Button1)
        Me.t_tbp_recursosPlantillas.Controls.Add(Me.t_dgv_plantillas)
        Me.t_tbp_recursosPlantillas.Location = New System.Drawing.Point(4, 22)
        Me.t_tbp_recursosPlantillas.Name = "t_tbp_recursosPlantillas"
        Me.t_tbp_recursosPlantillas.Padding = New System.Windows.Forms.Padding(3)
        Me.t_tbp_recursosPlantillas.Size = New System.Drawing.Size(678, 206)
        Me.t_tbp_recursosPlantillas.TabIndex = 3
        Me.t_tbp_recursosPlantillas.Text = "Plantillas"
        Me.t_tbp_recursosPlantillas.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.Location = New System.Drawing.Point(646, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(29, 24)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "+"
        Me.Button1.UseVisualStyleBackColor = False
        '
        't_dgv_plantillas
        '
        Me.t_dgv_plantillas.AllowUserToAddRows = False
        Me.t_dgv_plantillas.AllowUserToDeleteRows = False
        Me.t_dgv_plantillas.AllowUserToResizeRows = False
        Me.t_dgv_plantillas.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.t_dgv_plantillas.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.t_dgv_plantillas.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.t_dgv_plantillas.DefaultCellStyle = DataGridViewCellStyle8
        Me.t_dgv_plantillas.Location = New System.Drawing.Point(2, 2)
        Me.t_dgv_plantillas.Name = "t_dgv_plantillas"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.t_dgv_plantillas.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.t_dgv_plantillas.Size = New System.Drawing.Size(813, 219)
        Me.t_dgv_plantillas.TabIndex = 4
        '
        'btn_listarTodas
        '
        Me.btn_listarTodas.Image = CType(resources.GetObject("btn_listarTodas.Image"), System.Drawing.Image)
        Me.btn_listarTodas.Location = New System.Drawing.Point(630, 6)
        Me.btn_listarTodas.Name = "btn_listarTodas"
        Me.btn_listarTodas.Size = New System.Drawing.Size(33, 23)
        Me.btn_listarTodas.TabIndex = 9
        Me.btn_listarTodas.UseVisualStyleBackColor = True
        '
        'cmb_version
        '
        Me.cmb_version.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_version.FormattingEnabled = True
        Me.cmb_version.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cmb_version.Location = New System.Drawing.Point(108, 7)
        Me.cmb_version.Name = "cmb_version"
        Me.cmb_version.Size = New System.Drawing.Size(43, 21)
        Me.cmb_version.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(22, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Versión SAMM:"
        '
        'btn_descargar
        '
        Me.btn_descargar.BackColor = System.Drawing.SystemColors.Control
        Me.btn_descargar.Image = CType(resources.GetObject("btn_descargar.Image"), System.Drawing.Image)
        Me.btn_descargar.Location = New System.Drawing.Point(157, 5)
        Me.btn_descargar.Name = "btn_descargar"
        Me.btn_descargar.Size = New System.Drawing.Size(33, 23)
        Me.btn_descargar.TabIndex = 12
        Me.btn_descargar.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(337, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Buscar:"
        '
        'txtBuscar
        '
        Me.txtBuscar.BackColor = System.Drawing.Color.White
        Me.txtBuscar.Location = New System.Drawing.Point(386, 86)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(144, 20)
        Me.txtBuscar.TabIndex = 15
        '
        'btnBuscar
        '
        Me.btnBuscar.BackColor = System.Drawing.Color.Transparent
        Me.btnBuscar.BackgroundImage = CType(resources.GetObject("btnBuscar.BackgroundImage"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(536, 84)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(27, 24)
        Me.btnBuscar.TabIndex = 17
        Me.btnBuscar.UseVisualStyleBackColor = False
        '
        'btn_generarCompilado
        '
        Me.btn_generarCompilado.BackColor = System.Drawing.SystemColors.Control
        Me.btn_generarCompilado.Enabled = False
        Me.btn_generarCompilado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_generarCompilado.Location = New System.Drawing.Point(582, 83)
        Me.btn_generarCompilado.Name = "btn_generarCompilado"
        Me.btn_generarCompilado.Size = New System.Drawing.Size(71, 24)
        Me.btn_generarCompilado.TabIndex = 4
        Me.btn_generarCompilado.Text = "&Generar"
        Me.btn_generarCompilado.UseVisualStyleBackColor = False
        '
        'lnkArchivos
        '
        Me.lnkArchivos.AutoSize = True
        Me.lnkArchivos.Location = New System.Drawing.Point(659, 90)
        Me.lnkArchivos.Name = "lnkArchivos"
        Me.lnkArchivos.Size = New System.Drawing.Size(23, 13)
        Me.lnkArchivos.TabIndex = 18
        Me.lnkArchivos.TabStop = True
        Me.lnkArchivos.Text = "Ver"
        Me.lnkArchivos.Visible = False
        '
        'frmPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(691, 322)
        Me.Controls.Add(Me.lnkArchivos)
        Me.Controls.Add(Me.btn_generarCompilado)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtBuscar)
        Me.Controls.Add(Me.cmb_version)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_descargar)
        Me.Controls.Add(Me.btn_listarTodas)
        Me.Controls.Add(Me.t_tbc_recursos)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_mensaje)
        Me.Controls.Add(Me.txt_archivoRecusosNew)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmPrincipal"
        Me.t_tbc_recursos.ResumeLayout(False)
        Me.t_tbp_recursos.ResumeLayout(False)
        CType(Me.grd_res, System.ComponentModel.ISupportInitialize).EndInit()
        Me.t_tbp_recursosImagenes.ResumeLayout(False)
        CType(Me.t_dgv_imagenes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.t_tbp_recursosPlantillas.ResumeLayout(False)
        CType(Me.t_dgv_plantillas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_archivoRecusosNew As System.Windows.Forms.TextBox
    Friend WithEvents ofd_recursosOld As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fbd_folderActualizado As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents fdb_ArchivosBase As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_mensaje As System.Windows.Forms.TextBox
    Friend WithEvents t_tbc_recursos As System.Windows.Forms.TabControl
    Friend WithEvents t_tbp_recursos As System.Windows.Forms.TabPage
    Friend WithEvents grd_res As System.Windows.Forms.DataGridView
    Friend WithEvents t_tbp_recursosImagenes As System.Windows.Forms.TabPage
    Friend WithEvents t_dgv_imagenes As System.Windows.Forms.DataGridView
    Friend WithEvents t_tbp_recursosPlantillas As System.Windows.Forms.TabPage
    Friend WithEvents t_dgv_plantillas As System.Windows.Forms.DataGridView
    Friend WithEvents btn_listarTodas As System.Windows.Forms.Button
    Friend WithEvents cmb_version As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_descargar As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents btn_generarCompilado As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lnkArchivos As System.Windows.Forms.LinkLabel

End Class
