' Turns one budget movement into double-entry ledger postings, driven by the event rows configured
' in LancamentoEvento for a group, class and event. For each event row the function chooses a
' debit and a credit account, either fixed on the row, the caller's argument, or looked up with a
' helper. It can then swap an account for a more specific analytic account whose category levels
' match the movement's category code. Each side that passes its skip rules gets a new Movimento
' row under a number taken from ParametrosNumeracao, plus a monthly total in SaldoContaContabil.
' The shared glbSQL and glbRetorno globals carry each statement and any error text between these
' steps and the library calls.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modCPLIBINT

    ''' <summary>
    ''' Posts every event row for the given group, class and event, and returns -1 when the loop
    ''' finishes or 0 on any early exit. Some failures also leave a message in glbRetorno. Both
    ''' ByRef arguments are changed: a class of 6 negates parVlrMovimento, and types 474/475 rewrite
    ''' the leading digit of parCdCategoria. paridArgumento acts as the account for event rows that
    ''' do not carry a fixed one, and it also decides which sides are skipped. parNrSequenciaSistema
    ''' and parcdUG point to the source Movimento row whose details are copied into each new row.
    ''' </summary>
    Private Function subProcessaEvento(parcdUG As Short,
                                       parTipoMovimento As Short,
                                       parDataMovimento As Object,
                                       ByRef parVlrMovimento As Decimal,
                                       paridArgumento As Integer,
                                       ByRef parCdCategoria As Decimal,
                                       parGrupo As Object,
                                       parTipo As Object,
                                       parEvento As Object,
                                       parNrSequenciaSistema As Integer,
                                       parcdDespesa As Object,
                                       parcdFonteRecurso As Object) As Short

        ' Each recordset is opened by supCreateRecordset and closed before the same variable is
        ' reused, because the function reuses one variable for many queries in a row.
        Dim rsEvento As DAORecordset
        Dim rsMovimento As DAORecordset
        Dim rsParametros As DAORecordset
        Dim rsCategoria As DAORecordset
        Dim rsSaldo As DAORecordset
        Dim rsRP As DAORecordset
        ' Holds the posted amount so that the Movimento insert writes the value after any sign
        ' change.
        Dim sglCalculo As Decimal
        ' Despite the prefix, these hold integer account codes (cdContaContabil). Zero means no
        ' account for that side, and zero stops both the category refinement and the posting
        ' below.
        Dim strCtaDeb As Integer
        Dim strCtaCred As Integer
        Dim dblcdDespesa As Decimal
        Dim intRegistros As Short
        Dim intResultado As Short
        Dim intNCategoria As Integer
        Dim intCategoria As Short
        ' These are passed to funProcuraContaContabilEventoPR, and whatever they hold afterwards
        ' is used as the cdNivelContabil LIKE prefix in the PR refinement queries.
        Dim strNivelContabil As Object
        Dim strNivelContabilCredito As Object
        Dim strCategoria1Credito As Object
        Dim strCategoria2Credito As Object
        Dim strCategoria3Credito As Object
        Dim strCategoria4Credito As Object
        Dim strCategoria5Credito As Object
        Dim strCategoria6Credito As Object
        Dim strCategoria7Credito As Short
        Dim intCategoriaNivel1Credito As Short
        Dim intPosicaoFinalCredito As Object
        Dim intPosicaoCredito As Object
        ' The seven category levels are first filled from the account's group code, to size the
        ' match prefix, and are then overwritten with the caller's category code for the matching
        ' loop. Levels 1 to 6 stay string pieces; level 7 is numeric.
        Dim strCategoria1Debito As Object
        Dim strCategoria2Debito As Object
        Dim strCategoria3Debito As Object
        Dim strCategoria4Debito As Object
        Dim strCategoria5Debito As Object
        Dim strCategoria6Debito As Object
        Dim strCategoria7Debito As Short
        Dim intCategoriaNivel1Debito As Short
        Dim intPosicaoFinalDebito As Object
        Dim intPosicaoDebito As Object
        Dim idFuncao As Short
        Dim idTipoDotacao As Short

        ' Despite its name, this receives the source row's cdDespesa and is written back into the
        ' cdDespesa column of each new row.
        Dim intNrSequencia As Integer
        Dim intcdUnidadeFinanceira As Integer
        Dim intcdReceita As Integer
        Dim intcdDespesa3 As Integer
        Dim intAnoEmpenho As Integer
        ' These defaults go into the Movimento insert when the AUDESP copy step is skipped or
        ' finds no source row. All the integer fields default to zero.
        Dim intnrNumeroEmpenho As String = "000000"
        Dim intIdEmpenho As Integer
        Dim intNrSeqSuplementacao As Integer
        Dim idFornecedor As Integer
        Dim intcdObjetoDespesa As Integer
        Dim strFundamentoLegal As String = " "
        Dim intIdFundamentoLegal As Short
        Dim intcdEmenta As Integer
        Dim intnrNotaReserva As Integer
        Dim intcdFonteRecurso As Integer
        Dim intcdAplicacao As Integer
        Dim shtTpIdentificacao As Short
        Dim strNrInscricao As String = " "

        ' The result starts as failure, so every Exit Function below returns 0 unless the loop
        ' completes.
        subProcessaEvento = 0
        glbRetorno = ""

        ' Only for PR municipalities with a movement year after 2003, outside the RPPS base, and
        ' with a positive expense code. It loads the function and allocation type that
        ' funProcuraContaContabilEventoPR needs. Otherwise idFuncao and idTipoDotacao stay at
        ' zero.
        If ((glbUFPrefeitura = "PR") And (Year(CDate(glbdtMovimento)) > 2003) And Val(parcdDespesa) > 0 And Not glbBaseRPPS) Then
            glbSQL = "Select idTipoDotacao, cdFuncao FROM Despesa WHERE cdDespesa = " & Val(parcdDespesa)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDAO, locPlataformaCP, rsRP) Then Exit Function
            ' The code was not a main expense, so it is treated as a secondary expense and
            ' resolved to its parent cdDespesa. The parent's row is then read again below.
            If rsRP.EOF() Then
                rsRP.Close()
                glbSQL = "Select cdDespesa FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & Val(parcdDespesa)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDAO, locPlataformaCP, rsRP) Then Exit Function
                If rsRP.EOF() Then
                    ' The message quotes the caller's code, not the parent code, so the user sees
                    ' the number they entered.
                    glbRetorno = "Erro na procura da despesa número " & parcdDespesa & " !"
                    rsRP.Close()
                    Exit Function
                End If
                glbSQL = "Select idTipoDotacao, cdFuncao FROM Despesa WHERE cdDespesa = " & rsRP("cdDespesa").Value
                rsRP.Close()
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDAO, locPlataformaCP, rsRP) Then Exit Function
                If rsRP.EOF() Then
                    rsRP.Close()
                    glbRetorno = "Erro na procura da despesa número " & parcdDespesa & " !"
                    Exit Function
                End If
            End If
            ' These are read from whichever Despesa row was found: either the direct match or the
            ' parent of the secondary expense.
            idFuncao = rsRP("cdFuncao").Value
            idTipoDotacao = rsRP("idTipoDotacao").Value
            rsRP.Close()
        End If

        ' Loads the event rows that define the postings. Each row found produces at most one debit
        ' and one credit Movimento row.
        glbSQL = "SELECT * FROM LancamentoEvento WHERE cdGrupoEvento = " & parGrupo
        ' Class 6 is looked up as class 1, because it shares class 1's event rows. Its only
        ' difference is the negated amount set further down. The raw value 6 is still stored in
        ' idClasseEvento.
        glbSQL = glbSQL & " AND idClasseEvento = " & If(parTipo = 6, 1, parTipo)
        glbSQL = glbSQL & " AND cdEvento = " & parEvento

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpDAO, locPlataformaCP, rsEvento) Then Exit Function
        ' With no event rows the function returns 0 without setting glbRetorno, so the caller
        ' cannot tell this apart from a database failure by the message alone.
        If rsEvento.EOF Then
            rsEvento.Close()
            Exit Function
        End If

        ' On AUDESP-capable versions, copies the descriptive fields of the source movement. The
        ' new postings then inherit its commitment, supplier, legal basis, funding source and
        ' identification data.
        If locVERSAOATUAL >= VERSAO_AUDESP Then
            glbSQL = "SELECT * FROM Movimento WHERE nrSequencia = " & parNrSequenciaSistema
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parcdUG
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDAO, locPlataformaCP, rsMovimento) Then Exit Function
            If Not rsMovimento.EOF Then
                intNrSequencia = rsMovimento("cdDespesa").Value
                intcdUnidadeFinanceira = rsMovimento("cdUnidadeFinanceira").Value
                intcdReceita = rsMovimento("cdReceita").Value
                intcdDespesa3 = rsMovimento("cdDespesaSecundaria").Value
                intAnoEmpenho = rsMovimento("dtAnoEmissao").Value
                intnrNumeroEmpenho = rsMovimento("nrEmpenho").Value
                intIdEmpenho = rsMovimento("idEmpenho").Value
                intNrSeqSuplementacao = rsMovimento("nrSequenciaSubempenho").Value
                idFornecedor = rsMovimento("cdFornecedor").Value
                intcdObjetoDespesa = rsMovimento("cdObjetoDespesa").Value
                strFundamentoLegal = rsMovimento("nrFundamentoLegal").Value
                intIdFundamentoLegal = rsMovimento("idFundamentoLegal").Value
                intcdEmenta = rsMovimento("cdEmenta").Value
                intnrNotaReserva = rsMovimento("nrNotaReservaSaldo").Value
                intcdFonteRecurso = rsMovimento("cdFonteRecurso").Value
                intcdAplicacao = rsMovimento("cdAplicacao").Value
                shtTpIdentificacao = rsMovimento("tpIdentificacao").Value
                strNrInscricao = rsMovimento("cdInscricao").Value
            End If
            ' The recordset is closed whether or not the source row existed. A missing source row
            ' is not an error; the defaults above are used instead.
            rsMovimento.Close()
        End If

        ' Set once before the loop, not for each event row. A row whose account branch assigns
        ' nothing therefore carries over the values already held.
        strCtaDeb = 0
        strCtaCred = 0
        ' Class 6 reverses the sign of the amount. Because the parameter is ByRef, the caller's
        ' variable is negated too; for example 150.00 comes back as -150.00.
        parVlrMovimento = If(parTipo = 6, (parVlrMovimento * -1), parVlrMovimento)
        ' Chooses the digit layout used to split category codes. Codes whose text starts with 1 or
        ' 2, or with 97, use layout 1; others use layout 2. For example, 2110010200 gives 1 and
        ' 3390300000 gives 2.
        If (Mid(parCdCategoria, 1, 1) = "1" Or Mid(parCdCategoria, 1, 1) = "2" Or Mid(parCdCategoria, 1, 2) = "97") Then
            intCategoria = 1
        Else
            intCategoria = 2
        End If

        ' For types 474 and 475 with a category starting with 9, outside PR after 2003, the code
        ' is posted with its leading 9 replaced by 1. intResultado records that the swap happened
        ' so it can be undone at the bottom of the loop.
        If ((parTipoMovimento = 474 Or parTipoMovimento = 475) And Mid(parCdCategoria, 1, 1) = "9") _
            AndAlso Not (glbUFPrefeitura = "PR" And Year(CDate(glbdtMovimento)) > 2003) Then
            intResultado = -1
            ' Builds the new code from "1" followed by Mid of the category text from its second
            ' character onward.
            parCdCategoria = CDec(CStr(1) & Mid(parCdCategoria, 2, Len6(Str6(parCdCategoria) - 1) - 1))
        End If

        ' One pass per configured event row. Each pass resolves its accounts, refines them, and
        ' posts the debit and credit sides on their own terms.
        Do While Not rsEvento.EOF

            ' Types 560 to 569 resolve no accounts here, so both sides keep whatever values they
            ' already hold.
            If parTipoMovimento >= 560 And parTipoMovimento <= 569 Then
            Else
                ' Argument-driven types (401-414, 430-446, 453-454) take paridArgumento for any
                ' side whose event row does not name a fixed account.
                If ((parTipoMovimento >= 430 And parTipoMovimento <= 446) _
                    Or (parTipoMovimento >= 401 And parTipoMovimento <= 414) _
                    Or (parTipoMovimento >= 453 And parTipoMovimento <= 454)) Then

                    ' PR after 2003 allows computed accounts. An idConta of 1 means the account
                    ' fixed on the row, 2 or less means the argument, and 3 or more asks the PR
                    ' helper to work the account out.
                    If glbUFPrefeitura = "PR" And Year(CDate(glbdtMovimento)) > 2003 Then

                        If rsEvento("idContaDebito").Value < 3 Then
                            strCtaDeb = If(rsEvento("idContaDebito").Value = 1, rsEvento("cdContaDebito").Value, paridArgumento)
                        Else
                            glbRetorno = ""
                            ' The helper reports failure only through glbRetorno, which is why
                            ' glbRetorno is cleared just before the call. Any text left in it
                            ' aborts the whole function with 0.
                            strCtaDeb = funProcuraContaContabilEventoPR(rsEvento("cdContaDebito").Value,
                                                                        idTipoDotacao,
                                                                        idFuncao,
                                                                        parcdFonteRecurso,
                                                                        rsEvento("idContaDebito").Value,
                                                                        parTipoMovimento,
                                                                        strNivelContabil)

                            If glbRetorno <> "" Then
                                rsEvento.Close()
                                Exit Function
                            End If
                        End If

                        ' Credit side of the same three-way rule as the debit above. The credit
                        ' call fills strNivelContabilCredito, which is kept apart from the debit
                        ' prefix.
                        If rsEvento("idContaCredito").Value < 3 Then
                            strCtaCred = If(rsEvento("idContaCredito").Value = 1, rsEvento("cdContaCredito").Value, paridArgumento)
                        Else
                            glbRetorno = ""
                            strCtaCred = funProcuraContaContabilEventoPR(rsEvento("cdContaCredito").Value,
                                                                         idTipoDotacao,
                                                                         idFuncao,
                                                                         parcdFonteRecurso,
                                                                         rsEvento("idContaCredito").Value,
                                                                         parTipoMovimento,
                                                                         strNivelContabilCredito)
                            If glbRetorno <> "" Then
                                rsEvento.Close()
                                Exit Function
                            End If
                        End If

                    Else
                        ' Outside PR after 2003 only two cases exist: the fixed account when
                        ' idConta is 1, otherwise the argument. Ids of 3 or more also fall back to
                        ' paridArgumento.
                        strCtaDeb = If(rsEvento("idContaDebito").Value = 1, rsEvento("cdContaDebito").Value, paridArgumento)
                        strCtaCred = If(rsEvento("idContaCredito").Value = 1, rsEvento("cdContaCredito").Value, paridArgumento)
                    End If

                Else
                    ' All other types post only fixed accounts. Any other idConta gives 0, which
                    ' suppresses that side entirely.
                    strCtaDeb = If(rsEvento("idContaDebito").Value = 1, rsEvento("cdContaDebito").Value, 0)
                    strCtaCred = If(rsEvento("idContaCredito").Value = 1, rsEvento("cdContaCredito").Value, 0)
                End If
            End If

            ' Checks whether any account carries category levels at all. If none does, the
            ' refinement blocks are skipped. The count is repeated on every pass through the loop.
            glbSQL = "SELECT COUNT(*) AS nrRegistros FROM ContaContabil WHERE cdCategoriaNivel1 > 0 "
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpDAO, locPlataformaCP, rsCategoria) Then
                rsEvento.Close()
                Exit Function
            End If
            ' A Null count is read as zero, which disables refinement.
            intRegistros = If(modRotinas.IsNull(rsCategoria("NrRegistros").Value), 0, rsCategoria("NrRegistros").Value)
            rsCategoria.Close()

            ' Debit refinement runs only for a positive account and category, when categorised
            ' accounts exist, and when idContaDebito is below 5, or is 6 or 7. An id of 5, or
            ' above 7, keeps the resolved account unchanged.
            If (strCtaDeb > 0 And parCdCategoria > 0 And intRegistros > 0) And (rsEvento("idContaDebito").Value < 5 Or rsEvento("idContaDebito").Value = 6 Or rsEvento("idContaDebito").Value = 7) Then

                ' Refinement applies only when the resolved account belongs to the creating unit
                ' glbcdUGCriacao and its group starts with one of the listed 4-digit prefixes or
                ' with 720101. Any other account is posted as resolved.
                glbSQL = "SELECT * FROM ContaContabil WHERE cdContaContabil = " & strCtaDeb

                glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbcdUGCriacao

                glbSQL = glbSQL & " AND (MID(cdGrupoContabil,1,4) in (1201,1901,1902,1302,7101,7102,7104,7203,8302,8303,8304,8305,9102,9203,9204,9205,9206)"
                glbSQL = glbSQL & " OR MID(cdGrupoContabil,1,6) in (720101))"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpDAO, locPlataformaCP, rsCategoria) Then
                    rsEvento.Close()
                    Exit Function
                End If

                If Not rsCategoria.EOF Then
                    ' Despite its name, this holds the account's cdGrupoContabil group code. That
                    ' code is the base both for the prefix length and for the group-prefix filter
                    ' below.
                    dblcdDespesa = CDec(rsCategoria("cdGrupoContabil").Value)

                    rsCategoria.Close()

                    ' Splits the group code padded to 10 digits. Layout 1 takes digits 1, 2, 3 and
                    ' 4 singly, then pairs at 5-6, 7-8 and 9-10. Layout 2 takes digits 1 and 2,
                    ' then pairs at 3-4 through 9-10, and reads level 7 from 11-12. A 10-digit
                    ' string has no 11-12, so Val gives 0 there.
                    If CAT_MUNICIPIO Or intCategoria = 1 Then
                        strCategoria1Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 1, 1)
                        strCategoria2Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 2, 1)
                        strCategoria3Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 3, 1)
                        strCategoria4Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 4, 1)
                        strCategoria5Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 5, 2)
                        strCategoria6Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 7, 2)
                        strCategoria7Debito = CShort(Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 9, 2))
                    Else
                        strCategoria1Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 1, 1)
                        strCategoria2Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 2, 1)
                        strCategoria3Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 3, 2)
                        strCategoria4Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 5, 2)
                        strCategoria5Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 7, 2)
                        strCategoria6Debito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 9, 2)
                        strCategoria7Debito = Val(Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 11, 2))
                    End If

                    If glbUFPrefeitura = "PR" And Year(CDate(glbdtMovimento)) > 2003 Then
                        ' The deepest non-zero level sets how many leading group characters must
                        ' match: 13, 10, 8, 6, 4 or 2 in PR after 2003. For example, group
                        ' 1201010100 in layout 1 gives level 6 = "01" and level 7 = 0, so the
                        ' prefix length is 10.
                        intCategoriaNivel1Debito = If(strCategoria7Debito <> 0, 13, If(strCategoria6Debito <> 0, 10, If(strCategoria5Debito <> 0, 8, If(strCategoria4Debito <> 0, 6, If(strCategoria3Debito <> 0, 4, 2)))))
                    Else
                        ' Elsewhere the prefix length equals the deepest level number. For the
                        ' same group 1201010100 that gives 6 characters.
                        intCategoriaNivel1Debito = If(strCategoria7Debito <> 0, 7, If(strCategoria6Debito <> 0, 6, If(strCategoria5Debito <> 0, 5, If(strCategoria4Debito <> 0, 4, If(strCategoria3Debito <> 0, 3, 2)))))
                    End If

                    ' Now reuses the same variables for the caller's category code with the same
                    ' layout. From here on they describe the category being matched, not the
                    ' account's group.
                    If CAT_MUNICIPIO Or intCategoria = 1 Then
                        strCategoria1Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 1, 1)
                        strCategoria2Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 2, 1)
                        strCategoria3Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 3, 1)
                        strCategoria4Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 4, 1)
                        strCategoria5Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 5, 2)
                        strCategoria6Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 7, 2)
                        strCategoria7Debito = CShort(Mid(Format6(parCdCategoria, "0000000000", 0, 0), 9, 2))
                    Else
                        strCategoria1Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 1, 1)
                        strCategoria2Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 2, 1)
                        strCategoria3Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 3, 2)
                        strCategoria4Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 5, 2)
                        strCategoria5Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 7, 2)
                        strCategoria6Debito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 9, 2)
                        strCategoria7Debito = CShort(Mid(Format6(parCdCategoria, "0000000000", 0, 0), 11, 2))
                    End If

                    ' The deepest non-zero category level is where matching starts. For example,
                    ' 2110010200 in layout 1 splits into 2, 1, 1, 0, "01", "02", 0, so it starts
                    ' at level 6.
                    intPosicaoFinalDebito = If(strCategoria7Debito <> 0, 7, If(strCategoria6Debito <> 0, 6, If(strCategoria5Debito <> 0, 5, If(strCategoria4Debito <> 0, 4, If(strCategoria3Debito <> 0, 3, 2)))))

                    ' Widens the match one level at a time, from the deepest level up to level 2,
                    ' and keeps the first analytic account found. Levels 1 and 2 are never
                    ' cleared. If even the level-2 query fails, the resolved account stays as it
                    ' was.
                    For intPosicaoDebito = intPosicaoFinalDebito To 2 Step -1
                        glbSQL = "SELECT * FROM ContaContabil WHERE idContaContabil = 'A'"
                        ' The group prefix is cut from the unpadded text of the group code, and
                        ' its length comes from the prefix-length rule above. Only analytic
                        ' accounts ('A') under that group are candidates.
                        glbSQL = glbSQL & " AND Mid(cdGrupoContabil, 1, " & intCategoriaNivel1Debito & ") = " & Mid(dblcdDespesa, 1, intCategoriaNivel1Debito)
                        glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & strCategoria1Debito
                        glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & strCategoria2Debito
                        glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & strCategoria3Debito
                        glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & strCategoria4Debito
                        glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & strCategoria5Debito
                        glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & strCategoria6Debito
                        glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & strCategoria7Debito

                        ' For PR event rows with id 4 or 6, candidates must also fall under the
                        ' accounting level returned by the helper. '*' is the Jet/DAO LIKE
                        ' wildcard.
                        If (glbUFPrefeitura = "PR" And Year(CDate(glbdtMovimento)) > 2003) And (rsEvento("idContaDebito").Value = 4 Or rsEvento("idContaDebito").Value = 6) Then
                            glbSQL = glbSQL & " AND cdNivelContabil LIKE '" & strNivelContabil & "*'"
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpDAO, locPlataformaCP, rsCategoria) Then
                            rsEvento.Close()
                            Exit Function
                        End If

                        ' The first match replaces the debit account, and the loop stops.
                        If Not rsCategoria.EOF Then
                            strCtaDeb = rsCategoria("cdContaContabil").Value
                            rsCategoria.Close()
                            Exit For
                        Else
                            ' On a miss, the current level is cleared and the next pass drops to
                            ' the level above. For example, starting at 6 with no matches, passes
                            ' 6, 5, 4 and 3 clear levels 6, 5, 4 and 3 in turn, and pass 2 queries
                            ' with only levels 1 and 2 set.
                            If intPosicaoDebito = 7 Then
                                strCategoria7Debito = 0
                            End If
                            If intPosicaoDebito = 6 Then
                                strCategoria6Debito = 0
                            End If
                            If intPosicaoDebito = 5 Then
                                strCategoria5Debito = 0
                            End If
                            If intPosicaoDebito = 4 Then
                                strCategoria4Debito = 0
                            End If
                            If intPosicaoDebito = 3 Then
                                strCategoria3Debito = 0
                            End If
                            rsCategoria.Close()
                        End If
                    Next
                Else
                    ' The account is outside the creating unit or the listed group prefixes, so
                    ' the resolved credit account is kept.
                    rsCategoria.Close()
                End If

            End If

            ' The credit side repeats the debit refinement with its own variables and its own
            ' nivel prefix. It reuses dblcdDespesa and rsCategoria, which is safe only because the
            ' debit block has already finished with them.
            If (strCtaCred > 0 And parCdCategoria > 0 And intRegistros > 0) And (rsEvento("idContaCredito").Value < 5 Or rsEvento("idContaCredito").Value = 6 Or rsEvento("idContaCredito").Value = 7) Then
                glbSQL = "SELECT * FROM ContaContabil WHERE cdContaContabil = " & strCtaCred

                glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbcdUGCriacao

                glbSQL = glbSQL & " AND (MID(cdGrupoContabil,1,4) in (1201,1901,1902,1302,7101,7102,7104,7203,8302,8303,8304,8305,9102,9203,9204,9205,9206)"
                glbSQL = glbSQL & " OR MID(cdGrupoContabil,1,6) in (720101))"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpDAO, locPlataformaCP, rsCategoria) Then
                    rsEvento.Close()
                    Exit Function
                End If

                If Not rsCategoria.EOF Then
                    dblcdDespesa = CDec(rsCategoria("cdGrupoContabil").Value)

                    rsCategoria.Close()

                    If CAT_MUNICIPIO Or intCategoria = 1 Then
                        strCategoria1Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 1, 1)
                        strCategoria2Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 2, 1)
                        strCategoria3Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 3, 1)
                        strCategoria4Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 4, 1)
                        strCategoria5Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 5, 2)
                        strCategoria6Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 7, 2)
                        strCategoria7Credito = CShort(Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 9, 2))
                    Else
                        strCategoria1Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 1, 1)
                        strCategoria2Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 2, 1)
                        strCategoria3Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 3, 2)
                        strCategoria4Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 5, 2)
                        strCategoria5Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 7, 2)
                        strCategoria6Credito = Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 9, 2)
                        strCategoria7Credito = Val(Mid(Format6(dblcdDespesa, "0000000000", 0, 0), 11, 2))
                    End If

                    If glbUFPrefeitura = "PR" And Year(CDate(glbdtMovimento)) > 2003 Then
                        intCategoriaNivel1Credito = If(strCategoria7Credito <> 0, 13, If(strCategoria6Credito <> 0, 10, If(strCategoria5Credito <> 0, 8, If(strCategoria4Credito <> 0, 6, If(strCategoria3Credito <> 0, 4, 2)))))
                    Else
                        intCategoriaNivel1Credito = If(strCategoria7Credito <> 0, 7, If(strCategoria6Credito <> 0, 6, If(strCategoria5Credito <> 0, 5, If(strCategoria4Credito <> 0, 4, If(strCategoria3Credito <> 0, 3, 2)))))
                    End If

                    If CAT_MUNICIPIO Or intCategoria = 1 Then
                        strCategoria1Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 1, 1)
                        strCategoria2Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 2, 1)
                        strCategoria3Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 3, 1)
                        strCategoria4Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 4, 1)
                        strCategoria5Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 5, 2)
                        strCategoria6Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 7, 2)
                        strCategoria7Credito = CShort(Mid(Format6(parCdCategoria, "0000000000", 0, 0), 9, 2))
                    Else
                        strCategoria1Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 1, 1)
                        strCategoria2Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 2, 1)
                        strCategoria3Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 3, 2)
                        strCategoria4Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 5, 2)
                        strCategoria5Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 7, 2)
                        strCategoria6Credito = Mid(Format6(parCdCategoria, "0000000000", 0, 0), 9, 2)
                        strCategoria7Credito = CShort(Mid(Format6(parCdCategoria, "0000000000", 0, 0), 11, 2))
                    End If

                    intPosicaoFinalCredito = If(strCategoria7Credito <> 0, 7, If(strCategoria6Credito <> 0, 6, If(strCategoria5Credito <> 0, 5, If(strCategoria4Credito <> 0, 4, If(strCategoria3Credito <> 0, 3, 2)))))

                    ' Same widening walk as the debit side. A match replaces strCtaCred.
                    For intPosicaoCredito = intPosicaoFinalCredito To 2 Step -1
                        glbSQL = "SELECT * FROM ContaContabil WHERE idContaContabil = 'A'"
                        glbSQL = glbSQL & " AND Mid(cdGrupoContabil, 1, " & intCategoriaNivel1Credito & ") = " & Mid(dblcdDespesa, 1, intCategoriaNivel1Credito)
                        glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & strCategoria1Credito
                        glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & strCategoria2Credito
                        glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & strCategoria3Credito
                        glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & strCategoria4Credito
                        glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & strCategoria5Credito
                        glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & strCategoria6Credito
                        glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & strCategoria7Credito

                        If (glbUFPrefeitura = "PR" And Year(CDate(glbdtMovimento)) > 2003) And (rsEvento("idContaCredito").Value = 4 Or rsEvento("idContaCredito").Value = 6) Then
                            glbSQL = glbSQL & " AND cdNivelContabil LIKE '" & strNivelContabilCredito & "*'"
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpDAO, locPlataformaCP, rsCategoria) Then
                            rsEvento.Close()
                            Exit Function
                        End If

                        If Not rsCategoria.EOF Then
                            strCtaCred = rsCategoria("cdContaContabil").Value
                            rsCategoria.Close()
                            Exit For
                        Else
                            If intPosicaoCredito = 7 Then
                                strCategoria7Credito = 0
                            End If
                            If intPosicaoCredito = 6 Then
                                strCategoria6Credito = 0
                            End If
                            If intPosicaoCredito = 5 Then
                                strCategoria5Credito = 0
                            End If
                            If intPosicaoCredito = 4 Then
                                strCategoria4Credito = 0
                            End If
                            If intPosicaoCredito = 3 Then
                                strCategoria3Credito = 0
                            End If
                            rsCategoria.Close()
                        End If
                    Next
                Else
                    ' The account is outside the creating unit or the listed group prefixes, so
                    ' the resolved credit account is kept.
                    rsCategoria.Close()
                End If

            End If

            ' Decides whether the debit side is posted. The first branch skips it when
            ' paridArgumento is positive and the type is 414, or 402-404 or 412 outside the
            ' PR-after-2003-non-RPPS case. The second skips it in PR after 2003, non-RPPS, when
            ' the debit account equals the argument and the type is not 406-408. Otherwise a
            ' positive debit account is posted.
            If paridArgumento > 0 And ((parTipoMovimento = 402 Or parTipoMovimento = 403 Or parTipoMovimento = 404) And (glbUFPrefeitura <> "PR" Or glbBaseRPPS Or Year(CDate(glbdtMovimento)) < 2004) _
                Or parTipoMovimento = 412 And (glbUFPrefeitura <> "PR" Or glbBaseRPPS Or Year(CDate(glbdtMovimento)) < 2004) _
                Or parTipoMovimento = 414) Then
            ElseIf paridArgumento = strCtaDeb And (parTipoMovimento <> 406 And parTipoMovimento <> 407 And parTipoMovimento <> 408 And glbUFPrefeitura = "PR" And Year(CDate(glbdtMovimento)) > 2003) And Not glbBaseRPPS Then
            ElseIf strCtaDeb > 0 Then

                ' Takes the next free movement number from the single ParametrosNumeracao row and
                ' stores the number plus one. The new Movimento row uses the number that was read.
                glbSQL = "Select * from ParametrosNumeracao"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDAO, locPlataformaCP, rsParametros) Then Exit Function
                If rsParametros.EOF Then
                    rsEvento.Close()
                    Exit Function
                Else
                    intNCategoria = rsParametros("nrMovimentoDisponivel").Value
                    rsParametros.Close()
                End If

                glbSQL = "Update ParametrosNumeracao SET nrMovimentoDisponivel = " & intNCategoria + 1
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                    rsEvento.Close()
                    Exit Function
                End If

                ' Confirms the number is not already used for this unit. If it is, the function
                ' returns 0 and the counter stays advanced, so that number is not handed out
                ' again.
                glbSQL = "SELECT * FROM Movimento WHERE nrSequencia = " & intNCategoria
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parcdUG
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDAO, locPlataformaCP, rsMovimento) Then
                    rsEvento.Close()
                    Exit Function
                End If
                If rsMovimento.EOF Then

                    sglCalculo = parVlrMovimento
                    ' The column list and the Values list below are matched purely by position.
                    ' Any column added here, including the AUDESP-only block, needs its value at
                    ' the same place below.
                    glbSQL = "INSERT INTO Movimento ("
                    glbSQL = glbSQL & "cdHistoricoPadrao, nrSequencia, dtMovimento, cdDespesa, cdUnidadeFinanceira, "
                    glbSQL = glbSQL & "cdReceita, cdDespesaSecundaria, dtAnoEmissao, nrEmpenho, idEmpenho, "
                    glbSQL = glbSQL & "nrSequenciaSubEmpenho, cdFornecedor, nrComplHistorico, dtMesEmissaoEmpenho, "
                    glbSQL = glbSQL & "idMovConciliado, idBcteFinanceiro, dtDiaConciliacao, dtMesConciliacao, "
                    glbSQL = glbSQL & "nrArtigoCaixa, vlReservado, idDocumentoPagto, nrDocumentoPagto, cdObjetoDespesa, "
                    glbSQL = glbSQL & "nrFundamentoLegal, idFundamentoLegal, inCorrecao, cdBanco, cdAgencia, "
                    glbSQL = glbSQL & "cdContaCorrente, cdEmenta, nrNotaReservaSaldo, cdGrupoEvento, "
                    glbSQL = glbSQL & "idClasseEvento, cdEvento, vlMovimento, cdContaContabil, cdContraPartida, "
                    If locVERSAOATUAL >= VERSAO_AUDESP Then
                        glbSQL = glbSQL & "cdAplicacao, "
                        glbSQL = glbSQL & "cdFonteRecurso, "
                        glbSQL = glbSQL & "qtDiasAplicacao, "
                        glbSQL = glbSQL & "cdInscricao, "
                        glbSQL = glbSQL & "tpIdentificacao, "
                    End If
                    glbSQL = glbSQL & "cdTipoMovimento, dtDocumento, cdUsuario, nrSequenciaSistema, cdHistoricoSistema, cdUnidadeGestora, inMovimentoRestos) "

                    glbSQL = glbSQL & "Values ("
                    ' The caller's movement type goes into cdHistoricoPadrao here, and again into
                    ' cdHistoricoSistema near the end.
                    glbSQL = glbSQL & parTipoMovimento & ", "
                    glbSQL = glbSQL & intNCategoria & ", "
                    ' The date is written as an Access literal between # signs in month/day/year
                    ' order, whatever the regional settings.
                    glbSQL = glbSQL & "#" & Format6(parDataMovimento, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & intNrSequencia
                    glbSQL = glbSQL & ", " & intcdUnidadeFinanceira
                    glbSQL = glbSQL & ", " & intcdReceita
                    glbSQL = glbSQL & ", " & intcdDespesa3
                    glbSQL = glbSQL & ", " & intAnoEmpenho
                    ' Text values pass through funTextoLiteralSQL so that embedded apostrophes do
                    ' not end the literal early.
                    glbSQL = glbSQL & ", '" & funTextoLiteralSQL(intnrNumeroEmpenho) & "'"
                    glbSQL = glbSQL & ", " & intIdEmpenho
                    glbSQL = glbSQL & ", " & intNrSeqSuplementacao
                    glbSQL = glbSQL & ", " & idFornecedor
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    ' Conciliation and banking fields start out blank or zero: 'N' for the two
                    ' flag columns, zeros for the day, month, cash and payment fields, and a
                    ' single space for agency and account.
                    glbSQL = glbSQL & ", " & "'" & "N'"
                    glbSQL = glbSQL & ", '" & "N'"
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & intcdObjetoDespesa
                    glbSQL = glbSQL & ", '" & funTextoLiteralSQL(strFundamentoLegal) & "'"
                    glbSQL = glbSQL & ", " & intIdFundamentoLegal
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & "' '"
                    glbSQL = glbSQL & ", " & "' '"
                    glbSQL = glbSQL & ", " & intcdEmenta
                    glbSQL = glbSQL & ", " & intnrNotaReserva
                    glbSQL = glbSQL & ", " & parGrupo
                    glbSQL = glbSQL & ", " & parTipo
                    glbSQL = glbSQL & ", " & parEvento
                    ' The amount is written in American number format, so a comma decimal
                    ' separator cannot break the statement. A class-6 amount is already negative
                    ' here.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(sglCalculo)
                    ' On a debit row the debit account goes into cdContaContabil and the credit
                    ' account into cdContraPartida. The credit row swaps them.
                    glbSQL = glbSQL & ", " & strCtaDeb
                    glbSQL = glbSQL & ", " & strCtaCred
                    If locVERSAOATUAL >= VERSAO_AUDESP Then
                        glbSQL = glbSQL & ", " & intcdAplicacao
                        glbSQL = glbSQL & ", " & intcdFonteRecurso
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", '" & funTextoLiteralSQL(strNrInscricao) & "'"
                        glbSQL = glbSQL & ", " & shtTpIdentificacao
                    End If
                    ' Debit rows are tagged with cdTipoMovimento 464; credit rows use 465.
                    glbSQL = glbSQL & ", " & 464
                    glbSQL = glbSQL & ", " & " Null"
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & parNrSequenciaSistema
                    glbSQL = glbSQL & ", " & parTipoMovimento
                    glbSQL = glbSQL & ", " & parcdUG
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                        rsMovimento.Close()
                        rsEvento.Close()
                        Exit Function
                    End If
                Else
                    rsMovimento.Close()
                    Exit Function
                End If

                rsMovimento.Close()

                ' PR after 2003, outside RPPS, also updates quota balances. This is done for the
                ' debit account only, using the month of parDataMovimento, and a False result
                ' aborts with 0.
                If glbUFPrefeitura = "PR" And Year(CDate(glbdtMovimento)) > 2003 And Not glbBaseRPPS Then
                    If Not funCalculaSaldoCotasPR(parcdUG, strCtaDeb, Month(CDate(parDataMovimento)), parVlrMovimento) Then
                        rsEvento.Close()
                        Exit Function
                    End If
                End If

                ' Monthly totals are keyed by account, month number and unit only; no year column
                ' is part of the key.
                glbSQL = "SELECT * FROM SaldoContaContabil WHERE cdContaContabil = " & strCtaDeb
                glbSQL = glbSQL & " And dtMesMovimento = " & Month(CDate(parDataMovimento))
                glbSQL = glbSQL & " And cdUnidadeGestora = " & parcdUG
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDAO, locPlataformaCP, rsSaldo) Then
                    rsEvento.Close()
                    Exit Function
                End If

                ' The first movement of the month creates the row with the amount as debit and
                ' zero credit.
                If rsSaldo.EOF Then
                    glbSQL = "INSERT INTO SaldoContaContabil ("
                    glbSQL = glbSQL & "cdUnidadeGestora, cdContaContabil, dtMesMovimento, vlDebito, vlCredito) "
                    glbSQL = glbSQL & "Values ("
                    glbSQL = glbSQL & parcdUG & ", "
                    glbSQL = glbSQL & strCtaDeb & ", "
                    glbSQL = glbSQL & Month(CDate(parDataMovimento)) & ", "
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(parVlrMovimento) & ", "
                    glbSQL = glbSQL & "0 )"
                Else
                    glbSQL = "UPDATE SaldoContaContabil SET "
                    ' A Null debit is replaced instead of added to, because Null plus a number
                    ' would stay Null in SQL.
                    If modRotinas.IsNull(rsSaldo("vlDebito").Value) Then
                        glbSQL = glbSQL & "vlDebito = "
                    Else
                        glbSQL = glbSQL & "vlDebito = vlDebito + "
                    End If
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(parVlrMovimento)
                    glbSQL = glbSQL & " WHERE cdContaContabil = " & strCtaDeb
                    glbSQL = glbSQL & " And dtMesMovimento = " & Month(CDate(parDataMovimento))
                    glbSQL = glbSQL & " And cdUnidadeGestora = " & parcdUG
                End If

                ' The saldo recordset is closed before the statement runs. glbSQL already holds
                ' the whole statement, so nothing more is read from it.
                rsSaldo.Close()

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                    rsEvento.Close()
                    Exit Function
                End If
            End If

            ' Mirror rules for the credit side. It is skipped when paridArgumento is positive and
            ' the type is 413, or 406-408 or 411 outside PR-after-2003-non-RPPS. It is also
            ' skipped in that PR case when the credit account equals the argument and the type is
            ' not 402-404.
            If paridArgumento > 0 And ((parTipoMovimento = 406 Or parTipoMovimento = 407 Or parTipoMovimento = 408) And (glbUFPrefeitura <> "PR" Or glbBaseRPPS Or Year(CDate(glbdtMovimento)) < 2004) _
                Or parTipoMovimento = 411 And (glbUFPrefeitura <> "PR" Or glbBaseRPPS Or Year(CDate(glbdtMovimento)) < 2004) _
                Or parTipoMovimento = 413) Then
            ElseIf paridArgumento = strCtaCred And (parTipoMovimento <> 402 And parTipoMovimento <> 403 And parTipoMovimento <> 404 And glbUFPrefeitura = "PR" And Year(CDate(glbdtMovimento)) > 2003) And Not glbBaseRPPS Then
            ElseIf strCtaCred > 0 Then
                ' Each credit row takes its own number from the same counter, separate from the
                ' debit row's number.
                glbSQL = "Select * from ParametrosNumeracao"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDAO, locPlataformaCP, rsParametros) Then Exit Function
                If rsParametros.EOF Then
                    rsEvento.Close()
                    Exit Function
                Else
                    intNCategoria = rsParametros("nrMovimentoDisponivel").Value
                    rsParametros.Close()
                End If

                glbSQL = "Update ParametrosNumeracao SET nrMovimentoDisponivel = " & intNCategoria + 1
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                    rsEvento.Close()
                    Exit Function
                End If

                glbSQL = "SELECT * FROM Movimento WHERE nrSequencia = " & intNCategoria
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parcdUG
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDAO, locPlataformaCP, rsMovimento) Then
                    rsEvento.Close()
                    Exit Function
                End If
                If rsMovimento.EOF Then
                    sglCalculo = parVlrMovimento
                    glbSQL = "INSERT INTO Movimento ("
                    glbSQL = glbSQL & "cdHistoricoPadrao, nrSequencia, dtMovimento, cdDespesa, cdUnidadeFinanceira, "
                    glbSQL = glbSQL & "cdReceita, cdDespesaSecundaria, dtAnoEmissao, nrEmpenho, idEmpenho, "
                    glbSQL = glbSQL & "nrSequenciaSubEmpenho, cdFornecedor, nrComplHistorico, dtMesEmissaoEmpenho, "
                    glbSQL = glbSQL & "idMovConciliado, idBcteFinanceiro, dtDiaConciliacao, dtMesConciliacao, "
                    glbSQL = glbSQL & "nrArtigoCaixa, vlReservado, idDocumentoPagto, nrDocumentoPagto, cdObjetoDespesa, "
                    glbSQL = glbSQL & "nrFundamentoLegal, idFundamentoLegal, inCorrecao, cdBanco, cdAgencia, "
                    glbSQL = glbSQL & "cdContaCorrente, cdEmenta, nrNotaReservaSaldo, cdGrupoEvento, "
                    glbSQL = glbSQL & "idClasseEvento, cdEvento, vlMovimento, cdContaContabil, cdContraPartida, "
                    If locVERSAOATUAL >= VERSAO_AUDESP Then
                        glbSQL = glbSQL & "cdAplicacao, "
                        glbSQL = glbSQL & "cdFonteRecurso, "
                        glbSQL = glbSQL & "qtDiasAplicacao, "
                        glbSQL = glbSQL & "cdInscricao, "
                        glbSQL = glbSQL & "tpIdentificacao, "
                    End If
                    glbSQL = glbSQL & "cdTipoMovimento, dtDocumento, cdUsuario, nrSequenciaSistema, cdHistoricoSistema, cdUnidadeGestora, inMovimentoRestos) "

                    glbSQL = glbSQL & "Values ("
                    ' For credit rows, the even types 560, 562, 564 and 566 store the next odd
                    ' type in cdHistoricoPadrao. All other types store themselves.
                    ' cdHistoricoSistema still receives the raw type.
                    If parTipoMovimento = 560 Then
                        glbSQL = glbSQL & 561
                    ElseIf parTipoMovimento = 562 Then
                        glbSQL = glbSQL & 563
                    ElseIf parTipoMovimento = 564 Then
                        glbSQL = glbSQL & 565
                    ElseIf parTipoMovimento = 566 Then
                        glbSQL = glbSQL & 567
                    Else
                        glbSQL = glbSQL & parTipoMovimento
                    End If
                    glbSQL = glbSQL & ", " & intNCategoria
                    glbSQL = glbSQL & ", " & "#" & Format6(parDataMovimento, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & intNrSequencia
                    glbSQL = glbSQL & ", " & intcdUnidadeFinanceira
                    glbSQL = glbSQL & ", " & intcdReceita
                    glbSQL = glbSQL & ", " & intcdDespesa3
                    glbSQL = glbSQL & ", " & intAnoEmpenho
                    glbSQL = glbSQL & ", '" & funTextoLiteralSQL(intnrNumeroEmpenho) & "'"
                    glbSQL = glbSQL & ", " & intIdEmpenho
                    glbSQL = glbSQL & ", " & intNrSeqSuplementacao
                    glbSQL = glbSQL & ", " & idFornecedor
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & "'" & "N'"
                    glbSQL = glbSQL & ", '" & "N'"
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & intcdObjetoDespesa
                    glbSQL = glbSQL & ", '" & funTextoLiteralSQL(strFundamentoLegal) & "'"
                    glbSQL = glbSQL & ", " & intIdFundamentoLegal
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & "' '"
                    glbSQL = glbSQL & ", " & "' '"
                    glbSQL = glbSQL & ", " & intcdEmenta
                    glbSQL = glbSQL & ", " & intnrNotaReserva
                    glbSQL = glbSQL & ", " & parGrupo
                    glbSQL = glbSQL & ", " & parTipo
                    glbSQL = glbSQL & ", " & parEvento
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(sglCalculo)
                    ' Accounts are swapped against the debit row: the credit account is the main
                    ' account and the debit account is the counterpart.
                    glbSQL = glbSQL & ", " & strCtaCred
                    glbSQL = glbSQL & ", " & strCtaDeb
                    If locVERSAOATUAL >= VERSAO_AUDESP Then
                        glbSQL = glbSQL & ", " & intcdAplicacao
                        glbSQL = glbSQL & ", " & intcdFonteRecurso
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", '" & funTextoLiteralSQL(strNrInscricao) & "'"
                        glbSQL = glbSQL & ", " & shtTpIdentificacao
                    End If
                    ' Marks the row as the credit half of the pair.
                    glbSQL = glbSQL & ", " & 465
                    glbSQL = glbSQL & ", " & " Null"
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & parNrSequenciaSistema
                    glbSQL = glbSQL & ", " & parTipoMovimento
                    glbSQL = glbSQL & ", " & parcdUG
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                        rsMovimento.Close()
                        rsEvento.Close()
                        Exit Function
                    End If
                Else
                    rsMovimento.Close()
                    Exit Function
                End If

                rsMovimento.Close()

                ' The credit total is kept in the same monthly row per account, month and unit. No
                ' quota update is made for this side.
                glbSQL = "SELECT * FROM SaldoContaContabil WHERE cdContaContabil = " & strCtaCred
                glbSQL = glbSQL & " And dtMesMovimento = " & Month(CDate(parDataMovimento))
                glbSQL = glbSQL & " And cdUnidadeGestora = " & parcdUG
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDAO, locPlataformaCP, rsSaldo) Then
                    rsEvento.Close()
                    Exit Function
                End If

                ' The first movement of the month creates the row with the amount as credit and
                ' zero debit.
                If rsSaldo.EOF Then
                    glbSQL = "INSERT INTO SaldoContaContabil ("
                    glbSQL = glbSQL & "cdUnidadeGestora, cdContaContabil, dtMesMovimento, vlCredito, vlDebito) "
                    glbSQL = glbSQL & "Values ( "
                    glbSQL = glbSQL & parcdUG & ", "
                    glbSQL = glbSQL & strCtaCred & ", "
                    glbSQL = glbSQL & Month(CDate(parDataMovimento)) & ", "
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(parVlrMovimento) & ", "
                    glbSQL = glbSQL & "0)"
                Else
                    glbSQL = "UPDATE SaldoContaContabil SET "
                    ' A Null credit is assigned rather than added to, for the same Null reason as
                    ' on the debit side.
                    If modRotinas.IsNull(rsSaldo("vlCredito").Value) Then
                        glbSQL = glbSQL & "vlCredito = "
                    Else
                        glbSQL = glbSQL & "vlCredito = vlCredito + "
                    End If
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(parVlrMovimento)
                    glbSQL = glbSQL & " WHERE cdContaContabil = " & strCtaCred
                    glbSQL = glbSQL & " And dtMesMovimento = " & Month(CDate(parDataMovimento))
                    glbSQL = glbSQL & " And cdUnidadeGestora = " & parcdUG
                End If

                rsSaldo.Close()

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                    rsEvento.Close()
                    Exit Function
                End If

            End If

            'atualiza lançamento desdobro
            If (parTipoMovimento = 474 Or parTipoMovimento = 475) And Mid(parCdCategoria, 1, 1) = "1" And intResultado = -1 Then
                ' Puts the leading 9 back into the ByRef category code after the rewritten form
                ' has been used for this event row.
                parCdCategoria = CDec(CStr(9) & Mid(parCdCategoria, 2, Len6(Str6(parCdCategoria) - 1) - 1))
            End If

            ' Account values are not reset for the next event row. Each row overwrites them in its
            ' own branch, except for types 560 to 569.
            rsEvento.MoveNext()
        Loop
        ' The loop ended normally, so -1 tells the caller every event row was processed.
        rsEvento.Close()
        subProcessaEvento = -1
    End Function

    ''' <summary>
    ''' Prepares a value for a single-quoted SQL literal by doubling each apostrophe. For example,
    ''' D'Avila becomes D''Avila.
    ''' </summary>
    Private Function funTextoLiteralSQL(valor As String) As String
        ' Nothing is returned unchanged. Concatenated with &, it then produces an empty literal
        ' ''.
        If valor Is Nothing Then Return valor
        Return valor.Replace("'", "''")
    End Function

End Module
