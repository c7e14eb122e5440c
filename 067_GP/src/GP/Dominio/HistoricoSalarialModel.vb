Namespace GP.Dominio
''' <summary>
''' Unlike the other records here, this class has no key attributes, so nothing in it marks which
''' fields identify a row. Every Date property is a non-nullable value type, so a date never
''' assigned reads as Date.MinValue and cannot be told from a real value by a Nothing check.
''' </summary>
Public Class HistoricoSalarialModel

    ''' <summary>
    ''' This Integer has no comment of its own and reads 0 when unset.
    ''' </summary>
    Public Property nrNivelCargo As Integer
    'Matrícula do funcionário
    Public Property CdMatricula As Integer
    'Sequencia do contrato de trabalho
    Public Property SqContrato As Integer
    'Codigo do cargo de desenvolvimento
    Public Property CdCargo As Integer
    '  Código da função de acordo com a relação
    Public Property cdFuncaoCargo As String
    'Data que ocorre o ajuste do salário
    Public Property DtHistorico As Date
    '  Indicador de cálculo simulado ( 0=não; 1=sim)
    Public Property inSimulado As Integer
    'Código do motivo para o ajuste do salario
    Public Property CdMotivo As Integer
    '  Indicador do tipo de movto na função (0=Anterior
    'ao movto 1=Apos o movto)
    Public Property inMovtoFuncao As Integer
    ' Tipo do pagamento do salario
    Public Property TpPagamento As String
    ' Valor do salário para o cargo / função
    Public Property VlSalarioFaixa As Decimal
    ' Valor do salário para o cargo / função
    Public Property VlSalario As Decimal
    'Data da validade para o salário
    Public Property dtFinalValidadeSalario As Date
    ' Inicio da validade para o salário
    Public Property dtInicioValidadeSalario As Date
    ' Validade para o salário
    Public Property dtValidade As Date
    '  Final da validade para o salário
    Public Property dtFinalValidade As Date
    ' Código do indicador de salário fixo
    Public Property cdIndicadorSalarioFixo As Integer
    ' Código do indicador de salário faixa
    Public Property cdIndicadorSalarioFaixa As Integer
    ' Valor da cotação do indicador fixo
    Public Property vlCotacaoIndicadorFixo As Decimal
    ' Valor da cotação do indicador faixa
    Public Property vlCotacaoIndicadorFaixa As Decimal
    '  Código da estrutura salarial (Padronização do Brasil)
    Public Property cdEstruturaSalarial As Integer
    ' Código do grupo de faixa salarial
    Public Property cdGrupoFaixaSalarial As Integer
    '  Data da gravação
    Public Property dtGravacao As Date
    ' Número de horas referente ao salário faixa
    Public Property nrHorasSalarioFaixa As Integer
    ' Número da sequencia da faixa salarial
    Public Property nrSequenciaFaixa As Integer
    ' Identificação do sistema
    Public Property InSistema As String
    '  Data em que ocorre a geração do salário
    Public Property DtGeracao As Date

    ''' <summary>
    ''' Plain Integer, so a record with no value here reads 0 rather than Nothing.
    ''' </summary>
    Public Property IdCalculoRetroFuncionarioPagto As Integer

End Class
End Namespace
