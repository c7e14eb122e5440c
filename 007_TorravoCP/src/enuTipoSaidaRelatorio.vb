''' <summary>
''' Output kinds are 1 to 3. An unset variable holds 0, which is no member.
''' </summary>
Public Enum enuTipoSaidaRelatorio
    enuTexto = 1
    enuExcel = 2
    enuGerador = 3

End Enum
