''' <summary>
''' Holds the fixed user-facing texts for transfer steps, generation and transmission validation,
''' web service parameter errors, and menu paths that critique messages point users to. The class
''' has only constants and is MustInherit, so code reads them by class name, as
''' ArquivoFisicoLCCritica does with FUNCIONALIDADE_CADASTRO_ANEXOS. The menu-path constants carry
''' their own single quotes so they can be dropped straight into a sentence.
''' DADOS_WEBSERVICE_CAMINHOWS_INVALIDO is built at compile time from the two service address
''' constants, so editing either address also changes that message. ENVIAR_ARQUIVO_COTACAO and
''' ENVIAR_ARQUIVO end with a space, and ENVIANDO_ARQUIVO does not.
''' </summary>
Public MustInherit Class ArquivoMensagemCriticas

    Public Const OBTER_TOKEN As String = "Obter Token"
    Public Const INICIAR_TRANSFERENCIA As String = "Iniciar Transferência"
    Public Const FINALIZAR_TRANSFERENCIA As String = "Finalizar Transferência"
    Public Const CANCELAR_TOKEN As String = "Cancelar Token"
    Public Const AGUARDANDO_RESPOSTA As String = "Aguardando resposta"
    Public Const ENVIAR_ARQUIVO_COTACAO As String = "Enviando arquivo "
    Public Const ENVIANDO_ARQUIVO As String = "Enviando arquivo"
    Public Const ENVIAR_ARQUIVO As String = "Enviar arquivo "
    Public Const DIRETORIO_INVALIDO As String = "Informe um caminho válido."
    Public Const NENHUM_ARQUIVO As String = "É necessário informar ao menos um arquivo para envio!"
    Public Const UNIDADE_GESTORA_NAO_CADASTRADA As String = "Unidade Gestora não cadastrada."
    Public Const UNIDADE_GESTORA_NAO_PREENCHIDA_TRANSMISSAO As String = "Transmissão não permitida. É necessário informar uma Unidade Gestora."
    Public Const UNIDADE_GESTORA_NAO_PREENCHIDA_GERACAO As String = "Geração não permitida. É necessário informar uma Unidade Gestora."
    Public Const CAMINHO_TRANSMISSAO_INVALIDO As String = "Informe um caminho válido."
    Public Const CONFIRMAR_ENVIO_ARQUIVOS As String = "Confirma a transmissão do(s) arquivos(s) selecionado(s)?"

    Public Const DADOS_WEBSERVICE_NAO_CADASTRADOS As String = "Parâmetros do Web Service não preenchidos para esta Unidade Gestora. Informe os parâmetros no TORRAVO LC - Informações > Relatórios > Prestações de Contas > Parâmetros do e-SFINGE Web Service - TCE-SC."
    Public Const SERVICO_DESENVOLVIMENTO As String = "https://esfingews.dev.tce.sc.gov.br/esfinge/services/"
    Public Const SERVICO_PRODUCAO As String = "https://esfingews.tce.sc.gov.br/esfinge/services/"
    Public Const DADOS_WEBSERVICE_CAMINHOWS_INVALIDO As String = "Caminho do Web Service inválido. Corrija os dados no 'TORRAVO LC - Informações > Relatórios > Prestações de Contas > Parâmetros do e-SFINGE Web Service - TCE-SC' para transmissão dos arquivos. " & vbNewLine & vbNewLine &
                                                                "Em Homologação: " & SERVICO_DESENVOLVIMENTO & vbNewLine &
                                                                "Em Produção: " & SERVICO_PRODUCAO

    Public Const FUNCIONALIDADE_FASE_ANEXOS As String = "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'"
    Public Const FUNCIONALIDADE_CADASTRO_ANEXOS As String = "'TORRAVO LC - Principal > Processos > Tipo de Anexo'"
    Public Const FUNCIONALIDADE_MANUT_DADOS_ESFINGE As String = "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"
    Public Const FUNCIONALIDADE_MANUT_TERMO_ADITIVO As String = "'TORRAVO LC - Processos > Instrumento Contratual > Contrato > Termo Aditivo'"
    Public Const FUNCIONALIDADE_MANUT_CONTRATO As String = "'TORRAVO LC - Processos > Instrumento Contratual > Menu Auxiliar > Manutenção de Contrato'"
    Public Const FUNCIONALIDADE_RECIBO_ENTREGA As String = "'TORRAVO LC - Processos > Fases do Processo > Fase Interna > Recibo de Entrega'"
    Public Const FUNCIONALIDADE_CADASTRO_REG_CONTRATACAO As String = "'TORRAVO LC - Principal > Cadastros > Processo > Regime de Contratação'"
    Public Const FUNCIONALIDADE_PUBLICIDADE_PROCESSO As String = "'TORRAVO LC - Processos > Fases do Processo > Fase Interna > Publicação'"
    Public Const FUNCIONALIDADE_PUBLICIDADE_IC As String = "'TORRAVO LC - Processos > Instrumento Contratual > Contrato > Publicação'"


End Class
