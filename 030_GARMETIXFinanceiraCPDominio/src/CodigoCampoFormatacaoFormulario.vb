''' <summary>
''' Assigns fixed numeric codes to form-formatting fields. The values skip, so the number rather
''' than member order identifies a field, and a field and its description sit at adjacent codes (66
''' and 67).
''' </summary>
Public Enum CodigoCampoFormatacaoFormulario
    Empenho = 10
    EmpenhoAno = 11
    EmpenhoTipo = 12
    FonteRecurso = 15
    FonteRecursoDescricao = 16
    Licitacao = 18
    LicitacaoCodigo = 19
    NaturezaDespesaPrincipal = 66
    NaturezaDespesaPrincipalDescricao = 67
    NaturezaDespesaDesdobrada = 83
    NaturezaDespesaDesdobradaDescricao = 84
    Figura = 358
    LicitacaoCompartilhada = 626
    CnpjOrgaoGerenciadorLicitacao = 627
    AnoProcessoOrigemLC = 628
    NumeroProcessoOrigemLC = 629
    AnoLicitaOrigemLC = 630
    NumeroLicitacaoOrigemLC = 631
    ModalidadeLicitacaoOrigemLC = 632
    ''' <summary>
    ''' Credit fields repeat the debit order six codes higher, so debit bank is 1000 and credit bank
    ''' is 1006.
    ''' </summary>
    CodigoBancoDebito = 1000
    CodigoAgenciaDebito = 1001
    NumeroContaCorrenteDebito = 1002
    TipoContaDebito = 1003
    NomeBancoDebito = 1004
    NomeAgenciaDebito = 1005
    CodigoBancoCredito = 1006
    CodigoAgenciaCredito = 1007
    NumeroContaCorrenteCredito = 1008
    TipoContaCredito = 1009
    NomeBancoCredito = 1010
    NomeAgenciaCredito = 1011
End Enum
