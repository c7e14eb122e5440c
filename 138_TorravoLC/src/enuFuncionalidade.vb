''' <summary>
''' Functionalities coded 1 to 42 with no gaps. Codes 1 to 22 name process and contract actions, and
''' 23 is SicomModuloEdital. Codes 24 to 38 give one edital per modality or variant. Codes 39 to 42
''' are CadastroObra, AnulacaoProcesso and the two Credenciamento entries.
''' </summary>
Public Enum enuFuncionalidade
    GeracaoLicitaCon = 1
    Publicacao = 2
    ComissaoLicitacao = 3
    Credenciamento = 4
    DeliberacaoSuperior = 5
    LicitacaoFrustrata = 6
    LicitacaoDeserta = 7
    Homologacao = 8
    Evento = 9
    Anexos = 10
    ExclusaoDeFases = 11
    ImpugnacaoAoEdital = 12
    RevogacaoDoProcesso = 13
    RecursoAdministrativo = 14
    ManutencaoProcesso = 15
    Apostila = 16
    TermoAditivo = 17
    Rescisao = 18
    Contrato = 19
    ManutencaoPrazos = 20
    ViradaAnualProcesso = 21
    ManutencaoDespesa = 22
    SicomModuloEdital = 23
    EditalDispensaLimiteSimples = 24
    EditalDispensaLimiteCompleto = 25
    EditalJustificativa = 26
    EditalInexigibilidade = 27
    EditalConcorrencia = 28
    EditalConcorrenciaRP = 29
    EditalConcorrenciaConcessao = 30
    EditalConcorrenciaAlienacao = 31
    EditalTomadaPreco = 32
    EditalTomadaPrecoAlienacao = 33
    EditalConvite = 34
    EditalConcurso = 35
    EditalLeilao = 36
    EditalPregao = 37
    EditalPregaoRP = 38
    CadastroObra = 39
    AnulacaoProcesso = 40
    CredenciamentoFornecedor = 41
    CredenciamentoItem = 42
End Enum
