' Builds, in the shared array GlbLotacaoContabil, every accounting allocation code for one
' integration type, structure level and fiscal year. It walks that level's structure rows in order
' and expands each row against the entries produced by the row before it. A first pass over the
' rows builds two dotted masks: one holds full organogram prefixes and the other only each row's
' own segment. A second pass queries lotações, sequences, events or accounting locals for each row
' and appends one entry per parent and data-row pair. A final pass fills each entry's accounting
' code from ICLotacao or from a fixed or generic code remembered earlier, and the routine
' overwrites the shared glbSQL, glbSnapShot, glbParametro and glbParametro1 along the way.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modINTCONTABIL


    ''' <summary>
    ''' PTPRegistro is used both as text (compared with "" and quoted into SQL) and as a number
    ''' (Val, and the early exit when it equals 7). PMsg must expose Text and Refresh whenever
    ''' PGeracaoMovimento is true, because it is written without a check. Entries are stored from
    ''' index 1, and index 0 stays an empty slot.
    ''' </summary>
    Public Sub GeraLotacaoContabilArray(PTipoIntegracao As Object, PNivel As Object, PTPRegistro As Object, pAno As Object, PGeracaoMovimento As Object, Optional PMsg As Object = Nothing)
        Dim mrsData As DAORecordset
        Dim mv() As Object
        Dim i As Integer, t, p As Short
        Dim mInt As Short
        Dim mInt5, mInt8 As Short
        Dim mInt7 As String
        ' mLotacaoContabil and mLotacaoComp are the two masks built in the first pass,
        ' mLotacaoGrava is one entry's value in the full mask, and mInt3 is a scratch value reused
        ' for segments and codes.
        Dim mInt3, mLotacaoContabil, mLotacaoComp, mLotacaoGrava As String
        Dim mcdLotacao, mInicio As String
        Dim mCodigoFixo, mMascaraCodigoFixo As String
        Dim mMascaraLotacao, mcdLotacao_RegPreanter As String
        ' mcdLote and mCodReduzido carry the last generic entry's code and accounting code through
        ' the final pass, while mEventosComp collects '@'-separated totalization event codes met
        ' during the build.
        Dim mcdLote, mCodReduzido, mEventosComp As String
        Dim mPos As Integer
        Dim mMaiorNivel As Short
        ' xx is the level written into each new entry, and mMaiorNivel is raised to the current
        ' level for each lotação data row.
        Dim xx As Short
        Dim mSeq() As String
        Dim mArray() As String
        Dim mDescLotacao, mDescLoc As String
        Dim mAchouTot As Boolean
        Dim mtpRegEvento As Short

        mcdLotacao = ""
        mMascaraLotacao = ""
        mLotacaoContabil = ""
        mLotacaoComp = ""
        mLotacaoGrava = ""
        mInt7 = ""
        mCodigoFixo = ""
        mMascaraCodigoFixo = ""
        mInt3 = ""
        mInicio = ""
        mDescLotacao = ""
        mDescLoc = ""
        mcdLotacao_RegPreanter = ""
        mcdLote = ""
        mCodReduzido = ""
        mEventosComp = ""

        ' A registration type of 7 jumps straight to the end label, so GlbLotacaoContabil is
        ' neither cleared nor rebuilt and the mouse pointer is not changed.
        If PTPRegistro = 7 Then GoTo AtencaoPegaLoc

        Screen6.MousePointer = 11


        'Acerta com qual organograma estou trabalhando
        Dim mCodOrganograma As Short
        ' The organogram mask sets the length of every 'L' and 'F' segment below, and the 'C' mask
        ' step also uses it to split a raw lotação code into its levels.
        mCodOrganograma = BuscaOrganogramaContabilNovo(PTipoIntegracao, pAno)
        mMascaraLotacao = modComum.BuscaDescricao("Organograma", mCodOrganograma, "cdOrganograma", "dsMascara", "")

        ' Only slot 0 is left, and every loop below starts at index 1. The first accepted
        ' structure row therefore reads slot 0 as a blank parent with no org prefix.
        ReDim GlbLotacaoContabil(0)

        glbSQL = "SELECT * FROM ICEstruturaLotacaoNiveis "
        glbSQL = glbSQL & " WHERE cdTipoIntegracao = " & Val(PTipoIntegracao)
        glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & Val(PNivel)
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(pAno)
        glbSQL = glbSQL & " AND tpReferencia = 'L'"

        ' Any failed query jumps to Tracejou, so the final accounting-code pass still runs over
        ' whatever entries were added before the failure.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo Tracejou
        If glbSnapShot.EOF Then GoTo PegaNiveis
        ' mv is sized from the cdNivelLotacao of the last row returned and then filled level by
        ' level with each level's cdReferencia. The second pass accepts an 'L' structure row only
        ' when its reference matches this table. With no rows, the jump to PegaNiveis runs the
        ' loop zero times.
        glbSnapShot.MoveLast(0)
        ReDim mv(0 To glbSnapShot("cdNivelLotacao").Value)
        glbSnapShot.MoveFirst()

