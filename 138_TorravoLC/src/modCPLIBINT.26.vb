' Builds SQL text and runs lookups against the CP accounting database for empenhos, and removes or
' reclassifies balance reservations both through an integrator connection and directly in movement
' tables. The lookup functions each call sugConfiguraPadraoConsulta first, so the shared
' glbConsultasCP mode is set before anything else. They then open the CP database with
' funAbreBancoDadosCP and use glbNomeBancoCPE as the database prefix in their SQL, which is why
' the name is checked right after the open. funRetornaSqlFiltrosOrgaoUsuario produces a fragment
' starting with AND, meant to be appended after an existing WHERE on the table alias passed in.
' The reservation routines connect one integrator, send one RemoveReservaSaldo command per item
' through a reused container, and then delete that item's rows from two movement tables.
Partial Public Module modCPLIBINT

    ''' <summary>
    ''' Returns a SELECT over EMPENHO. With a year container, rows are grouped by AnoBaseCP, and for
    ''' each year the CP database of that year is opened and a SELECT against the current
    ''' glbNomeBancoCPE is appended. Opening must happen before each block is appended, because the
    ''' block reads the database name set for that year.
    ''' </summary>
    Public Function fugSQLConsultaEmpenhosCP(Optional parAno As SULibrary.clsContainer = Nothing) As String


        ' Declared as Object; the &= concatenations below turn it into the SQL string, starting
        ' from Nothing as empty text.
        Dim flsGrupoCP As Object

        'Verifica se considera arquivos de prestações de conta na pesquisa de empenhos
        sugConfiguraPadraoConsulta()
        ' Reset so the first &= starts from empty text and no earlier content is carried over.
        flsGrupoCP = Nothing

        ' Without a year container, the Else branch emits a single SELECT against whatever
        ' database glbNomeBancoCPE names now, without opening any database.
        If Not parAno Is Nothing Then

            'Agrupa
            parAno.GroupBy("AnoBaseCP")

            ' Walks the grouped rows, one per distinct AnoBaseCP, advancing with MoveNext at the
            ' end of each pass.
            Do While Not parAno.EOF

                'Abre o banco
                If Not funAbreBancoDadosCP("LCJalbenia", parAno.FieldByName("AnoBaseCP").AsInteger) Then
                    ' When a year's database cannot be opened, the message is shown and the
                    ' function exits without assigning its result, so the caller gets Nothing and
                    ' the blocks built for earlier years are discarded.
                    SULibrary.modSULIB.supSMsgBox("Não foi possível abrir o banco do CP." & vbCrLf &
                                                  " - Ano: " & parAno.FieldByName("AnoBaseCP").AsInteger &
                                                  vbCrLf &
                                                  "O processo de geração dos arquivos de prestação de contas será interrompido.", MsgBoxStyle.Critical)
                    Exit Function
                End If

                flsGrupoCP &= " SELECT EMPENHO.dtAnoEmissao "
                flsGrupoCP &= "  ,EMPENHO.cdUnidadeGestora "
                flsGrupoCP &= "  ,EMPENHO.nrEmpenho "
                flsGrupoCP &= "  ,EMPENHO.dtEmissaoEmpenho "
                flsGrupoCP &= "  ,EMPENHO.nrprocessocompra"
                flsGrupoCP &= "  ,EMPENHO.dtanoProcessocompra"
                flsGrupoCP &= "  ,EMPENHO.cdFornecedor"
                flsGrupoCP &= "  ,EMPENHO.cdTipoLicitacao"
                flsGrupoCP &= "  ,EMPENHO.cdDespesa"
                flsGrupoCP &= " FROM " & glbNomeBancoCPE & ".dbo.EMPENHO "
                ' UNION joins each year's block to the next and also drops duplicate rows across
                ' years. Whether the separator is added depends on parAno.Index being below
                ' parAno.Count at the current row.
                If parAno.Index < parAno.Count Then
                    flsGrupoCP &= " UNION "
                End If

                'Incrementa
                parAno.MoveNext()

            Loop

            ' A container with no rows still yields one SELECT against the current
            ' glbNomeBancoCPE, so this path never returns an empty string.
            If parAno.Count = 0 Then

                flsGrupoCP &= " SELECT EMPENHO.dtAnoEmissao "
                flsGrupoCP &= "  ,EMPENHO.cdUnidadeGestora "
                flsGrupoCP &= "  ,EMPENHO.nrEmpenho "
                flsGrupoCP &= "  ,EMPENHO.dtEmissaoEmpenho "
                flsGrupoCP &= "  ,EMPENHO.nrprocessocompra"
                flsGrupoCP &= "  ,EMPENHO.dtanoProcessocompra"
                flsGrupoCP &= "  ,EMPENHO.cdFornecedor"
                flsGrupoCP &= "  ,EMPENHO.cdTipoLicitacao"
                flsGrupoCP &= "  ,EMPENHO.cdDespesa"
                flsGrupoCP &= " FROM " & glbNomeBancoCPE & ".dbo.EMPENHO "

            End If

        Else

            flsGrupoCP &= " SELECT EMPENHO.dtAnoEmissao "
            flsGrupoCP &= "  ,EMPENHO.cdUnidadeGestora "
            flsGrupoCP &= "  ,EMPENHO.nrEmpenho "
            flsGrupoCP &= "  ,EMPENHO.dtEmissaoEmpenho "
            flsGrupoCP &= "  ,EMPENHO.nrprocessocompra"
            flsGrupoCP &= "  ,EMPENHO.dtanoProcessocompra"
            flsGrupoCP &= "  ,EMPENHO.cdFornecedor"
            flsGrupoCP &= "  ,EMPENHO.cdTipoLicitacao"
            flsGrupoCP &= "  ,EMPENHO.cdDespesa"
            flsGrupoCP &= " FROM " & glbNomeBancoCPE & ".dbo.EMPENHO "

        End If

        'Retorna instrução
        fugSQLConsultaEmpenhosCP = flsGrupoCP

    End Function

    ''' <summary>
    ''' Changes glbConsultasCP only while nothing has been selected, so a mode chosen earlier is
    ''' kept. Otherwise the system version decides: below 5160200 it picks the prazos query mode,
    ''' and from that value up it picks the geração mode.
    ''' </summary>
    Public Sub sugConfiguraPadraoConsulta()

        If glbConsultasCP = enuConsultasCP.enuNenhumaSelecao Then
            If Global.[AS].Comum.clsVersaoSistema.Sistema < 5160200 Then
                glbConsultasCP = enuConsultasCP.enuConsultaPrazos
            Else
                glbConsultasCP = enuConsultasCP.enuConsultaGeracao
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the CP database of parExercicio and reads vlEmpenhado from VALORESEMPENHO for the main
    ''' empenho row (nrSequenciaSubempenho = 0). Returns 0 when the open fails, the database name is
    ''' empty, the query fails or no row matches.
    ''' </summary>
    Public Function fugRetornaValorEmpenhadoCP(parExercicio As Short,
                                               parcdUnidadeGestora As Integer,
                                               parDtAnoEmissao As Short,
                                               parnrEmpenho As String) As Decimal

        Dim rs As VBLibrary.DAORecordset
        Dim flsSQL As String

        Try

            ' Set first so that every early Exit Function returns zero.
            fugRetornaValorEmpenhadoCP = 0

            'Define se deve considerar arquivos de Prestação de contas
            sugConfiguraPadraoConsulta()


            'Conecta no Banco de Contabilidade que contem os dados de empenho
            If Not funAbreBancoDadosCP("LCcetil", parExercicio) Then
                SULibrary.modSULIB.supSMsgBox(String.Format("Erro na Abertura do banco {0}.", "GARMETIX CP"), vbExclamation)
                Exit Function
            End If

            ' An empty database name after a successful open would produce an invalid "FROM .dbo."
            ' prefix, so it is treated as an open failure.
            If glbNomeBancoCPE = vbNullString Then
                SULibrary.modSULIB.supSMsgBox(String.Format("Erro na Abertura do banco {0}.", "GARMETIX CP"), vbExclamation)
                Exit Function
            End If

            ' Single quotes in the empenho number are doubled to keep it a valid SQL literal; the
            ' numeric parameters are inserted as they are.
            flsSQL += "SELECT" &
                      " vlEmpenhado" &
                      "  FROM " & glbNomeBancoCPE & ".dbo.VALORESEMPENHO" &
                      " WHERE VALORESEMPENHO.cdUnidadeGestora = " & parcdUnidadeGestora &
                      "   AND VALORESEMPENHO.dtAnoEmissao = " & parDtAnoEmissao &
                      "   AND VALORESEMPENHO.nrEmpenho = '" & Replace(parnrEmpenho, "'", "''") & "'" &
                      "   AND VALORESEMPENHO.nrSequenciaSubempenho = 0"

            ' When the query fails, the zero set above is returned.
            If Not SULibrary.modSUSQL.supConsultaSQL(flsSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC, rs) Then
                Exit Function
            End If

            If Not rs.EOF Then
                ' Only the first row is read.
                fugRetornaValorEmpenhadoCP = rs("vlEmpenhado").Value
            End If

            ' The recordset is closed before the database. A failed close only shows a message,
            ' and the value already read is still returned.
            rs.Close()

            'Fecha o banco de dados
            If Not funFechaBanco(True, True) Then
                SULibrary.modSULIB.supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbExclamation)
            End If


        Catch ex As Exception
            ' On an exception the result is whatever was assigned so far, which is 0 unless
            ' vlEmpenhado had already been read.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns the earliest dtEmissaoDocto among the fiscal documents of one liquidation sequence
    ''' of an empenho. Every failure path returns CDate of the VB6 Empty value instead of raising an
    ''' error to the caller.
    ''' </summary>
    Public Function fugRetornaMenorDataDoctoFiscaisLiquidacao(parExercicio As Short,
                                                              parcdUnidadeGestora As Integer,
                                                              parDtAnoEmissao As Short,
                                                              parnrEmpenho As String,
                                                              parnrSequenciaLiquidacao As Integer) As DateTime

        Dim rs As VBLibrary.DAORecordset
        Dim flsSQL As String = String.Empty
        ' Tells the Finally block whether the database must be closed; it becomes True only after
        ' both database names pass the check.
        Dim blnFechaBanco As Boolean = False

        Try

            sugConfiguraPadraoConsulta()

            'Conecta no Banco de Contabilidade que contem os dados de empenho
            If Not funAbreBancoDadosCP("LCcetil", parExercicio) Then
                SULibrary.modSULIB.supSMsgBox(String.Format("Erro na Abertura do banco {0}.", "GARMETIX CP"), vbExclamation)
                fugRetornaMenorDataDoctoFiscaisLiquidacao = CDate(VBLibrary.VB6VariantMethods.Empty6)
                Exit Function
            End If

            ' Both the CPE and CPC names must be filled, even though the query below reads only
            ' from the CPE database.
            If glbNomeBancoCPE = vbNullString Or
               glbNomeBancoCPC = vbNullString Then

                SULibrary.modSULIB.supSMsgBox(String.Format("Erro na Abertura do banco {0}.", "GARMETIX CP"), vbExclamation)
                fugRetornaMenorDataDoctoFiscaisLiquidacao = CDate(VBLibrary.VB6VariantMethods.Empty6)
                Exit Function

            End If

            ' From here on every exit, including exceptions, passes through Finally and closes the
            ' database.
            blnFechaBanco = True

            flsSQL += "SELECT" &
                      " MIN(DF.dtEmissaoDocto) AS dtEmissao" &
                      "  FROM " & glbNomeBancoCPE & ".dbo.DOCUMENTO_LIQUIDACAO DF" &
                      " WHERE DF.cdUnidadeGestora = " & parcdUnidadeGestora &
                      "   AND DF.dtAnoEmissao = " & parDtAnoEmissao &
                      "   AND DF.nrEmpenho = '" & Replace(parnrEmpenho, "'", "''") & "'" &
                      "   AND DF.nrSequencia = " & parnrSequenciaLiquidacao

            If Not SULibrary.modSUSQL.supConsultaSQL(flsSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC, rs) Then
                fugRetornaMenorDataDoctoFiscaisLiquidacao = CDate(VBLibrary.VB6VariantMethods.Empty6)
                Exit Function
            End If

            ' An aggregate MIN without GROUP BY still returns one row with NULL when nothing
            ' matches, so that case reaches the validity test below rather than this branch.
            If rs.EOF Then
                fugRetornaMenorDataDoctoFiscaisLiquidacao = CDate(VBLibrary.VB6VariantMethods.Empty6)
                Exit Function
            End If

            ' A NULL or invalid date from MIN is replaced by the Empty value before conversion, so
            ' no matching document gives the same result as an error.
            fugRetornaMenorDataDoctoFiscaisLiquidacao = CDate(If(Global.[AS].Comum.modXLIB.fugDataValida(rs("dtEmissao").Value),
                                                                 rs("dtEmissao").Value,
                                                                 VBLibrary.VB6VariantMethods.Empty6))

        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
            fugRetornaMenorDataDoctoFiscaisLiquidacao = CDate(VBLibrary.VB6VariantMethods.Empty6)
        Finally

            ' rs is still Nothing if the function left before the query ran.
            If Not IsNothing(rs) Then
                rs.Close()
            End If

            'Fecha o banco de dados
            If blnFechaBanco Then
                If Not funFechaBanco(True, True) Then
                    SULibrary.modSULIB.supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbExclamation)
                End If
            End If

        End Try

    End Function

    ''' <summary>
    ''' Selects which filter funRetornaSqlFiltrosOrgaoUsuario builds; Processo has no branch of its
    ''' own and is handled by the final Else, like any other value.
    ''' </summary>
    Public Enum TipoFiltroUsuarioOrgao
        Pedido_Empenho = 1
        Contrato = 2
        Processo = 3
        Ajuste = 4
    End Enum

    ''' <summary>
    ''' Returns an empty string when the parameter FiltraRegistrosAudespPorOrgaoUsuario is 0.
    ''' Otherwise it returns a fragment that keeps only parTabela rows linked to an órgão the user
    ''' glbCdUsuario has in UsuarioOrgao for the matching year. The caller's query must contain
    ''' parTabela as an alias and already have a WHERE.
    ''' </summary>
    Public Function funRetornaSqlFiltrosOrgaoUsuario(parTabela As String, parTipo As TipoFiltroUsuarioOrgao) As String

        Dim _retorno As String

        'Se não verifica filtrar
        If Global.[AS].Comum.modXLIB.funLeParametro("FiltraRegistrosAudespPorOrgaoUsuario") = 0 Then
            funRetornaSqlFiltrosOrgaoUsuario = ""
            Exit Function
        End If

        ' For Contrato, a row qualifies either through AJUSTEAUDESP entries whose empenhos have a
        ' despesa of the user's órgão, or through any CONTRATO_ITEM whose despesa belongs to the
        ' user's órgão in the item's exercise year.
        If parTipo = TipoFiltroUsuarioOrgao.Contrato Then

            ' The parenthesis opened here closes at the end of the branch, so the OR stays inside
            ' a single AND condition.
            _retorno &= " AND ( "

            _retorno &= " 		" & parTabela & ".PKID IN ( "
            _retorno &= " 			SELECT C2.PKID "
            _retorno &= " 			FROM CONTRATO C2 "
            _retorno &= " 			INNER JOIN AJUSTEAUDESP A ON A.DT_ANO_INSTRUMENTO_CONTRATUAL = C2.dtAnoInstrumentoContratual "
            _retorno &= " 				AND A.NR_INSTRUMENTO_CONTRATUAL = C2.nrInstrumentoContratual "
            _retorno &= " 				AND A.CD_UNIDADE_GESTORA = C2.cdUnidadeGestora "
            _retorno &= " 				AND A.PKID IN ( "
            _retorno &= " 					SELECT FK_AJUSTEAUDESP "
            _retorno &= " 					FROM AJUSTEAUDESP_EMPENHOS AE "
            _retorno &= " 					INNER JOIN PEDIDO_EMPENHO PE ON PE.ANO = AE.DT_ANO_EMPENHO "
            _retorno &= " 						AND PE.NUMERO = AE.NR_EMPENHO "
            _retorno &= " 					INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID "
            _retorno &= " 					WHERE PED.ID_DESPESA IN ( "
            _retorno &= " 							SELECT ID "
            _retorno &= " 							FROM DESPESA D "
            _retorno &= " 							WHERE D.dtAno = PE.ANO "
            _retorno &= " 								AND D.cdOrgaoReduzido IN ( "
            _retorno &= " 									SELECT UO.cdOrgaoReduzido "
            _retorno &= " 									FROM UsuarioOrgao UO "
            _retorno &= " 									WHERE UO.dtAno = D.dtAno "
            _retorno &= " 										AND UO.cdOrgaoReduzido = D.cdOrgaoReduzido "
            _retorno &= " 										AND UO.cdUsuario = " & SULibrary.modSULIB.glbCdUsuario
            _retorno &= " 									) "
            _retorno &= " 							) "
            _retorno &= " 					) "
            _retorno &= " 			) "
            _retorno &= " 		OR  "
            _retorno &= " 		" & parTabela & ".PKID IN ( "
            _retorno &= " 			SELECT CI.ID_CONTRATO "
            _retorno &= " 			FROM CONTRATO_ITEM CI "
            _retorno &= " 			WHERE CI.CD_DESPESA IN ( "
            _retorno &= " 					SELECT D.cddespesa "
            _retorno &= " 					FROM DESPESA D "
            _retorno &= " 					WHERE D.dtAno = CI.DT_ANO_EXERCICIO "
            _retorno &= " 						AND D.cdOrgaoReduzido IN ( "
            _retorno &= " 							SELECT UO.cdOrgaoReduzido "
            _retorno &= " 							FROM UsuarioOrgao UO "
            _retorno &= " 							WHERE UO.dtAno = D.dtAno "
            _retorno &= " 								AND UO.cdOrgaoReduzido = D.cdOrgaoReduzido "
            _retorno &= " 								AND UO.cdUsuario = " & SULibrary.modSULIB.glbCdUsuario
            _retorno &= " 							) "
            _retorno &= " 					) "
            _retorno &= " 			) "
            _retorno &= " 		) "

        ElseIf parTipo = TipoFiltroUsuarioOrgao.Pedido_Empenho Then

            ' For Pedido_Empenho, parTabela must expose cdOrgaoReduzido and dtAnoEmpenho; the
            ' órgão is checked for the empenho's year.
            _retorno &= " AND " & parTabela & ".cdOrgaoReduzido IN ( "
            _retorno &= " 		SELECT UO.cdOrgaoReduzido "
            _retorno &= " 		FROM UsuarioOrgao UO "
            _retorno &= " 		WHERE UO.dtAno = " & parTabela & ".dtAnoEmpenho "
            _retorno &= " 			AND UO.cdOrgaoReduzido = " & parTabela & ".cdOrgaoReduzido "
            _retorno &= " 			AND UO.cdUsuario = " & SULibrary.modSULIB.glbCdUsuario
            _retorno &= " 		) "

        ElseIf parTipo = TipoFiltroUsuarioOrgao.Ajuste Then

            ' For Ajuste, parTabela must expose PKID and DT_ANO_EMPENHO; the despesa year is taken
            ' from parTabela's empenho year.
            _retorno &= " AND ( "

            _retorno &= " 		" & parTabela & ".PKID IN ( "
            _retorno &= " 			SELECT A2.PKID "
            _retorno &= " 			FROM AJUSTEAUDESP_EMPENHOS A2 "
            _retorno &= " 			INNER JOIN PEDIDO_EMPENHO PE ON PE.ANO = A2.DT_ANO_EMPENHO "
            _retorno &= " 				AND PE.NUMERO = A2.NR_EMPENHO "
            _retorno &= " 			INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID "
            _retorno &= " 				AND PED.ID_DESPESA IN ( "
            _retorno &= " 					SELECT D.ID "
            _retorno &= " 					FROM DESPESA D "
            _retorno &= " 					WHERE D.dtAno = " & parTabela & ".DT_ANO_EMPENHO "
            _retorno &= " 						AND D.cdOrgaoReduzido IN ( "
            _retorno &= " 							SELECT UO.cdOrgaoReduzido "
            _retorno &= " 							FROM UsuarioOrgao UO "
            _retorno &= " 							WHERE UO.dtAno = D.dtAno "
            _retorno &= " 								AND UO.cdOrgaoReduzido = D.cdOrgaoReduzido "
            _retorno &= " 								AND UO.cdUsuario = " & SULibrary.modSULIB.glbCdUsuario
            _retorno &= " 							) "
            _retorno &= " 					) "
            _retorno &= " 			) "
            _retorno &= " 		) "

        Else

            '[LocalmenteImplementado]
            _retorno &= " 	AND " & parTabela & ".PKID IN( SELECT PKID FROM PROCESSOLICITATORIO PL2 "
            ' ORGAOPROCESSO is matched on the process year, type and number, and the user's órgão
            ' is checked against OP.dtAnoExercicio rather than the process year.
            _retorno &= " 						INNER JOIN ORGAOPROCESSO OP ON OP.dtAnoProcesso = PL2.dtAnoProcesso  "
            _retorno &= " 									AND OP.cdTipoProcesso = PL2.cdTipoProcesso  "
            _retorno &= " 									AND OP.nrProcesso = PL2.nrProcesso  "
            _retorno &= " 									WHERE OP.cdOrgaoReduzido IN (select UO.cdOrgaoReduzido "
            _retorno &= " 																   from UsuarioOrgao UO "
            _retorno &= " 																   Where UO.dtAno = OP.dtAnoExercicio  "
            _retorno &= " 																		 and UO.cdOrgaoReduzido = OP.cdOrgaoReduzido  "
            _retorno &= " 																		 and UO.cdUsuario = " & SULibrary.modSULIB.glbCdUsuario & " )) "
        End If

        funRetornaSqlFiltrosOrgaoUsuario = _retorno

    End Function

    ''' <summary>
    ''' Builds the path of CPodbc.ini inside glbdsCaminhoCP and adds a backslash only when one is
    ''' missing; for example "C:\CP" and "C:\CP\" both give "C:\CP\CPodbc.ini".
    ''' </summary>
    Private Function RetornaCaminhoCPC() As String
        Return modLCLIB.glbdsCaminhoCP & If(Right(modLCLIB.glbdsCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini"
    End Function

    ''' <summary>
    ''' Connects to "Financeiro" with that ini file. Then, for each item, it asks the integrator to
    ''' remove the reservation unless pExcluiSomenteDadosReservaLC is set, and deletes the item's
    ''' local movement rows. With the flag set, only the local rows are deleted.
    ''' </summary>
    Public Sub ExcluiReservaSaldo(pAno As Short, pLista As List(Of clsExclusaoReservaEstornoObject),
                                  pExclusaoEstorno As Boolean, pExcluiSomenteDadosReservaLC As Boolean)
        Dim integrador As New SULibrary.clsIntegrador
        If Not integrador.Conecta("Financeiro", RetornaCaminhoCPC(), True) Then
            Global.[AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao(integrador.DescricaoErro, Nothing)
        End If

        ' A single container is created with its fields once and refilled for each item.
        Dim container As SULibrary.clsContainer = CriaContainerRemoveReservaSaldo()

        For Each item As clsExclusaoReservaEstornoObject In pLista

            If Not pExcluiSomenteDadosReservaLC Then
                AlimentaContainerRemoveReservaSaldo(container, item, pExclusaoEstorno)

                ' A fresh return container is used for each call, so messages from the previous
                ' item are not shown again; it is the shared field that subMostraMensagem reads.
                glfDicionarioRetorno = New SULibrary.clsContainer
                If Not integrador.Executa2("RemoveReservaSaldo", container, glfDicionarioRetorno) Then
                    subMostraMensagem(glfDicionarioRetorno, integrador.DescricaoErro, "Erro ao realizar a exclusão da Reserva de Recurso.")
                    ' The first failure ends the loop. Items processed before it stay deleted, and
                    ' later items are left untouched, including their local movement rows.
                    integrador.Desconecta()
                    Exit Sub
                End If
            End If

            ExcluiMovimentoIntegracaoReserva(item, pExclusaoEstorno)
        Next

    End Sub

    ''' <summary>
    ''' Deletes the reservation's rows from MOVIMENTOINTEGRACAOLCCP on the default connection and
    ''' from MOVIMENTOINTEGRACAOLC on glbDatabaseMvtoODBC.
    ''' </summary>
    Private Sub ExcluiMovimentoIntegracaoReserva(pReserva As clsExclusaoReservaEstornoObject, pSomenteEstorno As Boolean)

        ' The filter is shared through this lambda so both DELETEs match the same reservation
        ' number, unit and movement year. With pSomenteEstorno set, only rows with
        ' idTipoLancamento = 2 are removed.
        Dim fl_AcertaFiltro As Action(Of System.Text.StringBuilder) = Sub(sb As System.Text.StringBuilder)
                                                                          sb.AppendLine(String.Format(" WHERE nrReservaSaldoCP = {0}", pReserva.NumeroReserva))
                                                                          sb.AppendLine(String.Format("   AND cdUnidadeGestora = {0}", pReserva.UnidadeGestora))
                                                                          sb.AppendLine(String.Format("   AND YEAR(dtMovimento) = {0}", pReserva.Ano))

                                                                          If pSomenteEstorno Then
                                                                              sb.AppendLine("   AND idTipoLancamento = 2")
                                                                          End If
                                                                      End Sub

        Dim sql As New System.Text.StringBuilder
        sql.AppendLine("DELETE MOVIMENTOINTEGRACAOLCCP ")
        fl_AcertaFiltro(sql)
        Global.[AS].Comum.clsSQL.Executa(sql.ToString, 0)

        ' Cleared so the second DELETE does not carry the text of the first one.
        sql.Clear()
        sql.AppendLine("DELETE MOVIMENTOINTEGRACAOLC")
        fl_AcertaFiltro(sql)
        Global.[AS].Comum.clsSQL.ExecutaEx(sql.ToString, glbDatabaseMvtoODBC, 0)

    End Sub

    ''' <summary>
    ''' DeleteAll followed by Insert leaves exactly one row, for the current item.
    ''' blExcluirApenasEstorno holds CInt of the Boolean stored as text, so True becomes "-1" and
    ''' False becomes "0".
    ''' </summary>
    Private Sub AlimentaContainerRemoveReservaSaldo(ByRef pContainer As SULibrary.clsContainer,
                                                    pItem As clsExclusaoReservaEstornoObject,
                                                    pExclusaoEstorno As Boolean)

        pContainer.DeleteAll()
        pContainer.Insert()
        pContainer.Fields("Comando").AsString = "RemoveReservaSaldo"
        pContainer.Fields("nrReservaSaldo").AsString = pItem.NumeroReserva
        pContainer.Fields("cdUnidadeGestora").AsString = pItem.UnidadeGestora
        pContainer.Fields("blExcluirApenasEstorno").AsString = CInt(pExclusaoEstorno)

    End Sub

    ''' <summary>
    ''' Every field is declared as a string, including the flag, which matches the AsString
    ''' assignments in AlimentaContainerRemoveReservaSaldo.
    ''' </summary>
    Private Function CriaContainerRemoveReservaSaldo() As SULibrary.clsContainer

        Dim retorno As New SULibrary.clsContainer
        retorno.AddField("Comando", SULibrary.enuContainerDataType.enuDataTypeString)
        retorno.AddField("nrReservaSaldo", SULibrary.enuContainerDataType.enuDataTypeString)
        retorno.AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.enuDataTypeString)
        retorno.AddField("blExcluirApenasEstorno", SULibrary.enuContainerDataType.enuDataTypeString)
        Return retorno

    End Function


    ''' <summary>
    ''' For each item, sets the ReservaSaldo row back to a non-integrated state and deletes all of
    ''' its movement rows, not only the estornos, without contacting the integrator.
    ''' </summary>
    Public Sub LiberaEstornoReservaSaldoCP(pLista As List(Of clsExclusaoReservaEstornoObject))

        For Each item In pLista
            AtualizaTipoProcessoNaoIntegradoReservaSaldoCP(item)

            ExcluiMovimentoIntegracaoReserva(item, False)
        Next

    End Sub

    ''' <summary>
    ''' Sets cdTipoProcesso to 0 and idSistema to 1 on the ReservaSaldo row that matches the item's
    ''' process, unit, fonte and nota. The current cdTipoProcesso used to find the row comes from
    ''' funTipoProcessoLicitatorioCP; all values are placed in the SQL unquoted.
    ''' </summary>
    Public Sub AtualizaTipoProcessoNaoIntegradoReservaSaldoCP(item As clsExclusaoReservaEstornoObject)
        Dim sql As New Text.StringBuilder
        sql.AppendLine(" UPDATE ReservaSaldo SET ")
        sql.AppendLine(" cdTipoProcesso = 0, ")
        sql.AppendLine(" idSistema = 1 ")
        sql.AppendLine(String.Format(" WHERE dtAnoProcessoCompra = {0} ", item.AnoProcesso))
        sql.AppendLine(String.Format("   AND cdTipoProcesso = {0} ", funTipoProcessoLicitatorioCP(item.AnoProcesso, item.NumeroProcesso, item.TipoProcesso, 0, 0)))
        sql.AppendLine(String.Format("   AND nrProcessoCompra = {0} ", item.NumeroProcesso))
        sql.AppendLine(String.Format("   AND cdUnidadeGestora = {0} ", item.UnidadeGestora))
        sql.AppendLine(String.Format("   AND cdFonteRecurso = {0} ", item.CodigoFonte))
        sql.AppendLine(String.Format("   AND nrNotaReservaSaldo = {0} ", item.NumeroReserva))
        Global.[AS].Comum.clsSQL.ExecutaEx(sql.ToString, glbDatabaseMvtoODBC, 0)
    End Sub

    ''' <summary>
    ''' Groups the integration flag, exercise year, unit code and ini path so they can travel
    ''' together; the constructor sets all four properties.
    ''' </summary>
    Public Class clsDadosIntegracaoLCCP

        Public Sub New(integrado As Boolean,
                       anoExercicio As Short,
                       codigoUnidadeGestora As Short,
                       caminhoIni As String)
            Me.Integrado = integrado
            Me.AnoExercicio = anoExercicio
            Me.CodigoUnidadeGestora = codigoUnidadeGestora
            Me.CaminhoIni = caminhoIni
        End Sub

        Public Property Integrado As Boolean
        Public Property AnoExercicio As Short
        Public Property CodigoUnidadeGestora As Short
        Public Property CaminhoIni As String

    End Class

End Module
