' Shared helper routines for reports, reconciliation, database naming and file selection.
' fugRelatorioTitulo reads a report's stored title, cleans it with fugParseTituloPrincipal, and
' falls back to the report name. fugCalcularValorAConciliar sums grouped movement rows into three
' accumulators and combines them into one amount to reconcile. Other helpers map enumerators to
' names, database suffixes and INI files, extract a database prefix from a connection string, and
' check lookups. The two FugVerificaTransmissaoExecutadaTCESCIA overloads chain: the key-based one
' builds a filter, loads the movements and passes the list to the list-based one.
Imports SULibrary
Imports VBLibrary

Partial Public Module modFuncoesGerais
    Private Function fugParseTituloPrincipal(ByVal dlTituloPrincipal As String) As String
        Dim resultado As String = dlTituloPrincipal.Trim

        ' resultado is already trimmed, so this test only skips the work when the title is empty.
        If resultado.Trim <> "" Then

            If resultado.Contains("Folha: " & ChrW(14) & "####") Then
                resultado = resultado.Replace("Folha: " & ChrW(14) & "####", "").Trim
            End If

            resultado = resultado.Replace("<@", "").Replace("@>", "$").Trim

            ' Text without "@>" has no "$", so it is returned unchanged apart from the trimming.
            If resultado.Split("$").Length > 1 Then
                'O texto está no formato: 00$ Titulo, Assim deve-se retornar apenas a palavra  apos o $ 
                resultado = resultado.Split("$")(1).Trim
            End If

        End If

        Return resultado

    End Function

    Public Function fugRelatorioTitulo(ByVal loccdRelatorio As Short, Optional ByVal retornoPadrao As String = "") As String

        Dim nmRelatorio As String = supValorSQL("SELECT nmRelatorio From PARAMETROSRELATORIO WHERE cdRelatorio = " & loccdRelatorio, 512, glbDataBaseODBC, "nmRelatorio", retornoPadrao)
        Dim dsTituloPrincipal As String = supValorSQL("SELECT dsTituloPrincipal From PARAMETROSRELATORIO WHERE cdRelatorio = " & loccdRelatorio, 512, glbDataBaseODBC, "dsTituloPrincipal", retornoPadrao)

        dsTituloPrincipal = fugParseTituloPrincipal(dsTituloPrincipal)

        fugRelatorioTitulo = If(dsTituloPrincipal.Trim <> "", dsTituloPrincipal, nmRelatorio)

    End Function


    ''' <summary>
    ''' Thin wrapper that passes fixed flag values to frmMsgBoxGrid.ShowForm. The screen caption is
    ''' passed last, after the grid caption and the data.
    ''' </summary>
    Public Sub subMostraFormularioGrid(ByVal parMensagem As String, ByVal parCaptionTela As String, ByVal parCaptionGrid As String, ByVal parDados As clsContainer)

        frmMsgBoxGrid.ShowForm(parMensagem, parCaptionGrid, parDados, False, False, True, True, False, parCaptionTela)

    End Sub

    ''' <summary>
    ''' Returns False when the query fails or finds no rows; parValorAConciliar is still 0 in that
    ''' case. On success it stores (vlA - vlB) + vlC. vlA sums application types, vlB sums
    ''' redemption types, and vlC holds the conciliation adjustments.
    ''' </summary>
    Public Function fugCalcularValorAConciliar(ByVal parcdUnidadeGestora As Short,
                                               ByVal parcdContaContabil As Integer,
                                               ByVal pardtConciliacao As Date,
                                               ByRef parValorAConciliar As Decimal) As Boolean

        Dim vlA As Decimal
        Dim vlB As Decimal
        Dim vlC As Decimal
        Dim sSql As String
        Dim rsAConciliar As DAORecordset
        Dim cdTipoMovimento As Short

        vlA = 0
        vlB = 0
        vlC = 0
        ' The ByRef result is reset first, so callers never see a stale amount on either early
        ' return.
        parValorAConciliar = 0

        ' Rows are grouped by movement type, conciliation day and month, and conciliation flag.
        ' Each group therefore arrives as one summed vlMovimento.
        sSql = "SELECT cdTipoMovimento, dtDiaConciliacao, dtMesConciliacao, idMovConciliado, SUM(vlMovimento) vlMovimento "
        sSql = sSql & "  FROM Movimento "
        sSql = sSql & " INNER JOIN UnidadeGestora ON (UnidadeGestora.cdUnidadeGestora = Movimento.cdUnidadeGestora)"
        sSql = sSql & "WHERE cdContaContabil = " & parcdContaContabil
        sSql = sSql & "  AND dtMovimento <= " & funSQLAjustaData_SQLSemConversao(pardtConciliacao)
        sSql = sSql & "  AND vlMovimento <> 0"
        sSql = sSql & "  AND (cdTipoMovimento IN (460,461,462,463,464,465,880,881) OR "
        ' Types 501 to 504 are included only when their conciliation month and day equal those of
        ' pardtConciliacao. The year is not compared.
        sSql = sSql & "      (cdTipoMovimento IN (501,502,503,504) AND dtMesConciliacao = " & Month(pardtConciliacao) & " AND dtDiaConciliacao = " & DateAndTime.Day(pardtConciliacao)
        sSql = sSql & "      ))"
        ' Any other unit code restricts the rows to that single unit.
        If parcdUnidadeGestora = 9999 Then
            ' 9999 = Calcular todas as Caixas e Aplicações Financeiras
            sSql = sSql & " AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            sSql = sSql & " AND UnidadeGestora.idFormaContabilizacao = 1"
        Else
            sSql = sSql & " AND Movimento.cdUnidadeGestora = " & parcdUnidadeGestora
        End If
        sSql = sSql & " GROUP BY cdTipoMovimento, dtDiaConciliacao, dtMesConciliacao, idMovConciliado"

        If supConsultaSQL(sSql, 512, glbDatabaseMvtoODBC, rsAConciliar) = False Then
            Return False
        Else
            ' An empty result shows message M2060 and closes the recordset before returning False.
            If rsAConciliar.EOF = True Then
                supSMsgBox("M2060 - Não há valor a conciliar.", vbInformation)
                rsAConciliar.Close()
                Return False
            End If
            Do While rsAConciliar.EOF = False
                ' Desconsidera qualquer estorno como RP Não Processado
                If rsAConciliar("cdTipoMovimento").Value = 501 _
                OrElse rsAConciliar("cdTipoMovimento").Value = 502 _
                OrElse rsAConciliar("cdTipoMovimento").Value = 503 _
                OrElse rsAConciliar("cdTipoMovimento").Value = 504 Then
                    ' Under the state and exercise-year condition, conciliated 501–504 rows are
                    ' ignored. Otherwise 501 and 504 add to vlC and 502 and 503 subtract from it.
                    ' For example, 501 = 100 and 502 = 30 give vlC = +70.
                    If Not (glbUFPrefeitura = "RJ" AndAlso glbExercicio >= 2016 AndAlso rsAConciliar("idMovConciliado").Value = "S") Then
                        If rsAConciliar("cdTipoMovimento").Value = 501 _
                        OrElse rsAConciliar("cdTipoMovimento").Value = 504 Then
                            vlC = vlC + rsAConciliar("vlMovimento").Value
                        Else
                            vlC = vlC - rsAConciliar("vlMovimento").Value
                        End If
                    End If
                    ' Types 501 to 504 always advance here, so they never reach the application
                    ' and redemption classification below.
                    rsAConciliar.MoveNext()
                    If rsAConciliar.EOF = False Then
                        Continue Do
                    Else
                        Exit Do
                    End If
                End If

                ' Desconsidera qualquer Baixa de RP Não Processado
                If rsAConciliar("idMovConciliado").Value = "S" Then
                    ' Conciliated rows dated before the conciliation day are skipped entirely. For
                    ' a 15 March date, a row with month 3 and day 10 is skipped, and so is a row
                    ' with month 2. A row with month 3 and day 15 continues. Rows with a later
                    ' month are not skipped.
                    If rsAConciliar("dtMesConciliacao").Value < Month(pardtConciliacao) _
                    OrElse (rsAConciliar("dtMesConciliacao").Value = Month(pardtConciliacao) _
                        AndAlso rsAConciliar("dtDiaConciliacao").Value < DateAndTime.Day(pardtConciliacao)) Then
                        rsAConciliar.MoveNext()
                        If rsAConciliar.EOF = False Then
                            Continue Do
                        Else
                            Exit Do
                        End If
                    End If
                End If

                ' Every row that reaches this point is counted in vlA or vlB by type, whether or
                ' not it is conciliated.
                cdTipoMovimento = rsAConciliar("cdTipoMovimento").Value

                If InInt(cdTipoMovimento, "461,462,465,881") Then
                    ' Para movimentos CONSIDERADOS aplicação
                    vlA = vlA + rsAConciliar("vlMovimento").Value
                ElseIf InInt(cdTipoMovimento, "460,463,464,880") Then
                    ' Para movimentos CONSIDERADOS resgate
                    vlB = vlB + rsAConciliar("vlMovimento").Value
                End If

                ' Verifica valores Não Conciliados ou Não Efetuados
                If rsAConciliar("idMovConciliado").Value = "S" _
                AndAlso rsAConciliar("dtMesConciliacao").Value = Month(pardtConciliacao) _
                AndAlso rsAConciliar("dtDiaConciliacao").Value <= DateAndTime.Day(pardtConciliacao) Then
                    ' Earlier-day rows were already skipped, so only rows conciliated exactly on
                    ' the date's day and month reach this adjustment. Rows conciliated in a later
                    ' month count in vlA or vlB but never in vlC.
                    If InInt(cdTipoMovimento, "461,462,463,465,881") Then
                        ' Se for aplicação...
                        vlC = vlC + rsAConciliar("vlMovimento").Value
                    ElseIf InInt(cdTipoMovimento, "460,463,464,880") Then
                        ' Se for Resgate...
                        vlC = vlC - rsAConciliar("vlMovimento").Value
                    End If
                End If

                ' The same advance-then-check-EOF pattern as the earlier branches ends the loop
                ' after the last row.
                rsAConciliar.MoveNext()
                If rsAConciliar.EOF = True Then Exit Do
            Loop
            rsAConciliar.Close()

            ' Example: vlA = 1000, vlB = 400 and vlC = 50 give 650.
            parValorAConciliar = (vlA - vlB) + vlC

            Return True

        End If

    End Function

    ''' <summary>
    ''' Applies mask settings built from the given exercise year to the SUMask control globally.
    ''' </summary>
    Public Sub SugAjustarConfiguracoesSumask(parExercicio As Integer)
        SUControls.SUMask.ApplyGlobalSettings(New GARMETIX.Financeira.Utils.ConfiguracoesSUMask(parExercicio))
    End Sub
    ''' <summary>
    ''' Maps a system enumerator to its display name. Three members share one name, and any other
    ''' value returns an empty string.
    ''' </summary>
    Public Function sugRetornaNomeSistema(ByVal parSistema As enumSistema) As String

        Select Case parSistema
            Case enumSistema.TORRAVO_CP, enumSistema.TORRAVO_RF, enumSistema.TORRAVO_AD
                Return "CPcetil - Contabilidade Pública"
            Case enumSistema.TORRAVO_PL
                Return "ORcetil - Orçamento Público"
            Case enumSistema.TORRAVO_IA
                Return "IAcetil - Informações Automatizadas"
            Case enumSistema.TORRAVO_ST
                Return "STcetil - Tesouraria"
            Case Else
                Return ""
        End Select

    End Function
    ''' <summary>
    ''' Returns the group description, or an empty string when it is not registered. When
    ''' parMensagem is True, the warning text depends on glbUsaAudesp. Both branches return the same
    ''' empty value.
    ''' </summary>
    Public Function FugObterDescricaoGrupoCodigoAplicacao(parcdGrupoAplicacao As Integer, parMensagem As Boolean) As String

        Dim sSql As String
        Dim dsGrupoAplicacao As String

        sSql = "SELECT dsGrupoCodigoAplicacao FROM GrupoCodigoAplicacao" &
            " WHERE cdGrupoCodigoAplicacao = " & parcdGrupoAplicacao
        dsGrupoAplicacao = supValorSQL(sSql, 512, glbDatabaseMvtoODBC, "dsGrupoCodigoAplicacao", "")

        If String.IsNullOrWhiteSpace(dsGrupoAplicacao) Then
            If (parMensagem = True) Then
                If (glbUsaAudesp = True) Then
                    supSMsgBox("Grupo do Código de Aplicação não cadastrado!", vbExclamation)
                    Return dsGrupoAplicacao
                Else
                    supSMsgBox("Grupo do Detalhamento da Fonte de Recursos não cadastrado!", vbExclamation)
                End If

            End If
        End If

        Return dsGrupoAplicacao

    End Function


    ''' <summary>
    ''' Stores the flag as the temporary generic property "RelatorioNaoModal".
    ''' </summary>
    Public Sub SugAjustarPropriedadeRelatorioNaoModal(parAtivar As Boolean)
        glbGenericas.PropriedadeTemporaria("RelatorioNaoModal") = parAtivar
    End Sub

    ''' <summary>
    ''' Sets both the non-modal report property and "DuplaCustodiaAcao" to True.
    ''' </summary>
    Public Sub SugPreencherPropriedadesGenericas()
        SugAjustarPropriedadeRelatorioNaoModal(True)
        glbGenericas.PropriedadeTemporaria("DuplaCustodiaAcao") = True
    End Sub

    ''' <summary>
    ''' Finds "DATABASE", then the "=" after it, and returns the text between that "=" and the
    ''' separator. With "_", the last "_" in the string is used and kept. For example,
    ''' "DATABASE=abc_cp25" gives ParamIni 9 and ParamFim 13, which become 10 and 14, so Mid returns
    ''' "abc_". With ";", the first ";" after "=" ends the value. For example, "DATABASE=abc;UID=x"
    ''' gives "abc".
    ''' </summary>
    Public Function FugObterPrefixoSQL(parStringConexao As String, Optional parSeparador As String = "_") As String
        FugObterPrefixoSQL = ""

        Dim ParamIni As Short
        Dim ParamFim As Short

        Dim sqlConexao = Trim(parStringConexao)

        If Not String.IsNullOrWhiteSpace(sqlConexao) Then
            ParamIni = InStr(1, sqlConexao, "DATABASE")
            If ParamIni > 0 Then
                ParamIni = InStr(ParamIni, sqlConexao, "=")
                If ParamIni > 0 Then
                    If parSeparador = ";" Then
                        'Quando usado para o SQLServer deve retornar o prefixo completo, usado como nome do database
                        ParamFim = InStr(ParamIni, sqlConexao, parSeparador)
                    Else
                        ParamFim = InStrRev(sqlConexao, parSeparador)
                    End If
                    ' When no separator follows the "=", the end moves past the last character and
                    ' the rest of the string is returned. With "_", the extra +1 only asks Mid for
                    ' one more character than remains, which it tolerates.
                    If ParamFim < ParamIni Then ParamFim = sqlConexao.Length + 1
                    If ParamFim > 0 Then
                        ParamIni = ParamIni + 1
                        If parSeparador.Equals("_") Then ParamFim = ParamFim + 1
                        FugObterPrefixoSQL = Mid(sqlConexao, ParamIni, ParamFim - ParamIni)
                    End If
                End If
            End If
        End If

        FugObterPrefixoSQL = FugObterPrefixoSQL.Trim
    End Function
    ''' <summary>
    ''' Sends a remote log entry with code "CP_INF_0010" for the unit in glbCdUgCriacao.
    ''' </summary>
    Public Sub SugEnviarLogRemoto()
        Dim Log As New clsGeraLogRemoto

        Log.GeraLogRemoto(glbCdUgCriacao, "CP_INF_0010", Nothing)

    End Sub
    ''' <summary>
    ''' Builds a database name suffix from the last two digits of the exercise plus a tag. CPE and
    ''' CPI also append the full year, so exercise 2031 with CPE gives "31_cpe2031". The PPA members
    ''' return "_" plus the enumerator description, without the year. Any unlisted member returns an
    ''' empty string.
    ''' </summary>
    Public Function FugRetornaSufixoBanco(parBancoFinanceira As GARMETIX.Financeira.Dominio.enuBancoFinanceira, parExercicio As Integer) As String
        Dim sufixoAno As String = Right(parExercicio, 2)
        Select Case parBancoFinanceira
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.CPE
                Return sufixoAno & "_cpe" & parExercicio
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.CPC
                Return sufixoAno & "_cpc"
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.IACETIL
                Return sufixoAno & "_iacetil"
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPAGESTAOPROCESSO
                Return $"_{GARMETIX.Financeira.Utils.FuncoesGerais.FugObterDescricaoEnumerador(parBancoFinanceira)}"
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.CPT
                Return sufixoAno & "_cpt"
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.CPI
                Return sufixoAno & "_cpi" & parExercicio
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.CPO
                Return sufixoAno & "_cpo"
            Case Else
                Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' Every member not listed, including CPE, CPC and CPI, falls back to "CPODBC.INI".
    ''' </summary>
    Public Function FugRetornaNomeArquivoINIBanco(parBancoFinanceira As GARMETIX.Financeira.Dominio.enuBancoFinanceira) As String
        Dim retorno As String
        Select Case parBancoFinanceira
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.IACETIL
                retorno = "IAODBC.INI"
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA
                retorno = "PAODBC.INI"
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.CPT
                retorno = "STODBC.INI"
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.CPO
                retorno = "ORODBC.INI"
            Case GARMETIX.Financeira.Dominio.enuBancoFinanceira.ARCETIL
                retorno = "ARCETIL.INI"
            Case Else
                retorno = "CPODBC.INI"
        End Select
        Return retorno
    End Function

    ''' <summary>
    ''' parNomeArquivo receives the dialog's selection even when the function then returns False.
    ''' The check order is: nothing chosen, file missing according to Dir6, then a zero-length file.
    ''' The last two show a message.
    ''' </summary>
    Public Function FugMostrarTelaSelecaoArquivo(ByVal parFiltro As String, ByRef parNomeArquivo As String) As Boolean
        Dim OpenD As New clsDialogos()
        OpenD.Filtro = parFiltro
        parNomeArquivo = OpenD.SelecionaArquivo(0)
        If String.IsNullOrWhiteSpace(parNomeArquivo) Then Return False
        If String.IsNullOrWhiteSpace(VB6Methods.Dir6(parNomeArquivo, FileAttribute.Normal)) Then
            supSMsgBox("O arquivo não existe ou foi excluído.", vbExclamation)
            Return False
        End If
        If FileLen(parNomeArquivo) = 0 Then
            supSMsgBox("O arquivo está vazio.", vbExclamation)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns True when the QueryContaContabil view definition does not contain a space followed
    ''' by glbPrefixoPPA and "PPA", compared in upper case. It also returns True when the view is
    ''' not found, because the default is an empty string.
    ''' </summary>
    Public Function FugVerificaInconsistenciaBasePPAViews() As Boolean
        Dim sSql As String = "SELECT view_definition FROM INFORMATION_SCHEMA.VIEWS where table_name = 'QueryContaContabil'"
        Dim viewDefinition As String = supValorSQL(sSql, 512, glbDatabaseMvtoODBC, "view_definition", "")

        Return InStr(1, viewDefinition.ToUpper, " " & glbPrefixoPPA.ToUpper & "PPA") = 0
    End Function

    ''' <summary>
    ''' In development mode a fixed path is returned. Otherwise the INI is expected in the folder of
    ''' the executing assembly.
    ''' </summary>
    Public Function FugObterCaminhoIniMELVIREN() As String

        If fugModoDesenvolvimento() = True Then
            Return "C:\TORRAVO\CPCETIL\MELVIREN.INI"
        End If

        Return New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).DirectoryName & "\MELVIREN.INI"
    End Function

    Friend Enum enumFuncionalidade
        enuVerificaInconsistencias = 1
        enuRecuperaIntegridade = 2
        enuEncerramentoMensal = 3
    End Enum

    ''' <summary>
    ''' Fails only when the current exercise has no application setting, the next exercise uses
    ''' codes, and code 0 has no id for parExercicio. Because of AndAlso, the database lookup runs
    ''' only when the first two conditions hold. The message names the year after glbExercicio.
    ''' </summary>
    Public Function fugValidaCadastroIdSemDetalhamento(paridUtilizaAplicacaoExercicioAtual As GARMETIX.Financeira.Dominio.enuidAplicacao,
                                                       parUtilizaCodigoAplicacaoNovoExericio As Boolean,
                                                       parExercicio As Short, ByRef parMensagem As String) As Boolean
        Dim criticaOK As Boolean = True

        parMensagem = String.Empty

        If paridUtilizaAplicacaoExercicioAtual = GARMETIX.Financeira.Dominio.enuidAplicacao.NaoInformado AndAlso parUtilizaCodigoAplicacaoNovoExericio = True AndAlso fugRetornaIdCodigoAplicacao(0, parExercicio:=parExercicio) = 0 Then
            parMensagem = $"Não foi cadastrado o Detalhamento de Fonte de Recurso 0 (Sem Detalhamento) necessário para a utilização do detalhamento de Fonte de Recurso no próximo exercício ({glbExercicio + 1})."
            Return False
        End If

        Return criticaOK

    End Function
    ''' <summary>
    ''' objBanco is initialised against the PPA database with objClass before the load. The id is
    ''' then read from objBanco.Dados, so it depends on that link. The caller above treats a result
    ''' of 0 as meaning the code is not registered.
    ''' </summary>
    Public Function fugRetornaIdCodigoAplicacao(parCodigoAplicacao As Integer, parExercicio As Short) As Integer

        Dim objClass As New clsDetalhamentoFonte
        Dim objBanco As New clsObjBancoDados

        objBanco.Inicializar(objClass, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA)

        objClass.CarregacdAplicacao(parCodigoAplicacao, parExercicio)

        Return objBanco.Dados.FieldByName(PPACodigoAplicacao.idCodigoAplicacao).AsInteger

    End Function

    ''' <summary>
    ''' The UF is upper-cased and its single quotes are doubled before being embedded in the query.
    ''' The result is True only if a matching row exists.
    ''' </summary>
    Public Function ValidaUnidadeFederacao(parUF As String) As Boolean
        Return supExisteSQL($"SELECT TOP 1 sgUF FROM UnidadeFederacao WHERE sgUF = '{parUF.ToUpper.Replace("'", "''")}' ", 512, glbDataBaseCPODBC)
    End Function

    ''' <summary>
    ''' Delegates to the service only from a threshold exercise onward, for one specific state, and
    ''' with a non-empty list. Otherwise it returns False.
    ''' </summary>
    Public Function FugVerificaTransmissaoExecutadaTCESCIA(parListaMovimento As List(Of GARMETIX.Financeira.Aplicacao.MovimentoViewModel)) As Boolean
        If glbExercicio >= 2022 AndAlso glbUFPrefeitura = "SC" AndAlso parListaMovimento IsNot Nothing AndAlso parListaMovimento.Count > 0 Then
            Dim aplicacaoESfingeServico As GARMETIX.Financeira.CP.Aplicacao.IESfingeServico = New GARMETIX.Financeira.CP.Aplicacao.ESfingeServico(False)
            Return aplicacaoESfingeServico.VerificaMovimentoTransmissaoExecutada(parListaMovimento, glbDataBaseIAODBC)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only for idEmpenho 1: builds a filter on the commitment keys, excludes types 464 and 465,
    ''' and adds the subcommitment number only when it is above zero. The loaded list then goes to
    ''' the list overload, which checks the state and year again and returns False for an empty
    ''' list.
    ''' </summary>
    Public Function FugVerificaTransmissaoExecutadaTCESCIA(parCodigoUnidadeGestora As Short, parAnoEmissao As Short, parNumeroEmpenho As String, paridEmpenho As Short, parNrSubempenho As Short) As Boolean
        Dim aplicacaoMovimento As GARMETIX.Financeira.Aplicacao.IMovimentoServico = New GARMETIX.Financeira.Aplicacao.MovimentoServico(False)
        If glbExercicio >= 2022 AndAlso glbUFPrefeitura = "SC" AndAlso paridEmpenho = 1 Then
            Dim sSql As AutoStringBuilder = $"nrEmpenho = {GARMETIX.Financeira.Utils.SQLStringExtensions.ToSqlComString(parNumeroEmpenho)}"
            sSql &= $" AND cdUnidadeGestora = {parCodigoUnidadeGestora}"
            sSql &= $" AND dtAnoEmissao  = {parAnoEmissao}"
            sSql &= " AND cdTipoMovimento NOT IN (464,465)"
            sSql &= $" AND idEmpenho = {paridEmpenho}"
            If parNrSubempenho > 0 Then sSql &= $" AND nrSequenciaSubempenho = {parNrSubempenho}"
            Dim listaMovimentosTCE = aplicacaoMovimento.ObterListaMovimentos(sSql, glbDatabaseMvtoODBC)
            Return FugVerificaTransmissaoExecutadaTCESCIA(listaMovimentosTCE)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Applies the same state and exercise-year condition as the movement checks, but asks the
    ''' service about a fiscal-management transmission for one year and bimester.
    ''' </summary>
    Public Function FugVerificaTransmissaoGestaoFiscalExecutadaTCESCIA(parAno As Integer, parBimestre As String) As Boolean
        If glbExercicio >= 2022 AndAlso glbUFPrefeitura = "SC" Then
            Dim aplicacaoESfingeServico As GARMETIX.Financeira.CP.Aplicacao.IESfingeServico = New GARMETIX.Financeira.CP.Aplicacao.ESfingeServico(False)
            Return aplicacaoESfingeServico.VerificaMovimentoGestaoFiscalTransmissaoExecutada(parAno, parBimestre, glbDataBaseIAODBC)
        End If
        Return False
    End Function

End Module
