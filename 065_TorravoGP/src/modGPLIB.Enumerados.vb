''' <summary>
''' Names the GP's routines give the codes they pass around: calculation types, kinds of absence,
''' the history service's areas and actions (clsHistorico.Servico: "area|action|fields"), report
''' types and yes/no values.
''' </summary>
Partial Public Module modGPLIB

    ''' <summary>Calculation types checked before importing variable movement: the complementary
    ''' payroll, and the monthly payroll whose closing is checked otherwise.</summary>
    Public Enum supTipoCalculo
        ImportacaoMovimentoVariavel = 9
        Folha = 10
    End Enum

    ''' <summary>Calendar types of an absence (as TipoCalendario).</summary>
    Public Enum supTipoAfastamento
        Afastamento = TipoCalendario.Afastamento
        Ausência = TipoCalendario.Falta
    End Enum

    ''' <summary>Report types (cdTipoRelatorio, glbTipoRelatorio) of the field panel.</summary>
    Public Enum gState
        Exportar = 2
        Contracheque = 3
        Recibo = 4
        Remuneracao = 5
        Arquivo = 6
        Anual = 7
        Todos = 8
        Resumir_por_Matricula = 9
    End Enum

    ''' <summary>glbSelecaoAutonomo.inOpcaoConsiderar: only the selected ones, or not.</summary>
    Public Const paNao As Short = 0
    Public Const paSumetido As Short = 1

    ''' <summary>Where a lotação is used (funIntegridadeLocal's parLocalUtilizaEm), as LocalUtilizadoEm.</summary>
    Public Const LOCAL_FUNCIONARIO As Short = LocalUtilizadoEm.Funcionario
    Public Const LOCAL_FICHAFINANCEIRA As Short = LocalUtilizadoEm.FichaFinanceiraHeader
    Public Const LOCAL_ENTIDADEEXTERNAPAGAMENTO As Short = LocalUtilizadoEm.EntidadeExterna

    ''' <summary>No base pay item.</summary>
    Public Const VERBA_ZERO As Short = 0

    ''' <summary>VB6's True and False as the Short functions return them.</summary>
    Public Const verdadeiro As Short = -1
    Public Const falso As Short = 0

End Module

''' <summary>Areas and actions of the history service under the salary routines' names.</summary>
Public Enum TpServico
    Registro = enuH_ServicoClasseHistorico.Servico_Grava
    Historico = enuTipoHistorico.H_Salario
    Atualiza = enuH_ServicoClasseHistorico.Servico_Atualiza
    Comparacao = enuH_ServicoClasseHistorico.Servico_Atualiza
End Enum

Public Enum H_ServicoCodigo
    Registro_Atualiza = enuTipoHistorico.H_FichaFinanceiraHeader
End Enum

Public Enum enuH_ClasseHistorico
    HeaderFichaFinanceira = enuH_ServicoClasseHistorico.Servico_Grava
    Salario = enuH_ServicoClasseHistorico.Servico_Exclui
End Enum

''' <summary>Areas and actions of the history service under clsAtualizacaoFuncionario's names.</summary>
Public Enum enuTipoServico
    Servico_LocalTrabalho = enuTipoHistorico.H_Lotacao
    Servico_ContratoTrabalho = enuTipoHistorico.H_Vinculo
    Servico_Alterar = enuTipoHistorico.H_Bancario
    Servico_LocalContraCheque = enuTipoHistorico.H_LocalContraCheque
    Servico_Atualizar = enuTipoHistorico.H_FichaFinanceiraHeader
End Enum

Public Enum enuDadosHistorico
    Dados_Incluir = enuH_ServicoClasseHistorico.Servico_Grava
    Dados_Bancarios = enuH_ServicoClasseHistorico.Servico_Atualiza
    Dados_FichaHeader = enuH_ServicoClasseHistorico.Servico_Atualiza
End Enum

Public Enum enuOperador
    Igual = enuH_ServicoClasseHistorico.Servico_Atualiza
End Enum

Public Enum enuTipoFolha
    Total = TipoCalculo.FolhaMensal
End Enum

''' <summary>Types of a parameter's content (its "Tipo" field), as VB6's VarType numbers.</summary>
Public Enum enuConteudoTipoParametro
    WS_Integer = 2
    WS_Long = 3
    WS_Single = 4
    WS_Double = 5
    WS_Currency = 6
    WS_Date = 7
    WS_String = 8
    WS_Boolean = 11
End Enum
