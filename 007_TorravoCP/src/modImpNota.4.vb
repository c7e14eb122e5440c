' Supports note printing by repeating report copies, offering an optional test print, closing the
' print job, and filling individual note fields from the current movement, payment order and
' account-plan records. The field builders read the field code in
' snpConfiguracaoFormulario.Fields("cdCampoGerador") and write the result into the module-level
' locvlCampo (numbers) or locDsConstante (text), which the caller then prints. VerCopias and
' RealizaTesteImpressao share a ByRef protocol: a flag tells whether the running report was
' already finalized, and parRetorno (0, 1 or 2) tells the caller whether to print again, carry on,
' or stop. Both rely on the shared report configuration in glfConfiguracaoRelatorio and on the
' printer named in locNmImpressoraPadrao.
Imports GARMETIX.Financeira.Aplicacao.UtilInfos
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio.Enums
Imports SULibrary
Imports VBLibrary
Imports CP.Comum.Utils
Imports CP.Geral.Servicos
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.Services.BDF
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Enums
Imports GARMETIX.Financeira.CP.Dominio.Enums.Relatorios.Nota
Imports GARMETIX.Financeira.CP.Dominio.Geral
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.Financeiro
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Module modImpNota


#Region "========================================== VerCopias =========================================="
    ''' <summary>
    ''' Runs after each printed copy: it counts the copy and, if more are due, finalizes the current
    ''' report and starts a new one with the same settings. parRetorno is 0 when no more copies are
    ''' needed, 1 when a new report was opened for the next copy, and 2 when it could not be
    ''' started. Example: with parNrCopias = 2 and the counter at 0, the first call raises it to 1
    ''' and returns 1; the next call raises it to 2, which is not below 2, so it returns 0.
    ''' </summary>
    Private Function VerCopias(ByVal parNmImpressora As String, ByVal parCdRelatorio As Short, ByVal parNotaPCL As Short, ByVal parSaidaPrimeiraVez As Short, ByRef parContadorCopias As Short, ByRef parSaidaImpressora As Short, ByRef parNrCopias As Short, ByRef parNmArquivo As String, ByRef parFinalizou As Boolean, ByRef parRetorno As Short) As Boolean

        Try
            LogExecucaoFuncoes.AbrirBloco("VerCopias")

            '--------------------------------------------------------------------------------------------
            'Verifica se existem copias estes lançamentos
            '--------------------------------------------------------------------------------------------
            parRetorno = 0
            ' The counter is ByRef, so the caller's value grows by one on every call and decides
            ' when the copy loop ends.
            parContadorCopias = parContadorCopias + 1

            ' Nothing beyond the counter changes when the last copy has been reached, so the
            ' caller gets parRetorno = 0 and True.
            If parContadorCopias < parNrCopias Then
                '-->Finaliza o relatorio
                If Not parFinalizou Then
                    ' The running report must be closed before a new one can start, and
                    ' parFinalizou stops it from being closed twice across calls.
                    SugFinalizaRelatorioModal(False)
                    parFinalizou = True
                End If

                '-->Verifica se moedvo de impressao
                If parNmImpressora <> "clsImpressoraPDF" Then
                    ' The PDF output is not a real printer, so only physical printers other than
                    ' the current default are switched to default.
                    If parNmImpressora <> locNmImpressoraPadrao Then
                        '-->Torna a impressora padrao
                        If Not supTornaImpressoraPadrao(parNmImpressora) Then
                            ' If the printer cannot become the default, the function returns False
                            ' with parRetorno still 0, and the caller should treat this as a
                            ' failure.
                            Exit Function
                        End If
                    End If
                End If

                ' parNotaPCL is a Short used as a flag, so any nonzero value counts as true; PCL
                ' notes restore the output option chosen for the first copy and force output to
                ' the printer (1).
                If parNotaPCL Then
                    glbSaltouPagina = parCdRelatorio
                    frmConfiguracoesRelatorio.optSaida(parSaidaPrimeiraVez).Value = True
                    parSaidaImpressora = 1
                End If

                '-->Aplica dados do relatorio igual a primeira vez para gravar a Ordem
                supAplicaConfiguracaoRelatorio(glfConfiguracaoRelatorio)
                If parNotaPCL Then
                    frmConfiguracoesRelatorio.optSaida(parSaidaPrimeiraVez).Value = True
                End If

                ' The extra tags passed to the start call include one that ignores copy settings,
                ' because this loop counts its own copies; if the start fails, the result is True
                ' with parRetorno = 2 so the caller stops cleanly instead of treating it as an
                ' error.
                If Not supInicializaRelatorio(parCdRelatorio, "<NDL><1/6><SR><DESCONSIDERAR_COPIAS>", Nothing) Then parRetorno = 2 : VerCopias = True : Exit Function

                ' The default printer is checked again after the start, because starting the
                ' report can reset the printer choice.
                If parNmImpressora <> "clsImpressoraPDF" Then
                    If parNmImpressora <> locNmImpressoraPadrao Then
                        '-->Torna a impressora padrao
                        If Not supTornaImpressoraPadrao(parNmImpressora) Then
                            Exit Function
                        End If
                    End If
                End If

                ' Output type, file name and copy count are reread from the configuration of the
                ' newly started report, so the caller's later calls see what that report actually
                ' uses.
                glfConfiguracaoRelatorio = supRetornaConfiguracaoRelatorio()
                parSaidaImpressora = supRetornaParametro(glfConfiguracaoRelatorio, "Saida", CStr(1))
                parNmArquivo = supRetornaParametro(glfConfiguracaoRelatorio, "Arquivo", "")
                ' parNrCopias is reloaded from glbNrVias on every new copy, so a change to that
                ' global during printing changes how far the loop runs.
                parNrCopias = glbNrVias
                ' PCL output goes to the port directly, whatever the configuration returned.
                If parNotaPCL Then
                    '-->Se for PCL forca a impressao pra porta
                    parSaidaImpressora = 1
                End If

                ' 1 tells the caller that a new report is open and the next copy should be printed
                ' into it.
                parRetorno = 1

            End If

            ' True means the check finished; the copy decision is carried by parRetorno.
            VerCopias = True
        Finally
            LogExecucaoFuncoes.FecharBloco()
        End Try

    End Function
#End Region

#Region "============================================== RealizaTesteImpressao ==============================================="
    ''' <summary>
    ''' Offers a test print only when glbTesteImpressao is set and the first output choice is 1. If
    ''' the user answers Yes, it finalizes the current report, reapplies the configuration and sets
    ''' the printer, giving parRetorno = 1 (0 when output is PDF). If the user answers No, it turns
    ''' test printing off for the rest of the session and returns parRetorno = 2. It returns False
    ''' only when the printer cannot be made the default.
    ''' </summary>
    Private Function RealizaTesteImpressao(ByVal parNmImpressora As String, ByVal parSaidaImpressora As Short, ByVal parCdRelatorio As Short, ByVal parNotaPCL As Short, ByRef parFinalizou As Boolean, ByRef parSaidaPrimeiraVez As Short, ByRef parRetorno As Short) As Boolean

        Try
            LogExecucaoFuncoes.AbrirBloco("RealizaTesteImpressao")

            '--------------------------------------------------------------------------------------------
            'Realiza a impressao de um teste
            '--------------------------------------------------------------------------------------------

            parRetorno = 0
            ' In every other case it does nothing and returns True with parRetorno = 0.
            If glbTesteImpressao And parSaidaPrimeiraVez = 1 Then
                ' Calls Idle on DBEngine6 before showing the modal question.
                DBEngine6.Idle(Nothing)
                If parSaidaPrimeiraVez = 1 AndAlso supFMsgBox("Teste de Impressão ? ", vbYesNo + vbQuestion, 0) = vbYes Then
                    '-->Finaliza o relatorio
                    If Not parFinalizou Then
                        ' Closes the report once so that the test output is sent before a normal
                        ' print is started again.
                        SugFinalizaRelatorioModal(False)
                        parFinalizou = True
                    End If

                    '-->Verifica se moedvo de impressao
                    If parNmImpressora <> "clsImpressoraPDF" Then
                        If parNmImpressora <> locNmImpressoraPadrao Then
                            '-->Torna a impressora padrao
                            If Not supTornaImpressoraPadrao(parNmImpressora) Then
                                Exit Function
                            End If
                        End If
                    End If

                    ' For PCL notes the first output choice becomes 1 and the output type is
                    ' written back into the "Saida" parameter, so the reapplied configuration
                    ' sends output to the port.
                    If parNotaPCL Then
                        glbSaltouPagina = parCdRelatorio
                        frmConfiguracoesRelatorio.optSaida(parSaidaPrimeiraVez).Value = True
                        parSaidaPrimeiraVez = 1
                        glfConfiguracaoRelatorio = supGravaParametro(glfConfiguracaoRelatorio, "Saida", CStr(parSaidaImpressora))
                    End If

                    '-->Aplica dados do relatorio igual a primeira vez para gravar a Ordem
                    supAplicaConfiguracaoRelatorio(glfConfiguracaoRelatorio)

                    '-->Verifica se moedvo de impressao
                    If parNmImpressora <> "clsImpressoraPDF" Then
                        If parNmImpressora <> locNmImpressoraPadrao Then
                            '-->Torna a impressora padrao
                            If Not supTornaImpressoraPadrao(parNmImpressora) Then
                                Exit Function
                            End If
                        End If
                    End If
                    ' A test on PDF output leaves parRetorno at 0, so only printer output asks the
                    ' caller to print the test.
                    If parNmImpressora <> "clsImpressoraPDF" Then
                        parRetorno = 1
                    End If
                Else
                    ' Clearing the global means later notes in the same run are not asked again.
                    glbTesteImpressao = False
                    parRetorno = 2
                End If
            End If

            RealizaTesteImpressao = True
        Finally
            LogExecucaoFuncoes.FecharBloco()
        End Try

    End Function
