Imports LORVAVEX.EVRERA.BusinessLayer
Imports LORVAVEX.EVRERA.Classes

''' <summary>
''' Values shared by the whole program: settings, the user logged in and the customization.
''' </summary>
Public Module [GLOBAL]

    Public CONFIG As CLS_Config99

    Public gUsuario As CLS_USUARIO

    Public Customization As CLS_Customization

    ''' <summary>
    ''' Product that runs the program; empty or MINETRA for the main product.
    ''' </summary>
    Public SateliteProductName As String = String.Empty

End Module
