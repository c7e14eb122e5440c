Imports VBLibrary

Namespace GP.Dominio
Public Class HistoricoTempoServicoReversaoModel

    <Identity>
    <PrimaryKey>
    Public Property PKID As Long
    Public Property CD_PESSOA As Integer
    Public Property DT_DE As Date
    Public Property DT_ATE As Date
    Public Property CD_MATRICULA As Integer
    Public Property SQ_CONTRATO As Integer
    Public Property CD_TIPO_MOVIMENTO As Integer
    Public Property CD_TIPO_EMPRESA As Integer
    'Vículo é aonde o funcionário já trabalho por exemplo CLT, Aprendiz, Funcionário publico, etc
    Public Property CD_VINCULO_EMPREGATICIO As Integer
    ''' <summary>
    ''' Identifica qual é o risco da área, se é mais ou menos perigoso para trabalhar
    ''' </summary>
    Public Property CD_AGENTE_NOCIVO As Integer
    Public Property NM_CARGO As String
    Public Property NM_EMPRESA As String
    Public Property NR_INSCRICAO As Decimal
    Public Property TP_INSCRICAO As Integer
    ''' <summary>
    ''' A Char that is never set holds Chr(0), not a space.
    ''' </summary>
    Public Property DS_SITUACAO As Char
    Public Property IN_SITUACAO As Integer

    ''' <summary>
    ''' Starts as an empty list, so a fresh instance never returns Nothing here. Overridable lets a
    ''' subclass replace it.
    ''' </summary>
    Public Overridable Property HistoricoTempoServicoReversaoFaixa As New List(Of HistoricoTempoServicoReversaoFaixaModel)

End Class
End Namespace
