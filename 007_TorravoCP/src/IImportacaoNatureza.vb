''' <summary>
''' Contract for importing nature data for a bimester and exporting it to a file, with progress
''' reported through AtualizarProgresso and work stopped through Cancela.
''' </summary>
Public Interface IImportacaoNatureza

    ''' <summary>
    ''' All event arguments are ByRef, so a handler can change the message, percentage or error that
    ''' the raiser sees afterwards.
    ''' </summary>
    Event AtualizarProgresso(ByRef sender As IImportacaoNatureza, _
                             ByRef parMensagem As String, _
                             ByRef parPercentagemProgresso As Double, ByRef parErro As Erro)

    Function Importar(ByVal parDiretorioArquivo As String, _
                      ByVal parBimestreImportacao As enuBimestre) As Boolean

    Function Exportar(ByVal parDiretorioArquivo As String, _
                      ByVal parNomeArquivo As String, _
                      ByVal parBimestreExportacao As enuBimestre, _
                      ByVal parCdUnidadeGestora As String, _
                      ByRef parMensagemErro As String, _
                      ByVal parPlanilhasGeradas As VBLibrary.VB6Dictionary) As Boolean

    Function ExistemNaturezasRelacionadas(ByVal parBimestreImportacao As enuBimestre) As Boolean

    Sub Cancela()

End Interface
