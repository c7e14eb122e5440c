' Ranks the suppliers of one procurement process in the comparison-map table by lowest global
' price, for the current user. A first pass reads supplier/price pairs that are not disqualified,
' in ascending price order. It flags rows that share the lowest price as tied and marks the
' cheapest supplier as winner. A second pass re-reads distinct supplier/price pairs and writes a
' sequential classification, winner first. All SQL is built in the shared glbSQL string and run
' through supCreateRecordset, whose False result ends the function early with a False return.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math

Partial Public Module modLCLIB

    ''' <summary>
    ''' The parameters identify the process, while the user filter comes from glbCdUsuario, so rows
    ''' belonging to other users are never read or changed.
    ''' </summary>
    Public Function fun_VerificaEmpateMenorPrecoGlobal(ByVal pDtAnoProcesso As Int16, _
                                                       ByVal pcdTipoProcesso As Int16, _
                                                       ByVal pcdTipoModalidade As Int16, _
                                                       ByVal pNrProcesso As Integer) As Boolean

        Dim xRow As Int16
        Dim xCol As Integer
        Dim RcdDestino As DAORecordset
        Dim nrClassificacao As Int16
        Dim vlPrecoGlobal As Decimal
        Dim cdFornecedor As Integer


        Try

            ' Default result: every early exit, failed query or caught exception leaves it False,
            ' and only completing both passes sets True.
            fun_VerificaEmpateMenorPrecoGlobal = False

            ' Zero means no lowest price is held yet. The query excludes non-positive prices, so
            ' the first fetched row always fills it.
            vlPrecoGlobal = 0

            glbSQL = "SELECT CDFORNECEDOR, VLPRECOGLOBAL"
            glbSQL = glbSQL & " FROM MAPACOMPARATIVO WHERE CDUSUARIO = " & glbCdUsuario
            glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
            glbSQL = glbSQL & " AND CDTIPOPROCESSO = " & pcdTipoProcesso
            glbSQL = glbSQL & " AND CDTIPOMODALIDADE = " & pcdTipoModalidade
            glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
            glbSQL = glbSQL & " AND VLPRECOGLOBAL > 0"
            ' não deve considerar qdo o item é classificado
            glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"

            ' Grouping collapses a supplier's many item rows into one row per supplier and price,
            ' and ascending order puts the lowest global price first.
            glbSQL = glbSQL & " GROUP BY CDFORNECEDOR, VLPRECOGLOBAL"
            glbSQL = glbSQL & " ORDER BY VLPRECOGLOBAL"

            If Not supCreateRecordset _
                       (glbSQL _
                      , 0 _
                      , glbDatabase _
                      , modSUSQL.glbDataBaseODBC _
                      , adUseClient _
                      , glbPlataforma _
                      , RcdDestino _
                          ) Then Exit Function


            ' With no priced, non-disqualified rows, it warns and returns False without touching
            ' the table.
            If RcdDestino.EOF Then
                supSMsgBox("Não há proposta comercial cadastrada!", _
                           48)
                RcdDestino.Close()
                Exit Function
            End If

            Do While RcdDestino.EOF = False

                ' vlPrecoGlobal and cdFornecedor are set only from the first row and never change
                ' afterwards, so every later row is compared against the lowest price.
                If vlPrecoGlobal = 0 Then
                    vlPrecoGlobal = RcdDestino.Fields("vlPrecoGlobal").value
                    cdFornecedor = RcdDestino.Fields("cdFornecedor").value
                Else

                    ' Example: prices 100 (A), 100 (B), 120 (C). Row B equals 100, so all
                    ' non-disqualified rows priced 100 get ITEMEMPATADO = 1, including A's,
                    ' because this update has no supplier filter. Row C differs, so A is marked
                    ' winner with classification 1.
                    If vlPrecoGlobal = RcdDestino.Fields("vlPrecoGlobal").value Then

                        glbSQL = "UPDATE MAPACOMPARATIVO SET ITEMEMPATADO = 1"
                        glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                        glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                        glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                        ' não deve considerar qdo o item é classificado
                        glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0 "
                        glbSQL = glbSQL & " AND VLPRECOGLOBAL = " & supConverteNumeroFormatoAmericano(RcdDestino.Fields("vlPrecoGlobal").value)


                        If Not supCreateRecordset _
                        (glbSQL _
                      , 0 _
                      , glbDatabase _
                      , modSUSQL.glbDataBaseODBC _
                      , adOpenDynamic _
                      , glbPlataforma _
                          ) Then Exit Function


                    Else

                        ' This runs for each later row whose price differs from the lowest. With a
                        ' single fetched row, the loop issues no update at all.
                        glbSQL = "UPDATE MAPACOMPARATIVO SET inVencedor = 1, nrClassificacao = 1 "
                        glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                        glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                        glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                        glbSQL = glbSQL & " AND CDFORNECEDOR = " & cdFornecedor
                        ' não deve considerar qdo o item é classificado
                        glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"
                        glbSQL = glbSQL & " AND VLPRECOGLOBAL = " & supConverteNumeroFormatoAmericano(vlPrecoGlobal)


                        If Not supCreateRecordset _
                        (glbSQL _
                      , 0 _
                      , glbDatabase _
                      , modSUSQL.glbDataBaseODBC _
                      , adOpenDynamic _
                      , glbPlataforma _
                          ) Then Exit Function

                    End If

                End If


                RcdDestino.MoveNext()
            Loop


            RcdDestino.Close()

            'Atualiza a Classificacão do MapaComparativo
            'CONSIDERANDO - o critério de desempate

            'Tanto o P.M.G. quanto P.M.F. já devem estar ordenados 
            '(desde a carga do mapa do comparativo) no relatório orientado por preço,
            'em ordem decrescente, ou seja, primeiro o vencedor, depois o segundo
            'classificado e depois os demais. O código mais abaixo que deveria entrar
            'apenas no caso de empate já está considerando a ordenação:
            ',sendo portanto desnecessário pelo critério de desempate do decreto

            glbSQL = "SELECT DISTINCT CDFORNECEDOR, VLPRECOGLOBAL FROM MAPACOMPARATIVO"
            ' This pass filters only by user, year and process number, and it does not exclude
            ' disqualified rows when reading pairs. The per-supplier update below still skips
            ' disqualified rows.
            glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
            glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
            glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
            glbSQL = glbSQL & " AND VLPRECOGLOBAL > 0"
            ' Ordering is by price only, so among tied suppliers the database's returned order
            ' decides which one comes first and receives classification 1.
            glbSQL = glbSQL & " ORDER BY VLPRECOGLOBAL"

            If Not supCreateRecordset _
                       (glbSQL _
                      , 0 _
                      , glbDatabase _
                      , modSUSQL.glbDataBaseODBC _
                      , adUseClient _
                      , glbPlataforma _
                      , RcdDestino _
                          ) Then Exit Function


            ' With no priced rows, it warns and returns False before any classification is
            ' written.
            If RcdDestino.EOF Then
                supSMsgBox("Não há vencedor global.", _
                           48)
                RcdDestino.Close()
                Exit Function
            End If


            ' xRow is the rank written for the current pair. The first pair becomes winner with
            ' rank 1, and each later pair loses the winner flag and gets the next rank. With 100
            ' (A), 100 (B), 120 (C) read in that order, ranks come out 1, 2, 3, overwriting what
            ' the first pass set.
            xRow = 1
            Do While RcdDestino.EOF = False

                glbSQL = "UPDATE MAPACOMPARATIVO "
                If xRow = 1 Then
                    glbSQL = glbSQL & "SET inVencedor = 1"
                    glbSQL = glbSQL & " , nrClassificacao = 1 "
                Else
                    glbSQL = glbSQL & "SET inVencedor = 0"
                    glbSQL = glbSQL & " , nrClassificacao = " & xRow
                End If
                glbSQL = glbSQL & " WHERE CDUSUARIO = " & glbCdUsuario
                glbSQL = glbSQL & " AND DTANOPROCESSO = " & pDtAnoProcesso
                glbSQL = glbSQL & " AND NRPROCESSO = " & pNrProcesso
                glbSQL = glbSQL & " AND CDFORNECEDOR = " & RcdDestino.Fields("cdFornecedor").value
                ' não deve considerar qdo o item é classificado
                glbSQL = glbSQL & " AND ITEMDESCLASSIFICADO = 0"


                If Not supCreateRecordset _
                (glbSQL _
              , 0 _
              , glbDatabase _
              , modSUSQL.glbDataBaseODBC _
              , adOpenDynamic _
              , glbPlataforma _
                  ) Then Exit Function

                ' The rank advances once per pair read, so equal prices still receive distinct
                ' consecutive ranks.
                xRow += 1

                RcdDestino.MoveNext()

            Loop

            RcdDestino.Close()

            ' Both passes completed and every fetched pair was ranked.
            fun_VerificaEmpateMenorPrecoGlobal = True

        Catch ex As Exception
            ' Err is the Visual Basic error object set alongside the caught exception. Its
            ' translated text is shown and the function returns False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), _
                         vbOKOnly + vbCritical)
        End Try

    End Function

End Module
