Namespace eBOOK.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTRL_Dashboard
    Inherits System.Windows.Forms.UserControl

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTRL_Dashboard))
        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem11 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem11 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem3 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem12 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip7 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem13 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem12 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem4 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem14 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip8 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem15 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem13 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipTitleItem16 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip9 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem17 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem14 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem5 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem18 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip10 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem19 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem15 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipTitleItem20 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Me.StandartDashboardViewer = New DevExpress.DashboardWin.DashboardViewer(Me.components)
        Me.OptionsRibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.GeneralRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.UpdateBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.SendEmailBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ExportRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ExportExcelBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ExportPdfBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.PrintBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ProcessesRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.LargeImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.ReloadDataTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ClientPanel = New DevExpress.XtraEditors.PanelControl()
        Me.ProcessButtonsDockManager = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        CType(Me.StandartDashboardViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.ProcessButtonsDockManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StandartDashboardViewer
        '
        Me.StandartDashboardViewer.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.StandartDashboardViewer.Appearance.Options.UseBackColor = True
        Me.StandartDashboardViewer.AsyncMode = True
        Me.StandartDashboardViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StandartDashboardViewer.Location = New System.Drawing.Point(2, 2)
        Me.StandartDashboardViewer.Name = "StandartDashboardViewer"
        Me.StandartDashboardViewer.Size = New System.Drawing.Size(774, 578)
        Me.StandartDashboardViewer.TabIndex = 4
        Me.StandartDashboardViewer.UseNeutralFilterMode = True
        '
        'OptionsRibbonPage
        '
        Me.OptionsRibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.GeneralRibbonPageGroup, Me.ExportRibbonPageGroup, Me.ProcessesRibbonPageGroup})
        Me.OptionsRibbonPage.Name = "OptionsRibbonPage"
        Me.OptionsRibbonPage.Text = "Opciones"
        '
        'GeneralRibbonPageGroup
        '
        Me.GeneralRibbonPageGroup.ItemLinks.Add(Me.UpdateBarButtonItem)
        Me.GeneralRibbonPageGroup.ItemLinks.Add(Me.SendEmailBarButtonItem)
        Me.GeneralRibbonPageGroup.Name = "GeneralRibbonPageGroup"
        Me.GeneralRibbonPageGroup.Text = "General"
        '
        'UpdateBarButtonItem
        '
        Me.UpdateBarButtonItem.Caption = "Actualizar Dashboard"
        Me.UpdateBarButtonItem.Id = 14
        Me.UpdateBarButtonItem.ImageOptions.Image = CType(resources.GetObject("UpdateBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.UpdateBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("UpdateBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.UpdateBarButtonItem.Name = "UpdateBarButtonItem"
        ToolTipTitleItem11.Text = "Actualizar Dashboard"
        ToolTipItem11.Text = "Recarga el dashboard permitiendo reingresar los parámetros en caso de ser necesar" &
    "io."
        ToolTipTitleItem12.Text = "RalleNia"
        SuperToolTip6.Items.Add(ToolTipTitleItem11)
        SuperToolTip6.Items.Add(ToolTipItem11)
        SuperToolTip6.Items.Add(ToolTipSeparatorItem3)
        SuperToolTip6.Items.Add(ToolTipTitleItem12)
        Me.UpdateBarButtonItem.SuperTip = SuperToolTip6
        '
        'SendEmailBarButtonItem
        '
        Me.SendEmailBarButtonItem.Caption = "Enviar por Email"
        Me.SendEmailBarButtonItem.Id = 15
        Me.SendEmailBarButtonItem.ImageOptions.Image = CType(resources.GetObject("SendEmailBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.SendEmailBarButtonItem.ImageOptions.LargeImage = CType(resources.GetObject("SendEmailBarButtonItem.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.SendEmailBarButtonItem.Name = "SendEmailBarButtonItem"
        ToolTipTitleItem13.Text = "Enviar por Email"
        ToolTipItem12.Text = "Permite enviar al actual dashboard como un pdf adjunto por correo electrónico. Se " &
    "solicitara insertar los destinatarios y asunto."
        ToolTipTitleItem14.Text = "RalleNia"
        SuperToolTip7.Items.Add(ToolTipTitleItem13)
        SuperToolTip7.Items.Add(ToolTipItem12)
        SuperToolTip7.Items.Add(ToolTipSeparatorItem4)
        SuperToolTip7.Items.Add(ToolTipTitleItem14)
        Me.SendEmailBarButtonItem.SuperTip = SuperToolTip7
        '
        'ExportRibbonPageGroup
        '
        Me.ExportRibbonPageGroup.ItemLinks.Add(Me.ExportExcelBarButtonItem)
        Me.ExportRibbonPageGroup.ItemLinks.Add(Me.ExportPdfBarButtonItem)
        Me.ExportRibbonPageGroup.ItemLinks.Add(Me.PrintBarButtonItem)
        Me.ExportRibbonPageGroup.Name = "ExportRibbonPageGroup"
        Me.ExportRibbonPageGroup.Text = "Exportación"
        '
        'ExportExcelBarButtonItem
        '
        Me.ExportExcelBarButtonItem.Caption = "Exportar Excel"
        Me.ExportExcelBarButtonItem.Id = 10
        Me.ExportExcelBarButtonItem.ImageOptions.LargeImage = My.Resources.Resources._2
        Me.ExportExcelBarButtonItem.Name = "ExportExcelBarButtonItem"
        Me.ExportExcelBarButtonItem.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        ToolTipTitleItem15.Text = "Exportar Excel"
        ToolTipItem13.LeftIndent = 6
        ToolTipItem13.Text = "Permite la exportación de todo el contenido en un archivo con formato de excel."
        ToolTipTitleItem16.LeftIndent = 6
        ToolTipTitleItem16.Text = "RalleNia"
        SuperToolTip8.Items.Add(ToolTipTitleItem15)
        SuperToolTip8.Items.Add(ToolTipItem13)
        SuperToolTip8.Items.Add(ToolTipTitleItem16)
        Me.ExportExcelBarButtonItem.SuperTip = SuperToolTip8
        '
        'ExportPdfBarButtonItem
        '
        Me.ExportPdfBarButtonItem.Caption = "Exportar PDF"
        Me.ExportPdfBarButtonItem.Id = 11
        Me.ExportPdfBarButtonItem.ImageOptions.LargeImage = My.Resources.Resources._6
        Me.ExportPdfBarButtonItem.Name = "ExportPdfBarButtonItem"
        Me.ExportPdfBarButtonItem.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        ToolTipTitleItem17.Text = "Exportar Pdf"
        ToolTipItem14.LeftIndent = 6
        ToolTipItem14.Text = "Permite la exportación de todo el contenido en un archivo con formato PDF."
        ToolTipTitleItem18.LeftIndent = 6
        ToolTipTitleItem18.Text = "RalleNia"
        SuperToolTip9.Items.Add(ToolTipTitleItem17)
        SuperToolTip9.Items.Add(ToolTipItem14)
        SuperToolTip9.Items.Add(ToolTipSeparatorItem5)
        SuperToolTip9.Items.Add(ToolTipTitleItem18)
        Me.ExportPdfBarButtonItem.SuperTip = SuperToolTip9
        '
        'PrintBarButtonItem
        '
        Me.PrintBarButtonItem.Caption = "Imprimir"
        Me.PrintBarButtonItem.Id = 9
        Me.PrintBarButtonItem.ImageOptions.LargeImage = My.Resources.Resources.Printer
        Me.PrintBarButtonItem.Name = "PrintBarButtonItem"
        Me.PrintBarButtonItem.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        ToolTipTitleItem19.Text = "Imprimir"
        ToolTipItem15.LeftIndent = 6
        ToolTipItem15.Text = "Permite la impresión del contenido y su previsualización."
        ToolTipTitleItem20.LeftIndent = 6
        ToolTipTitleItem20.Text = "RalleNia"
        SuperToolTip10.Items.Add(ToolTipTitleItem19)
        SuperToolTip10.Items.Add(ToolTipItem15)
        SuperToolTip10.Items.Add(ToolTipTitleItem20)
        Me.PrintBarButtonItem.SuperTip = SuperToolTip10
        '
        'ProcessesRibbonPageGroup
        '
        Me.ProcessesRibbonPageGroup.Name = "ProcessesRibbonPageGroup"
        Me.ProcessesRibbonPageGroup.Text = "Procesos"
        '
        'LargeImageCollection
        '
        Me.LargeImageCollection.ImageSize = New System.Drawing.Size(32, 32)
        Me.LargeImageCollection.ImageStream = CType(resources.GetObject("LargeImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.LargeImageCollection.Images.SetKeyName(0, "technology_32x32.png")
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "BarButtonItem1"
        Me.BarButtonItem1.Id = 13
        Me.BarButtonItem1.ImageOptions.Image = My.Resources.Resources.add_32x32
        Me.BarButtonItem1.Name = "BarButtonItem1"
        Me.BarButtonItem1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.StandartDashboardViewer)
        Me.ClientPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientPanel.Location = New System.Drawing.Point(0, 0)
        Me.ClientPanel.Name = "ClientPanel"
        Me.ClientPanel.Size = New System.Drawing.Size(778, 582)
        Me.ClientPanel.TabIndex = 0
        '
        'ProcessButtonsDockManager
        '
        Me.ProcessButtonsDockManager.Form = Me
        Me.ProcessButtonsDockManager.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.MenuStrip", "System.Windows.Forms.StatusStrip", "System.Windows.Forms.StatusBar", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "DevExpress.XtraBars.Navigation.OfficeNavigationBar", "DevExpress.XtraBars.Navigation.TileNavPane", "DevExpress.XtraBars.TabFormControl", "DevExpress.XtraBars.FluentDesignSystem.FluentDesignFormControl", "DevExpress.XtraBars.ToolbarForm.ToolbarFormControl"})
        '
        'CTRL_Dashboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ClientPanel)
        Me.Name = "CTRL_Dashboard"
        Me.Size = New System.Drawing.Size(778, 582)
        CType(Me.StandartDashboardViewer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.ProcessButtonsDockManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StandartDashboardViewer As DevExpress.DashboardWin.DashboardViewer
    Friend WithEvents PrintBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ExportExcelBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ExportPdfBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents OptionsRibbonPage As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents GeneralRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ProcessesRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents LargeImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Public WithEvents ReloadDataTimer As System.Windows.Forms.Timer
    Friend WithEvents UpdateBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents SendEmailBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ExportRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ClientPanel As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ProcessButtonsDockManager As DevExpress.XtraBars.Docking.DockManager

End Class
End Namespace
