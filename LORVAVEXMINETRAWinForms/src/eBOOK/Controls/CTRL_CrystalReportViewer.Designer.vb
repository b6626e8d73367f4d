Namespace eBOOK.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTRL_CrystalReportViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ReportDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.RepositoryItemLineSpacing1 = New DevExpress.XtraRichEdit.Design.RepositoryItemLineSpacing()
        Me.ClientPanel = New DevExpress.XtraEditors.PanelControl()
        CType(Me.RepositoryItemLineSpacing1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepositoryItemLineSpacing1
        '
        Me.RepositoryItemLineSpacing1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemLineSpacing1.Name = "RepositoryItemLineSpacing1"
        '
        'ClientPanel
        '
        Me.ClientPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientPanel.Location = New System.Drawing.Point(0, 0)
        Me.ClientPanel.Name = "ClientPanel"
        Me.ClientPanel.Size = New System.Drawing.Size(782, 579)
        Me.ClientPanel.TabIndex = 5
        '
        'CTRL_CrystalReportViewer
        '
        Me.Controls.Add(Me.ClientPanel)
        Me.Name = "CTRL_CrystalReportViewer"
        Me.Size = New System.Drawing.Size(782, 579)
        CType(Me.RepositoryItemLineSpacing1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ReportDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents ClientPanel As DevExpress.XtraEditors.PanelControl
    Friend WithEvents RepositoryItemLineSpacing1 As DevExpress.XtraRichEdit.Design.RepositoryItemLineSpacing
End Class
End Namespace
