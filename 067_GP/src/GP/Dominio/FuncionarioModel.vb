Namespace GP.Dominio
''' <summary>
''' A contract of an employee (table FUNCIONARIO), keyed by matricula plus contrato. Only the
''' columns a query selects are filled; the others keep their defaults.
''' </summary>
Public Class FuncionarioModel

    'Matrícula do funcionário
    <PrimaryKey>
    Public Property CdMatricula As Integer
    'Sequencia do contrato de trabalho
    <PrimaryKey>
    Public Property SqContrato As Integer
    Public Property CdPessoa As Integer
    Public Property CdVinculoEmpregaticio As Integer
    Public Property CdCargo As Integer
    Public Property CdEscalaTrabalho As Integer
    Public Property DtAdmissao As Date
    ''' <summary>
    ''' Date.MinValue while the contract has not been terminated.
    ''' </summary>
    Public Property DtRescisao As Date
    ''' <summary>
    ''' Data de alteração da faixa de tempo; Nothing is written back as NULL.
    ''' </summary>
    Public Property DtAltFxaTpo As Date
    ''' <summary>
    ''' Regime of the contract's employment bond (VINCULOEMPREGATICIO.tpRegimeContrato).
    ''' </summary>
    Public Property TpRegimeContrato As Enums.TipoRegimeContrato
    ''' <summary>
    ''' Company the row was read from, when a query spans the grouped companies.
    ''' </summary>
    Public Property CdEmpresaOrigem As Integer

End Class
End Namespace
