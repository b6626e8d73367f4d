Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBOOK
''' <summary>
''' Option ABAD: updates a virtual book from its source. Lists the virtual books of
''' dbCONF_TRANSFVIRTUAL; for the one chosen, with the source kind (SQL Server or Oracle) and
''' whether to create the key index, Generar installs its procedure usp_CLS_ACTUALIZA_dbENCV&lt;n&gt;
''' (CLS_ACTUALIZABOOKVIRTUAL.GenerateStoredProcedure) and the list shows the procedure's name.
''' </summary>
Public Class EC300013
    Inherits MINETRA.WinForms.Common.eBookGeneralRibbonForm

#Region " Controls "
    Friend WithEvents grdBooks As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
    Friend WithEvents cboProveedor As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents chkIndex As New CheckBox With {.Text = "Crear indice de las columnas llave", .Dock = DockStyle.Top}
    Friend WithEvents btnGenerar As New Button With {.Text = "Generar procedimiento de actualizacion", .Dock = DockStyle.Bottom}
#End Region

#Region " Load "
    Private Sub EC300013_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Name = "EC300013"
        FormNameBarStaticItem.Caption = Name
        Text = "Actualizacion de Books Virtuales"
        cboProveedor.Items.AddRange({"SQL Server", "Oracle"})
        cboProveedor.SelectedIndex = 0
        ClientPanel.Controls.AddRange({grdBooks, cboProveedor, chkIndex, btnGenerar})
        LoadBooks()
    End Sub

    ''' <summary>
    ''' One row per virtual book: its code, name, source table and installed procedure.
    ''' </summary>
    Private Sub LoadBooks()
        Try
            grdBooks.DataSource = SqlHelper.ExecuteDatatable("SELECT T.UCVE_BLOQ, MAX(B.DES_BLOQ) AS DES_BLOQ, MAX(T.UTABLE) AS UTABLE, MAX(T.USTOREDPROCEDURE) AS USTOREDPROCEDURE " &
                "FROM dbCONF_TRANSFVIRTUAL T LEFT JOIN dbCONF_BLOQ B ON B.CVE_BLOQ = T.UCVE_BLOQ GROUP BY T.UCVE_BLOQ ORDER BY T.UCVE_BLOQ", [GLOBAL].CONFIG.SystemConnectionString)
        Catch ex As Exception
            MessageBox.Show(String.Format("LoadBooks: {0}", ex.Message))
        End Try
    End Sub
#End Region

#Region " Generate "
    Private Sub btnGenerar_Click(sender As Object, e As EventArgs) Handles btnGenerar.Click
        If Not bEnableEvents Then Exit Sub
        If grdBooks.CurrentRow Is Nothing Then
            MessageBox.Show("Seleccione el book virtual a actualizar", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Try
            bEnableEvents = False
            Cursor = Cursors.WaitCursor
            Call New CLS_ACTUALIZABOOKVIRTUAL().GenerateStoredProcedure(CInt(grdBooks.CurrentRow.Cells("UCVE_BLOQ").Value), chkIndex.Checked, cboProveedor.SelectedIndex)
            LoadBooks()
        Catch ex As Exception
            MessageBox.Show(String.Format("btnGenerar_Click: {0}", ex.Message))
        Finally
            bEnableEvents = True
            Cursor = Cursors.Default
        End Try
    End Sub
#End Region

End Class
End Namespace
