' Helpers for the financial module. They look up an application code and check it against an
' expected id. They log a deleted record as one tab-separated row. They check whether one of nine
' kinds of record already exists in the record tables, reading its key parts in order through
' supRetiraRetorno after glbItemSelect is set. They schedule an information update by posting JSON
' built from a configuration container and then stamping the date. They list management-unit codes
' mapped from the previous exercise. The functions share the global state glbSQL, glbSnapShot,
' glbExercicio and the database handles passed to supCreateRecordset.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Partial Public Module modFuncoesGerais
    ''' <summary>
    ''' Returns nmAplicacao for the given code, or an empty string when the code is not found, is
    ''' rejected or raises an error. parIdCodigoAplicacao is set only on success. When parTpConta is
    ''' 1, the row's idAplicacao must equal paridAplicacao. For example, with parTpConta 1,
    ''' paridAplicacao 0 and a row whose idAplicacao is 3, the code is rejected with the budget
    ''' message. With any other parTpConta, no id check is done. Messages appear only when
    ''' parMensagem is True.
    ''' </summary>
    Public Function funBuscaCodigoAplicacao(parcdAplicacao As Integer, parMensagem As Boolean, Optional paridAplicacao As Integer = 0, Optional parTpConta As Short = 0, Optional ByRef parIdCodigoAplicacao As Integer = 0) As String
        ' Starting from an empty result means every path that does not reach the success branch
        ' returns "".
        funBuscaCodigoAplicacao = ""

        Dim objBancoDados As New clsObjBancoDados
        Dim objDetalhamentoFonte As New clsDetalhamentoFonte

        Try
            ' The load below is checked through objBancoDados.Dados, so this initialization
            ' against the financial database must come before it.
            Call objBancoDados.Inicializar(objDetalhamentoFonte, enuBancoFinanceira.Financeiro)

            ' When the load returns False, no message is shown and the function returns "".
            If objDetalhamentoFonte.CarregacdAplicacao(Val(parcdAplicacao), 0) Then
                ' EOF means no row matched; the message wording depends on glbUsaAudesp.
                If objBancoDados.Dados.EOF Then
                    If parMensagem Then
                        If glbUsaAudesp Then
                            Call supSMsgBox("Código de Aplicação não cadastrado!", vbExclamation)
                        Else
                            Call supSMsgBox("Detalhamento da Fonte de Recursos não cadastrado!", vbExclamation)
                        End If
                    End If
                Else
                    ' VB's And does not short-circuit, so idAplicacao is read from the row even
                    ' when parTpConta is not 1.
                    If parTpConta = 1 And (paridAplicacao <> objBancoDados.Dados.FieldByName("idAplicacao").AsInteger) Then
                        If parMensagem Then
                            ' Whether the caller passed an expected id decides between the budget
                            ' message and the budget-execution message.
                            If paridAplicacao = 0 Then
                                Call supSMsgBox("Código de Aplicação não permitido para orçamento!", vbExclamation)
                            Else
                                Call supSMsgBox("Código de Aplicação não permitido para execução orçamentária!", vbExclamation)
                            End If
                        End If
                    Else
                        ' This is the only place the ByRef id is written, so callers keep their
                        ' own value on any failure.
                        parIdCodigoAplicacao = objBancoDados.Dados.FieldByName("idCodigoAplicacao").AsInteger
                        funBuscaCodigoAplicacao = objBancoDados.Dados.FieldByName("nmAplicacao").AsString
                    End If
                End If
            End If
        Catch ex As Exception
            ' Exceptions only produce a critical message; the return value stays "".
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Writes the deleted record to ExclusaoCadastroAUDESP with idManutencao "E", but only when the
    ''' previous operation code is T, A, GA or AGI. Any other code writes nothing and returns True.
    ''' If the insert fails, the function rolls back and returns False.
    ''' </summary>
    Public Function funExcluiCadastroAudesp(parIdCadastro As enuIdCadastroExclusao, parSnapshot As DAORecordset, parIdOpercacaoAnterior As String) As Boolean
        Dim dsRegistro As String = ""

        ' The counter is the global glbInd, so its value after the loop is shared with any other
        ' code that uses it.
        For glbInd = 0 To parSnapshot.Fields.Count - 1
            ' Every field value is followed by a tab, including the last. A row with values 5 and
            ' ABC gives "5<tab>ABC<tab>".
            dsRegistro = dsRegistro & parSnapshot(glbInd).Value & Chr(9)
        Next glbInd

        Select Case parIdOpercacaoAnterior
            Case "T", "A", "GA", "AGI"
                ' Quotes in the record text are doubled by supDuplicaAspas before the text is
                ' embedded between double quotes in the SQL.
                If Not supCreateRecordset("INSERT INTO ExclusaoCadastroAUDESP (" & _
                                      "idCadastro, " & _
                                      "idManutencao, " & _
                                      "dsRegistro) " & _
                                      "VALUES (" & CInt(parIdCadastro) & ", ""E""" & ", """ & supDuplicaAspas(dsRegistro) & """" & ")", _
                                      enuTipoPesquisa.Padrao, _
                                      glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, _
                                      TipoRecordset.Escrita, _
                                      glbPlataforma) Then
                    ' The pending work is undone through sugRollback before the jump to the False
                    ' return.
                    Call sugRollback()
                    GoTo Err_population
                End If
        End Select

        Return True
Err_population:
        Return False
    End Function

    ''' <summary>
    ''' Returns True when a row matching the keys exists in the table for kind parCadastro (1 to 9).
    ''' It also returns True when a query cannot be opened. It returns False when no row matches or
    ''' the kind is not handled. parMsgErro ends True unless the SQL Server work database cannot be
    ''' opened. Key parts are read in a fixed order per kind, so the caller must build
    ''' parChaveCadastro in that order.
    ''' </summary>
    Public Function fugVerificaTransmissaoCadastroTCE(parCadastro As Short, parChaveCadastro As String, ByRef parMsgErro As Boolean) As Boolean
        Dim objRecordSet As DAORecordset
        Dim objWorkArea As DAODatabase

        Dim shtCodigoUnidade As Short,
            intCodigoEmpregado As Integer,
            parNumeroContratoInicial As String,
            intCodigoBanco As Integer,
            intCodigoAgencia As Integer,
            strResiduoAgencia As String,
            parContaContabil As Integer,
            parTipoContabil As String,
            shtExer As Short

        fugVerificaTransmissaoCadastroTCE = False

        If fugVerificaTransmissaoCadastroTCE Then Exit Function

        ' parMsgErro is True by default; it goes False only on the connection failure below.
        parMsgErro = True
        ' On SQL Server the connect string is cut just after "DATABASE=" and a new database name
        ' is appended. For "ODBC;DSN=x;DATABASE=Fin;", InStr gives 12, and 12+8=20 keeps
        ' everything up to the "=". On other platforms objWorkArea is not assigned.
        If glbPlataforma = enuPlataforma.SQLServer Then
            ' This unstructured handler stays in effect for the rest of the function, so later
            ' runtime errors continue at the next statement instead of throwing.
            On Error Resume Next
            objWorkArea = glbWorkSpace.OpenDatabase("",
                                                    DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False,
                                                    Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & glbPrefixoPPA & "UEMCETIL_SP" & ";")
            ' A failed open ends the function with False and parMsgErro False, which tells the
            ' caller that no check was possible.
            If Err.Number > 0 Then
                parMsgErro = False
                Exit Function
            End If
            ' The timeout is 3600 seconds, for long queries against the work database.
            objWorkArea.QueryTimeout = 3600
        End If

        ' Each case below reads its key parts with successive supRetiraRetorno calls after this
        ' assignment, so the read order must match the key layout.
        glbItemSelect = parChaveCadastro

        Select Case parCadastro
            Case 1 'Credor

                ' For a creditor, the keys are the unit then the supplier code.
                shtCodigoUnidade = CShort(supRetiraRetorno())
                intCodigoEmpregado = CInt(supRetiraRetorno())

                glbSQL = "SELECT * FROM TCESP_Cadastros_Credor"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CShort(shtCodigoUnidade)
                glbSQL = glbSQL & " AND cdFornecedor = " & intCodigoEmpregado

                ' A query that fails to open returns True, so the record is treated as already
                ' present.
                If Not supCreateRecordset(glbSQL,
                                      enuTipoPesquisa.Padrao,
                                      Nothing,
                                      objWorkArea,
                                      TipoRecordset.Leitura,
                                      glbPlataforma,
                                      objRecordSet) Then Return True

                ' Any row at all counts as a match; no field is inspected.
                If Not objRecordSet.EOF Then
                    fugVerificaTransmissaoCadastroTCE = True
                End If

                objRecordSet.Close()


            Case 2 'Domicilio Bancario

                intCodigoBanco = CInt(supRetiraRetorno())
                intCodigoAgencia = CInt(supRetiraRetorno())
                strResiduoAgencia = supRetiraRetorno()

                glbSQL = "SELECT * FROM TCESP_Cadastros_DomicilioBancario"
                glbSQL = glbSQL & " WHERE cdBanco = " & CInt(intCodigoBanco)

                ' The agency filter is added only for codes above 0 and the residue filter only
                ' for non-empty text. A bank code alone therefore matches rows of any agency.
                If CInt(intCodigoAgencia) > 0 Then
                    glbSQL = glbSQL & " AND cdAgencia = " & CInt(intCodigoAgencia)
                End If
                If strResiduoAgencia <> "" Then
                    glbSQL = glbSQL & " AND dgAgencia = """ & supDuplicaAspas(strResiduoAgencia) & """"
                End If

                If Not supCreateRecordset(glbSQL,
                                      enuTipoPesquisa.Padrao,
                                      Nothing,
                                      objWorkArea,
                                      TipoRecordset.Leitura,
                                      glbPlataforma,
                                      objRecordSet) Then Return True

                If Not objRecordSet.EOF Then
                    fugVerificaTransmissaoCadastroTCE = True
                End If

                objRecordSet.Close()

                'Verifica na Conta Contábil
            Case 3 'Conta Contábil

                parContaContabil = CInt(supRetiraRetorno())

                ' The ledger-account case queries the same bank-domicile table, filtering on
                ' cdContaContabil.
                glbSQL = "SELECT * FROM TCESP_Cadastros_DomicilioBancario"
                glbSQL = glbSQL & " WHERE cdContaContabil = " & CInt(parContaContabil)

                If Not supCreateRecordset(glbSQL,
                                      enuTipoPesquisa.Padrao,
                                      Nothing,
                                      objWorkArea,
                                      TipoRecordset.Leitura,
                                      glbPlataforma,
                                      objRecordSet) Then Return True

                If Not objRecordSet.EOF Then
                    fugVerificaTransmissaoCadastroTCE = True
                End If

                objRecordSet.Close()

            Case 4 'ContaCorrenteCredor

                intCodigoBanco = CInt(supRetiraRetorno())
                intCodigoAgencia = CInt(supRetiraRetorno())
                strResiduoAgencia = supRetiraRetorno()

                'Verifica no Credor
                glbSQL = "SELECT * FROM TCESP_Cadastros_ContaCorrente_Credor"
                ' This case uses the same optional agency filters as case 2, against the creditor
                ' current-account table.
                glbSQL = glbSQL & " WHERE cdBanco = " & CInt(intCodigoBanco)

                If CInt(intCodigoAgencia) > 0 Then
                    glbSQL = glbSQL & " AND cdAgencia = " & CInt(intCodigoAgencia)
                End If
                If strResiduoAgencia <> "" Then
                    glbSQL = glbSQL & " AND dgAgencia = """ & supDuplicaAspas(strResiduoAgencia) & """"
                End If

                If Not supCreateRecordset(glbSQL,
                                      enuTipoPesquisa.Padrao,
                                      Nothing,
                                      objWorkArea,
                                      TipoRecordset.Leitura,
                                      glbPlataforma,
                                      objRecordSet) Then Return True

                If Not objRecordSet.EOF Then
                    fugVerificaTransmissaoCadastroTCE = True
                End If

                objRecordSet.Close()

            Case 5 'Contrato
                ' For a contract, the keys are unit, year and contract number; the number is
                ' quoted with its quotes doubled.
                shtCodigoUnidade = CShort(supRetiraRetorno())
                shtExer = CShort(supRetiraRetorno())
                parNumeroContratoInicial = supRetiraRetorno()

                glbSQL = "SELECT * FROM TCESP_Cadastros_ContratoInicial"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CShort(shtCodigoUnidade)
                glbSQL = glbSQL & " AND dtAnoContratoInicial = " & CShort(shtExer)
                glbSQL = glbSQL & " AND nrContratoInicial = """ & supDuplicaAspas(parNumeroContratoInicial) & """"

                If Not supCreateRecordset(glbSQL,
                                      enuTipoPesquisa.Padrao,
                                      Nothing,
                                      objWorkArea,
                                      TipoRecordset.Leitura,
                                      glbPlataforma,
                                      objRecordSet) Then Return True

                If Not objRecordSet.EOF Then
                    fugVerificaTransmissaoCadastroTCE = True
                End If

                objRecordSet.Close()

            Case 6 'Convenio
                ' The agreement case reads the same three keys as the contract case into the same
                ' variables.
                shtCodigoUnidade = CShort(supRetiraRetorno())
                shtExer = CShort(supRetiraRetorno())
                parNumeroContratoInicial = supRetiraRetorno()

                glbSQL = "SELECT * FROM TCESP_Cadastros_ConvenioInicial"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CShort(shtCodigoUnidade)
                glbSQL = glbSQL & " AND dtAnoConvenioInicial = " & CShort(shtExer)
                glbSQL = glbSQL & " AND nrConvenioInicial = """ & supDuplicaAspas(parNumeroContratoInicial) & """"

                If Not supCreateRecordset(glbSQL,
                                      enuTipoPesquisa.Padrao,
                                      Nothing,
                                      objWorkArea,
                                      TipoRecordset.Leitura,
                                      glbPlataforma,
                                      objRecordSet) Then Return True

                If Not objRecordSet.EOF Then
                    fugVerificaTransmissaoCadastroTCE = True
                End If

                objRecordSet.Close()

            Case 7 'TermoAditivoContrato
                shtCodigoUnidade = CShort(supRetiraRetorno())
                shtExer = CShort(supRetiraRetorno())
                parNumeroContratoInicial = supRetiraRetorno()
                ' The fourth key is the amendment number; it is held in parTipoContabil and
                ' matched against nrTermoAditivo.
                parTipoContabil = supRetiraRetorno()

                glbSQL = "SELECT * FROM TCESP_Cadastros_TermosAditivosContrato"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CShort(shtCodigoUnidade)
                glbSQL = glbSQL & " AND dtAnoContratoInicial = " & CShort(shtExer)
                glbSQL = glbSQL & " AND nrContratoInicial = """ & supDuplicaAspas(parNumeroContratoInicial) & """"
                glbSQL = glbSQL & " AND nrTermoAditivo = """ & supDuplicaAspas(parTipoContabil) & """"

                If Not supCreateRecordset(glbSQL,
                                      enuTipoPesquisa.Padrao,
                                      Nothing,
                                      objWorkArea,
                                      TipoRecordset.Leitura,
                                      glbPlataforma,
                                      objRecordSet) Then Return True

                If Not objRecordSet.EOF Then
                    fugVerificaTransmissaoCadastroTCE = True
                End If

                objRecordSet.Close()

            Case 8 'TermoAditivoConvenio
                ' The agreement-amendment case mirrors case 7 on the agreement tables.
                shtCodigoUnidade = CShort(supRetiraRetorno())
                shtExer = CShort(supRetiraRetorno())
                parNumeroContratoInicial = supRetiraRetorno()
                parTipoContabil = supRetiraRetorno()

                glbSQL = "SELECT * FROM TCESP_Cadastros_TermosAditivosConvenio"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CShort(shtCodigoUnidade)
                glbSQL = glbSQL & " AND dtAnoConvenioInicial = " & CShort(shtExer)
                glbSQL = glbSQL & " AND nrConvenioInicial = """ & supDuplicaAspas(parNumeroContratoInicial) & """"
                glbSQL = glbSQL & " AND nrTermoAditivo = """ & supDuplicaAspas(parTipoContabil) & """"

                If Not supCreateRecordset(glbSQL,
                                      enuTipoPesquisa.Padrao,
                                      Nothing,
                                      objWorkArea,
                                      TipoRecordset.Leitura,
                                      glbPlataforma,
                                      objRecordSet) Then Return True

                If Not objRecordSet.EOF Then
                    fugVerificaTransmissaoCadastroTCE = True
                End If

                objRecordSet.Close()

            Case 9 'Precatorio
                ' For a court-order record, the keys are entity, order number, action number and
                ' reference year. This case queries glbDataBasePA rather than the work area and
                ' counts only rows with IdConfirmacao TRUE.
                intCodigoEmpregado = CInt(supRetiraRetorno())
                parNumeroContratoInicial = supRetiraRetorno()
                Dim NrAcao As String = supRetiraRetorno()
                Dim AnoReferencia = CShort(supRetiraRetorno())

                glbSQL = "SELECT TOP 1 NrAnoReferencia FROM TCESP_Cadastros_Precatorio"
                glbSQL = glbSQL & " WHERE cdEntidadeTCE = " & intCodigoEmpregado
                glbSQL = glbSQL & " AND NrPrecatorio = """ & supDuplicaAspas(parNumeroContratoInicial) & """"
                glbSQL = glbSQL & " AND NrAcao = """ & supDuplicaAspas(NrAcao) & """"
                glbSQL = glbSQL & " AND IdConfirmacao = TRUE "

                ' A reference year of 0 or less drops the year filter, so a confirmed row for any
                ' year matches.
                If AnoReferencia > 0 Then
                    glbSQL = glbSQL & " AND NrAnoReferencia = " & AnoReferencia
                End If

                If Not supCreateRecordset(glbSQL,
                                      enuTipoPesquisa.Padrao,
                                      glbDataBasePA,
                                      glbDataBasePAODBC,
                                      TipoRecordset.Leitura,
                                      glbPlataforma,
                                      objRecordSet) Then Return True

                If Not objRecordSet.EOF Then
                    fugVerificaTransmissaoCadastroTCE = True
                End If
                objRecordSet.Close()

        End Select

        ' The work area is closed after every handled or unhandled kind, once the case has closed
        ' its own recordset.
        objWorkArea.Close()

    End Function

    Public Sub supViabilizaBackup()

    End Sub

    ''' <summary>
    ''' Schedules the information update. It reads the current year from the database clock,
    ''' resolves ODBC ini paths for that year, the previous year and the next year, and posts them
    ''' with a cron expression as JSON. It records the scheduling date only after the post succeeds.
    ''' Known failures return False with parMsgErro set; unexpected exceptions show a message box
    ''' and leave parMsgErro unchanged.
    ''' </summary>
    Public Function funSetServicoAtualizacaoInformacoes(parConfiguracoes As SULibrary.clsContainer, ByRef parMsgErro As String) As Boolean
        Dim jsonParameters As String = ""
        Dim userName As String = ""
        Dim password As String = ""
        Dim anoExercicio As Short = 0
        Dim caminhoODBC As String = ""
        Dim caminhoODBCAno_Anterior As String = ""
        Dim caminhoODBCAno_Proximo As String = ""

        Try
            ' CURRENT_TIMESTAMP is evaluated by the database server, so the year does not depend
            ' on the client clock.
            If Not supCreateRecordset("Select TOP 1 YEAR(CURRENT_TIMESTAMP) as AnoAtual From Parametros",
                                     enuTipoPesquisa.Padrao,
                                   glbDatabaseCP,
                                   glbDataBaseCPODBC,
                                   TipoRecordset.Leitura,
                                   glbPlataforma) Then
                Return False
            End If

            ' The call above passes no recordset, and the row is then read from glbSnapShot, which
            ' is closed right after.
            anoExercicio = glbSnapShot("AnoAtual").Value
            glbSnapShot.Close()

            ' When the open exercise is the current year, the ini in the program directory is
            ' used; otherwise the path comes from the exercise-integration validation.
            If glbExercicio = anoExercicio Then
                caminhoODBC = glbCaminhoDiretorio & "\cpOdbc.ini"
            Else
                caminhoODBC = funGetCaminhoODBCValido(anoExercicio)
            End If
            ' Only the current-year path is mandatory; the previous-year and next-year paths may
            ' be sent empty.
            If caminhoODBC = "" Then
                parMsgErro = "Erro ao atualizar o agendamento da atualização de informações junto ao Portal Integrador. O caminho informado na integração de exercícios para o exercício atual não está correto ou cadastrado."
                Return False
            End If

            'Caminho Ano Anterior
            If anoExercicio > 2016 Then
                ' The previous-year path is resolved only for years after 2016. For example, 2017
                ' resolves the 2016 path, while 2016 sends "".
                caminhoODBCAno_Anterior = funGetCaminhoODBCValido(anoExercicio - 1)
            Else
                caminhoODBCAno_Anterior = "" 'Apresentar só nos produtos > exercicio 2016
            End If

            'Caminho Ano Posterior
            caminhoODBCAno_Proximo = funGetCaminhoODBCValido(anoExercicio + 1)

            userName = "atualizador.online"
            password = "<SENHA_SERVICO>"

            'Montagem do JSON
            jsonParameters = "{"

            ' When the configuration is inactive, the cron expression is empty and is still sent.
            jsonParameters &= AddJSON("ExpressaoCron", funGetCronExpression(parConfiguracoes))
            ' PastaDestino is the application's own folder.
            jsonParameters &= "," & AddJSON("PastaDestino", VisualBasic6_Support.App6.Path)
            jsonParameters &= "," & AddJSON("UF", glbUFPrefeitura)
            jsonParameters &= "," & AddJSON("UserName", userName)
            jsonParameters &= "," & AddJSON("Password", password)
            jsonParameters &= "," & AddJSON("CaminhoIniOdbcAtual", caminhoODBC)
            jsonParameters &= "," & AddJSON("CaminhoIniOdbcAtual_proximo", caminhoODBCAno_Proximo)
            jsonParameters &= "," & AddJSON("CaminhoIniOdbcAtual_anterior", caminhoODBCAno_Anterior)


            jsonParameters &= "}"

            ' Only a WebException from the post is caught here; any other exception falls through
            ' to the outer handler.
            Using client As New System.Net.WebClient
                client.Headers(Net.HttpRequestHeader.ContentType) = "application/json"
                Try
                    client.UploadString("http://localhost/Torravo.Central.Web/CPAtualizacao/Agendamento/Post", "POST", jsonParameters)
                Catch ex As Net.WebException
                    parMsgErro = "Erro ao atualizar o agendamento da atualização de informações junto ao Portal Integrador." & vbNewLine & vbNewLine & "Erro: " & ex.ToString
                    Return False
                End Try
            End Using

            ' The date is stamped only after a successful post, so a failed post leaves
            ' dtUltimoAgendamento unchanged.
            If Not supCreateRecordset("UPDATE PARAMETRO_ATUALIZA_INFORMACOES set dtUltimoAgendamento = CURRENT_TIMESTAMP",
                                  enuTipoPesquisa.Padrao,
                                  glbDataBasePA,
                                  glbDataBasePAODBC,
                                  TipoRecordset.Escrita,
                                  glbPlataforma) Then
                parMsgErro = "Erro ao atualizar a data do último agendamento da atualização de informações junto ao Portal Integrador."
                Return False
            End If


            Return True

        Catch ex As Exception
            ' The outer handler reports through a message box and does not fill parMsgErro.
            supSMsgBox("Erro ao enviar informações ao Portal Integrador." & vbNewLine &
                       vbNewLine &
                       "Tente efetuar a gravação novamente.", vbCritical)
            Return False

        Finally

        End Try
    End Function

    ''' <summary>
    ''' Backslashes are escaped before quotes. In the other order, the backslashes added for quotes
    ''' would be doubled again. For example, a\b"c becomes "a\\b\"c". No other characters are
    ''' escaped.
    ''' </summary>
    Private Function AddJSON(parParametro As String, parValor As String) As String
        Return """" & parParametro & """" & ":" & """" & Replace(Replace(parValor, "\", "\\"), """", "\""") & """"
    End Function

    ''' <summary>
    ''' Builds " mm hh * * days", where days are the checked weekdays joined by commas. Minutes and
    ''' hours are taken from characters 15-16 and 12-13 of dtHorario, which fits a dd/mm/yyyy
    ''' hh:nn:ss layout. With 08:30 and Monday and Wednesday checked, the result is " 30 08 * *
    ''' MON,WED". When no day is checked, the expression ends after "* *". The result always begins
    ''' with a space.
    ''' </summary>
    Private Function funGetCronExpression(parConfiguracoes As SULibrary.clsContainer) As String
        Dim cronExpression As String = ""
        Dim parAddComma As Boolean = False

        ' An inactive configuration ("N") returns an empty expression.
        If parConfiguracoes.FieldByName("inAtiva").AsString = "N" Then
            Return ""
        End If

        cronExpression = cronExpression & " " & Mid(parConfiguracoes.FieldByName("dtHorario").AsString, 15, 2) 'Minutos
        cronExpression = cronExpression & " " & Mid(parConfiguracoes.FieldByName("dtHorario").AsString, 12, 2) 'Horas

        cronExpression = cronExpression & " " & "* *" 'Dias do mes

        cronExpression = cronExpression & funGetStringCronExpressionDay("MON", parAddComma, parConfiguracoes.FieldByName("inAtiva_Segunda").AsString) 'SEGUNDA
        cronExpression = cronExpression & funGetStringCronExpressionDay("TUE", parAddComma, parConfiguracoes.FieldByName("inAtiva_Terca").AsString) 'TERCA
        cronExpression = cronExpression & funGetStringCronExpressionDay("WED", parAddComma, parConfiguracoes.FieldByName("inAtiva_Quarta").AsString) 'QUARTA
        cronExpression = cronExpression & funGetStringCronExpressionDay("THU", parAddComma, parConfiguracoes.FieldByName("inAtiva_Quinta").AsString) 'QUINTA
        cronExpression = cronExpression & funGetStringCronExpressionDay("FRI", parAddComma, parConfiguracoes.FieldByName("inAtiva_Sexta").AsString) 'SEXTA
        cronExpression = cronExpression & funGetStringCronExpressionDay("SAT", parAddComma, parConfiguracoes.FieldByName("inAtiva_Sabado").AsString) 'SABADO
        cronExpression = cronExpression & funGetStringCronExpressionDay("SUN", parAddComma, parConfiguracoes.FieldByName("inAtiva_Domingo").AsString) 'DOMINGO

        Return cronExpression
    End Function

    ''' <summary>
    ''' Returns the day prefixed by a space for the first checked day and by a comma for later ones.
    ''' parAddComma is ByRef and carries the state across the seven calls. Only "S" counts as
    ''' checked.
    ''' </summary>
    Private Function funGetStringCronExpressionDay(parWeekDay As String, ByRef parAddComma As Boolean, parChecked As String) As String
        funGetStringCronExpressionDay = ""
        If parChecked = "S" Then
            If parAddComma Then
                funGetStringCronExpressionDay = ","
            Else
                funGetStringCronExpressionDay = " "
            End If
            funGetStringCronExpressionDay = funGetStringCronExpressionDay & parWeekDay
            parAddComma = True
        End If

    End Function

    ''' <summary>
    ''' Returns the validated ODBC path for the exercise, or "" when validation fails.
    ''' </summary>
    Private Function funGetCaminhoODBCValido(parExercicio As Short) As String
        Dim caminhoODBC As String = ""

        funGetCaminhoODBCValido = ""
        If funValidaCaminhosIntegracaoExercicios(False, caminhoODBC, parExercicio) Then
            funGetCaminhoODBCValido = caminhoODBC
        End If

    End Function

    ''' <summary>
    ''' Returns a parenthesized, comma-separated list of unit codes. The list has the units mapped
    ''' to parCdUG (or to the group) in the previous exercise, followed by the current codes
    ''' themselves. For example, parCdUG 10 mapped from 7 gives "(7, 10)". UNION ALL keeps
    ''' duplicates, so 10 mapped from 10 gives "(10, 10)". The function returns "" when the query
    ''' fails to open or an exception occurs.
    ''' </summary>
    Public Function fugRetornaUGExercicioAnterior(parCdUG As Integer, parGrupoUG As String) As String
        Dim snpExercicios As DAORecordset
        Dim lstGrupoUG As String = ""
        Dim mensagem As String = ""

        fugRetornaUGExercicioAnterior = ""

        Try
            mensagem = "SELECT cdUnidadeGestoraDE cdUnidadeGestora " & _
                        "FROM " & glbPrefixoPPA & "PPA.dbo.PPADEPARAUnidadeGestora "

            If parGrupoUG = "" Then
                mensagem = mensagem & "WHERE cdUnidadeGestoraPARA = " & parCdUG
            Else
                ' parGrupoUG is inserted right after IN, so it must already be a parenthesized
                ' list such as the one this function returns.
                mensagem = mensagem & "WHERE cdUnidadeGestoraPARA IN " & parGrupoUG
            End If

            ' The mapping rows are limited to the exercise before glbExercicio, for example 2023
            ' to 2022.
            mensagem = mensagem & "      AND dtExercicio = " & (glbExercicio - 1)

            mensagem = mensagem & " UNION ALL " & _
                       "SELECT cdUnidadeGestora " & _
                       "FROM UnidadeGestora A "

            If parGrupoUG = "" Then
                mensagem = mensagem & "WHERE cdUnidadeGestora = " & parCdUG
            Else
                mensagem = mensagem & "WHERE cdUnidadeGestora IN " & parGrupoUG
            End If


            If Not supCreateRecordset(mensagem, _
                                  enuTipoPesquisa.Padrao, _
                                  Nothing, _
                                  glbDatabaseMvtoODBC, _
                                  TipoRecordset.Leitura, _
                                  glbPlataforma, _
                                  snpExercicios) Then Exit Function

            Do While Not snpExercicios.EOF
                ' A separator goes before every value except the first.
                If Trim(lstGrupoUG) <> "" Then
                    lstGrupoUG = lstGrupoUG & ", "
                End If
                lstGrupoUG = lstGrupoUG & snpExercicios("cdUnidadeGestora").Value

                Call snpExercicios.MoveNext()
            Loop
            Call snpExercicios.Close()

            ' With no rows, the result is "()".
            lstGrupoUG = "(" & lstGrupoUG & ")"

            Return lstGrupoUG
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally

        End Try
    End Function

End Module
