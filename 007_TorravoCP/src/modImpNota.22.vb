' Calculates the values and the managing unit (UG) that the printed forms use.
' funRetornaValorLiquido reads the current rows of snpMovimento and snpOrdemPagto and the
' module-level locTotalRetencoes, so those must be loaded before it is called.
' FugObterUGFormulario picks the UG whose form configuration applies, querying
' ConfiguracaoFormulario only in the single case it tests.
Imports System.Data.SqlClient
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Relatorios
Imports GARMETIX.Financeira.CP.Aplicacao.ServicosCelergs
Imports GARMETIX.Financeira.CP.Aplicacao.ServicosCelergs.Relatorios
Imports GARMETIX.Financeira.RF.Aplicacao.Despesas

#Region "Imports do Legado"
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao.ValueObjects
Imports GARMETIX.Financeira.Aplicacao.Enumeracoes
Imports GARMETIX.Financeira.Aplicacao.Servicos
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao.ServicosCelergs.ValueObjects
Imports GARMETIX.Financeira.CP.Aplicacao.ServicosCelergs.Enumeracoes
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
#End Region

Partial Public Module modImpNota

    '##############################
    '#### Objetos de Conjunto de
    '#### Registros
    '##############################

    '##############################
    '#### Variáveis Locais Compartilhadas
    '##############################

    '------------------------------------------------------
    '- funRetornaValorLiquido
    '-    Retorna o Valor Líquido do Formulario para o Formulario 1 - Nota de Empenho
    '------------------------------------------------------
    Private Function funRetornaValorLiquido(ByVal paridFormulario As Int32) As Decimal

        ' Starts at 0, which is also the result for form 3 when no payment order was opened.
        funRetornaValorLiquido = 0

        ' VB's And binds tighter than Or, so this reads as ((form 1 or 10) and movement type 430,
        ' 431, 432 or 440) or form 2 or form 12. Because Or/And do not short-circuit, snpMovimento
        ' is read even for forms 2, 3 and 12.
        If (paridFormulario = 1 Or paridFormulario = 10) And _
           (snpMovimento("cdTipoMovimento").Value = 430 Or snpMovimento("cdTipoMovimento").Value = 431 _
           Or snpMovimento("cdTipoMovimento").Value = 432 Or snpMovimento("cdTipoMovimento").Value = 440) _
           Or paridFormulario = 2 Or paridFormulario = 12 Then

            If paridFormulario = 12 Then

                ' Form 12 subtracts only retentions: vlMovimento 1000 with locTotalRetencoes 150
                ' gives 850.
                funRetornaValorLiquido = snpMovimento("vlMovimento").Value - locTotalRetencoes

            Else

                ' Form 2, and forms 1 or 10 with a qualifying movement type, also subtract the
                ' annulled amount for the commitment identified by UG, empenho id and number,
                ' issue year and sub-commitment sequence.
                funRetornaValorLiquido = snpMovimento("vlMovimento").Value - locTotalRetencoes - _
                                 funRetornaValorAnulado(snpMovimento("cdUnidadeGestora").Value, _
                                                      snpMovimento("idEmpenho").Value, _
                                                      snpMovimento("nrEmpenho").Value, _
                                                      snpMovimento("dtAnoEmissao").Value, _
                                                      snpMovimento("nrSequenciaSubEmpenho").Value)

            End If

        ElseIf paridFormulario = 3 Then

            ' Form 3 uses the payment order document value, but only when the order set was
            ' opened.
            If locAbriuOrdemPagto Then
                funRetornaValorLiquido = snpOrdemPagto("VlDocumento").Value
            Else
                funRetornaValorLiquido = 0
            End If

        Else

            ' Any other form, including 1 or 10 with other movement types, returns the gross
            ' movement value.
            funRetornaValorLiquido = snpMovimento("vlMovimento").Value

        End If

    End Function

    Public Function FugObterUGFormulario(ByVal parCodigoUnidadeGestoraTela As Short, parTipoFormularioConfiguracao As CodigoImpressaoFormularioConfiguracao) As Short

        '-------------------------------------------------------------------------------------------
        '-- Essa funçao eh usada pelo Impressos e RECIBO BOLETO IPTU (GRU)
        '-------------------------------------------------------------------------------------------

        If glbTipoInstituicao = 1 AndAlso parCodigoUnidadeGestoraTela <> Val(glbCdUgCriacao) Then

            ' Looks up a configuration for this form type (the enum's hash code) and the screen
            ' UG. It runs only for institution type 1 when the screen UG differs from the creation
            ' UG.
            FugObterUGFormulario = supValorSQL( _
                "SELECT TOP 1 cdUnidadeGestora FROM ConfiguracaoFormulario" &
                $" WHERE idFormularioGerador = {parTipoFormularioConfiguracao.GetHashCode()}" &
                $"   AND cdUnidadeGestora = {parCodigoUnidadeGestoraTela}", , , , glbCdUgCriacao)

        Else

            ' Otherwise the screen UG is used unchanged.
            FugObterUGFormulario = parCodigoUnidadeGestoraTela

        End If

    End Function

End Module
