''' <summary>
''' Defines two enumerations whose members carry Description attributes with Portuguese display
''' text, which can be read at run time through reflection or TypeDescriptor. Situacao lists
''' submission and processing states. TipoEvento identifies event kinds by fixed numeric codes.
''' </summary>
Public Enum Situacao

    <System.ComponentModel.Description("Todos")>
    Todos

    <System.ComponentModel.Description("Pronto para envio")>
    ProntoParaEnvio

    <System.ComponentModel.Description("Pronto para envio (Sem críticas)")>
    ProntoParaEnvioSemCriticas

    <System.ComponentModel.Description("Com críticas")>
    ComCriticas

    <System.ComponentModel.Description("Aguardando processamento no TCE")>
    AguardandoProcessamento

    <System.ComponentModel.Description("Processado com erro")>
    ProcessadoComErro

    <System.ComponentModel.Description("Processado com sucesso")>
    ProcessadoComSucesso

End Enum

Public Enum TipoEvento
    <System.ComponentModel.Description("Não implementado")>
    NaoImplementado = -1

    <System.ComponentModel.Description("Todos")>
    Todos = 0

    ''' <summary>
    ''' Codes 1 to 14 are set explicitly, so reordering these members does not change their stored
    ''' numbers.
    ''' </summary>
    <System.ComponentModel.Description("Atualização Do Cargo ou Função")>
    AtualizacaoDoCargoOuFuncao = 1

    <System.ComponentModel.Description("Quadro de Vagas")>
    QuadroDeVagas = 2

    <System.ComponentModel.Description("Concurso/Processo Seletivo")>
    ConcursoProcessoSeletivo = 3

    <System.ComponentModel.Description("Prorrogação Do Concurso")>
    ProrrogacaoDoConcurso = 4

    <System.ComponentModel.Description("Alteração da Posse")>
    AlteracaoDaPosse = 5

    <System.ComponentModel.Description("Identificação de Agente Público Ativo/Inativo e Pensionista")>
    IdentificacaoDeAgentePublicoAtivoInativoPensionista = 6

    <System.ComponentModel.Description("Ingresso Estatutário")>
    IngressoEstatutario = 7

    <System.ComponentModel.Description("Ingresso Emprego Público – CLT/Contratação por tempo determinado/Estagiário/ Emprego em Comissão")>
    IngressoEmpregoPublicoCltContratacaoPorTempoDeterminadoEstagiarioEmpregoEmComissao = 8

    <System.ComponentModel.Description("Parecer Do Controle Interno")>
    ParecerDoControleInterno = 9

    <System.ComponentModel.Description("Dados Funcionais Do Agente Público Ativo")>
    DadosFuncionaisDoAgentePublicoAtivo = 10

    <System.ComponentModel.Description("Dados Do Vínculo de Inativo")>
    DadosDoVinculoDeInativo = 11

    <System.ComponentModel.Description("Dados Do Vínculo de Pensionista")>
    DadosDoVinculoDePensionista = 12

    <System.ComponentModel.Description("Componentes da Folha de Pagamento")>
    ComponentesDaFolhaDePagamento = 13

    ''' <summary>
    ''' FolhaDePagamento holds the highest code, 14.
    ''' </summary>
    <System.ComponentModel.Description("Folha de Pagamento")>
    FolhaDePagamento = 14

End Enum
