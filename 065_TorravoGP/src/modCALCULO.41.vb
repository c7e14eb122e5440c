' Loads the payroll item ("verba") setup tables from the company database into module-level arrays
' that the calculation reads later. Each step runs one query through supCreateRecordset, reads the
' shared glbSnapShot row by row, and closes it before the next query. arrayVerbaApontador is
' indexed by verba code and gives the row of that verba in arrayVerbaFicha and in
' arrayVerbaSequencia. Almost every later pass finds a verba's flags through that lookup. The
' passes depend on one another's results, so their order matters. Any failed query ends the load
' early and leaves whatever was loaded so far in place.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Module modCALCULO
    ''' <summary>
    ''' Builds all verba tables in one ordered sequence and reports failure only by returning early.
    ''' Callers cannot tell a full load from a partial one. MatrizInstalacaoCalendario must already
    ''' be filled, because it is read to mark calendar verbas. The result also depends on
    ''' GlcTipoCalculo, GlcOpcaoCalculo, glcDataCalculo and glbcdOrganogramaPrincipal, so those must
    ''' be set before the call. The method ends by calling further loaders that run after every
    ''' table here is in place.
    ''' </summary>
    Public Sub CarregaArrayVerba()
        ' Column counter for GlbVerbasFundoPrev. It starts at 1, so column 0 of that table is
        ' never filled by the loop near the end.
        Dim locSeqFundo As Short = 1

        ' --------------------------------------------------------------
        ' CARREGAMENTO INICIAL DAS TABELAS DA MEMORIA DE CALCULO
        ' --------------------------------------------------------------

        glbSQL = "SELECT COUNT(CDTIPOMEDIA) AS TOTALREGISREGISTROS From TipoMedia"
        ' supCreateRecordset leaves its result in glbSnapShot. On False the Sub exits at once, and
        ' every table loaded after this point keeps its previous state.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        ' Only sized here, with indexes 0 up to the TipoMedia row count; it is not filled in this
        ' method.
        ReDim arrayDataTipoMedia(glbSnapShot!TOTALREGISREGISTROS.Value)
        glbSnapShot.Close()

        ' --------------------------------------------------------------
        ' carrega tabela de equivalencia motivo afastamento x tipo media 
        ' --------------------------------------------------------------
        glbSQL = "Select max(cdAfastamento) as MaiorCodigo from MotivoAfastamento"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        ' A MAX query on an empty table returns one row with a null value. In that case the array
        ' gets the single slot 0. If no row comes back, the array is left as it was.
        If glbSnapShot.EOF = False Then
            If IsNull(glbSnapShot!MaiorCodigo.Value) = True Then
                ReDim ArrayMotivoAfastamento(0)
            Else
                ' Sized so any existing cdAfastamento can be used directly as an index. For
                ' example, a largest code of 45 gives slots 0 to 45.
                ReDim ArrayMotivoAfastamento(glbSnapShot!MaiorCodigo.Value)
            End If
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT * FROM MotivoAfastamento Where cdTipoMedia > 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        Do While glbSnapShot.EOF = False
            ' Stores the tipo media of each leave reason at the index equal to its cdAfastamento.
            ' Reasons whose cdTipoMedia is 0 or less are filtered out by the query and keep the
            ' default slot value.
            ArrayMotivoAfastamento(glbSnapShot!cdAfastamento.Value).campo1 = glbSnapShot!cdTipoMedia.Value
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' --------------------------------------------------------------
        ' carrega matriz de verbas
        ' --------------------------------------------------------------

        glbSQL = "Select max(cdVerba) as MaiorVerba from Verba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF = False Then
            If IsNull(glbSnapShot!MaiorVerba.Value) = True Then
                ReDim arrayVerbaApontador(0)
            Else
                ' Indexed directly by verba code rather than by position. Every cdVerba used as an
                ' index later in this method must be no larger than this maximum, or the lookup
                ' fails.
                ReDim arrayVerbaApontador(glbSnapShot!MaiorVerba.Value)
            End If
        End If
        glbSnapShot.Close()

        ' -----------------------------
        ' carrega tabela "verbasequencia"
        ' -----------------------------

        glbSQL = "SELECT Verba.cdVerba, Verba.sqCalculo, verba.tpReferencia, verba.cdFormula AS FormulaVerba, formula.*, tipoMedia.cdtipomedia"
        ' Both joins are LEFT joins, so verbas with no formula or no tipo media still appear, with
        ' null formula and media columns. A verba referenced by more than one TipoMedia row
        ' appears once per match.
        glbSQL = glbSQL & " FROM (Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula) LEFT JOIN tipoMedia ON verba.cdverba=tipomedia.cdverbamedia"
        glbSQL = glbSQL & " ORDER BY Verba.sqCalculo, Verba.cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        ' Walks to the end of the result before RecordCount is read, so the array is sized from
        ' the full row count. It then returns to the first row for the loop.
        glbSnapShot.MoveLast(0)
        glbSnapShot.MoveFirst()
        ' Rows are stored from index 1, matching the x = x + 1 before each store. Slot 0 stays
        ' unused, and rows keep the sqCalculo, cdVerba order of the query.
        ReDim arrayVerbaSequencia(glbSnapShot.RecordCount)
        x = 0

        Do While glbSnapShot.EOF = False
            x = x + 1
            arrayVerbaSequencia(x).cdVerba = glbSnapShot!cdVerba.Value
            arrayVerbaSequencia(x).SqCalculo = glbSnapShot!SqCalculo.Value
            ' A single space replaces a null formula, so the InStr searches for "VM" and "VI"
            ' later find nothing for that verba.
            arrayVerbaSequencia(x).dsFormula = If(IsNull(glbSnapShot!dsComposicaoFormula.Value) = True, " ", glbSnapShot!dsComposicaoFormula.Value)
            ' -1 marks a verba whose formula has no such step, including every verba without a
            ' formula.
            arrayVerbaSequencia(x).nrEtapaBaseCalculo = If(IsNull(glbSnapShot!nrEtapaBaseCalculo.Value) = True, -1, glbSnapShot!nrEtapaBaseCalculo.Value)
            arrayVerbaSequencia(x).nrEtapaComplemento = If(IsNull(glbSnapShot!nrEtapaComplemento.Value) = True, -1, glbSnapShot!nrEtapaComplemento.Value)  ' * fnQS99153
            arrayVerbaSequencia(x).nrEtapaBaseCalculoR = If(IsNull(glbSnapShot!nrEtapaBaseCalculoR.Value) = True, -1, glbSnapShot!nrEtapaBaseCalculoR.Value)
            arrayVerbaSequencia(x).nrEtapaComplementoR = If(IsNull(glbSnapShot!nrEtapaComplementoR.Value) = True, -1, glbSnapShot!nrEtapaComplementoR.Value)

            ' With no matching TipoMedia row the media type is the text "0".
            arrayVerbaSequencia(x).tpMedia = If(IsNull(glbSnapShot!cdTipoMedia.Value) = True, "0", glbSnapShot!cdTipoMedia.Value)
            arrayVerbaSequencia(x).tpReferenciaVerba = glbSnapShot!TpReferencia.Value
            arrayVerbaSequencia(x).CdFormula = glbSnapShot!FormulaVerba.Value

            ' Decides between verbas 1110 and 1160 using the sqCalculo order. The sequence of 1110
            ' is remembered first. A 1160 row that comes later with a strictly larger sequence
            ' sets the result to 1160. For example, 1110 at 40 and 1160 at 55 gives 1160. Both at
            ' 40 give 1110, since 1110 sorts first and 40 > 40 is false. A 1110 sequence of 0
            ' blocks the 1160 test.
            If glbSnapShot!cdVerba.Value = 1110 Then
                locMaiorSeq1160ou1110 = glbSnapShot!SqCalculo.Value
            End If
            If glbSnapShot!cdVerba.Value = 1160 And locMaiorSeq1160ou1110 > 0 Then
                If glbSnapShot!SqCalculo.Value > locMaiorSeq1160ou1110 Then
                    locMaiorSeq1160ou1110 = 1160
                End If
            End If

            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' Collapses every outcome other than 1160, including a stored sqCalculo value, into 1110.
        ' After the loop only these two values remain.
        If locMaiorSeq1160ou1110 <> 1160 Then
            locMaiorSeq1160ou1110 = 1110
        End If

        ' ----------------------------
        ' carrega tabela VERBAFICHA
        ' ----------------------------

        glbSQL = "SELECT Verba.CdVerba, Verba.tpCategoria, Verba.tpReferencia FROM Verba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        glbSnapShot.MoveLast(0)
        glbSnapShot.MoveFirst()
        ' arrayVerbaFicha gets one entry per Verba row, filled from index 1 in the same way as
        ' arrayVerbaSequencia.
        Redim6(arrayVerbaFicha, 0, glbSnapShot.RecordCount)

        x = 0
        Do While glbSnapShot.EOF = False
            x = x + 1

            ' ------------------------------------------------
            ' estão sendo carregados todos os campos da estrutura
            ' para garantir o processo de limpeza inicial de cada
            ' verba, visto que no calculo temos vários processos.
            ' ------------------------------------------------

            arrayVerbaFicha(x).cdVerba = glbSnapShot!cdVerba.Value
            ' The loop starts each entry from fixed defaults. The passes that follow override
            ' these defaults only for verbas listed in their tables.
            arrayVerbaFicha(x).TpReferencia.Value = glbSnapShot!TpReferencia.Value
            arrayVerbaFicha(x).TpCategoria.Value = glbSnapShot!TpCategoria.Value

            ' Verbas of category "F" start out not written to the ficha. Later passes may set them
            ' back to "S", and the last assignment wins.
            If glbSnapShot!TpCategoria.Value = "F" Then         ' ----> inserido em 23/03/98
                arrayVerbaFicha(x).inGravaFicha.Value = "N"
                arrayVerbaFicha(x).inGravaFichaProcesso.Value = "N"
            Else
                arrayVerbaFicha(x).inGravaFicha.Value = "S"
                arrayVerbaFicha(x).inGravaFichaProcesso.Value = "S"
            End If

            ' ----------------------------------------------
            ' OBS: limpo apenas os campos de recebimento, que é
            ' o que realmente interessa nesta fase
            ' -----------------------------------------------
            arrayVerbaFicha(x).vlIntegral = 0
            arrayVerbaFicha(x).vlMensal = 0
            arrayVerbaFicha(x).qtIntegral = 0
            arrayVerbaFicha(x).QtMensal = 0
            arrayVerbaFicha(x).vlAuxiliar = 0
            arrayVerbaFicha(x).vlTemporario = 0
            arrayVerbaFicha(x).vlBaseCalculo = 0
            arrayVerbaFicha(x).vlComplemento.Value = " "
            ' Five positions, one per flag joined later from VerbaTipoCalculo: admissão, demissão,
            ' afastamento, ausência, férias. "N" in every position is the default for verbas that
            ' table does not list.
            arrayVerbaFicha(x).inProporcional.Value = "NNNNN"
            arrayVerbaFicha(x).inProporcionalOri.Value = "NNNNN"
            arrayVerbaFicha(x).tpHabilitacao.Value = " "
            ' ---------------------------------------------------------------
            ' FQ 000383 - BEGIN
            arrayVerbaFicha(x).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(x).inHabilitadoProcesso.Value = "N"
            ' ---------------------------------------------------------------
            ' FQ 000383 - END
            arrayVerbaFicha(x).tpPensao = 0
            arrayVerbaFicha(x).cdBeneficiario = 0
            arrayVerbaFicha(x).inVerbaPensao = 0
            arrayVerbaFicha(x).inVerbaCalendario = 0
            arrayVerbaFicha(x).tpHoraCalendario = 0
            ' -1 (True) is the default. It is replaced for verbas found in IncidenciaCalculo and
            ' again in the final pass over the formula join.
            arrayVerbaFicha(x).inSomaRetificacao = -1
            arrayVerbaFicha(x).inSituacaoNegativo = 0
            arrayVerbaFicha(x).inMovtoVarNormal.Value = "N"
            arrayVerbaFicha(x).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(x).inVerbaDependente.Value = "N"      ' identificador de verba informada em tabela InstalacaoDependente
            arrayVerbaFicha(x).inTpProcessoFolCompl.Value = "N"      ' identificador de verba informada em tabela de TipoProcesso
            arrayVerbaFicha(x).inTpProcessoContabil.Value = "N"      ' identificador de verba de destino em processo contabil.
            arrayVerbaFicha(x).inCriticasMensais.Value = "N"      ' identificador de critica mensal de pagamento
            arrayVerbaFicha(x).inTpProcessoMvtoFixo.Value = "N"
            arrayVerbaFicha(x).inVerbaFerNaoPagaNoRecibo.Value = "N"
            arrayVerbaFicha(x).inVerbaFerPagaNaConcessao.Value = "N"
            arrayVerbaFicha(x).inSomaVlTemporario.Value = "N"
            arrayVerbaFicha(x).inNaoConverteHrsRelogio.Value = "N"
            arrayVerbaFicha(x).inArredondaVlrMensal.Value = "N"
            arrayVerbaFicha(x).inAjustarQI_HrsEscala.Value = "N"
            arrayVerbaFicha(x).inAjustarQM_HrsEscala.Value = "N"
            arrayVerbaFicha(x).inNaoAjustarQI_QM_SeMvt2100.Value = "N"
            arrayVerbaFicha(x).inNaoPropAfastMesInicioFim.Value = "N"
            arrayVerbaFicha(x).inProporcionaDiasFerias.Value = "N"        'proporciona por uma outra verba
            arrayVerbaFicha(x).inIncidenciaSemPagto = 0
            arrayVerbaFicha(x).inSomaVlTemporario.Value = "N"
            arrayVerbaFicha(x).inSomenteBaseMvto17.Value = "N"

            ' -----------------------------------------------
            ' carrega tabela de apontador
            ' -----------------------------------------------
            arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador = x

            ' ------------------------------------------------------
            ' este trecho eh executado para descobrir qual eh o
            ' registro da verbasequencia correspodente ah VERBA
            ' que esta sendo carregada no VERBAFICHA para gerar
            ' o apontador utilizado para acessar a matriz
            ' VERBADISTRIBUTER e decidir sobre HE
            ' ------------------------------------------------------
            For Y = 1 To UBound6(arrayVerbaSequencia, 1)
                ' Just before this line, arrayVerbaApontador(code).Apontador was set to x, so the
                ' code reaches this ficha row. The search keeps only the first arrayVerbaSequencia
                ' row with the same code. When the LEFT JOIN produced several rows for one verba,
                ' later duplicates are never pointed to. The full scan runs once per verba.
                If arrayVerbaSequencia(Y).cdVerba = glbSnapShot!cdVerba.Value Then
                    arrayVerbaApontador(glbSnapShot!cdVerba.Value).ApontadorVerbaSequencia = Y
                    Exit For
                End If
            Next
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' ------------------------------------------------------------
        ' marca cdverbacalendario(sim=s/nao=n) na verbafichatmp
        ' apenas para verbas instaladas no calendario
        ' ------------------------------------------------------------

        For i = 1 To UBound6(MatrizInstalacaoCalendario, 1)
            ' Each calendar installation names up to four hour verbas. A zero code means that slot
            ' is not used.
            With MatrizInstalacaoCalendario(i)
                If .cdVerbaHorasDia > 0 Then
                    ' Marks the verba as a calendar verba with -1 (True) and records which hour
                    ' type it supplies: 1 to 4 in the order of the four checks below. A verba
                    ' named in several installations keeps the type of the last one processed.
                    arrayVerbaFicha(arrayVerbaApontador(.cdVerbaHorasDia).Apontador).inVerbaCalendario = -1
                    arrayVerbaFicha(arrayVerbaApontador(.cdVerbaHorasDia).Apontador).tpHoraCalendario = 1    ' horas diurnas
                End If

                If .cdVerbaHorasNot > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(.cdVerbaHorasNot).Apontador).inVerbaCalendario = -1
                    arrayVerbaFicha(arrayVerbaApontador(.cdVerbaHorasNot).Apontador).tpHoraCalendario = 2    ' horas noturnas
                End If

                If .cdVerbaHorasExced > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(.cdVerbaHorasExced).Apontador).inVerbaCalendario = -1
                    arrayVerbaFicha(arrayVerbaApontador(.cdVerbaHorasExced).Apontador).tpHoraCalendario = 3    ' horas de exced. diurnas
                End If

                If .cdVerbaHorasNotExced > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(.cdVerbaHorasNotExced).Apontador).inVerbaCalendario = -1
                    arrayVerbaFicha(arrayVerbaApontador(.cdVerbaHorasNotExced).Apontador).tpHoraCalendario = 4    ' horas de exced. noturnas
                End If
            End With
        Next

        ' -----------------------------
        ' verifica se a verba foi personalizada como: horista, sobreaviso
        ' licença-saude, médias, fundos de previdência privada estão sendo calculados aqui
        ' -----------------------------

        glbSQL = "SELECT cdpersonalizacao,cdVerba,dsPersonalizacao,tpPersonalizacao FROM PersonalizacaoVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub

        Do While glbSnapShot.EOF = False
            ' Rows with no verba code are skipped, because code 0 has no meaningful ficha row.
            If glbSnapShot!cdVerba.Value > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inOpcoesVerba(10) = glbSnapShot!tpPersonalizacao.Value
                ' Only in calculation option 5 is a type-6 personalization whose description
                ' mentions INSS or IRRF (in any letter case, through UCase) raised to 99. This
                ' applies to verbas 3149, 3150 and 3154, and to codes below 3000 other than the
                ' four excluded ones. For example, verba 2500 with description "Base inss" becomes
                ' 99, while verba 3120 stays 6.
                If GlcOpcaoCalculo = 5 Then
                    If glbSnapShot!tpPersonalizacao.Value = 6 Then
                        If InStr(UCase(glbSnapShot!dsPersonalizacao.Value), "INSS") > 0 Or InStr(UCase(glbSnapShot!dsPersonalizacao.Value), "IRRF") > 0 Then
                            If glbSnapShot!cdVerba.Value = 3149 Or glbSnapShot!cdVerba.Value = 3150 Or glbSnapShot!cdVerba.Value = 3154 Then
                                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inOpcoesVerba(10) = 99
                            Else
                                If glbSnapShot!cdVerba.Value < 3000 And glbSnapShot!cdVerba.Value <> 1042 And glbSnapShot!cdVerba.Value <> 1039 And glbSnapShot!cdVerba.Value <> 1474 And glbSnapShot!cdVerba.Value <> 1475 Then
                                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inOpcoesVerba(10) = 99
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' -----------------------------
        ' 06/08/98
        'atencao para o processamento abaixo... foram identificadas
        'mais de uma verba para receber a mesma situação...
        ' --------------------------------------------------------

        glbSQL = "SELECT * FROM IncidenciaCalculo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        ' Becomes -1 (True) if any IncidenciaCalculo row has inValorPessoa set. The flag is not
        ' reset per verba, so one such row is enough.
        locinIncidenciaPessoa = 0

        Do While glbSnapShot.EOF = False
            ' Y stays -1 for verbas outside the lists below and becomes 0 for listed ones. The For
            ' loop earlier also uses Y, so it has to be reset for each row.
            Y = -1  ' serve para identificar se a verba foi encontrada
            Select Case glbSnapShot!cdVerba.Value
                ' These three codes skip every incidence setting in the block. The retificação and
                ' avos checks after End Select still run for them.
                Case 3125, 3126, 3162  ' inss empresa, atrib do empregado no periodo maternidade

                Case Else
                    Select Case glbSnapShot!cdVerba.Value
                        Case 3123, 3124, 3159, 3205, 3190, 3275, 3286
                            Y = 0
                            '3123 PreServidor                                     728
                            '3124 Servidor                                        1323
                            '3159 Serv afast                                      97
                            '3205 Pensionista 1                                   0
                            '3190 PensionistaRPPS 1                               0
                            '3275 PensionistaRPPS Serv                            0
                            '3286 PensionistaRPPS Serv Afast                      0


                        Case 3120, 3122, 3121  ' irrf
                            Y = 0

                        Case 3150, 3154, 3149, 3272, 3274, 3273 ' fgts
                            Y = 0
                            '3149 afastamento com remuneração no FGTS            0
                            '3150 Diferença de FGTS                              0
                            '3154 FGTS sobre aprendiz                            0
                            '3272 FGTS Dif Categoria G                           70
                            '3273 FGTS Dif Categoria M Afastado                  0
                            '3274 FGTS Dif Categoria C                           0

                        Case 3180, 3164, 3181, 3236 ' sindicato oper e assoc recreativa
                            Y = 0

                        Case 3141, 3142, 3143, 3144, 3145, 3146
                            Y = 0

                        Case 3370
                            Y = 0

                    End Select
                    ' Unlisted verbas (Y = -1) get "S" and take the grava flags from the row's
                    ' inGravaFicha. Listed verbas (Y = 0) get "E" and are always written, whatever
                    ' the row says.
                    If Y <> 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inIncidenciaCalculo.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inGravaFicha.Value = If(glbSnapShot!inGravaFicha.Value, "S", "N")
                        arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inGravaFichaProcesso.Value = If(glbSnapShot!inGravaFicha.Value, "S", "N")
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inIncidenciaCalculo.Value = "E"        ' outras verbas Grava
                        arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inGravaFicha.Value = "S"      '18-02-004
                        arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inGravaFichaProcesso.Value = "S"
                    End If

                    ' The seven codes listed always get 0 here. Every other verba copies
                    ' inRetificacao, and the inRetificacaoMovtoCompl check below can still turn
                    ' either case back to -1.
                    Select Case glbSnapShot!cdVerba.Value
                        Case 3253, 3051, 3174, 3132, 3056, 3182, 3019
                            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inSomaRetificacao = 0
                        Case Else
                            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inSomaRetificacao = glbSnapShot!inRetificacao.Value
                    End Select
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inSituacaoNegativo = glbSnapShot!inSituacaoNegativo.Value
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inValorPessoa = glbSnapShot!inValorPessoa.Value
                    If glbSnapShot!inValorPessoa.Value = True Then
                        locinIncidenciaPessoa = -1
                    End If
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).tpValorIncidencia = glbSnapShot!tpValor.Value
                    ' Forces inSomaRetificacao to -1 when the complementary retificação flag is
                    ' set, even for the seven codes set to 0 just above.
                    If glbSnapShot!inRetificacaoMovtoCompl.Value Then
                        arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inSomaRetificacao = -1
                    End If
            End Select

            ' Reads inOpcoesVerba(10), which was filled by the PersonalizacaoVerba pass above, so
            ' that pass must run first. Verbas matching any of the conditions get -1 (True)
            ' whatever the row holds.
            If arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inOpcoesVerba(10) = 6 Or arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inTpProcessoContabil.Value = "S" Or glbSnapShot!cdVerba.Value = 3242 Or glbSnapShot!cdVerba.Value = 3243 Or glbSnapShot!cdVerba.Value = 3244 Or glbSnapShot!cdVerba.Value = 3074 Then
                ' *** nao pode tratar RetificMvtoCompl para CalculoINSS
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inRetificacaoMovtoCompl = -1
            Else
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inRetificacaoMovtoCompl = glbSnapShot!inRetificacaoMovtoCompl.Value
            End If

            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inAvosProporcional13 = glbSnapShot!inAvosProporcional13.Value

            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()
        ' -----------------------------
        ' verbas base da 13 salario - sao tratadas manualmente
        ' -----------------------------

        glbSQL = "Select * From TipoFundoPrevidencia "
        glbSQL = glbSQL & " Where cdFundoPrevidencia > 0"
        ' For every fund, all eight base and desconto verbas named in its row are disabled for
        ' movement, process, incidence and ficha writing. Each code must exist in Verba, or its
        ' lookup lands on an unfilled apontador.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub

        Do While glbSnapShot.EOF = False
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBase13Slr.Value).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBase13Slr.Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBase13Slr.Value).Apontador).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBase13Slr.Value).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBase13Slr.Value).Apontador).inGravaFichaProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseEmp13Slr.Value).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseEmp13Slr.Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseEmp13Slr.Value).Apontador).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseEmp13Slr.Value).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseEmp13Slr.Value).Apontador).inGravaFichaProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDesc13Slr.Value).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDesc13Slr.Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDesc13Slr.Value).Apontador).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDesc13Slr.Value).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDesc13Slr.Value).Apontador).inGravaFichaProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaDescEmp13Slr.Value).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaDescEmp13Slr.Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaDescEmp13Slr.Value).Apontador).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaDescEmp13Slr.Value).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaDescEmp13Slr.Value).Apontador).inGravaFichaProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseFerias.Value).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseFerias.Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseFerias.Value).Apontador).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseFerias.Value).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseFerias.Value).Apontador).inGravaFichaProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescFerias.Value).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescFerias.Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescFerias.Value).Apontador).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescFerias.Value).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescFerias.Value).Apontador).inGravaFichaProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseFolha.Value).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseFolha.Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseFolha.Value).Apontador).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseFolha.Value).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseFolha.Value).Apontador).inGravaFichaProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseEmpFolFer.Value).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseEmpFolFer.Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseEmpFolFer.Value).Apontador).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseEmpFolFer.Value).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaBaseEmpFolFer.Value).Apontador).inGravaFichaProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescFolha.Value).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescFolha.Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescFolha.Value).Apontador).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescFolha.Value).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescFolha.Value).Apontador).inGravaFichaProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescEmpFolFer.Value).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescEmpFolFer.Value).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescEmpFolFer.Value).Apontador).inIncidenciaCalculo.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescEmpFolFer.Value).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDescEmpFolFer.Value).Apontador).inGravaFichaProcesso.Value = "N"

            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        glbSQL = "Select * From TipoProcesso"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        ' One slot per verba code, up to the largest cdVerba, so LocVerbasTipoProcesso can be
        ' indexed directly by code below.
        ReDim LocVerbasTipoProcesso(UBound6(arrayVerbaApontador, 1))
        glbSnapShot.Close()

        glbSQL = "Select * From VerbaTipoProcesso"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub

        Do While glbSnapShot.EOF = False

            ' Collects every process type of the verba as two digits followed by "@". For example,
            ' a verba linked to types 4 and 17 ends with "04@17@" in the order of the rows read.
            LocVerbasTipoProcesso(glbSnapShot!cdVerba.Value) = LocVerbasTipoProcesso(glbSnapShot!cdVerba.Value) & Format6(glbSnapShot!cdTipoProcesso.Value, "00", 0, 0) & "@"


            ' Any verba linked to a process type is written again. This pass runs after the fund
            ' and category passes, so it overrides the "N" those passes set.
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inGravaFicha.Value = "S"    ' alterado em 24/02/1998
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inGravaFichaProcesso.Value = "S"    ' alterado em 24/02/1998

            ' ---------------------------------------------------
            ' FQ000383
            ' iniciar os campos de habilitacao dos tipos de processo
            ' ---------------------------------------------------

            If glbSnapShot!cdTipoProcesso.Value = 4 Then      ' FOLHA complementar
                ' Marks the verba itself and then scans its own formula text. Every verba
                ' referenced there that has incidence "S" from the IncidenciaCalculo pass gets
                ' option 10 set to 6.
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inTpProcessoFolCompl.Value = "S"   '*** identifica que a verba foi carregada para tratamento neste tipo de processo
                If InStr(arrayVerbaSequencia(arrayVerbaApontador(glbSnapShot!cdVerba.Value).ApontadorVerbaSequencia).dsFormula, "VM") > 0 Then

                    glbParametro = arrayVerbaSequencia(arrayVerbaApontador(glbSnapShot!cdVerba.Value).ApontadorVerbaSequencia).dsFormula
                    Do
                        ' Takes the four characters after each "VM" as a verba code and uses it as
                        ' an index. For example, "VM1234+VM5678" yields 1234, then the remainder
                        ' "+VM5678", then 5678, then an empty remainder that ends the loop. Codes
                        ' must be exactly four numeric characters.
                        glbParametro1 = Mid(glbParametro, InStr(glbParametro, "VM") + 2, 4)
                        If arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).inIncidenciaCalculo.Value = "S" Then
                            arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).inOpcoesVerba(10) = 6
                        End If
                        ' Cuts the text just after the four-digit code, five characters past the
                        ' start of "VM", so the next search starts after that code.
                        glbParametro = Mid(glbParametro, InStr(glbParametro, "VM") + 6)
                    Loop While InStr(glbParametro, "VM") <> 0
                End If

                ' Same scan for "VI" references, with the same four-digit layout and the same
                ' effect on option 10.
                If InStr(arrayVerbaSequencia(arrayVerbaApontador(glbSnapShot!cdVerba.Value).ApontadorVerbaSequencia).dsFormula, "VI") > 0 Then
                    glbParametro = arrayVerbaSequencia(arrayVerbaApontador(glbSnapShot!cdVerba.Value).ApontadorVerbaSequencia).dsFormula

                    Do
                        glbParametro1 = Mid(glbParametro, InStr(glbParametro, "VI") + 2, 4)
                        If arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).inIncidenciaCalculo.Value = "S" Then
                            arrayVerbaFicha(arrayVerbaApontador(glbParametro1).Apontador).inOpcoesVerba(10) = 6
                        End If
                        glbParametro = Mid(glbParametro, InStr(glbParametro, "VI") + 6)
                    Loop While InStr(glbParametro, "VI") <> 0
                End If

            ElseIf glbSnapShot!cdTipoProcesso.Value = 5 Then      ' contabil
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inTpProcessoContabil.Value = "S"   '*** identifica que a verba foi carregada para tratamento neste tipo de processo

            ElseIf glbSnapShot!cdTipoProcesso.Value = 15 Then      ' soma vlTemporario
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inSomaVlTemporario.Value = "S"   '*** identifica que a verba foi carregada para tratamento neste tipo de processo

            ElseIf glbSnapShot!cdTipoProcesso.Value = 16 Then      ' critica de Pagto
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inCriticasMensais.Value = "S"   '*** identifica que a verba foi carregada para tratamento neste tipo de processo

            ElseIf glbSnapShot!cdTipoProcesso.Value = 17 Then      ' Atribuicao IR/INSS
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inTpProcessoMvtoFixo.Value = "S"   '*** identifica que a verba foi carregada para tratamento neste tipo de processo
                ' In tipo calculo 8 to 11 a type-17 verba always uses the full value. Otherwise it
                ' uses only the base, but only when it has no incidence. In tipo calculo 1 or 2
                ' the movimento fixo mark set just above is cleared again. For example, with
                ' GlcTipoCalculo 2 the verba ends with inTpProcessoMvtoFixo "N".
                If GlcTipoCalculo = 8 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10 Or GlcTipoCalculo = 11 Then
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inSomenteBaseMvto17.Value = "N"    '*** identifica que a verba calcula mov. fixo pelo vlr integral
                ElseIf arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inIncidenciaCalculo.Value = "N" Then
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inSomenteBaseMvto17.Value = "S"    '*** identifica que a verba calcula mov. fixo pelo vl Base
                End If
                If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inTpProcessoMvtoFixo.Value = "N"
                End If
            ElseIf glbSnapShot!cdTipoProcesso.Value = 32 Then      ' Previdencia Pública
                ' Types 32, 33, 34 and 36 mark movimento fixo only in the listed tipo calculo
                ' values. In any other calculation type the verba keeps "N".
                If GlcTipoCalculo = 3 Then
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inTpProcessoMvtoFixo.Value = "S"   '*** identifica que a verba foi carregada para tratamento neste tipo de processo
                End If
            ElseIf glbSnapShot!cdTipoProcesso.Value = 33 Then      ' Atribuicao Averbação Certidão de Tempo
                If GlcTipoCalculo = 5 Or GlcTipoCalculo = 6 Or GlcTipoCalculo = 7 Then
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inTpProcessoMvtoFixo.Value = "S"   '*** identifica que a verba foi carregada para tratamento neste tipo de processo
                End If
            ElseIf glbSnapShot!cdTipoProcesso.Value = 34 Then      ' Atribuicao Averbação Certidão de Tempo
                If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inTpProcessoMvtoFixo.Value = "S"   '*** identifica que a verba foi carregada para tratamento neste tipo de processo
                End If
            ElseIf glbSnapShot!cdTipoProcesso.Value = 36 Then      ' Movimento Fixo Especial - Contribuição Social
                If GlcTipoCalculo = 8 Then
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inTpProcessoMvtoFixo.Value = "S"   '*** identifica que a verba foi carregada para tratamento neste tipo de processo
                End If
            ElseIf glbSnapShot!cdTipoProcesso.Value = 20 Then      ' ferias nao-pagas em recibo - Ferias recibo complementar - 17/10/2012
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inVerbaFerNaoPagaNoRecibo.Value = "S"   '*** identifica que a verba foi carregada para tratamento neste tipo de processo
            ElseIf glbSnapShot!cdTipoProcesso.Value = 22 Then      ' (Contador/Folha Complementar - removido 08/11/2013)
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inNaoConverteHrsRelogio.Value = "S"   '*** para processo de folha nao converter horas como base para rotinas de Faixa de tempo, faixa de Temp Anterior Acumulativa e Quantidade Lançada
            ElseIf glbSnapShot!cdTipoProcesso.Value = 23 Then      ' Arredonda Mensal Complementar
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inArredondaVlrMensal.Value = "S"   '*** quando cdverba possui valor arredondado gravado na calculo temp de 7310
            ElseIf glbSnapShot!cdTipoProcesso.Value = 24 Then      ' AjustarQI_HrsEscala
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inAjustarQI_HrsEscala.Value = "S"
            ElseIf glbSnapShot!cdTipoProcesso.Value = 25 Then      ' AjustarQM_HrsEscala
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inAjustarQM_HrsEscala.Value = "S"
            ElseIf glbSnapShot!cdTipoProcesso.Value = 26 Then      ' NaoAjustarQI_QM_SeMvt2100
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inNaoAjustarQI_QM_SeMvt2100.Value = "S"
            ElseIf glbSnapShot!cdTipoProcesso.Value = 27 Then      ' Nao Proporcionaliza verba que está na mesma data da ultima movimentacao com codigo 1000
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inNaoPropAfastMesInicioFim.Value = "S"
            ElseIf glbSnapShot!cdTipoProcesso.Value = 30 Then      ' Recalcular o proporcional das ferias apos afastamento
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inProporcionaDiasFerias.Value = "S"
            ElseIf glbSnapShot!cdTipoProcesso.Value = 38 Then      ' ferias nao-pagas em recibo - Ferias recibo complementar ** Chamado: TQMSPS-8068 ** Chamado: TQMSPS-8689 - 05/09/2018
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inVerbaFerPagaNaConcessao.Value = "S"                       '*** identifica que a verba foi carregada para tratamento neste tipo de processo
            End If

            glbSnapShot.MoveNext()
        Loop
        ' --------------------------------------------------------
        ' FAIXA DE TEMPO RETORNO HORAS = "INFORMADO"
        ' --------------------------------------------------------

        glbSQL = "SELECT cdVerbaFaixa FROM FaixaTempo Where cdVerbaFaixa > 0 and inRetorno = 'D'"
        ' Only time bands whose inRetorno is 'D' mark their verba. The mark uses the same flag
        ' that process type 22 sets above.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        Do While glbSnapShot.EOF = False
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaFaixa.Value).Apontador).inNaoConverteHrsRelogio.Value = "S"   '*** para processo de folha nao converter horas como base para rotinas de Faixa de tempo, faixa de Temp Anterior Acumulativa e Quantidade Lançada
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' ------------------------------------------------------------------
        ' Alteração para mudar lógica de não incluir dependentes acima de 14 anos,
        ' para esta ser feita apenas para o calculo mensal
        ' Em 15/02/2011
        ' -----------------------------------------------------------------
        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 3 Or GlcTipoCalculo = 9 Then
            ' Loaded only for tipo calculo 1, 3 and 9. In tipo 3 only the verbas paid on vacation
            ' are marked, and in the other two every listed verba is marked.
            glbSQL = "SELECT * From InstalacaoDependente"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
            Do While glbSnapShot.EOF = False
                If GlcTipoCalculo = 3 Then
                    If glbSnapShot!InPagaNasFerias.Value = "S" Then
                        arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inVerbaDependente.Value = "S"     ' *** verba de dependentes
                    End If
                Else
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inVerbaDependente.Value = "S"     ' *** verba de dependentes
                End If
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

        ' ------------------------------------------------------------------
        '; verificar quando identifica a verba de proporcionalidade
        ';FQ2718
        ' ------------------------------------------------------------------

        glbSQL = "SELECT * From VerbaTipoCalculo Where cdTipoCalculo = 9"
        ' The rows are always filtered by cdTipoCalculo 9, whatever GlcTipoCalculo holds.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub

        Do While glbSnapShot.EOF = False
            ' Joins the five one-character flags in the same order as the "NNNNN" default. For
            ' example, a row with S, N, S, N, N gives "SNSNN". inProporcionalOri receives an
            ' identical copy.
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inProporcional.Value = glbSnapShot!inAdmissao.Value & glbSnapShot!inDemissao.Value & glbSnapShot!inAfastamento.Value & glbSnapShot!inAusencia.Value & glbSnapShot!inFerias.Value
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inProporcionalOri.Value = arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inProporcional.Value
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        ' ------------------------------------------------------------------
        ' carrega matriz de proporcionalidade das verbas por tipo afastamento e por intervalo
        ' ------------------------------------------------------------------

        glbSQL = "SELECT cdVerba, cdAfastamento, sqIntervalo, IN_PROPORCIONALIZA FROM VERBA_TIPO_CALC_AFAST "
        glbSQL = glbSQL & " WHERE cdTipoCalculo = 9"
        glbSQL = glbSQL & " ORDER BY cdVerba, cdAfastamento, sqIntervalo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub

        Do While glbSnapShot.EOF = False
            ' Appends one segment per leave type and interval: "|", the four-digit leave code,
            ' "/", interval, "/", flag, "@". For example, leave 12, interval 2, flag S appends
            ' "|0012/2/S@". Segments follow the ORDER BY.
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inProporcionalAfastamento = arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inProporcionalAfastamento & "|" & Format6(glbSnapShot!cdAfastamento.Value, "0000", 0, 0) & "/" & glbSnapShot!sqIntervalo.Value & "/" & glbSnapShot!IN_PROPORCIONALIZA.Value & "@"
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' ------------------------------------------------------------------
        ' carrega matriz de proporcionalidade das verbas por tipo ausencia
        ' ------------------------------------------------------------------

        glbSQL = "SELECT cdVerba, cdAusencia, IN_PROPORCIONALIZA FROM VERBA_TIPO_CALC_FALTA "
        glbSQL = glbSQL & " WHERE cdTipoCalculo = 9"
        glbSQL = glbSQL & " ORDER BY cdVerba, cdAusencia"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub

        Do While glbSnapShot.EOF = False
            ' Same layout without the interval. For example, ausência 7 with flag N appends
            ' "|0007/N@".
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inProporcionalFalta = arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inProporcionalFalta & "|" & Format6(glbSnapShot!cdAusencia.Value, "0000", 0, 0) & "/" & glbSnapShot!IN_PROPORCIONALIZA.Value & "@"
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' ------------------------------------------------------------------
        ' carrega tabela de vínculo empregatício
        ' ------------------------------------------------------------------

        glbSQL = "SELECT * FROM VinculoEmpregaticioVerba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub

        Do While glbSnapShot.EOF = False
            ' Only rows with a destination verba are used. The destination is marked "V" and
            ' copies the calendar flags of the origin, so this must run after the calendar pass.
            If glbSnapShot!cdverbaDestino.Value > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaDestino.Value).Apontador).tpHabilitacao.Value = "V"
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaDestino.Value).Apontador).inVerbaCalendario = arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaOrigem.Value).Apontador).inVerbaCalendario
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaDestino.Value).Apontador).tpHoraCalendario = arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaOrigem.Value).Apontador).tpHoraCalendario
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        glbSQL = "Select * from TipoMediaIncidencia,Verba"
        glbSQL = glbSQL & " where TipoMediaIncidencia.cdVerba = Verba.cdVerba"
        glbSQL = glbSQL & " and (inRefBaseMedia = 3 or inRefBaseMedia = 4)"
        glbSQL = glbSQL & " and  Verba.tpReferencia = 'V'"
        glbSQL = glbSQL & " and cdVerbaBase > 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        Do While glbSnapShot.EOF = False
            ' Carrega valor da verba
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inOpcoesVerba(3) = glbSnapShot!cdVerbaBase.Value
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        glbSQL = "Select * from TipoMediaIncidencia"
        glbSQL = glbSQL & " where cdTipoMedia in(1,2,3)"
        glbSQL = glbSQL & " and inConsiderarDiasLancados = 'S'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        Do While glbSnapShot.EOF = False
            ' Carrega valor da verba
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inOpcoesVerba(4) = -1
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        glbSQL = "SELECT cdVerba, inMediaMesAfastamento, inMediaMesFerias, inMesInicioPeriodo, inConsMedSalHor, cdTipoMedia FROM TipoMediaIncidencia "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        Do While glbSnapShot.EOF = False
            ' Option 12 receives the row's value itself, not -1, whenever that value is nonzero.
            If glbSnapShot!cdVerba.Value > 0 And glbSnapShot!inMediaMesAfastamento.Value Then
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inOpcoesVerba(12) = glbSnapShot!inMediaMesAfastamento.Value
            End If
            If glbSnapShot!cdVerba.Value > 0 And glbSnapShot!inMediaMesFerias.Value = "S" Then
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inOpcoesVerba(2) = -1
            End If
            ' Builds a comma-prefixed list of two-digit media types. For example, types 3 and 5
            ' give ",03,05".
            If glbSnapShot!inMesInicioPeriodo.Value <> 1 And glbSnapShot!inConsMedSalHor.Value Then
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).dsVerbaMovtotpMedia = arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).dsVerbaMovtotpMedia & "," & Format(glbSnapShot!cdTipoMedia.Value, "00")
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' The fund number sits in the second dimension because ReDim Preserve can only grow the
        ' last dimension. Rows 1 to 4 hold folha, férias and 13º desconto verbas and the fund
        ' code, and column 0 stays empty.
        ReDim locVerbasFundoPrev(4, 0)
        glbSQL = "Select * from TipoFundoPrevidencia "
        glbSQL = glbSQL & " where cdTipoPlano = 1"
        glbSQL = glbSQL & " order by cdFundoPrevidencia Desc"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        Do While glbSnapShot.EOF = False
            ' Adds one column per type-1 fund, in descending fund order. For example, funds 5 and
            ' 2 fill columns 1 and 2 with fund 5 first.
            ReDim Preserve locVerbasFundoPrev(4, UBound6(locVerbasFundoPrev, 2) + 1)
            locVerbasFundoPrev(1, UBound6(locVerbasFundoPrev, 2)) = glbSnapShot!cdVerbaDescFolha.Value
            locVerbasFundoPrev(2, UBound6(locVerbasFundoPrev, 2)) = glbSnapShot!cdVerbaDescFerias.Value
            locVerbasFundoPrev(3, UBound6(locVerbasFundoPrev, 2)) = glbSnapShot!cdVerbaDesc13Slr.Value
            locVerbasFundoPrev(4, UBound6(locVerbasFundoPrev, 2)) = glbSnapShot!cdFundoPrevidencia.Value
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' Indexed by the verba that owns the incidence or formula, with one text slot per verba
        ' code.
        ReDim locArrayVerbasRetDesprezar(UBound6(arrayVerbaApontador, 1))

        glbSQL = "Select IncidenciaCalculo.cdVerba as VerbaFormula, IncidenciaCalculoRetDesprezar.cdVerba as VerbaDesprezar from IncidenciaCalculoRetDesprezar,IncidenciaCalculo"
        glbSQL = glbSQL & " where IncidenciaCalculo.cdIncidencia = IncidenciaCalculoRetDesprezar.cdIncidencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        Do While glbSnapShot.EOF = False

            ' Appends each ignored verba as four digits plus "@", for example "0150@".
            locArrayVerbasRetDesprezar(glbSnapShot!VerbaFormula.Value) = locArrayVerbasRetDesprezar(glbSnapShot!VerbaFormula.Value) & Format6(glbSnapShot!VerbaDesprezar.Value, "0000", 0, 0) & "@"
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        glbSQL = "Select Verba.cdVerba as VerbaFormula, FormulaRetDesprezar.cdVerba as VerbaDesprezar from FormulaRetDesprezar,Verba"
        glbSQL = glbSQL & " where Verba.cdFormula = FormulaRetDesprezar.cdFormula"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        Do While glbSnapShot.EOF = False

            ' Formula-based entries append to the same slot as the incidence entries above, so one
            ' verba can collect codes from both sources.
            locArrayVerbasRetDesprezar(glbSnapShot!VerbaFormula.Value) = locArrayVerbasRetDesprezar(glbSnapShot!VerbaFormula.Value) & Format6(glbSnapShot!VerbaDesprezar.Value, "0000", 0, 0) & "@"
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        glbSQL = "SELECT Verba.cdVerba, Verba.sqCalculo, verba.tpReferencia, verba.cdFormula AS FormulaVerba, formula.*, tipoMedia.cdtipomedia"
        glbSQL = glbSQL & " FROM (Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula) LEFT JOIN tipoMedia ON verba.cdverba=tipomedia.cdverbamedia"
        glbSQL = glbSQL & " ORDER BY Verba.sqCalculo, Verba.cdVerba"

        ' Repeats the formula join to read the retificação columns. The values set here overwrite
        ' those set in the IncidenciaCalculo pass, so this pass decides the final flags.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        glbSnapShot.MoveLast(0)
        glbSnapShot.MoveFirst()
        x = 0

        Do While glbSnapShot.EOF = False
            x = x + 1
            If Not IsNull(glbSnapShot!inRetificacaoMovto.Value) Then
                ' A null inRetificacaoMovto, which includes every verba without a formula, sets -1
                ' (True).
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inSomaRetificacao = glbSnapShot!inRetificacaoMovto.Value

            Else
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inSomaRetificacao = -1
            End If

            ' A non-null complementary flag replaces the earlier value, and -1 also forces
            ' inSomaRetificacao to -1.
            If Not IsNull(glbSnapShot!inRetificacaoMovtoCompl.Value) Then
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inRetificacaoMovtoCompl = glbSnapShot!inRetificacaoMovtoCompl.Value
                If glbSnapShot!inRetificacaoMovtoCompl.Value = -1 Then
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerba.Value).Apontador).inSomaRetificacao = -1
                End If

            End If

            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()


        ' 17/07/2017
        If GlcOpcaoCalculo = 5 Or GlcTipoCalculo = 9 Then
            ' Runs for calculation option 5 or tipo calculo 9. The LEFT JOIN keeps verbas without
            ' a vínculo of type 0, and for those the cdVerbaDestino column comes back null.
            glbSQL = _
                "Select VerbasDiferencaEncargos.cdVerba,dsAbreviada,PersonalizacaoVerba.tpCategoria,PersonalizacaoVerba.tpReferencia, VinculoEmpregaticioVerba.cdVerbaDestino, VerbasDiferencaEncargos.cdVerbaDestino as Destino " _
              & " from VerbasDiferencaEncargos,PersonalizacaoVerba,Verba left join VinculoEmpregaticioVerba on" _
              & " (VinculoEmpregaticioVerba.cdVerbaOrigem = Verba.cdVerba and cdVinculoEmpregaticio = 0)" _
              & " where Verba.cdVerba = VerbasDiferencaEncargos.cdVerba" _
              & " and PersonalizacaoVerba.cdVerba = VerbasDiferencaEncargos.cdVerba"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
            Do While glbSnapShot.EOF = False

                ' In option 5 the value lands on the vínculo destination verba. Otherwise it lands
                ' on the Destino verba itself, and both branches store Destino into option 14.
                If GlcOpcaoCalculo = 5 Then
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdverbaDestino.Value).Apontador).inOpcoesVerba(14) = glbSnapShot!Destino.Value
                Else
                    arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!Destino.Value).Apontador).inOpcoesVerba(14) = glbSnapShot!Destino.Value
                End If

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

        ' Reset to the single slot 0 on every call, so the list below holds only codes from this
        ' run. Slot 0 itself is never filled.
        ReDim locArrayVerbasFeriasFaltaAfast_FolhaComplementar(0)
        If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Then
            glbSQL = " SELECT cdVerba, 0 as Tipo FROM MotivoAfastamentoIntervalo,Verba"
            glbSQL = glbSQL & " Where cdVerbaHorasDia > 0"
            glbSQL = glbSQL & " And Verba.cdVerba = cdVerbaHorasDia"
            glbSQL = glbSQL & " And tpCategoria = 'P'"

            glbSQL = glbSQL & " UNION SELECT cdVerba, 0 as Tipo FROM Ausencia,Verba"
            glbSQL = glbSQL & " Where cdVerbaHorasDia > 0"
            glbSQL = glbSQL & " And Verba.cdVerba = cdVerbaHorasDia"
            glbSQL = glbSQL & " And tpCategoria = 'P'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
            Do While glbSnapShot.EOF = False
                ' Grows by one per row and stores the code at the new top index. UNION drops rows
                ' repeated across the two queries.
                ReDim Preserve locArrayVerbasFeriasFaltaAfast_FolhaComplementar(UBound6(locArrayVerbasFeriasFaltaAfast_FolhaComplementar, 1) + 1)
                locArrayVerbasFeriasFaltaAfast_FolhaComplementar(UBound6(locArrayVerbasFeriasFaltaAfast_FolhaComplementar, 1)) = glbSnapShot!cdVerba.Value
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

        'Carrega Tabela de Fundo de Previdencia
        ReDim GlbVerbasFundoPrev(0, 0)
        ' Stays 0 and empty when no GRPMInstalacao row matches the main organogram. These values
        ' are copied into every fund row below.
        Dim locQuebraLotacao As Short
        Dim locMascaraLotacao As String
        locMascaraLotacao = ""
        glbSQL = "select * from GRPMInstalacao,Organograma"
        glbSQL = glbSQL & " where cdOrganograma = " & glbcdOrganogramaPrincipal
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF = False Then
            locQuebraLotacao = glbSnapShot!inQuebraLotacao.Value
            locMascaraLotacao = glbSnapShot!dsMascara.Value
        End If
        glbSnapShot.Close()

        glbSQL = "Select * from GRPMVerbas"
        glbSQL = glbSQL & " Where cdTipo in (" & 1 & "," & 2 & "," & 5 & ")"
        glbSQL = glbSQL & " order by cdFundo Desc"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF = False Then
            ' Rows come in descending cdFundo, so the first row has the largest fund number and
            ' sizes the first dimension. The second dimension takes the row count.
            ReDim GlbVerbasFundoPrev(glbSnapShot!cdFundo.Value, glbSnapShot.RecordCount)
        End If
        Do While glbSnapShot.EOF = False
            ' The fund number selects the row and locSeqFundo keeps growing across all funds, so
            ' each record gets its own column. For example, funds 3, 3, 1 fill (3,1), (3,2) and
            ' (1,3).
            GlbVerbasFundoPrev(glbSnapShot!cdFundo.Value, locSeqFundo).cdFundoPrevidencia = glbSnapShot!cdFundo.Value
            GlbVerbasFundoPrev(glbSnapShot!cdFundo.Value, locSeqFundo).cdTipoVerba = glbSnapShot!cdTipoVerba.Value
            GlbVerbasFundoPrev(glbSnapShot!cdFundo.Value, locSeqFundo).cdVerba = glbSnapShot!cdVerba.Value
            GlbVerbasFundoPrev(glbSnapShot!cdFundo.Value, locSeqFundo).cdTipo = glbSnapShot!cdTipo.Value
            GlbVerbasFundoPrev(glbSnapShot!cdFundo.Value, locSeqFundo).inQuebraLotacao = locQuebraLotacao
            GlbVerbasFundoPrev(glbSnapShot!cdFundo.Value, locSeqFundo).dsMascaraLotacao = locMascaraLotacao
            GlbVerbasFundoPrev(glbSnapShot!cdFundo.Value, locSeqFundo).CdTipoSuplementar = glbSnapShot!cdTipoProvidenciaSuplementar.Value
            locSeqFundo = locSeqFundo + 1
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        'Carrega Tabela de Convenio de Operadoras
        ReDim locVerbasOperadoraPlanoSaude(0)
        ' Loads only the operator agreements whose dtMesAno equals glcDataCalculo.
        glbSQL = "Select * from OperadoraConvenioVerba"
        ' The date is embedded as a literal delimited by "#" in month/day/year order.
        glbSQL = glbSQL & " where dtMesAno = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
        ' Stored from index 1 as x grows, with slot 0 unused.
        ReDim locVerbasOperadoraPlanoSaude(glbSnapShot.RecordCount)
        x = 0
        Do While glbSnapShot.EOF = False
            x = x + 1
            locVerbasOperadoraPlanoSaude(x).cdOperadora = glbSnapShot!cdOperadora.Value
            locVerbasOperadoraPlanoSaude(x).cdVerbaBaseFaixaPart = glbSnapShot!cdVerbaBaseFaixaPart.Value
            locVerbasOperadoraPlanoSaude(x).cdVerbaBaseFuncionario = glbSnapShot!cdVerbaBaseFuncionario.Value
            locVerbasOperadoraPlanoSaude(x).cdVerbaDifBaseFuncionario = glbSnapShot!cdVerbaDifBaseFuncionario.Value
            locVerbasOperadoraPlanoSaude(x).cdVerbaEmpresa = glbSnapShot!cdVerbaEmpresa.Value
            locVerbasOperadoraPlanoSaude(x).cdVerbaInscricaoFuncionario = glbSnapShot!cdVerbaInscricaoFuncionario.Value
            ' Marks the difference-of-base verba of each agreement with -1 (True), so each such
            ' code must exist in Verba.
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot!cdVerbaDifBaseFuncionario.Value).Apontador).inVerbaPlanoSaude = -1
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' These loaders run only after every table above is filled. The negative-balance load runs
        ' only for tipo calculo 1 or 9.
        subIdentificaVerbaPagamentoporPessoa()
        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 9 Then
            SubCarregaVerbasSaldoNegativo() 'XO SALDO NEGATIVO
        End If

        CalculoMediaSalarial.InicializaContainerVerbasMedia() 'XO MEDIAS

        subSetarContainerCAGEDAposentadoria()

        ' The last step of the sequence. If any earlier query failed, the Sub returns before
        ' reaching these calls.
        CarregaVerbasIntervalosAfastamento()

    End Sub

End Module
