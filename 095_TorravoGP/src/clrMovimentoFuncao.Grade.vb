Imports SULibrary

Partial Public Class clrMovimentoFuncao
    Inherits SULibrary.SUControlador

    ' The columns of trgMovimentoFuncao, as trgMovimentoFuncao_fetch fills them from LocMovimento
    ' (situação campo7, substitute's matrícula campo15 and contrato campo16, cargo campo1, nível
    ' campo18, função campo10, ... fund's end date campo31); column 4 (campo21), 6 (campo2) and 20
    ' (the legal act) have no name.
    Private Const TCSituacao As Short = 1
    Private Const TCMatricula As Short = 2
    Private Const TCContrato As Short = 3
    Private Const TCCargo As Short = 5
    Private Const TCNivel As Short = 7
    Private Const TCFuncao As Short = 8
    Private Const TCLocal As Short = 9
    Private Const TCLoLocalFisico As Short = 10
    Private Const TCLotacao As Short = 11
    Private Const TCPagamento As Short = 12
    Private Const TCCategoria As Short = 13
    Private Const TCPlanoCargo As Short = 14
    Private Const TCGrupoFaixa As Short = 15
    Private Const TCFaixaInicio As Short = 16
    Private Const TCFaixaFim As Short = 17
    Private Const TCDataInicio As Short = 18
    Private Const TCDataFim As Short = 19
    Private Const TCLocalizacao As Short = 21
    Private Const TCTempoServico As Short = 22
    Private Const TCTipoFerias As Short = 23
    Private Const TCVinculo As Short = 24
    Private Const TCFundo As Short = 25
    Private Const TCDadosBancarios As Short = 26
    Private Const TCDtInicioFundo As Short = 27
    Private Const TCDtFimFundo As Short = 28

    ''' <summary>
    ''' -1 while the screen is in staff-selection mode (optValor, the Seleciona button's mode), whose
    ''' save GravaSeleciona does for every selected contract; 0 in single-employee mode.
    ''' </summary>
    Private ReadOnly Property supFlagEstipulante As Short
        Get
            Return If(optValor.Value, -1S, 0S)
        End Get
    End Property

End Class
