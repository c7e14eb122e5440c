' Builds the SQL SELECT text that document generation needs for processes, annulments, suppliers,
' certificates and price-registration records. It returns the statement as a string and never runs
' it. Each function joins caller-supplied keys straight into the WHERE clause, and with Option
' Strict Off the Object parameters are converted implicitly during that concatenation. Most
' functions build the text in the shared global glbSQL and overwrite whatever it held before.
' funSnapshot_AtaGeral and funSnapshot_AtaRegistroPreco return their text directly instead. The
' two supplier-composition functions read supplier codes from an open DAORecordset and rewind it
' afterwards.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports [AS].Comum


Partial Public Module modLCWORD



    ''' <summary>
    ''' Returns the query for the annulment records of one process, matched by year and number only;
    ''' cdTipoProcesso is selected but takes no part in the filter.
    ''' </summary>
    Public Function funSnapshot_Anulacao(ByVal pdtAnoProcesso As Object, ByVal pNrProcesso As Object) As String

        Try

            glbSQL = "SELECT ANULACAO.dsAnulacao,"
            glbSQL = glbSQL & "ANULACAO.dtAnoProcesso,"
            glbSQL = glbSQL & "ANULACAO.cdTipoProcesso,"
            glbSQL = glbSQL & "ANULACAO.nrProcesso,"
            glbSQL = glbSQL & "ANULACAO.nrAtoAnulacao,"
            glbSQL = glbSQL & "ANULACAO.dtAtoAnulacao,"
            glbSQL = glbSQL & "ANULACAO.dtPublicacao,"
            ' The responsible name comes from the annulment's own nmResponsavel when cdintegrante
            ' is 0, and from the linked Integrante row for any other code.
            glbSQL = glbSQL & "  CASE"
            glbSQL = glbSQL & "     WHEN ANULACAO.cdintegrante = 0 THEN ANULACAO.nmResponsavel"
            glbSQL = glbSQL & "     ELSE Inte.nmIntegrante"
            glbSQL = glbSQL & "  END AS nmResponsavel ,"
            glbSQL = glbSQL & "ANULACAO.NrInscricao,"
            glbSQL = glbSQL & "ANULACAO.cdIntegrante,"
            ' Left-pads the managing unit code to four characters, so 7 becomes '0007' and 123
            ' becomes '0123'.
            glbSQL = glbSQL & "    RIGHT('0000' + CAST(ug.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora,"
            glbSQL = glbSQL & "    UG.dsUnidadeGestora"
            glbSQL = glbSQL & " FROM ANULACAO"
            glbSQL = glbSQL & "    INNER JOIN PROCESSOLICITATORIO"
            glbSQL = glbSQL & "            ON ANULACAO.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso "
            glbSQL = glbSQL & "               AND ANULACAO.nrProcesso = PROCESSOLICITATORIO.nrProcesso "
            glbSQL = glbSQL & "    INNER JOIN UNIDADEGESTORA UG"
            glbSQL = glbSQL & "            ON UG.cdUnidadeGestora = PROCESSOLICITATORIO.cdUnidadeGestora "
            ' Picks the unit's row with the highest dtAno not later than the process year, so the
            ' nearest earlier year is used when that year has no row; a unit with no such row
            ' removes the annulment from the result because the join is INNER.
            glbSQL = glbSQL & "           AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL = glbSQL & "                           WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
            glbSQL = glbSQL & "                             AND UG2.dtAno <= " & pdtAnoProcesso
            glbSQL = glbSQL & "                          )"
            ' The LEFT JOIN keeps annulments whose cdintegrante matches no Integrante row; for
            ' those, Inte.nmIntegrante is NULL, so the CASE yields NULL unless cdintegrante is 0.
            glbSQL = glbSQL & "    LEFT JOIN Integrante Inte"
            glbSQL = glbSQL & "           ON Inte.cdintegrante = ANULACAO.cdintegrante "

            glbSQL = glbSQL & " WHERE ANULACAO.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & "    AND ANULACAO.nrProcesso = " & pNrProcesso

            ' glbSQL still holds this same text after the return, until the next builder
            ' overwrites it.
            funSnapshot_Anulacao = glbSQL

        Catch ex As Exception

            ' On failure, Err is translated and shown in a critical message box; since the return
            ' value was never assigned, the caller receives Nothing instead of SQL.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    ''' <summary>
    ''' Returns every AtaGeral column for one process, keyed by year, type and number; the text is
    ''' returned directly and glbSQL is left untouched.
    ''' </summary>
    Public Function funSnapshot_AtaGeral(ByVal pDtProcesso As Short, ByVal pNrProcesso As Integer, ByVal pcdTipoProcesso As Short) As Object

        Try

            funSnapshot_AtaGeral = "SELECT * From AtaGeral" & _
                                   " WHERE DTANOPROCESSO = " & pDtProcesso & _
                                   " AND CDTIPOPROCESSO = " & pcdTipoProcesso & _
                                   " AND NRPROCESSO = " & pNrProcesso

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    ''' <summary>
    ''' Builds the query for the current corporate-composition records of every supplier in
    ''' parSnapshot, reading cdFornecedor from the cursor's current row through to EOF.
    ''' </summary>
    Public Function funSnapshot_QuadroSocietario(ByVal parSnapshot As DAORecordset) As Object

        Try

            ' An empty recordset exits before any SQL is built, so the caller gets Nothing and
            ' glbSQL keeps its previous text.
            If parSnapshot.RecordCount = 0 Then

                Exit Function

            End If


            glbSQL = "SELECT FornecedorQuadroSocietario.CdFornecedor As CdFornecedor"
            glbSQL = glbSQL & ", Fornecedor.NmFornecedor As NmFornecedor"
            glbSQL = glbSQL & ", Fornecedor.nmFantasia As NmFantasia"
            ' Maps inPessoaFisicaJuridica to a document label: 1 gives 'CPF', 2 gives 'CNPJ' and
            ' any other value gives the foreign-document label.
            glbSQL = glbSQL & ", CASE WHEN Fornecedor.inPessoaFisicaJuridica = 1 THEN 'CPF'"
            glbSQL = glbSQL & "  WHEN Fornecedor.inPessoaFisicaJuridica = 2 THEN 'CNPJ'"
            glbSQL = glbSQL & "  ELSE 'Doc. Estrangeiro'" '	A partir de 01/04/2015 alterado	RQ.120078
            glbSQL = glbSQL & "  END  as TpPessoa "
            ' When nrDocumentoEstrangeiro is the text '0', the numeric nrCGCCPF is shown through
            ' STR(...,14) as a right-aligned 14-character string; otherwise the foreign document
            ' number is shown as stored.
            glbSQL = glbSQL & ", CASE WHEN Fornecedor.nrDocumentoEstrangeiro = '0' THEN STR(Fornecedor.nrCGCCPF,14)"
            glbSQL = glbSQL & " ELSE Fornecedor.nrDocumentoEstrangeiro END as ecvCGCCPF"
            glbSQL = glbSQL & ", Fornecedor.nrInscricaoEstadual As nrInscricaoEstadual"
            glbSQL = glbSQL & ", FornecedorQuadroSocietario.DtVigenciaInicial As DtVigenciaInicial"
            glbSQL = glbSQL & ", FornecedorQuadroSocietario.CdTpRegistro AS CdTpRegistro"
            glbSQL = glbSQL & ", FornecedorQuadroTiposRegistros.dsTpRegistro AS dsTpRegistro"
            glbSQL = glbSQL & ", FornecedorQuadroSocietario.DtRegistro AS DtRegistro"
            glbSQL = glbSQL & ", FornecedorQuadroSocietario.NrRegistro AS NrRegistro"
            glbSQL = glbSQL & " FROM Fornecedor "
            glbSQL = glbSQL & " INNER JOIN FornecedorQuadroSocietario "
            glbSQL = glbSQL & "         ON Fornecedor.cdFornecedor = FornecedorQuadroSocietario.cdFornecedor "
            ' The register-type description is looked up only for the state in glbPrefeitura.cdUF,
            ' so a composition whose type has no row for that state is dropped by the INNER JOIN.
            glbSQL = glbSQL & " INNER JOIN FornecedorQuadroTiposRegistros "
            glbSQL = glbSQL & "         ON FornecedorQuadroTiposRegistros.cdTpRegistro = FornecedorQuadroSocietario.cdTpRegistro "
            glbSQL = glbSQL & "        AND FornecedorQuadroTiposRegistros.cdUF = " & glbPrefeitura.cdUF
            ' Only compositions still in force, meaning those with no final validity date, are
            ' listed.
            glbSQL = glbSQL & " WHERE FornecedorQuadroSocietario.dtVigenciaFinal Is Null"
            glbSQL = glbSQL & " AND FornecedorQuadroSocietario.cdFornecedor IN ("

            ' Do ... Loop Until runs the body before it tests EOF, so the cursor must sit on a row
            ' on entry; codes of 0 or below are skipped, so codes 12, 0 and 45 grow the list to
            ' '12,45,'.
            Do
                If parSnapshot("cdFornecedor").Value > 0 Then
                    glbSQL = glbSQL & parSnapshot("cdFornecedor").Value & ","
                End If
                parSnapshot.MoveNext()

            Loop Until parSnapshot.EOF

            ' Drops the last character, the trailing comma, which turns '12,45,' into '12,45'
            ' before the closing parenthesis is added.
            glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1)

            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & " ORDER BY FornecedorQuadroSocietario.CdFornecedor, FornecedorQuadroSocietario.DtVigenciaInicial"

            ' Rewinds the recordset so the caller can read it again from the first row after the
            ' loop has moved it to EOF.
            parSnapshot.MoveFirst()

            funSnapshot_QuadroSocietario = glbSQL

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    ''' <summary>
    ''' Uses the same supplier filter and cursor handling as funSnapshot_QuadroSocietario, but
    ''' returns one row per partner of each current composition, with the partner's document type
    ''' and position.
    ''' </summary>
    Public Function funSnapshot_QuadroSocietarioSocios(ByVal parSnapshot As DAORecordset) As Object

        Try

            If parSnapshot.RecordCount = 0 Then

                Exit Function

            End If


            glbSQL = "SELECT FornecedorQuadroSocietario.CdFornecedor As CdFornecedor"
            glbSQL = glbSQL & ", Fornecedor.NmFornecedor As NmFornecedor"
            glbSQL = glbSQL & ", Fornecedor.nmFantasia As NmFantasia"
            ' Inicio  A partir de 09/04/2015 RQ.119350 / RQ.120079 / RQ.120080
            'INICIO ALTERAÇÃO CONFORME RQ-161472
            glbSQL = glbSQL & ", CASE WHEN Fornecedor.inPessoaFisicaJuridica = 1 THEN 'FÍSICA'"
            ' With the WHEN before it, inPessoaFisicaJuridica values 1, 2 and 3 each get their own
            ' label, and any other value falls to the international-company label; these labels
            ' differ from the ones in funSnapshot_QuadroSocietario.
            glbSQL = glbSQL & "  WHEN Fornecedor.inPessoaFisicaJuridica = 2 THEN 'JURÍDICA'"
            glbSQL = glbSQL & "  WHEN Fornecedor.inPessoaFisicaJuridica = 3 THEN 'Pessoa Física-Estrangeiro'"
            glbSQL = glbSQL & "  ELSE 'Identificação Internacional-Empresa'"
            'FINAL ALTERAÇÃO CONFORME RQ-161472
            glbSQL = glbSQL & "  END  as TpPessoa"
            glbSQL = glbSQL & " , CASE WHEN Fornecedor.nrDocumentoEstrangeiro = '0' THEN STR(Fornecedor.nrCGCCPF,14)"
            glbSQL = glbSQL & "   ELSE Fornecedor.nrDocumentoEstrangeiro END as ecvCGCCPF"
            ' Fim  A partir de 09/04/2015
            glbSQL = glbSQL & ", Fornecedor.nrInscricaoEstadual As nrInscricaoEstadual"
            glbSQL = glbSQL & ", FornecedorQuadroSocietario.DtVigenciaInicial As DtVigenciaInicial"
            ' In the partner columns, the document type is relabelled so that 1 reads 'CPF' and
            ' any other value, NULL included, reads 'CNPJ'.
            glbSQL = glbSQL & ", FornecedorQuadroSocietarioSocios.NmSocio AS NmSocio"
            ' Inicio  A partir de 09/04/2015 RQ.119350 / RQ.120079 / RQ.120080
            glbSQL = glbSQL & " ,CASE WHEN FornecedorQuadroSocietarioSocios.cdTpDocumento = 1 THEN 'CPF' ELSE 'CNPJ' END AS cdTpDocumento"
            ' Fim  A partir de 09/04/2015
            glbSQL = glbSQL & ", FornecedorQuadroSocietarioSocios.nrCPFCNPJ AS nrCGCCPFSocioFormatado"
            glbSQL = glbSQL & ", FornecedorQuadroSocietarioSocios.cdCargo As cdCargo"
            glbSQL = glbSQL & ", FornecedorQuadroCargo.DsCargo AS DsCargo"
            glbSQL = glbSQL & ", FornecedorQuadroSocietario.CdTpRegistro AS CdTpRegistro"
            glbSQL = glbSQL & ", FornecedorQuadroTiposRegistros.dsTpRegistro AS dsTpRegistro"
            glbSQL = glbSQL & ", FornecedorQuadroSocietario.DtRegistro AS DtRegistro"
            glbSQL = glbSQL & ", FornecedorQuadroSocietario.NrRegistro AS NrRegistro"

            glbSQL = glbSQL & " FROM Fornecedor INNER JOIN FornecedorQuadroSocietario "
            glbSQL = glbSQL & "     ON Fornecedor.cdFornecedor = FornecedorQuadroSocietario.cdFornecedor"

            ' Partners are matched on both supplier and DtVigenciaInicial, so only the partners of
            ' that composition version appear, not those recorded for earlier versions.
            glbSQL = glbSQL & " INNER JOIN FornecedorQuadroSocietarioSocios "
            glbSQL = glbSQL & "     ON FornecedorQuadroSocietario.cdFornecedor = FornecedorQuadroSocietarioSocios.cdFornecedor"
            glbSQL = glbSQL & "     AND FornecedorQuadroSocietario.DtVigenciaInicial = FornecedorQuadroSocietarioSocios.DtVigenciaInicial"

            ' The INNER JOIN on the position table drops any partner whose cdCargo has no
            ' FornecedorQuadroCargo row.
            glbSQL = glbSQL & " INNER JOIN FornecedorQuadroCargo "
            glbSQL = glbSQL & "     ON FornecedorQuadroSocietarioSocios.CdCargo = FornecedorQuadroCargo.CdCargo"
            glbSQL = glbSQL & " INNER JOIN FornecedorQuadroTiposRegistros "
            glbSQL = glbSQL & "         ON FornecedorQuadroSocietario.cdTpRegistro = FornecedorQuadroTiposRegistros.cdTpRegistro "
            glbSQL = glbSQL & "        AND FornecedorQuadroTiposRegistros.cdUF = " & glbPrefeitura.cdUF

            glbSQL = glbSQL & " WHERE FornecedorQuadroSocietario.dtVigenciaFinal Is Null"
            glbSQL = glbSQL & " AND FornecedorQuadroSocietario.cdFornecedor IN ("

            ' Uses the same collection loop and trailing-comma trim as
            ' funSnapshot_QuadroSocietario, with the cursor again required to start on a row.
            Do
                If parSnapshot("cdFornecedor").Value > 0 Then
                    glbSQL = glbSQL & parSnapshot("cdFornecedor").Value & ","
                End If
                parSnapshot.MoveNext()

            Loop Until parSnapshot.EOF

            glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1)

            glbSQL = glbSQL & ")"
            ' Ordering by supplier and then start date keeps each supplier's partner rows
            ' together.
            glbSQL = glbSQL & " ORDER BY FornecedorQuadroSocietario.CdFornecedor, FornecedorQuadroSocietario.DtVigenciaInicial"

            parSnapshot.MoveFirst()

            funSnapshot_QuadroSocietarioSocios = glbSQL

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    ''' <summary>
    ''' Returns the header of one price-registration record by number and year, with TOP 1 capping
    ''' the result at one row; the String parameters are inserted without quotes, so they must hold
    ''' numeric text.
    ''' </summary>
    Public Function funSnapshot_AtaRegistroPreco(ByVal pNrAta As String, ByVal pnrAnoAta As String) As String

        Try

            funSnapshot_AtaRegistroPreco = "SELECT TOP 1 Ata.DtAnoAta, Ata.nrAta, Ata.dtAta, Ata.DATA_INICIO_VIGENCIA, ata.DATA_FINAL_VIGENCIA " & _
                                           "FROM Ata WHERE nrAta = " & pNrAta & _
                                           " AND dtAnoAta = " & pnrAnoAta

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    ''' <summary>
    ''' Builds the per-item query for one price-registration record: for each lot and item it
    ''' returns the first-ranked proposal's value and percentage, the product description and any
    ''' linked price table.
    ''' </summary>
    Public Function funSnapshot_AtaRegistroPrecoFornecedor(ByVal pNrAta As Object, ByVal pnrdtAnoAta As Object) As Object

        Try

            glbSQL = "         SELECT ATA.nrAta,"
            glbSQL = glbSQL & "       ATA.dtAnoProcesso,"
            glbSQL = glbSQL & "       ATA.cdTipoProcesso,"
            glbSQL = glbSQL & "       ATA.nrProcesso,"
            glbSQL = glbSQL & "       ATA.Lote,"
            ' The lot name uses the price-table lot name first, then the INSCON_ITEM lot
            ' description, and finally an empty string.
            glbSQL = glbSQL & "       CASE WHEN T.NM_LOTE IS NULL THEN ISNULL(INC_I.DESCRICAO_LOTE, '') ELSE T.NM_LOTE END AS nmLote,"
            glbSQL = glbSQL & "       ATA.nrItem,"
            glbSQL = glbSQL & "       ATA.cdMaterial,"
            glbSQL = glbSQL & "       ISNULL(PRODUTO.DAMATERIAL, '') AS daMaterial,"
            glbSQL = glbSQL & "       ATA.dtAta,"
            glbSQL = glbSQL & "       CLASSIFICACAOPROPOSTA.VLCOTACAOPROPOSTA,"
            glbSQL = glbSQL & "       ISNULL(TP.CD_TABELA, 0) AS CD_TABELA,"
            glbSQL = glbSQL & "       ISNULL(TP.DS_TABELA, '') AS DS_TABELA,"
            glbSQL = glbSQL & "       CLASSIFICACAOPROPOSTA.VL_PERCENTUAL_PROPOSTA"
            glbSQL = glbSQL & "  FROM ATA"
            ' The proposal join uses the full item key of year, type, number, lot and item, so
            ' each item is paired only with its own proposals.
            glbSQL = glbSQL & " INNER JOIN CLASSIFICACAOPROPOSTA"
            glbSQL = glbSQL & "    ON ATA.DTANOPROCESSO = CLASSIFICACAOPROPOSTA.DTANOPROCESSO"
            glbSQL = glbSQL & "   AND ATA.CDTIPOPROCESSO = CLASSIFICACAOPROPOSTA.CDTIPOPROCESSO"
            glbSQL = glbSQL & "   AND ATA.NRPROCESSO = CLASSIFICACAOPROPOSTA.NRPROCESSO"
            glbSQL = glbSQL & "   AND ATA.LOTE = CLASSIFICACAOPROPOSTA.LOTE"
            glbSQL = glbSQL & "   AND ATA.NRITEM = CLASSIFICACAOPROPOSTA.NRITEM"
            glbSQL = glbSQL & " INNER JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = ATA.DTANOPROCESSO "
            glbSQL = glbSQL & "     AND PL.CDTIPOPROCESSO = ATA.CDTIPOPROCESSO  "
            glbSQL = glbSQL & "     AND PL.NRPROCESSO = ATA.NRPROCESSO  "
            glbSQL = glbSQL & " " & vbTab & " "
            ' INSCON_ITEM is reached through the process PKID and matched by lot and item number;
            ' the LEFT JOIN keeps items that have no match.
            glbSQL = glbSQL & " LEFT JOIN INSCON_ITEM INC_I ON INC_I.ID_PROCESSOLICITATORIO = PL.PKID "
            glbSQL = glbSQL & "     AND INC_I.NUMERO_LOTE  = ATA.LOTE  "
            glbSQL = glbSQL & "     AND INC_I.NUMERO_ITEM  = ATA.NRITEM  "

            glbSQL = glbSQL & "  LEFT JOIN PRODUTO"
            glbSQL = glbSQL & "    ON ATA.CDMATERIAL = PRODUTO.CDMATERIAL"
            ' The price table is optional because T and TP are LEFT JOINs; ISNULL then turns a
            ' missing CD_TABELA and DS_TABELA into 0 and ''.
            glbSQL = glbSQL & "  LEFT JOIN TABELA_PRECO_PROCESSO T"
            glbSQL = glbSQL & "    ON Ata.FK_TABELA_PRECO_PROCESSO = T.PKID"
            glbSQL = glbSQL & "  LEFT JOIN TABELA_PRECO TP"
            glbSQL = glbSQL & "    ON T.FK_TABELA_PRECO = TP.PKID"
            ' Keeps only rows classified first whose ORDEM equals the item's maximum. The subquery
            ' takes that maximum over all the item's proposals, whatever their classification:
            ' with ORDEM 1, 2 and 3, only first-ranked rows at ORDEM 3 remain, and an item with no
            ' first-ranked row at 3 yields nothing.
            glbSQL = glbSQL & " WHERE CLASSIFICACAOPROPOSTA.NRCLASSIFICACAO = 1"
            glbSQL = glbSQL & "   AND CLASSIFICACAOPROPOSTA.ORDEM = (SELECT MAX(ORDEM) FROM CLASSIFICACAOPROPOSTA AS A"
            glbSQL = glbSQL & "                                       WHERE A.DTANOPROCESSO = CLASSIFICACAOPROPOSTA.DTANOPROCESSO "
            glbSQL = glbSQL & "                                         AND A.CDTIPOPROCESSO = CLASSIFICACAOPROPOSTA.CDTIPOPROCESSO"
            glbSQL = glbSQL & "                                         AND A.NRPROCESSO = CLASSIFICACAOPROPOSTA.NRPROCESSO"
            glbSQL = glbSQL & "                                         AND A.LOTE = CLASSIFICACAOPROPOSTA.LOTE"
            glbSQL = glbSQL & "                                         AND A.NRITEM = CLASSIFICACAOPROPOSTA.NRITEM)"

            glbSQL = glbSQL & "   AND ATA.NRATA = " & pNrAta
            glbSQL = glbSQL & "   AND ATA.DTANOATA = " & pnrdtAnoAta

            ' GROUP BY lists every selected column plus dtAnoAta and uses no aggregate, so it only
            ' collapses identical rows produced by the joins.
            glbSQL = glbSQL & " GROUP BY ATA.dtAnoAta,"
            glbSQL = glbSQL & "          ATA.nrAta,"
            glbSQL = glbSQL & "          ATA.dtAnoProcesso,"
            glbSQL = glbSQL & "          ATA.cdTipoProcesso, "
            glbSQL = glbSQL & "          ATA.nrProcesso, "
            glbSQL = glbSQL & "          ATA.Lote,"
            glbSQL = glbSQL & "          INC_I.DESCRICAO_LOTE,"
            glbSQL = glbSQL & "          T.NM_LOTE,"
            glbSQL = glbSQL & "          ATA.nrItem,"
            glbSQL = glbSQL & "          ATA.cdMaterial,"
            glbSQL = glbSQL & "          PRODUTO.DAMATERIAL, "
            glbSQL = glbSQL & "          ATA.dtAta, "
            glbSQL = glbSQL & "          CLASSIFICACAOPROPOSTA.VLCOTACAOPROPOSTA,"
            glbSQL = glbSQL & "          TP.CD_TABELA,"
            glbSQL = glbSQL & "          TP.DS_TABELA,"
            glbSQL = glbSQL & "          CLASSIFICACAOPROPOSTA.VL_PERCENTUAL_PROPOSTA"

            funSnapshot_AtaRegistroPrecoFornecedor = glbSQL

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    ''' <summary>
    ''' Returns each category linked to one supplier together with the supplier's name, exposing
    ''' dsCategoria under the alias daCategoria.
    ''' </summary>
    Public Function funSnapshot_CategoriaFornecedor(ByVal pcdFornecedor As Object) As String

        Try

            glbSQL = " SELECT CategoriaFornecedor.cdFornecedor, Fornecedor.nmFornecedor, "
            glbSQL = glbSQL & " CategoriaFornecedor.cdCategoria, Categoria.dsCategoria AS daCategoria"
            ' Both joins are INNER, so category links whose category or supplier row is missing
            ' are left out.
            glbSQL = glbSQL & " FROM (CategoriaFornecedor INNER JOIN Categoria "
            glbSQL = glbSQL & " ON CategoriaFornecedor.cdCategoria = "
            glbSQL = glbSQL & " Categoria.cdCategoria) INNER JOIN Fornecedor "
            glbSQL = glbSQL & " ON CategoriaFornecedor.cdFornecedor = Fornecedor.cdFornecedor"
            glbSQL = glbSQL & " WHERE CategoriaFornecedor.cdFornecedor =" & pcdFornecedor

            funSnapshot_CategoriaFornecedor = glbSQL

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    ''' <summary>
    ''' Returns every Certificado column for one certificate number of one supplier, with both keys
    ''' joined into the text unquoted.
    ''' </summary>
    Public Function funSnapshot_Certificado(ByVal pcdFornecedor As Object, ByVal pnrCertificado As Object) As String

        Try

            glbSQL = "SELECT  * FROM Certificado WHERE cdFornecedor = " & pcdFornecedor
            glbSQL = glbSQL & " AND nrCertificado = " & pnrCertificado

            funSnapshot_Certificado = glbSQL

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

End Module
