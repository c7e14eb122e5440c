' Selects FolhaComplementar rows for this sequence whose Pagamento falls in the same month and
' year as CompetenciaPrestacaoContas. No Regras exclusions apply here.
Imports System.Collections.Generic
<TipoCalculo(TipoCalculo.FolhaComplementar)>
Public Class FichaFinanceiraFolhaComplementar
    Inherits FichaFinanceira
    Public Sub New(competencia As Date, sequenciaHabilitacao As Integer, verbas As IEnumerable (Of VerbaFichaFinanceiraTemp), regras As Regras, regrasAplicar As RegrasAplicar)
        MyBase.New (competencia, sequenciaHabilitacao, verbas, regras, regrasAplicar)
    End Sub

    Protected Overrides Function SepararVerbas() As List(Of VerbaFichaFinanceira)
        ' The day is ignored: a payment on any day of the competence's month and year passes,
        ' while the same month of another year is rejected.
        Dim verbas As List (Of VerbaFichaFinanceiraTemp) = ObterVerbasDoTipoDeCalculo(Me.TipoFolha, Me.SequenciaHabilitacao, Function (v) v.Pagamento.Year = Me.CompetenciaPrestacaoContas.Year AndAlso v.Pagamento.Month = Me.CompetenciaPrestacaoContas.Month)
        Return DefinirVerbas(verbas)
    End Function
End Class
