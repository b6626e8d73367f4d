' Exposes one shared module-level integer, numdoc_bloque, which starts at zero.
Namespace eBOOK

    Module Documento

        Public numdoc_bloque As Integer

    End Module

End Namespace
