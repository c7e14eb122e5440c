' Holds one record of position and vacancy history as settable properties with no logic of its
' own; the legal-document fields come in groups by suffix (_VAGA, _CARGO, Extincao_CARGO), each
' with a type, a year and a number.
Namespace GP.Dominio
Public Class HistoricoVagaCargoTceSpDTO

    Public Property cdCargo As Integer

    Public Property TpCargo As Integer

    ''' <summary>
    ''' Date is a value type, so any date here that is left unset reads as Date.MinValue rather than
    ''' Nothing.
    ''' </summary>
    Public Property DtLeiCargo As Date

    Public Property dtDesativacao As Date

    Public Property DtCompetencia As Date

    ''' <summary>
    ''' DT_HISTORICO and DtHistorico are separate properties, so setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Property DT_HISTORICO As Date

    Public Property DtHistorico As Date

    Public Property DtInicioValidade As Date

    Public Property qtVagasOrcadas As Integer

    Public Property cdTipoMovimentoAto_VAGA As Integer

    Public Property CdTipoDocumentoLegal_VAGA As Integer

    Public Property DtAnoDocumentoLegal_VAGA As Integer

    Public Property nrDocumentoLegal_VAGA As String

    Public Property CdTipoDocumentoLegal_CARGO As Integer

    Public Property DtAnoDocumentoLegal_CARGO As Integer

    Public Property nrDocumentoLegal_CARGO As String

    Public Property sqMovimentoAto_CARGO As Integer

    Public Property cdTipoDocumentoLegalExtincao_CARGO As Integer

    Public Property DtAnoDocumentoLegalExtincao_CARGO As Integer

    Public Property nrDocumentoLegalExtincao_CARGO As String

    Public Property sqMovimentoAtoExtincao_CARGO As Integer

    Public Property TipoDeNorma_CARGO As Integer

    Public Property TipoDeNorma_VAGA As Integer

    Public Property TipoDeNorma_EXT As Integer

    Public Property inQuadroPessoal As Integer

    Public Property dtVigencia As Date

    Public Property CdEmpresa As Integer

End Class
End Namespace
