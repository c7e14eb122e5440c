' Builds SQL text for report snapshots of a contract, a process's invited bidders, its
' disqualified bidders and its deserted record, and returns that text without running it. Each
' function writes into the shared global glbSQL and returns it, so a caller must take the returned
' string before any other call overwrites glbSQL. The contract and disqualification builders first
' run a lookup through supCreateRecordset against glbDatabase/glbDataBaseODBC, and build the final
' statement only when that call returns -1. Exceptions are caught and passed to supSMsgBox with
' the translated VB.Err text, after which the function returns Nothing.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXPORT

Partial Public Module modLCWORD

    ''' <summary>
    ''' pCdUnidadeGestora defaults to -1, and any negative value leaves out every management-unit
    ''' filter, so the contract is matched by year and number alone. If the lookup's return is not
    ''' -1, or an exception is caught, the result is Nothing instead of SQL.
    ''' </summary>
    Public Function funSnapshot_Contrato(pDtAnoContrato As Short, pNrContrato As Integer, Optional ByVal pCdUnidadeGestora As Short = -1) As String

        Dim rs As DAORecordset
        Dim vlCPFCNPJ As String = ""

        Try
            ' The first query only fetches the contract's nrCNPJCPF; that value decides which of
            ' the two final statements is built and which representative row is joined.
            glbSQL = "select nrCNPJCPF"
            glbSQL = glbSQL & " from Contrato"
            glbSQL = glbSQL & " where dtAnoInstrumentoContratual = " & pDtAnoContrato
            glbSQL = glbSQL & " and nrInstrumentoContratual = " & pNrContrato

            If pCdUnidadeGestora >= 0 Then

                glbSQL = glbSQL & " and cdUnidadeGestora = " & pCdUnidadeGestora

            End If

            If supCreateRecordset(glbSQL, _
                                  Nothing, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.RSConsulta, _
                                  glbPlataforma, _
                                  rs) = -1 Then

                ' Reset so a missing row, a null value or a non-positive value all leave the empty
                ' string, which Val turns into 0 and sends to the fallback branch.
                vlCPFCNPJ = ""

                If Not rs.EOF Then

                    ' The value is copied only when it is non-null and greater than zero;
                    ' otherwise the contract is treated as having no linked representative.
                    If Not IsNull(rs("nrCNPJCPF").Value) And rs("nrCNPJCPF").Value > 0 Then

                        vlCPFCNPJ = rs("nrCNPJCPF").Value

                    End If

                End If

                ' The recordset is closed here, before the second statement is built, because its
                ' only job was to supply vlCPFCNPJ.
                rs.Close()

                ' A positive document number selects the branch that reads representative data
                ' from the Representante table; otherwise the names, RG and CPF stored on Contrato
                ' itself are used.
                If Val(vlCPFCNPJ) > 0 Then

                    glbSQL = "select C.dtAnoInstrumentoContratual, C.nrInstrumentoContratual, R.nmRepresentante as nmRepresentanteContratada, C.dtOrdemServico, "
                    glbSQL = glbSQL & "         C.dtAssinaturaContratada, C.dtRescisao, C.dsMotivo, C.dtLimite, R.nrIdentidade as nrRGContratada, C.dsPenalidade, C.dtExpiracao,"
                    ' Formats the representative's document as text. Type '1' is padded to 11
                    ' digits as a CPF: 12345678901 gives 123.456.789-01, and 1234567 is padded to
                    ' 00001234567 and gives 000.012.345-67.
                    glbSQL = glbSQL & "         CASE WHEN R.inPessoaFisicaJuridica = '1' THEN"
                    glbSQL = glbSQL & "         SUBSTRING ("
                    glbSQL = glbSQL & "             REPLICATE ('0', 11 - LEN(CAST(R.NRCNPJCPF AS BIGINT))) +"
                    glbSQL = glbSQL & "             CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ), 1 , 3 )"
                    glbSQL = glbSQL & "         + '.' + SUBSTRING ("
                    glbSQL = glbSQL & "                         REPLICATE ('0', 11 - LEN(CAST(R.NRCNPJCPF AS BIGINT))) +"
                    glbSQL = glbSQL & "                         CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ), 4 , 3 )"
                    glbSQL = glbSQL & "         + '.' + SUBSTRING ("
                    glbSQL = glbSQL & "                         REPLICATE ('0', 11 - LEN(CAST(R.NRCNPJCPF AS BIGINT))) +"
                    glbSQL = glbSQL & "                         CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 7 , 3 )"
                    glbSQL = glbSQL & "         + '-' + SUBSTRING ("
                    glbSQL = glbSQL & "                         REPLICATE ('0', 11 - LEN(CAST(R.NRCNPJCPF AS BIGINT))) +"
                    glbSQL = glbSQL & "                         CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ), 10, 2 )"
                    ' Any other person type is padded to 14 digits as a CNPJ, using substrings at
                    ' 1,2 / 3,3 / 6,3 / 9,4 / 13,2, so 12345678000195 gives 12.345.678/0001-95.
                    glbSQL = glbSQL & "         ELSE"
                    glbSQL = glbSQL & "         SUBSTRING ("
                    glbSQL = glbSQL & "             REPLICATE ('0', 14 - LEN(CAST(R.NRCNPJCPF AS BIGINT)))  +"
                    glbSQL = glbSQL & "             CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 1 , 2 )"
                    glbSQL = glbSQL & "         + '.' + SUBSTRING ("
                    glbSQL = glbSQL & "                     REPLICATE ('0', 14 - LEN(CAST(R.NRCNPJCPF AS BIGINT)))  +"
                    glbSQL = glbSQL & "                     CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 3 , 3 )"
                    glbSQL = glbSQL & "         + '.' + SUBSTRING ("
                    glbSQL = glbSQL & "                     REPLICATE ('0', 14 - LEN(CAST(R.NRCNPJCPF AS BIGINT)))  +"
                    glbSQL = glbSQL & "                     CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 6 , 3 )"
                    glbSQL = glbSQL & "         + '/' + SUBSTRING ("
                    glbSQL = glbSQL & "                     REPLICATE ('0', 14 - LEN(CAST(R.NRCNPJCPF AS BIGINT)))  +"
                    glbSQL = glbSQL & "                     CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 9 , 4 )"
                    glbSQL = glbSQL & "         + '-' + SUBSTRING ("
                    glbSQL = glbSQL & "                     REPLICATE ('0', 14 - LEN(CAST(R.NRCNPJCPF AS BIGINT)))  +"
                    glbSQL = glbSQL & "                     CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 13 , 2 )"
                    glbSQL = glbSQL & "         END AS nrCPFContratada"

                    ' The correlated total rounds each item's quantity times unit price to 2
                    ' decimals before summing, so two items of 1 × 0.005 give 0.01 + 0.01 = 0.02.
                    ' COALESCE makes a contract with no items total 0 rather than null.
                    glbSQL = glbSQL & " ,(SELECT COALESCE(SUM(ROUND(QT_ITEM * VL_UNITARIO,2)), 0) AS TOTAL_CONTRATO"
                    glbSQL = glbSQL & "  FROM CONTRATO_ITEM"
                    glbSQL = glbSQL & "  WHERE DT_ANO_INSTRUMENTO_CONTRATUAL = " & pDtAnoContrato
                    ' The item table names its unit column CD_UG, and the same optional filter
                    ' applies, so the total covers the same unit as the outer query.
                    If pCdUnidadeGestora >= 0 Then
                        glbSQL = glbSQL & " AND CD_UG = " & pCdUnidadeGestora
                    End If
                    glbSQL = glbSQL & "  AND NR_INSTRUMENTO_CONTRATUAL = " & pNrContrato & " ) as ValorContrato"

                    glbSQL = glbSQL & " ,I.DS_OBSERVACAO "

                    glbSQL = glbSQL & " FROM Contrato C "
                    ' All three joins here are inner, so the statement yields no row when the
                    ' instrument, the supplier link or a matching representative is missing.
                    glbSQL = glbSQL & " inner join InstrumentoContratual I on(I.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
                    glbSQL = glbSQL & "                                   and I.nrInstrumentoContratual = C.nrInstrumentoContratual"
                    glbSQL = glbSQL & "                                   and I.cdUnidadeGestora = C.cdUnidadeGestora)"
                    glbSQL = glbSQL & " inner join FornecedorRepresentante F on(F.cdFornecedor = I.cdFornecedor)"
                    glbSQL = glbSQL & " inner join Representante R on(R.cdRepresentante = F.cdRepresentante"
                    ' The representative is limited to the one whose nrCNPJCPF equals the number
                    ' read from the contract. Without this, every representative of the supplier
                    ' would produce its own row.
                    glbSQL = glbSQL & "                           and R.nrCNPJCPF = " & vlCPFCNPJ & ")"
                    glbSQL = glbSQL & " where C.dtAnoInstrumentoContratual = " & pDtAnoContrato
                    glbSQL = glbSQL & " and C.nrInstrumentoContratual = " & pNrContrato

                    If pCdUnidadeGestora >= 0 Then

                        glbSQL = glbSQL & " and C.cdUnidadeGestora = " & pCdUnidadeGestora

                    End If
                Else
                    ' The fallback reads the representative fields from Contrato and always
                    ' formats nrCPFContratada as an 11-digit CPF, with no CNPJ case.
                    glbSQL = "select C.dtAnoInstrumentoContratual, C.nrInstrumentoContratual, C.nmRepresentanteContratada, C.dtOrdemServico, "
                    glbSQL = glbSQL & "         C.dtAssinaturaContratada, C.dtRescisao, C.dsMotivo, C.dtLimite, C.nrRGContratada, C.dsPenalidade, C.dtExpiracao,"
                    glbSQL = glbSQL & "         SUBSTRING ("
                    glbSQL = glbSQL & "             REPLICATE ('0', 11 - LEN(CAST(C.nrCPFContratada AS BIGINT))) +"
                    glbSQL = glbSQL & "             CAST ( abs(cast (C.nrCPFContratada as bigint)) AS VARCHAR ( 14 ) ), 1 , 3 )"
                    glbSQL = glbSQL & "         + '.' + SUBSTRING ("
                    glbSQL = glbSQL & "                         REPLICATE ('0', 11 - LEN(CAST(C.nrCPFContratada AS BIGINT))) +"
                    glbSQL = glbSQL & "                         CAST ( abs(cast (C.nrCPFContratada as bigint)) AS VARCHAR ( 14 ) ), 4 , 3 )"
                    glbSQL = glbSQL & "         + '.' + SUBSTRING ("
                    glbSQL = glbSQL & "                         REPLICATE ('0', 11 - LEN(CAST(C.nrCPFContratada AS BIGINT))) +"
                    glbSQL = glbSQL & "                         CAST ( abs(cast (C.nrCPFContratada as bigint)) AS VARCHAR ( 14 ) ) , 7 , 3 )"
                    glbSQL = glbSQL & "         + '-' + SUBSTRING ("
                    glbSQL = glbSQL & "                         REPLICATE ('0', 11 - LEN(CAST(C.nrCPFContratada AS BIGINT))) +"
                    glbSQL = glbSQL & "                         CAST ( abs(cast (C.nrCPFContratada as bigint)) AS VARCHAR ( 14 ) ), 10, 2 ) as nrCPFContratada"

                    glbSQL = glbSQL & " ,(SELECT COALESCE(SUM(ROUND(QT_ITEM * VL_UNITARIO,2)), 0) AS TOTAL_CONTRATO"
                    glbSQL = glbSQL & "  FROM CONTRATO_ITEM"
                    glbSQL = glbSQL & "  WHERE DT_ANO_INSTRUMENTO_CONTRATUAL = " & pDtAnoContrato
                    If pCdUnidadeGestora >= 0 Then
                        glbSQL = glbSQL & " AND CD_UG = " & pCdUnidadeGestora
                    End If
                    glbSQL = glbSQL & "  AND NR_INSTRUMENTO_CONTRATUAL = " & pNrContrato & " ) as ValorContrato"

                    glbSQL = glbSQL & " ,I.DS_OBSERVACAO "

                    glbSQL = glbSQL & " FROM Contrato C "
                    ' A LEFT join keeps the contract row even when no InstrumentoContratual
                    ' matches, in which case DS_OBSERVACAO comes back null.
                    glbSQL = glbSQL & " LEFT join InstrumentoContratual I on(I.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
                    glbSQL = glbSQL & "                                   and I.nrInstrumentoContratual = C.nrInstrumentoContratual"
                    glbSQL = glbSQL & "                                   and I.cdUnidadeGestora = C.cdUnidadeGestora)"
                    glbSQL = glbSQL & " WHERE C.dtAnoInstrumentoContratual = " & pDtAnoContrato
                    glbSQL = glbSQL & "   AND C.nrInstrumentoContratual = " & pNrContrato

                    If pCdUnidadeGestora >= 0 Then

                        glbSQL = glbSQL & " AND C.cdUnidadeGestora = " & pCdUnidadeGestora

                    End If
                End If

                ' Only the SQL text is returned; the caller runs it.
                Return glbSQL

            End If

        Catch ex As Exception

            ' The translated error is shown, and since the Try block never reached Return, the
            ' function yields Nothing.
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Parameters and return are untyped, so they are Object, and the values are joined into the
    ''' SQL with their default string form.
    ''' </summary>
    Public Function funSnapshot_Convidados(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso)
        Try
            glbSQL = "SELECT Proponente.cdFornecedor, Fornecedor.nmFornecedor, Fornecedor.nmFantasia, "
            ' When nrDocumentoEstrangeiro is '0' the domestic number is shown through STR(…,14),
            ' right-aligned in 14 characters; otherwise the foreign document text is used.
            glbSQL = glbSQL & " CASE WHEN Fornecedor.nrDocumentoEstrangeiro = '0' THEN STR(Fornecedor.nrCGCCPF,14)"
            glbSQL = glbSQL & "   ELSE Fornecedor.nrDocumentoEstrangeiro END as ecvCGCCPF, "
            ' Person types 1, 2 and 3 map to their labels, and any other value, null included,
            ' falls to the ELSE label.
            glbSQL = glbSQL & " CASE WHEN Fornecedor.inPessoaFisicaJuridica = 1 THEN 'Física'"
            glbSQL = glbSQL & " WHEN Fornecedor.inPessoaFisicaJuridica = 2 THEN 'Jurídica'"
            glbSQL = glbSQL & " WHEN Fornecedor.inPessoaFisicaJuridica = 3 THEN 'Pessoa Física-Estrangeiro'"
            glbSQL = glbSQL & " ELSE 'Identificação Internacional-Empresa'"
            glbSQL = glbSQL & " END  as TpPessoa"
            glbSQL = glbSQL & " FROM Proponente, Fornecedor "
            glbSQL = glbSQL & " WHERE Proponente.cdFornecedor = Fornecedor.cdFornecedor"
            glbSQL = glbSQL & " AND Proponente.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND Proponente.nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & " AND Proponente.cdTipoProcesso = " & pcdTipoProcesso
            ' A bidder is listed only when its protocol is not a blank, a receipt delivery date is
            ' recorded, and inConvidado is -1.
            glbSQL = glbSQL & " AND Proponente.nrProtocolo <> ' '"
            glbSQL = glbSQL & " AND Proponente.dtEntregaRecibo IS NOT NULL"
            glbSQL = glbSQL & " AND Proponente.inConvidado = -1"
            Return glbSQL
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Untyped parameters and return, as in funSnapshot_Convidados. A process lookup runs first,
    ''' and the disqualification SQL is built only when supCreateRecordset returns -1; otherwise the
    ''' result is Nothing.
    ''' </summary>
    Public Function funSnapshot_Desclassificados(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso)

        Dim rsProcesso As DAORecordset
        Dim vlcdTipoModalidade As Short

        Try

            glbSQL = "SELECT cdTipoModalidade FROM PROCESSOLICITATORIO"
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & pcdTipoProcesso

            If supCreateRecordset(glbSQL, _
                                  Nothing, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.RSConsulta, _
                                  glbPlataforma, _
                                  rsProcesso) = -1 Then

                If Not rsProcesso.EOF Then

                    ' An empty result leaves vlcdTipoModalidade at its default of 0.
                    vlcdTipoModalidade = rsProcesso("cdTipoModalidade").Value

                End If

                ' Disqualification rows are matched on year, number and process type, with each
                ' joined to its supplier for names and documents.
                glbSQL = "SELECT Desclassificacao.cdFornecedor, Fornecedor.nmFornecedor, "
                glbSQL = glbSQL & "  CASE WHEN Fornecedor.nrDocumentoEstrangeiro = '0' THEN STR(Fornecedor.nrCGCCPF,14)"
                glbSQL = glbSQL & "   ELSE Fornecedor.nrDocumentoEstrangeiro END as ecvCGCCPF, "
                glbSQL = glbSQL & " Fornecedor.nmFantasia , Desclassificacao.dsMotivo, "
                ' A type code of 1 is labelled 'Habilitação', and any other value, including null,
                ' is labelled 'Proposta'.
                glbSQL = glbSQL & " CASE WHEN Desclassificacao.cdTipoDesclassificacao = 1 THEN 'Habilitação' ELSE 'Proposta' END AS tpDesclassificacao,"
                glbSQL = glbSQL & " CASE WHEN Fornecedor.inPessoaFisicaJuridica = 1 THEN 'Física'"
                glbSQL = glbSQL & " WHEN Fornecedor.inPessoaFisicaJuridica = 2 THEN 'Jurídica'"
                glbSQL = glbSQL & " WHEN Fornecedor.inPessoaFisicaJuridica = 3 THEN 'Pessoa Física-Estrangeiro'"
                glbSQL = glbSQL & " ELSE 'Identificação Internacional-Empresa'"
                glbSQL = glbSQL & " END  as TpPessoa"
                glbSQL = glbSQL & " FROM Desclassificacao, Fornecedor "
                glbSQL = glbSQL & " WHERE Desclassificacao.cdFornecedor = Fornecedor.cdFornecedor"
                glbSQL = glbSQL & " AND Desclassificacao.dtAnoProcesso= " & pdtAnoProcesso
                glbSQL = glbSQL & " AND Desclassificacao.nrProcesso= " & pNrProcesso
                glbSQL = glbSQL & " AND Desclassificacao.cdTipoProcesso= " & pcdTipoProcesso
                Return glbSQL

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' The match on PROCESSOLICITATORIO uses only year and number, so process type does not take
    ''' part.
    ''' </summary>
    Public Function funSnapshot_Deserta(pdtAnoProcesso, pNrProcesso) As String

        Try

            ' The unit code is zero-padded to four characters: code 7 becomes '0000' + '7' =
            ' '00007', and RIGHT keeps '0007'. A code longer than four digits would keep only its
            ' last four.
            glbSQL = "SELECT Deserta.*, RIGHT('0000' + CAST(UG.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora, UG.dsUnidadeGestora FROM Deserta "
            glbSQL = glbSQL & " INNER JOIN PROCESSOLICITATORIO ON"
            glbSQL = glbSQL & " DESERTA.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso"
            glbSQL = glbSQL & " AND DESERTA.nrProcesso = PROCESSOLICITATORIO.nrProcesso"
            glbSQL = glbSQL & " INNER JOIN UNIDADEGESTORA UG "
            glbSQL = glbSQL & "         ON UG.cdUnidadeGestora = PROCESSOLICITATORIO.cdUnidadeGestora "
            ' The unit row chosen is the one with the latest dtAno not after the process year.
            ' With rows for 2019 and 2022 and a process from 2021, the 2019 row is used, and a
            ' unit with no row on or before that year drops the record.
            glbSQL = glbSQL & "        AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL = glbSQL & "                        WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
            glbSQL = glbSQL & "                          AND UG2.dtAno <= " & pdtAnoProcesso
            glbSQL = glbSQL & "                       )"

            ' The outer filter uses the same year and number as the join.
            glbSQL = glbSQL & " WHERE DESERTA.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND DESERTA.nrProcesso = " & pNrProcesso
            Return glbSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), 16)

        End Try

    End Function

End Module
