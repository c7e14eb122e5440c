' Turns one ESfinge subject record into a small HTML page that shows its fields as label/value
' tables. MontaInfo first reloads the subject's history list, then picks a builder by subject
' code. Each builder queries its own DAO, fills a clsListaInfoChaveValor with labelled values, and
' renders a NEGRITO heading plus one or more TABELA tables through the helper from _html.
' AplicaTemplateHtml then wraps that fragment in a complete document. Across builders, the
' control-return and information-registry rows appear only when the record carries those codes,
' and queries that take an alteration flag receive it from the subject's operation.
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports [AS].Comum
Imports SULibrary

''' <summary>
''' The class holds no fields of its own. Each builder creates its DAO and its pair list as locals,
''' so nothing carries over from one MontaInfo call to the next inside this class.
''' </summary>
Public Class ESfingeInfoServico

    ''' <summary>
    ''' Label for the row that shows a record's control-return code. Every builder adds that row
    ''' only when the code is neither Nothing nor empty.
    ''' </summary>
    Private ReadOnly Property DescricaoCodigoControleRetorno As String
        Get
            ' Fills the placeholder, giving the label "Código de Controle de Retorno
            ' (GARMETIX):".
            Return String.Format("Código de Controle de Retorno ({0}):", "GARMETIX")
        End Get
    End Property

    ''' <summary>
    ''' Label for the row that shows the registry code. Like the control-return row, it is added
    ''' only when the code is non-empty.
    ''' </summary>
    Private ReadOnly Property DescricaoCodigoRegistroInformacao As String
        Get
            Return "Código de Registro da Informação (TCE/SC):"
        End Get
    End Property

    ''' <summary>
    ''' Supplies the helper whose NEGRITO method produces each section heading and whose TABELA
    ''' method turns a clsListaInfoChaveValor into a table.
    ''' </summary>
    Private ReadOnly Property _html As [AS].Comum.clsAsToolTip
        Get
            ' Assigning to the property name inside its own getter sets the value that the getter
            ' returns.
            If IsNothing(_html) Then
                _html = New [AS].Comum.clsAsToolTip
            End If
            Return _html
        End Get
    End Property

    ''' <summary>
    ''' Entry point for the class. It returns a full HTML document for the subject, and it refreshes
    ''' assunto.ListaHistorico on the passed object as a side effect. Only
    ''' RegistrosContabeisMunicipais uses filtros; every other builder reads only the subject.
    ''' </summary>
    Public Function MontaInfo(assunto As EsfingeAssuntoViewModel, filtros As JALTENOR.CP.Dominio.FiltroEsfinge) As String
        'Busca Histórico dinamicamente
        assunto.ListaHistorico = FuncoesESfinge.ConverteListaHistorico(ConsultasComunsDAO.RetornaHistoricoEvento(assunto.Assunto.IdRegistroESfinge, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração))

        ' There is no Case Else. A subject code not listed here leaves the Select without a
        ' Return, so the function hands back Nothing instead of a document.
        Select Case assunto.Assunto.Codigo
            Case ESfingeConstantes.enuAssuntoTCE.AlteraçãoOrçamentária
                Return AplicaTemplateHtml(MontaInfoAlteracaoOrcamentaria(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.Empenho
                Return AplicaTemplateHtml(MontaInfoEmpenho(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.EstornoEmpenho
                Return AplicaTemplateHtml(MontaInfoEstornoEmpenho(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.Liquidação
                Return AplicaTemplateHtml(MontaInfoLiquidacao(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.EstornoLiquidação
                Return AplicaTemplateHtml(MontaInfoEstornoLiquidacao(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.SubEmpenho
                Return AplicaTemplateHtml(MontaInfoSubEmpenho(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.EstornoSubEmpenho
                Return AplicaTemplateHtml(MontaInfoEstornoSubEmpenho(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.PagamentoEmpenho
                Return AplicaTemplateHtml(MontaInfoPagamentoEmpenho(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.EstornoPagamentoEmpenho
                Return AplicaTemplateHtml(MontaInfoEstornoPagamentoEmpenho(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.PlanoPlurianual
                Return AplicaTemplateHtml(MontaInfoPlanoPlurianual(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.LDOLeiDiretrizesOrcamentarias
                Return AplicaTemplateHtml(MontaInfoLDOLeiDiretrizesOrcamentarias(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.LOALeiOrçamentariaAnual
                Return AplicaTemplateHtml(MontaInfoLOALeiOrcamentariaAnual(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.MetaFísicaRealizada
                Return AplicaTemplateHtml(MontaInfoMetaFisicaRealizada(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.AlteraçãoPPAPlanoPlurianual
                Return AplicaTemplateHtml(MontaInfoAlteracaoPPAPlanoPlurianual(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.GestãoFiscal
                Return AplicaTemplateHtml(MontaInfoGestaoFiscal(assunto))
            Case ESfingeConstantes.enuAssuntoTCE.RegistrosContábeisMunicipaisExcetoEmpresas
                Return AplicaTemplateHtml(MontaInfoRegistrosContabeisMunicipais(assunto, filtros))
        End Select
    End Function

    ''' <summary>
    ''' Builds one table per budget-change entry that RetornaInfoAlteracaoOrcamentariaTodos lists
    ''' for the legal basis and sequence, under a single heading.
    ''' </summary>
    Private Function MontaInfoAlteracaoOrcamentaria(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaAlteracaoOrcamentariaDAO
        infos.AppendLine(_html.NEGRITO("DADOS DA ALTERAÇÃO ORÇAMENTÁRIA"))
        Dim ListaInfo As New clsListaInfoChaveValor
        ' The container only enumerates entries. The full details of each entry come from a second
        ' query that is keyed by the nrSequencia read from the current row.
        Dim cont As clsContainer = ConsultaDAO.RetornaInfoAlteracaoOrcamentariaTodos(assunto.idFundamentoLegal, assunto.nrSequencia, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ' When the container is empty, only the heading is returned, with no table.
        If Not cont.EOF Then
            Do While Not cont.EOF
                Dim info = ConsultaDAO.RetornaInfoAlteracaoOrcamentaria(assunto.idFundamentoLegal, cont.FieldByName("nrSequencia").AsInteger, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
                ' The same list object is reused for every entry. Clearing it first keeps each
                ' table limited to the current entry's rows.
                ListaInfo.Clear()
                If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
                If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
                ' The "0000" format pads the management unit to four digits, so unit 7 is shown as
                ' 0007 and unit 12345 keeps all five digits.
                ListaInfo.Add("Unidade Gestora:", Format(info.ug, "0000"))
                ListaInfo.Add("Lançamento:", info.Sequencia)
                ListaInfo.Add("Fundamento Legal:", info.nrFundamentoLegal)
                ListaInfo.Add("Despesa:", info.cddespesa)
                ListaInfo.Add("Data do Movimento:", info.dtMovimento)
                ' FmtMoeda turns the raw amount into the currency text shown in the table.
                ListaInfo.Add("Valor:", clsString.FmtMoeda(info.vlMovimento))
                info = Nothing
                infos.AppendLine(_html.TABELA(ListaInfo))
                Select Case assunto.Operacao.Codigo
                    Case Else
                        'Nada
                End Select
                ' Advancing the cursor here is what ends the loop. Without it, EOF never turns
                ' true.
                cont.MoveNext()
            Loop
        End If
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Builds the multi-year plan section, emitting one table for each row that
    ''' RetornaInfoPlanoPlurianualTodos returns for the legal basis.
    ''' </summary>
    Private Function MontaInfoPlanoPlurianual(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaPlanoPlurianualDAO
        infos.AppendLine(_html.NEGRITO("DADOS DO PLANO PLURIANUAL"))
        Dim ListaInfo As New clsListaInfoChaveValor
        Dim cont As clsContainer = ConsultaDAO.RetornaInfoPlanoPlurianualTodos(assunto.idFundamentoLegal)
        If Not cont.EOF Then
            Do While Not cont.EOF
                ' This detail lookup takes only the subject's idFundamentoLegal. It reads nothing
                ' from the current container row.
                Dim info = ConsultaDAO.RetornaInfoPlanoPlurianual(assunto.idFundamentoLegal)
                ListaInfo.Clear()
                If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
                If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
                ListaInfo.Add("Número do Fundamento Legal:", info.NroFundamentoLegal)
                ListaInfo.Add("Ano do Início do PPA:", info.AnoInicioPPA)
                ListaInfo.Add("Ano do Fim do PPA:", info.AnoFinalPPA)
                ListaInfo.Add("Descrição da Ementa:", info.DescricaoEmenta)
                ' A date equal to its type's default, meaning it was never set, is shown as an
                ' empty cell instead of the default value.
                ListaInfo.Add("Data de Envio ao Legislativo:", If(info.DataEnvioLegislativo = Nothing, "", info.DataEnvioLegislativo))
                ' In Visual Basic, the = comparison treats Nothing as equal to an empty string, so
                ' a missing protocol number and an empty one both show as a blank cell.
                ListaInfo.Add("Número Protocolo Legislativo:", If(info.NroProtocoloLegislativo = String.Empty, "", info.NroProtocoloLegislativo))
                info = Nothing

                infos.AppendLine(_html.TABELA(ListaInfo))
                Select Case assunto.Operacao.Codigo
                    Case Else
                        'Nada
                End Select
                cont.MoveNext()
            Loop
        End If
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Builds the fiscal-management section for one year/bimester and municipality, with one table
    ''' per component listed by RetornaInfoGestaoFiscalTodos.
    ''' </summary>
    Private Function MontaInfoGestaoFiscal(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaGestaoFiscalDAO
        infos.AppendLine(_html.NEGRITO("DADOS DA GESTÃO FISCAL"))

        Dim ListaInfo As New clsListaInfoChaveValor
        ' The control and registry codes belong to the whole bimester. They are fetched once,
        ' before the loop, instead of once per component.
        Dim infoControle = ConsultaDAO.RetornaInfoCodigoRetorno(assunto.AnoBimestre, assunto.cdPrefeitura)
        Dim cont As clsContainer = ConsultaDAO.RetornaInfoGestaoFiscalTodos(assunto.AnoBimestre, assunto.cdPrefeitura)
        If Not cont.EOF Then
            Do While Not cont.EOF
                ' The component id read from the current row selects which component's details
                ' fill this table.
                Dim info = ConsultaDAO.RetornaInfoGestaoFiscal(cont.FieldByName("cdGestaoFiscal").AsInteger, assunto.AnoBimestre, assunto.cdPrefeitura)
                ListaInfo.Clear()
                ' With evaluates infoControle once, at the start of the block. Setting the
                ' variable to Nothing inside the block therefore does not disturb the member reads
                ' made within that block.
                With infoControle
                    If Not IsNothing(infoControle) Then
                        If Not String.IsNullOrEmpty(.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, .CodigoControleRetorno)
                        If Not String.IsNullOrEmpty(.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, .CodigoRegistroInfo)
                        ' Clearing the variable means that only the first component's table
                        ' carries the codes. With three components, table one gets the two code
                        ' rows plus four data rows, and tables two and three get just the four
                        ' data rows.
                        infoControle = Nothing
                    End If
                End With
                ListaInfo.Add("Ano/Bimestre: ", info.AnoBimestre)
                ListaInfo.Add("Código do Componente: ", info.cdGestaoFiscal)
                ListaInfo.Add("Descrição: ", info.dsGestaoFiscal)
                ListaInfo.Add("Valor do Componente: ", clsString.FmtMoeda(info.vlrComponente))
                info = Nothing

                infos.AppendLine(_html.TABELA(ListaInfo))
                Select Case assunto.Operacao.Codigo
                    Case Else
                        'Nada
                End Select
                cont.MoveNext()
            Loop
        End If
        Return infos.ToString()
    End Function


    ''' <summary>
    ''' Builds a single summary table of record counts for the month in assunto.MesRegistroContabil,
    ''' using the caller's filters to select the data.
    ''' </summary>
    Private Function MontaInfoRegistrosContabeisMunicipais(assunto As EsfingeAssuntoViewModel, filtros As JALTENOR.CP.Dominio.FiltroEsfinge) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaRegistrosContabeisMunicipaisDAO
        infos.AppendLine(_html.NEGRITO("DADOS DOS REGISTROS CONTÁBEIS MUNICIPAIS EXCETO EMPRESAS E ASSOCIAÇÕES"))

        Dim ListaInfo As New clsListaInfoChaveValor
        ' A single query returns both the codes and all the counts, so this builder runs no loop.
        Dim infoControle As ESfingeInfoRegistrosContabeisMunicipais = ConsultaDAO.RetornaInfoRegistrosContabeisMunicipais(filtros, assunto.MesRegistroContabil)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(infoControle.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, infoControle.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(infoControle.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, infoControle.CodigoRegistroInfo)
        ' The period row shows assunto.MesAnoRegistroContabil as given; it is not taken from the
        ' query result.
        ListaInfo.Add("Ano/Mês", assunto.MesAnoRegistroContabil)
        ListaInfo.Add("Conta Bancaria: ", infoControle.QtdContaBancaria)
        ListaInfo.Add("Dívida: ", infoControle.QtdDivida)
        ListaInfo.Add("Lançamento Contábil Plano Único: ", infoControle.QtdLancamentoContabil)
        ListaInfo.Add("Aplicação Financeira Plano Único: ", infoControle.QtdAplicacaoFinanceira)
        ' Only month 12 adds the bank-balance and bank-reconciliation counts. Month 12 yields
        ' those two extra rows, while month 11 stops after the financial-investment count.
        If assunto.MesRegistroContabil = 12 Then
            ListaInfo.Add("Saldos Bancários: ", infoControle.QtdSaldosBancarios)
            ListaInfo.Add("Conciliação Bancária: ", infoControle.QtdConciliacaoBancaria)
        End If
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows a single commitment, looked up by management unit, commitment number and issue year.
    ''' </summary>
    Private Function MontaInfoEmpenho(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaEmpenhoDAO
        infos.AppendLine(_html.NEGRITO("DADOS DO EMPENHO"))
        Dim ListaInfo As New clsListaInfoChaveValor
        Dim info = ConsultaDAO.RetornaInfoEmpenho(assunto.CodigoUnidadeGestora, assunto.Empenho, assunto.AnoEmissaoEmpenho, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Unidade Gestora:", Format(info.ug, "0000"))
        ' The number and the issue year are joined with a slash, so commitment 45 is shown as 45/
        ' followed by the year.
        ListaInfo.Add("Empenho:", info.nrEmpenho & "/" & info.AnoEmissaoEmpenho)
        ' The code is shown next to the description returned by the shared RetornaTipoLicitacao,
        ' as "code - description".
        ListaInfo.Add("Tipo de Licitação:", info.cdTipoEmpenho & " - " & ConsultaEmpenhoDAO.RetornaTipoLicitacao(info.cdTipoEmpenho))
        ListaInfo.Add("Data de Emissão:", info.dtEmissaoEmpenho)
        ' The supplier code and name are joined the same way, with " - " between them.
        ListaInfo.Add("Credor:", info.cdFornecedor & " - " & info.nmFornecedor)
        ListaInfo.Add("Valor:", clsString.FmtMoeda(info.vlEmpenho))
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows a commitment reversal. It is keyed by management unit and the subject's nrSequencia,
    ''' not by commitment number.
    ''' </summary>
    Private Function MontaInfoEstornoEmpenho(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaEstornoEmpenhoDAO
        infos.AppendLine(_html.NEGRITO("DADOS DO ESTORNO DO EMPENHO"))
        Dim ListaInfo As New clsListaInfoChaveValor
        Dim info = ConsultaDAO.RetornaInfoEstornoEmpenho(assunto.CodigoUnidadeGestora, assunto.nrSequencia, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Unidade Gestora:", Format(info.ug, "0000"))
        ' Here the year after the slash comes from dtAnoEmissao on the reversal record.
        ListaInfo.Add("Empenho:", info.nrEmpenho & "/" & info.dtAnoEmissao)
        ListaInfo.Add("Data de Estorno:", info.dtEstorno)
        ListaInfo.Add("Motivo:", info.dsMotivo)
        ListaInfo.Add("Valor:", clsString.FmtMoeda(info.vlEstorno))
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows a liquidation. It is keyed by management unit, issue year, commitment, sub-commitment
    ''' and movement date.
    ''' </summary>
    Private Function MontaInfoLiquidacao(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaLiquidacaoDAO
        infos.AppendLine(_html.NEGRITO("DADOS DA LIQUIDAÇÃO"))
        Dim ListaInfo As New clsListaInfoChaveValor
        ' The argument order is year then commitment, which differs from RetornaInfoEmpenho, where
        ' the commitment comes before the year.
        Dim info = ConsultaDAO.RetornaInfoLiquidacao(assunto.CodigoUnidadeGestora, assunto.AnoEmissaoEmpenho, assunto.Empenho, assunto.subEmpenho, assunto.DataMovimento, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Unidade Gestora:", Format(info.ug, "0000"))
        ListaInfo.Add("Empenho:", info.nrEmpenho & "/" & info.dtAnoEmissao)
        ListaInfo.Add("Subempenho:", info.nrSubempenho)
        ListaInfo.Add("Data da Liquidação:", info.dtLiquidacao)
        ListaInfo.Add("Valor:", clsString.FmtMoeda(info.vlLiquidacao))
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows a liquidation reversal, located with the same five keys as the liquidation itself.
    ''' </summary>
    Private Function MontaInfoEstornoLiquidacao(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaEstornoLiquidacaoDAO
        infos.AppendLine(_html.NEGRITO("DADOS DO ESTORNO DA LIQUIDAÇÃO"))
        Dim ListaInfo As New clsListaInfoChaveValor
        Dim info = ConsultaDAO.RetornaInfoEstornoLiquidacao(assunto.CodigoUnidadeGestora, assunto.AnoEmissaoEmpenho, assunto.Empenho, assunto.subEmpenho, assunto.DataMovimento, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Unidade Gestora:", Format(info.ug, "0000"))
        ListaInfo.Add("Empenho:", info.nrEmpenho & "/" & info.dtAnoEmissao)
        ListaInfo.Add("Subempenho:", info.nrSubempenho)
        ' Both dates are listed, so the reader can compare the original liquidation date with the
        ' date it was reversed.
        ListaInfo.Add("Data da Liquidação:", info.dtLiquidacao)
        ListaInfo.Add("Data do Estorno:", info.dtEstorno)
        ListaInfo.Add("Valor:", clsString.FmtMoeda(info.vlEstornoLiquidacao))
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows a sub-commitment, located by management unit and the subject's nrSequencia.
    ''' </summary>
    Private Function MontaInfoSubEmpenho(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaSubEmpenhoDAO
        infos.AppendLine(_html.NEGRITO("DADOS DO SUBEMPENHO"))
        Dim ListaInfo As New clsListaInfoChaveValor
        Dim info = ConsultaDAO.RetornaInfoSubEmpenho(assunto.CodigoUnidadeGestora, assunto.nrSequencia, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Unidade Gestora:", Format(info.ug, "0000"))
        ListaInfo.Add("Empenho:", info.nrEmpenho & "/" & info.dtAnoEmissao)
        ListaInfo.Add("Subempenho:", info.nrSubEmpenho)
        ListaInfo.Add("Data da Emissão:", info.dtEmissaoSubEmpenho)
        ListaInfo.Add("Descrição Histórico:", info.dsHistorico)
        ListaInfo.Add("Valor:", clsString.FmtMoeda(info.vlSubEmpenho))
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows a sub-commitment reversal, located by management unit and nrSequencia in the same way
    ''' as the sub-commitment.
    ''' </summary>
    Private Function MontaInfoEstornoSubEmpenho(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaEstornoSubEmpenhoDAO
        infos.AppendLine(_html.NEGRITO("DADOS DO ESTORNO DO SUBEMPENHO"))
        Dim ListaInfo As New clsListaInfoChaveValor
        Dim info = ConsultaDAO.RetornaInfoEstornoSubEmpenho(assunto.CodigoUnidadeGestora, assunto.nrSequencia, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Unidade Gestora:", Format(info.ug, "0000"))
        ListaInfo.Add("Empenho:", info.nrEmpenho & "/" & info.dtAnoEmissao)
        ListaInfo.Add("Subempenho:", info.nrSubEmpenho)
        ListaInfo.Add("Data do Estorno:", info.dtEstornoSubEmpenho)
        ListaInfo.Add("Motivo:", info.dsMotivo)
        ListaInfo.Add("Valor:", clsString.FmtMoeda(info.vlEstornoSubEmpenho))
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows a payment, located by the same five keys as a liquidation: unit, issue year,
    ''' commitment, sub-commitment and movement date.
    ''' </summary>
    Private Function MontaInfoPagamentoEmpenho(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaPagamentoEmpenhoDAO
        infos.AppendLine(_html.NEGRITO("DADOS DO PAGAMENTO DO EMPENHO"))
        Dim ListaInfo As New clsListaInfoChaveValor
        Dim info = ConsultaDAO.RetornaInfoPagamentoEmpenho(assunto.CodigoUnidadeGestora, assunto.AnoEmissaoEmpenho, assunto.Empenho, assunto.subEmpenho, assunto.DataMovimento, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Unidade Gestora:", Format(info.ug, "0000"))
        ListaInfo.Add("Empenho:", info.nrEmpenho & "/" & info.dtAnoEmissao)
        ListaInfo.Add("Subempenho:", info.nrSubEmpenho)
        ListaInfo.Add("Data do Pagamento:", info.dtPagamento)
        ListaInfo.Add("Data do Exigibilidade:", info.dtExigibilidade)
        ' Optional dates still get a row. When a date holds its type's default value, the cell is
        ' left blank instead of showing that default.
        ListaInfo.Add("Data do Justificativa:", If(info.dtPublicacaoJustificativa = Nothing, "", info.dtPublicacaoJustificativa))
        ListaInfo.Add("Prazo Prestação Contas:", If(info.dtPrazoFinalPrestacaoContas = Nothing, "", info.dtPrazoFinalPrestacaoContas))
        ListaInfo.Add("Valor:", clsString.FmtMoeda(info.vlPagamento))
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows a payment reversal, using the five keys that the payment uses.
    ''' </summary>
    Private Function MontaInfoEstornoPagamentoEmpenho(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaEstornoPagamentoEmpenhoDAO
        infos.AppendLine(_html.NEGRITO("DADOS DO ESTORNO DO PAGAMENTO DO EMPENHO"))
        Dim ListaInfo As New clsListaInfoChaveValor
        Dim info = ConsultaDAO.RetornaInfoEstornoPagamentoEmpenho(assunto.CodigoUnidadeGestora, assunto.AnoEmissaoEmpenho, assunto.Empenho, assunto.subEmpenho, assunto.DataMovimento, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Unidade Gestora:", Format(info.ug, "0000"))
        ListaInfo.Add("Empenho:", info.nrEmpenho & "/" & info.dtAnoEmissao)
        ListaInfo.Add("Subempenho:", info.nrSubEmpenho)
        ListaInfo.Add("Data do Pagamento:", info.dtPagamento)
        ListaInfo.Add("Data do Estorno:", info.dtEstornoPagamento)
        ListaInfo.Add("Valor do Estorno:", clsString.FmtMoeda(info.vlEstornoPagamento))
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows the LDO record for the legal basis. Unlike the LOA section, it leaves out optional
    ''' rows entirely when they are unset, instead of showing them blank.
    ''' </summary>
    Private Function MontaInfoLDOLeiDiretrizesOrcamentarias(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaLDOLeiDiretrizesOrcamentariasDAO
        infos.AppendLine(_html.NEGRITO("DADOS DA LDO – LEI DE DIRETRIZES ORÇAMENTÁRIAS"))

        Dim ListaInfo As New clsListaInfoChaveValor
        Dim info = ConsultaDAO.RetornaInfoLDOLeiDiretrizesOrcamentarias(assunto.idFundamentoLegal, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Ano da LDO:", info.dtAnoLDO)
        ListaInfo.Add("Número do Fundamento Legal:", info.nrFundamentoLegal)
        ListaInfo.Add("Descrição da Ementa:", info.dsEmenta)
        ' An unset send date, one equal to its type's default, removes this row from the table.
        If info.dtEnvioLegislativo <> Nothing Then ListaInfo.Add("Data de Envio ao Poder Legislativo:", info.dtEnvioLegislativo)
        ' An empty or missing protocol number likewise removes its row.
        If Not String.IsNullOrEmpty(info.nrProtocoloLegislativo) Then ListaInfo.Add("Número do Protocolo do Legislativo:", info.nrProtocoloLegislativo)
        ' This is the only date in the section formatted with ToShortDateString, so it follows the
        ' current culture's short date pattern and shows no time part.
        If info.dtDevolucaoLegislativo <> Nothing Then ListaInfo.Add("Data de Devolução ao Executivo:", info.dtDevolucaoLegislativo.ToShortDateString)
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows the LOA record. Every row is always present, and unset values appear as blank cells,
    ''' so the table has the same shape for every record.
    ''' </summary>
    Private Function MontaInfoLOALeiOrcamentariaAnual(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaLOALeiOrcamentariaAnualDAO
        infos.AppendLine(_html.NEGRITO("DADOS DA LOA – LEI ORÇAMENTÁRIA ANUAL"))
        Dim ListaInfo As New clsListaInfoChaveValor
        Dim info = ConsultaDAO.RetornaInfoLOALeiOrcamentariaAnual(assunto.idFundamentoLegal, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Ano da LOA:", info.dtAnoLOA)
        ListaInfo.Add("Descrição do Fundamento Legal:", info.dsFundamento)
        ' A date equal to its type's default becomes an empty string, which keeps the row while
        ' leaving the cell blank.
        ListaInfo.Add("Data de Envio ao Poder Legislativo:", If(info.dtEnvioLegislativo <> Nothing, info.dtEnvioLegislativo, ""))
        ' Because <> "" also treats Nothing as empty, a missing protocol number produces a blank
        ' cell in the same way as an empty one.
        ListaInfo.Add("Número do Protocolo do Legislativo:", If(info.nrProtocoloLegislativo <> "", info.nrProtocoloLegislativo, ""))
        ListaInfo.Add("Data de Devolução ao Executivo:", If(info.dtDevolucaoLegislativo <> Nothing, info.dtDevolucaoLegislativo, ""))
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Shows a plan-amendment record as a single table of year, legal-basis number and description.
    ''' </summary>
    Private Function MontaInfoAlteracaoPPAPlanoPlurianual(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaAlteracaoPPAPlanoPlurianualDAO
        infos.AppendLine(_html.NEGRITO("DADOS DA ALTERAÇÃO PPA - PLANO PLURIANUAL"))

        Dim ListaInfo As New clsListaInfoChaveValor
        Dim info = ConsultaDAO.RetornaInfoAlteracaoPPAPlanoPlurianual(assunto.idFundamentoLegal, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ListaInfo.Clear()
        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
        ListaInfo.Add("Ano do PPA:", info.dtAnoPPA)
        ListaInfo.Add("Nº do Fundamento Legal:", info.nrFundamentoLegal)
        ListaInfo.Add("Descrição:", info.descricao)
        info = Nothing
        infos.AppendLine(_html.TABELA(ListaInfo))
        Select Case assunto.Operacao.Codigo
            Case Else
                'Nada
        End Select
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Lists every physical target that was met for the legal basis. Unlike the other multi-record
    ''' builders, it puts all targets into one table.
    ''' </summary>
    Private Function MontaInfoMetaFisicaRealizada(assunto As EsfingeAssuntoViewModel) As String
        Dim infos As Text.StringBuilder = New Text.StringBuilder()
        Dim ConsultaDAO As New ConsultaMetaFisicaRealizadaDAO
        infos.AppendLine(_html.NEGRITO("DADOS DA META FISÍCA REALIZADA"))

        Dim ListaInfo As New clsListaInfoChaveValor
        Dim ListaMetas = ConsultaDAO.RetornaInfoMetaFisicaRealizada(assunto.idFundamentoLegal, assunto.Operacao.Codigo = ESfingeConstantes.enuTipoOperacao.Alteração)
        ' The list is cleared once, before the loop, because the rows of every target accumulate
        ' into the same table.
        ListaInfo.Clear()
        For Each info In ListaMetas
            If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then ListaInfo.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
            If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then ListaInfo.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)
            ListaInfo.Add("Ano do Início do PPA:", info.AnoInicio)
            ListaInfo.Add("Ano da Realização:", info.AnoRealizacao)
            ListaInfo.Add("Tipo de Ação:", info.DescricaoAcao)
            ListaInfo.Add("Código da Ação:", info.CodigoAcao)
            ListaInfo.Add("Descrição da Unidade de Medida:", info.DescricaoQuantidade)
            ListaInfo.Add("Quantidade Realizada:", info.QuantidadeRealizada)
            ' A blank row separates one target from the next. Two targets without codes produce 2
            ' × 6 data rows plus 2 spacer rows, for 14 rows in total.
            ListaInfo.Add(" ", " ")
        Next
        ' When the query returns no targets, TABELA receives an empty list and the output holds
        ' only the heading plus that table.
        infos.AppendLine(_html.TABELA(ListaInfo))
        Return infos.ToString()
    End Function

    ''' <summary>
    ''' Wraps a body fragment in a minimal document with a light grey background. The fragment is
    ''' inserted between the body tags without any change.
    ''' </summary>
    Private Function AplicaTemplateHtml(ByVal corpoHtml As String) As String

        Return "<html>" &
                  "<head>" &
                    "<style>" &
                      "body {" &
                        "background-color: #F3F3F3;" &
                      "}" &
                    "</style>" &
                "</head>" &
                "<body>" & corpoHtml & "</body>" &
                "</html>"
    End Function

    ''' <summary>
    ''' One label/value row of a rendered table. The constructor takes the two texts in the order
    ''' label, then value.
    ''' </summary>
    Public Class clsInfoChaveValor


        Public Sub New(ByVal chave As String, ByVal valor As String)

            Me.Chave = chave
            Me.Valor = valor

        End Sub

        ''' <summary>
        ''' The two attributes give both columns an empty header. They pair width 20 and right
        ''' alignment for the label with width 80 and left alignment for the value.
        ''' </summary>
        <AttributeNomeColunaTabelaHtml("", 20, Windows.Forms.HorizontalAlignment.Right)>
        Public Property Chave As String

        <AttributeNomeColunaTabelaHtml("", 80, Windows.Forms.HorizontalAlignment.Left)>
        Public Property Valor As String


    End Class

    ''' <summary>
    ''' Row collection that the builders fill and then pass to TABELA. It adds only a shorthand for
    ''' appending a label/value pair.
    ''' </summary>
    Public Class clsListaInfoChaveValor
        Inherits List(Of clsInfoChaveValor)

        ''' <summary>
        ''' Overloads keeps List's own Add available alongside this two-string form.
        ''' </summary>
        Public Overloads Sub Add(ByVal chave As String, ByVal valor As String)
            ' The argument is a clsInfoChaveValor, so this call resolves to List's Add and does
            ' not recurse into this method.
            Me.Add(New clsInfoChaveValor(chave, valor))
        End Sub

    End Class
End Class
