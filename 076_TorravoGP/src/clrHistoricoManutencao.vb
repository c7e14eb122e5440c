' Declares the state that the controller part uses to edit one contract's salary history: row
' layouts for the editable history and its audit log, arrays holding them, and values the handlers
' share. typSalario keeps every column as display text plus one lock flag, and typSalarioLOG adds
' user and log fields.
Partial Public Class clrHistoricoManutencao
    Inherits SULibrary.SUControlador
    Dim locTabItens() As String
    Dim LocDtAdmissao As String = ""
    Dim locdtRescisao As String = ""
    ''' <summary>
    ''' One row of the salary grid. Grid columns 1–33 map onto these fields in order, DtHistorico
    ''' through DtGeracao.
    ''' </summary>
    Friend Structure typSalario
        Dim DtHistorico As String
        Dim cdCargo As String
        Dim dsCargo As String
        Dim nrNivelCargo As String
        Dim dsNivelCargo As String
        Dim cdFuncaoCargo As String
        Dim dsFuncaoCargo As String
        Dim inSimulado As String
        Dim CdMotivo As String
        Dim dsMotivo As String
        Dim dtGravacao As String
        Dim inMovtoFuncao As String
        Dim TpPagamento As String
        Dim cdEstruturaSalarial As String
        Dim dsEstruturaSalarial As String
        Dim cdGrupoFaixaSalarial As String
        Dim nrSequenciaFaixa As String
        Dim dsFaixa As String
        Dim VlSalarioFaixa As String
        Dim vlSalario As String
        Dim nrHorasSalarioFaixa As String
        Dim dtInicioValidadeSalario As String
        Dim dtFinalValidadeSalario As String
        Dim dtValidade As String
        Dim DtFinalValidade As String
        Dim cdIndicadorSalarioFixo As String
        Dim dsIndicadorSalarioFixo As String
        Dim vlCotacaoIndicadorFixo As String
        Dim cdIndicadorSalarioFaixa As String
        Dim dsIndicadorSalarioFaixa As String
        Dim vlCotacaoIndicadorFaixa As String
        Dim InSistema As String
        Dim DtGeracao As String
        ''' <summary>
        ''' False locks a dated row against edits and shades it. The attribute marshals the flag as
        ''' a VARIANT_BOOL.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Dim inPodeExcluirLinha As Boolean
    End Structure
    ''' <summary>
    ''' Index 0 is never used; the rows live at 1..UBound.
    ''' </summary>
    Dim arraysalario() As typSalario
    ''' <summary>
    ''' Copy of arraysalario taken right after loading, read by MontaLog for its "ALT"/"EXC" texts.
    ''' </summary>
    Dim arraysalarioANT() As typSalario
    ''' <summary>
    ''' WithEvents lets SelecaoFuncionario_AposSelecao handle AposSelecaoCompleta and reload the
    ''' grids.
    ''' </summary>
    Public WithEvents SelecaoFuncionario As Torravo.GP.clsSelecionarFuncionario
    ''' <summary>
    ''' Audit row. Its field order differs from the grid's, so trgSalarioLOG_Fetch maps columns by
    ''' name.
    ''' </summary>
    Friend Structure typSalarioLOG
        Dim cdUsuario As String
        Dim nmCompletoUsuario As String
        Dim dtLog As String
        Dim inOrigemLog As String
        Dim cdMatricula As String
        Dim Sqcontrato As String
        Dim DtHistorico As String
        Dim cdCargo As String
        Dim dsCargo As String
        Dim nrNivelCargo As String
        Dim dsNivelCargo As String
        Dim cdFuncaoCargo As String
        Dim dsFuncaoCargo As String
        Dim inSimulado As String
        Dim CdMotivo As String
        Dim dsMotivo As String
        Dim dtGravacao As String
        Dim inMovtoFuncao As String
        Dim TpPagamento As String
        Dim cdEstruturaSalarial As String
        Dim dsEstruturaSalarial As String
        Dim cdGrupoFaixaSalarial As String
        Dim nrSequenciaFaixa As String
        Dim dsFaixa As String
        Dim VlSalarioFaixa As String
        Dim vlSalario As String
        Dim nrHorasSalarioFaixa As String
        Dim dtInicioValidadeSalario As String
        Dim dtFinalValidadeSalario As String
        Dim dtValidade As String
        Dim DtFinalValidade As String
        Dim cdIndicadorSalarioFixo As String
        Dim dsIndicadorSalarioFixo As String
        Dim vlCotacaoIndicadorFixo As String
        Dim cdIndicadorSalarioFaixa As String
        Dim dsIndicadorSalarioFaixa As String
        Dim vlCotacaoIndicadorFaixa As String
        Dim InSistema As String
        Dim DtGeracao As String
    End Structure
    Dim arraysalarioLOG() As typSalarioLOG
    ''' <summary>
    ''' The reference date from HabilitaExcluirLinha; rows at or after its month cannot be changed.
    ''' </summary>
    Dim locDataHistoricoControle As String = ""
    Dim locExcluiFicha As Boolean
    ''' <summary>
    ''' Set from VerificaCalculoFechado on load and after each employee selection.
    ''' </summary>
    Dim locCalculoFechado As Boolean
End Class
