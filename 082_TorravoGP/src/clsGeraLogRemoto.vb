' Runs three remote-log diagnostics (employee rule checks, cadastral qualification totals and
' financial-record errors), each packed into a SULibrary.clsContainer and handed to supLogRemoto
' under the enum member's name. Each public entry point first requires AuditaBaseDados_AuditaDB to
' return -1 for CONTROLE_LOG_REMOTO. The employee and cadastral paths then write a row to that
' table through Incluir. The employee path also runs only when ProcessaAnalytics finds that the
' interval since the last stored extraction has passed. The diagnostics share locTipoDiagnostico
' and glfArrValidacoes, so the type must be set before CarregarValidacoes fills the rule array
' that GetRegraByID searches.
Imports System.ComponentModel
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Public Class clsGeraLogRemoto

    ''' <summary>
    ''' One CONTROLE_LOG_REMOTO row as read back by supEnumeraSQL; Incluir writes the same five
    ''' values positionally in this order.
    ''' </summary>
    Public Class ControleLogRemoto
        Public Property Uid As Guid
        Public Property ServicoAnalytics As String
        Public Property Criticas As Integer
        Public Property DtExtracao As DateTime
        Public Property Intervalo As Integer
    End Class

    ''' <summary>
    ''' The member name (for example GP_INF_0001), not the Description text, is what ToString and
    ''' string interpolation produce, so that name is what gets stored and sent.
    ''' </summary>
    Public Enum TipoServicosGPAnalytics
        <Description("LOG_REMOTO_DIAGNOSTICO_EMPREGADO")>
        GP_INF_0001
        <Description("LOG_REMOTO_QUALIFICACAO_CADASTRAL")>
        GP_INF_0002
        <Description("LOG_REMOTO_DIAGNOSTICO_FICHAFINANCEIRA")>
        GP_INF_0003
    End Enum

#Region "Importação Contracheques Pessoa"
    ''' <summary>
    ''' Diagnostic type shared by the rule loader, the breadcrumb service and the rule factory: 2
    ''' for employees, 1 for the financial record.
    ''' </summary>
    Private locTipoDiagnostico As Short

