''' <summary>
''' Holds the fields of one revenue (Receita) entry: codes and descriptions of its nature, funding
''' source and application, together with movement, balance and accumulated balance amounts. The
''' class has no logic beyond InformacoesAdicionais, which joins the nature and funding source
''' fields into display text. Nothing here fills or checks the properties.
''' </summary>
Public Class ReceitaViewModel
    Public Sub New()

    End Sub

    Public Property Id As Integer

    Public Property CdUnidadeGestora As Short

    Public Property CdReceita As Int32

    Public Property IdDividaAtiva As String

    Public Property PcSegExercicio As Decimal

    Public Property PcTerExercicio As Decimal

    Public Property PcQuaExercicio As Decimal

    Public Property PcQuiExercicio As Decimal

    Public Property IdRendaLocal As String

    Public Property IdOrigemTributaria As String

    Public Property CdElencoPadraoTC As Int32

    Public Property IdContaRedutora As Short

    Public Property CdFonteRecurso As Int32

    Public Property IdVinculoContrato As String

    Public Property IdNaturezaReceita As Int32

    Public Property CdNaturezaReceita As String

    Public Property DsNaturezaReceita As String

    Public Property DsDetalhadaNaturezaReceita As String

    Public Property DsFonteRecurso As String

    Public Property CdAplicacao As Int32

    Public Property CdAplicacaoTC As Int32

    Public Property NmAplicacao As String

    Public Property CdHistoricoSistema As Short

    Public Property DescricaoHistoricoRelato As String

    Public Property VlMovimento As Double

    Public Property NrSequencia As Int32

    Public Property DtMesProgramacao As Int32

    Public Property VlSaldo As Double

    Public Property DtMovimento As Date

    Public Property VlSaldoAcumulado As Double

    Public Property VlSaldoAcumuladoPos As Double

    Public Property ID_COMPLEMENTO_FONTE As Int32

    ''' <summary>
    ''' Built on each read as two labelled lines separated by a blank line. For example, nature "X"
    ''' with detail "D" and source 100 with description "S" gives "Natureza : X - D", a blank line,
    ''' then "Fonte de Recurso : 100 - S". A source code of zero still prints as 0.
    ''' </summary>
    Public ReadOnly Property InformacoesAdicionais As String
        Get
            Return "Natureza : " & CdNaturezaReceita & " - " & DsDetalhadaNaturezaReceita & vbCrLf & vbCrLf & "Fonte de Recurso : " & CdFonteRecurso & " - " & DsFonteRecurso
        End Get
    End Property
End Class
