' Builds SELECT statements as strings, one function per report dataset, and returns them for the
' caller to run; none of the functions touches the database itself. Four functions assemble their
' text in the shared global glbSQL, so each call replaces whatever query was left there. The two
' pregão functions return one concatenated literal and leave glbSQL alone. Untyped parameters are
' folded in through Val or quote-doubling, typed ones through CStr. On any exception the user sees
' a translated message through supSMsgBox and the function returns Nothing.
Imports SULibrary.modSulib
Imports SULibrary.modSUSQL
Imports SUControls
Imports [AS].Grid
Imports LC.Resources.resGlobal
Imports LC.Resources.resSulib

Public Module modLCWORD

    ''' <summary>
    ''' Lists the habilitação documents required for a given year, each labelled with its category
    ''' name and ordered by category code.
    ''' </summary>
    Public Function funSnapshot_Chamamento(pardtAno) As String
        Try

            ' When glbPlataforma is 3 the label comes from DECODE; otherwise it comes from a chain
            ' of nested IIf. Both branches map codes 1 to 5 to the same labels and any other code
            ' to 'Outras Comprovações', so a new category has to be added to both.
            If glbPlataforma = 3 Then
                glbSQL = "SELECT DECODE(Habilitacao.tpHabilitacao, "
                glbSQL = glbSQL & " 1, 'Identidade',"
                glbSQL = glbSQL & " 2, 'Jurídica',"
                glbSQL = glbSQL & " 3, 'Qualificação Técnica',"
                glbSQL = glbSQL & " 4, 'Econômica Financeira',"
                glbSQL = glbSQL & " 5, 'Regularidade Fiscal',"
                glbSQL = glbSQL & " 'Outras Comprovações') AS TipoHabilitacao,"
            Else
                glbSQL = "SELECT IIf(Habilitacao.tpHabilitacao = 1, 'Identidade', "
                glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao = 2, 'Jurídica', "
                glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao = 3, 'Qualificação Técnica', "
                glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao = 4, 'Econômica Financeira',  "
                glbSQL = glbSQL & " IIf(Habilitacao.tpHabilitacao = 5, 'Regularidade Fiscal',  "
                glbSQL = glbSQL & " 'Outras Comprovações'))))) AS TipoHabilitacao,"
            End If

            glbSQL = glbSQL & " Habilitacao.cdHabilitacao, Habilitacao.dsHabilitacao, "
            glbSQL = glbSQL & " Habilitacao.daHabilitacao  FROM Habilitacao, DocumentosExigidos"
            ' Val reads only leading digits, so "2023abc" becomes 2023 and a non-numeric argument
            ' becomes 0. The WHERE clause therefore always receives a number.
            glbSQL = glbSQL & " WHERE DocumentosExigidos.dtAnoProcesso =" & Val(pardtAno)
            ' Only DocumentosExigidos rows stored under process number 0 and process type 0 for
            ' the year are read. The joins on both cdHabilitacao and tpHabilitacao are needed
            ' because a habilitação is identified by the pair.
            glbSQL = glbSQL & " AND DocumentosExigidos.nrProcesso = 0"
            glbSQL = glbSQL & " and DocumentosExigidos.cdTipoProcesso = 0"
            glbSQL = glbSQL & " and DocumentosExigidos.cdHabilitacao = Habilitacao.cdHabilitacao"
            glbSQL = glbSQL & " and DocumentosExigidos.tpHabilitacao = Habilitacao.tpHabilitacao"
            glbSQL = glbSQL & " ORDER BY Habilitacao.tpHabilitacao"

            Return glbSQL
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function
    ''' <summary>
    ''' Returns the commission rows for one portaria number, adding a readable commission-type label
    ''' in front of all Comissao columns.
    ''' </summary>
    Public Function funSnapshot_Comissao(pnrPortariaComissao) As String
        Try

            ' Resetting to Nothing lets the &= chain start from empty text, because VB
            ' concatenates Nothing as an empty string.
            glbSQL = Nothing

            ' The CASE has no ELSE, so a type code outside E, P, S, G, A, O and C gives a NULL
            ' dsTipoComissao.
            glbSQL &= " SELECT CASE "
            glbSQL &= "      WHEN inTipoComissao = 'E' "
            glbSQL &= "         THEN 'Especial' "
            glbSQL &= "      WHEN inTipoComissao = 'P' "
            glbSQL &= "         THEN 'Permanente' "
            glbSQL &= "      WHEN inTipoComissao = 'S' "
            glbSQL &= "         THEN 'Servidor Designado' "
            glbSQL &= "      WHEN inTipoComissao = 'G' "
            glbSQL &= "         THEN 'Pregoeiro' "
            glbSQL &= "      WHEN inTipoComissao = 'A' "
            glbSQL &= "         THEN 'Leiloeiro Administrativo' "
            glbSQL &= "      WHEN inTipoComissao = 'O' "
            glbSQL &= "         THEN 'Leiloeiro Oficial' "
            glbSQL &= "      WHEN inTipoComissao = 'C' "
            glbSQL &= "         THEN 'Agente de Contratação' "
            glbSQL &= "      END AS dsTipoComissao "
            ' The portaria number is wrapped in double quotes and each embedded double quote is
            ' doubled, so 12"A becomes "12""A".
            glbSQL &= " ,COMISSAO.* from Comissao Where nrPortariaComissao = """ & Convert.ToString(pnrPortariaComissao).Replace("""", """""") & """"

            Return glbSQL
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the CondicaoPagamento row whose code equals Val of the argument; non-numeric input
    ''' becomes code 0.
    ''' </summary>
    Public Function funSnapshot_CondicaoPagamento(pcdCondicaoPagamento) As String

        Try

            glbSQL = " SELECT * FROM CondicaoPagamento where "
            glbSQL = glbSQL & " cdCondicaoPagamento = " & Val(pcdCondicaoPagamento)

            Return glbSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Returns every bid of a pregão process outside negotiation (IDNEGOCIACAO = 0), one row per
    ''' bid. Each row carries the supplier, product and unit, and rows are ordered by lot, item,
    ''' round and then descending value.
    ''' </summary>
    Public Function funSnapshot_RodadaLance(parAnoProcesso As Short,
                              parTipoProcesso As Short,
                              parNumeroProcesso As Integer) As String

        Try


            ' SEQUENCIA_LANCE numbers the bids within each lot and item from the highest value
            ' down. PERCENTUAL_LANCE_ANTERIOR takes one bid from the same or an earlier round that
            ' is valued above this one and computes 100 minus higher/current*100. With a current
            ' bid of 90 and a higher bid of 100, the result is 100 - 111.11 = -11.11. If no higher
            ' bid exists it gives 100, and it gives 0 when the bid is not positive.
            Return "" &
"
 SELECT PREGAOLANCESTEMP.CDFORNECEDOR, " &
"
    FORNECEDOR.NMFORNECEDOR, " &
"
    PREGAOLANCESTEMP.LOTE, " &
"
    PREGAOLANCESTEMP.NRITEM, " &
"
    PRODUTO.DAMATERIAL, " &
"
    UNIDADEMEDIDA.SGUNIDADEMEDIDA, " &
"
    PREGAOLANCESTEMP.NRLANCE AS RODADA, " &
"
    ( " &
"
       ROW_NUMBER() OVER ( " &
"
          PARTITION BY PREGAOLANCESTEMP.LOTE, " &
"
          PREGAOLANCESTEMP.NRITEM ORDER BY PREGAOLANCESTEMP.LOTE, " &
"
             PREGAOLANCESTEMP.NRITEM, " &
"
             PREGAOLANCESTEMP.VLLANCE DESC " &
"
          ) " &
"
       ) AS SEQUENCIA_LANCE, " &
"
    PREGAOLANCESTEMP.VLLANCE AS VALOR_UNITARIO_LANCE, " &
"
    ( " &
"
       IIF(PREGAOLANCESTEMP.VLLANCE <= 0, 0, ROUND(100 - COALESCE(( " &
"
                   SELECT TOP 1 X.VLLANCE " &
"
                   FROM PREGAOLANCESTEMP X " &
"
                   WHERE X.DTANOPROCESSO = PREGAOLANCESTEMP.DTANOPROCESSO " &
"
                      AND X.CDTIPOPROCESSO = PREGAOLANCESTEMP.CDTIPOPROCESSO " &
"
                      AND X.NRPROCESSO = PREGAOLANCESTEMP.NRPROCESSO " &
"
                      AND X.LOTE = PREGAOLANCESTEMP.LOTE " &
"
                      AND X.NRITEM = PREGAOLANCESTEMP.NRITEM " &
"
                      AND X.NRLANCE <= PREGAOLANCESTEMP.NRLANCE " &
"
                      AND X.VLLANCE > PREGAOLANCESTEMP.VLLANCE " &
"
                   ), 0) / PREGAOLANCESTEMP.VLLANCE * 100, 2)) " &
"
       ) AS PERCENTUAL_LANCE_ANTERIOR, " &
"
    ( " &
"
       IIF(COALESCE(PREGAOLANCESTEMP.VLLANCE, 0) <= 0, 0, IIF(COALESCE(ITEMOBJETO.VLCOTACAOITEM, 0) <= 0, 0, ROUND(COALESCE(( " &
"
                      SELECT X.VLLANCE " &
"
                      FROM PREGAOLANCESTEMP X " &
"
                      WHERE X.DTANOPROCESSO = PREGAOLANCESTEMP.DTANOPROCESSO " &
"
                         AND X.CDTIPOPROCESSO = PREGAOLANCESTEMP.CDTIPOPROCESSO " &
"
                         AND X.NRPROCESSO = PREGAOLANCESTEMP.NRPROCESSO " &
"
                         AND X.LOTE = PREGAOLANCESTEMP.LOTE " &
"
                         AND X.CDFORNECEDOR = PREGAOLANCESTEMP.CDFORNECEDOR " &
"
                         AND X.NRITEM = PREGAOLANCESTEMP.NRITEM " &
"
                         AND X.NRLANCE = PREGAOLANCESTEMP.NRLANCE " &
"
                      ), 0) * 100 / ITEMOBJETO.VLCOTACAOITEM - 100, 2))) " &
"
       ) AS PERCENTUAL_VALOR_REFERENCIA, " &
"
    ( " &
"
       ROUND(( " &
"
             SELECT TOP 1 PROPOSTA.QTITEMPROPOSTA " &
"
             FROM PROPOSTA " &
"
             WHERE PROPOSTA.DTANOPROCESSO = PREGAOLANCESTEMP.DTANOPROCESSO " &
"
                AND PROPOSTA.CDTIPOPROCESSO = PREGAOLANCESTEMP.CDTIPOPROCESSO " &
"
                AND PROPOSTA.NRPROCESSO = PREGAOLANCESTEMP.NRPROCESSO " &
"
                AND PROPOSTA.LOTE = PREGAOLANCESTEMP.LOTE " &
"
                AND PROPOSTA.NRITEMPROPOSTA = PREGAOLANCESTEMP.NRITEM " &
"
                AND PROPOSTA.CDFORNECEDOR = PREGAOLANCESTEMP.CDFORNECEDOR " &
"
             ) * PREGAOLANCESTEMP.VLLANCE, 2) " &
"
       ) AS VALOR_TOTAL_ITEM_LANCE, " &
"
    CASE  " &
"
       WHEN PREGAOLANCESTEMP.INVENCEDOR = 0 " &
"
          THEN 'Não' " &
"
       ELSE 'Sim' " &
"
       END AS VENCEDOR " &
"
 FROM PREGAOLANCESTEMP " &
"
 INNER JOIN ITEMOBJETO ON ITEMOBJETO.DTANOPROCESSO = PREGAOLANCESTEMP.DTANOPROCESSO " &
"
    AND ITEMOBJETO.CDTIPOPROCESSO = PREGAOLANCESTEMP.CDTIPOPROCESSO " &
"
    AND ITEMOBJETO.NRPROCESSO = PREGAOLANCESTEMP.NRPROCESSO " &
"
    AND ITEMOBJETO.LOTE = PREGAOLANCESTEMP.LOTE " &
"
    AND ITEMOBJETO.NRITEM = PREGAOLANCESTEMP.NRITEM " &
"
 INNER JOIN PRODUTO ON PRODUTO.CDMATERIAL = ITEMOBJETO.CDMATERIAL " &
"
 INNER JOIN UNIDADEMEDIDA ON UNIDADEMEDIDA.CDUNIDADEMEDIDA = PRODUTO.CDUNIDADEMEDIDA " &
"
 INNER JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PREGAOLANCESTEMP.CDFORNECEDOR " &
"
 WHERE PREGAOLANCESTEMP.DTANOPROCESSO = " & CStr(parAnoProcesso) &
"
    AND PREGAOLANCESTEMP.CDTIPOPROCESSO = " & CStr(parTipoProcesso) &
"
    AND PREGAOLANCESTEMP.NRPROCESSO = " & parNumeroProcesso &
"
    AND PREGAOLANCESTEMP.IDNEGOCIACAO = 0" &
"
 ORDER BY PREGAOLANCESTEMP.LOTE, " &
"
    PREGAOLANCESTEMP.NRITEM, " &
"
    PREGAOLANCESTEMP.NRLANCE, " &
"
    PREGAOLANCESTEMP.VLLANCE DESC "

        Catch ex As Exception

            ' After the message the function returns Nothing, so callers get no SQL text on
            ' failure.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Function

    ''' <summary>
    ''' Lists the winning proposals (INVENCEDOR = 'S') of one process per lot and item. Each row
    ''' carries quantities, the reference and unit prices, the adjudicated total and the supplier's
    ''' identifying document.
    ''' </summary>
    Public Function funSnapshot_ResultadoAposNegociacao(parAnoProcesso As Short,
                              parTipoProcesso As Short,
                              parNumeroProcesso As Integer) As String

        Try

            ' VALOR_TOTAL sums round(QTITEMADJUDICADO * price, 2), with a NULL price counted as 0.
            ' The GROUP BY lists every selected column, so rows merge only when they agree in all
            ' of them; for example 3 units at 10.005 give 30.02. DOCUMENTO_FORNECEDOR uses
            ' NRCGCCPF when INPESSOAFISICAJURIDICA is below 3 and NRDOCUMENTOESTRANGEIRO
            ' otherwise. STR(...,25,0) with LTRIM prints the number as plain digits with no
            ' decimals or leading blanks.
            Return "" &
"
 SELECT PROPOSTA.LOTE, " &
"
    PROPOSTA.NRITEMPROPOSTA NRITEM, " &
"
    PROPOSTA.MARCAITEMPROPOSTA, " &
"
    PRODUTO.DAMATERIAL, " &
"
    UNIDADEMEDIDA.SGUNIDADEMEDIDA, " &
"
    PROPOSTA.QTITEMPROPOSTA, " &
"
    PROPOSTA.QTITEMADJUDICADO, " &
"
    ITEMOBJETO.VLCOTACAOITEM VALOR_REFERENCIA, " &
"
    PROPOSTA.VLCOTACAOPROPOSTA VALOR_UNITARIO, " &
"
    SUM(ROUND(PROPOSTA.QTITEMADJUDICADO * COALESCE(PROPOSTA.VLCOTACAOPROPOSTA, 0), 2)) AS VALOR_TOTAL, " &
"
    PROPOSTA.CDFORNECEDOR, " &
"
    FORNECEDOR.NMFORNECEDOR, " &
"
    CASE  " &
"
       WHEN CAST(FORNECEDOR.INPESSOAFISICAJURIDICA AS INT) < 3 " &
"
          THEN LTRIM(STR(FORNECEDOR.NRCGCCPF, 25, 0)) " &
"
       ELSE CAST(FORNECEDOR.NRDOCUMENTOESTRANGEIRO AS VARCHAR) " &
"
       END AS DOCUMENTO_FORNECEDOR " &
"
 FROM PROPOSTA " &
"
 INNER JOIN ITEMOBJETO ON PROPOSTA.NRITEMPROPOSTA = ITEMOBJETO.NRITEM " &
"
    AND PROPOSTA.LOTE = ITEMOBJETO.LOTE " &
"
    AND PROPOSTA.NRPROCESSO = ITEMOBJETO.NRPROCESSO " &
"
    AND PROPOSTA.CDTIPOPROCESSO = ITEMOBJETO.CDTIPOPROCESSO " &
"
    AND PROPOSTA.DTANOPROCESSO = ITEMOBJETO.DTANOPROCESSO " &
"
 INNER JOIN PRODUTO ON ITEMOBJETO.CDMATERIAL = PRODUTO.CDMATERIAL " &
"
 INNER JOIN UNIDADEMEDIDA ON UNIDADEMEDIDA.CDUNIDADEMEDIDA = PRODUTO.CDUNIDADEMEDIDA " &
"
 INNER JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PROPOSTA.CDFORNECEDOR " &
"
 WHERE PROPOSTA.DTANOPROCESSO = " & CStr(parAnoProcesso) &
"
    AND PROPOSTA.CDTIPOPROCESSO = " & CStr(parTipoProcesso) &
"
    AND PROPOSTA.NRPROCESSO = " & parNumeroProcesso &
"
    AND PROPOSTA.INVENCEDOR = 'S' " &
"
 GROUP BY PROPOSTA.LOTE, " &
"
    PROPOSTA.NRITEMPROPOSTA, " &
"
    PRODUTO.DAMATERIAL, " &
"
    UNIDADEMEDIDA.SGUNIDADEMEDIDA, " &
"
    PROPOSTA.QTITEMPROPOSTA, " &
"
    PROPOSTA.QTITEMADJUDICADO, " &
"
    ITEMOBJETO.VLCOTACAOITEM, " &
"
    PROPOSTA.VLCOTACAOPROPOSTA, " &
"
    PROPOSTA.CDFORNECEDOR, " &
"
    FORNECEDOR.NMFORNECEDOR, " &
"
    FORNECEDOR.INPESSOAFISICAJURIDICA, " &
"
    FORNECEDOR.NRCGCCPF, " &
"
    FORNECEDOR.NRDOCUMENTOESTRANGEIRO, " &
"
    PROPOSTA.MARCAITEMPROPOSTA " &
"
 ORDER BY PROPOSTA.LOTE, " &
"
    PROPOSTA.NRITEMPROPOSTA "


        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Function

    ''' <summary>
    ''' Returns all ContaCorrenteFornecedor rows for the supplier code, passed through Val, so
    ''' non-numeric input queries code 0.
    ''' </summary>
    Public Function funSnapshot_ContaFornecedor(pFornecedor) As String
        Try
            glbSQL = "SELECT * FROM ContaCorrenteFornecedor"
            glbSQL = glbSQL & " WHERE cdFornecedor = " & Val(pFornecedor)
            Return glbSQL
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function

End Module
