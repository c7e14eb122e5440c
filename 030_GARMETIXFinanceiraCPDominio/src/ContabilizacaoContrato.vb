Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Contract-change checks. Each Consiste method that fails adds its message to the given
''' NotificationContext and returns False. Callers read the messages from there.
''' </summary>
Public Class ContabilizacaoContrato

  ''' <summary>
  ''' calcula o valor a contabilizar
  ''' </summary>
  Public Function CalcularValorParaContabilizar(contrato As Contrato, vlAnteriorContrato As Decimal) As Decimal

    Dim vlContabalizar As Decimal = 0, vlReducao As Decimal = 0

    ' If the initial value did not change from the previous value, there is nothing to post.
    If (contrato.vlContratoInicial = vlAnteriorContrato) Then
      Return 0
    End If

    ' The result is the absolute difference between the initial value and the current balance, so
    ' it is never negative. For example, initial 1000 and balance 1200 give 200. The direction has
    ' to come from EhReducaoValor.
    vlReducao = contrato.vlContratoInicial - contrato.Saldo.vlSaldoAtual

    If vlReducao < 0 Then
      'Valor Positivo
      vlContabalizar = vlReducao * -1
    Else
      'Valor Negativo
      vlContabalizar = vlReducao
    End If

    Return vlContabalizar

  End Function

  ''' <summary>
  ''' Verifica se o valor de contrato esta diminuindo
  ''' </summary>
  Public Function EhReducaoValor(contrato As Contrato) As Boolean

    ' With no Saldo this returns False, which lets ConsisteSaldoRemanescente return early without
    ' touching Saldo.
    If contrato.Saldo Is Nothing Then Return False

    ' True only when the current balance exceeds the initial value, e.g. initial 1000 and balance
    ' 1200.
    Return CBool(contrato.vlContratoInicial - contrato.Saldo.vlSaldoAtual < 0)

  End Function

  ''' <summary>
  ''' Verifica se o saldo remanescente nao pode ficar menor que a soma do 
  ''' saldo a liquidar - Somente valido para Redução de Saldo - V_ContabilizarMovimento.ProcessarAlteracoesContrato
  ''' </summary>
  Public Function ConsisteSaldoRemanescente(contrato As Contrato,
                          ByVal vlContabilizar As Decimal,
                          parametrosMovimento As ParametrosMovimento,
                          ByVal notificacao As Core.NotificationContext) As Boolean

    Dim msg As String = ""

    ' This early return also guarantees Saldo is not Nothing on the next line.
    If (Not EhReducaoValor(contrato)) Then Return True

    '*-- Saldo remanescente da operação de redução de valor
    Dim vlReducao As Decimal = contrato.Saldo.vlSaldoAtual - vlContabilizar
    ' The check runs only when this parameter is set. Otherwise any remainder is accepted.
    If parametrosMovimento.BloqueiaInversaoSaldoContrato Then

      '*-- Verifica se o saldo remanescente da operação de redução ficará menor
      '    que o total de saldo a liquidar dos empenhos vinculados
      If CBool(vlReducao < contrato.Saldo.vlSaldoALiquidar) Then

        msg &= String.Format("O Saldo Remanescente ({0})", vlReducao)
        msg &= String.Format(" do contrato {0}/{1}", contrato.Ano, contrato.Numero)
        msg &= String.Format(" é menor que o saldo a liquidar dos empenhos vinculados ({0})", contrato.Saldo.vlSaldoALiquidar)
        msg &= Environment.NewLine & Environment.NewLine
        msg &= "Operação não permitida."

        notificacao.AddNotification(msg)

        Return False

      End If

    End If

    Return True

  End Function

  ''' <summary>
  ''' Verifica se será permitido excluir o termo pois pode gerar saldo negativo
  ''' </summary>
  Public Function ConsisteSaldoExclusaoTermo(contrato As Contrato,
                        ByVal vlContabilizar As Decimal,
                            parametrosMovimento As ParametrosMovimento,
                            ByVal notificacao As Core.NotificationContext) As Boolean

    '*-- Saldo remanescente da operação de redução de valor
    Dim vlReducao As Decimal = contrato.Saldo.vlSaldoAtual - vlContabilizar

    If parametrosMovimento.BloqueiaInversaoSaldoContrato Then

      ' A remainder of exactly zero is allowed. For example, balance 300 minus 500 is blocked and
      ' reports -200.
      If CBool(vlReducao < 0) Then

        Dim msg As String

        msg = "A exclusão do lançamento fará com que o saldo"
        msg &= String.Format(" do contrato {0}/{1}", contrato.Ano, contrato.Numero)
        msg &= String.Format(" fique negativo em ({0})", vlReducao)
        msg &= Environment.NewLine & Environment.NewLine
        msg &= "Operação não permitida."

        notificacao.AddNotification(msg)

        Return False

      End If

    End If

    Return True

  End Function

  ''' <summary>
  ''' Verifica se existe movimentacao - Alteracao - Tabela TipoContratacao
  ''' </summary>
  ''' <param name="contrato">Contrato Pai</param>
  ''' <param name="novoTipoContratacao">Novo Tipo de Contratacao</param>
  Public Function ConsisteExistenciaContabilizacao(contrato As Contrato, novoTipoContratacao As Integer, ByVal notificacao As Core.NotificationContext) As Boolean

    ' Movements only block a change of contracting type. Keeping the same type passes even when
    ' movements exist.
    If contrato.CodigoTipoContratacao <> novoTipoContratacao Then
      If contrato.Movimento.Any() Then
        notificacao.AddNotification("Para a alteração do Tipo de Contratação, o contrato não poderá ter movimento em virtude dessa informação determinar as contas contábeis das suas contabilizações.")
        Return False
      End If
    End If

    Return True

  End Function

  ''' <summary>
  ''' Verifica se existe empenho com fornecedor anterior para permitir alterar o fornecedor
  ''' </summary>
  Public Function ConsisteExistenciaEmpenhoFornecedor(contrato As Contrato, novoCodigoFornecedor As Integer, existeEmpenho As Boolean, ByVal notificacao As Core.NotificationContext) As Boolean

    ' existeEmpenho is supplied by the caller. It is only consulted when the supplier actually
    ' changes.
    If contrato.CodigoFornecedor <> novoCodigoFornecedor Then
      If existeEmpenho Then
        notificacao.AddNotification("Não é possível alterar o fornecedor do contrato pois já existe empenho emitido utiizando o fornecedor anterior.")
        Return False
      End If
    End If

    Return True

  End Function

  ''' <summary>
  ''' Consiste se a data de movimento do contrato não pode ser menor que a data que ocorreu a 
  ''' ultima movimentação do contrato
  ''' </summary>
  Public Function ConsisteDataMovimento(contrato As Contrato, dataMovimento As Date, ByVal notificacao As Core.NotificationContext) As Boolean

    ' With no movements, any date passes. The comparison is strict, so the exact date of the last
    ' movement is accepted.
    If contrato.Movimento.Count > 0 Then
      Dim dtUltimoMovimento As Date = contrato.Movimento.Max(Function(m) m.DataMovimento)
      If dataMovimento < dtUltimoMovimento Then
        notificacao.AddNotification(String.Format("A Data de Movimento, {0:dd/MM/yyyy}, da alteração do Contrato não pode ser menor que a data de sua última movimentação, {1:dd/MM/yyyy}", dataMovimento, dtUltimoMovimento))
        Return False
      End If
    End If

    Return True

  End Function

  Public Function ConsisteDataRescisao(dataRescisao As Date, ByVal notificacao As Core.NotificationContext) As Boolean

    ' Nothing for a Date is its default value, so this fails only when no date was set.
    If dataRescisao <= Nothing Then

      notificacao.AddNotification("A Data de Rescisão não foi informada.")

      Return False

    End If

    Return True

  End Function

  Public Function ConsisteValorRescisao(valorRescisao As Decimal, ByVal notificacao As Core.NotificationContext) As Boolean

    ' Zero passes and only a negative value is blocked. The format groups thousands and keeps two
    ' decimals.
    If valorRescisao < 0 Then

      Dim msg As String = ""
      msg = String.Format("Não é possível realizar a rescisão pois o contrato possui saldo negativo ({0}).", valorRescisao.ToString("####,###,###,##0.00"))
      msg &= vbCrLf & vbCrLf
      msg &= String.Format("É necessário acessar o {0} e realizar o ajuste no saldo.", "GARMETIX CP")

      notificacao.AddNotification(msg)

      Return False

    End If

    Return True

  End Function

  ''' <summary>
  ''' Consiste se o contrato ja foi rescindido pois nao pode permitir uma nova operacao
  ''' </summary>
  Public Function ConsisteContratoPassivelRescisao(contrato As Contrato, ByVal notificacao As Core.NotificationContext) As Boolean

    ' A contract that already has a termination date cannot be terminated again.
    If contrato.DataRescisao > Nothing Then
      notificacao.AddNotification("Contrato informado possui data de rescisão.")
      Return False
    End If

    Return True

  End Function

  ''' <summary>
  ''' Consiste se contrato tem data de rescisão
  ''' </summary>
  Public Function ConsisteContratoPassivelEstornoRescisao(contrato As Contrato, ByVal notificacao As Core.NotificationContext) As Boolean

    ' A termination can only be reversed when a termination date is recorded.
    If contrato.DataRescisao = Nothing Then
      notificacao.AddNotification("Contrato informado não possui data de rescisão.")
      Return False
    End If

    Return True

  End Function

End Class
