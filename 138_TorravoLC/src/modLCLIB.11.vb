' Loads the application's global settings at startup or after an exercise change and stores them
' in module-level globals that the rest of the program reads. The single procedure reads the
' general parameter table, the client record and the integration settings for the CM and CP
' databases. When a linked database's version differs from this one, it checks whether the gap can
' be reconciled, and otherwise warns the user or shuts the application down. It then writes
' several per-year ParametrosGerais keys and query column labels, makes sure a year's
' CodigoAplicacao row with code 0 exists, and hands off to sugCarregaParametrosGlobais. Any failed
' query ends the load early, so globals not yet assigned keep their previous values.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports [AS].Comum
Imports SULibrary
Imports SUControls
Imports LC.Resources
Imports [AS].PainelProcesso
Imports [AS].GridPaginada
Imports Newtonsoft.Json
Imports System.IO
Imports VBLibrary

Partial Public Module modLCLIB


    ''' <summary>
    ''' parChamador lets the exercise-selection form skip the exercise lookup, because that form has
    ''' already set glbExercicio. CriticaVersaoCP set to False skips the CP release version check.
    ''' Exceptions are caught and shown as a translated message, so the caller gets no signal that
    ''' the load stopped partway.
    ''' </summary>
    Public Sub subCarregaParametrosGlobais(Optional ByVal parChamador As String = "", Optional CriticaVersaoCP As Boolean = True)

        ' The rscp recordsets read the CP database and the others read the local database.
        ' rscpMovtoLC and rscpMovtoCP are declared but never assigned here.
        Dim rscpConsulta As DAORecordset, rscpMovtoLC As DAORecordset
        Dim rscpMovtoCP As DAORecordset
        Dim rsConsulta As DAORecordset

        ' intExercicio and intCodigoAplicacao are declared but never assigned here.
        Dim intExercicio As Short, strAplicacao As String = ""
        Dim intCodigoAplicacao As String = ""
        Dim strsql As String = ""
        Dim strDescricao As String = ""
        ' Holds the divergence message built before the version comparison, so it is ready if the
        ' movement counts disagree.
        Dim parsNrVersaoConsultada As String = ""

        ' This one recordset variable is reused in turn for Parametros, IntegraParametrosLCCM,
        ' ParametrosIntegracaoLCCP and CodigoAplicacao, and each use is closed before the next.
        Dim rs As DAORecordset

        Try

            ' Each call replaces the previous parameter object, so values cached by an earlier
            ' load are dropped.
            glbParametrosGerais = New clsParametrosGerais
            ' This is assigned before InicializaParametros runs.
            glbParametrosGerais.NrDigitosObjPadrao = 5

            glbParametrosGerais.InicializaParametros()


            ' Upper-cased so the later "MG", "SC" and "PR" comparisons match regardless of how the
            ' state is stored.
            glbUF.Value = UCase(ProcuraEstadoPrefeitura())

            ' Val6 turns the parameter text into a number. The general pattern here is that a
            ' missing or non-numeric parameter becomes 0.
            glbdtAnoCorrente = VB6VariantMethods.Val6(glbParametrosGerais.RetornaValorParametro("dtano"))

            glbObrigaDigProcesso = VB6VariantMethods.Val6(glbParametrosGerais.RetornaValorParametro("inObrigaDigProcesso"))

            glbMascLocal = Trim(glbParametrosGerais.RetornaValorParametro("dsMascaraLocalizacao"))

            glbMascClasse = Trim(glbParametrosGerais.RetornaValorParametro("dsMascaraClassificacao"))

            glbMascClasseBens = Trim(glbParametrosGerais.RetornaValorParametro("dsMascaraClassificacaoBens"))

            glbMascClasseObras = Trim(glbParametrosGerais.RetornaValorParametro("dsMascaraClassificacaoObras"))

            '#####################################################################################################
            'Lotes de Producao Proximo:

            'GLBINFECHARAOGRAVAR
            glbinFecharaoGravar = Val(glbParametrosGerais.RetornaValorParametro("inFecharaoGravar"))
            'GLBINIMPRIMEAOGRAVAR
            glbinImprimeaoGravar = Val(glbParametrosGerais.RetornaValorParametro("inImprimeaoGravar"))
            'GLBINEXIGECRC ?
            glbinExigeCRC = Val(glbParametrosGerais.RetornaValorParametro("inExigeCRC"))

            ' As with the lines above, VB's Val returns 0 for an empty or non-numeric value, so an
            ' absent parameter turns the option off.
            glbinOutrosClassificados = Val(glbParametrosGerais.RetornaValorParametro("inOutrosClassificados"))

            '#####################################################################################################

            'VARIAVEL GLOBAL QUE INDICA O NIVEL DA CLASSIFICACAO DA NOTA DE EMPENHOS

            glbinNivelClassificacao = Val(glbParametrosGerais.RetornaValorParametro("inNivelClassificacao"))

            ' Read as numeric flags, like the settings above.
            glbPortaria35 = Val(glbParametrosGerais.RetornaValorParametro("idPortaria35"))

            glbPortaria42 = Val(glbParametrosGerais.RetornaValorParametro("idPortaria42"))

            ' The exercise must be settled before the CP block below, because that block filters
            ' ParametrosIntegracaoLCCP by glbExercicio.
            If (parChamador <> "frmSelecaoExercicioFiscal") Then

                ' A command-line year takes priority over the stored parameter.
                If InStr(VB.Command(), "@") > 0 Then

                    ' Takes the four characters right after the first "@". For a command line
                    ' ending in "@" plus four digits, those digits become the exercise, while
                    ' non-numeric text there makes CShort throw and the load ends in the catch
                    ' block.
                    glbExercicio = CShort(Mid(VB.Command(), InStr(VB.Command(), "@") + 1, 4))

                Else
                    glbExercicio = Val(glbParametrosGerais.RetornaValorParametro("Exercicio"))

                End If

                ' The status bar exists only when the main MDI form has been created, so startup
                ' code that runs before it skips the label update.
                If Not glbGenericas.MDI Is Nothing Then
                    glbGenericas.MDI.Controls6("stbMDI").Panels("Exercicio").Text = "Exercício: " & glbExercicio
                End If

            End If

            glbInProdutoFinalidade = Val(glbParametrosGerais.RetornaValorParametro("inUtilizaProdutoFinalidade"))

            glbInPermiteClassifDif = Val(glbParametrosGerais.RetornaValorParametro("inPermiteClassificacaoDiferente"))

            glbInPermiteControlarValReq = Val(glbParametrosGerais.RetornaValorParametro("inPermiteControlarValorRequisicao"))

            glbGravaInstContratualSemPublicacao = Val(glbParametrosGerais.RetornaValorParametro("inGravaInstContratualSemPublicacao"))

            glbGravaInstContratualForaVigencia = Val(glbParametrosGerais.RetornaValorParametro("inGravaInstContratualForaVigencia"))

            glbTLIntegrado = Val(glbParametrosGerais.RetornaValorParametro("inUtilizacdOperacaoTL"))

            ' When inOrdemSistema is blank it is saved as 0. If that save fails, the load stops
            ' here, before the client data and integrations are read.
            If Trim(glbParametrosGerais.RetornaValorParametro("inOrdemSistema")) = "" Then

                If Not funGravaParametro("inOrdemSistema", 0) Then Exit Sub

            End If

            glbSQL = "SELECT * FROM Parametros"

            ' The record count argument is 0 for this query, while most of the later calls pass
            ' 512 or 128.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Optimistic, glbPlataforma, rs) Then Exit Sub

            ' Only the first row is read, and an empty table leaves the client name, expiry date
            ' and serial from any earlier load.
            If rs.RecordCount > 0 Then

                'Carrega nome do cliente de uso do sistema
                glbNomeCliente = rs("NmPrefeitura").Value

                'Carrega data de expiração do sistema
                glbDtExpiracao = rs("dtExpiracao").Value

                'Carrega o numero de série do cliente
                glbNrSerieCliente = rs("nrSerie").Value

            End If

            rs.Close()

            ' Resets the CM integration state before reading its configuration, so a base without
            ' CM integration ends with 0 and an empty path instead of values from a previous load.
            glbInIntegradoCM = 0
            glbdsCaminhoCM = ""

            If glbUF.Value = "MG" Then 'Caso seja MG testa acoplamento
                supVerificaAcoplamento_IAMG()
            End If

            ' Each state flag is set explicitly on both branches, so reloading for another state
            ' clears it.
            If glbUF.Value = "SC" Then
                glbInFENRETEC = True
            Else
                glbInFENRETEC = False
            End If


            If glbUF.Value = "PR" Then
                glbInSIMAMPR = True
            Else
                glbInSIMAMPR = False
            End If


            '>>>>>>>>>>> inicio da parte de integração com o cm
            glbSQL = "SELECT * FROM IntegraParametrosLCCM"

            ' A configuration row counts as active CM integration only when idIntegracao is 2.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Optimistic, glbPlataforma, rs) Then Exit Sub

            If rs.RecordCount > 0 Then

                If rs("idIntegracao").Value = 2 Then
                    ' The -1 follows VB's numeric True convention, which the CInt tests later in
                    ' this procedure also rely on.
                    glbInIntegradoCM = -1
                    glbdsCaminhoCM = rs("dsCaminho").Value

                    ' If the linked CM database cannot be opened, the whole application closes
                    ' instead of running without it.
                    If Not funAbreBancoCMcetil(glbdsCaminhoCM) Then
                        'aborta a execução se não foi possivel abrir a base de dados da prefeitura para integração.
                        VB6Methods.ApplicationExit6()
                        Exit Sub
                    End If

                    glbSQL = "SELECT * FROM IntegraParametrosLCCM"

                    ' No output recordset is passed, and the block below reads the CM-side row
                    ' through glbSnapShot, while rs still holds the local row.
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.Optimistic, glbPlataformaCM) Then Exit Sub

                    With rs

                        With glbSnapShot

                            ' An empty CM table skips the version comparison entirely.
                            If Not glbSnapShot.EOF Then

                                If (rs("nrVersao").Value <> glbSnapShot("nrVersao").Value) Then
                                    ' A gap of up to two versions in either direction is accepted
                                    ' and the stored version is overwritten with the CM value. For
                                    ' example, local 10 and CM 12 gives 2 and is accepted, while
                                    ' CM 13 gives 3 and produces the error message and exit.
                                    If ((glbSnapShot("nrVersao").Value - rs("nrVersao").Value <= 2) And (glbSnapShot("nrVersao").Value - rs("nrVersao").Value >= -2)) Then
                                        'atualiza a versao do CM para que ja fique com a versao da maior do sistema
                                        clsSQL.Executa($"UPDATE IntegraParametrosLCCM SET nrVersao = {glbSnapShot("nrVersao").Value}", 0)

                                    Else
                                        glbSQL = String.Format("Existe erro na versão do programa de integração do {0} - {1}", "GARMETIX CM", "GARMETIX LC")
                                        glbSQL = glbSQL & (Chr(13) & String.Format("Versão {0} = ", "GARMETIX LC") & rs("nrVersao").Value)
                                        glbSQL = glbSQL & (Chr(13) & String.Format("Versão {0} = ", "GARMETIX CM") & glbSnapShot("nrVersao").Value)
                                        glbSQL = glbSQL & vbCr & "Peça ao administrador dos sistemas para restaurar os Bancos de Dados !"
                                        supSMsgBox(glbSQL, MsgBoxStyle.Exclamation)

                                        ' Both recordsets are closed before ApplicationExit6, and
                                        ' the Exit Sub stops this procedure after it.
                                        glbSnapShot.Close()
                                        rs.Close()
                                        VB6Methods.ApplicationExit6()

                                        Exit Sub
                                    End If
                                End If

                            End If
                            glbSnapShot.Close()

                        End With '/glbsnapshot

                    End With 'rs
                End If
            End If
            rs.Close()
            '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<


            '>>>>>>>>>>> inicio da parte de integração com o CP

            glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
            ' Integration settings are kept per exercise, so each year can be integrated with CP
            ' or not.
            glbSQL = glbSQL & " WHERE dtAnoExercicio = " & CStr(glbExercicio)

            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Optimistic, glbPlataforma, rs) Then Exit Sub

            If rs.RecordCount > 0 Then

                If rs("idIntegracao").Value = 2 Then
                    glbinIntegradoCP = -1
                    ' Outside the desktop environment the CP path is built from the application
                    ' folder plus the exercise year, and the stored dsCaminho is ignored. In the
                    ' desktop environment dsCaminho is used as stored.
                    glbdsCaminhoCP = If(Not supAmbienteDesktop(), Path.Combine(supCaminhoAplicacao(), glbExercicio), rs("dsCaminho").Value)


                    If Not funAbreBancoDadosCP("LCcetil", glbExercicio) Then Exit Sub

                    glbSQL = "SELECT nrVersao FROM ParametrosIntegracaoLC"
                    ' The CP version row is read through glbSnapShot, while rs keeps the local
                    ' ParametrosIntegracaoLCCP row.
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Optimistic, glbPlataformaCP) Then
                        funFechaBanco(True, True)
                        Exit Sub
                    End If

                    parsNrVersaoConsultada = RetornaMensagemDivergenciaIntegracao("LC", "CP")
                    With rs
                        With glbSnapShot
                            ' A version mismatch is only accepted when both sides record the same
                            ' movements for the year. The reservation and order counts are
                            ' compared, local integration tables against the CP movement tables.
                            If (rs("nrVersao").Value <> glbSnapShot("nrVersao").Value) Then

                                glbSQL = "Select"
                                glbSQL = glbSQL & " (Select COUNT(*) LC FROM MOVIMENTOINTEGRACAOLCCP WHERE YEAR(dtMovimento) = " & glbExercicio & ") As LC_Reserva,"
                                glbSQL = glbSQL & " (Select COUNT(*) LC FROM MOVIMENTOINTEGRACAOPEDIDOLCCP WHERE YEAR(dtMovimento) = " & glbExercicio & ") As LC_PEDIDO"


                                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Optimistic, glbPlataforma, rsConsulta) Then

                                    funFechaBanco(True, True)
                                    Exit Sub
                                End If

                                glbSQL = "Select"
                                glbSQL = glbSQL & " (Select COUNT(*) CP FROM MOVIMENTOINTEGRACAOLC WHERE YEAR(dtMovimento) = " & glbExercicio & ") As CP_Reserva,"
                                glbSQL = glbSQL & " (Select COUNT(*) CP FROM MOVIMENTOINTEGRACAOPEDIDOLC WHERE YEAR(dtMovimento) = " & glbExercicio & ") As CP_PEDIDO"

                                If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDatabaseMvtoODBC, TipoRecordset.Optimistic, glbPlataformaCP, rscpConsulta) Then
                                    Exit Sub
                                End If

                                ' If both pairs of counts agree, no movement is left unmatched, so
                                ' the local version is set to CP's. Otherwise the user is warned.
                                If (rsConsulta("LC_Reserva").Value = rscpConsulta("CP_Reserva").Value) And (rsConsulta("LC_PEDIDO").Value = rscpConsulta("CP_PEDIDO").Value) Then
                                    glbSQL = "UPDATE ParametrosIntegracaoLCCP Set NRVERSAO = " & glbSnapShot("nrVersao").Value
                                    glbSQL = glbSQL & " WHERE dtAnoExercicio = " & CStr(glbExercicio)

                                    If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Pessimistic, glbPlataforma) Then

                                        funFechaBanco(True, True)
                                        Exit Sub

                                    End If

                                    ' Builds a remote log entry with both versions, the exercise
                                    ' and the client identity, and sends it as LC_INF_0001 before
                                    ' the container is released.
                                    Dim clsMensagem = New clsContainer
                                    clsMensagem.AddField("nrVersaoLC", enuContainerDataType.codCaracteres)
                                    clsMensagem.AddField("nrVersaoCP", enuContainerDataType.codCaracteres)
                                    clsMensagem.AddField("Exercicio", enuContainerDataType.codCaracteres)
                                    clsMensagem.AddField("nrSerie", enuContainerDataType.codCaracteresFixo)
                                    clsMensagem.AddField("Cliente", enuContainerDataType.codCaracteresFixo)
                                    clsMensagem.FieldByName("Exercicio").AsString = glbExercicio
                                    clsMensagem.FieldByName("nrVersaoLC").AsString = rs("nrVersao").Value
                                    clsMensagem.FieldByName("nrVersaoCP").AsString = glbSnapShot("nrVersao").Value
                                    clsMensagem.FieldByName("nrSerie").AsString = glbNrSerieCliente
                                    clsMensagem.FieldByName("Cliente").AsString = glbNomeCliente
                                    supLogRemoto("LC_INF_0001", clsMensagem)
                                    clsMensagem = Nothing

                                    ' The version adjustment is also written to the update log,
                                    ' and a failure there stops the load.
                                    If Not supLogAtualizacao("", "Ajuste NrVersao Integração LC x CP. Versão LC:" & rs("nrVersao").Value & " Versão CP:" & glbSnapShot("nrVersao").Value) Then
                                        Exit Sub
                                    End If
                                Else
                                    supSMsgBox(parsNrVersaoConsultada, MsgBoxStyle.Exclamation)
                                    ' When the counts disagree, only module 1 keeps running after
                                    ' the warning. Every other module closes its recordsets and
                                    ' the CP databases and then exits the application.
                                    If glbSistema.Modulo <> 1 Then
                                        glbSnapShot.Close()
                                        rs.Close()
                                        funFechaBanco(True, True)
                                        VB6Methods.ApplicationExit6()
                                        Exit Sub
                                    End If
                                End If
                                'Fecha RecordSet do CP
                                rscpConsulta.Close()
                                rsConsulta.Close()
                            End If

                            glbSnapShot.Close()
                            If CriticaVersaoCP Then
                                'Pega a versao do Banco do CP instalado pela prefeitura para testar integração
                                glbSQL = "SELECT nrVersao "
                                'Pega a versao do release a partir do Exercicio de 2013
                                If glbExercicio >= 2013 Then
                                    glbSQL = glbSQL & ",nrVersaoRelease "
                                End If
                                glbSQL = glbSQL & "FROM Parametros"
                                If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Optimistic, glbPlataformaCP) Then Exit Sub

                                'versao de release
                                If glbExercicio >= 2013 Then
                                    'Nao executa por valor do release menor
                                    If glbSnapShot("nrVersaoRelease").Value < CDec(CStr(5200100) & VB6Methods.Format6(310S, "000", 0, 0)) Then
                                        supSMsgBox(String.Format("A versão do {0} ", "GARMETIX LC") & clsVersaoSistema.SistemaFormatada & String.Format(" não está compatível com a versão do {0} ", "GARMETIX CP") & supEditaMascara(CStr(5200100), "###.##.##") & "-" & VB6Methods.Format6(310S, "000", 0, 0) & "." & Chr(13) & "As movimentações que possuem integração serão bloqueadas até a atualização da versão.", MsgBoxStyle.Exclamation)
                                    End If
                                End If

                                ' Stores the CP release read above in glbVersaoCP.
                                glbVersaoCP = CDec(glbSnapShot("nrVersaoRelease").Value)

                                glbSnapShot.Close()
                            End If

                            ' Loads the CP-side summary of general parameters for the exercise
                            ' while the CP database is still open, because it is closed just
                            ' below.
                            Call _carregaResumoParametrosGeraisCP(glbExercicio)

                            'Fecha o(s) BanderecordSet do CP
                            If Not funFechaBanco(True, True) Then
                                supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), MsgBoxStyle.Information)
                            End If

                            'Refaz view a View
                            If (glbPlataforma = 2) Then

                                SubRefazViewCP(True)

                            End If

                        End With
                    End With
                End If
            End If

            rs.Close()

            ' glbinIntegradoCP is -1 when CP integration is active, and CInt of that is treated as
            ' True. Without integration the blocking option is forced to 0, whatever the stored
            ' parameter says.
            If CInt(glbinIntegradoCP) Then
                'Bloqueia ACOS sem empenho para prefeituras integradas Parametro Exclusivo
                glbinBloqueiaACOS_SemEmpenhoCP = Val(glbParametrosGerais.RetornaValorParametro("inBloqueiaACOS_SemEmpenhoCP"))
            Else
                glbinBloqueiaACOS_SemEmpenhoCP = 0
            End If

            ' Defaults to the current calendar year, and a positive glbExercicio replaces it. So
            ' with no exercise loaded (0), the per-year keys below use the clock's year.
            Dim SHRT_anoAudesp = CShort(Year(Now()))

            If glbExercicio > 0 Then
                SHRT_anoAudesp = glbExercicio
            End If

            ' The first character of funCPintegrado's result decides the branch. When it is "S",
            ' the CP-derived settings are written into this year's ParametrosGerais keys.
            If Left(funCPintegrado(glbExercicio), 1) = "S" Then

                If glbUsaAudesp = -1 Then
                    ' The key name is concatenated in SQL with the year, so the row updated is
                    ' idUtilizaAudesp followed by the four-digit year.
                    glbSQL = "Update ParametrosGerais set dsValor = -1 Where dsChave = 'idUtilizaAudesp' + '" & SHRT_anoAudesp & "'"
                Else
                    glbSQL = "Update ParametrosGerais set dsValor = 0 Where dsChave = 'idUtilizaAudesp' + '" & SHRT_anoAudesp & "'"
                End If
                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Pessimistic, glbPlataforma) Then
                    Exit Sub
                End If

                If CInt(glbidUtilizaAplicacao) = CInt(enuidAplicacao.enuUtilizaDetalhamentoFonteRecursos) Then
                    glbSQL = "Update ParametrosGerais set dsValor = -1 Where dsChave = 'idUtilizaDetalhamentoFonteRecurso' + '" & SHRT_anoAudesp & "'"
                Else
                    glbSQL = "Update ParametrosGerais set dsValor = 0 Where dsChave = 'idUtilizaDetalhamentoFonteRecurso' + '" & SHRT_anoAudesp & "'"
                End If
                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Pessimistic, glbPlataforma) Then
                    Exit Sub
                End If

                ' Saves the application mask size under the year-suffixed inMascaraAplicacao key,
                ' and the next statement does the same for the resource-source mask size under
                ' inMascaraFonte.
                glbSQL = "Update ParametrosGerais set dsValor = " & glbTamMascaraAplicacao & " Where dsChave = 'inMascaraAplicacao' + '" & SHRT_anoAudesp & "'"
                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Pessimistic, glbPlataforma) Then Exit Sub

                glbSQL = "Update ParametrosGerais set dsValor = " & glbTamMascaraFonteRecurso & " Where dsChave = 'inMascaraFonte' + '" & SHRT_anoAudesp & "'"
                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Pessimistic, glbPlataforma) Then Exit Sub

                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Pessimistic, glbPlataforma) Then Exit Sub

            Else
                ' Without CP integration, the yearly summary is loaded from the local side
                ' instead.
                _carregaResumoParametrosGeraisLC(SHRT_anoAudesp)
            End If

            ' The user-facing labels follow the aplicacao mode: detailed resource sources or plain
            ' application codes.
            If CInt(glbidUtilizaAplicacao) = CInt(enuidAplicacao.enuUtilizaDetalhamentoFonteRecursos) Then
                strDescricao = "Descrição do Detalhamento da Fonte de Recurso"
                strAplicacao = "Detalhamento da Fonte de Recurso"
            Else
                strDescricao = "Nome da Aplicação"
                strAplicacao = "Código da Aplicação"
            End If

            ' Renames the application code column in the fixed query/field pairs listed in the
            ' WHERE clause, so reports and grids show the label chosen above.
            glbSQL = "UPDATE FD_FORMATACAMPOQUERY SET DSCAMPOUSUARIO = '" & strAplicacao & "'"

            glbSQL = glbSQL & "WHERE (NRQUERY = 9 AND NRCAMPO = 26 ) OR"
            glbSQL = glbSQL & "      (NRQUERY = 37 AND NRCAMPO = 9) OR"
            glbSQL = glbSQL & "      (NRQUERY = 88 AND NRCAMPO = 24) "

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Pessimistic, glbPlataforma) Then Exit Sub

            ' The same relabeling for the description columns of queries 9 and 88.
            glbSQL = "UPDATE FD_FORMATACAMPOQUERY SET DSCAMPOUSUARIO = '" & strDescricao & "'"

            glbSQL = glbSQL & "WHERE (NRQUERY = 9 AND NRCAMPO = 27 ) OR"
            glbSQL = glbSQL & "      (NRQUERY = 88 AND NRCAMPO = 25 ) "

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Pessimistic, glbPlataforma) Then Exit Sub

            ' Checks whether the year already has an application row with code 0, so it is
            ' inserted only once per year.
            strsql = "SELECT DTANO FROM CODIGOAPLICACAO "
            strsql = strsql & " WHERE DTANO = " & SHRT_anoAudesp
            strsql = strsql & " AND CDAPLICACAO = 0"
            If Not supCreateRecordset(strsql, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Optimistic, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                strsql = "INSERT INTO CodigoAplicacao ("
                strsql = strsql & "cdAplicacao,"
                strsql = strsql & "dtAno,"
                strsql = strsql & "idAplicacao, "
                strsql = strsql & "idVariavel, "
                strsql = strsql & "nmAplicacao) "
                strsql = strsql & "VALUES ("
                strsql = strsql & CStr(0)
                strsql = strsql & ", " & SHRT_anoAudesp
                strsql = strsql & ", 0"
                ' idVariavel is 0 when glbUsaAudesp is nonzero and -1 otherwise. The name is empty
                ' and idAplicacao is 0.
                If CInt(glbUsaAudesp) Then
                    strsql = strsql & ", 0"
                Else
                    strsql = strsql & ", -1"
                End If
                strsql = strsql & ", ''"
                strsql = strsql & ")"
                If Not supCreateRecordset(strsql, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Pessimistic, glbPlataforma) Then Exit Sub
            End If
            rs.Close()

            ' Runs only after every step above has succeeded, so the further global settings are
            ' not loaded after an early exit.
            Call sugCarregaParametrosGlobais()

            Exit Sub

        Catch ex As Exception

            ' Err carries the caught exception, and the translated message is shown as critical.
            ' The procedure then returns normally.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub


End Module
