Public Enum enuTipoPublicacao
    Todos = 0
    Processo = 1
    Contrato = 2
    CartaContrato = 3
    TermoAditivo = 4
    Ata = 5
    TermoAditivoAta = 6
    RESCISAO = 7
    Homologacao = 8
    ' A contract's extract, as the publications of contracts are read.
    Extrato = Contrato
    ' The first publication of a registration, as the Licitacon remittance reads it.
    CadastroInicial = Processo
    ' The names the e-Sfinge queries give the process's publication (edital) and the addendum's.
    Editais = Processo
    PublicacaodeProcesso = Processo
    TERMO_ADITIVO = TermoAditivo
End Enum
