Namespace eBOOK
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExcelImportCommon
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExcelImportCommon))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.pnlAreaTrabajo1 = New System.Windows.Forms.Panel()
        Me.grpButtons = New System.Windows.Forms.GroupBox()
        Me.lblNotice1Old = New System.Windows.Forms.Label()
        Me.btnContinuar1 = New System.Windows.Forms.Button()
        Me.btnRegresar1 = New System.Windows.Forms.Button()
        Me.btnSalir1 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.pnlPaso1 = New System.Windows.Forms.Label()
        Me.lblDescPaso1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtFileNameOld = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnBrowseOld = New System.Windows.Forms.Button()
        Me.pnlAreaTrabajo2 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btnContinuar2 = New System.Windows.Forms.Button()
        Me.btnRegresar2 = New System.Windows.Forms.Button()
        Me.btnSalir2 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lstSheet = New System.Windows.Forms.ListBox()
        Me.pnlAreaTrabajo3 = New System.Windows.Forms.Panel()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btnCalcs = New System.Windows.Forms.Button()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.btnContinuar3 = New System.Windows.Forms.Button()
        Me.btnRegresar3 = New System.Windows.Forms.Button()
        Me.btnSalir3 = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.DataGrid2 = New System.Windows.Forms.DataGrid()
        Me.pnlAreaTrabajo4 = New System.Windows.Forms.Panel()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.lblNotice4 = New System.Windows.Forms.Label()
        Me.btnContinuar4 = New System.Windows.Forms.Button()
        Me.btnRegresar4 = New System.Windows.Forms.Button()
        Me.btnSalir4 = New System.Windows.Forms.Button()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.grpAdditionalInfo = New System.Windows.Forms.GroupBox()
        Me.txtField5 = New System.Windows.Forms.TextBox()
        Me.txtField4 = New System.Windows.Forms.TextBox()
        Me.txtField3 = New System.Windows.Forms.TextBox()
        Me.txtField2 = New System.Windows.Forms.TextBox()
        Me.txtField1 = New System.Windows.Forms.TextBox()
        Me.lblField5 = New System.Windows.Forms.Label()
        Me.lblField4 = New System.Windows.Forms.Label()
        Me.lblField3 = New System.Windows.Forms.Label()
        Me.lblField2 = New System.Windows.Forms.Label()
        Me.lblField1 = New System.Windows.Forms.Label()
        Me.chkKeepOriginal = New System.Windows.Forms.CheckBox()
        Me.lblBookName = New System.Windows.Forms.Label()
        Me.txtBookName = New System.Windows.Forms.TextBox()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.pnlAreaTrabajo5 = New System.Windows.Forms.Panel()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.lblNotice1 = New System.Windows.Forms.Label()
        Me.btnContinuar5 = New System.Windows.Forms.Button()
        Me.btnRegresar5 = New System.Windows.Forms.Button()
        Me.btnSalir5 = New System.Windows.Forms.Button()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.chkApplyZap = New System.Windows.Forms.CheckBox()
        Me.grpAction = New System.Windows.Forms.GroupBox()
        Me.txtBook = New System.Windows.Forms.TextBox()
        Me.lblBook = New System.Windows.Forms.Label()
        Me.txtTemplate = New System.Windows.Forms.TextBox()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.rdoUpdateBook = New System.Windows.Forms.RadioButton()
        Me.rdoNewBook = New System.Windows.Forms.RadioButton()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.btnViewFile = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.DocumentationButton = New System.Windows.Forms.Button()
        Me.Panel2.SuspendLayout()
        Me.pnlAreaTrabajo1.SuspendLayout()
        Me.grpButtons.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlAreaTrabajo2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.pnlAreaTrabajo3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAreaTrabajo4.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.grpAdditionalInfo.SuspendLayout()
        Me.pnlAreaTrabajo5.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.grpAction.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblTitulo)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(774, 32)
        Me.Panel2.TabIndex = 1
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.Transparent
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Location = New System.Drawing.Point(0, 0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(772, 30)
        Me.lblTitulo.TabIndex = 0
        Me.lblTitulo.Text = "IMPORTACION DE ARCHIVO EXCEL O DBF"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlAreaTrabajo1
        '
        Me.pnlAreaTrabajo1.Controls.Add(Me.grpButtons)
        Me.pnlAreaTrabajo1.Controls.Add(Me.GroupBox3)
        Me.pnlAreaTrabajo1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAreaTrabajo1.Location = New System.Drawing.Point(0, 32)
        Me.pnlAreaTrabajo1.Name = "pnlAreaTrabajo1"
        Me.pnlAreaTrabajo1.Size = New System.Drawing.Size(774, 512)
        Me.pnlAreaTrabajo1.TabIndex = 3
        '
        'grpButtons
        '
        Me.grpButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpButtons.Controls.Add(Me.lblNotice1Old)
        Me.grpButtons.Controls.Add(Me.btnContinuar1)
        Me.grpButtons.Controls.Add(Me.btnRegresar1)
        Me.grpButtons.Controls.Add(Me.btnSalir1)
        Me.grpButtons.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpButtons.Location = New System.Drawing.Point(14, 450)
        Me.grpButtons.Name = "grpButtons"
        Me.grpButtons.Size = New System.Drawing.Size(752, 56)
        Me.grpButtons.TabIndex = 7
        Me.grpButtons.TabStop = False
        '
        'lblNotice1Old
        '
        Me.lblNotice1Old.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotice1Old.Location = New System.Drawing.Point(8, 18)
        Me.lblNotice1Old.Name = "lblNotice1Old"
        Me.lblNotice1Old.Size = New System.Drawing.Size(394, 32)
        Me.lblNotice1Old.TabIndex = 4
        '
        'btnContinuar1
        '
        Me.btnContinuar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnContinuar1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinuar1.Image = CType(resources.GetObject("btnContinuar1.Image"), System.Drawing.Image)
        Me.btnContinuar1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnContinuar1.Location = New System.Drawing.Point(528, 16)
        Me.btnContinuar1.Name = "btnContinuar1"
        Me.btnContinuar1.Size = New System.Drawing.Size(104, 32)
        Me.btnContinuar1.TabIndex = 0
        Me.btnContinuar1.Text = "     &Continuar"
        '
        'btnRegresar1
        '
        Me.btnRegresar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegresar1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnRegresar1.Enabled = False
        Me.btnRegresar1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegresar1.Image = CType(resources.GetObject("btnRegresar1.Image"), System.Drawing.Image)
        Me.btnRegresar1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRegresar1.Location = New System.Drawing.Point(416, 16)
        Me.btnRegresar1.Name = "btnRegresar1"
        Me.btnRegresar1.Size = New System.Drawing.Size(104, 32)
        Me.btnRegresar1.TabIndex = 1
        Me.btnRegresar1.Text = "     &Regresar"
        '
        'btnSalir1
        '
        Me.btnSalir1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalir1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSalir1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalir1.Image = CType(resources.GetObject("btnSalir1.Image"), System.Drawing.Image)
        Me.btnSalir1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSalir1.Location = New System.Drawing.Point(640, 16)
        Me.btnSalir1.Name = "btnSalir1"
        Me.btnSalir1.Size = New System.Drawing.Size(104, 32)
        Me.btnSalir1.TabIndex = 1
        Me.btnSalir1.Text = "&Salir"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Panel7)
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(758, 448)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.pnlPaso1)
        Me.Panel7.Controls.Add(Me.lblDescPaso1)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(3, 16)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(752, 56)
        Me.Panel7.TabIndex = 19
        '
        'pnlPaso1
        '
        Me.pnlPaso1.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPaso1.Location = New System.Drawing.Point(8, 8)
        Me.pnlPaso1.Name = "pnlPaso1"
        Me.pnlPaso1.Size = New System.Drawing.Size(32, 48)
        Me.pnlPaso1.TabIndex = 17
        Me.pnlPaso1.Text = "1"
        '
        'lblDescPaso1
        '
        Me.lblDescPaso1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescPaso1.Location = New System.Drawing.Point(48, 24)
        Me.lblDescPaso1.Name = "lblDescPaso1"
        Me.lblDescPaso1.Size = New System.Drawing.Size(632, 24)
        Me.lblDescPaso1.TabIndex = 0
        Me.lblDescPaso1.Text = "Seleccione el archivo a importar:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtFileNameOld)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnBrowseOld)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(14, 86)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(732, 135)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Archivo a importar"
        '
        'txtFileNameOld
        '
        Me.txtFileNameOld.Location = New System.Drawing.Point(149, 57)
        Me.txtFileNameOld.MaxLength = 250
        Me.txtFileNameOld.Name = "txtFileNameOld"
        Me.txtFileNameOld.Size = New System.Drawing.Size(411, 21)
        Me.txtFileNameOld.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(83, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 18)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Archivo:"
        '
        'btnBrowseOld
        '
        Me.btnBrowseOld.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBrowseOld.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseOld.Location = New System.Drawing.Point(566, 55)
        Me.btnBrowseOld.Name = "btnBrowseOld"
        Me.btnBrowseOld.Size = New System.Drawing.Size(84, 24)
        Me.btnBrowseOld.TabIndex = 0
        Me.btnBrowseOld.Text = "Examinar..."
        '
        'pnlAreaTrabajo2
        '
        Me.pnlAreaTrabajo2.Controls.Add(Me.GroupBox2)
        Me.pnlAreaTrabajo2.Controls.Add(Me.GroupBox4)
        Me.pnlAreaTrabajo2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAreaTrabajo2.Location = New System.Drawing.Point(0, 32)
        Me.pnlAreaTrabajo2.Name = "pnlAreaTrabajo2"
        Me.pnlAreaTrabajo2.Size = New System.Drawing.Size(774, 512)
        Me.pnlAreaTrabajo2.TabIndex = 4
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.ListBox1)
        Me.GroupBox2.Controls.Add(Me.btnContinuar2)
        Me.GroupBox2.Controls.Add(Me.btnRegresar2)
        Me.GroupBox2.Controls.Add(Me.btnSalir2)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(14, 450)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(752, 56)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        '
        'ListBox1
        '
        Me.ListBox1.Items.AddRange(New Object() {"CVE_ENC", "CVE_BLOQ", "NUM_DOC", "FHA_ALTA", "FHA_CAMBIO", "USUARIO", "ULTIMOUSR", "ACTUALIZADO", "NUMDOCPADRE", "BLQPADRE", "IDDET", "ESTATUS_ACT", "CONT_ENC", "CONT_DET"})
        Me.ListBox1.Location = New System.Drawing.Point(8, 32)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(56, 17)
        Me.ListBox1.TabIndex = 59
        Me.ListBox1.Visible = False
        '
        'btnContinuar2
        '
        Me.btnContinuar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnContinuar2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinuar2.Image = CType(resources.GetObject("btnContinuar2.Image"), System.Drawing.Image)
        Me.btnContinuar2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnContinuar2.Location = New System.Drawing.Point(528, 16)
        Me.btnContinuar2.Name = "btnContinuar2"
        Me.btnContinuar2.Size = New System.Drawing.Size(104, 32)
        Me.btnContinuar2.TabIndex = 1
        Me.btnContinuar2.Text = "     &Continuar"
        '
        'btnRegresar2
        '
        Me.btnRegresar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegresar2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegresar2.Image = CType(resources.GetObject("btnRegresar2.Image"), System.Drawing.Image)
        Me.btnRegresar2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRegresar2.Location = New System.Drawing.Point(416, 16)
        Me.btnRegresar2.Name = "btnRegresar2"
        Me.btnRegresar2.Size = New System.Drawing.Size(104, 32)
        Me.btnRegresar2.TabIndex = 0
        Me.btnRegresar2.Text = "     &Regresar"
        '
        'btnSalir2
        '
        Me.btnSalir2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalir2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSalir2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalir2.Image = CType(resources.GetObject("btnSalir2.Image"), System.Drawing.Image)
        Me.btnSalir2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSalir2.Location = New System.Drawing.Point(640, 16)
        Me.btnSalir2.Name = "btnSalir2"
        Me.btnSalir2.Size = New System.Drawing.Size(104, 32)
        Me.btnSalir2.TabIndex = 2
        Me.btnSalir2.Text = "&Salir"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Panel3)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(758, 448)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(752, 56)
        Me.Panel3.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 48)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "2"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(48, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(632, 24)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Seleccione la hoja de trabajo a importar:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.lstSheet)
        Me.GroupBox5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(14, 86)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(732, 355)
        Me.GroupBox5.TabIndex = 15
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Hoja de trabajo a importar"
        '
        'lstSheet
        '
        Me.lstSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSheet.ItemHeight = 15
        Me.lstSheet.Items.AddRange(New Object() {"HOJA1", "HOJA2"})
        Me.lstSheet.Location = New System.Drawing.Point(3, 17)
        Me.lstSheet.Name = "lstSheet"
        Me.lstSheet.Size = New System.Drawing.Size(726, 335)
        Me.lstSheet.TabIndex = 0
        '
        'pnlAreaTrabajo3
        '
        Me.pnlAreaTrabajo3.Controls.Add(Me.GroupBox6)
        Me.pnlAreaTrabajo3.Controls.Add(Me.GroupBox7)
        Me.pnlAreaTrabajo3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAreaTrabajo3.Location = New System.Drawing.Point(0, 32)
        Me.pnlAreaTrabajo3.Name = "pnlAreaTrabajo3"
        Me.pnlAreaTrabajo3.Size = New System.Drawing.Size(774, 512)
        Me.pnlAreaTrabajo3.TabIndex = 5
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.btnCalcs)
        Me.GroupBox6.Controls.Add(Me.lblNotice)
        Me.GroupBox6.Controls.Add(Me.btnContinuar3)
        Me.GroupBox6.Controls.Add(Me.btnRegresar3)
        Me.GroupBox6.Controls.Add(Me.btnSalir3)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox6.Location = New System.Drawing.Point(14, 450)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(752, 56)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        '
        'btnCalcs
        '
        Me.btnCalcs.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalcs.Location = New System.Drawing.Point(306, 16)
        Me.btnCalcs.Name = "btnCalcs"
        Me.btnCalcs.Size = New System.Drawing.Size(124, 32)
        Me.btnCalcs.TabIndex = 4
        Me.btnCalcs.Text = "Calcular Cifra Control"
        '
        'lblNotice
        '
        Me.lblNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotice.Location = New System.Drawing.Point(8, 19)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(294, 32)
        Me.lblNotice.TabIndex = 3
        '
        'btnContinuar3
        '
        Me.btnContinuar3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnContinuar3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinuar3.Image = CType(resources.GetObject("btnContinuar3.Image"), System.Drawing.Image)
        Me.btnContinuar3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnContinuar3.Location = New System.Drawing.Point(538, 16)
        Me.btnContinuar3.Name = "btnContinuar3"
        Me.btnContinuar3.Size = New System.Drawing.Size(104, 32)
        Me.btnContinuar3.TabIndex = 1
        Me.btnContinuar3.Text = "     &Continuar"
        '
        'btnRegresar3
        '
        Me.btnRegresar3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegresar3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegresar3.Image = CType(resources.GetObject("btnRegresar3.Image"), System.Drawing.Image)
        Me.btnRegresar3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRegresar3.Location = New System.Drawing.Point(432, 16)
        Me.btnRegresar3.Name = "btnRegresar3"
        Me.btnRegresar3.Size = New System.Drawing.Size(104, 32)
        Me.btnRegresar3.TabIndex = 0
        Me.btnRegresar3.Text = "     &Regresar"
        '
        'btnSalir3
        '
        Me.btnSalir3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalir3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSalir3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalir3.Image = CType(resources.GetObject("btnSalir3.Image"), System.Drawing.Image)
        Me.btnSalir3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSalir3.Location = New System.Drawing.Point(644, 16)
        Me.btnSalir3.Name = "btnSalir3"
        Me.btnSalir3.Size = New System.Drawing.Size(104, 32)
        Me.btnSalir3.TabIndex = 2
        Me.btnSalir3.Text = "&Salir"
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.GroupBox9)
        Me.GroupBox7.Controls.Add(Me.Panel4)
        Me.GroupBox7.Controls.Add(Me.GroupBox8)
        Me.GroupBox7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox7.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(758, 448)
        Me.GroupBox7.TabIndex = 6
        Me.GroupBox7.TabStop = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.DataGrid1)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(3, 269)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(752, 176)
        Me.GroupBox9.TabIndex = 20
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Datos en la Hoja de Trabajo"
        '
        'DataGrid1
        '
        Me.DataGrid1.CaptionVisible = False
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(3, 17)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.Size = New System.Drawing.Size(746, 156)
        Me.DataGrid1.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(752, 56)
        Me.Panel4.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 48)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "3"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(48, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(632, 24)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Defina columnas y tipos de datos:"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.DataGrid2)
        Me.GroupBox8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(5, 86)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(750, 181)
        Me.GroupBox8.TabIndex = 15
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Columnas y Tipos"
        '
        'DataGrid2
        '
        Me.DataGrid2.CaptionVisible = False
        Me.DataGrid2.DataMember = ""
        Me.DataGrid2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid2.Location = New System.Drawing.Point(3, 17)
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.ReadOnly = True
        Me.DataGrid2.Size = New System.Drawing.Size(744, 161)
        Me.DataGrid2.TabIndex = 0
        '
        'pnlAreaTrabajo4
        '
        Me.pnlAreaTrabajo4.Controls.Add(Me.GroupBox10)
        Me.pnlAreaTrabajo4.Controls.Add(Me.GroupBox11)
        Me.pnlAreaTrabajo4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAreaTrabajo4.Location = New System.Drawing.Point(0, 32)
        Me.pnlAreaTrabajo4.Name = "pnlAreaTrabajo4"
        Me.pnlAreaTrabajo4.Size = New System.Drawing.Size(774, 512)
        Me.pnlAreaTrabajo4.TabIndex = 6
        '
        'GroupBox10
        '
        Me.GroupBox10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox10.Controls.Add(Me.DocumentationButton)
        Me.GroupBox10.Controls.Add(Me.lblNotice4)
        Me.GroupBox10.Controls.Add(Me.btnContinuar4)
        Me.GroupBox10.Controls.Add(Me.btnRegresar4)
        Me.GroupBox10.Controls.Add(Me.btnSalir4)
        Me.GroupBox10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox10.Location = New System.Drawing.Point(14, 450)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(752, 56)
        Me.GroupBox10.TabIndex = 7
        Me.GroupBox10.TabStop = False
        '
        'lblNotice4
        '
        Me.lblNotice4.Location = New System.Drawing.Point(6, 20)
        Me.lblNotice4.Name = "lblNotice4"
        Me.lblNotice4.Size = New System.Drawing.Size(237, 30)
        Me.lblNotice4.TabIndex = 4
        '
        'btnContinuar4
        '
        Me.btnContinuar4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnContinuar4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinuar4.Image = CType(resources.GetObject("btnContinuar4.Image"), System.Drawing.Image)
        Me.btnContinuar4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnContinuar4.Location = New System.Drawing.Point(528, 16)
        Me.btnContinuar4.Name = "btnContinuar4"
        Me.btnContinuar4.Size = New System.Drawing.Size(104, 32)
        Me.btnContinuar4.TabIndex = 1
        Me.btnContinuar4.Text = "     &Finalizar"
        '
        'btnRegresar4
        '
        Me.btnRegresar4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegresar4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegresar4.Image = CType(resources.GetObject("btnRegresar4.Image"), System.Drawing.Image)
        Me.btnRegresar4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRegresar4.Location = New System.Drawing.Point(416, 16)
        Me.btnRegresar4.Name = "btnRegresar4"
        Me.btnRegresar4.Size = New System.Drawing.Size(104, 32)
        Me.btnRegresar4.TabIndex = 0
        Me.btnRegresar4.Text = "     &Regresar"
        '
        'btnSalir4
        '
        Me.btnSalir4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalir4.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSalir4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalir4.Image = CType(resources.GetObject("btnSalir4.Image"), System.Drawing.Image)
        Me.btnSalir4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSalir4.Location = New System.Drawing.Point(640, 16)
        Me.btnSalir4.Name = "btnSalir4"
        Me.btnSalir4.Size = New System.Drawing.Size(104, 32)
        Me.btnSalir4.TabIndex = 2
        Me.btnSalir4.Text = "&Salir"
        '
        'GroupBox11
        '
        Me.GroupBox11.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox11.Controls.Add(Me.Panel5)
        Me.GroupBox11.Controls.Add(Me.GroupBox12)
        Me.GroupBox11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox11.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(758, 448)
        Me.GroupBox11.TabIndex = 6
        Me.GroupBox11.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(752, 56)
        Me.Panel5.TabIndex = 19
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 48)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "4"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(48, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(632, 24)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Defina nombre de book:"
        '
        'GroupBox12
        '
        Me.GroupBox12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.GroupBox12.Controls.Add(Me.grpAdditionalInfo)
        Me.GroupBox12.Controls.Add(Me.chkKeepOriginal)
        Me.GroupBox12.Controls.Add(Me.lblBookName)
        Me.GroupBox12.Controls.Add(Me.txtBookName)
        Me.GroupBox12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox12.Location = New System.Drawing.Point(14, 86)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(732, 292)
        Me.GroupBox12.TabIndex = 15
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Nombre del Book"
        '
        'grpAdditionalInfo
        '
        Me.grpAdditionalInfo.Controls.Add(Me.txtField5)
        Me.grpAdditionalInfo.Controls.Add(Me.txtField4)
        Me.grpAdditionalInfo.Controls.Add(Me.txtField3)
        Me.grpAdditionalInfo.Controls.Add(Me.txtField2)
        Me.grpAdditionalInfo.Controls.Add(Me.txtField1)
        Me.grpAdditionalInfo.Controls.Add(Me.lblField5)
        Me.grpAdditionalInfo.Controls.Add(Me.lblField4)
        Me.grpAdditionalInfo.Controls.Add(Me.lblField3)
        Me.grpAdditionalInfo.Controls.Add(Me.lblField2)
        Me.grpAdditionalInfo.Controls.Add(Me.lblField1)
        Me.grpAdditionalInfo.Location = New System.Drawing.Point(24, 66)
        Me.grpAdditionalInfo.Name = "grpAdditionalInfo"
        Me.grpAdditionalInfo.Size = New System.Drawing.Size(592, 184)
        Me.grpAdditionalInfo.TabIndex = 1
        Me.grpAdditionalInfo.TabStop = False
        '
        'txtField5
        '
        Me.txtField5.Location = New System.Drawing.Point(167, 148)
        Me.txtField5.MaxLength = 4
        Me.txtField5.Name = "txtField5"
        Me.txtField5.Size = New System.Drawing.Size(100, 21)
        Me.txtField5.TabIndex = 5
        '
        'txtField4
        '
        Me.txtField4.Location = New System.Drawing.Point(167, 118)
        Me.txtField4.MaxLength = 4
        Me.txtField4.Name = "txtField4"
        Me.txtField4.Size = New System.Drawing.Size(100, 21)
        Me.txtField4.TabIndex = 4
        '
        'txtField3
        '
        Me.txtField3.Location = New System.Drawing.Point(167, 88)
        Me.txtField3.MaxLength = 4
        Me.txtField3.Name = "txtField3"
        Me.txtField3.Size = New System.Drawing.Size(100, 21)
        Me.txtField3.TabIndex = 3
        '
        'txtField2
        '
        Me.txtField2.Location = New System.Drawing.Point(167, 58)
        Me.txtField2.MaxLength = 4
        Me.txtField2.Name = "txtField2"
        Me.txtField2.Size = New System.Drawing.Size(100, 21)
        Me.txtField2.TabIndex = 2
        '
        'txtField1
        '
        Me.txtField1.Location = New System.Drawing.Point(167, 28)
        Me.txtField1.MaxLength = 4
        Me.txtField1.Name = "txtField1"
        Me.txtField1.Size = New System.Drawing.Size(100, 21)
        Me.txtField1.TabIndex = 1
        '
        'lblField5
        '
        Me.lblField5.Location = New System.Drawing.Point(5, 150)
        Me.lblField5.Name = "lblField5"
        Me.lblField5.Size = New System.Drawing.Size(158, 17)
        Me.lblField5.TabIndex = 21
        Me.lblField5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblField4
        '
        Me.lblField4.Location = New System.Drawing.Point(5, 120)
        Me.lblField4.Name = "lblField4"
        Me.lblField4.Size = New System.Drawing.Size(158, 17)
        Me.lblField4.TabIndex = 20
        Me.lblField4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblField3
        '
        Me.lblField3.Location = New System.Drawing.Point(5, 90)
        Me.lblField3.Name = "lblField3"
        Me.lblField3.Size = New System.Drawing.Size(158, 17)
        Me.lblField3.TabIndex = 19
        Me.lblField3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblField2
        '
        Me.lblField2.Location = New System.Drawing.Point(5, 60)
        Me.lblField2.Name = "lblField2"
        Me.lblField2.Size = New System.Drawing.Size(158, 17)
        Me.lblField2.TabIndex = 18
        Me.lblField2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblField1
        '
        Me.lblField1.Location = New System.Drawing.Point(5, 30)
        Me.lblField1.Name = "lblField1"
        Me.lblField1.Size = New System.Drawing.Size(158, 17)
        Me.lblField1.TabIndex = 17
        Me.lblField1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkKeepOriginal
        '
        Me.chkKeepOriginal.Location = New System.Drawing.Point(192, 260)
        Me.chkKeepOriginal.Name = "chkKeepOriginal"
        Me.chkKeepOriginal.Size = New System.Drawing.Size(291, 24)
        Me.chkKeepOriginal.TabIndex = 2
        Me.chkKeepOriginal.Text = "Conservar archivo original dentro del book"
        '
        'lblBookName
        '
        Me.lblBookName.AutoSize = True
        Me.lblBookName.Location = New System.Drawing.Point(82, 38)
        Me.lblBookName.Name = "lblBookName"
        Me.lblBookName.Size = New System.Drawing.Size(104, 15)
        Me.lblBookName.TabIndex = 6
        Me.lblBookName.Text = "Nombre de Book:"
        '
        'txtBookName
        '
        Me.txtBookName.Location = New System.Drawing.Point(192, 36)
        Me.txtBookName.MaxLength = 50
        Me.txtBookName.Name = "txtBookName"
        Me.txtBookName.Size = New System.Drawing.Size(411, 21)
        Me.txtBookName.TabIndex = 0
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Clave"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Fecha"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "Numero"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "Texto"
        '
        'ContextMenu2
        '
        Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem6})
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 0
        Me.MenuItem5.Text = "Incluir"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "No Incluir"
        '
        'pnlAreaTrabajo5
        '
        Me.pnlAreaTrabajo5.Controls.Add(Me.GroupBox13)
        Me.pnlAreaTrabajo5.Controls.Add(Me.GroupBox14)
        Me.pnlAreaTrabajo5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAreaTrabajo5.Location = New System.Drawing.Point(0, 32)
        Me.pnlAreaTrabajo5.Name = "pnlAreaTrabajo5"
        Me.pnlAreaTrabajo5.Size = New System.Drawing.Size(774, 512)
        Me.pnlAreaTrabajo5.TabIndex = 7
        '
        'GroupBox13
        '
        Me.GroupBox13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox13.Controls.Add(Me.lblNotice1)
        Me.GroupBox13.Controls.Add(Me.btnContinuar5)
        Me.GroupBox13.Controls.Add(Me.btnRegresar5)
        Me.GroupBox13.Controls.Add(Me.btnSalir5)
        Me.GroupBox13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox13.Location = New System.Drawing.Point(14, 450)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(752, 56)
        Me.GroupBox13.TabIndex = 7
        Me.GroupBox13.TabStop = False
        '
        'lblNotice1
        '
        Me.lblNotice1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotice1.Location = New System.Drawing.Point(8, 18)
        Me.lblNotice1.Name = "lblNotice1"
        Me.lblNotice1.Size = New System.Drawing.Size(394, 32)
        Me.lblNotice1.TabIndex = 4
        '
        'btnContinuar5
        '
        Me.btnContinuar5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnContinuar5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinuar5.Image = CType(resources.GetObject("btnContinuar5.Image"), System.Drawing.Image)
        Me.btnContinuar5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnContinuar5.Location = New System.Drawing.Point(528, 16)
        Me.btnContinuar5.Name = "btnContinuar5"
        Me.btnContinuar5.Size = New System.Drawing.Size(104, 32)
        Me.btnContinuar5.TabIndex = 1
        Me.btnContinuar5.Text = "     &Continuar"
        '
        'btnRegresar5
        '
        Me.btnRegresar5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegresar5.Enabled = False
        Me.btnRegresar5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegresar5.Image = CType(resources.GetObject("btnRegresar5.Image"), System.Drawing.Image)
        Me.btnRegresar5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRegresar5.Location = New System.Drawing.Point(416, 16)
        Me.btnRegresar5.Name = "btnRegresar5"
        Me.btnRegresar5.Size = New System.Drawing.Size(104, 32)
        Me.btnRegresar5.TabIndex = 0
        Me.btnRegresar5.Text = "     &Regresar"
        '
        'btnSalir5
        '
        Me.btnSalir5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalir5.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSalir5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalir5.Image = CType(resources.GetObject("btnSalir5.Image"), System.Drawing.Image)
        Me.btnSalir5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSalir5.Location = New System.Drawing.Point(640, 16)
        Me.btnSalir5.Name = "btnSalir5"
        Me.btnSalir5.Size = New System.Drawing.Size(104, 32)
        Me.btnSalir5.TabIndex = 2
        Me.btnSalir5.Text = "&Salir"
        '
        'GroupBox14
        '
        Me.GroupBox14.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox14.Controls.Add(Me.GroupBox15)
        Me.GroupBox14.Controls.Add(Me.Panel6)
        Me.GroupBox14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox14.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(758, 448)
        Me.GroupBox14.TabIndex = 6
        Me.GroupBox14.TabStop = False
        '
        'GroupBox15
        '
        Me.GroupBox15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.GroupBox15.Controls.Add(Me.chkApplyZap)
        Me.GroupBox15.Controls.Add(Me.grpAction)
        Me.GroupBox15.Controls.Add(Me.GroupBox17)
        Me.GroupBox15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox15.Location = New System.Drawing.Point(13, 75)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(732, 369)
        Me.GroupBox15.TabIndex = 20
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Seleccione Modo de Importacion"
        '
        'chkApplyZap
        '
        Me.chkApplyZap.Enabled = False
        Me.chkApplyZap.Location = New System.Drawing.Point(138, 118)
        Me.chkApplyZap.Name = "chkApplyZap"
        Me.chkApplyZap.Size = New System.Drawing.Size(456, 24)
        Me.chkApplyZap.TabIndex = 3
        Me.chkApplyZap.Text = "Eliminar informacion existente en book antes de realizar importacion"
        '
        'grpAction
        '
        Me.grpAction.Controls.Add(Me.txtBook)
        Me.grpAction.Controls.Add(Me.lblBook)
        Me.grpAction.Controls.Add(Me.txtTemplate)
        Me.grpAction.Controls.Add(Me.lblTemplate)
        Me.grpAction.Controls.Add(Me.rdoUpdateBook)
        Me.grpAction.Controls.Add(Me.rdoNewBook)
        Me.grpAction.Location = New System.Drawing.Point(12, 24)
        Me.grpAction.Name = "grpAction"
        Me.grpAction.Size = New System.Drawing.Size(706, 82)
        Me.grpAction.TabIndex = 2
        Me.grpAction.TabStop = False
        Me.grpAction.Text = "Seleccione accion a realizar"
        '
        'txtBook
        '
        Me.txtBook.Location = New System.Drawing.Point(396, 52)
        Me.txtBook.MaxLength = 50
        Me.txtBook.Name = "txtBook"
        Me.txtBook.Size = New System.Drawing.Size(297, 21)
        Me.txtBook.TabIndex = 12
        '
        'lblBook
        '
        Me.lblBook.AutoSize = True
        Me.lblBook.Location = New System.Drawing.Point(284, 54)
        Me.lblBook.Name = "lblBook"
        Me.lblBook.Size = New System.Drawing.Size(108, 15)
        Me.lblBook.TabIndex = 14
        Me.lblBook.Text = "Book a actualizar:"
        Me.lblBook.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTemplate
        '
        Me.txtTemplate.Location = New System.Drawing.Point(396, 25)
        Me.txtTemplate.MaxLength = 20
        Me.txtTemplate.Name = "txtTemplate"
        Me.txtTemplate.Size = New System.Drawing.Size(297, 21)
        Me.txtTemplate.TabIndex = 11
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Location = New System.Drawing.Point(237, 27)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(150, 15)
        Me.lblTemplate.TabIndex = 13
        Me.lblTemplate.Text = "Plantilla Comun a Utilizar:"
        Me.lblTemplate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rdoUpdateBook
        '
        Me.rdoUpdateBook.Location = New System.Drawing.Point(20, 50)
        Me.rdoUpdateBook.Name = "rdoUpdateBook"
        Me.rdoUpdateBook.Size = New System.Drawing.Size(189, 24)
        Me.rdoUpdateBook.TabIndex = 1
        Me.rdoUpdateBook.Text = "Actualizar book existente"
        '
        'rdoNewBook
        '
        Me.rdoNewBook.Checked = True
        Me.rdoNewBook.Location = New System.Drawing.Point(20, 23)
        Me.rdoNewBook.Name = "rdoNewBook"
        Me.rdoNewBook.Size = New System.Drawing.Size(158, 24)
        Me.rdoNewBook.TabIndex = 0
        Me.rdoNewBook.TabStop = True
        Me.rdoNewBook.Text = "Crear nuevo book"
        '
        'GroupBox17
        '
        Me.GroupBox17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.GroupBox17.Controls.Add(Me.btnViewFile)
        Me.GroupBox17.Controls.Add(Me.Label12)
        Me.GroupBox17.Controls.Add(Me.txtFileName)
        Me.GroupBox17.Controls.Add(Me.btnBrowse)
        Me.GroupBox17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox17.Location = New System.Drawing.Point(6, 174)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(714, 100)
        Me.GroupBox17.TabIndex = 6
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Archivo a importar"
        '
        'btnViewFile
        '
        Me.btnViewFile.Enabled = False
        Me.btnViewFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewFile.Location = New System.Drawing.Point(564, 56)
        Me.btnViewFile.Name = "btnViewFile"
        Me.btnViewFile.Size = New System.Drawing.Size(92, 24)
        Me.btnViewFile.TabIndex = 8
        Me.btnViewFile.Text = "Abrir archivo"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(90, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 15)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Archivo:"
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(149, 31)
        Me.txtFileName.MaxLength = 250
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(411, 21)
        Me.txtFileName.TabIndex = 0
        '
        'btnBrowse
        '
        Me.btnBrowse.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.Location = New System.Drawing.Point(564, 29)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(92, 24)
        Me.btnBrowse.TabIndex = 0
        Me.btnBrowse.Text = "Examinar..."
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.White
        Me.Panel6.Controls.Add(Me.Label10)
        Me.Panel6.Controls.Add(Me.Label11)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(3, 16)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(752, 56)
        Me.Panel6.TabIndex = 19
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 48)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "1"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(48, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(632, 24)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Seleccione el modo de importacion"
        '
        'DocumentationButton
        '
        Me.DocumentationButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DocumentationButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DocumentationButton.Image = CType(resources.GetObject("DocumentationButton.Image"), System.Drawing.Image)
        Me.DocumentationButton.Location = New System.Drawing.Point(306, 8)
        Me.DocumentationButton.Name = "DocumentationButton"
        Me.DocumentationButton.Size = New System.Drawing.Size(55, 48)
        Me.DocumentationButton.TabIndex = 5
        '
        'frmExcelImportCommon
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(774, 544)
        Me.Controls.Add(Me.pnlAreaTrabajo4)
        Me.Controls.Add(Me.pnlAreaTrabajo3)
        Me.Controls.Add(Me.pnlAreaTrabajo5)
        Me.Controls.Add(Me.pnlAreaTrabajo1)
        Me.Controls.Add(Me.pnlAreaTrabajo2)
        Me.Controls.Add(Me.Panel2)
        Me.KeyPreview = True
        Me.Name = "frmExcelImportCommon"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importacion de Archivo Excel o DBF(Plantilla Comun)"
        Me.Panel2.ResumeLayout(False)
        Me.pnlAreaTrabajo1.ResumeLayout(False)
        Me.grpButtons.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlAreaTrabajo2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.pnlAreaTrabajo3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAreaTrabajo4.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.grpAdditionalInfo.ResumeLayout(False)
        Me.grpAdditionalInfo.PerformLayout()
        Me.pnlAreaTrabajo5.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.grpAction.ResumeLayout(False)
        Me.grpAction.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents grpButtons As System.Windows.Forms.GroupBox
    Friend WithEvents lblNotice1Old As System.Windows.Forms.Label
    Friend WithEvents btnContinuar1 As System.Windows.Forms.Button
    Friend WithEvents btnRegresar1 As System.Windows.Forms.Button
    Friend WithEvents btnSalir1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents pnlPaso1 As System.Windows.Forms.Label
    Friend WithEvents lblDescPaso1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFileNameOld As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseOld As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnContinuar2 As System.Windows.Forms.Button
    Friend WithEvents btnRegresar2 As System.Windows.Forms.Button
    Friend WithEvents btnSalir2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCalcs As System.Windows.Forms.Button
    Friend WithEvents btnContinuar3 As System.Windows.Forms.Button
    Friend WithEvents btnRegresar3 As System.Windows.Forms.Button
    Friend WithEvents btnSalir3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents btnContinuar4 As System.Windows.Forms.Button
    Friend WithEvents btnRegresar4 As System.Windows.Forms.Button
    Friend WithEvents btnSalir4 As System.Windows.Forms.Button
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents btnContinuar5 As System.Windows.Forms.Button
    Friend WithEvents btnRegresar5 As System.Windows.Forms.Button
    Friend WithEvents btnSalir5 As System.Windows.Forms.Button
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoUpdateBook As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents DocumentationButton As System.Windows.Forms.Button

End Class
End Namespace
