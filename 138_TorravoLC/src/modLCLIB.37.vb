' Ranks the suppliers of one purchase process by lowest price per lot, flags price ties and marks
' winners, working only on the current user's rows of MAPACOMPARATIVO. Each step is a SQL
' statement built in the shared glbSQL and run through supCreateRecordset against the global
' database, with glbCdUsuario as the user filter. The steps must run in order: the totals written
' first feed the minimum and tie searches, and the ItemEmpatado flags set by the tie search decide
' who may become the winner during ranking. Any negative return from supCreateRecordset ends the
' function with False.
#Region " Imports "

Imports System.Math

Imports VBLibrary

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSYS
Imports SULibrary.modControlesSU

Imports [AS].PainelProcesso

#End Region

Partial Public Module modLCLIB

    Function fun_VerificaEmpateMenorPrecoUnitarioPorLote(ByVal pDtAnoProcesso As Short,
                                                         ByVal pcdTipoProcesso As Short,
                                                         ByVal pcdTipoModalidade As Short,
                                                         ByVal pNrProcesso As Integer,
                                                         ByVal pLote As Integer) As Boolean

        'VERIFICA EMPATE POR MENOR PREÇO

        Dim rs, rsFornecedor, rsLote, rsMapaLote As DAORecordset
        ' Position counter for the ranking loop, reset to 1 for each lot so ranks restart per lot.
        Dim inClassif As Short

        ' Runtime errors jump to Err_Renamed and are raised again to the caller, while failed SQL
        ' calls return False quietly.
        On Error GoTo Err_Renamed

        ' Stores on every row the supplier's lot total, the sum of each item's quantity times unit
        ' quote rounded to 2 places. Example: 3 × 10.005 gives 30.02 and 2 × 5.00 gives 10.00, so
        ' both rows get 40.02. This update covers all lots of the process, even when pLote is
        ' given.
        glbSQL = " UPDATE MAPACOMPARATIVO SET vlPrecoGlobal = (SELECT SUM(round(qtdeItemProposta * vlCotacaoProposta,2)) "
        glbSQL = glbSQL & "                        FROM MAPACOMPARATIVO MC  "
        glbSQL = glbSQL & "                    WHERE MC.nrProcesso = MAPACOMPARATIVO.nrProcesso "
        glbSQL = glbSQL & "                    AND MC.dtAnoProcesso = MAPACOMPARATIVO.dtAnoProcesso "
        glbSQL = glbSQL & "                    AND MC.Lote = MAPACOMPARATIVO.Lote "
        glbSQL = glbSQL & "                    AND MC.cdFornecedor = MAPACOMPARATIVO.cdFornecedor "
        glbSQL = glbSQL & "                    AND MC.cdusuario = MAPACOMPARATIVO.cdUsuario"
        glbSQL = glbSQL & "                    ) "
        glbSQL = glbSQL & "WHERE dtAnoProcesso = " & pDtAnoProcesso
        glbSQL = glbSQL & "  AND nrProcesso = " & pNrProcesso
        glbSQL = glbSQL & "  AND cdUsuario = " & glbCdUsuario

        ' Without a recordset argument the call only executes the statement; a negative result
        ' means it failed.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_CONSISTENTE_LEITURA, glbPlataforma) < 0 Then Exit Function

        ' Picks, per lot, each supplier whose total equals the lowest total among rows with a
        ' positive quote. Two suppliers sharing that lowest value both appear here.
        glbSQL = " SELECT DISTINCT dtAnoProcesso, NRPROCESSO, cdFornecedor, Lote, vlPrecoGlobal "
        glbSQL = glbSQL & " FROM MAPACOMPARATIVO "
        glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pDtAnoProcesso
        glbSQL = glbSQL & "   AND nrProcesso = " & pNrProcesso
        ' A pLote of zero or less leaves out the lot filter, so every lot of the process is
        ' checked.
        If Val(pLote) > 0 Then
            glbSQL = glbSQL & "   AND Lote = " & pLote
        End If
        glbSQL = glbSQL & "   AND vlCotacaoProposta > 0 "
        glbSQL = glbSQL & "   AND vlPrecoGlobal = (SELECT MIN(vlPrecoGlobal)  "
        glbSQL = glbSQL & "                        FROM MAPACOMPARATIVO MC  "
        glbSQL = glbSQL & "                        WHERE dtAnoProcesso = MAPACOMPARATIVO.dtAnoProcesso  "
        glbSQL = glbSQL & "                          AND nrProcesso = MAPACOMPARATIVO.nrProcesso  "
        glbSQL = glbSQL & "                          AND vlCotacaoProposta > 0  "
        glbSQL = glbSQL & "                          AND MC.Lote = MAPACOMPARATIVO.Lote           "
        glbSQL = glbSQL & "                          AND cdUsuario = " & glbCdUsuario
        glbSQL = glbSQL & "                        ) "
        glbSQL = glbSQL & "   AND cdUsuario = " & glbCdUsuario
        glbSQL = glbSQL & " GROUP BY dtAnoProcesso, nrProcesso, cdFornecedor, Lote, vlPrecoGlobal "

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_DINASET_LEITURA, glbPlataforma, rs) < 0 Then Exit Function
        With rs

            ' No row means no positive quote exists for the process or lot, so the user is warned
            ' and False is returned.
            If .EOF Then
                supSMsgBox("Não há proposta comercial cadastrada!", vbOKOnly + vbExclamation)
                Exit Function
            End If

            ' For each lowest-priced supplier, looks for a different supplier in the same lot with
            ' the same total.
            Do While Not .EOF
                '--> BUSCA DE POSSÍVEIS EMPATES
                glbSQL = " SELECT DISTINCT dtAnoProcesso, nrProcesso, cdFornecedor, Lote, vlPrecoGlobal FROM MAPACOMPARATIVO "
                glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pDtAnoProcesso
                glbSQL = glbSQL & "   AND nrProcesso = " & pNrProcesso
                glbSQL = glbSQL & "   AND Lote = " & rs("Lote").Value
                ' The total is converted with supConverteNumeroFormatoAmericano before it is
                ' placed in the SQL literal.
                glbSQL = glbSQL & "   AND vlPrecoGlobal = " & supConverteNumeroFormatoAmericano(rs("vlPrecoGlobal").Value)
                glbSQL = glbSQL & "   AND cdFornecedor <> " & rs("cdFornecedor").Value
                glbSQL = glbSQL & "   AND cdUsuario = " & glbCdUsuario
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_DINASET_LEITURA, glbPlataforma, rsFornecedor) < 0 Then Exit Function

                If Not rsFornecedor.EOF Then
                    ' Flags every row of the lot carrying that total with ItemEmpatado = 1. With
                    ' two tied suppliers this runs once for each of them and writes the same flag
                    ' both times.
                    glbSQL = " UPDATE MAPACOMPARATIVO SET ItemEmpatado = 1 "
                    glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pDtAnoProcesso
                    glbSQL = glbSQL & "   AND nrProcesso = " & pNrProcesso
                    glbSQL = glbSQL & "   AND Lote = " & rs("Lote").Value
                    glbSQL = glbSQL & "   AND cdUsuario = " & glbCdUsuario
                    glbSQL = glbSQL & "   and vlPrecoGlobal = " & supConverteNumeroFormatoAmericano(rs("vlPrecoGlobal").Value)
                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_CONSISTENTE_LEITURA, glbPlataforma) < 0 Then Exit Function
                End If

                .MoveNext()
            Loop

        End With


        '--> BUSCA DOS LOTES COM VALOR PENDÊNTE
        glbSQL = "SELECT LOTE FROM MAPACOMPARATIVO"
        glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
        glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
        glbSQL = glbSQL & " AND CDTIPOPROCESSO = " & pcdTipoProcesso
        glbSQL = glbSQL & " AND CDTIPOMODALIDADE = " & pcdTipoModalidade
        glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
        glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"
        If Val(pLote) > 0 Then glbSQL = glbSQL & " AND LOTE = " & pLote
        glbSQL = glbSQL & " GROUP BY LOTE"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_DINASET_LEITURA, glbPlataforma, rsLote) < 0 Then Exit Function

        With rsLote

            Do While Not .EOF

                ' Orders the suppliers of the lot by the ascending sum of their unit quotes.
                ' Because the grouping also uses ItemEmpatado and inVencedor, a supplier whose
                ' rows differ in those flags appears once per combination.
                glbSQL = "SELECT CDFORNECEDOR, ITEMEMPATADO, INVENCEDOR FROM MAPACOMPARATIVO"
                glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                glbSQL = glbSQL & " AND LOTE = " & rsLote("Lote").Value
                glbSQL = glbSQL & " AND VLCOTACAOPROPOSTA > 0"
                glbSQL = glbSQL & " GROUP BY CDFORNECEDOR, ITEMEMPATADO, INVENCEDOR"
                glbSQL = glbSQL & " ORDER BY SUM(VLCOTACAOPROPOSTA)"

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_DINASET_LEITURA, glbPlataforma, rsMapaLote) < 0 Then Exit Function
                inClassif = 1

                With rsMapaLote

                    Do While Not .EOF

                        glbSQL = "UPDATE MAPACOMPARATIVO SET"

                        ' The first supplier in the order always gets classification 1. It also
                        ' becomes winner only when it is not already a winner and its ItemEmpatado
                        ' is 0 or 2, so a tie flagged 1 above is ranked but not declared winner.
                        If inClassif = 1 Then
                            If (rsMapaLote("ItemEmpatado").Value = 2 And rsMapaLote("inVencedor").Value = 0) Then
                                glbSQL = glbSQL & " inVencedor = 1,"
                            ElseIf (rsMapaLote("ItemEmpatado").Value = 0 And rsMapaLote("inVencedor").Value = 0) Then
                                glbSQL = glbSQL & " inVencedor = 1,"
                            End If
                            glbSQL = glbSQL & " nrClassificacao = 1 "
                        Else
                            ' Later suppliers get their position. With sums 100, 120 and 150 the
                            ' ranks are 1, 2 and 3.
                            glbSQL = glbSQL & " nrClassificacao = " & inClassif
                        End If

                        glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                        glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                        glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                        glbSQL = glbSQL & " AND CDFORNECEDOR = " & rsMapaLote("cdFornecedor").Value
                        glbSQL = glbSQL & " AND LOTE = " & rsLote("Lote").Value
                        ' Disqualified rows keep their previous classification and winner values.
                        glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"

                        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RS_CONSISTENTE_LEITURA, glbPlataforma) < 0 Then Exit Function

                        inClassif = inClassif + 1

                        .MoveNext()
                    Loop

                    .Close()
                End With

                .MoveNext()
            Loop

            .Close()
        End With

        ' Reached only after every lot has been ranked.
        Return True

' Err.Raise passes the original error number back to the caller, so the failure surfaces there as
' an error instead of a False result.
Err_Renamed:
        Err.Raise(Err.Number)
        Resume
    End Function

End Module
