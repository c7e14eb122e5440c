''' <summary>
''' The tabs of the person's screen, as INSTALACAOCAMPOSOBRIGATORIOSPESSOA keys them (cdGuia: the
''' position in 110's clrCamposObrigatoriosPessoa guide list): clrPessoa.funCampoObrigatorio's parGuia.
''' </summary>
Public Enum Aba As Short
    Pessoal = 1
End Enum
