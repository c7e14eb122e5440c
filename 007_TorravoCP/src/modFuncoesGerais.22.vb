Imports System.Reflection
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Module modFuncoesGerais


    Public Function fugMontacdAcaoCC_TCE(parcdDestino As Short, parcdProjetoAtividade As String, parcdSubProjetoSubAtividade As Integer, parnrEmpenho As String, parDtAnoEmissao As Short) As String
        Dim resultado As String = ""

        Try

            ' When all three codes are zero the function exits before assigning its result, so the
            ' caller gets Nothing rather than a code.
            If parcdDestino = 0 And parcdProjetoAtividade = "0" And parcdSubProjetoSubAtividade = 0 Then GoTo Saida

            resultado = Space(1)
            'Se tem empenho e a data de emissão é de um ano anterior, entao é RAP
            'então o Cd será o PACRAP (Orcamentação -  Sub-Projeto/Sub-Atividade) com 7 posições.
            If parDtAnoEmissao > 0 Then
                ' A positive commitment number with an emission year before the movement date's
                ' year marks a prior-year commitment. The project/activity code alone is then
                ' left-padded with zeros to 7 characters, so "123" becomes "0000123".
                If Val(parnrEmpenho) > 0 And parDtAnoEmissao < Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) Then
                    resultado = VB6Methods.String6(7 - VB6Methods.Len6(parcdProjetoAtividade), "0") & parcdProjetoAtividade
                Else
                    ' Destination, project/activity and sub-project are each written in fixed
                    ' width. For example, 1, "12" and 5 give "1" & "012" & "005" = "1012005".
                    resultado = VB6Methods.Format6(parcdDestino, "0", 0, 0) & VB6Methods.Format6(parcdProjetoAtividade, "000", 0, 0) & VB6Methods.Format6(parcdSubProjetoSubAtividade, "000", 0, 0)
                End If
            Else
                ' Also used when no emission year is given (zero or negative).
                resultado = VB6Methods.Format6(parcdDestino, "0", 0, 0) & VB6Methods.Format6(parcdProjetoAtividade, "000", 0, 0) & VB6Methods.Format6(parcdSubProjetoSubAtividade, "000", 0, 0)
            End If

            fugMontacdAcaoCC_TCE = resultado

        Catch ex As Exception
            ' Any failure shows the message and leaves the result unassigned.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
