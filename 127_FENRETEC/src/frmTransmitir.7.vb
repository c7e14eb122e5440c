' Fills ListView2 with text file names and their display labels for two transmission profiles, and
' handles two buttons that call web-service wrapper objects. Both handlers follow the same
' pattern: create the wrapper, call it, then read its Status and Mensagem properties. Option
' Compare Text makes string comparisons in this file case-insensitive, so the Status = "OK" checks
' below also match "ok" or "Ok".
Option Compare Text

Imports SUCore
Imports System.Xml.Serialization
Imports JALTENOR.AR.Repositorio
Imports JALTENOR.AR.Dominio
Imports JALTENOR.AR
Imports JALTENOR.CP.Forms
Imports JALTENOR.AR.Aplicacao

Partial Public Class frmTransmitir
    Inherits System.Windows.Forms.Form

#Region "subs e funções do formulario essencial"


#Region "Funções para adicionar item na lista"
    ''' <summary>
    ''' Adds 25 fixed entries, or 28 when camaraMunicipal is True, each pairing a .txt file name
    ''' with its label. Some labels carry their own scope notes, such as "Aplicável somente à esfera
    ''' municipal". The method never clears ListView2, so calling it after
    ''' AdicionarListaControleInterno leaves both sets in the list, with shared names such as
    ''' ArquivoTexto.txt appearing twice.
    ''' </summary>
    Private Sub AdicionarListaEsfinge(ByVal camaraMunicipal As Boolean)

        adicionaItemListView(ListView2, "ArquivoTexto.txt", "Arquivo Texto")
        adicionaItemListView(ListView2, "Publicidade.txt", "Publicidade")
        adicionaItemListView(ListView2, "TextoJuridico.txt", "Texto Jurídico")
        adicionaItemListView(ListView2, "AplicacaoFinanceiraPlanoUnico.txt", "Aplicação Financeira Plano Único (Aplicável somente à esfera municipal)")
        adicionaItemListView(ListView2, "ContaBancaria.txt", "Conta Bancária (Aplicável somente à esfera municipal)")
        adicionaItemListView(ListView2, "DesembolsoPlanoUnico.txt", "Desembolso Plano Único (Aplicável somente à esfera municipal)")
        adicionaItemListView(ListView2, "Divida.txt", "Dívida")
        adicionaItemListView(ListView2, "Empenho.txt", "Empenho")
        adicionaItemListView(ListView2, "EstornoEmpenho.txt", "Estorno Empenho")
        adicionaItemListView(ListView2, "EstornoLiquidacao.txt", "Estorno da Liquidação")
        adicionaItemListView(ListView2, "EstornoPagamento.txt", "Estorno Pagamento")
        adicionaItemListView(ListView2, "EstornoSubempenho.txt", "Estorno do SubEmpenho")
        adicionaItemListView(ListView2, "LancamentoContabilPlanoUnico.txt", "Lançamento Contábil Plano Único ( Aplicável somente para as unidades da esfera municipal (Exceto Empresas)")
        adicionaItemListView(ListView2, "Liquidacao.txt", "Liquidação")
        adicionaItemListView(ListView2, "MovimentoDivida.txt", "Movimento da Dívida")
        adicionaItemListView(ListView2, "PagamentoEmpenho.txt", "Pagamento do Empenho")
        adicionaItemListView(ListView2, "Precatorio.txt", "Precatorio")
        adicionaItemListView(ListView2, "PrestacaoContasRecursoAntecipado.txt", "Prestação de Contas de Recurso Antecipado")
        adicionaItemListView(ListView2, "Subempenho.txt", "Subempenho")
        adicionaItemListView(ListView2, "TomadaContasEspecial.txt", "Tomada de Contas Especial")
        adicionaItemListView(ListView2, "DadosComplementaresPrestacaoContasTCE.txt", "Dados Complementares Prestação de Contas ou de Tomada de Contas Especial")
        adicionaItemListView(ListView2, "DanosResponsavelPrestacaoContasTCE.txt", "Danos e Responsáveis relativo à Prestação de Contas ou de Tomada de Contas Especial")
        adicionaItemListView(ListView2, "ArquivoTextoPrestacaoContasTCE.txt", "Arquivo Texto de Prestação de Contas ou de Tomada de Contas Especial")
        adicionaItemListView(ListView2, "DocumentoComprobatorio.txt", "Documento Comprobatório")
        adicionaItemListView(ListView2, "DocumentoComprobatorioLiquidacao.txt", "Documento Comprobatório Liquidacao")

        ' These three files are only added when the flag is set. AdicionarListaControleInterno
        ' always adds the same three, so a True flag brings this list partly in line with that
        ' one.
        If camaraMunicipal Then
            adicionaItemListView(ListView2, "CompensacaoRenuncia.txt", "Compensação de Renúncia Receita ou de Aumento de Despesa")
            adicionaItemListView(ListView2, "ComponenteFiscal.txt", "Componente Fiscal")
            adicionaItemListView(ListView2, "PublicidadeRelatorioFiscal.txt", "Publicidade Relatório Fiscal")
        End If

    End Sub
    ''' <summary>
    ''' Adds 27 entries in a fixed order and takes no flag, so its output never varies. The first 20
    ''' cover publicity, planning (PPA/LDO) and fiscal items; the last 7, after the blank line,
    ''' cover budget files. Like AdicionarListaEsfinge, it only appends and does not clear
    ''' ListView2.
    ''' </summary>
    Private Sub AdicionarListaControleInterno()

        adicionaItemListView(ListView2, "ArquivoTexto.txt", "Arquivo Texto")
        adicionaItemListView(ListView2, "Publicidade.txt", "Publicidade")
        adicionaItemListView(ListView2, "TextoJuridico.txt", "Texto Jurídico")
        adicionaItemListView(ListView2, "ComponenteFiscal.txt", "Componente Fiscal")
        adicionaItemListView(ListView2, "PublicidadeRelatorioFiscal.txt", "Publicidade Relatório Fiscal")
        adicionaItemListView(ListView2, "AudienciasPublicas.txt", "Audiências")
        adicionaItemListView(ListView2, "PlanoPluriAnual.txt", "Plano Plurianual")
        adicionaItemListView(ListView2, "Programa.txt", "Programa")
        adicionaItemListView(ListView2, "AcaoPpa.txt", "Ação PPA")
        adicionaItemListView(ListView2, "MetaFisicaAcao.txt", "Meta Física Ação")
        adicionaItemListView(ListView2, "MetaFisicaRealizada.txt", "Meta Física Realizada")
        adicionaItemListView(ListView2, "LeiDiretrizesOrcamentaria.txt", "Lei de Diretrizes Orçamentária")
        adicionaItemListView(ListView2, "AcaoLdo.txt", "Ação LDO")
        adicionaItemListView(ListView2, "MetaPrioridade.txt", "Meta Prioridade")
        adicionaItemListView(ListView2, "MetaFiscal.txt", "Meta Fiscal")
        adicionaItemListView(ListView2, "AlienacaoBem.txt", "Alienação de Ativo")
        adicionaItemListView(ListView2, "AplicacaoAlienacaoBem.txt", "Aplicação de Alienação do Ativo")
        adicionaItemListView(ListView2, "PassivoContingente.txt", "Passivo Contingente e Outros Riscos Fiscais")
        adicionaItemListView(ListView2, "CompensacaoRenuncia.txt", "Compensação de Renúncia Receita ou de Aumento de Despesa")
        adicionaItemListView(ListView2, "RenunciaReceitaAumentoDespesa.txt", "Renúncia Receita/Aumento Despesa")

        adicionaItemListView(ListView2, "Orcamento.txt", "Orçamento")
        adicionaItemListView(ListView2, "PrevisaoReceita.txt", "Previsão da Receita")
        adicionaItemListView(ListView2, "ProjetoAtividade.txt", "Projeto/Atividade")
        adicionaItemListView(ListView2, "UnidadeOrcamentaria.txt", "Unidade Orçamentária")
        adicionaItemListView(ListView2, "FonteRecurso.txt", "Fonte Recursos de Dotação")
        adicionaItemListView(ListView2, "AlteracaoOrcamentaria.txt", "Alteração Orçamentária")
        adicionaItemListView(ListView2, "FonteRecursoCreditoAdicional.txt", "Fonte de Recursos de Crédito Adicional")

    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Sends the number typed in TextBox3 to mudarCompetencia, then reports the outcome. A success
    ''' shows a short confirmation; any other status shows the service's status and message.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim SW_MudarCompetencia As New clsBO_WS_MudarCompetencia
        Dim Msg As String

        ' CInt converts the text before any request is made. For example, "12" becomes 12. Empty
        ' or non-numeric text raises InvalidCastException here, which this handler does not catch.
        SW_MudarCompetencia.mudarCompetencia(CInt(TextBox3.Text))

        ' Msg is built on every click, with each value on its own tab-indented line under a STATUS
        ' or MENSAGEM heading. It is only shown when the status differs from "OK".
        Msg = "STATUS:" & vbCrLf & vbTab & SW_MudarCompetencia.Status & vbCrLf + vbCrLf
        Msg = Msg & "MENSAGEM:" & vbCrLf & vbTab & SW_MudarCompetencia.Mensagem & vbCrLf + vbCrLf

        ' The comparison is case-insensitive because of Option Compare Text. Any other value,
        ' including an empty status, leads to the detailed message box.
        If SW_MudarCompetencia.Status = "OK" Then
            MsgBox("Competencia Alterada.")
        Else
            MsgBox(Msg)
        End If

    End Sub

    ''' <summary>
    ''' Follows the same create, call and read-result steps as Button2_Click. This handler takes no
    ''' user input, and both branches of its status check are empty.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim SW_CancelarTransferencia As New clsBO_WS_CancelarTransferencia
        Dim Msg As String
        ' Copies the form-level locChaveToken onto the wrapper before calling
        ' cancelarTransferencia. Button2_Click sets no token on its wrapper.
        SW_CancelarTransferencia.ChaveToken = locChaveToken
        SW_CancelarTransferencia.cancelarTransferencia()
        ' Builds the same STATUS/MENSAGEM text as Button2_Click.
        Msg = "STATUS:" & vbCrLf & vbTab & SW_CancelarTransferencia.Status & vbCrLf + vbCrLf
        Msg = Msg & "MENSAGEM:" & vbCrLf & vbTab & SW_CancelarTransferencia.Mensagem & vbCrLf + vbCrLf
        If SW_CancelarTransferencia.Status = "OK" Then
        Else
        End If
    End Sub


End Class