#End Region

    ''' <summary>
    ''' Employee diagnostic; any exception from diagnosing, sending or recording is caught and
    ''' discarded here, so the caller never sees it.
    ''' </summary>
    Public Sub GeraLogRemotoDiagnosticoEmpregado()
        Dim vlContainerDiagnostico As SULibrary.clsContainer

        ' Each of the three entry points does nothing unless this audit call returns -1.
        If AuditaBaseDados_AuditaDB("GP", "CONTROLE_LOG_REMOTO", " ", " ", 0) = -1 Then
            ' Skipped while the last GP_INF_0001 extraction is still inside its stored interval.
            If ProcessaAnalytics(TipoServicosGPAnalytics.GP_INF_0001) Then
                Try
                    Using vlDiagnostico As New clsJanelaProgresso
                        vlContainerDiagnostico = DiagnosticarEmpregadoAnalytics(glbDtRef, vlDiagnostico)
                        supLogRemoto(TipoServicosGPAnalytics.GP_INF_0001.ToString(), vlContainerDiagnostico)
                        ' Reads the critique count and extraction time that
                        ' DiagnosticarEmpregadoAnalytics put in the container's first row.
                        Incluir(TipoServicosGPAnalytics.GP_INF_0001, vlContainerDiagnostico.Fields("Criticas").AsInteger, vlContainerDiagnostico.Fields("dtExtracao").AsDate)
                    End Using
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Has no interval gate, so it records a control row on every call; exceptions propagate to the
    ''' caller.
    ''' </summary>
    Public Sub GeraLogRemotoQualificacaoCadastral(locTableWork As String)
        Dim vlContainerDiagnostico As SULibrary.clsContainer

        If AuditaBaseDados_AuditaDB("GP", "CONTROLE_LOG_REMOTO", " ", " ", 0) = -1 Then
            Try
                vlContainerDiagnostico = QualificacaoCadastralAnalytics(locTableWork)
                supLogRemoto(TipoServicosGPAnalytics.GP_INF_0002.ToString(), vlContainerDiagnostico)
                Incluir(TipoServicosGPAnalytics.GP_INF_0002, vlContainerDiagnostico.Fields("Criticas").AsInteger, vlContainerDiagnostico.Fields("dtExtracao").AsDate)
            Catch ex As Exception
                Throw
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Sends the per-company rows but writes no CONTROLE_LOG_REMOTO row, so it never affects
    ''' ProcessaAnalytics.
    ''' </summary>
    Public Sub GeraLogRemotoDiagnosticoFichaFinanceira()
        If AuditaBaseDados_AuditaDB("GP", "CONTROLE_LOG_REMOTO", " ", " ", 0) = -1 Then
            Try
                Using vlDiagnostico As New clsJanelaProgresso
                    Dim vlContainerDiagnostico = DiagnosticarFichaFinanceiraAnalytics(glbDtRef, vlDiagnostico)
                    supLogRemoto(TipoServicosGPAnalytics.GP_INF_0003.ToString(), vlContainerDiagnostico)
                End Using
            Catch ex As Exception
                Throw
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds a control row with a fresh Guid, using the enum name as the service key and a fixed
    ''' interval of 3 days.
    ''' </summary>
    Private Sub Incluir(ServiceAnalytics As TipoServicosGPAnalytics, Criticas As Integer, extracao As DateTime) ' DateTime e Intervalo prévio em dias
        Dim liSql As String
        Dim viRetorno As Integer
        Dim vmtGuid As Guid

        vmtGuid = System.Guid.NewGuid()

        ' The INSERT has no column list, so the values must match the table's column order: Uid,
        ' ServicoAnalytics, Criticas, DtExtracao, Intervalo.
        liSql = $"INSERT INTO CONTROLE_LOG_REMOTO 
            VALUES ('{vmtGuid}','{ServiceAnalytics}',{Criticas},'{extracao.ToString("MM/dd/yyyy HH:mm:ss")}', 3)"

        Try
            viRetorno = funExecutaSQLEx(liSql, 512, glbDatabaseEmpresaODBC)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the latest row for a service, or Nothing when none exist.
    ''' </summary>
    Private Function ObterUltimoRegistro(nomeServico As TipoServicosGPAnalytics) As ControleLogRemoto
        Dim vlRegistro As ControleLogRemoto
        Dim liSql As String

        liSql = $" SELECT * FROM CONTROLE_LOG_REMOTO WHERE ServicoAnalytics = '{nomeServico}' ORDER BY DtExtracao "
        Try
            ' Rows come back sorted ascending by DtExtracao, so LastOrDefault gives the most
            ' recent one.
            vlRegistro = supEnumeraSQL(Of ControleLogRemoto)(liSql, 512, glbDatabaseEmpresaODBC).LastOrDefault()
        Catch ex As Exception
            Throw
        End Try

        Return vlRegistro
    End Function

    ''' <summary>
    ''' Returns True when there is no history, or when today has reached the last extraction date
    ''' plus Intervalo days.
    ''' </summary>
    Private Function ProcessaAnalytics(nomeServico As TipoServicosGPAnalytics) As Boolean
        Dim vlServicoAnalytics As ControleLogRemoto
        Dim ultimaExecucao As Date
        vlServicoAnalytics = ObterUltimoRegistro(nomeServico)
        If Not IsNothing(vlServicoAnalytics) Then
            ultimaExecucao = vlServicoAnalytics.DtExtracao.Date
            ' Formatting Now to dd/MM/yyyy drops the time, so the test is by day. For example,
            ' with an extraction on the 10th and Intervalo 3, DateAdd gives the 13th: the 10th to
            ' the 12th return False and the 13th returns True.
            If Now.ToString("dd/MM/yyyy") < DateAdd("d", vlServicoAnalytics.Intervalo, ultimaExecucao) Then
                Return False
            Else
                Return True
            End If
        End If
        Return True
    End Function

#Region "Importação Ficha Financeira Pessoa"
    ''' <summary>
    ''' Starts an invalid-content record carrying only the rule's functionality, group, subgroup and
    ''' field codes.
    ''' </summary>
    Private Function CreateEmptyConteudoInvalido(ByVal itemValidacao As clsItemValidacao) As ConteudoInvalido
        Dim vlConteudoInvalido As New ConteudoInvalido()
        vlConteudoInvalido.Campo = itemValidacao.CdCampo
        vlConteudoInvalido.Grupo = itemValidacao.CdGrupo
        vlConteudoInvalido.Subgrupo = itemValidacao.CdSubGrupo
        vlConteudoInvalido.Funcionalidade = itemValidacao.CdFuncionalidade
        Return vlConteudoInvalido
    End Function

    ''' <summary>
    ''' Always ends in one unfilled slot. CarregarValidacoes writes each rule into the last slot and
    ''' then grows the array by one.
    ''' </summary>
    Private glfArrValidacoes() As clsItemValidacao
    ''' <summary>
    ''' Linear search returning the first rule with this ID, or Nothing.
    ''' </summary>
    Private Function GetRegraByID(ByVal ID As Short) As clsItemValidacao
        Dim loCounter As Short
        GetRegraByID = Nothing

        ' Stops before UBound because that slot is the empty trailing one. With 3 rules loaded,
        ' UBound is 3 and indexes 0 to 2 are searched. If loading failed, UBound is 0 and nothing
        ' is searched.
        For loCounter = 0 To UBound6(glfArrValidacoes, 1) - 1
            If glfArrValidacoes(loCounter).ID = ID Then
                GetRegraByID = glfArrValidacoes(loCounter)
                Exit For
            End If
        Next
    End Function


    ''' <summary>
    ''' Called right after a rule is placed in the last slot. It offers each earlier rule, in query
    ''' order, to the new rule's TestaItemPai and stops at the first one that returns True.
    ''' </summary>
    Private Sub HierarquiaItensValidacoes()
        Dim loCounter As Short
        For loCounter = 0 To UBound6(glfArrValidacoes, 1)
            ' Skips the entry whose ID equals the new rule's ID, which includes the new rule
            ' itself.
            If Not glfArrValidacoes(UBound6(glfArrValidacoes, 1)).ID = glfArrValidacoes(loCounter).ID Then
                If glfArrValidacoes(UBound6(glfArrValidacoes, 1)).TestaItemPai(glfArrValidacoes(loCounter)) Then
                    Exit For
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Rebuilds glfArrValidacoes from eSocial_Diagnostico for the current locTipoDiagnostico, so
    ''' that value must be set before calling.
    ''' </summary>
    Public Sub CarregarValidacoes()
        Dim rc As DAORecordset
        Dim liSql As String

        liSql = ""

        ReDim glfArrValidacoes(0)

        ' The ORDER BY fixes which earlier rules HierarquiaItensValidacoes sees first.
        If Not supCreateRecordset(liSql & " SELECT DIAG.ID, DIAG.CD_FUNCIONALIDADE,DIAG.CD_GRUPO,DIAG.CD_SUBGRUPO,DIAG.CD_CAMPO, DIAG.NM_CAMPO AS FKNMCAMPO, DIAG.NM_REGRA,DIAGCAMPO.nmTabela,DIAGCAMPO.nmCampo,DIAGCAMPO.dsCampo " &
                             " FROM eSocial_Diagnostico DIAG " &
                             "   LEFT JOIN CAMPOBASEDADOS DIAGCAMPO ON (DIAG.CD_CAMPO=DIAGCAMPO.cdCampo) " &
                             " Where TP_DIAGNOSTICO = " & CStr(locTipoDiagnostico) &
                             " ORDER BY CD_FUNCIONALIDADE, CD_GRUPO, CD_SUBGRUPO, NR_ORDEM ", 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rc) Then

            ' On failure the array keeps its single empty slot, so every GetRegraByID call returns
            ' Nothing.
            Exit Sub
        End If
        Do While Not rc.EOF

            Dim vlNovaValidacao As New clsItemValidacao

            vlNovaValidacao.ID = rc("ID").Value
            vlNovaValidacao.Validacoes = rc("NM_REGRA").Value
            ' The LEFT JOIN leaves table and column names null when CD_CAMPO has no match; these
            ' become empty strings.
            vlNovaValidacao.Tabela = If(IsNull(rc("nmTabela").Value), "", rc("nmTabela").Value)
            vlNovaValidacao.Campo = If(IsNull(rc("nmCampo").Value), "", rc("nmCampo").Value)
            vlNovaValidacao.CampoDescricao = rc("FKNMCAMPO").Value
            vlNovaValidacao.CdFuncionalidade = rc("CD_FUNCIONALIDADE").Value
            vlNovaValidacao.CdGrupo = rc("CD_GRUPO").Value
            vlNovaValidacao.CdSubGrupo = rc("CD_SUBGRUPO").Value
            vlNovaValidacao.CdCampo = rc("CD_CAMPO").Value

            vlNovaValidacao.AlwaysShow = False
            ' Fills the trailing slot first, so the hierarchy pass can read the new rule at
            ' UBound.
            glfArrValidacoes(UBound6(glfArrValidacoes, 1)) = vlNovaValidacao

            Call HierarquiaItensValidacoes()

            ' Opens the next empty slot, which keeps the trailing-slot invariant.
            ReDim Preserve glfArrValidacoes(UBound6(glfArrValidacoes, 1) + 1)
            rc.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Runs a fixed set of type-2 rules against every contract active in the month of dtRef. It
    ''' counts the critiques through the report service and returns a one-row container holding the
    ''' count, the time and the company.
    ''' </summary>
    Public Function DiagnosticarEmpregadoAnalytics(dtRef As String, parProcessamento As clsJanelaProgresso) As SULibrary.clsContainer
        Dim vlContContrato As Integer
        Dim vsComando As String
        Dim rcData As DAORecordset
        Dim rcValidacao As DAORecordset
        Dim liSql As String
        Dim index As Integer
        Dim itemValidacao As clsItemValidacao
        Dim arrItensInvalidos() As ConteudoInvalido
        Dim conteudoInvalido As ConteudoInvalido

        liSql = ""

        Dim rgFactory As New clsRegrasFactory
        Dim relatorioService As clsRelatorioService = New clsRelatorioStimulsoftService
        Dim breadCrumbService As New clsBreadcrumbService

        locTipoDiagnostico = 2

        CarregarValidacoes()
        breadCrumbService.Carregar(locTipoDiagnostico)

        ' Month bounds for dtRef: a contract qualifies if it was admitted by the last day and was
        ' not terminated before the first day.
        Dim gvDtIniRef As Date = PrimeiroDiaDoMes(CDate(dtRef)).Date
        Dim gvDtFimRef As Date = UltimoDiaDoMes(CDate(dtRef)).Date

        'Cursor principal, contratos ativos dentro do periodo de referencia.
        vsComando = $"SELECT F.*, P.cdPessoa
        FROM FUNCIONARIO F, PESSOA P 
        WHERE P.cdPessoa = F.cdPessoa
        And ((F.dtCalcRescisao Is null)
        Or (F.dtCalcRescisao >= '{Format6(gvDtIniRef, "mm/dd/yyyy", 0, 0)}' ))
        And (F.dtAdmissao <= '{Format6(gvDtFimRef, "mm/dd/yyyy", 0, 0)}' ) 
        And (F.inSituacaoFuncional In (1,2,3)
        Or F.inPensaoJudicial = -1) ORDER BY P.nmPessoa"


        ' Only these rule IDs are run, in the order the recordset returns them. Each must also
        ' exist in glfArrValidacoes, or GetRegraByID skips it.
        Dim sqlValidacao As String = "SELECT NM_CAMPO, NM_REGRA, CD_CAMPO, ID FROM ESOCIAL_DIAGNOSTICO
        WHERE TP_DIAGNOSTICO = 2 AND ID in (134,140,141,144,145,168,169,170,171,172,173,174,175,176,177,195,196,197,198)"

        ' If either recordset cannot be opened, the application exits.
        If Not supCreateRecordset(vsComando, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rcData) Then
            ApplicationExit6()
        End If
        'Enumeração das regras
        If Not supCreateRecordset(sqlValidacao, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rcValidacao) Then
            ApplicationExit6()
        End If

        parProcessamento.Show(mdiPrincipal, "Enviando Diagnóstico de Empregados para Analytics, Aguarde...", "Executando diagnósticos. Aguarde...", False, frmWaitProgressType.wptSingle, "", "", rcValidacao.RecordCount, 0, frmWaitProgressImage.wpiPrinter, False)

        Dim validacoes As Integer = 0
        ' Outer loop runs once per rule; the inner loop rewinds the contract recordset and visits
        ' every contract for that rule.
        While Not rcValidacao.EOF
            validacoes += 1
            parProcessamento.SetMessage($"Validação {validacoes} de {rcValidacao.RecordCount}.")
            parProcessamento.SetSubProcessMax(rcData.RecordCount)

            DoEvents6()
            rcData.MoveFirst()
            'Executa as regras para os contratos filtrados
            While Not rcData.EOF
                parProcessamento.SetSubProcessMessage($"Executando diagnóstico em: {rcValidacao("NM_REGRA").Value}")

                ' The rule is looked up again for each contract, so the flags and service below
                ' are reapplied every time.
                itemValidacao = GetRegraByID(rcValidacao("ID").Value)
                If itemValidacao IsNot Nothing Then

                    ' Marks the rule and up to three levels of ItemPai ancestors as shown.
                    itemValidacao.AlwaysShow = True

                    If itemValidacao.ItemPai IsNot Nothing Then
                        itemValidacao.ItemPai.AlwaysShow = True
                        If itemValidacao.ItemPai.ItemPai IsNot Nothing Then
                            itemValidacao.ItemPai.ItemPai.AlwaysShow = True
                            If itemValidacao.ItemPai.ItemPai.ItemPai IsNot Nothing Then
                                itemValidacao.ItemPai.ItemPai.ItemPai.AlwaysShow = True
                            End If
                        End If
                    End If

                    If locTipoDiagnostico = 2 Then
                        itemValidacao.ToasterService = breadCrumbService
                    End If

                    ' Created once, from the first rule that matches, and then reused for every
                    ' later rule and contract.
                    If conteudoInvalido Is Nothing Then
                        conteudoInvalido = CreateEmptyConteudoInvalido(itemValidacao)
                    End If

                    ' The upper bound is inclusive, so QuantidadeValidacoes() + 1 expressions are
                    ' run. Each one is turned into a rule object by the factory and validated
                    ' against the current contract row.
                    For index = 0 To itemValidacao.QuantidadeValidacoes()
                        liSql = itemValidacao.GetValidacaoIndice(index)
                        rgFactory.GetRegra(liSql, locTipoDiagnostico).Validar(conteudoInvalido, itemValidacao, rcData, relatorioService)

                        ' For rule 145, Exit While leaves the contract loop after its first
                        ' expression on the first contract. Progress is then not incremented for
                        ' that contract, and the next rule starts.
                        If itemValidacao.ID = 145 Then
                            Exit While
                        End If
                    Next
                End If


                'Incrementa o relatório
                parProcessamento.IncrementSubProcess()
                rcData.MoveNext()
            End While

            rcValidacao.MoveNext()
            'Incrementa a Barra.
            parProcessamento.IncrementProcess()
        End While

        Dim _clsContainer As New SULibrary.clsContainer
        _clsContainer.Insert()
        ' Relies on relatorioService having been created as clsRelatorioStimulsoftService; its
        ' SequenciaRegistro becomes the critique count.
        _clsContainer.Fields("Criticas").AsInteger = CType(relatorioService, clsRelatorioStimulsoftService).SequenciaRegistro
        _clsContainer.Fields("dtExtracao").AsDate = Now()
        _clsContainer.Fields("cd_empresa").AsInteger = glbCdEmpresa

        Return _clsContainer
    End Function

    ''' <summary>
    ''' Returns Nothing if the work-table query fails. Otherwise it returns a one-row container with
    ''' the summed critiques.
    ''' </summary>
    Private Function QualificacaoCadastralAnalytics(locTableWork As String) As SULibrary.clsContainer

        Dim _clsContainer As SULibrary.clsContainer
        Dim vlRecordset As DAORecordset
        Dim vsComando As String

        ' Adds the numeric flags cod1 to cod17 over all rows, except cod15, which counts 1 when
        ' its text is longer than 2 characters. A row with cod1=1, cod3=1 and cod15 'ABC' adds 3.
        vsComando = $"select SUM(cod1+ cod2 + cod3 + cod4 + cod5 + cod6 + cod7 + cod8 + cod9 + cod10+
        cod11 + cod12 + cod13 + cod14+ CASE WHEN LEN(cod15) > 2 THEN 1 ELSE 0 END + cod16 + cod17) AS Criticas
        FROM {locTableWork} "


        If funCreateRecordsetEx(vsComando, 0, Nothing, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vlRecordset) Then
            _clsContainer = New SULibrary.clsContainer

            If Not vlRecordset.EOF Then
                _clsContainer.Insert()
                _clsContainer.Fields("Criticas").AsInteger = vlRecordset("Criticas").Value
                _clsContainer.Fields("dtExtracao").AsDate = Now()
                _clsContainer.Fields("cd_empresa").AsInteger = glbCdEmpresa

            End If
        End If

        Return _clsContainer

    End Function

    ''' <summary>
    ''' For each company in GPview_eSocial_Empresa, runs sp_BuscaErroFichaFinanceira and then copies
    ''' the first row of DIAGNOSTICO_FICHA_FINANCEIRA into the container, giving at most one row per
    ''' company.
    ''' </summary>
    Public Function DiagnosticarFichaFinanceiraAnalytics(dtRef As String, parProcessamento As clsJanelaProgresso) As SULibrary.clsContainer
        Dim rcEmpresas As DAORecordset
        Dim rcData As DAORecordset
        Dim liSql As String

        Dim arquivoDiagnostico As New clsRelatorioStimulsoftService
        Dim breadCrumb As New clsBreadcrumbService

        Dim _clsContainer As New SULibrary.clsContainer


        Try
            ' Only the breadcrumb service uses type 1 here; no rules are loaded.
            locTipoDiagnostico = 1
            breadCrumb.Carregar(locTipoDiagnostico)

            liSql = "SELECT nmFisicoDB, cdempresa, NmEmpresa FROM [dbo].[GPview_eSocial_Empresa]"

            Dim selectDiagnostico = "SELECT * FROM dbo.DIAGNOSTICO_FICHA_FINANCEIRA"

            If Not supCreateRecordset(liSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rcEmpresas) Then
                ApplicationExit6()
            End If

            parProcessamento.Show(mdiPrincipal, "Executando Diagnóstico de Ficha Financeira para Analytics, Aguarde...", "Executando diagnósticos. Aguarde...", False, frmWaitProgressType.wptSingle, "", "", rcEmpresas.RecordCount, 0, frmWaitProgressImage.wpiPrinter, False)

            Dim empresasDiagnosticadas As Integer = 0

            While Not rcEmpresas.EOF
                ' Doubles single quotes and appends .dbo. to the physical database name. For
                ' example, a database EMP01 with company 5 and name A'B gives: EXEC
                ' sp_BuscaErroFichaFinanceira 'EMP01.dbo.', 5, 'A''B'.
                Dim sqlExec As String = "EXEC sp_BuscaErroFichaFinanceira " & "'" & Replace(rcEmpresas("nmFisicoDB").Value & "", "'", "''") & ".dbo." & "'" & ", " & rcEmpresas("cdempresa").Value & ", '" & Replace(rcEmpresas("NmEmpresa").Value & "", "'", "''") & "'"

                parProcessamento.SetSubProcessMessage($"Gerando relatório {rcEmpresas("NmEmpresa").Value}")

                ' Executes the procedure without keeping a recordset. On failure the loop ends and
                ' the rows collected so far are returned.
                If Not supCreateRecordset(sqlExec, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Exit While
                End If

                ' Exit Function returns Nothing here, not the partly filled container.
                If Not funCreateRecordsetEx(selectDiagnostico, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rcData) Then
                    Exit Function
                End If

                ' Only the first diagnostic row is copied, so further rows from the same company
                ' are not included.
                If Not rcData.EOF Then
                    _clsContainer.Insert()
                    _clsContainer.Fields("CdPessoa").AsInteger = rcData("CdPessoa").Value
                    _clsContainer.Fields("NmPessoa").AsString = rcData("NmPessoa").Value
                    _clsContainer.Fields("CdMatricula").AsInteger = rcData("CdMatricula").Value
                    _clsContainer.Fields("SqContrato").AsInteger = rcData("SqContrato").Value
                    _clsContainer.Fields("FichaMes02").AsString = rcData("FichaMes02").Value
                    _clsContainer.Fields("FichaMes03").AsString = rcData("FichaMes03").Value
                    _clsContainer.Fields("CdEmpresa").AsInteger = rcData("CdEmpresa").Value
                    _clsContainer.Fields("DbEmpresa").AsString = rcData("DbEmpresa").Value
                    _clsContainer.Fields("DtAdmissao").AsDate = rcData("DtAdmissao").Value
                End If
                ' Each company counts as a single sub-step.
                parProcessamento.SetSubProcessMax(1)

                empresasDiagnosticadas += 1
                DoEvents6()
                rcEmpresas.MoveNext()
                'Incrementa a Barra.
                parProcessamento.IncrementProcess()

            End While
        Catch ex As Exception
            Throw
        End Try

        ' One row per company whose diagnostic table was not empty.
        Return _clsContainer

    End Function


#End Region
End Class