PegaNiveis:
        Do While Not glbSnapShot.EOF
            mv(glbSnapShot("cdNivelLotacao").Value) = glbSnapShot("cdReferencia").Value
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

        'Parametro que verifica se existe evento de totalizacao na estrutura
        If PGeracaoMovimento Then
            glbSQL = "SELECT * FROM ICEvento"
            glbSQL = glbSQL & " WHERE inEventoTotalizacao = -1 "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo Tracejou

            If Not glbSnapShot.EOF Then
                mInt8 = glbSnapShot("inEventoTotalizacao").Value
            End If

            glbSnapShot.Close()
        End If

        'BUSCA SOMENTE A ESTRUTURA DO ORGANOGRAMA
        glbSQL = "SELECT ICEstruturaLotacaoNiveis.*, cdOrganograma, inGeralEvento FROM ICEstruturaLotacaoNiveis, ICEstruturaLotacao, ICEstruturaLancamento "
        glbSQL = glbSQL & " WHERE ICEstruturaLotacaoNiveis.cdTipoIntegracao =" & Val(PTipoIntegracao)
        glbSQL = glbSQL & " AND ICEstruturaLotacaoNiveis.cdNivelEstruturaLancamento =" & Val(PNivel)
        glbSQL = glbSQL & " AND ICEstruturaLotacaoNiveis.nrAnoExercicio =" & Val(pAno)
        glbSQL = glbSQL & " AND ICEstruturaLotacao.cdTipoIntegracao = ICEstruturaLotacaoNiveis.cdTipoIntegracao"
        glbSQL = glbSQL & " AND ICEstruturaLotacao.cdNivelEstruturaLancamento = ICEstruturaLotacaoNiveis.cdNivelEstruturaLancamento"
        glbSQL = glbSQL & " AND ICEstruturaLotacao.nrAnoExercicio = ICEstruturaLotacaoNiveis.nrAnoExercicio"
        glbSQL = glbSQL & " AND ICEstruturaLancamento.cdTipoIntegracao =" & Val(PTipoIntegracao)
        glbSQL = glbSQL & " AND ICEstruturaLancamento.cdNivelEstruturaLancamento =" & Val(PNivel)
        glbSQL = glbSQL & " AND ICEstruturaLancamento.nrAnoExercicio =" & Val(pAno)
        ' During movement generation, the level is kept only if at least one of its registrations
        ' has situation 'OS', 'O' or 'R', or 'NO' with content 'Sim'. Otherwise the empty result
        ' ends the routine without a message.
        If PGeracaoMovimento Then
            glbSQL = glbSQL & " and ICEstruturaLancamento.cdNivelEstruturaLancamento in("
            glbSQL = glbSQL & " SELECT DISTINCT cdNivelEstruturaLancamento FROM ICEstruturaLancamentoRegistro"
            glbSQL = glbSQL & " where cdTipoIntegracao =" & Val(PTipoIntegracao)
            glbSQL = glbSQL & " and nrAnoExercicio = " & Val(pAno)
            glbSQL = glbSQL & " And ((dsSituacao = 'NO' And dsConteudo = 'Sim')"
            glbSQL = glbSQL & " Or dsSituacao = 'OS' Or dsSituacao = 'O' Or dsSituacao = 'R'))"
        End If


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then GoTo Tracejou
        ' An empty structure warns the user only when movement is not being generated. Either way
        ' the array has already been reset to slot 0, and the routine returns without the final
        ' pass.
        If snpWork.EOF Then
            If Not PGeracaoMovimento Then
                supSMsgBox("Falta Estrutura da Referência Contábil, Informação de Lançamento = " & PNivel & "!", 48)
                supLimpaForm(Nothing)
            End If

            snpWork.Close()
            Exit Sub
        End If

        ' inGeralEvento is read once from the first row. When it is non-zero, 'E' rows produce a
        ' single generic '0000' event, and the final pass builds its lookup keys with a '0000.'
        ' prefix during movement generation.
        mInt5 = snpWork("inGeralEvento").Value
        If PGeracaoMovimento Then PMsg.Text = " Aguarde, gerando Lotação Contábil."

        ' First pass: each 'L'/'F' segment of mLotacaoContabil is the full organogram prefix down
        ' to that row's level, while mLotacaoComp keeps only the part beyond the previous stored
        ' segment. For integration 1, an 'E' segment is 20 wide, matching the 4-digit event,
        ' 12-character category and 4-digit unit written at the event step.
        Do While Not snpWork.EOF
            If snpWork("TpReferencia").Value = "E" And PTipoIntegracao = 1 Then
                mLotacaoComp = mLotacaoComp & "####################."
                mLotacaoContabil = mLotacaoContabil & "####################."
            Else
                'IDENTIFICA A MASCARA COM OS CODIGOS FIXOS, CONCATENADOS, LOTACAO, LOCAL,SEQ, ETC....
                If snpWork("TpReferencia").Value = "I" Or snpWork("TpReferencia").Value = "E" Or snpWork("TpReferencia").Value = "G" Or snpWork("TpReferencia").Value = "C" Then
                    mLotacaoComp = mLotacaoComp & "####."
                    mLotacaoContabil = mLotacaoContabil & "####."

                Else
                    ' Example: the previously stored segment has 2 characters and this row's
                    ' stripped prefix has 5. The contábil mask gains all 5 plus a dot, and the
                    ' composite mask gains the first 3 plus a dot. The stored value then becomes
                    ' those 3 characters, which is what the next 'L' or 'F' row subtracts.
                    mInt3 = supRetornaNNiveisMascara(mMascaraLotacao, snpWork("cdReferencia").Value)
                    mInt3 = supTiraMascara(mInt3, mInt)
                    mLotacaoContabil = mLotacaoContabil & mInt3 & "."
                    If mcdLotacao_RegPreanter <> "" Then mInt3 = Mid$(mInt3, 1, Len6(mInt3) - Len6(mcdLotacao_RegPreanter))
                    mcdLotacao_RegPreanter = mInt3
                    mLotacaoComp = mLotacaoComp & mInt3 & "."
                End If
            End If
            snpWork.MoveNext()
        Loop

        ' Only the composite mask loses its trailing dot; mLotacaoContabil keeps it when it is
        ' later cut by level or used to edit stored values.
        mLotacaoComp = Mid$(mLotacaoComp, 1, Len6(mLotacaoComp) - 1)

        If snpWork.RecordCount > 0 Then
            snpWork.MoveFirst()
        End If

        ' Second pass: t numbers the accepted structure rows from 1 and is the level given to the
        ' entries they create. p = t - 1 is the level of the parent entries that each row expands.
        Do While Not snpWork.EOF
            If snpWork("TpReferencia").Value = "L" Then
                ' An 'L' row that does not match the level table in mv is skipped before t is
                ' raised, so the following rows still get consecutive levels.
                If Not (snpWork("cdReferencia").Value > 0 And mv(snpWork("cdNivelLotacao").Value) = snpWork("cdReferencia").Value) Then GoTo ProxRegistroPreAnalise
            End If

            t = t + 1
            p = t - 1

            ' glbParametro briefly holds "keyfield@descfield". The key part is split into mArray,
            ' and the description field name goes into mInt7, which later names the entries.
            If snpWork("TpReferencia").Value = "L" Or snpWork("TpReferencia").Value = "F" Then
                glbParametro = "cdLotacao@nmLotacao"
            ElseIf snpWork("TpReferencia").Value = "I" Then
                glbParametro = "nrSequencia@dsSequencia"
            ElseIf snpWork("TpReferencia").Value = "E" Then
                If PTipoIntegracao = 2 Then
                    glbParametro = "cdEvento@dsEvento"
                Else
                    glbParametro = "cdEvento@dsEvento"
                End If
            ElseIf snpWork("TpReferencia").Value = "C" Then
                glbParametro = "cdLocalContabil@dsLocalContabil"
            Else
                glbParametro = "cdCodigo@dsCodigo"
            End If

            glbItemSelect = Mid$(glbParametro, 1, InStr(glbParametro, "@") - 1) & ","
            mInt7 = Mid$(glbParametro, InStr(glbParametro, "@") + 1, 200)
            ReDim mArray(0)

            'IDENTIFICACAO DOS CODIGOS CONCATENADOS
            Do
                ReDim Preserve mArray(UBound6(mArray, 1) + 1)
                mArray(UBound6(mArray, 1)) = Mid$(glbItemSelect, 1, InStr(glbItemSelect, ",") - 1)
                glbItemSelect = Mid$(glbItemSelect, InStr(glbItemSelect, ",") + 1, 200)
            Loop While Trim(glbItemSelect & "") <> ""

            ' The first accepted row has no parent, so it jumps into the expansion loop with i
            ' still 0 and an empty parent code. Its data rows are therefore built from nothing and
            ' treat slot 0 as their parent.
            If t = 1 Then
                mcdLotacao = ""
                mDescLotacao = ""
                mtpRegEvento = 0
                mMaiorNivel = 0
                xx = 0
                GoTo PrimeiroNivel
            End If

            mMaiorNivel = 0
            i = 1

            ' For later rows, every existing entry at level p acts as a parent, and its code,
            ' stored value and registration type are carried into each child. The loop bound grows
            ' as children are appended, but those children have level t, not p, so they are passed
            ' over and never expanded again here.
            Do While i <= UBound6(GlbLotacaoContabil, 1)
                If p <> GlbLotacaoContabil(i).cdNivelLotacao Then GoTo ProximaLotacao
                mcdLotacao = Trim(GlbLotacaoContabil(i).cdLotacao)
                mDescLotacao = GlbLotacaoContabil(i).cdLotacaoGrava
                mtpRegEvento = GlbLotacaoContabil(i).tpRegistroEvento

