Namespace ABCP.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xPWP100010
    Inherits LORVAVEX.MINETRA.WinForms.Common.eBookGeneralRibbonForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xPWP100010))
        Me.availableGridColum = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.domainNameGridColum = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.CancelButton = New DevExpress.XtraEditors.SimpleButton()
        Me.AcceptButton = New DevExpress.XtraEditors.SimpleButton()
        Me.GridViewActiveDirectoryUsers = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.errorMessageGridColum = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridControlMain = New DevExpress.XtraGrid.GridControl()
        Me.errorMessage = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.GridViewActiveDirectoryUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = CType(resources.GetObject("RibbonControl.ApplicationButtonImageOptions.Image"), System.Drawing.Image)
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        CType(Me.RibbonControl.SearchEditItem, DevExpress.XtraBars.BarEditItem).EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(592, 61)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.GridControlMain)
        Me.ClientPanel.Controls.Add(Me.PanelControl1)
        Me.ClientPanel.Size = New System.Drawing.Size(592, 500)
        '
        'GeneralSmallImageCollection
        '
        Me.GeneralSmallImageCollection.ImageStream = CType(resources.GetObject("GeneralSmallImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.GeneralSmallImageCollection.Images.SetKeyName(0, "exit_24_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(1, "user_32.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(2, "win_32_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(3, "Help.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(4, "1412975925_Revert.png")
        '
        'availableGridColum
        '
        Me.availableGridColum.Caption = "Conexión"
        Me.availableGridColum.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.availableGridColum.FieldName = "available"
        Me.availableGridColum.MinWidth = 186
        Me.availableGridColum.Name = "availableGridColum"
        Me.availableGridColum.UnboundType = DevExpress.Data.UnboundColumnType.[Boolean]
        Me.availableGridColum.Visible = True
        Me.availableGridColum.VisibleIndex = 2
        Me.availableGridColum.Width = 186
        '
        'domainNameGridColum
        '
        Me.domainNameGridColum.Caption = "Nombre del dominio"
        Me.domainNameGridColum.FieldName = "domainName"
        Me.domainNameGridColum.MinWidth = 186
        Me.domainNameGridColum.Name = "domainNameGridColum"
        Me.domainNameGridColum.Visible = True
        Me.domainNameGridColum.VisibleIndex = 1
        Me.domainNameGridColum.Width = 304
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.CancelButton)
        Me.PanelControl1.Controls.Add(Me.AcceptButton)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(0, 447)
        Me.PanelControl1.Margin = New System.Windows.Forms.Padding(24)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(592, 53)
        Me.PanelControl1.TabIndex = 0
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Appearance.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.Appearance.Options.UseFont = True
        Me.CancelButton.ImageOptions.Image = CType(resources.GetObject("CancelButton.ImageOptions.Image"), System.Drawing.Image)
        Me.CancelButton.Location = New System.Drawing.Point(472, 10)
        Me.CancelButton.Margin = New System.Windows.Forms.Padding(24)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(94, 31)
        Me.CancelButton.TabIndex = 1
        Me.CancelButton.Text = "Cancelar"
        '
        'AcceptButton
        '
        Me.AcceptButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AcceptButton.Appearance.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AcceptButton.Appearance.Options.UseFont = True
        Me.AcceptButton.ImageOptions.Image = CType(resources.GetObject("AcceptButton.ImageOptions.Image"), System.Drawing.Image)
        Me.AcceptButton.Location = New System.Drawing.Point(360, 10)
        Me.AcceptButton.Margin = New System.Windows.Forms.Padding(19)
        Me.AcceptButton.Name = "AcceptButton"
        Me.AcceptButton.Size = New System.Drawing.Size(94, 31)
        Me.AcceptButton.TabIndex = 0
        Me.AcceptButton.Text = "Aceptar"
        '
        'GridViewActiveDirectoryUsers
        '
        Me.GridViewActiveDirectoryUsers.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.domainNameGridColum, Me.availableGridColum, Me.errorMessageGridColum})
        Me.GridViewActiveDirectoryUsers.DetailHeight = 2600
        Me.GridViewActiveDirectoryUsers.GridControl = Me.GridControlMain
        Me.GridViewActiveDirectoryUsers.Name = "GridViewActiveDirectoryUsers"
        Me.GridViewActiveDirectoryUsers.OptionsBehavior.Editable = False
        Me.GridViewActiveDirectoryUsers.OptionsBehavior.ReadOnly = True
        Me.GridViewActiveDirectoryUsers.OptionsSelection.MultiSelect = True
        Me.GridViewActiveDirectoryUsers.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.GridViewActiveDirectoryUsers.OptionsView.ShowGroupPanel = False
        '
        'errorMessageGridColum
        '
        Me.errorMessageGridColum.Caption = "Mensage"
        Me.errorMessageGridColum.FieldName = "errorMessage"
        Me.errorMessageGridColum.MinWidth = 186
        Me.errorMessageGridColum.Name = "errorMessageGridColum"
        Me.errorMessageGridColum.Visible = True
        Me.errorMessageGridColum.VisibleIndex = 3
        Me.errorMessageGridColum.Width = 277
        '
        'GridControlMain
        '
        Me.GridControlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControlMain.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(30)
        Me.GridControlMain.Location = New System.Drawing.Point(0, 0)
        Me.GridControlMain.MainView = Me.GridViewActiveDirectoryUsers
        Me.GridControlMain.Margin = New System.Windows.Forms.Padding(30)
        Me.GridControlMain.MenuManager = Me.RibbonControl
        Me.GridControlMain.Name = "GridControlMain"
        Me.GridControlMain.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.GridControlMain.Size = New System.Drawing.Size(592, 447)
        Me.GridControlMain.TabIndex = 1
        Me.GridControlMain.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewActiveDirectoryUsers})
        '
        'errorMessage
        '
        Me.errorMessage.Caption = "Mensage"
        Me.errorMessage.FieldName = "errorMessage"
        Me.errorMessage.MinWidth = 49
        Me.errorMessage.Name = "errorMessage"
        Me.errorMessage.Visible = True
        Me.errorMessage.VisibleIndex = 3
        Me.errorMessage.Width = 182
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Mensage"
        Me.GridColumn1.FieldName = "errorMessage"
        Me.GridColumn1.MinWidth = 49
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 3
        Me.GridColumn1.Width = 182
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageChecked = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageChecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageGrayed = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageGrayed"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.ImageOptions.ImageUnchecked = CType(resources.GetObject("RepositoryItemCheckEdit1.ImageOptions.ImageUnchecked"), System.Drawing.Image)
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'xPWP100010
        '
        Me.AllowFormGlass = DevExpress.Utils.DefaultBoolean.[True]
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 598)
        Me.IconOptions.Icon = CType(resources.GetObject("xPWP100010.IconOptions.Icon"), System.Drawing.Icon)
        Me.Name = "xPWP100010"
        Me.Text = "Dominios de Active Directory"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.GridViewActiveDirectoryUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GridControlMain As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewActiveDirectoryUsers As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents domainNameGridColum As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents availableGridColum As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents errorMessageGridColum As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CancelButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents AcceptButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents errorMessage As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
End Class
End Namespace
