' Prints a contract or purchase authorization for one supplier through the formatted-document
' printing engine. subImprimeAutCompra2 first copies the supplier row into the shared
' FornecedorQuery work table and reads it back. It then starts the format session and, for each
' query id the loaded template uses, appends a snapshot recordset to glbMatrizSnapShot at index
' UBoundGlbMatrizSnapShot. Finally it opens frmImpressaoFormatacaoDocumento modally. The global
' SQL buffer glbSQL and the snapshot array are shared with the helper routines, and every path
' that reaches Finaliza closes the snapshots and ends the print session.
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Runtime.InteropServices
Imports System.Threading
Imports [AS].Comum
Imports [AS].GridPaginada
Imports [AS].GridPaginada.clsConfigGrid
Imports [AS].GridPaginada.clsConfigGrid.clsFonteDados
Imports PainelProcesso
Imports SUControls.clsSUCtlDado
Imports SULibrary.clsSUFuncoesGridPaginado
Imports SULibrary.modSUFDLIB
Imports SULibrary.modSUFORMS
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUMSG
Imports SULibrary.modSUSQL
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Public Module modLCLIB

    ''' <summary>
    ''' pParam carries the contract, process, supplier and empenho keys used by every query below;
    ''' pTipo goes to supInicializaImpressaoFormatacao; parItensIC reaches only
    ''' funSnapshot_DadosContrato; parAnoAutorizacao defaults to 0 and is passed to the two expense
    ''' queries.
    ''' </summary>
    Sub subImprimeAutCompra2(ByRef pParam As typParamImpAutCompra2, ByVal pTipo As Short, parItensIC As SULibrary.clsContainer, Optional parAnoAutorizacao As Short = 0)
        ' This handler covers only the steps before the On Error GoTo 0 further down; it shows a
        ' translated message and leaves.
        On Error GoTo ErrorHandler

        Dim rs As DAORecordset
        Dim rsFornecedor As DAORecordset
        Dim sql As String
        Dim objProposta As clsProposta
        Dim Empenho() As Integer
        Dim dtanoempenho() As Integer
        Dim orgaoReduzido As String

        ' cdFornecedor is concatenated directly into the SQL text, so it must hold a plain numeric
        ' key.
        sql = "SELECT * FROM Fornecedor WHERE cdFornecedor = " & pParam.cdFornecedor

        If Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, rsFornecedor) Then
            Exit Sub
        End If

        ' On platform 2 the TABLOCKX hint requests an exclusive lock on FornecedorQuery, so a
        ' failure is reported as another user printing. The following DELETE then empties the
        ' shared work table before this supplier's row is written.
        If glbPlataforma = 2 Then         'Limpeza da tabela com Lock exclusivo
            sql = "SELECT TOP 1 * FROM FornecedorQuery with (tablockx)"
            If Not supCreateRecordset(sql, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                Call supSMsgBox("Existe outro usuário usando a função de impressão !!." & vbCr & "Aguarde alguns instantes e repita a operação. ", vbExclamation)
                Exit Sub
            End If
            sql = "DELETE FROM FornecedorQuery"
            If Not supCreateRecordset(sql, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                Call supSMsgBox("Existe outro usuário usando a função de impressão !!." & vbCr & "Aguarde alguns instantes e repita a operação. ", vbExclamation)
                Exit Sub
            End If
        End If

        ' The supplier row is written to the query table inside a transaction, so a failed write
        ' is rolled back and nothing partial is left.
        Call supBeginTrans()
        If Not funGravaRegistroQueryFornecedor(rsFornecedor) Then
            Call supRollback()
            Exit Sub
        End If
        Call supCommitTrans()
        sql = funSnapshot_FornecedorQuery()

        ' Opens rs as a snapshot from the SQL currently held in glbSQL.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, rs) Then
            Call supRollback()
            Exit Sub
        End If

        ' From here on errors are no longer routed to ErrorHandler; a runtime error leaves the
        ' procedure and goes up to the caller.
        On Error GoTo 0

        ' Leaving here happens before Finaliza, so the print session cleanup and the recordset
        ' closes at the end are not reached on this path.
        If Not supInicializaImpressaoFormatacao(pTipo, 1) Then
            Exit Sub
        End If
        Dim ContEmpenho As Short
        ' When the template declares no fields, every snapshot load is skipped and control goes
        ' straight to the formatting form below.
        If glbFormataDocumento.nrTotalCampos <> 0 Then

            ' Both arrays are sized to the upper bound of pParam.Empenhos and filled from index 1,
            ' so slot 0 stays 0; with UBound 2 the arrays have slots 0..2 and only 1 and 2 hold
            ' empenho number and year.
            ReDim Empenho(UBound(pParam.Empenhos))
            ReDim dtanoempenho(UBound(pParam.Empenhos))
            For ContEmpenho = 1 To UBound(pParam.Empenhos)
                Empenho(ContEmpenho) = pParam.Empenhos(ContEmpenho).nrEmpenho
                dtanoempenho(ContEmpenho) = pParam.Empenhos(ContEmpenho).dtAnoEmpenho
            Next

            orgaoReduzido = ""
            For ContEmpenho = 1 To UBound(pParam.Empenhos)
                orgaoReduzido = orgaoReduzido & "," & pParam.Empenhos(ContEmpenho).cdOrgaoReduzido
            Next
            ' Removes the leading comma: organs 5 and 12 build ",5,12", and Right with length 4
            ' gives "5,12". If Empenhos has no entries past index 0, the string is empty and Right
            ' receives -1, which raises an argument error.
            orgaoReduzido = Right(orgaoReduzido, Len(orgaoReduzido) - 1)

            ' For query 63 the supplier recordset is cloned into the current snapshot slot and rs
            ' is closed. The later rs.Close in Finaliza runs under Resume Next, so the second
            ' close does no harm.
            If supUtilizaQuery(63) Then
                glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs.Clone
                rs.Close()
            End If

            If supUtilizaQuery(7) Then
                glbSQL = funSnapshot_CondicaoPagamento(pParam.cdCondicaoPagamento)
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            If supUtilizaQuery(24) Then
                glbSQL = funSnapshot_InstrumentoContratual(
                     pParam.DtAnoContrato,
                     pParam.NrContrato,
                     pParam.tpInstrumentoContratual,
                     pParam.cdTipoProcesso,
                     CShort(pParam.cdUnidadeGestora)
                )
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            If supUtilizaQuery(36) Then
                glbSQL = funSnapshot_Prefeitura()
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            ' Here the usage check and the slot registration are separate calls, and Or evaluates
            ' both checks. Whenever either id 37 or id 9 is in use, both snapshots are loaded,
            ' each after its own supCriaNovaOcorrencia.
            If (supSeQueryUtilizada(37) Or supSeQueryUtilizada(9)) Then
                'Snapshot de Unidade gestora 
                Call supCriaNovaOcorrencia(37)
                ' Zero-pads the unit code to four characters: 7 becomes '00007' and RIGHT keeps
                ' '0007'. The subquery takes the unit description from the most recent
                ' UnidadeGestora year not later than the expense year.
                glbSQL = "          SELECT DISTINCT "
                glbSQL = glbSQL & "    RIGHT('0000' + CAST(D.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora, "
                glbSQL = glbSQL & "    (SELECT TOP 1 UG.dsUnidadeGestora "
                glbSQL = glbSQL & "     FROM UnidadeGestora UG "
                glbSQL = glbSQL & "     WHERE UG.cdUnidadeGEstora = D.cdUnidadeGestora "
                glbSQL = glbSQL & "        AND UG.dtAno <= D.dtAno"
                glbSQL = glbSQL & "     ORDER BY UG.dtano DESC"
                glbSQL = glbSQL & "    ) AS dsUnidadeGestora, "
                glbSQL = glbSQL & "    PD.* "

                glbSQL = glbSQL & " FROM INSTRUMENTOCONTRATUAL IC"
                glbSQL = glbSQL & " INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE"
                glbSQL = glbSQL & "    ON ICE.nr_instrumento_contratual = IC.nrinstrumentocontratual"
                glbSQL = glbSQL & "    AND ICE.dt_ano_instrumento_contratual = IC.dtanoinstrumentocontratual"
                glbSQL = glbSQL & "    AND ICE.tp_instrumento_contratual = IC.tpinstrumentocontratual"
                glbSQL = glbSQL & "    AND ICE.cd_ug = IC.cdunidadegestora"
                glbSQL = glbSQL & " INNER JOIN PEDIDO_EMPENHO E "
                glbSQL = glbSQL & "    ON E.NUMERO = ICE.NR_EMPENHO"
                glbSQL = glbSQL & "   AND E.ANO = ICE.DT_ANO_EMPENHO"
                glbSQL = glbSQL & " INNER JOIN PEDIDO_EMPENHO_DESPESA ED ON ED.ID_PEDIDO_EMPENHO = E.ID"
                glbSQL = glbSQL & " INNER JOIN CODIGOAPLICACAO CA ON CA.ID = ED.ID_CODIGOAPLICACAO"
                glbSQL = glbSQL & " INNER JOIN FONTERECURSO FR ON FR.ID = ED.ID_FONTERECURSO"
                ' The expense is matched on process, exercise year, funding source and application
                ' code, so only expense lines tied to this contract's empenhos are returned.
                ' DISTINCT collapses the repeats caused by several empenho lines.
                glbSQL = glbSQL & " INNER JOIN processodespesa PD"
                glbSQL = glbSQL & "    ON PD.nrprocesso = IC.nrprocesso"
                glbSQL = glbSQL & "    AND PD.dtanoprocesso = IC.dtanoprocesso"
                glbSQL = glbSQL & " INNER JOIN despesa D"
                glbSQL = glbSQL & "    ON D.cddespesa = PD.cddespesa"
                glbSQL = glbSQL & "    AND D.dtano = PD.dtAnoExercicio"
                glbSQL = glbSQL & "    AND D.cdfonterecurso = FR.cdfonterecurso"
                glbSQL = glbSQL & "    AND D.cdaplicacao = CA.cdaplicacao"

                ' All six filter values are concatenated as numbers without quoting, so each must
                ' be numeric.
                glbSQL = glbSQL & " WHERE IC.nrInstrumentoContratual = " & pParam.NrContrato
                glbSQL = glbSQL & "    AND IC.dtAnoInstrumentoContratual = " & pParam.DtAnoContrato
                glbSQL = glbSQL & "    AND IC.tpInstrumentoContratual = " & pParam.tpInstrumentoContratual
                glbSQL = glbSQL & "    AND IC.cdUnidadeGestora = " & pParam.cdUnidadeGestora
                glbSQL = glbSQL & "    AND IC.dtAnoProcesso = " & pParam.DtAnoProcesso
                glbSQL = glbSQL & "    AND IC.nrProcesso = " & pParam.NrProcesso

                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If

                Call supCriaNovaOcorrencia(9)
                glbSQL = funSnapshot_DespesaEmpAut2(pParam.NrContrato, pParam.DtAnoContrato, pParam.tpInstrumentoContratual, pParam.cdUnidadeGestora, pParam.RegistroPreco, parAnoAutorizacao)
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            If supSeQueryUtilizada(149) Or supSeQueryUtilizada(148) Then
                ' The numeric process id is resolved once and shared by both the process query and
                ' the expense query.
                Dim IDProcesso As Integer = GetIDProcessoFromNumero(pParam.DtAnoProcesso, pParam.cdTipoProcesso, pParam.NrProcesso)
                'Query de Processo Despesa
                Call supCriaNovaOcorrencia(149)
                glbSQL = clsFD_SQL_ProcessoDespesa.funRetornaSQL(pParam, IDProcesso)
                clsSQL.MatrizSnapshot(glbSQL, UBoundGlbMatrizSnapShot, 0)

                Call supCriaNovaOcorrencia(148)
                ' Sets glbNivelOrgao, glbNivelUnidade and glbNivelDepartamento for the contract
                ' year. It must run before the expense SQL is built, because those globals are
                ' passed into it.
                subRetornaNivelOrgaoUnidadeDepartamento(pParam.DtAnoContrato)

                glbSQL = clsFD_SQL_Despesa.funRetornaSQLAutorizacao(IDProcesso, pParam, glbNivelOrgao, glbNivelUnidade, glbNivelDepartamento, glbUsaAudesp, parAnoAutorizacao)

                ' clsSQL.MatrizSnapshot is used here instead of supCreateRecordsetMatrizSnapshot,
                ' and no result is tested before moving on.
                clsSQL.MatrizSnapshot(glbSQL, UBoundGlbMatrizSnapShot, 0)
            End If

            If supSeQueryUtilizada(16) Then
                'Snapshot de Fonte de recurso
                Call supCriaNovaOcorrencia(16)
                glbSQL = funSnapshot_FonteRecursoPorInstContratual(
                    pParam.NrContrato,
                    pParam.DtAnoContrato,
                    pParam.tpInstrumentoContratual,
                    CShort(pParam.cdUnidadeGestora)
                )
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            If supSeQueryUtilizada(147) Then
                Call supCriaNovaOcorrencia(147)
                glbSQL = funSnapshot_INSCONFonteRecursoPorInstContratual(
                    pParam.NrContrato,
                    pParam.DtAnoContrato,
                    pParam.tpInstrumentoContratual,
                    CShort(pParam.cdUnidadeGestora)
                )
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            If supUtilizaQuery(38) Then
                glbSQL = funSnapshot_ProcessoExtraOrcamentario(
                    pParam.DtAnoProcesso,
                    pParam.NrProcesso,
                    pParam.cdTipoProcesso
                )

                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            If supUtilizaQuery(40) Then
                glbSQL = clsProcessoLicitatorioRepository.MontalSQLImpressaoQuery(
                                                                                  pParam.cdTipoModalidade,
                                                                                  pParam.DtAnoProcesso,
                                                                                  pParam.NrProcesso,
                                                                                  pParam.cdTipoProcesso,
                                                                                  pParam.DtAnoContrato
                                                                                  )
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            ' Proposal data is loaded through clsProposta, not through the query-id checks, so it
            ' runs whenever the template has fields.
            objProposta = New clsProposta
            With objProposta
                .ImprimePropostaInstrumentoContratual(pParam.UtilizaTabelaPreco, pParam.tpInstrumentoContratual, pParam.DtAnoContrato, pParam.NrContrato, pParam.cdUnidadeGestora, pParam.DtAnoProcesso, pParam.NrProcesso)
                ' A default cdUnidadeGestora compares equal to Nothing and is sent as -1. That
                ' default is zero for a number, and Nothing or empty for a string.
                .ImprimeValoresTotaisFornecedorInstrumentoContratual(pParam.tpInstrumentoContratual, pParam.DtAnoContrato, pParam.NrContrato, pParam.DtAnoProcesso, pParam.NrProcesso, If(pParam.cdUnidadeGestora = Nothing, -1, pParam.cdUnidadeGestora))
            End With
            objProposta = Nothing

            If supUtilizaQuery(68) Then
                glbSQL = clsOrgaoProcessoRepository.MontaSQLQueryOrgaoProcesso(pParam.DtAnoProcesso, pParam.NrProcesso, pParam.cdTipoProcesso, pParam.Empenhos, pParam.anoExercicio)
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            ' Query 150 is not gated by supUtilizaQuery. It always runs, keyed by the PKID of the
            ' process built from the year and number, and a False result ends at Finaliza.
            If Not clsINSCON_SrvOrgao.MontaImpressaoQueryOrgao_150(New clsProcessoLicitatorioReduzido(pParam.DtAnoProcesso, pParam.NrProcesso).PKID, pParam.anoExercicio) Then
                GoTo Finaliza
            End If

            ' The Ata query is built only when RegistroPreco is -1, the value of True in VB.
            If pParam.RegistroPreco = -1 Then
                If supUtilizaQuery(78) Then
                    glbSQL = "SELECT Ata.dtAnoAta, Ata.nrAta, Ata.dtAta, Ata.DATA_INICIO_VIGENCIA, ata.DATA_FINAL_VIGENCIA"
                    glbSQL = glbSQL & " FROM (InstrumentoContratual INNER JOIN "
                    glbSQL = glbSQL & " ItemInstrumentoContratual ON "
                    glbSQL = glbSQL & " (InstrumentoContratual.tpInstrumentoContratual = ItemInstrumentoContratual.tpInstrumentoContratual) "
                    glbSQL = glbSQL & " AND (InstrumentoContratual.dtAnoInstrumentoContratual = ItemInstrumentoContratual.dtAnoInstrumentoContratual) "
                    glbSQL = glbSQL & " AND (InstrumentoContratual.nrInstrumentoContratual = ItemInstrumentoContratual.nrInstrumentoContratual) "
                    glbSQL = glbSQL & " AND (InstrumentoContratual.cdUnidadeGestora = ItemInstrumentoContratual.cdUnidadeGestora)) "
                    glbSQL = glbSQL & " INNER JOIN Ata ON "
                    glbSQL = glbSQL & " (InstrumentoContratual.dtAnoProcesso = Ata.dtAnoProcesso) "
                    glbSQL = glbSQL & " AND (InstrumentoContratual.cdTipoProcesso = Ata.cdTipoProcesso) "
                    glbSQL = glbSQL & " AND (InstrumentoContratual.nrProcesso = Ata.nrProcesso) "
                    glbSQL = glbSQL & " AND (ItemInstrumentoContratual.Lote = Ata.Lote) "
                    glbSQL = glbSQL & " AND (ItemInstrumentoContratual.nrItem = Ata.nrItem) "
                    ' When no price table is used, items must also match the Ata on material code,
                    ' not only on lot and item number.
                    If Not pParam.UtilizaTabelaPreco Then
                        glbSQL = glbSQL & " AND (ItemInstrumentoContratual.cdMaterial = Ata.cdMaterial)"
                    End If
                    glbSQL = glbSQL & " WHERE InstrumentoContratual.tpInstrumentoContratual=" & pParam.tpInstrumentoContratual
                    glbSQL = glbSQL & " AND InstrumentoContratual.dtAnoInstrumentoContratual=" & pParam.DtAnoContrato
                    glbSQL = glbSQL & " AND InstrumentoContratual.nrInstrumentoContratual=" & pParam.NrContrato
                    ' GROUP BY over the Ata columns returns each Ata once even when several
                    ' contract items point to it.
                    glbSQL = glbSQL & " GROUP BY Ata.dtAnoAta, Ata.nrAta, Ata.dtAta, Ata.DATA_INICIO_VIGENCIA, ata.DATA_FINAL_VIGENCIA"
                    If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                        GoTo Finaliza
                    End If
                End If
            End If

            ' Only loaded when the integration flag is nonzero, and then only if the template uses
            ' query 98.
            If glbInIntegradoCM <> 0 Then
                If supUtilizaQuery(98) Then
                    glbSQL = funSnapshot_PedidoCompra(pParam.DtAnoProcesso, pParam.NrProcesso, pParam.cdTipoProcesso)
                    If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                        GoTo Finaliza
                    End If
                End If
            End If

            'Usado nos relatórios de autorização de empreenho
            If glbinIntegradoCP <> 0 Then
                If supUtilizaQuery(99) Then
                    ' Receives the empenho number and year arrays filled earlier, including their
                    ' unused slot 0.
                    glbSQL = funSnapshot_MovimentoIntegracao2(pParam.DtAnoProcesso, pParam.NrProcesso, Empenho, dtanoempenho)
                    If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                        GoTo Finaliza
                    End If
                End If
            End If

            If supUtilizaQuery(108) Then
                glbSQL = funSnapshot_ContaFornecedor(pParam.cdFornecedor)
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            If supUtilizaQuery(118) Then
                glbSQL = funSnapshot_LocalEntrega(
                    pParam.tpInstrumentoContratual,
                    pParam.DtAnoContrato,
                    pParam.NrContrato,
                    CInt(pParam.cdUnidadeGestora))
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            ' Queries 119 and 140 use the same SQL from funSnapshot_DadosContrato, and each one
            ' that is in use gets its own snapshot.
            If supUtilizaQuery(119) Then
                glbSQL = funSnapshot_DadosContrato(pParam.DtAnoProcesso, pParam.NrProcesso, pParam.cdFornecedor, parItensIC)
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            If supUtilizaQuery(140) Then
                glbSQL = funSnapshot_DadosContrato(pParam.DtAnoProcesso, pParam.NrProcesso, pParam.cdFornecedor, parItensIC)
                If Not supCreateRecordsetMatrizSnapshot(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
                    GoTo Finaliza
                End If
            End If

            '77798 - LC_RELATORIOS: PROPOSTAS DE VENCEDOR - DADOS INCORRETOS E INCOMPLETOS
            If Not MontaImpressaoQuery_152(pParam.DtAnoContrato, pParam.NrContrato, pParam.tpInstrumentoContratual, CShort(pParam.cdUnidadeGestora), clsTipoProcessoService.IsChamamentoPublicoCredenciamento(pParam.cdTipoProcesso, pParam.cdTipoModalidade)) Then
                GoTo Finaliza
            End If

            ' For template id 9999 the informative fields are loaded and the form first opens
            ' modally in "INFORMADOS" mode. If the user cancels there, the formatting form is
            ' skipped and cleanup runs.
            If supUtilizaQuery(9999) Then
                If Not supCarregaCamposInformativos() Then
                    GoTo Finaliza
                End If
                frmImpressaoFormatacaoDocumento.txtServico.Text = "INFORMADOS"
                Call frmImpressaoFormatacaoDocumento.Show(vbModal)
                If glbRelatorioCancelado Then GoTo Finaliza
            End If
        End If
        ' Also reached when the template has no fields, so the formatting form always opens on
        ' this path.
        frmImpressaoFormatacaoDocumento.txtServico.Text = "FORMATAÇÃO"
        Call frmImpressaoFormatacaoDocumento.Show(vbModal)

Finaliza:
        ' Resume Next lets cleanup continue past snapshots that are already closed or were never
        ' created.
        On Error Resume Next
        ' glbErro serves only as the loop counter. Slots 1 through UBoundGlbMatrizSnapShot are
        ' closed and slot 0 is not touched.
        For glbErro = 1 To UBoundGlbMatrizSnapShot
            glbMatrizSnapShot(glbErro).Close()
        Next glbErro

        Call supFinalizaImpressaoFormatacao(True)
        ' rs may already be closed after query 63, and the error is ignored under Resume Next.
        rs.Close()
        rsFornecedor.Close()
        Exit Sub
ErrorHandler:
        ' Reached only from errors raised before error handling was switched off. The translated
        ' error is shown as critical and the procedure leaves without the Finaliza cleanup.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Sub
    End Sub

End Module
