' Builds per-level money totals for a report over a date range, grouped by accounting account, by
' classification or by location, and leaves them in glfMtzDemonstrativo. The grouping rows are
' read first and stored with zeroed totals. A temporary table named per user and moment is then
' created and filled by the FunInsereRegistros* routines, which read glfNmTabelaTMP, glfDtInicio,
' glfDtFim and glfConsideraDepreciacao, so those globals must be set before the routines run. One
' grouped SQL query sums that table per code, and each stored level adds every summed row whose
' code starts with its own code. The temporary table is dropped on exit unless the caller runs as
' a DLL.
Imports SULibrary
Imports [AS].Comum
Imports VBLibrary.VB6Methods

Partial Public Module modDemonstrativoPatrimonial

    Public Function FunPesquisaDadosDemonstrativoPatrimonial(ByVal parcdUnidadeGestora As Integer, ByVal parDtInicio As Date, ByVal parDtFim As Date, ByVal parListarContaContabil As Boolean, ByVal parListarClassificacao As Boolean, ByVal parListarLocalizacao As Boolean, ByVal parDetalhamentoES As Boolean, ByVal parRetornaEstornos As Boolean, ByVal parExecutandoDLL As Boolean, ByVal parConsideraDepreciacao As Boolean, ByVal parListarNaturezaBem As Boolean) As Boolean

        FunPesquisaDadosDemonstrativoPatrimonial = False

        glfDtInicio = parDtInicio
        glfDtFim = parDtFim
        glfConsideraDepreciacao = parConsideraDepreciacao

        glbSQL = "SELECT "
        glbSQL = glbSQL & "ContaContabil.AnoExercicio,"
        glbSQL = glbSQL & "ContaContabil.CdContaContabil,"
        glbSQL = glbSQL & "ContaContabil.CdNivelContabil As CdNivel,"
        glbSQL = glbSQL & "ContaContabil.DsContaContabil AS DsNivel,"
        glbSQL = glbSQL & "ContaContabil.IdContaContabil AS InNatureza"
        glbSQL = glbSQL & " FROM "
        glbSQL = glbSQL & " ContaContabil "
        glbSQL = glbSQL & " WHERE"
        ' An account is kept when the user has at least one permission row with InPossuiPermissao
        ' = -1 for the account's unit, or when the account belongs to unit 9999.
        glbSQL = glbSQL & " ((SELECT COUNT(*) FROM permissaousuarioxug t1"
        glbSQL = glbSQL & "                  WHERE t1.cdUnidadeGestora = ContaContabil.cdUnidadeGestora "
        glbSQL = glbSQL & "                    AND t1.cdUsuario =  " & glbCdUsuario
        glbSQL = glbSQL & "                    AND t1.InPossuiPermissao = -1) > 0"
        glbSQL = glbSQL & "  OR ContaContabil.cdUnidadeGestora  = 9999 )"

        ' An Integer always converts to a non-empty string, so the < 9990 test is the one that
        ' decides. For example, 12 restricts to unit 12 plus units 9990 and above, while 9999
        ' applies no unit restriction.
        If Trim(parcdUnidadeGestora) <> "" And parcdUnidadeGestora < 9990 Then
            glbSQL = glbSQL & " AND ((ContaContabil.cdUnidadeGestora = " & parcdUnidadeGestora & ")"
            glbSQL = glbSQL & "   OR (ContaContabil.cdUnidadeGestora >= 9990))"
        End If

        ' Only the year of parDtInicio is used, so a range crossing a year boundary reads the
        ' accounts of the starting year.
        glbSQL = glbSQL & " AND ContaContabil.AnoExercicio = " & Year(parDtInicio)

        glbSQL = glbSQL & " ORDER BY "
        glbSQL = glbSQL & " ContaContabil.CdNivelContabil"

        ' In this module, mode 2 is used with an output recordset and mode 4 for statements
        ' without one. A False return jumps to ERRO, which shows the translated error.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snfTabela) Then GoTo ERRO
        If snfTabela.EOF Then
            snfTabela.Close()
            Call supSMsgBox("Não há contas contábeis cadastradas no sistema ou Usuário não tem permissão de acesso às Unidades Gestoras relacionadas.", vbOKOnly + vbExclamation)
            GoTo SAI_PROC
        End If

        ' In account mode, the mask is split into levels in LocMtzContaContabil, 1-based. Each
        ' level records where its digits start in the undotted code and how many digits it has.
        If parListarContaContabil = True Then

            ' Pega a Parametrizção da Mascara
            glfMascara = funLeParametro("MascaraContaContabil" & CStr(Year(parDtInicio)))
            ' A missing mask stops the run with a message, because the level splitting below
            ' cannot work without one.
            If glfMascara = Nothing Then
                Call supSMsgBox("Não há Máscara contábil cadastrada no sistema.", vbOKOnly + vbExclamation)
                GoTo SAI_PROC
            End If

            ' Preenchimento vetor de Classificação
            glfTamanhoMascara = Len(glfMascara)
            ' Element 0 is only a placeholder; levels start at index 1.
            glfNrNivel = 0
            ReDim LocMtzContaContabil(glfNrNivel)
            ' glfPosicaoNivel counts positions in the code without separators, not positions in
            ' the mask.
            glfPosicaoNivel = 1

            'Preenche o vetor
            glfNrNivel = glfNrNivel + 1

            ' Level 1 is created before scanning, so the characters before the first dot belong to
            ' it.
            ReDim Preserve LocMtzContaContabil(glfNrNivel)
            LocMtzContaContabil(glfNrNivel).PosInicial = glfPosicaoNivel
            LocMtzContaContabil(glfNrNivel).QtDigitos = 0
            LocMtzContaContabil(glfNrNivel).PosFinal = 0

            ' Trace for mask "9.99.999": level 1 gets PosInicial 1 and QtDigitos 1; the dot opens
            ' level 2 with PosInicial 2, which reaches QtDigitos 2 and PosFinal 3; the next dot
            ' opens level 3 with PosInicial 4, QtDigitos 3 and PosFinal 6. Any character other
            ' than "." counts as a digit.
            For glfPosicao = 1 To Len(glfMascara)
                If Mid(glfMascara, glfPosicao, 1) = "." Then

                    'Preenche o vetor
                    glfNrNivel = glfNrNivel + 1

                    ReDim Preserve LocMtzContaContabil(glfNrNivel)
                    LocMtzContaContabil(glfNrNivel).PosInicial = glfPosicaoNivel
                    LocMtzContaContabil(glfNrNivel).QtDigitos = 0
                    LocMtzContaContabil(glfNrNivel).PosFinal = 0

                Else

                    'Preenche o vetor
                    LocMtzContaContabil(glfNrNivel).QtDigitos = LocMtzContaContabil(glfNrNivel).QtDigitos + 1
                    ' PosFinal always tracks the last undotted position reached by the current
                    ' level.
                    LocMtzContaContabil(glfNrNivel).PosFinal = glfPosicaoNivel
                    glfPosicaoNivel = glfPosicaoNivel + 1

                End If
            Next glfPosicao

        ElseIf parListarClassificacao = True Then

            ' In classification mode, snfTabela is replaced with classifications. For each
            ' CdClasseReduzido, only the version with the latest DtVigencia on or before parDtFim
            ' is kept. Rows are ordered by mask year, then code.
            glbSQL = "SELECT AnoInicioVigenciaMascara, CdClassificacao As CdNivel, DsClassificacao AS DsNivel, InNatureza, cdClasseReduzido FROM Classificacao"
            glbSQL = glbSQL & " WHERE DtVigencia = (SELECT MAX(C.DtVigencia) FROM CLASSIFICACAO C"
            glbSQL = glbSQL & "                      Where C.CdClasseReduzido = CLASSIFICACAO.CdClasseReduzido"
            glbSQL = glbSQL & "                        AND C.DtVigencia <= " & supRetornaDataSQL(parDtFim) & ")"
            glbSQL = glbSQL & " ORDER BY AnoInicioVigenciaMascara, CdClassificacao"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snfTabela) Then GoTo ERRO
            If snfTabela.EOF Then
                snfTabela.Close()
                Call supSMsgBox("Não há classificações cadastradas no sistema!", vbOKOnly + vbExclamation)
                GoTo SAI_PROC
            End If

        Else

            ' In location mode, DtAnoExercicio must equal the year of parDtFim when glbUF is "CE",
            ' and 0 otherwise. For each cdLocalReduzido, only the latest version on or before
            ' parDtFim is kept.
            glbSQL = "SELECT CdLocalizacao As CdNivel, DsLocalizacao AS DsNivel, InNatureza FROM Localizacao"
            glbSQL = glbSQL & " WHERE DtAnoExercicio = " & If(glbUF.Value = "CE", Year(parDtFim), 0)

            glbSQL = glbSQL & "   AND Localizacao.dtvigencia = (SELECT Max (L2.dtvigencia)"
            glbSQL = glbSQL & "                                 From Localizacao L2"
            glbSQL = glbSQL & "                                 Where L2.cdLocalReduzido = Localizacao.cdLocalReduzido"
            glbSQL = glbSQL & "                                   AND L2.dtvigencia <= " & supRetornaDataSQL(parDtFim) & ")"
            glbSQL = glbSQL & " ORDER BY CdLocalizacao"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snfTabela) Then GoTo ERRO
            If snfTabela.EOF Then
                snfTabela.Close()
                Call supSMsgBox("Não há localizações cadastradas no sistema!", vbOKOnly + vbExclamation)
                GoTo SAI_PROC
            End If

            ' Pega a Parametrizção da Mascara
            glfMascara = funLeParametro("MascaraLocalizacao")

            glfTamanhoMascara = Len(glfMascara)

        End If

        ' The array is recreated, so each new element starts with default values. Index 0 stays
        ' unused, and entries 1 to UBound match the rows of snfTabela in order.
        ReDim glfMtzDemonstrativo(0)

        Do While Not snfTabela.EOF

            ' The array grows by one for every grouping row, so UBound always points at the entry
            ' being filled.
            ReDim Preserve glfMtzDemonstrativo(UBound(glfMtzDemonstrativo) + 1)

            If parListarContaContabil = True Then

                ' In account mode only, one extra COUNT query runs per account. It checks whether
                ' any ClassificacaoXContaContabil row links this account and its year. A failure
                ' there exits through SAI_PROC with no message.
                glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).CdContaContabil = snfTabela("CdContaContabil").Value

                'Faz a consulta do vínculo entre a Conta Contábil e a Classificação - Desmembrado 
                '* Desnecessário, pois está tabela irá refletir as classificações existentes no Categoria 
                '* Então, irá sempre exibir os dados, independente se possui ou não relação
                glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).InPossuiVinculoClassificacao = False

                glbSQL = "SELECT COUNT(*) as QtRegistros FROM ClassificacaoXContaContabil Where "
                glbSQL = glbSQL & "ClassificacaoXContaContabil.CdContaContabil = " & snfTabela("CdContaContabil").Value & " AND "
                glbSQL = glbSQL & "ClassificacaoXContaContabil.AnoExercicioContabil = " & snfTabela("AnoExercicio").Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snfClassificacaoXContaContabil) Then GoTo SAI_PROC

                If snfClassificacaoXContaContabil("QtRegistros").Value > 0 Then glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).InPossuiVinculoClassificacao = True
                snfClassificacaoXContaContabil.Close()

            End If

            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).CdNivel = snfTabela("CdNivel").Value

            ' Each classification row uses the mask stored under "MascaraClassificacao" plus its
            ' own AnoInicioVigenciaMascara. Rows from different mask years can therefore be
            ' formatted differently.
            If parListarClassificacao = True Then
                glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).AnoInicioVigenciaMascaraClassificacao = snfTabela("AnoInicioVigenciaMascara").Value
                glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).dsMascara = funLeParametro("MascaraClassificacao" & snfTabela("AnoInicioVigenciaMascara").Value)
                glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).TmMascara = Len(glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).dsMascara)

                glfAnoMascaraClassificacao = snfTabela("AnoInicioVigenciaMascara").Value
                glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).CdClasseRed = snfTabela("CdClasseReduzido").Value
            End If

            If parListarClassificacao = True Then
                ' Classification rows use their own per-row mask. The other modes use glfMascara,
                ' read once above.
                glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).CdNivelFormatado = supEditaMascara(snfTabela("CdNivel").Value, glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).dsMascara)
            Else
                glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).CdNivelFormatado = supEditaMascara(snfTabela("CdNivel").Value, glfMascara)
            End If

            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).DsNivel = snfTabela("DsNivel").Value
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).InNatureza = snfTabela("InNatureza").Value

            ' Every total is accumulated with additions during the roll-up, so each one must start
            ' at zero here.
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlSaldoAnterior = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlIngresso = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlAvaliacao = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlDepreciacao = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlBaixa = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlSaldoAtual = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlEntradaClassificacao = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlSaidaClassificacao = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlEntradaLocalizacao = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlSaidaLocalizacao = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlEntradaNaturezaBem = 0
            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlSaidaNaturezaBem = 0

            glfMtzDemonstrativo(UBound(glfMtzDemonstrativo)).VlProcessoAquisicao = 0

            snfTabela.MoveNext()

        Loop
        ' The grouping rows are now held only in glfMtzDemonstrativo.
        snfTabela.Close()

        ' Trace: user 7 with a tick value of 12345 gives
        ' "TmpRelDemonstrativoPatrimonial_000700012345". The user code is padded to four digits
        ' and the Abs6 result to eight, so two users running at the same moment get different
        ' names.
        glfNmTabelaTMP = Trim("TmpRelDemonstrativoPatrimonial_" & Trim(Format(glbCdUsuario, "0000")) & Trim(Format(Abs6(GetTickCount), "00000000")))
        glbSQL = "CREATE TABLE " & glfNmTabelaTMP & " ("
        glbSQL = glbSQL & "CdItem INT NULL,"
        glbSQL = glbSQL & "CdClasseReduzido SMALLINT NULL,"
        glbSQL = glbSQL & "CdLocalReduzido SMALLINT NULL,"
        glbSQL = glbSQL & "DtMovimento DateTime null,"
        glbSQL = glbSQL & "VlIngresso MONEY NULL,"
        glbSQL = glbSQL & "VLBaixa MONEY NULL,"
        glbSQL = glbSQL & "VlResultadoAvaliacao MONEY NULL,"
        glbSQL = glbSQL & "VlDepreciacao MONEY NULL,"
        glbSQL = glbSQL & "VlItem MONEY NULL,"
        glbSQL = glbSQL & "VlEntradaClassificacao MONEY NULL,"
        glbSQL = glbSQL & "VlSaidaClassificacao MONEY NULL,"
        glbSQL = glbSQL & "VlEntradaLocalizacao MONEY NULL,"
        glbSQL = glbSQL & "VlSaidaLocalizacao MONEY NULL,"
        glbSQL = glbSQL & "VlProcessoAquisicao MONEY NULL,"
        glbSQL = glbSQL & "chMovimentoClassificacao INT NULL,"
        glbSQL = glbSQL & "cdOperacao INT NULL,"
        glbSQL = glbSQL & "cdUG INT NULL,"
        glbSQL = glbSQL & "cdTpBaixa INT NULL,"
        glbSQL = glbSQL & "cdTpIngresso INT NULL,"
        glbSQL = glbSQL & "VlEntradaNaturezaBem MONEY NULL,"
        glbSQL = glbSQL & "VlSaidaNaturezaBem MONEY NULL)"
        ' A failure creating the table or its indexes exits through SAI_PROC with no message
        ' shown.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo SAI_PROC

        'Cria indice
        glbSQL = "CREATE INDEX IDX" & glfNmTabelaTMP & "_001 ON " & glfNmTabelaTMP & "(DTMOVIMENTO)"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo SAI_PROC

        glbSQL = "CREATE INDEX IDX_" & glfNmTabelaTMP & "_002 ON " & glfNmTabelaTMP & "(cdLocalReduzido,DTMOVIMENTO)"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo SAI_PROC

        ' This index is created through clsSQL.Executa, and its result is not checked.
        clsSQL.Executa(String.Format("create index idx_{0}_003 on {1} (CdItem,cdOperacao)", glfNmTabelaTMP, glfNmTabelaTMP), 0)

        ' Fixed order: previous balance, entries, complementary values, evaluation, depreciation
        ' (only when glfConsideraDepreciacao is set), then write-offs. A False from any step ends
        ' the run without a message from this function.
        If Not FunInsereRegistrosSaldoAnterior() Then GoTo SAI_PROC
        If Not FunInsereRegistrosIngresso() Then GoTo SAI_PROC

        'Insere valores complementares de adições/substituições/ampliações/reformas
        If Not FunInsereRegistrosVlComplementar() Then GoTo SAI_PROC

        If Not FunInsereRegistrosAvaliacao() Then GoTo SAI_PROC
        If glfConsideraDepreciacao Then
            If Not FunInsereRegistrosDepreciacao() Then GoTo SAI_PROC
        End If
        If Not FunInsereRegistrosBaixa() Then GoTo SAI_PROC
        ' Location entry/exit rows are inserted only when parListarLocalizacao is set. Otherwise
        ' classification entry/exit rows are inserted, with the account flag passed in, plus the
        ' natureza bem pair when parListarNaturezaBem is set.
        If parListarLocalizacao Then

            If Not FunInsereRegistrosEntradaLocalizacao() Then GoTo SAI_PROC
            If Not FunInsereRegistrosSaidaLocalizacao() Then GoTo SAI_PROC

        Else

            If Not FunInsereRegistrosEntradaClassificacao(parListarContaContabil) Then GoTo SAI_PROC
            If Not FunInsereRegistrosSaidaClassificacao(parListarContaContabil) Then GoTo SAI_PROC

            If parListarNaturezaBem Then
                If Not FunInsereRegistrosEntradaNaturezaBem() Then GoTo SAI_PROC
                If Not FunInsereRegistrosSaidaNaturezaBem() Then GoTo SAI_PROC
            End If

        End If

        ' Acquisition-process values are always inserted last, whatever the mode.
        If Not FunInsereRegistrosProcessoAquisicao() Then GoTo SAI_PROC

        glbSQL = "  UPDATE " & glfNmTabelaTMP
        glbSQL = glbSQL & "  SET CDUG = (SELECT cdUnidadeGestora FROM LOCALIZACAO"
        glbSQL = glbSQL & "              WHERE cdLocalReduzido = " & glfNmTabelaTMP & ".cdlocalreduzido"
        glbSQL = glbSQL & "                AND DtAnoExercicio = " & If(glbUF.Value = "CE", Year(parDtFim), 0)
        glbSQL = glbSQL & "                AND dtvigencia = (SELECT Max (L2.dtvigencia)"
        glbSQL = glbSQL & "                                  From Localizacao L2"
        glbSQL = glbSQL & "                                  Where L2.cdLocalReduzido = Localizacao.cdLocalReduzido))"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo ERRO

        ' cdTpIngresso is copied from ITEM only for rows whose item exists there. Other rows stay
        ' NULL and fall into none of the VLIngresso1 to VLIngresso14 buckets. cdTpBaixa is not set
        ' in this function.
        If parDetalhamentoES Then
            glbSQL = " UPDATE " & glfNmTabelaTMP
            glbSQL = glbSQL & "  SET cdTpIngresso = (SELECT cdTpIngresso FROM ITEM Where ITEM.cdItem = " & glfNmTabelaTMP & ".cdItem )"
            glbSQL = glbSQL & " WHERE EXISTS (SELECT cdItem FROM ITEM Where ITEM.cdItem = " & glfNmTabelaTMP & ".cdItem )"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo ERRO
        End If

        'Ajuste para exibir a classificação atualizada de Ative para Consumo
        'Feito isso porque a localização não está sendo atualizada no sistema - Atualização da Classificação não está funcionando
        'Desta forma, iremos identificar se existe alguma classificação o valor e se a classificação estiver ativa
        'Validamos se existe uma movimentação de saída efetuada pela classificação, para ajustar no relatório
        'Depois deste bloco, ao passar direto, irá exibir toda a classe no novo grupo de forma indevida
        If parExecutandoDLL = True And parDetalhamentoES = True Then
            ' This applies only when running as a DLL with detail enabled. A row with VlIngresso
            ' or VlBaixa above 0 is moved to the class of its item's latest classification
            ' movement up to glfDtFim. That movement must be unreversed, or reversed only after
            ' glfDtFim, with ties broken by CHMOVIMENTO descending.
            glbSQL = " UPDATE " & glfNmTabelaTMP
            glbSQL = glbSQL & " SET cdClasseRedUzido = (SELECT TOP 1 CdClasseReduzido"
            glbSQL = glbSQL & "                         FROM MOVIMENTOCLASSIFICACAO"
            glbSQL = glbSQL & "                         WHERE cdItem = " & glfNmTabelaTMP & ".cdItem"
            glbSQL = glbSQL & "                         AND ((InEstorno = 0) OR (InEstorno = -1 AND DtEstorno > " & supRetornaDataSQL(glfDtFim) & "))"
            glbSQL = glbSQL & "                         AND dtMovimento <= " & supRetornaDataSQL(glfDtFim)    'Identifica somente a última alteração
            glbSQL = glbSQL & "                         ORDER BY DTMOVIMENTO DESC, CHMOVIMENTO DESC)"
            glbSQL = glbSQL & " Where (VlIngresso > 0 Or VlBaixa > 0)"
            ' The row is updated only when its class differs from that latest class. If the item
            ' has no such movement, the subquery returns NULL, the comparison is not true, and the
            ' row is left unchanged.
            glbSQL = glbSQL & " AND cdClasseRedUzido <> (SELECT TOP 1 CdClasseReduzido"
            glbSQL = glbSQL & "                          FROM MOVIMENTOCLASSIFICACAO"
            glbSQL = glbSQL & "                          WHERE cdItem = " & glfNmTabelaTMP & ".cdItem"
            glbSQL = glbSQL & "                          AND ((InEstorno = 0) OR (InEstorno = -1 AND DtEstorno > " & supRetornaDataSQL(glfDtFim) & "))"
            glbSQL = glbSQL & "                          AND dtMovimento <= " & supRetornaDataSQL(glfDtFim)   'Identifica somente a última alteração
            glbSQL = glbSQL & "                          ORDER BY DTMOVIMENTO DESC, CHMOVIMENTO DESC)"

            ' The row is also skipped when the same item in the same class already has a
            ' classification exit on or after this row's date. This keeps values that have already
            ' left the class from being moved into the new one.
            glbSQL = glbSQL & " AND NOT EXISTS (SELECT CDITEM FROM " & glfNmTabelaTMP
            glbSQL = glbSQL & "                 WHERE cdItem = " & glfNmTabelaTMP & ".cdItem"
            glbSQL = glbSQL & "                 AND CdClasseReduzido = " & glfNmTabelaTMP & ".CdClasseReduzido"
            glbSQL = glbSQL & "                 AND DtMovimento >= " & glfNmTabelaTMP & ".DTMOVIMENTO"
            glbSQL = glbSQL & "                 AND VLSAIDACLASSIFICACAO > 0)"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo ERRO
        End If

        ' The key columns depend on the mode. Each one exposes its code as CdNivel, which the
        ' roll-up matches by prefix.
        glbSQL = " SELECT "
        If parListarContaContabil Then
            glbSQL = glbSQL & " ContaContabil.CdContaContabil,ContaContabil.CdNivelContabil AS CdNivel, ContaContabil.DsContaContabil"
        ElseIf parListarClassificacao Then
            glbSQL = glbSQL & " CLASSIFICACAO.AnoInicioVigenciaMascara,OPERACAO.CdClasseReduzido, CLASSIFICACAO.cdClassificacao AS CdNivel, CLASSIFICACAO.dsClassificacao"
        Else
            glbSQL = glbSQL & " OPERACAO.CdLocalReduzido, Localizacao.cdLocalizacao AS CdNivel, Localizacao.DsLocalizacao"
        End If

        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VlIngresso),0) AS TOTALINGRESSO"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VlBaixa),0) as TOTALBAIXA"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VlResultadoAvaliacao),0) as TOTALAVALIACAO"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VlDepreciacao),0) as TOTALDEPRECIACAO"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VLItem),0) as TOTALSALDOANTERIOR"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VLEntradaClassificacao),0) as TOTALENTRADACLASSIFICACAO"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VLSaidaClassificacao),0) as TOTALSAIDACLASSIFICACAO"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VLEntradaLocalizacao),0) as TOTALENTRADALOCALIZACAO"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VLSaidaLocalizacao),0) as TOTALSAIDALOCALIZACAO"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VLEntradaNaturezaBem),0) as TOTALENTRADANATUREZABEM"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VLSaidaNaturezaBem),0) as TOTALSAIDANATUREZABEM"
        glbSQL = glbSQL & "  , COALESCE(SUM(OPERACAO.VlProcessoAquisicao),0) as TOTALPROCESSOAQUISICAO"
        ' Trace with VLItem 1000, VlIngresso 200, VlResultadoAvaliacao 50, VlDepreciacao 30 and
        ' VlBaixa 100, with classification and location moves at 0: 1000 + 200 + 0 + 50 + 0 - 30 -
        ' 100 - 0 - 0 = 1120. Natureza bem and acquisition-process values do not enter this
        ' balance.
        glbSQL = glbSQL & "  , COALESCE((((SUM(OPERACAO.VLItem) + SUM(OPERACAO.VlIngresso) + SUM(OPERACAO.VlEntradaClassificacao) + SUM(OPERACAO.VlResultadoAvaliacao) + SUM(OPERACAO.VlEntradaLocalizacao)) - SUM(OPERACAO.VlDepreciacao)) - SUM(OPERACAO.VlBaixa) - SUM(OPERACAO.VlSaidaClassificacao) - SUM(OPERACAO.VlSaidaLocalizacao) ),0) AS TOTALSALDOATUAL"
        ' Each value column is split by sign, and the negative part is negated. Ingresso rows of
        ' 500 and -200 give ORIGINAL 500 and ESTORNO 200, while TOTALINGRESSO stays 300.
        If parRetornaEstornos Then
            glbSQL = glbSQL & "  ,COALESCE(SUM(CASE WHEN OPERACAO.VlResultadoAvaliacao > 0 THEN OPERACAO.VlResultadoAvaliacao ELSE 0 END), 0) AS TOTALAVALIACAO_E"
            glbSQL = glbSQL & "  ,(COALESCE(SUM(CASE WHEN OPERACAO.VlResultadoAvaliacao < 0 THEN OPERACAO.VlResultadoAvaliacao ELSE 0 END), 0) * - 1) AS TOTALAVALIACAO_S"
            glbSQL = glbSQL & "  ,COALESCE(SUM(CASE WHEN OPERACAO.vlIngresso > 0 THEN OPERACAO.vlIngresso ELSE 0 END), 0) AS TOTAL_INGRESSO_ORIGINAL"
            glbSQL = glbSQL & "  ,(COALESCE(SUM(CASE WHEN OPERACAO.vlIngresso < 0 THEN OPERACAO.vlIngresso ELSE 0 END), 0)*-1) AS TOTAL_INGRESSO_ESTORNO"
            glbSQL = glbSQL & "  ,COALESCE(SUM(CASE WHEN OPERACAO.vlBaixa > 0 THEN OPERACAO.vlBaixa ELSE 0 END), 0) AS TOTAL_BAIXA_ORIGINAL"
            glbSQL = glbSQL & "  ,(COALESCE(SUM(CASE WHEN OPERACAO.vlBaixa < 0 THEN OPERACAO.vlBaixa ELSE 0 END), 0)*-1) AS TOTAL_BAIXA_ESTORNO"
            glbSQL = glbSQL & "  ,COALESCE(SUM(CASE WHEN OPERACAO.vlDepreciacao > 0 THEN OPERACAO.vlDepreciacao ELSE 0 END), 0) AS TOTAL_DEPRECIACAO_ORIGINAL"
            glbSQL = glbSQL & "  ,(COALESCE(SUM(CASE WHEN OPERACAO.vlDepreciacao < 0 THEN OPERACAO.vlDepreciacao ELSE 0 END), 0)*-1) AS TOTAL_DEPRECIACAO_ESTORNO"
        End If

        ' Entries are bucketed by cdTpIngresso 1 to 14 and write-offs by cdTpBaixa 1 to 11. Rows
        ' with a NULL or out-of-range type still count in TOTALINGRESSO and TOTALBAIXA, but in no
        ' bucket.
        If parDetalhamentoES Then
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 1,VlIngresso,0)),0) AS VLIngresso1 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 2,VlIngresso,0)),0) AS VLIngresso2 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 3,VlIngresso,0)),0) AS VLIngresso3 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 4,VlIngresso,0)),0) AS VLIngresso4 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 5,VlIngresso,0)),0) AS VLIngresso5 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 6,VlIngresso,0)),0) AS VLIngresso6 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 7,VlIngresso,0)),0) AS VLIngresso7 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 8,VlIngresso,0)),0) AS VLIngresso8 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 9,VlIngresso,0)),0) AS VLIngresso9 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 10,VlIngresso,0)),0) AS VLIngresso10 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 11,VlIngresso,0)),0) AS VLIngresso11 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 12,VlIngresso,0)),0) AS VLIngresso12 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 13,VlIngresso,0)),0) AS VLIngresso13 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpIngresso = 14,VlIngresso,0)),0) AS VLIngresso14 "

            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 1,VlBaixa,0)),0) AS VLBaixa1 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 2,VlBaixa,0)),0) AS VLBaixa2 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 3,VlBaixa,0)),0) AS VLBaixa3 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 4,VlBaixa,0)),0) AS VLBaixa4 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 5,VlBaixa,0)),0) AS VLBaixa5 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 6,VlBaixa,0)),0) AS VLBaixa6 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 7,VlBaixa,0)),0) AS VLBaixa7 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 8,VlBaixa,0)),0) AS VLBaixa8 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 9,VlBaixa,0)),0) AS VLBaixa9 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 10,VlBaixa,0)),0) AS VLBaixa10 "
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(cdTpBaixa = 11,VlBaixa,0)),0) AS VLBaixa11 "

            'AVALIAÇÃO
            glbSQL = glbSQL & ", COALESCE(SUM(IIF(OPERACAO.VlResultadoAvaliacao > 0,OPERACAO.VlResultadoAvaliacao,0)),0) as TOTALAVALIACAO_E"
            glbSQL = glbSQL & ", (COALESCE(SUM(IIF(OPERACAO.VlResultadoAvaliacao < 0,OPERACAO.VlResultadoAvaliacao,0)),0) * -1) as TOTALAVALIACAO_S"
        End If

        glbSQL = glbSQL & " FROM "
        If parListarContaContabil Then glbSQL = glbSQL & "("

        glbSQL = glbSQL & "(" & glfNmTabelaTMP & " AS OPERACAO"
        If parListarContaContabil = True Then
            ' The class is linked to an account by the year of each movement's DtMovimento. The
            ' account itself must belong to the year of parDtInicio, so rows whose link year has
            ' no matching account drop out.
            glbSQL = glbSQL & " INNER JOIN ClassificacaoXContaContabil ON ClassificacaoXContaContabil.AnoExercicioContabil = YEAR(OPERACAO.DtMovimento)"
            glbSQL = glbSQL & "     AND ClassificacaoXContaContabil.CdClasseReduzido = OPERACAO.CdClasseReduzido)"
            glbSQL = glbSQL & " INNER JOIN ContaContabil ON ContaContabil.CdContaContabil = ClassificacaoXContaContabil.CdContaContabil AND ContaContabil.AnoExercicio = " & Year(parDtInicio) & ")"

        ElseIf parListarClassificacao = True Then

            ' Only the latest classification version on or before parDtFim with inNatureza 'A' is
            ' joined. Rows in any other class do not appear in the totals.
            glbSQL = glbSQL & " INNER JOIN CLASSIFICACAO ON CLASSIFICACAO.cdClasseReduzido = OPERACAO.CdClasseReduzido"
            glbSQL = glbSQL & "        AND CLASSIFICACAO.DtVigencia = (SELECT MAX(C.DtVigencia) FROM CLASSIFICACAO C"
            glbSQL = glbSQL & "                                         Where C.CdClasseReduzido = CLASSIFICACAO.CdClasseReduzido"
            glbSQL = glbSQL & "                                           AND C.DtVigencia <= " & supRetornaDataSQL(parDtFim) & ")"
            glbSQL = glbSQL & "        AND CLASSIFICACAO.inNatureza = 'A')"

        Else

            glbSQL = glbSQL & " INNER JOIN Localizacao ON Localizacao.CdLocalReduzido = OPERACAO.CdLocalReduzido"
            glbSQL = glbSQL & "         AND localizacao.DtAnoExercicio = " & If(glbUF.Value = "CE", Year(parDtFim), 0)
            glbSQL = glbSQL & "        AND Localizacao.inNatureza = 'A'"
            glbSQL = glbSQL & "        AND Localizacao.dtvigencia = (SELECT Max (L2.dtvigencia)"
            glbSQL = glbSQL & "                                      From Localizacao L2"
            glbSQL = glbSQL & "                                      Where L2.cdLocalReduzido = Localizacao.cdLocalReduzido"
            glbSQL = glbSQL & "                                        AND L2.dtvigencia <= " & supRetornaDataSQL(parDtFim) & "))"

        End If

        If Trim(parcdUnidadeGestora) <> "" And parcdUnidadeGestora < 9990 Then glbSQL = glbSQL & " WHERE OPERACAO.CDUG = " & parcdUnidadeGestora

        ' Grouping keeps one summed row per code, and ordering by code places each child code
        ' right after its parents.
        If parListarContaContabil = True Then
            glbSQL = glbSQL & " GROUP BY ContaContabil.CdNivelContabil, ContaContabil.CdContaContabil, ContaContabil.DsContaContabil"
            glbSQL = glbSQL & " ORDER by ContaContabil.CdNivelContabil"
        ElseIf parListarClassificacao = True Then
            glbSQL = glbSQL & " GROUP BY CLASSIFICACAO.AnoInicioVigenciaMascara, CLASSIFICACAO.cdClassificacao, Operacao.cdClasseReduzido, CLASSIFICACAO.dsClassificacao"
            glbSQL = glbSQL & " ORDER BY CLASSIFICACAO.AnoInicioVigenciaMascara, CLASSIFICACAO.cdClassificacao"
        Else
            glbSQL = glbSQL & " GROUP BY Localizacao.cdLocalizacao, Operacao.CdLocalReduzido, Localizacao.DsLocalizacao"
            glbSQL = glbSQL & " ORDER BY Localizacao.cdLocalizacao"
        End If

        ' With no summed rows, a DLL caller gets True at once. That exit skips SAI_PROC, so the
        ' temporary table is kept and the mouse pointer is not reset. Interactive callers get a
        ' message and False.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snfRelatorio) Then GoTo ERRO
        If snfRelatorio.EOF Then
            If parExecutandoDLL Then
                FunPesquisaDadosDemonstrativoPatrimonial = True
                Exit Function
            End If
            Call supSMsgBox("Não há dados a serem impressos!", vbOKOnly + vbExclamation)
            GoTo SAI_PROC
        End If

        'Preenchimento Vetor Técnico
        For glfIndMtzDemonstrativo = 1 To UBound(glfMtzDemonstrativo)
            ' Both values are reset per entry so that one entry's year or code never carries over
            ' into the next.
            glfAnoMascaraClassificacao = 0
            glfCdNivel = ""
            If parListarContaContabil = True Then

                ' In account mode, glfCdNivel is built from the significant digits only. With mask
                ' "9.99.999", code "102000" and a returned last level of 2, this gives "1" & "02"
                ' = "102", which then matches a row such as "102005".
                glfUltNivelContaContabilInf = FunRetornaUltimoNivelContabilInformado(glfMtzDemonstrativo(glfIndMtzDemonstrativo).CdNivel)

                For glfContador = 1 To glfUltNivelContaContabilInf
                    glfCdNivel = glfCdNivel & Mid(glfMtzDemonstrativo(glfIndMtzDemonstrativo).CdNivel, LocMtzContaContabil(glfContador).PosInicial, LocMtzContaContabil(glfContador).QtDigitos)
                Next

                glfCdContaContabil = glfMtzDemonstrativo(glfIndMtzDemonstrativo).CdContaContabil
                glfInNatureza = glfMtzDemonstrativo(glfIndMtzDemonstrativo).InNatureza

            Else
                ' The other modes compare the full stored code, and classification mode also
                ' remembers the entry's mask year.
                If parListarClassificacao = True Then glfAnoMascaraClassificacao = glfMtzDemonstrativo(glfIndMtzDemonstrativo).AnoInicioVigenciaMascaraClassificacao
                glfCdNivel = glfMtzDemonstrativo(glfIndMtzDemonstrativo).CdNivel

            End If

            'Preenche saldos correspondentes a cada nível
            Call snfRelatorio.MoveFirst()

            Do While Not snfRelatorio.EOF

                If glfCdNivel = Strings.Left(snfRelatorio("CdNivel").Value, Len(glfCdNivel)) Then

                    ' Testa se já há vínculo da Conta Contábil com a Classificação
                    ' Caso não haja o valor é acumulado até a definição completa acima
                    If parListarContaContabil Then

                        If glfMtzDemonstrativo(glfIndMtzDemonstrativo).InPossuiVinculoClassificacao = False Then glfMtzDemonstrativo(glfIndMtzDemonstrativo).InPossuiVinculoClassificacao = True

                        ' A row is skipped only when it belongs to another account and this
                        ' entry's InNatureza is "A". An "A" entry for account 55 ignores rows of
                        ' account 60 that share its prefix, while any other entry adds them.
                        If ((glfCdContaContabil <> snfRelatorio("CdContaContabil").Value) And (glfInNatureza = "A")) = False Then GoTo VAL
                        GoTo Prox_nivel

                    ElseIf parListarClassificacao Then
                        ' Classification codes are compared only within the same mask year, so
                        ' equal prefixes from different mask years never add together.
                        If glfAnoMascaraClassificacao <> snfRelatorio("AnoInicioVigenciaMascara").Value Then GoTo Prox_nivel
                    End If