PrimeiroNivel:
                xx = 0

                ' Lotações of this organogram level are limited to those whose code starts with
                ' the parent's raw lotação code (cdLotacaoOrg), so a parent with "0102" only
                ' yields children such as "010205". A parent built from a non-lotação row has an
                ' empty cdLotacaoOrg, so no prefix filter is added.
                If snpWork("TpReferencia").Value = "L" Or snpWork("TpReferencia").Value = "F" Then
                    glbSQL = "Select cdLotacao, nmLotacao from Lotacao"
                    glbSQL = glbSQL & " where cdOrganograma =" & mCodOrganograma
                    glbSQL = glbSQL & " and nrNivel =" & Val(snpWork("cdReferencia").Value)

                    If GlbLotacaoContabil(i).cdLotacaoOrg <> "" Then
                        glbSQL = glbSQL & " and mid(cdLotacao,1, " & Len6(GlbLotacaoContabil(i).cdLotacaoOrg) & ") = '" & Replace(GlbLotacaoContabil(i).cdLotacaoOrg, "'", "''") & "'"
                    End If

                    glbSQL = glbSQL & " order by cdLotacao"

                ElseIf snpWork("TpReferencia").Value = "I" Then
                    glbSQL = "Select * from IndicadorFuncionalSequencia"
                    glbSQL = glbSQL & " where cdIndicador =" & Val(snpWork("cdReferencia").Value)

                ElseIf snpWork("TpReferencia").Value = "E" Then

                    'Verifica se o parametro inGeralEvento do Empregador é SIM. Caso seja, gerar generico
                    If mInt5 <> 0 Then
                        glbSQL = "SELECT '0000' AS cdEvento, 'Fato Contábil Geral' AS dsEvento, 0 as cdTipoDespesa, '000000000000' as cdCategoriaEconomica, 'Todos ' as dsCategoriaEconomica FROM Empresa"

                    ElseIf PTipoIntegracao = 2 Then
                        glbSQL = "SELECT * FROM ICEvento"
                    Else
                        'REGRA. SERA GERADO ECS NO NIVEL 20 QUE É O ECX, ONDE O LOCAL PASSARÁ PARA SER PESSOA (COM TODAS AS MATRICULAS). A CATEGORIA ECONÔMICA PASSARÁ A FAZER PARTE
                        'DA MASCARA QUE REFERENCIA A CE DO EMPREGADO.
                        If PTipoIntegracao = 1 And (PNivel = 5 Or PNivel = 12 Or PNivel = 16 Or PNivel = 20) Then
                            glbSQL = "SELECT DISTINCT cdEvento, dsEvento, cdTipoDespesa, ICEvento.cdCategoriaEconomica, dsCategoriaEconomica, Lotacao.cdUnidadeGestora "
                            glbSQL = glbSQL & "  FROM ICEvento, ICCategoriaEconomica, Lotacao "
                            glbSQL = glbSQL & " where ICCategoriaEconomica.nrAnoExercicio = " & Val(pAno)
                            glbSQL = glbSQL & " and   ICCategoriaEconomica.cdCategoriaEconomica = ICEvento.cdCategoriaEconomica"
                            glbSQL = glbSQL & " and   cdOrganograma = " & mCodOrganograma
                            glbSQL = glbSQL & " AND   ICEvento.cdCategoriaEconomica = right(Lotacao.cdLotacao," & Len6(glbMascaraCE) & ")"
                            glbSQL = glbSQL & " AND   nrNivel = 8"
                        Else
                            glbSQL = "SELECT DISTINCT cdEvento, dsEvento, cdTipoDespesa, ICEvento.cdCategoriaEconomica, dsCategoriaEconomica, cdUnidadeGestora "
                            glbSQL = glbSQL & "  FROM ICEvento, ICCategoriaEconomica "
                            glbSQL = glbSQL & " where ICCategoriaEconomica.nrAnoExercicio = " & Val(pAno)
                            glbSQL = glbSQL & " and   ICCategoriaEconomica.cdCategoriaEconomica = ICEvento.cdCategoriaEconomica"
                        End If

                        ' A given PTPRegistro filters events by expense type. At levels other than
                        ' 5, 12, 16 and 20 of integration 1, the unions add a catch-all '0000' row
                        ' for each expense type 1 to 6 and 8 when no type is given, or only for
                        ' the given type.
                        If PTPRegistro <> "" Then
                            glbSQL = glbSQL & " AND cdTipoDespesa = '" & Replace(PTPRegistro, "'", "''") & "'"
                        End If

                        If Not (PTipoIntegracao = 1 And (PNivel = 5 Or PNivel = 12 Or PNivel = 16 Or PNivel = 20)) Then
                            If PTPRegistro = "" Then
                                'ROTINA COLOCADA PARA QUANDO A ESTRUTURA NAO FOR POR EVENTOS, SERA GERADO O REGISTRO AONDE OS CAMPOS DO NIVEL FICARAO COM ZERO
                                glbSQL = glbSQL & " Union SELECT '0000' AS cdEvento, 'Fato Contábil Geral' AS dsEvento, 1 as cdTipoDespesa, '000000000000' as cdCategoriaEconomica, 'Todos ' as dsCategoriaEconomica, 0 as cdUnidadeGestora FROM Empresa"
                                glbSQL = glbSQL & " Union SELECT '0000' AS cdEvento, 'Fato Contábil Geral' AS dsEvento, 2 as cdTipoDespesa, '000000000000' as cdCategoriaEconomica, 'Todos ' as dsCategoriaEconomica, 0 as cdUnidadeGestora FROM Empresa"
                                glbSQL = glbSQL & " Union SELECT '0000' AS cdEvento, 'Fato Contábil Geral' AS dsEvento, 3 as cdTipoDespesa, '000000000000' as cdCategoriaEconomica, 'Todos ' as dsCategoriaEconomica, 0 as cdUnidadeGestora FROM Empresa"
                                glbSQL = glbSQL & " Union SELECT '0000' AS cdEvento, 'Fato Contábil Geral' AS dsEvento, 4 as cdTipoDespesa, '000000000000' as cdCategoriaEconomica, 'Todos ' as dsCategoriaEconomica, 0 as cdUnidadeGestora FROM Empresa"
                                glbSQL = glbSQL & " Union SELECT '0000' AS cdEvento, 'Fato Contábil Geral' AS dsEvento, 5 as cdTipoDespesa, '000000000000' as cdCategoriaEconomica, 'Todos ' as dsCategoriaEconomica, 0 as cdUnidadeGestora FROM Empresa"
                                glbSQL = glbSQL & " Union SELECT '0000' AS cdEvento, 'Fato Contábil Geral' AS dsEvento, 6 as cdTipoDespesa, '000000000000' as cdCategoriaEconomica, 'Todos ' as dsCategoriaEconomica, 0 as cdUnidadeGestora FROM Empresa"
                                glbSQL = glbSQL & " Union SELECT '0000' AS cdEvento, 'Fato Contábil Geral' AS dsEvento, 8 as cdTipoDespesa, '000000000000' as cdCategoriaEconomica, 'Todos ' as dsCategoriaEconomica, 0 as cdUnidadeGestora FROM Empresa"


                            Else
                                glbSQL = glbSQL & " Union SELECT '0000' AS cdEvento, 'Fato Contábil Geral' AS dsEvento, " & Val(PTPRegistro) & " as cdTipoDespesa, '000000000000' as cdCategoriaEconomica, 'Todos ' as dsCategoriaEconomica, 0 as cdUnidadeGestora FROM Empresa"
                            End If
                        End If
                    End If

                ElseIf snpWork("TpReferencia").Value = "C" Then
                    ' With a general event and no movement generation, the 'C' row gets a single
                    ' '0000' row and skips the local lookups.
                    If mInt5 And PGeracaoMovimento = False Then
                        glbSQL = "Select '0000' as cdEvento, 'Evento Geral' as dsEvento from Empresa"
                        GoTo Liga1
                    End If

                    mAchouTot = False

                    'Pega os locais da Estrutura e sem ser do nivel Movimento Pessoal para nao dar erro. Verificar se existe a relacao com os Eventos


                    If PTipoIntegracao = 1 And (PNivel = 5 Or PNivel = 12 Or PNivel = 16 Or PNivel = 20) Then 'MovimentoPessoal
                        ' At these levels the local comes from level-8 lotações that match the
                        ' parent code. The parent's first 4 characters give the event and the next
                        ' 12 the category, the same layout the integration-1 'E' segment writes.
                        glbSQL = "SELECT DISTINCT Lotacao.cdLocalContabil, dsLocalContabil, cdVinculoEmpregaticio, cdFonteRecurso, Lotacao.cdUnidadeGestora, cdAplicacao, Lotacao.cdDespesa  FROM Lotacao,IcEvento,LocalContabil "
                        glbSQL = glbSQL & " WHERE cdOrganograma = " & mCodOrganograma
                        glbSQL = glbSQL & " AND cdCategoriaEconomica = right(Lotacao.cdLotacao," & Len6(glbMascaraCE) & ")"
                        glbSQL = glbSQL & " AND cdEvento = " & Val(Mid$(mcdLotacao, 1, 4))
                        glbSQL = glbSQL & " AND cdCategoriaEconomica = '" & Replace(Mid$(mcdLotacao, 5, 12), "'", "''") & "'"
                        glbSQL = glbSQL & " AND nrNivel = 8"
                        glbSQL = glbSQL & " AND LocalContabil.cdLocalContabil = Lotacao.cdLocalContabil"
                    Else
                        ' Otherwise the locals referenced by Local are tried first. If there are
                        ' none, locals referenced by this organogram's lotações (code above zero)
                        ' are used. Both routes reach Liga1, where the current glbSQL is opened
                        ' again into mrsData.
                        glbSQL = "SELECT DISTINCT LocalContabil.cdLocalContabil, dsLocalContabil, 0 as cdFonteRecurso, 0 as cdUnidadeGestora, 0 as cdAplicacao, 0 as cdDespesa FROM LocalContabil "
                        glbSQL = glbSQL & " where cdLocalContabil In(SELECT local.cdLocalContabil FROM Local)"
                        mAchouTot = False

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, mrsData) Then GoTo Tracejou

                        If Not mrsData.EOF Then GoTo Liga1

                        mrsData.Close()

                        glbSQL = "SELECT DISTINCT Lotacao.cdLocalContabil, dsLocalContabil, 0 as cdFonteRecurso, 0 as cdUnidadeGestora, 0 as cdAplicacao, 0 as cdDespesa FROM Lotacao,LocalContabil "
                        glbSQL = glbSQL & " WHERE cdOrganograma = " & mCodOrganograma
                        glbSQL = glbSQL & " AND LocalContabil.cdLocalContabil = Lotacao.cdLocalContabil"
                        glbSQL = glbSQL & " AND Lotacao.cdLocalContabil > 0"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, mrsData) Then GoTo Tracejou

                        GoTo Liga1
                    End If
                Else
                    glbSQL = "SELECT * FROM ICEvento"

                    If PTPRegistro <> "" Then
                        glbSQL = glbSQL & " where cdTipoDespesa = '" & Replace(PTPRegistro, "'", "''") & "'"
                    End If
                End If

