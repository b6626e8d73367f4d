Imports System.IO
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace BusinessLayer
''' <summary>
''' Backs the system database up to a dated file in a Backup folder under the current directory;
''' asked for (Ask), it asks first and says where, else it runs unattended.
''' </summary>
Public Class CLS_Backup

    Public Sub ExecuteBackUp(Ask As Boolean)
        Try
            If Ask AndAlso MessageBox.Show("¿Desea respaldar la base de datos?", "Pregunta", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                Return
            End If
            Dim folder As String = Path.Combine(Environment.CurrentDirectory, "Backup")
            Directory.CreateDirectory(folder)
            Dim fileName As String = Path.Combine(folder, String.Format("{0}_{1:yyyyMMdd_HHmmss}.bak", [GLOBAL].CONFIG.DbSystem, DateTime.Now))
            SqlHelper.ExecuteNonQuery("BACKUP DATABASE [" & [GLOBAL].CONFIG.DbSystem & "] TO DISK = @file", [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@file", fileName))
            If Ask Then MessageBox.Show(String.Format("Respaldo generado en {0}", fileName), "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Throw New Exception(String.Format("ExecuteBackUp: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
