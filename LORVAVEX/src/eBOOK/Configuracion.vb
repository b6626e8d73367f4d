Imports Oracle.ManagedDataAccess
Imports System.Math
Imports System.Globalization
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.Classes
Imports LORVAVEX.EVRERA.GLOBAL
Imports LORVAVEX.EVRERA.Feedback

Namespace eBOOK
''' <summary>
''' Module-wide shared state read directly by other classes: connection string, path, two CLS_DATA
''' objects, current user and culture.
''' </summary>
Module Configuracion
    Public connectionString As String
    Public path As String
    Public daConfig As CLS_DATA
    Public daConfiguracion As CLS_DATA
    Public gUSUARIO As New CLS_USUARIO
    Public MachineCulture As CultureInfo
End Module
End Namespace
