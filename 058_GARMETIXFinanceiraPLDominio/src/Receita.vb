''' <summary>
''' Plain data holder for a revenue record, with no base entity and no validation. The long
''' constructor fills the registration fields: unit, revenue, nature, source and aplicação codes,
''' descriptions and the Pc values. The eight-argument constructor fills only the movement fields
''' NrSequencia, CdHistoricoSistema, DescricaoHistoricoRelato and VlMovimento, along with the shared
''' codes. Neither constructor sets DtMesProgramacao, VlSaldo, DtMovimento, VlSaldoAcumulado,
''' VlSaldoAcumuladoPos or ID_COMPLEMENTO_FONTE, so these keep their type defaults unless assigned
''' later. Because many arguments share the same type, passing them in the wrong order compiles
''' without error.
''' </summary>
Public Class Receita

    Public Sub New()

    End Sub

    Sub New(id As Integer, cdUnidadeGestora As Short, cdReceita As Integer, idDividaAtiva As String, pcSegExercicio As Decimal, pcTerExercicio As Decimal,
            pcQuaExercicio As Decimal, pcQuiExercicio As Decimal, idRendaLocal As String, idOrigemTributaria As String,
            cdElencoPadraoTC As Integer, idContaRedutora As Short, cdFonteRecurso As Integer, idVinculoContrato As String,
            idNaturezaReceita As Integer, cdNaturezaReceita As String, dsNaturezaReceita As String, dsDetalhadaNaturezaReceita As String,
            dsFonteRecurso As String, cdAplicacao As Integer, cdAplicacaoTC As Integer, nmAplicacao As String)

        Me.CdAplicacao = cdAplicacao
        Me.CdAplicacaoTC = cdAplicacaoTC
        Me.CdElencoPadraoTC = cdElencoPadraoTC
        Me.CdFonteRecurso = cdFonteRecurso
        Me.CdNaturezaReceita = cdNaturezaReceita
        Me.CdReceita = cdReceita
        Me.CdUnidadeGestora = cdUnidadeGestora
        Me.DsDetalhadaNaturezaReceita = dsDetalhadaNaturezaReceita
        Me.DsFonteRecurso = dsFonteRecurso
        Me.DsNaturezaReceita = dsNaturezaReceita
        Me.Id = id
        Me.IdContaRedutora = idContaRedutora
        Me.IdDividaAtiva = idDividaAtiva
        Me.IdNaturezaReceita = idNaturezaReceita
        Me.IdOrigemTributaria = idOrigemTributaria
        Me.IdRendaLocal = idRendaLocal
        Me.IdVinculoContrato = idVinculoContrato
        Me.NmAplicacao = nmAplicacao
        Me.PcQuaExercicio = pcQuaExercicio
        Me.PcQuiExercicio = pcQuiExercicio
        Me.PcSegExercicio = pcSegExercicio
        Me.PcTerExercicio = pcTerExercicio
    End Sub

    Sub New(nrSequencia As Integer, cdReceita As Integer, cdNaturezaReceita As String, cdFonteRecurso As Integer, cdAplicacao As Integer, cdHistoricoSistema As Short, descricaoHistoricoRelato As String, vlMovimento As Double)
        Me.NrSequencia = nrSequencia
        Me.CdReceita = cdReceita
        Me.CdNaturezaReceita = cdNaturezaReceita
        Me.CdFonteRecurso = cdFonteRecurso
        Me.CdAplicacao = cdAplicacao
        Me.CdHistoricoSistema = cdHistoricoSistema
        Me.DescricaoHistoricoRelato = descricaoHistoricoRelato
        Me.VlMovimento = vlMovimento
    End Sub

    Public Property Id As Int32

    Public Property CdUnidadeGestora As Short

    Public Property CdReceita As Integer

    Public Property IdDividaAtiva As String

    Public Property PcSegExercicio As Decimal

    Public Property PcTerExercicio As Decimal

    Public Property PcQuaExercicio As Decimal

    Public Property PcQuiExercicio As Decimal

    Public Property IdRendaLocal As String

    Public Property IdOrigemTributaria As String

    Public Property CdElencoPadraoTC As Integer

    Public Property IdContaRedutora As Short

    Public Property CdFonteRecurso As Integer

    Public Property IdVinculoContrato As String

    Public Property IdNaturezaReceita As Integer

    Public Property CdNaturezaReceita As String

    Public Property DsNaturezaReceita As String

    Public Property DsDetalhadaNaturezaReceita As String

    Public Property DsFonteRecurso As String

    Public Property CdAplicacao As Integer

    Public Property CdAplicacaoTC As Integer

    Public Property NmAplicacao As String

    Public Property CdHistoricoSistema As Short

    Public Property DescricaoHistoricoRelato As String

    Public Property VlMovimento As Double

    Public Property NrSequencia As Int32

    Public Property DtMesProgramacao As Integer

    Public Property VlSaldo As Double

    Public Property DtMovimento As Date

    Public Property VlSaldoAcumulado As Double

    Public Property VlSaldoAcumuladoPos As Double


    Public Property ID_COMPLEMENTO_FONTE As Int32

End Class