Saida:
    End Function
    ''' <summary>
    '''   Retorna se existe algum arquivo de integração com o GARMETIX GP que está pendente de atualização
    ''' </summary>
    ''' <param name="parMes"></param>
    ''' <param name="parcdUnidadeGestora"></param>
    ''' <param name="parMensagemErro">Retorna nessa variável a mensagem de erro</param>
    ''' <returns>Retorna se existe algum arquivo de integração com o GARMETIX GP que está pendente de atualização</returns>
    ''' <remarks></remarks>
    Public Function funExisteArquivoIntegracaoGPPendente(parMes As Short, parcdUnidadeGestora As Short, ByRef parMensagemErro As String) As Boolean

        Dim lngSQL As String
        Dim rstDados As DAORecordset

        ' TOP 1 1 only tests whether a row exists.
        lngSQL = " SELECT TOP 1 1"
        lngSQL = lngSQL & "   FROM MovimentoIntegracaoGP A"
        lngSQL = lngSQL & "  WHERE idAtualizacao = 0"

        ' A month of 0 searches all months.
        If parMes > 0 Then
            lngSQL = lngSQL & " AND Month(dtMovimento) = " & parMes
        End If

        ' A unit below 0 searches all units, while 0 filters on unit 0.
        If parcdUnidadeGestora >= 0 Then
            lngSQL = lngSQL & " AND cdUnidadeGestora = " & parcdUnidadeGestora
        End If

        ' A row with idAtualizacao = 0 counts only when another row for the same date and unit has
        ' a different idAtualizacao, that is, when part of that movement was applied and part was
        ' not.
        lngSQL = lngSQL & "    AND EXISTS (SELECT 1 FROM MovimentoIntegracaoGP B WHERE A.dtMovimento = B.dtMovimento AND A.cdUnidadeGestora = B.cdUnidadeGestora AND A.idAtualizacao <> B.idAtualizacao)"

        ' A failed query is reported as pending, but parMensagemErro is left as the caller passed
        ' it.
        If Not supCreateRecordset(lngSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.DaoUseClientBatch, glbPlataforma, rstDados) Then
            funExisteArquivoIntegracaoGPPendente = True
            Exit Function
        End If

        With rstDados

            ' The message is set only here. With no rows the function returns False.
            If Not .EOF Then
                parMensagemErro = "Existe um arquivo do GARMETIX GP que foi atualizado parcialmente." & vbCrLf & vbCrLf & _
                                      "Acesse a tela de Atualização de Lançamentos do GARMETIX GP (CP / Integrações /  GARMETIX GP - Gestão de Pessoal) e conclua a atualização do mesmo."
                funExisteArquivoIntegracaoGPPendente = True
            End If

            .Close()
        End With

    End Function
    Public Function fugBuscaContaNivel(parNivel As String, Optional parTipoEncerramento As Integer = -1, Optional parBuscaContraPartida As Boolean = False) As Integer
        Dim strSQL As String
        strSQL = " Select idTipoConta, cdEncerramento,cdContaContabil  From DataView_Conta_Contabil "
        Dim rstDados As New clsContainer
        Dim contaUnica As Integer
        Dim strWhere As String = ""

        If Not parBuscaContraPartida Then
            strSQL += " Where cdNivelContabil like '" & Replace(parNivel, "'", "''") & "%'"
        Else
            ' The inner subquery must match a single account at exactly this level. Child accounts
            ' are read from the PPA database named by glbPrefixoPPA.
            strSQL += " Where cdContaContabil in(Select HPC.cdContaContabil from " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC where HPC.cdContaContabilpai = ( select cdContaContabil from dataview_COnta_Contabil where cdNivelContabil = '" & Replace(parNivel, "'", "''") & "') )"
        End If

        CarregaSQL_Mvto(strSQL, rstDados, False)
        ' -2 means no account matched. 0 is what the caller gets when the user closes the picker
        ' without choosing.
        If rstDados.Count = 0 Then
            Return -2
        End If

        Dim frmConsulta As New clsConsulta
        ' Only the first row decides. The query has no ORDER BY, so with several matches the row
        ' used is whatever the view returns first.
        If rstDados.FieldByName("idTipoConta").AsString = "S" Then
            'Se a conta principal for Sintética caso exista apenas uma Analítica será retornada.
            If fugContaAnaliticaUnica(contaUnica, rstDados.FieldByName("cdContaContabil").AsInteger) Then
                fugBuscaContaNivel = contaUnica
            Else
                'Se for maior que ZERO significa que consultou e não escolheu caso seja igual a ZERO significa que não achou.
                If contaUnica = 0 Then
                    ' With no analytic child, the synthetic account itself is returned.
                    fugBuscaContaNivel = rstDados.FieldByName("cdContaContabil").AsInteger
                Else
                    With frmConsulta
                        .Tipo = enuTipoConsulta.PlanoContas
                        ' This caption choice is the only use of parTipoEncerramento.
                        If parTipoEncerramento = -1 Then
                            .Caption = "Seleção de Conta de Superávit/Déficit do Exercício"
                        Else
                            .Caption = "Seleção de Conta Contábil Analítica"
                        End If
                        .MostraCodigoReduzido = True
                        ' The picker shows accounts valid on the last day of the fiscal year.
                        .DataVigencia = VB6Methods.CDate6("31/12/" & glbExercicio)
                        .PermiteSelecionarNivelSuperior = False
                        .SelecaoMultipla = False
                        If Not parBuscaContraPartida Then
                            strWhere = " cdNivelContabil like '" & Replace(parNivel, "'", "''") & "%'"
                        Else
                            strWhere = " PPAPlano.cdContaContabil in(Select HPC.cdContaContabil from " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC where HPC.cdContaContabilpai = ( select cdContaContabil from PPAPlanoConta where cdNivelContabil = '" & Replace(parNivel, "'", "''") & "') )"
                        End If
                        .Where = strWhere
                        ' When the user cancels, the function keeps its default of 0.
                        If .Consultar(0) = True Then
                            fugBuscaContaNivel = .Registros.FieldByName("cdContaContabil").AsInteger
                        End If
                    End With
                End If
            End If
        Else
            fugBuscaContaNivel = rstDados.FieldByName("cdContaContabil").AsInteger
        End If

    End Function
    Public Function fugContaAnaliticaUnica(ByRef parContaUnica As Integer, parContaPai As Integer) As Boolean
        Dim strSelect As New AutoStringBuilder
        Dim rstDados As New clsContainer

        ' Children of parContaPai, excluding the parent itself, limited to analytic accounts with
        ' idSituacao 0 in the plan version valid on 1 January of glbExercicio.
        strSelect = "  SELECT hpc.cdContaContabil                                                                              " &
                    " FROM   DATAVIEW_CONTA_CONTABIL CCTS					  " &
                    "        INNER JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA HPC  " &
                    "                ON CCTS.cdContaContabil = HPC.cdContaContabil						  " &
                    " WHERE  1 = 1																		  " &
                    String.Format("        AND hpc.cdContaContabil <> {0}											  ", parContaPai) &
                    String.Format("        AND hpc.cdContaContabilPai = {0}											  ", parContaPai) &
                    String.Format("        AND idPlanoContaVigencia = {0}													  ", modPlanoConta.fugBuscaVigenciaPlanoConta(New Date(glbExercicio, 1, 1))) &
                    "         AND idTipoConta = 'A'														  " &
                    "         AND idSituacao = 0															  "

        fugContaAnaliticaUnica = False
        CarregaSQL_Mvto(strSelect, rstDados, False)
        ' Exactly one child gives its code. Otherwise parContaUnica receives the row count.
        If rstDados.Count = 1 Then
            parContaUnica = rstDados.FieldByName("cdContaContabil").AsInteger
            fugContaAnaliticaUnica = True
        Else
            parContaUnica = rstDados.Count
        End If

    End Function

    ''' <summary>
    ''' Verifica se existe pendência de atualização de dados gerais de Plano de Contas - ATENÇÃO: SOMENTE PODE SER UTILIZADO APARTIR DA MUDANÇA PARA 2015
    ''' </summary>
    ''' <returns>Retorna se existe pendência de atualização de dados gerais de Plano de Contas</returns>
    Public Function fugExistePendenciaAtualizacaoPlanoContas() As Boolean

        Dim arrListaArquivos() As String 'Lista de Arquivos no ZIP

        ' Without a client licence the function returns False.
        If Not fugLicencaUsoCliente() Then Exit Function

        ' From 2016 a pending row in the database returns True before the ZIP is opened.
        If glbExercicio >= 2016 Then
            'A validação pelo arquivo .ZIP só é válida até 2015. Pressupõe-se que o cliente não mantém pendências por tanto tempo.
            If funVerificaAtualizacaoPendenteDB("") Then Return True
        End If

        Dim strNomeArquivoZipProduto As String
        strNomeArquivoZipProduto = App6.Path & "\" & "AtualizaPRONIMCP.zip"
        ' Without the ZIP the result is False, so before 2016 nothing else is checked.
        If Not supArquivoExiste(strNomeArquivoZipProduto) Then
            fugExistePendenciaAtualizacaoPlanoContas = False
            Exit Function
        End If

        Dim objArquivoZip As New clsZIP
        objArquivoZip.Abre(strNomeArquivoZipProduto, enuModoAberturaZip.ForLeituraZipada)
        Dim l As Short
        Try
            arrListaArquivos = objArquivoZip.Lista
            ' The first valid entry ends the scan, and from 2016 it is first recorded as pending.
            ' The Finally block still closes the ZIP on that early exit.
            For l = 0 To VB6ArrayMethods.UBound6(arrListaArquivos, 1)

                If funArquivoValido(arrListaArquivos(l)) Then

                    If glbExercicio >= 2016 Then
                        'Em 2016 foi o primeiro ano que as Atualizações passaram a serem registradas e verificadas apenas via banco (antes era via validação pelo arquivo ZIP).
                        'A validação pelo arquivo .ZIP só é válida até 2015. Pressupõe-se que o cliente não mantém pendências por tanto tempo.
                        'grava na tabela para ver se existe pendencias
                        subDefineAtualizacaoPendente(arrListaArquivos(l))
                        'Deixado a validação por arquivo, pois os clientes de 2015 ainda necessitam re-verificar isso todos os dias.
                    End If

                    fugExistePendenciaAtualizacaoPlanoContas = True
                    Exit Function
                End If
            Next
        Finally
            objArquivoZip.Fecha()
            objArquivoZip = Nothing
        End Try

        fugExistePendenciaAtualizacaoPlanoContas = False

    End Function

    Public Function funArquivoValido(parnmArquivo As String, Optional parVerificaArquivoAtualizado As Boolean = True) As Boolean
        'Verifica se o arquivo passado como parâmetro é um arquivo de atualização válido para o exercício aberto
        If UCase(Mid(parnmArquivo, 4, 2)) <> UCase(glbUFPrefeitura) Then
            'Verifica se o arquivo é do estado da prefeitura aberta
            funArquivoValido = False
        Else
            ' Characters 11 to 14 hold the year. A name that is short or not numeric there gives 0
            ' and is accepted for any fiscal year.
            Dim intExercicioArquivo As Short = Val(Mid(parnmArquivo, 11, 4))

            'Verifica se é um arquivo em branco ou se o arquivo é do exercício aberto
            If intExercicioArquivo > 0 And Not (intExercicioArquivo = glbExercicio) Then
                funArquivoValido = False
            ElseIf parVerificaArquivoAtualizado Then
                ' A row marked 'N' does not block. The file stays valid until a row with
                ' inAtualizadoSucesso = 'S' exists for that exact name.
                funArquivoValido = Not supExisteSQL("SELECT TOP 1 1 FROM PPAArquivoAtualizado WHERE nmArquivo = " & funSQLAjustaString_SQLSemConversao(parnmArquivo) & " AND inAtualizadoSucesso = 'S'", 512, glbDataBasePAODBC) 'Verifica se foi atualizado
            Else
                funArquivoValido = True
            End If

        End If

    End Function
    ''' <summary>
    ''' Existem dois parâmetros possível para os objetos abaixo:<br/>
    ''' parMsg:
    ''' <para>1 - exibe a mensagem se não ver atualização pendente  </para> 
    ''' <para>2 - não exibe a mensagem se não ver atualização pendente</para> 
    ''' <para>3 - arquivos zip com quantidade de diretórios maior que 1.999 subpastas.</para> 
    ''' </summary>
    ''' <param name="parMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function funVerificaAtualizacaoPlanoContas(parMsg As Byte) As Boolean
        Dim arrListaArquivos() As String 'Lista de Arquivos no ZIP
        Dim strNomeArquivoZipProduto As String
        Dim mtdArquivoZip As New clsZIP
        Dim intCont As Short
        Dim intArquivo As Short
        Dim cd As New clsContainerDB 'VERIFICA CASO O ARQUIVO ZIP FOI ATUALIZADO MAS AGORA NÃO EXISTE MAIS NA PASTA
        Dim lngSQL As String = ""

        ' Without a client licence the function returns False.
        If Not fugLicencaUsoCliente() Then Exit Function

        funVerificaAtualizacaoPlanoContas = False

        ' Clears any earlier error, so the test below reacts only to errors raised after this
        ' point, including those from ChDrive and ChDir.
        Err.Number = 0
        ' From here on errors are skipped rather than raised. A failed step leaves its variables
        ' unchanged and execution goes on with the next line.
        On Error Resume Next
        intArquivo = VB6FileMethods.FreeFile6(0)
        ' This changes the process's current drive and directory to the application folder for the
        ' rest of the run.
        ChDrive(Left(App6.Path, 2))
        ChDir(App6.Path)
        ' The file is opened only to prove it exists. Any error here ends the function with False.
        VB6FileMethods.FileOpen6(intArquivo, App6.Path & "\" & "AtualizaPRONIMCP.zip", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number > 0 Then
            Exit Function
        Else
            VB6FileMethods.FileClose6(intArquivo)
        End If

        'Verifica se existe o arquivo de atualização de Plano de Contas e listas todos os arquivo zip na pasta
        strNomeArquivoZipProduto = App6.Path & "\" & "AtualizaPRONIMCP.zip"

        On Error Resume Next

        mtdArquivoZip.Abre(strNomeArquivoZipProduto, enuModoAberturaZip.ForLeituraZipada)

        '=========================================================================
        'Carregar os arquivos dentro do ZIP
        Dim arrZIP() As String = mtdArquivoZip.Lista
        '=========================================================================

        mtdArquivoZip.Fecha()
        mtdArquivoZip = Nothing

        'carrega a pendencia no banco para posterior analise
        If glbExercicio >= 2016 Then
            cd.Inicializar("PPAArquivoAtualizado", enuBancoFinanceira.prefeitura, TipoParametro.DaoUseClientBatch)

            ' Loads the fiscal year's unsuccessful rows. The loop below drops every entry still
            ' valid in the ZIP, so the cleanup loop only handles rows whose file was not found
            ' valid there.
            cd.CarregaTodosRegistrosTabela("SELECT * FROM PPAArquivoAtualizado WHERE YEAR(dtInicial) = " & glbExercicio & " AND inAtualizadoSucesso = 'N'", False, False)

        End If

        'Chamado 54963 - O sistema permite que o usuário leve adiante atualizações que são mais antigas do que a versão do sistema
        For intCont = 0 To VB6ArrayMethods.UBound6(arrZIP, 1)

            'Verifica se o arquivo é válido; se é do estado da prefeitura aberta e se é do exercício aberto; ou se quer um arquivo para excluir em branco.
            If funArquivoValido(arrZIP(intCont)) Then
                funVerificaAtualizacaoPlanoContas = True

                If glbExercicio >= 2016 Then
                    'FREQUENTEMENTE O USUÁRIO DELETA O ARQUIVO PARA NÃO PRECISAR ATUALIZAR, ENTÃO NÃO EXISTE VERIFICAÇÃO DE PENDÊNCIA NO BANCO DE ARQUIVO ATUALIZADO COM SUCESSO.
                    subDefineAtualizacaoPendente(arrZIP(intCont))

                    'VAI RECHECAR SE EXISTE E FOR NÃO MOSTRAR MAIS A MENSAGEM AO USUÁRIO DAQUI PRA FRENTE
                    If cd.Data.Locate("nmArquivo", arrZIP(intCont)) Then cd.Data.Delete()
                End If

                ' With parMsg 2 the flag is cleared after every valid file, so in that mode the
                ' loop never leaves it True.
                If parMsg = 2 Then funVerificaAtualizacaoPlanoContas = False
            End If
        Next

        'Somente após 2016
        If glbExercicio >= 2016 Then

            If cd.Data.Count > 0 Then

                cd.Data.MoveFirst()

                Do While Not cd.Data.EOF

                    ' Names are compared as text. Any record of the same year whose name sorts
                    ' after this pending one, successful or not, makes this one count as
                    ' superseded, and it is deleted below.
                    lngSQL = "SELECT 1 FROM PPAArquivoAtualizado WHERE nmArquivo > " & funSQLAjustaString_SQLSemConversao(cd("nmArquivo").AsString) & " AND YEAR(dtInicial) = " & glbExercicio 'Um arquivo inferior pois temos 2 arquivos de atualização de 2018

                    If supExisteSQL(lngSQL, 512, glbDataBasePAODBC) Then
                        'REMOVERÁ OS ARQUIVOS ATUALIZADO COM O INDICADOR DE NÃO VERIFICADO OU ARQUIVOS NÃO ATUALIZADO CUJA DATA INICIAL É INFERIOR DE ARQUIVOS ATUALIZADO A DATA DO SISTEMA.
                        lngSQL = "DELETE FROM PPAArquivoAtualizado WHERE nmArquivo = " & funSQLAjustaString_SQLSemConversao(cd("nmArquivo").AsString) & " AND YEAR(dtInicial) = " & glbExercicio 'Um arquivo inferior pois temos 2 arquivos de atualização de 2018
                        ' A failed delete returns False at once, which skips both messages and the
                        ' database recheck.
                        If Not supExecutaSQL(lngSQL, 0, glbDataBasePAODBC) Then Return False
                    End If

                    cd.Data.MoveNext()

                Loop

            End If
            'Destroi o objeto criado
            cd = Nothing
        End If

        If parMsg = 2 And Not funVerificaAtualizacaoPlanoContas Then supSMsgBox(MSG_2, vbExclamation)

        'Neste momento há a possibilidade que o usuário no primeiro acesso, onde checamas pela primeira vez os arquivos zip,
        'altera a data do sistema para 2015, validando os zip posteriores, mas já retorna como True, pois verificou pelo zip,
        'Fazemos uma terceira busca exclusivamente pelo banco do modo que todo mundo vê, independente da data e então analisar por esta.
        'Melhorias? Caso futuramente seja necessário ao invés de usar o data do sistema, usar a data de validade da vigência, substitua o glbExercicio

        If glbExercicio >= 2016 Then
            ' From 2016 the result built from the ZIP is replaced by the database check, so a
            ' pending row whose file is no longer in the ZIP still counts.
            funVerificaAtualizacaoPlanoContas = funVerificaAtualizacaoPendenteDB("")
            If funVerificaAtualizacaoPlanoContas Then
                If parMsg = 2 Then supSMsgBox(MSG_2, vbExclamation)
            End If
        End If

    End Function

    Public Function funVerificaAtualizacaoPendenteDB(parnmArquivo As String) As Boolean
        Dim strSQL As String = "" 'VERIFICA CASO O ARQUIVO ZIP FOI ATUALIZADO MAS AGORA NÃO EXISTE MAIS NA PASTA

        strSQL = strSQL & "SELECT TOP 1 1 from PPAArquivoAtualizado "
        ' The year is taken from dtInicial only.
        strSQL = strSQL & "where YEAR(dtInicial) = " & glbExercicio

        ' A blank or all-space name checks the whole fiscal year instead of one file.
        If Trim(parnmArquivo) <> "" Then
            strSQL = strSQL & " AND nmArquivo = " & funSQLAjustaString_SQLSemConversao(parnmArquivo)
        End If

        strSQL = strSQL & "  and inAtualizadoSucesso = 'N'"

        Return supExisteSQL(strSQL, 512, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' 30/12/1899 is the zero date and means "not given". dtInicial then becomes 1 January and
    ''' dtFinal 31 December of glbExercicio.
    ''' </summary>
    Public Sub subDefineAtualizacaoPendente(parnmArquivo As String, Optional pardtInicial As Date = #12/30/1899#, Optional pardtFinal As Date = #12/30/1899#)

        On Error GoTo TrataErro
        Dim cd As New clsContainerDB

        'Evita repetições de dados
        If funVerificaAtualizacaoPendenteDB(parnmArquivo) Then Exit Sub

        cd.Inicializar("PPAArquivoAtualizado", enuBancoFinanceira.prefeitura, TipoParametro.DaoUseClientBatch)
        cd.Servico = enumContainerDBServico.enuUpdateInsert
        cd.CamposChave = "nmArquivo"
        cd.CamposSomenteParaInsert = "inReprocessado,cdUsuario,nmUsuario"

        cd("nmArquivo").AsString = parnmArquivo
        cd("dsArquivo").AsString = "Atualização pendente para o exercício de " & glbExercicio
        cd("dsObservacao").AsString = cd("dsArquivo").AsString

        cd("dtInicial").AsDate = If(pardtInicial <= #12/30/1899#, VB6Methods.CDate6("01/01/" & glbExercicio), pardtInicial)
        cd("dtFinal").AsDate = If(pardtFinal <= #12/30/1899#, VB6Methods.CDate6("31/12/" & glbExercicio), pardtFinal)
        cd("cdUsuario").AsInteger = glbCdUsuario
        cd("nmUsuario").AsString = glbnmUsuario

        cd("inAtualizadoSucesso").AsString = "N"
        cd("inReprocessado").AsString = "N"

        ' A failed Executar goes to the same handler as a raised error and shows a message instead
        ' of raising.
        If Not cd.Executar() Then GoTo TrataErro

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbExclamation)

    End Sub

    ''' <summary>
    ''' Valida a existencia de pasta com versoes de produtos (cpodbc.ini) especificos por exercicio.
    ''' </summary>
    ''' <param name="parExibirMsgErro">Exibe mensagem de erro caso nao exista produtos na pasta de exercicio.</param>
    ''' <returns>TRUE - Caso exista produtos na pasta.  </returns>
    Public Function funValidaCaminhosIntegracaoExercicios(parExibirMsgErro As Boolean, ByRef parMsgReturn As String, Optional parExercicio As Short = 0) As Boolean

        Dim strSQL As String = ""
        Dim rstCaminhos As DAORecordset
        Dim exercicio As String = ""
        Try

            exercicio = ""

            'Se estiver chamando essa função para recuperar todos os exercícios
            If parExercicio = 0 Then
                funValidaCaminhosIntegracaoExercicios = True
            Else
                funValidaCaminhosIntegracaoExercicios = False
            End If

            strSQL = "SELECT * FROM DiretorioBases "

            If parExercicio > 0 Then
                strSQL &= " WHERE dtExercicio = " & parExercicio
            End If

            strSQL &= " order by dtExercicio"

            ' New Boolean is False, so this means the recordset was created. If it was not, the
            ' initial result stands and parMsgReturn is untouched.
            If supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DaoUseClientBatch, glbPlataforma, rstCaminhos) <> New Boolean Then
                Do While Not rstCaminhos.EOF
                    If VB6Methods.Dir6(rstCaminhos("dsDiretorio").Value & "\cpodbc.ini", FileAttribute.Normal) = "" Then


                        'Caso a funcao esteja chamando apenas para um exercicio, retorna que nao eh valido (pois o anterior ja validou o arquivo)
                        If parExercicio > 0 Then
                            funValidaCaminhosIntegracaoExercicios = False
                            parMsgReturn = ""
                            rstCaminhos.Close()
                            Exit Function
                        Else
                            If parExibirMsgErro Then
                                If exercicio <> "" Then
                                    exercicio &= ", "
                                End If
                                exercicio &= rstCaminhos("dtExercicio").Value
                                funValidaCaminhosIntegracaoExercicios = False
                            Else
                                funValidaCaminhosIntegracaoExercicios = False

                                If exercicio <> "" Then
                                    exercicio &= ", "
                                End If

                                exercicio &= rstCaminhos("dtExercicio").Value
                            End If
                        End If

                    Else
                        'Caso a funcao esteja chamando apenas para um exercicio, retorna que eh valido
                        If parExercicio > 0 Then
                            funValidaCaminhosIntegracaoExercicios = True
                            ' In single-year mode parMsgReturn carries the full path of the
                            ' cpodbc.ini found, not a message. On failure it is left empty.
                            parMsgReturn = rstCaminhos("dsDiretorio").Value & "\cpodbc.ini"
                            rstCaminhos.Close()
                            Exit Function
                        Else

                            If exercicio <> "" Then
                                exercicio &= ", "
                            End If
                            exercicio &= rstCaminhos("dtExercicio").Value

                        End If

                    End If

                    rstCaminhos.MoveNext()
                Loop

                rstCaminhos.Close()

                parMsgReturn = ""

                If Not funValidaCaminhosIntegracaoExercicios Then
                    If parExibirMsgErro Then
                        ' The plural test counts characters. One four-digit year has length 4 and
                        ' reads singular, while any comma-separated list is longer and reads
                        ' plural.
                        supSMsgBox("O caminho informado para " & If(VB6Methods.Len6(exercicio) > 4, "os exercícios ", "o exercício ") & exercicio & " não " & If(VB6Methods.Len6(exercicio) > 4, "são válidos", "é válido") & ". Favor efetuar a manutenção nos Parâmetros de Integração (PL/Utilitários/Parâmetros/Integração de exercícios).", vbInformation)
                    Else
                        parMsgReturn = "O caminho informado para " & If(VB6Methods.Len6(exercicio) > 4, "os exercícios ", "o exercício ") & exercicio & " não " & If(VB6Methods.Len6(exercicio) > 4, "são válidos", "é válido") & ". Favor efetuar a manutenção nos Parâmetros de Integração (PL/Utilitários/Parâmetros/Integração de exercícios)."
                    End If
                End If

            End If

            Exit Function

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbExclamation)
        End Try
    End Function

    Public Function funBuscaDadosOperador(parcdTipo As Byte, parCdCodigo As Short, parMensagem As Boolean) As String
        Dim STSQL As String

        funBuscaDadosOperador = ""
        STSQL = "SELECT nmUsuario, nmCompletoUsuario, nrMatricula, nrCPFCGC FROM Usuario "
        STSQL = STSQL & " WHERE cdUsuario = " & parCdCodigo

        ' With any other SISTEMA_ENTRADA no query runs here, and glbSnapShot is read as it stands.
        If SISTEMA_ENTRADA = "CPcetil" Then
            If Not supCreateRecordset(STSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.DaoUseClientBatch, glbPlataforma) Then
                Exit Function
            End If
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            If Not supCreateRecordset(STSQL, 0, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.DaoUseClientBatch, glbPlataforma) Then
                Exit Function
            End If
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            If Not supCreateRecordset(STSQL, 0, glbDataBaseOR, glbDataBaseORODBC, TipoRecordset.DaoUseClientBatch, glbPlataforma) Then
                Exit Function
            End If
        End If

        With glbSnapShot
            If .EOF Then
                If parMensagem Then supSMsgBox("M2622 - Usuário não cadastrado!", vbExclamation)
                ' An unknown user returns a single space, while a failed query returns an empty
                ' string. A parcdTipo outside 1 to 4 also returns an empty string.
                funBuscaDadosOperador = " "
                .Close()
            Else
                If parcdTipo = 1 Then funBuscaDadosOperador = .Item("nmUsuario").Value
                If parcdTipo = 2 Then funBuscaDadosOperador = .Item("NmCompletoUsuario").Value
                If parcdTipo = 3 Then funBuscaDadosOperador = .Item("NrMatricula").Value
                If parcdTipo = 4 Then funBuscaDadosOperador = .Item("NrCPFCGC").Value
                .Close()
            End If
        End With

    End Function
    ''' <summary>
    ''' Função utilizada nas PWs para buscar a categoria econômica completa, exemplo: 4.1.2.4.1.99
    ''' O sistema, em cada tabela, guarda apenas alguns niveis da categoria, no caso ele grava apenas: 4.1.2.4 e 1.99 nas tabelas correspondentes
    ''' </summary>
    ''' <param name="parCatEconomica"></param>
    ''' <returns></returns>
    Public Function funBuscaCatEconomicaCompleta(parCatEconomica As String, parMensagem As Short, Optional ByRef parDtVigencia As Date = #12/30/1899#) As String

        Dim strNatureza As String = ""

        funBuscaCatEconomicaCompleta = ""

        Try
            ' parDtVigencia is ByRef, so the caller's variable receives 31 December of
            ' glbExercicio when it was left at the default.
            If parDtVigencia <= #12/30/1899# Then
                parDtVigencia = VB6Methods.CDate6("31/12/" & glbExercicio)
            End If

            'Verifica se é Receita para utilizar as funções certas
            If funRetornaNivel(parCatEconomica, 1) = 1 Or funRetornaNivel(parCatEconomica, 1) = 2 Or funRetornaNivel(parCatEconomica, 1) = 8 _
                Or funRetornaNivel(parCatEconomica, 1) = 7 And funRetornaNivel(parCatEconomica, 3) <> 90 And funRetornaNivel(parCatEconomica, 3) <> 99 _
                Or funRetornaNivel(parCatEconomica, 1) = 9 And funRetornaNivel(parCatEconomica, 2) <> 9 And funRetornaNivel(parCatEconomica, 3) <> 99 _
                Or funRetornaNivel(parCatEconomica, 1) = 9 And funRetornaNivel(parCatEconomica, 2) = 9 And funRetornaNivel(parCatEconomica, 3) = 9 And funRetornaNivel(parCatEconomica, 4) = 0 Then

                strNatureza = modNaturezaReceita.fugRetornadsCatNaturezaReceita(parCatEconomica, parDtVigencia, False, 0)

            Else
                strNatureza = modNaturezaDespesa.fugRetornadsCatNaturezaDespesa(parCatEconomica, parDtVigencia)
            End If

            funBuscaCatEconomicaCompleta = strNatureza

            Exit Function

        Catch ex As Exception
            ' On error the message is shown and an empty string is returned.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        End Try
    End Function

End Module 'modFuncoesGerais
