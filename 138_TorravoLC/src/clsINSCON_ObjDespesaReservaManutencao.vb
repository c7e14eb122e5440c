' Pairs one maintenance expense with the reserve action planned for it (Acao) and the amount that
' action would use (NovoValor). From these it derives a description for the user, a blocked flag
' and whether a schedule applies. AtualizaValorMovimentoReserva and RestauraValorMovimento work as
' a pair on the expense's ObjReserva. The first saves its ValorMovimento in glfValorBackup and
' overwrites it with NovoValor; the second writes the saved amount back, so they must run in that
' order.
Imports [AS].Comum.modEnuInscon

Public Class clsINSCON_ObjDespesaReservaManutencao

    Private glfDespesa As clsINSCON_ObjDespesaManutencao
    Private glfNovoValor As Decimal
    ''' <summary>
    ''' Holds the reserve's ValorMovimento as captured by the last AtualizaValorMovimentoReserva; it
    ''' stays zero until that method runs, so restoring earlier writes zero into the reserve.
    ''' </summary>
    Private glfValorBackup As Decimal
    Private glfAcao As enuAcaoDespesaReservaManutencao

    Public Sub New(ByVal pDespesa As clsINSCON_ObjDespesaManutencao)
        MyBase.New()
        glfDespesa = pDespesa
    End Sub

    Public ReadOnly Property Despesa() As clsINSCON_ObjDespesaManutencao
        Get
            Despesa = glfDespesa
        End Get
    End Property

    Public Property NovoValor() As Decimal
        Get
            NovoValor = glfNovoValor
        End Get
        Set(ByVal value As Decimal)
            glfNovoValor = value
        End Set
    End Property

    Public Property Acao() As enuAcaoDespesaReservaManutencao
        Get
            Acao = glfAcao
        End Get
        Set(ByVal value As enuAcaoDespesaReservaManutencao)
            glfAcao = value
        End Set
    End Property

    Public ReadOnly Property SituacaoCronograma() As enuSituacaoCronograma
        Get
            ' A schedule only matters when money is being reserved (Inclusao or AtualizacaoValor);
            ' Cancelamento, Nenhuma and the blocking actions all fall to NaoSeAplica.
            If glfAcao = enuAcaoDespesaReservaManutencao.Inclusao Or glfAcao = enuAcaoDespesaReservaManutencao.AtualizacaoValor Then
                ' OrElse stops before counting when the list is Nothing, so a missing list and an
                ' empty list both report Naoinformado.
                If glfDespesa.ObjReserva.ListaCronograma.RetornaLista Is Nothing OrElse glfDespesa.ObjReserva.ListaCronograma.RetornaNumeroRegistros = 0 Then
                    SituacaoCronograma = enuSituacaoCronograma.Naoinformado
                Else
                    SituacaoCronograma = enuSituacaoCronograma.Informado
                End If
            Else
                SituacaoCronograma = enuSituacaoCronograma.NaoSeAplica
            End If
        End Get
    End Property

    Public Enum enuSituacaoCronograma
        NaoSeAplica
        Naoinformado
        Informado
    End Enum

    Public Function DescricaoAcao() As String

        Select Case glfAcao
            Case enuAcaoDespesaReservaManutencao.Nenhuma
                DescricaoAcao = String.Empty
            Case enuAcaoDespesaReservaManutencao.Inclusao
                DescricaoAcao = String.Format("Efetuará Reserva de Saldo para a Despesa no valor de {0}", glfNovoValor.ToString("C2"))
            Case enuAcaoDespesaReservaManutencao.Cancelamento
                ' Cancellation quotes the expense's own ValorMovimento, while inclusion and value
                ' update quote NovoValor; C2 formats the amount as currency with two decimals
                ' under the current culture.
                DescricaoAcao = String.Format("Efetuará estorno do valor da Reserva de Saldo: {0}", glfDespesa.ValorMovimento.ToString("C2"))
            Case enuAcaoDespesaReservaManutencao.AtualizacaoValor
                DescricaoAcao = String.Format("Efetuará estorno do valor total da Reserva de Saldo {0} e nova Reserva no valor de {1}",
                                              glfDespesa.NumeroReserva.ToString, glfNovoValor.ToString("C2"))
            Case enuAcaoDespesaReservaManutencao.BloqueioOrgao
                DescricaoAcao = String.Format("Despesa bloqueada para manutenção pois o Usuário não possui permissão de acesso ao Órgão")
            Case enuAcaoDespesaReservaManutencao.BloqueioUG
                DescricaoAcao = String.Format("Despesa bloqueada para manutenção pois o Usuário não possui permissão de acesso à Unidade Gestora")
        End Select
    End Function

    Public Function Bloquado() As Boolean
        Bloquado = enuAcaoDespesaReservaManutencao.BloqueioOrgao = glfAcao Or enuAcaoDespesaReservaManutencao.BloqueioUG = glfAcao
    End Function

    Public Sub AtualizaValorMovimentoReserva()
        ' Calling this twice without a restore in between overwrites the backup with the first
        ' NovoValor, so the reserve's original amount can no longer be restored.
        glfValorBackup = glfDespesa.ObjReserva.ValorMovimento
        glfDespesa.ObjReserva.ValorMovimento = NovoValor
    End Sub

    Public Sub RestauraValorMovimento()
        glfDespesa.ObjReserva.ValorMovimento = glfValorBackup
    End Sub

End Class