VAL:
                    ' Reached by a jump or by falling through. Every matching row adds its totals
                    ' to this entry's running sums.
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlSaldoAnterior = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlSaldoAnterior + snfRelatorio("TotalSaldoAnterior").Value
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso + snfRelatorio("TotalIngresso").Value
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlAvaliacao = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlAvaliacao + snfRelatorio("TotalAvaliacao").Value
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlDepreciacao = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlDepreciacao + snfRelatorio("TotalDepreciacao").Value
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa + snfRelatorio("TotalBaixa").Value
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlEntradaClassificacao = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlEntradaClassificacao + snfRelatorio("TotalEntradaClassificacao").Value
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlSaidaClassificacao = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlSaidaClassificacao + snfRelatorio("TotalSaidaClassificacao").Value
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlEntradaLocalizacao = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlEntradaLocalizacao + snfRelatorio("TotalEntradalocalizacao").Value
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlSaidaLocalizacao = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlSaidaLocalizacao + snfRelatorio("TotalSaidaLocalizacao").Value

                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlEntradaNaturezaBem = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlEntradaNaturezaBem + snfRelatorio("TotalEntradaNaturezaBem").Value
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlSaidaNaturezaBem = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlSaidaNaturezaBem + snfRelatorio("TotalSaidaNaturezaBem").Value

                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlProcessoAquisicao = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlProcessoAquisicao + snfRelatorio("TOTALPROCESSOAQUISICAO").Value
                    glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlSaldoAtual = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlSaldoAtual + snfRelatorio("TotalSaldoAtual").Value

                    'Grava detalhamento dos registros de entrada/saída
                    If parDetalhamentoES = True Then

                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso1 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso1 + snfRelatorio("VlIngresso1").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso2 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso2 + snfRelatorio("VlIngresso2").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso3 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso3 + snfRelatorio("VlIngresso3").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso4 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso4 + snfRelatorio("VlIngresso4").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso5 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso5 + snfRelatorio("VlIngresso5").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso6 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso6 + snfRelatorio("VlIngresso6").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso7 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso7 + snfRelatorio("VlIngresso7").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso8 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso8 + snfRelatorio("VlIngresso8").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso9 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso9 + snfRelatorio("VlIngresso9").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso10 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso10 + snfRelatorio("VlIngresso10").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso11 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso11 + snfRelatorio("VlIngresso11").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso12 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso12 + snfRelatorio("VlIngresso12").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso13 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso13 + snfRelatorio("VlIngresso13").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso14 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngresso14 + snfRelatorio("VlIngresso14").Value

                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa1 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa1 + snfRelatorio("VlBaixa1").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa2 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa2 + snfRelatorio("VlBaixa2").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa3 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa3 + snfRelatorio("VlBaixa3").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa4 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa4 + snfRelatorio("VlBaixa4").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa5 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa5 + snfRelatorio("VlBaixa5").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa6 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa6 + snfRelatorio("VlBaixa6").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa7 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa7 + snfRelatorio("VlBaixa7").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa8 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa8 + snfRelatorio("VlBaixa8").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa9 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa9 + snfRelatorio("VlBaixa9").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa10 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa10 + snfRelatorio("VlBaixa10").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa11 = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixa11 + snfRelatorio("VlBaixa11").Value

                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).vlAvaliacaoEntrada = glfMtzDemonstrativo(glfIndMtzDemonstrativo).vlAvaliacaoEntrada + snfRelatorio("TOTALAVALIACAO_E").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).vlAvaliacaoSaida = glfMtzDemonstrativo(glfIndMtzDemonstrativo).vlAvaliacaoSaida + snfRelatorio("TOTALAVALIACAO_S").Value

                    End If

                    If parRetornaEstornos = True Then
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).vlAvaliacaoEntrada = glfMtzDemonstrativo(glfIndMtzDemonstrativo).vlAvaliacaoEntrada + snfRelatorio("TOTALAVALIACAO_E").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).vlAvaliacaoSaida = glfMtzDemonstrativo(glfIndMtzDemonstrativo).vlAvaliacaoSaida + snfRelatorio("TOTALAVALIACAO_S").Value

                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngressoOriginal = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngressoOriginal + snfRelatorio("TOTAl_INGRESSO_ORIGINAL").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngressoEstorno = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlIngressoEstorno + snfRelatorio("TOTAl_INGRESSO_ESTORNO").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixaOriginal = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixaOriginal + snfRelatorio("TOTAl_BAIXA_ORIGINAL").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixaEstorno = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlBaixaEstorno + snfRelatorio("TOTAl_BAIXA_ESTORNO").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlDepreciacaoOriginal = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlDepreciacaoOriginal + snfRelatorio("TOTAl_DEPRECIACAO_ORIGINAL").Value
                        glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlDepreciacaoEstorno = glfMtzDemonstrativo(glfIndMtzDemonstrativo).VlDepreciacaoEstorno + snfRelatorio("TOTAl_DEPRECIACAO_ESTORNO").Value

                    End If

                End If

' Skipped rows jump here and go straight to the next summed row.
Prox_nivel:
                snfRelatorio.MoveNext()
            Loop

        Next glfIndMtzDemonstrativo

        snfRelatorio.Close()

        ' Success is set only after every level has been rolled up.
        FunPesquisaDadosDemonstrativoPatrimonial = True

SAI_PROC:
        ' Success and most failures both pass here. The temporary table is dropped only for
        ' interactive runs, so DLL callers keep it under glfNmTabelaTMP.
        If parExecutandoDLL = False AndAlso glfNmTabelaTMP <> "" Then Call subEliminaTabelaTmp(glfNmTabelaTMP)

        ' Restores the default mouse pointer on every exit that passes through SAI_PROC.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Function

ERRO:
        ' Database errors show the translated Err text, then fall into the shared cleanup with the
        ' result still False.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        GoTo SAI_PROC

    End Function

End Module