Liga1:
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, mrsData) Then GoTo Tracejou

                ' Each data row is combined with the current parent. glbParametro becomes the
                ' entry's composite code, and mLotacaoGrava becomes its value in the full contábil
                ' mask.
                Do While Not mrsData.EOF
                    glbParametro = ""
                    mDescLoc = ""
                    mLotacaoGrava = ""

                    If mAchouTot Then
                        glbParametro = supEditaMascara(mrsData("cdLotacao").Value, mLotacaoComp)
                        mLotacaoGrava = glbParametro
                        xx = t

                    ElseIf snpWork("TpReferencia").Value = "L" Or snpWork("TpReferencia").Value = "F" Then
                        ' The key is fitted into the first t levels of the contábil mask and
                        ' appended to the parent's stored value. The composite code takes only the
                        ' part of the raw code after the parent's raw code (found with InStr),
                        ' fitted into the first t composite levels. mDescLoc keeps the raw code so
                        ' this entry's children can be filtered by it.
                        xx = t
                        mInicio = supRetornaNNiveisMascara(mLotacaoComp, xx)
                        mMascaraCodigoFixo = supRetornaNNiveisMascara(mLotacaoContabil, xx)

                        For mPos = 1 To UBound6(mArray, 1)
                            mInt3 = supEditaMascara(mrsData(mArray(mPos)).Value, mMascaraCodigoFixo)
                            mLotacaoGrava = mLotacaoGrava & supEditaMascara(mDescLotacao & mInt3, mLotacaoContabil)
                            glbParametro1 = Mid$(mrsData(mArray(mPos)).Value, InStr(mrsData(mArray(mPos)).Value, GlbLotacaoContabil(i).cdLotacaoOrg) + Len6(GlbLotacaoContabil(i).cdLotacaoOrg))
                            mInt3 = supEditaMascara(glbParametro1, mInicio)
                            mInt3 = supTiraMascara(mInt3, mInt)
                            glbParametro = glbParametro & supEditaMascara(mcdLotacao & mInt3, mInicio)

                            mDescLoc = mrsData(mArray(mPos)).Value
                        Next

                        If mMaiorNivel <= xx Then mMaiorNivel = xx

                    Else
                        ' The parent's composite code loses its mask, and a 4-digit key is
                        ' appended. For integration-1 events the appended part is event, category
                        ' and unit, e.g. event 12, category "000000000005" and unit 3 give
                        ' "00120000000000050003", 20 characters. The stored value equals the
                        ' composite code here.
                        For mPos = 1 To UBound6(mArray, 1)
                            mInicio = supRetornaNNiveisMascara(mLotacaoComp, t)
                            glbParametro = glbParametro & mcdLotacao
                            mInt3 = supTiraMascara(glbParametro, mInt)

                            If snpWork("TpReferencia").Value = "E" And PTipoIntegracao = 1 Then
                                glbParametro = mInt3 & Format6(mrsData(mArray(mPos)).Value, "0000", 0, 0) & mrsData("cdCategoriaEconomica").Value & Format6(mrsData("cdUnidadeGestora").Value, "0000", 0, 0)
                            Else
                                glbParametro = mInt3 & Format6(mrsData(mArray(mPos)).Value, "0000", 0, 0)
                            End If

                            glbParametro = supEditaMascara(glbParametro, mInicio)
                            mLotacaoGrava = glbParametro
                        Next

                        xx = t
                    End If

                    ' A data row that yields no composite code adds no entry.
                    If glbParametro = "" Then GoTo ProximoRegProc1
                    If mAchouTot Then
                        ReDim Preserve GlbLotacaoContabil(0 To UBound6(GlbLotacaoContabil, 1) + 1)
                        GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdLotacao = glbParametro
                        GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).nmLotacao = modGPLIB.ProcuraLocal(Val(Right(glbParametro, 4)))
                        GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdNivelLotacao = xx
                        GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdCodigoContabil = mrsData("cdCodigoContabil").Value

                        If xx = 1 Then
                            GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).tpRegistroEvento = PTPRegistro
                        Else
                            GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).tpRegistroEvento = PTPRegistro
                        End If
                    Else
                        ' Each accepted data row appends one entry at the next index, so parents
                        ' always sit before their children in the array.
                        ReDim Preserve GlbLotacaoContabil(0 To UBound6(GlbLotacaoContabil, 1) + 1)
                        GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdLotacao = glbParametro

                        If PTipoIntegracao = 2 Then
                            GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).nmLotacao = mrsData(mInt7).Value
                        Else
                            ' For integration-1 event rows, the name (event description, "/",
                            ' category description) is set only when the category description is
                            ' not twelve zeros.
                            If snpWork("TpReferencia").Value = "E" Then
                                If mrsData("dsCategoriaEconomica").Value <> "000000000000" Then
                                    GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).nmLotacao = mrsData(mInt7).Value & "/" & mrsData("dsCategoriaEconomica").Value
                                End If
                            Else
                                GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).nmLotacao = mrsData(mInt7).Value
                            End If
                        End If

                        GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdNivelLotacao = xx

                        ' The registration type comes from the row's cdTipoDespesa only at level
                        ' 1. Deeper entries inherit it from their parent, so every branch keeps
                        ' the type of its top entry.
                        If xx = 1 Then
                            GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).tpRegistroEvento = mrsData("cdTipoDespesa").Value
                        Else
                            GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).tpRegistroEvento = mtpRegEvento
                        End If

                        'Para contas contabeis, para atender o programa MovimentoPessoal (ex: BB, PASEP, IAPAS ,etc)
                        If snpWork("TpReferencia").Value = "C" Then

                            If PNivel = 5 And mrsData("cdDespesa").Value > 0 Then
                                GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdCodigoContabil = mrsData("cdDespesa").Value
                            ElseIf PNivel = 16 Then
                                GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdCodigoContabil = mrsData("cdUnidadeGestora").Value
                            ElseIf PNivel = 12 Then
                                GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdCodigoContabil = mrsData("cdFonteRecurso").Value
                            ElseIf PNivel = 20 Then
                                GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdCodigoContabil = mrsData("cdAplicacao").Value
                            Else
                                GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdCodigoContabil = GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdCodigoContabil
                            End If
                        End If

                        If snpWork("TpReferencia").Value = "G" Then
                            GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).inMascara = "G"
                        Else
                            GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).inMascara = snpWork("inMascara").Value
                        End If

                        ' Flags the entry when the event in its first 4 code characters is a
                        ' totalization event. At level 3 during movement generation, this flag
                        ' later blocks both the 'C' code and the ICLotacao lookup.
                        If mInt8 And PGeracaoMovimento Then
                            glbSQL = "Select * from ICEvento"
                            glbSQL = glbSQL & " where cdEvento =" & Val(Mid$(glbParametro, 1, 4))

                            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)

                            If Not glbSnapShot.EOF Then
                                If glbSnapShot("inEventoTotalizacao").Value Then GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).inEventoTotalizacao = -1
                            End If

                            glbSnapShot.Close()
                        End If

                        ' A lotação row with mask 'T' whose leading event is a totalization event
                        ' turns the entry generic ('G') and records the event in mEventosComp. Any
                        ' later entry from other rows with the same leading 4 characters is marked
                        ' 'T'. Only events recorded by earlier entries can match.
                        If snpWork("TpReferencia").Value = "L" And snpWork("inMascara").Value = "T" Then
                            glbSQL = "Select * from ICEvento"
                            glbSQL = glbSQL & " where cdEvento =" & Val(Mid$(glbParametro, 1, 4))

                            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)

                            If Not glbSnapShot.EOF Then
                                If glbSnapShot("inEventoTotalizacao").Value Then
                                    If InStr(mEventosComp, Mid$(glbParametro, 1, 4)) = 0 Then
                                        mEventosComp = mEventosComp & "@" & Mid$(glbParametro, 1, 4)
                                    End If

                                    GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).inMascara = "G" 'SE TIVER GERANDO MOVIMENTACOES E O EVENTO DE TOTALIZACAO ESTA PARAMETRIZADO NA LOTACAO
                                End If                                          'A LOTACAO GERA GENERICA
                            End If

                            glbSnapShot.Close()
                        Else
                            If InStr(mEventosComp, Mid$(glbParametro, 1, 4)) > 0 Then
                                GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).inMascara = "T" 'EVENTO ESPECIFICO
                            End If
                        End If

                        ' With mask 'C', a lotação entry takes the last organogram level of its
                        ' raw code. For example, "01.002.0003" plus "." splits into "01", "002",
                        ' "0003" and "", and the element before the last, "0003", is used. Other
                        ' row types take the key value itself.
                        If snpWork("inMascara").Value = "C" Then
                            If snpWork("TpReferencia").Value = "L" Then
                                'Verifica parametro de Tipo de Nivel de Lotacao Contabil gerar o codigo Contabil da Entidade.
                                mInt3 = supEditaMascara(mrsData(mArray(1)).Value, mMascaraLotacao)
                                mInt3 = mInt3 & "."
                                mSeq = Split6(mInt3, ".", -1, CompareMethod.Binary)
                                GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdCodigoContabil = mSeq(UBound6(mSeq, 1) - 1)
                            Else
                                If GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).inEventoTotalizacao And PNivel = 3 And PGeracaoMovimento = True Then
                                Else
                                    GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdCodigoContabil = mrsData(mArray(1)).Value
                                End If
                            End If
                        End If
                    End If

                    ' cdLotacaoOrg is empty for non-lotação rows, which is what removes the prefix
                    ' filter for their children.
                    GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdLotacaoOrg = mDescLoc 'A primeira lotaca sera igual, contudo na geracao da ICContabeis sera criadas varias lotacoes  igual a primeira.
                    'A ConvLotacaoContabil e ConvEventoContabil vao converter com a chave ultima lotacao (gerada por numerador) iniciando com a primeira chave(RegImplantacao) ate
                    'encontrar a diferenca. cdLotacaoOrg é o codigo da lotacao da estrutura
                    GlbLotacaoContabil(UBound6(GlbLotacaoContabil, 1)).cdLotacaoGrava = mLotacaoGrava 'essa mascara esta fixa