#End Region

#Region "====================================== FinalizaImprimeNota ====================================="
    ''' <summary>
    ''' Ends a note print: the report is finalized unless the caller already did it, and in
    ''' print-queue mode the named printer becomes the default again, unless it is the PDF output. A
    ''' failure to change the default printer is ignored here.
    ''' </summary>
    Private Sub FinalizaImprimeNota(ByVal parNmImpressora As String, ByVal parFinalizouImpressao As Boolean)
        Try
            LogExecucaoFuncoes.AbrirBloco("FinalizaImprimeNota")

            ' Avoids a second finalize when VerCopias or RealizaTesteImpressao has already closed
            ' the report.
            If Not parFinalizouImpressao Then
                SugFinalizaRelatorioModal(False)
            End If

            ' The printer switch happens only when glbFilaImpressao is set.
            If glbFilaImpressao Then
                '-->Verifica se moedvo de impressao
                If parNmImpressora <> "clsImpressoraPDF" Then
                    If parNmImpressora <> locNmImpressoraPadrao Then
                        '-->Torna a impressora padrao
                        supTornaImpressoraPadrao(parNmImpressora)
                    End If
                End If

            End If
        Finally
            LogExecucaoFuncoes.FecharBloco()
        End Try
    End Sub
#End Region

#Region "======================================= ObterClassificacaoContabil ==================================="
    ''' <summary>
    ''' Returns one level (parNivel) of the accounting classification for a movement's account, or 0
    ''' when none is found. For form 10 with a sub-commitment, or for form 11, the account is read
    ''' from the Movimento table. For every other form it reads the level from cContaContabil as
    ''' currently loaded, and that record is not reloaded here.
    ''' </summary>
    Private Function ObterClassificacaoContabil(ByVal paridFormulario As Short, ByVal parcdUnidadeGestora As Short, ByVal parnrSequencia As Integer, ByVal parnrSequenciaSubEmpenho As Short, ByVal parMovimentoRestos As Boolean, ByVal parNivel As Short) As Integer
        Dim trcsql As AutoStringBuilder
        Dim trccdContaOriginal As Integer
        Dim trcrsCadastro As clsContainer
        Dim trccdClassificacao As Integer

        trcrsCadastro = New clsContainer
        ObterClassificacaoContabil = 0
        trccdClassificacao = 0

        ' Form 10 only uses the database path when parnrSequenciaSubEmpenho is above 0; form 10
        ' without a sub-commitment uses the preloaded path below.
        If (paridFormulario = 10 And parnrSequenciaSubEmpenho > 0) Or (paridFormulario = 11) Then

            trcsql = "SELECT M.cdContaContabil FROM Movimento M"
            trcsql = trcsql & " WHERE M.cdUnidadeGestora = " & parcdUnidadeGestora
            trcsql = trcsql & " AND M.nrSequenciaSistema = " & parnrSequencia
            If parMovimentoRestos Then
                trcsql = trcsql & " AND M.inMovimentoRestos = -1"
            Else
                trcsql = trcsql & " AND M.inMovimentoRestos = 0"
            End If
            ' For form 10 the movement's account must also have level value 6 on level 1 of its
            ' classification, which the PPA function computes inside the query.
            If paridFormulario = 10 Then
                trcsql = trcsql & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel((SELECT cdNivelContabil FROM "
                trcsql = trcsql & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta P WHERE P.cdContaContabil = M.cdContaContabil), 1) = 6"
            End If
            ' Returns 0 when no matching movement is found, which leaves the classification at 0.
            trccdContaOriginal = supValorSQL(trcsql, 0, glbDatabaseMvtoODBC, "cdContaContabil", 0)

            If trccdContaOriginal > 0 Then

                ' The account-plan row must belong to the movement's management unit or to the
                ' shared code 9999, and to the unit in glbCdUgCriacao.
                trcsql = " AND (cdUGVinculada = " & parcdUnidadeGestora
                trcsql = trcsql & " OR cdUGVinculada = 9999)"
                trcsql = trcsql & " AND PC.cdUnidadeGestora = " & Val(glbCdUgCriacao)

                ' The plan is loaded as of December 31 of glbExercicio, so the classification is
                ' the one valid at the end of the fiscal year.
                sugCarregaCamposPlano("PC.cdNivelContabil", CDate6("12/31/" & glbExercicio), "PC.cdcontacontabil = " & trccdContaOriginal & trcsql, trcrsCadastro, False, False, False)

                If Not trcrsCadastro.EOF Then
                    ' Only the first row that is loaded is used; the helper takes the piece of the
                    ' level string for parNivel.
                    trccdClassificacao = fugRetornaConteudoNivelPlanoConta(trcrsCadastro.FieldByName("cdNivelContabil").AsString, parNivel)
                End If

            End If
        Else

            '--------------------------------------------------------------------------------------------
            'Caso formulario OrdenPagto
            '--------------------------------------------------------------------------------------------

            If snpMovimento.Fields("cdContaContabil").Value > 0 Then
                ' Movements with an account code of 0 or less keep the classification at 0.
                trccdClassificacao = fugRetornaConteudoNivelPlanoConta(cContaContabil.FieldByName("cdNivelContabil").AsString, parNivel)
            End If

        End If

        ObterClassificacaoContabil = trccdClassificacao

    End Function
#End Region

#Region "======================================= MontaContaContabil ==================================="
    ''' <summary>
    ''' Fills one note field with accounting data, chosen by the generator code in the form
    ''' configuration: numeric results go to locvlCampo and names or level strings go to
    ''' locDsConstante. Codes with no matching case leave both unchanged, and the result is always
    ''' True. Codes 130 to 135 map to classification levels 1 to 6; for example, 132 calls
    ''' ObterClassificacaoContabil with level 3.
    ''' </summary>
    Private Function MontaContaContabil(ByVal paridFormulario As Short, ByVal parNrOrdemPagto As Integer, ByVal parMovimentoRestos As Boolean) As Boolean
        Dim trcsql As String

        '--------------------------------------------------------------------------------------------
        'Carrega de acordo com o campo
        '--------------------------------------------------------------------------------------------

        Select Case snpConfiguracaoFormulario.Fields("cdCampoGerador").Value
            '--------------------------------------------------------------------------------------------
            'Caso sequencia
            '--------------------------------------------------------------------------------------------
            Case 120
                ' For forms other than 3 the sequence field does not assign locvlCampo, so it
                ' keeps whatever value it already had.
                If paridFormulario = 3 Then
                    locvlCampo = parNrOrdemPagto
                End If

                '--------------------------------------------------------------------------------------------
                'Caso conta contábil debito
                '--------------------------------------------------------------------------------------------
            Case 121
                locvlCampo = ObterContaContabilDebito(paridFormulario)

                '--------------------------------------------------------------------------------------------
                'Caso conta contábil debito - Nome
                '--------------------------------------------------------------------------------------------
            Case 122
                ' The debit account is looked up a second time to get its name; the fixed
                ' arguments 9999 and the zero date are passed on to funBuscaContaContabil.
                locDsConstante = funBuscaContaContabil(ObterContaContabilDebito(paridFormulario), 9999, False, #12/30/1899#, False)
                '--------------------------------------------------------------------------------------------
                'Caso numero do cheque
                '--------------------------------------------------------------------------------------------
            Case 127
                If paridFormulario = 3 Then
                    ' With no payment order row, the movement's payment document number is used as
                    ' the cheque number; this is also applied only for form 3.
                    If snpOrdemPagto.EOF Then
                        locvlCampo = snpMovimento.Fields("nrDocumentoPagto").Value
                    Else
                        locvlCampo = snpOrdemPagto.Fields("nrCheque").Value
                    End If
                End If
                '--------------------------------------------------------------------------------------------
                'Caso conta credito
                '--------------------------------------------------------------------------------------------
            Case 128
                locvlCampo = ObterContaContabilCredito(paridFormulario, parMovimentoRestos)
                '--------------------------------------------------------------------------------------------
                'Caso conta credito - Nome
                '--------------------------------------------------------------------------------------------
            Case 129
                locDsConstante = funBuscaContaContabil(ObterContaContabilCredito(paridFormulario, parMovimentoRestos), 9999, False, #12/30/1899#, False)
                '--------------------------------------------------------------------------------------------
                'Caso classificação contabil - 1
                '--------------------------------------------------------------------------------------------
            Case 130
                ' The management unit, sequence and sub-commitment number come from the current
                ' snpMovimento row, so that recordset must already be positioned on the movement
                ' being printed.
                locvlCampo = ObterClassificacaoContabil(paridFormulario, snpMovimento.Fields("cdUnidadeGestora").Value, snpMovimento.Fields("nrSequencia").Value, snpMovimento.Fields("nrSequenciaSubEmpenho").Value, parMovimentoRestos, 1)
                '--------------------------------------------------------------------------------------------
                'Caso classificação contabil - 2
                '--------------------------------------------------------------------------------------------
            Case 131
                locvlCampo = ObterClassificacaoContabil(paridFormulario, snpMovimento.Fields("cdUnidadeGestora").Value, snpMovimento.Fields("nrSequencia").Value, snpMovimento.Fields("nrSequenciaSubEmpenho").Value, parMovimentoRestos, 2)
                '--------------------------------------------------------------------------------------------
                'Caso classificação contabil - 3
                '--------------------------------------------------------------------------------------------
            Case 132
                locvlCampo = ObterClassificacaoContabil(paridFormulario, snpMovimento.Fields("cdUnidadeGestora").Value, snpMovimento.Fields("nrSequencia").Value, snpMovimento.Fields("nrSequenciaSubEmpenho").Value, parMovimentoRestos, 3)
                '--------------------------------------------------------------------------------------------
                'Caso classificação contabil - 4
                '--------------------------------------------------------------------------------------------
            Case 133
                locvlCampo = ObterClassificacaoContabil(paridFormulario, snpMovimento.Fields("cdUnidadeGestora").Value, snpMovimento.Fields("nrSequencia").Value, snpMovimento.Fields("nrSequenciaSubEmpenho").Value, parMovimentoRestos, 4)
                '--------------------------------------------------------------------------------------------
                'Caso classificação contabil - 5
                '--------------------------------------------------------------------------------------------
            Case 134
                locvlCampo = ObterClassificacaoContabil(paridFormulario, snpMovimento.Fields("cdUnidadeGestora").Value, snpMovimento.Fields("nrSequencia").Value, snpMovimento.Fields("nrSequenciaSubEmpenho").Value, parMovimentoRestos, 5)
                '--------------------------------------------------------------------------------------------
                'Caso classificação contabil - 6
                '--------------------------------------------------------------------------------------------
            Case 135
                locvlCampo = ObterClassificacaoContabil(paridFormulario, snpMovimento.Fields("cdUnidadeGestora").Value, snpMovimento.Fields("nrSequencia").Value, snpMovimento.Fields("nrSequenciaSubEmpenho").Value, parMovimentoRestos, 6)
                '--------------------------------------------------------------------------------------------
                'Casos específicos
                '--------------------------------------------------------------------------------------------
            Case 136, 137, 138, 139, 140
                ' These codes are always printed as 0.
                locvlCampo = 0
                '--------------------------------------------------------------------------------------------
                'Caso nível do classificação contabil
                '--------------------------------------------------------------------------------------------
            Case 142
                ' Gives the raw level string from cContaContabil; with no account on the movement,
                ' locDsConstante is not changed.
                If snpMovimento.Fields("cdContaContabil").Value > 0 Then
                    locDsConstante = cContaContabil.FieldByName("cdNivelContabil").AsString
                End If
                '--------------------------------------------------------------------------------------------
                'Caso contrapartida
                '--------------------------------------------------------------------------------------------
            Case 143
                ' Reads the level string of the counterpart account, limited the same way as the
                ' classification lookup: the movement's management unit or 9999, and the unit in
                ' glbCdUgCriacao. It returns "" if no row matches.
                If snpMovimento.Fields("cdContrapartida").Value > 0 Then
                    trcsql = "Select cdNivelContabil From DataView_Conta_Contabil Where cdContaContabil = " & snpMovimento.Fields("cdContrapartida").Value
                    trcsql = trcsql & " AND (cdUGVinculada = " & snpMovimento.Fields("cdUnidadeGestora").Value
                    trcsql = trcsql & " OR cdUGVinculada = 9999)"
                    trcsql = trcsql & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
                    locDsConstante = supValorSQL(trcsql, 0, glbDatabaseMvtoODBC, "cdNivelContabil", "")
                End If
        End Select

        ' Every path reaches this line, so callers cannot detect a failed lookup from the result.
        MontaContaContabil = True

    End Function
#End Region

#Region "====================================== funProcuraBanco ================================================================================="
    ''' <summary>
    ''' Returns the short name of the bank with the given code, or "" when the service finds none.
    ''' It also leaves the looked-up result in the shared glfBancoViewModel, replacing any earlier
    ''' value, where later code can read it.
    ''' </summary>
    Private Function funProcuraBanco(ByVal parBanco As Short) As String

        Dim trcDsBanco As String

        trcDsBanco = ""
        '--------------------------------------------------------------------------------------------
        'Seleciona os dados do banco
        '--------------------------------------------------------------------------------------------
        glfBancoViewModel = glfBancoServico.ObterPorCodigo(parBanco, glbDataBasePAODBC)
        ' A missing bank is not an error; the empty name is returned.
        If Not glfBancoViewModel Is Nothing Then
            trcDsBanco = glfBancoViewModel.NomeReduzido
        End If

        funProcuraBanco = trcDsBanco

    End Function
#End Region

#Region "======================================= MontaNrDocumentoLiquidacao ==================================="
    ''' <summary>
    ''' Fills locvlCampo with the liquidation document number only when glbUFPrefeitura is "PR" and
    ''' glfSistemaOrigem is not PRTP. It finds the DOCUMENTO_LIQUIDACAO row whose key fields match
    ''' the current snpMovimento row and whose idEstorno is 1. It returns False only when the
    ''' recordset cannot be created; with no match, locvlCampo is left as it was.
    ''' </summary>
    Public Function MontaNrDocumentoLiquidacao() As Boolean
        '--------------------------------------------------------------------------------------------
        'Caso número documento de liquidação
        '--------------------------------------------------------------------------------------------

        'ATENÇÃO: FRAGMENTO SOMENTE PARA O PARANÁ SEGUNDO ORIENTAÇÃO DO TESTE DO PROJETO 398/2012
        If glbUFPrefeitura = "PR" Then
            ' Reuses the shared glbSQL and glbSnapShot, so any earlier content in them is
            ' replaced.
            If glfSistemaOrigem <> enumSistemaOrigem.PRTP Then
                glbSQL = " SELECT nrdocumento"
                glbSQL = glbSQL & " FROM DOCUMENTO_LIQUIDACAO"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimento.Fields("cdUnidadeGestora").Value
                glbSQL = glbSQL & "       AND dtAnoEmissao = " & snpMovimento.Fields("dtAnoEmissao").Value
                glbSQL = glbSQL & "       AND nrEmpenho = " & funSQLAjustaString(snpMovimento.Fields("nrEmpenho").Value)
                glbSQL = glbSQL & "       AND nrSequenciaSubempenho = " & snpMovimento.Fields("nrSequenciaSubEmpenho").Value
                glbSQL = glbSQL & "       AND nrSequencia = " & snpMovimento.Fields("nrSequencia").Value
                glbSQL = glbSQL & "        AND idEstorno = 1"
                If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, PSNAPSHOT, glbPlataforma) Then
                    Exit Function
                End If
                ' Only the first returned row is used, and only the digits of its document number
                ' are kept.
                If Not glbSnapShot.EOF Then
                    locvlCampo = funRetornaSoNumero(glbSnapShot.Fields("nrDocumento").Value)
                End If
            End If
        End If

        MontaNrDocumentoLiquidacao = True

    End Function
#End Region

#Region "======================================= funRetornaSoNumero ==================================="
    ''' <summary>
    ''' Keeps only the ASCII digits 0–9 (codes 48 to 57) from the text and returns them as a string,
    ''' so leading zeros are kept. For example, "NF-0042/7" becomes "00427", and a text with no
    ''' digits gives "".
    ''' </summary>
    Public Function funRetornaSoNumero(ByVal parNumero As String) As String

        Dim trcTamLinhaMensagem As Short
        Dim trcContador As Short
        Dim trcRetorno As String

        ' The loop length comes from the trimmed text, but the characters are read from the text
        ' as given.
        trcTamLinhaMensagem = Len6(Trim(parNumero))
        trcRetorno = ""

        For trcContador = 1 To trcTamLinhaMensagem
            If (Asc(Mid(parNumero, trcContador, 1)) >= 48 And Asc(Mid(parNumero, trcContador, 1)) <= 57) Then
                trcRetorno = trcRetorno & Mid(parNumero, trcContador, 1)
            End If
        Next

        funRetornaSoNumero = trcRetorno

    End Function
#End Region

#Region "======================================= MontaHistorico ==================================="
    ''' <summary>
    ''' Copies one of four history complements into locDsConstante, chosen by generator code: 367 to
    ''' 370 select entries 1 to 4 of locDsComplHistorico. An empty complement, or any other code,
    ''' leaves locDsConstante unchanged, and the result is always True.
    ''' </summary>
    Public Function MontaHistorico() As Boolean

        '--------------------------------------------------------------------------------------------
        'Caso primeiro complemento
        '--------------------------------------------------------------------------------------------
        If snpConfiguracaoFormulario.Fields("cdCampoGerador").Value = 367 Then
            ' Leaving early on an empty complement keeps the previous constant rather than setting
            ' it to "".
            If locDsComplHistorico(1) = "" Then
                MontaHistorico = True
                Exit Function
            End If
            locDsConstante = locDsComplHistorico(1)
            '--------------------------------------------------------------------------------------------
            'Caso segundo complemento
            '--------------------------------------------------------------------------------------------
        ElseIf snpConfiguracaoFormulario.Fields("cdCampoGerador").Value = 368 Then
            If locDsComplHistorico(2) = "" Then
                MontaHistorico = True
                Exit Function
            End If
            locDsConstante = locDsComplHistorico(2)
            '--------------------------------------------------------------------------------------------
            'Caso terceiro complemento
            '--------------------------------------------------------------------------------------------
        ElseIf snpConfiguracaoFormulario.Fields("cdCampoGerador").Value = 369 Then
            If locDsComplHistorico(3) = "" Then
                MontaHistorico = True
                Exit Function
            End If
            locDsConstante = locDsComplHistorico(3)
            '--------------------------------------------------------------------------------------------
            'Caso quarto complemento
            '--------------------------------------------------------------------------------------------
        ElseIf snpConfiguracaoFormulario.Fields("cdCampoGerador").Value = 370 Then
            If locDsComplHistorico(4) = "" Then
                MontaHistorico = True
                Exit Function
            End If
            locDsConstante = locDsComplHistorico(4)
        End If

        MontaHistorico = True

    End Function
#End Region

#Region "======================================= FunObterCampoConsultaContaCorrenteCredor ==================="
    ''' <summary>
    ''' Returns the named column of the supplier's current checking-account row, or "" when there is
    ''' no row, so callers can print bank details without checking for EOF.
    ''' </summary>
    Private Function FunObterCampoConsultaContaCorrenteCredor(ByVal parNomeCampo As String) As String
        '-->Verifica se tem conta corrente informada
        If Not snpCtaCorrenteFornecedor.EOF Then FunObterCampoConsultaContaCorrenteCredor = snpCtaCorrenteFornecedor.Fields(parNomeCampo).Value Else FunObterCampoConsultaContaCorrenteCredor = ""
    End Function
#End Region

End Module
