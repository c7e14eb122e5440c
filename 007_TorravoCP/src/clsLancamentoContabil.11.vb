' Resolves a reference accounting account to a concrete account by matching the current movement's
' attributes, held in cDados, against rule items in effect on the movement date. It also copies
' the debit and credit account pairs from cDadosContasContabeis to a caller's container, and
' records public-debt movements for each row of glfDadosDivida. funPesquisaContaContabilReferencia
' runs two queries: the first lists the elements that the latest active rule version requires, and
' the second is built from that list and keeps only the account rows whose items match every
' element. When a nature element is involved and several rows match, the function fills in the
' nature codes, sorts the rows and takes the last one. funGravaDivida expects cDados and
' glfDadosDivida to be loaded before it is called.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports CP.LancamentoContabil
Imports Financeiro
Imports GARMETIX.Financeira.CP.Dominio

Partial Public Class clsLancamentoContabil

#Region " Funcoes Privadas "

#Region "funPesquisaContaContabilReferencia"

    ''' -----------------------------------------------------------------------------
    ''' Project	 : Contabilidade Publica
    ''' Class	 : clsLancamentoContabil
    ''' -----------------------------------------------------------------------------
    Private Function funPesquisaContaContabilReferencia(ByRef parcdContaContabil As Integer) As Boolean

        Dim sql As AutoStringBuilder
        Dim cRSTemp As DAORecordset
        Dim clsTemp As clsContainer
        Dim clsContasImputadas As clsContainer
        Dim blnPossuiNatureza As Boolean
        Dim tmpString As String

        ' Derived table A picks the latest dtVigencia on or before the movement date for this
        ' reference id. Joining B (which must have idSituacao = 0) and C yields one row per common
        ' element configured for that version, so a newer version only applies once its start is
        ' not after the movement date.
        sql = "SELECT C.idElementoComum, B.dtVigencia, B.idContabilizacaoReferencia " & _
            " FROM ( SELECT idContabilizacaoReferencia, MAX (dtVigencia) dtVigencia" & _
            "          FROM PPAContabilizacaoReferencia" & _
            "         WHERE dtVigencia <= " & funSQLAjustaData_SQLSemConversao(cDados.FieldByName("dtMovimento").AsDate) & _
            "           AND idContabilizacaoReferencia = " & parcdContaContabil & _
            "         GROUP BY idContabilizacaoReferencia ) A, " & _
            "  PPAContabilizacaoReferencia B, PPAContabilizacaoReferenciaElemento C" & _
            " WHERE A.idContabilizacaoReferencia = B.idContabilizacaoReferencia" & _
            "   AND A.dtVigencia = B.dtVigencia" & _
            "   AND B.idSituacao = 0" & _
            "   AND B.idContabilizacaoReferencia = " & parcdContaContabil & _
            "   AND A.idContabilizacaoReferencia = C.idContabilizacaoReferencia" & _
            "   AND A.dtVigencia = C.dtVigencia"

        ' A query failure or an empty element list returns False, and parcdContaContabil keeps the
        ' id the caller passed in, because it is only assigned on success.
        If supConsultaSQL(sql, 512, glbDataBasePAODBC, cRSTemp) = False Then
            funPesquisaContaContabilReferencia = False
            Exit Function
        End If
        If (cRSTemp.EOF) Then
            funPesquisaContaContabilReferencia = False
            Exit Function
        End If

        ' Every element row shares the same reference id and dtVigencia, so the first row's values
        ' scope the account query.
        sql = ""
        sql = sql & "SELECT A.*"
        sql = sql & "  FROM PPAContabilizacaoReferenciaContas A"
        sql = sql & " WHERE A.idContabilizacaoReferencia = " & cRSTemp("idContabilizacaoReferencia").Value
        sql = sql & "   AND A.dtVigencia = " & funSQLAjustaData_SQLSemConversao(cRSTemp("dtVigencia").Value)

        ' Each element row appends one EXISTS filter over PPAContabilizacaoReferenciaItens. A
        ' candidate account row survives only if it has a matching item for every configured
        ' element; the filters are combined with AND.
        While cRSTemp.EOF = False

            sql = sql & " AND EXISTS (SELECT TOP 1 1"
            sql = sql & "               FROM PPAContabilizacaoReferenciaItens B"
            sql = sql & "              WHERE B.idContabilizacaoReferencia = A.idContabilizacaoReferencia"
            sql = sql & "                AND B.dtVigencia = A.dtVigencia"
            sql = sql & "                AND B.idRegistro = A.idRegistro"
            sql = sql & "                AND B.idElementoComum = " & cRSTemp("idElementoComum").Value

            ' The element type decides which movement field is compared with B.dsValor. Values
            ' pass through funSQLAjustaString_SQLSemConversao, so numeric codes are compared
            ' against the text column dsValor.
            Select Case cRSTemp("idElementoComum").Value

                Case enumElementoComum.TipoLicitacao
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("cdTipoLicitacao").AsInteger)

                Case enumElementoComum.CategoriaEmpenho
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("cdCategoriaEmpenho").AsInteger)

                Case enumElementoComum.FonteRecurso
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("cdFonteRecurso").AsInteger)

                Case enumElementoComum.Deducao
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("idDeducaoReceita").AsInteger)

                Case enumElementoComum.Ementa
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("cdEmenta").AsString)

                Case enumElementoComum.TIPOS_DE_DOTACAO
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("idTipoDotacao").AsInteger)

                Case enumElementoComum.TIPOS_DE_PRECATORIO
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("idRegimePrecatorio").AsInteger)

                ' The movement's expense nature is resolved through
                ' fugRetornaNaturezaReceitaDespesa. The item matches when its dsValor is a parent,
                ' in PPAHierarquiaNaturezaDespesa, of the resolved nature, so a rule on a broader
                ' nature covers its children. If the nature cannot be resolved, the lookup fails.
                Case enumElementoComum.DespesaOrcamentaria
                    clsContasImputadas = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaDespesa,
                        cDados.FieldByName("cdNaturezaDespesa").AsString, cDados.FieldByName("dtMovimento").AsDate, True)
                    If clsContasImputadas.EOF Then
                        funPesquisaContaContabilReferencia = False
                        Exit Function
                    Else
                        sql = sql & " AND EXISTS (SELECT TOP 1 1"
                        sql = sql & "               FROM PPAHierarquiaNaturezaDespesa"
                        sql = sql & "              WHERE idNaturezaDespesaPai = B.dsValor"
                        sql = sql & "                AND idNaturezaDespesa = " & clsContasImputadas.FieldByName("Valor").AsInteger & ") "
                        ' The flag records that rows may match at different hierarchy levels,
                        ' which triggers the tie-breaking step after loading.
                        If blnPossuiNatureza = False Then blnPossuiNatureza = True
                    End If

                ' This is the same parent-hierarchy test, applied to the revenue nature through
                ' PPAHierarquiaNaturezaReceita.
                Case enumElementoComum.ReceitaOrcamentaria
                    clsContasImputadas = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaReceita,
                        cDados.FieldByName("cdNaturezaReceita").AsString, #12/30/1899#, False)
                    If clsContasImputadas.EOF Then
                        funPesquisaContaContabilReferencia = False
                        Exit Function
                    Else
                        sql = sql & " AND EXISTS (SELECT TOP 1 1"
                        sql = sql & "               FROM PPAHierarquiaNaturezaReceita"
                        sql = sql & "              WHERE idNaturezaReceitaPai = B.dsValor"
                        sql = sql & "                AND idNaturezaReceita = " & clsContasImputadas.FieldByName("Valor").AsInteger & ") "
                        If blnPossuiNatureza = False Then blnPossuiNatureza = True
                    End If

                ' This is the same revenue hierarchy test, applied to the original revenue nature
                ' code of the movement.
                Case enumElementoComum.ReceitaOrcamentariaOriginal

                    clsContasImputadas = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaReceita,
                        cDados.FieldByName("cdNaturezaReceitaOriginal").AsString, #12/30/1899#, False)
                    If clsContasImputadas.EOF Then
                        funPesquisaContaContabilReferencia = False
                        Exit Function
                    Else
                        sql = sql & "AND EXISTS (SELECT TOP 1 1 "
                        sql = sql & "              FROM PPAHierarquiaNaturezaReceita"
                        sql = sql & "             WHERE idNaturezaReceitaPai = B.dsValor"
                        sql = sql & "               AND idNaturezaReceita = " & clsContasImputadas.FieldByName("Valor").AsInteger & ") "
                    End If

                ' cdGrupoAssunto holds a semicolon-separated list, and the item matches if dsValor
                ' equals any entry. For example, "3;7" produces a parenthesised OR of two equality
                ' tests. An empty field makes the lookup fail.
                Case enumElementoComum.GrupoAssunto

                    Dim intI As Int16
                    intI = 0

                    If cDados.FieldByName("cdGrupoAssunto").AsString = "" Then
                        funPesquisaContaContabilReferencia = False
                        Exit Function
                    End If
                    Dim arrValor() As String
                    arrValor = Split6(cDados.FieldByName("cdGrupoAssunto").AsString, ";", -1, CompareMethod.Binary)

                    sql = sql & " AND ("

                    Dim strValor As String
                    For Each strValor In arrValor

                        locValor = CShort(strValor)
                        ' intI only decides whether an OR separator is needed before the next
                        ' equality test.
                        If intI > 0 Then
                            sql = sql & " OR   "
                        End If
                        sql = sql & " B.dsValor = " & funSQLAjustaString_SQLSemConversao(locValor)
                        intI = intI + 1

                    Next

                    sql = sql & " )"

                ' These elements each select one level of the formatted expense nature. The masked
                ' code is split on "." into vlNivel rows, and Index is set to the element's offset
                ' from TipoDotacao plus one, so TipoDotacao reads position 1 and an element one
                ' value above it reads position 2.
                Case enumElementoComum.TipoDotacao,
                     enumElementoComum.CategoriaObjetoCusteioDotacao,
                     enumElementoComum.GeneroDespesa,
                     enumElementoComum.ModalidadeAplicacao

                    clsTemp = New clsContainer
                    clsTemp.AddField("vlNivel", enuContainerDataType.gftString)

                    ' A blank expense nature makes the lookup fail before any level can be
                    ' extracted.
                    If Trim(cDados.FieldByName("cdNaturezaDespesa").AsString) = "" Then
                        funPesquisaContaContabilReferencia = False
                        Exit Function
                    End If

                    tmpString = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaDespesa,
                        cDados.FieldByName("cdNaturezaDespesa").AsString, True, "")
                    clsTemp.SplitS("vlNivel", ".", tmpString)
                    clsTemp.Index = cRSTemp("idElementoComum").Value - enumElementoComum.TipoDotacao + 1
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(clsTemp.FieldByName("vlNivel").AsString)

                ' The revenue nature is masked and funRetornaNivel takes the requested level. The
                ' level cases that follow differ only in the level number: 1, 2, 3, 4 or 7. Each
                ' of them fails on a blank revenue nature.
                Case enumElementoComum.NivelNaturezaReceita1

                    If Trim(cDados.FieldByName("cdNaturezaReceita").AsString) = "" Then
                        funPesquisaContaContabilReferencia = False
                        Exit Function
                    End If
                    tmpString = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, cDados.FieldByName("cdNaturezaReceita").AsString, True, "")
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(funRetornaNivel(tmpString, 1))

                Case enumElementoComum.NivelNaturezaReceita2

                    If Trim(cDados.FieldByName("cdNaturezaReceita").AsString) = "" Then
                        funPesquisaContaContabilReferencia = False
                        Exit Function
                    End If
                    tmpString = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, cDados.FieldByName("cdNaturezaReceita").AsString, True, "")
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(funRetornaNivel(tmpString, 2))

                Case enumElementoComum.NivelNaturezaReceita3

                    If Trim(cDados.FieldByName("cdNaturezaReceita").AsString) = "" Then
                        funPesquisaContaContabilReferencia = False
                        Exit Function
                    End If
                    tmpString = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, cDados.FieldByName("cdNaturezaReceita").AsString, True, "")
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(funRetornaNivel(tmpString, 3))

                Case enumElementoComum.NivelNaturezaReceita4

                    If Trim(cDados.FieldByName("cdNaturezaReceita").AsString) = "" Then
                        funPesquisaContaContabilReferencia = False
                        Exit Function
                    End If
                    tmpString = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, cDados.FieldByName("cdNaturezaReceita").AsString, True, "")
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(funRetornaNivel(tmpString, 4))

                Case enumElementoComum.NivelNaturezaReceita7

                    If Trim(cDados.FieldByName("cdNaturezaReceita").AsString) = "" Then
                        funPesquisaContaContabilReferencia = False
                        Exit Function
                    End If
                    tmpString = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, cDados.FieldByName("cdNaturezaReceita").AsString, True, "")
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(funRetornaNivel(tmpString, 7))

                Case enumElementoComum.TIPOS_DE_CONTRATACAO
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("cdTipoContratacao").AsString)

                Case enumElementoComum.TiposConvenio
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("cdTipoConvenio").AsString)

                Case enumElementoComum.TiposVinculosRenritor
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("idTipoVinculo").AsString)

                Case enumElementoComum.VINCULA_ARRECADACAO
                    sql = sql & " AND B.dsValor = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("VINCULA_ARRECADACAO").AsString)

                ' An element type without a case here makes the whole lookup fail, so a new
                ' enumElementoComum value needs its own branch.
                Case Else
                    funPesquisaContaContabilReferencia = False
                    Exit Function

            End Select

            ' Closes the EXISTS opened for this element, after any inner EXISTS or OR group that
            ' the case appended.
            sql = sql & ")"
            cRSTemp.MoveNext()

        End While

        ' The recordset is closed here so that the tie-breaking step can reuse the variable for
        ' its own queries.
        cRSTemp.Close()

        ' clsTemp is recreated with two string fields that the tie-breaking step fills in;
        ' LoadFromSQL then loads the matching account rows into it.
        clsTemp = New clsContainer
        clsTemp.AddField("cdNatureza", enuContainerDataType.gftString)
        clsTemp.AddField("cdNaturezaOriginal", enuContainerDataType.gftString)

        ' A load failure and an empty result both return False and leave parcdContaContabil
        ' unchanged.
        If clsTemp.LoadFromSQL(sql, glbDataBasePAODBC, 0, False) = False Then

            funPesquisaContaContabilReferencia = False

        ElseIf clsTemp.EOF Then

            funPesquisaContaContabilReferencia = False

        Else

            If blnPossuiNatureza = True Then

                ' With a nature element and more than one matching row, the nature items of each
                ' row are read back and converted to codes. OrderBy on cdNatureza,
                ' cdNaturezaOriginal and then MoveLast selects the row whose codes sort last. With
                ' a single row, or with no nature element, the row current after loading is used.
                If clsTemp.Count > 1 Then

                    clsTemp.MoveFirst()
                    While clsTemp.EOF = False
                        sql = ""
                        sql = sql & "SELECT dsValor,"
                        sql = sql & "       idElementoComum"
                        sql = sql & "  FROM PPAContabilizacaoReferenciaItens"
                        sql = sql & " WHERE idContabilizacaoReferencia = " & clsTemp.FieldByName("idContabilizacaoReferencia").AsInteger
                        sql = sql & "   AND dtVigencia = " & funSQLAjustaData_SQLSemConversao(clsTemp.FieldByName("dtVigencia").AsDate)
                        sql = sql & "   AND idRegistro = " & clsTemp.FieldByName("idRegistro").AsInteger
                        ' Only the revenue, expense and original-revenue items are fetched,
                        ' because those are the only values the ordering uses.
                        sql = sql & "   AND idElementoComum IN (" & enumElementoComum.ReceitaOrcamentaria & "," & enumElementoComum.DespesaOrcamentaria & "," & enumElementoComum.ReceitaOrcamentariaOriginal & ")"

                        If supConsultaSQL(sql, 512, glbDataBasePAODBC, cRSTemp) = False Then
                            funPesquisaContaContabilReferencia = False
                            Exit Function
                        End If
                        While Not cRSTemp.EOF
                            If cRSTemp("idElementoComum").Value = enumElementoComum.ReceitaOrcamentaria Then
                                ' Revenue and expense natures both write cdNatura, so the sort key
                                ' is the same for either kind; the original revenue nature goes
                                ' into the secondary key.
                                clsTemp.FieldByName("cdNatureza").AsString = fugRetornacdNaturezaReceita(cRSTemp("dsValor").Value)
                            ElseIf cRSTemp("idElementoComum").Value = enumElementoComum.DespesaOrcamentaria Then
                                clsTemp.FieldByName("cdNatureza").AsString = fugRetornacdNaturezaDespesa(cRSTemp("dsValor").Value)
                            ElseIf cRSTemp("idElementoComum").Value = enumElementoComum.ReceitaOrcamentariaOriginal Then
                                clsTemp.FieldByName("cdNaturezaOriginal").AsString = fugRetornacdNaturezaReceita(cRSTemp("dsValor").Value)
                            End If
                            cRSTemp.MoveNext()
                        End While
                        clsTemp.MoveNext()
                    End While

                    clsTemp.MoveFirst()
                    clsTemp.OrderBy("cdNatureza,cdNaturezaOriginal")
                    clsTemp.MoveLast()

                End If

            End If

            ' A positive entity-specific account takes precedence over the generic account. The
            ' result goes back to the caller through the ByRef parameter.
            If clsTemp.FieldByName("cdContaContabilEntidade").AsInteger > 0 Then
                parcdContaContabil = clsTemp.FieldByName("cdContaContabilEntidade").AsInteger
            Else
                parcdContaContabil = clsTemp.FieldByName("cdContaContabil").AsInteger
            End If

            funPesquisaContaContabilReferencia = True

        End If

    End Function