ProximoRegProc1:
                    mrsData.MoveNext()
                Loop

                mrsData.Close()

ProximaLotacao:
                i = i + 1
            Loop

ProxRegistroPreAnalise:
            snpWork.MoveNext()
        Loop

        If snpWork.RecordCount > 0 Then
            snpWork.MoveFirst()
        End If

        snpWork.Close()

        ' The progress label is updated and events are pumped so the message shows before the
        ' classification step runs.
        If PGeracaoMovimento Then
            PMsg.Text = " Aguarde, classificando Lotação Contábil Nível " & PNivel & " Registro " & PTPRegistro
            PMsg.Refresh()
            DoEvents6()
        End If

        ' This step runs only when the build finishes; a failed query jumps past it straight to
        ' Tracejou.
        GravaTabelaClassifica()

Tracejou:
        ' Final pass in array order. mcdLote and mCodReduzido hold the code and accounting code of
        ' the last generic ('G') entry met so far. Each later entry whose composite code starts
        ' with that code inherits the accounting code, which relies on parents being stored before
        ' their children.
        For mPos = 1 To UBound6(GlbLotacaoContabil, 1)
            If Len6(mcdLote) > 0 Then
                If Mid$(GlbLotacaoContabil(mPos).cdLotacao, 1, Len6(mcdLote)) = mcdLote Then GlbLotacaoContabil(mPos).cdCodigoContabil = mCodReduzido
            End If

            ' Only entries of the last accepted level (t), plus generic and 'F' entries, are
            ' looked up in ICLotacao. Totalization entries at level 3 during movement generation
            ' keep their current code.
            If GlbLotacaoContabil(mPos).cdNivelLotacao = t Or GlbLotacaoContabil(mPos).inMascara = "G" Or GlbLotacaoContabil(mPos).inMascara = "F" Then
                If GlbLotacaoContabil(mPos).inEventoTotalizacao And PNivel = 3 And PGeracaoMovimento = True Then
                Else
                    glbSQL = "SELECT * FROM ICLotacao"
                    glbSQL = glbSQL & " WHERE cdTipoIntegracao =" & Val(PTipoIntegracao)
                    glbSQL = glbSQL & "   AND cdNivelEstruturaLancamento = " & Val(PNivel)
                    glbSQL = glbSQL & "   AND nranoexercicio = " & Val(pAno)

                    If PTPRegistro <> "" Then
                        glbSQL = glbSQL & "   AND cdTpRegistro = " & Val(PTPRegistro)
                    End If

                    ' The lookup key is the entry's stored value without its mask. With a general
                    ' event during movement generation, the first dotted segment is replaced
                    ' instead, e.g. "0012.01.003" becomes "0000.01.003".
                    If mInt5 And PGeracaoMovimento = True Then
                        glbParametro = "0000" & "." & Mid$(GlbLotacaoContabil(mPos).cdLotacaoGrava, InStr(GlbLotacaoContabil(mPos).cdLotacaoGrava, ".") + 1)
                    Else
                        glbParametro = supTiraMascara(GlbLotacaoContabil(mPos).cdLotacaoGrava, glbParametro1)
                    End If

                    glbSQL = glbSQL & "   and cdLotacao = '" & Replace(glbParametro, "'", "''") & "'"

                    'SE EXISTIR LOTACAO NO ICLOTACAO, PEGA O CODIGO CONTABIL, QUE ESTA FIXO PARA LOTACAO
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)

                    ' A match sets the code, and a stored value starting with "0000" also becomes
                    ' mCodigoFixo. An entry with no match and an empty code takes the most recent
                    ' fixed code, so it depends on such a '0000' entry appearing earlier in the
                    ' array.
                    If Not glbSnapShot.EOF Then
                        GlbLotacaoContabil(mPos).cdCodigoContabil = glbSnapShot("cdCodigoContabil").Value

                        If Mid$(GlbLotacaoContabil(mPos).cdLotacaoGrava, 1, 4) = "0000" Then
                            mCodigoFixo = glbSnapShot("cdCodigoContabil").Value
                        End If
                    Else
                        'PEGA O CODIGO FIXO DE LOTACOES
                        If Trim(GlbLotacaoContabil(mPos).cdCodigoContabil) = "" Then GlbLotacaoContabil(mPos).cdCodigoContabil = mCodigoFixo
                    End If

                    glbSnapShot.Close()

                End If
            End If

            ' The generic prefix is updated after this entry's own lookup, so later entries
            ' inherit the code that lookup produced.
            If GlbLotacaoContabil(mPos).inMascara = "G" Then
                mcdLote = GlbLotacaoContabil(mPos).cdLotacao
                mCodReduzido = GlbLotacaoContabil(mPos).cdCodigoContabil
            End If
        Next

        If PGeracaoMovimento Then
            PMsg.Text = ""
            PMsg.Refresh()
        End If

        ' The pointer is restored on both the normal and the failure path, because both pass
        ' through Tracejou.
        DoEvents6()
        Screen6.MousePointer = 0

AtencaoPegaLoc:

    End Sub

End Module
