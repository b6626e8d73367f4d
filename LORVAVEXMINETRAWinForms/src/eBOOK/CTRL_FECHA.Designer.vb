Imports System.ComponentModel

Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls


Namespace eBook

  Partial Public Class CTRL_FECHA
    Inherits CTRL_BASE

#Region " Windows Form Designer generated code "
    'Control overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
        If Not (components Is Nothing) Then
          components.Dispose()
        End If
      End If
      MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents dtpField As CustomDateEdit

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
      dtpField = New CustomDateEdit()
      CType(dtpField.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(dtpField.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      SuspendLayout()
      ' 
      ' txtField
      ' 
      txtField.Size = New System.Drawing.Size(125, 20)
      ' 
      ' dtpField
      ' 
      dtpField.Location = New System.Drawing.Point(115, 2)
      dtpField.Name = "dtpField"
      dtpField.Size = New System.Drawing.Size(144, 20)
      dtpField.TabIndex = 9
      dtpField.EditValue = Nothing
      dtpField.TempDateTime = Now
      dtpField.Properties.AllowAnimatedContentChange = False
      dtpField.Properties.Buttons.AddRange(New EditorButton() {New EditorButton(ButtonPredefines.Combo)})
      dtpField.Properties.CalendarTimeEditing = DefaultBoolean.True
      dtpField.Properties.CalendarTimeProperties.Buttons.AddRange(New EditorButton() {New EditorButton(ButtonPredefines.Combo)})
      ' 
      ' CTRL_FECHA
      ' 
      Controls.Add(dtpField)
      Cursor = Cursors.Default
      Name = "CTRL_FECHA"
      Controls.SetChildIndex(dtpField, 0)
      Controls.SetChildIndex(txtField, 0)
      CType(dtpField.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(dtpField.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      ResumeLayout(False)
      PerformLayout()

    End Sub

#End Region

  End Class

End Namespace
