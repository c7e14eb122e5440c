' One range row of a reversal record, with its own identity key.
' HistoricoTempoServicoReversaoModel holds these rows in a list.
Imports VBLibrary
Namespace GP.Dominio
Public Class HistoricoTempoServicoReversaoFaixaModel

    <Identity>
    <PrimaryKey>
    Public Property PKID As Long
    Public Property FK_HISTORICO_TEMPO_SERVICO_REVERSAO As Integer
    Public Property CD_FAIXA As Integer
    Public Property IN_SITUACAO As Integer

End Class
End Namespace
