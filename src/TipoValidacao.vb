''' <summary>The readers a device accepts, in the order of cboVALIDACAO's items, whose index the ini stores.</summary>
Public Enum TipoValidacao
    SomenteTeclado = 0
    TecladoOuBarras = 1
    SomenteBarras = 2
End Enum