#End Region

#End Region

#Region " Funcoes Publicas "

    ''' <summary>
    ''' Adds the two long fields to the caller's container and appends one row per row of
    ''' cDadosContasContabeis, copying the debit and credit accounts. The source is rewound first,
    ''' so its earlier position does not matter, and it is left at EOF afterwards. The function
    ''' always returns True.
    ''' </summary>
    Public Function funRetornaDadosContabeis(ByVal parDadosContabeis As clsContainer) As Boolean

        With parDadosContabeis

            .AddField("cdContaDebito", enuContainerDataType.gftLong)
            .AddField("cdContaCredito", enuContainerDataType.gftLong)

        End With

        cDadosContasContabeis.MoveFirst()
        While cDadosContasContabeis.EOF = False

            With parDadosContabeis

                .Insert()
                .FieldByName("cdContaDebito").AsInteger = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
                .FieldByName("cdContaCredito").AsInteger = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger

            End With

            cDadosContasContabeis.MoveNext()

        End While

        funRetornaDadosContabeis = True

        Exit Function

    End Function

    ''' <summary>
    ''' For each debt row, loads the debt, builds a movement from the debt and from cDados, saves it
    ''' through a rules engine, and then links the debt back to cDados. Any runtime error, or a
    ''' failed save, reaches Trata_Erro, and the function then returns the Boolean default False.
    ''' </summary>
    Private Function funGravaDivida(ByRef parMensagemErro As String) As Boolean

        On Error GoTo Trata_Erro
        Dim clsMovtoDivFundada As New clsMovtoDivFundada

        Dim cMotorRegras As clsMotorRegras

        ' Rewinds so that every debt row is processed, whatever position earlier code left the
        ' container in.
        glfDadosDivida.MoveFirst()

        Do While Not glfDadosDivida.EOF

            'SOMENTE INCLUI SE O NR. DE PARCELAS FOR > 0 (SO PARA O RENRITOR QUE O RECEBE ZERADO AQUI)
            If (cDados.FieldByName("idSistema").AsInteger = 1 And glfDadosDivida.FieldByName("nrParcelas").AsInteger > 0) Or _
               cDados.FieldByName("idSistema").AsInteger <> 1 Then

                ' carregaDivida fills glfDividaFundada for the given debt and management unit; its
                ' Dados then seed DadosDivida, while the current debt row seeds DadosMovimento.
                glfDividaFundada.carregaDivida(glfDadosDivida.FieldByName("cdDividaFundada").AsInteger, glfDadosDivida.FieldByName("cdUnidadeGestora").AsInteger, "", #12/30/1899#)
                clsMovtoDivFundada.DadosDivida.LoadFromContainer(glfDividaFundada.Dados, "", False)
                clsMovtoDivFundada.DadosMovimento.LoadFromContainer(glfDadosDivida, "", False)

                ' The management unit is taken from the movement in cDados instead of the debt
                ' row, for both the movement and the debt movement.
                clsMovtoDivFundada.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger

                ' The same fixed code is written to the movement type, the system history and the
                ' standard history.
                clsMovtoDivFundada.DadosMovimento.FieldByName("cdTipoMovimento").AsInteger = 846
                clsMovtoDivFundada.DadosMovimento.FieldByName("cdHistoricoSistema").AsInteger = 846
                clsMovtoDivFundada.DadosMovimento.FieldByName("cdHistoricoPadrao").AsInteger = 846
                clsMovtoDivFundada.DadosMovimento.FieldByName("nrSequenciaSistema").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger

                clsMovtoDivFundada.DadosMovimentoDivida.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
                ' Refinancing installments are forced to zero, and the installment count comes
                ' from the debt row.
                clsMovtoDivFundada.DadosMovimentoDivida.FieldByName("nrParcelasRefinanciamento").AsInteger = 0
                clsMovtoDivFundada.DadosMovimentoDivida.FieldByName("nrParcelas").AsInteger = glfDadosDivida.FieldByName("nrParcelas").AsInteger

                clsMovtoDivFundada.OrigemPrecatorio = cDados.FieldByName("inOrigemPrecatorio").AsInteger
                clsMovtoDivFundada.RegimePrecatorio = cDados.FieldByName("idRegimePrecatorio").AsInteger
                ' A new rules engine is started for each saved row and finalized after that row
                ' succeeds; on failure the handler finalizes the current engine.
                cMotorRegras = fugInicializaEngrenagem(True)

                ' A failed save goes to the handler, which appends a cancellation text to the
                ' message Grava set; the debt rows after it are not processed.
                If clsMovtoDivFundada.Grava(parMensagemErro, cMotorRegras) = False Then GoTo Trata_Erro

                ' When several rows are saved, cDados ends up with the id of the last one, and the
                ' movement date update uses that movement's date.
                cDados.FieldByName("cdDividaFundada").AsInteger = glfDadosDivida.FieldByName("cdDividaFundada").AsInteger
                funAtualizaDataMovimentoDivida(clsMovtoDivFundada.DadosMovimento.FieldByName("dtmovimento").AsDate)

                Call sugFinalizaEngrenagem(cMotorRegras)

            End If

            glfDadosDivida.MoveNext()

        Loop

        funGravaDivida = True

        Exit Function

' Finalizes the engine and appends the cancellation text. The return value stays False because it
' is never assigned on this path.
Trata_Erro:
        Call sugFinalizaEngrenagem(cMotorRegras)
        parMensagemErro = parMensagemErro & ". Não foi possível gravar a movimentação da Dívida Fundada.Processo Cancelado."

    End Function

#End Region

End Class
