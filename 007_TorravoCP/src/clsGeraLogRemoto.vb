' Builds remote-log records for the accounts-payable module and hands each one to supLogRemoto
' under a fixed type code such as "CP_INF_0004". Single-record logs go through GeraLogRemoto,
' which fills a new clsContainer with unit, exercise and movement date and then lets
' subMontaInformacoesEspecificas add the fields for that code. Other public methods query tables
' or application services themselves and send one container, either a single record or many rows
' added with Insert. Global state such as glbExercicio, glbCdUgCriacao, glbParametroDTO and the
' ODBC connections decides which rows are read, and most entry points catch their own exceptions
' and pass them to TratamentoExcecoes.sugRepassaMensagemExcecao.
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

''' <summary>
''' Holds no state between calls that the methods rely on; each public method builds its own
''' containers, so they can be called in any order.
''' </summary>
Public Class clsGeraLogRemoto
    Private glfMovimento As DAORecordset

    ''' <summary>
    ''' Copies the rule-check fields from parDados into the log, and adds the current user and
    ''' today's date in the dd/mm/yyyy text form used throughout this class. parDados must be
    ''' supplied, because each FieldByName is read on it.
    ''' </summary>
    Private Sub subMontaLog_CP_CMD_0001(ByVal parDados As clsContainer, ByVal parContainer As clsContainer)
        parContainer.Fields("nmUsuario").AsString = modSULIB.glbnmUsuario
        parContainer.Fields("dtExecucao").AsString = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        parContainer.Fields("dtMesRegra").AsString = parDados.FieldByName("dtMesRegra").AsString
        parContainer.Fields("dsImpeditivo").AsString = parDados.FieldByName("dsImpeditivo").AsString
        parContainer.Fields("dsRegra").AsString = parDados.FieldByName("dsRegra").AsString
        parContainer.Fields("dsTipo").AsString = parDados.FieldByName("dsTipo").AsString
        parContainer.Fields("idStatus").AsString = parDados.FieldByName("idStatus").AsString
    End Sub

    ''' <summary>
    ''' Records who reopened, the total time text and the reopening reason. Both values are copied
    ''' as text from parDados without change.
    ''' </summary>
    Private Sub subMontaLog_CP_CMD_0002(ByVal parDados As clsContainer, ByVal parContainer As clsContainer)
        parContainer.Fields("nmUsuario").AsString = modSULIB.glbnmUsuario
        parContainer.Fields("dtExecucao").AsString = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        parContainer.Fields("dsTempoTotal").AsString = parDados.FieldByName("dsTempoTotal").AsString
        parContainer.Fields("dsMotivoReabertura").AsString = parDados.FieldByName("dsMotivoReabertura").AsString
    End Sub

    ''' <summary>
    ''' The page total is read as an integer and then written back as text, so the value goes
    ''' through an integer conversion before it is sent.
    ''' </summary>
    Private Sub subMontaLog_CP_CMD_0003(ByVal parDados As clsContainer, ByVal parContainer As clsContainer)
        parContainer.Fields("nmUsuario").AsString = modSULIB.glbnmUsuario
        parContainer.Fields("dtExecucao").AsString = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        parContainer.Fields("qtTotalPagina").AsString = CStr(parDados.FieldByName("qtTotalPagina").AsInteger)
    End Sub

    ''' <summary>
    ''' Logs the integration flag from the AR parameters together with the most recent file update
    ''' for the current exercise. If ObterParametros returns False, no field is written, and the
    ''' partly built SQL is dropped.
    ''' </summary>
    Private Sub subMontaLog_CP_INF_0001(ByVal parContainer As clsContainer)
        Dim locSQL As String
        Dim locDBA As DAORecordset
        Dim locParametrosAR As ParametrosARDTO

        ' Only the column list is set here; the FROM, WHERE and ORDER BY are appended inside the
        ' parameter check below. With TOP 1 and ORDER BY dtAtualizacao DESC, the query returns the
        ' latest update whose dtInicial falls in glbExercicio.
        locSQL = "SELECT TOP 1 nmArquivo, dtAtualizacao, NmUsuario"
        If (New ParametrosARSRV().ObterParametros(locParametrosAR, 0)) Then
            parContainer.Fields("dtExecucao").AsString = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
            ' idIntegracao is converted with CInt and then to text, so the log carries its numeric
            ' value.
            parContainer.Fields("idUtilizaIntegracaoAR").AsString = CStr(CInt(locParametrosAR.idIntegracao))
            locSQL = locSQL & "  FROM PPAArquivoAtualizado"
            locSQL = locSQL & " WHERE dtAtualizacao IS NOT NULL"
            locSQL = locSQL & "   AND YEAR(dtInicial) = " & glbExercicio
            locSQL = locSQL & " ORDER BY dtAtualizacao DESC"
            If (supConsultaSQL(locSQL, 0, glbDataBasePAODBC, locDBA)) Then
                ' When no file was updated this exercise, the three file fields are left unset,
                ' and only dtExecucao and idUtilizaIntegracaoAR are sent.
                If (Not locDBA.EOF) Then
                    parContainer.Fields("nmArquivoAtualizacao").AsString = CType(locDBA("nmArquivo").Value, String)
                    parContainer.Fields("dtArquivoAtualizacao").AsString = VB6Methods.Format6(locDBA("dtAtualizacao").Value, "dd/mm/yyyy", 0, 0)
                    parContainer.Fields("nmUsuario").AsString = CType(locDBA("nmUsuario").Value, String)
                End If
                ' The recordset is closed only when the query succeeded, because that is the only
                ' case in which locDBA was filled.
                locDBA.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each figure comes from one scalar query on the movement database, with the last argument as
    ''' the value used when nothing is returned. The counts use 0, and the two dates use the first
    ''' of January of glbExercicio as text.
    ''' </summary>
    Private Sub subMontaLog_CP_INF_0002(parContainer As clsContainer)
        ' Only the listed cdTipoMovimento codes are counted as accounting records; a movement of
        ' any other type is left out of this total.
        parContainer.Fields("ttRegistrosContabeis").AsInteger = supValorSQL("SELECT COALESCE(COUNT(1), 0) as Total FROM MOVIMENTO WITH (NOLOCK) WHERE cdTipoMovimento in (460,461,462,463,464,465)", 512, glbDatabaseMvtoODBC, "Total", 0)
        parContainer.Fields("ttEmpenhos").AsInteger = supValorSQL("SELECT COALESCE(COUNT(1), 0) AS Total FROM EMPENHO WITH (NOLOCK)", 512, glbDatabaseMvtoODBC, "Total", 0)
        parContainer.Fields("ttEmpenhosAno").AsInteger = supValorSQL("SELECT COALESCE(COUNT(1), 0) AS Total FROM EMPENHO WITH (NOLOCK) WHERE dtAnoEmissao = " & glbExercicio, 512, glbDatabaseMvtoODBC, "Total", 0)
        parContainer.Fields("dtUltimoMovimento").AsString = supValorSQL("SELECT MAX(dtMovimento) AS dtMovimento FROM Movimento WITH (NOLOCK)", 512, glbDatabaseMvtoODBC, "dtMovimento", "01/01/" & glbExercicio)
        parContainer.Fields("dtUltimoRegistro").AsString = supValorSQL("SELECT MAX(dtAtual) AS dtAtual FROM Movimento WITH (NOLOCK)", 512, glbDatabaseMvtoODBC, "dtAtual", "01/01/" & glbExercicio)
    End Sub

    ''' <summary>
    ''' Copies the three lock fields that GeraLogRemotoMovimentoBloqueado puts in its container, and
    ''' adds the current user. It does not write a date, so the generic dtMovimento field stays as
    ''' GeraLogRemoto set it.
    ''' </summary>
    Private Sub subMontaLog_CP_INF_0004(ByVal parDados As clsContainer, ByVal parContainer As clsContainer)
        parContainer.Fields("idBloqueioPrestacaoContas").AsInteger = parDados.FieldByName("idBloqueioPrestacaoContas").AsInteger
        parContainer.Fields("dtMesMovimento").AsInteger = parDados.FieldByName("dtMesMovimento").AsInteger
        parContainer.Fields("idMesBloqueado").AsInteger = parDados.FieldByName("idMesBloqueado").AsInteger
        parContainer.Fields("nmUsuario").AsString = modSULIB.glbnmUsuario
    End Sub

    ''' <summary>
    ''' Written before the type-specific fields for every GeraLogRemoto call. dtExercicio and
    ''' dtExercicioAno both receive glbExercicio, and the unit code is stored as text.
    ''' </summary>
    Private Sub subMontaInformacoesGenericas(ByVal parCdUnidadeGestora As Short, ByVal parContainer As clsContainer)
        parContainer.Fields("cdUnidadeGestora").AsString = CStr(parCdUnidadeGestora)
        parContainer.Fields("dtExercicio").AsString = CStr(glbExercicio)
        parContainer.Fields("dtExercicioAno").AsString = CStr(glbExercicio)
        parContainer.Fields("dtMovimento").AsDate = VariaveisGlobais.glbDtMovimento
    End Sub

    ''' <summary>
    ''' Reports each integration as "A" when active and "D" when not.
    ''' </summary>
    Private Sub subMontaLog_CP_INF_0010(parContainer As clsContainer)
        Dim locStatus As Boolean
        Dim nmIntegracoes As New ParametrosARSRV
        ' AR counts as active when either the interface file or the rules editor is in use. OrElse
        ' skips UtilizaEditorRegras when the first check is already True.
        locStatus = nmIntegracoes.UtilizaArquivoInterface OrElse nmIntegracoes.UtilizaEditorRegras()

        parContainer.Fields("StatusAR").AsString = If(locStatus, "A", "D")

        locStatus = modFuncoes.fugIntegradoGP
        parContainer.Fields("StatusGP").AsString = If(locStatus, "A", "D")

        locStatus = modFuncoes.fugIntegradoLC
        parContainer.Fields("StatusLC").AsString = If(locStatus, "A", "D")

        locStatus = modFuncoes.fugIntegradoPP
        parContainer.Fields("StatusPP").AsString = If(locStatus, "A", "D")

        locStatus = modFuncoes.fugIntegradoCM
        parContainer.Fields("StatusCM").AsString = If(locStatus, "A", "D")

        locStatus = modFuncoes.fugIntegradoPM
        parContainer.Fields("StatusPM").AsString = If(locStatus, "A", "D")
    End Sub

    ''' <summary>
    ''' Selects the filler by type code. A code that is not listed adds nothing, so the log is sent
    ''' with only the generic fields. The INF_0001, INF_0002 and INF_0010 fillers ignore parDados,
    ''' so it may be Nothing for those codes.
    ''' </summary>
    Private Sub subMontaInformacoesEspecificas(ByVal parTipoLogRemoto As String, ByVal parDados As clsContainer, ByVal parContainer As clsContainer)
        Select Case parTipoLogRemoto
            Case "CP_CMD_0001"
                subMontaLog_CP_CMD_0001(parDados, parContainer)
            Case "CP_CMD_0002"
                subMontaLog_CP_CMD_0002(parDados, parContainer)
            Case "CP_CMD_0003"
                subMontaLog_CP_CMD_0003(parDados, parContainer)
            Case "CP_INF_0001"
                subMontaLog_CP_INF_0001(parContainer)
            Case "CP_INF_0002"
                subMontaLog_CP_INF_0002(parContainer)
            Case "CP_INF_0004"
                subMontaLog_CP_INF_0004(parDados, parContainer)
            Case "CP_INF_0010"
                subMontaLog_CP_INF_0010(parContainer)
        End Select
    End Sub

    ''' <summary>
    ''' Sends one CP_INF_0004 log per locked month, using the UG code of each row. Because
    ''' GeraLogRemoto catches its own exceptions, a failure on one row does not stop the loop.
    ''' </summary>
    Public Sub GeraLogRemotoMovimentoBloqueado()
        Dim locSQL As String
        Dim locDados As DAORecordset
        Dim locContainer As clsContainer

        locSQL = "SELECT MovimentoBloqueado.cdUnidadeGestora, MovimentoBloqueado.dtMesMovimento,"
        locSQL = locSQL + "      MovimentoBloqueado.idMesBloqueado, MovimentoBloqueado.idBloqueioPrestacaoContas"
        locSQL = locSQL + "  FROM MovimentoBloqueado, UnidadeGestora"
        locSQL = locSQL + " WHERE MovimentoBloqueado.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        ' Unit codes from 8000 up are excluded here, as they are in the other unit queries in this
        ' class.
        locSQL = locSQL + "   AND MovimentoBloqueado.cdUnidadeGestora < 8000"
        ' In single-base mode, every unit that belongs to the single base is included. In any
        ' other mode, only the creation unit glbCdUgCriacao is included.
        If (glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.BaseUnica) Then
            locSQL += "   AND UnidadeGestora.idFormaContabilizacao = " & enuTipoBaseDados.BaseUnica
        Else
            locSQL += "   AND UnidadeGestora.cdUnidadeGestora = " & glbCdUgCriacao
        End If
        ' Ordering by unit and then month sends the logs grouped per unit in month order.
        locSQL = locSQL & " ORDER BY MovimentoBloqueado.cdUnidadeGestora, MovimentoBloqueado.dtMesMovimento"
        If (supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, locDados)) Then
            Try
                While (Not locDados.EOF())
                    locContainer = New clsContainer
                    ' Each row gets a fresh container, so values from the previous row cannot leak
                    ' into the next log.
                    locContainer.Fields("dtMesMovimento").AsInteger = CInt(locDados("dtMesMovimento").Value)
                    locContainer.Fields("idMesBloqueado").AsInteger = CInt(locDados("idMesBloqueado").Value)
                    locContainer.Fields("idBloqueioPrestacaoContas").AsInteger = CInt(locDados("idBloqueioPrestacaoContas").Value)
                    GeraLogRemoto(CShort(locDados("cdUnidadeGestora").Value), "CP_INF_0004", locContainer)
                    locDados.MoveNext()
                End While
            Finally
                ' Finally closes the recordset even when a conversion or call inside the loop
                ' throws. That exception is not caught here, so it reaches the caller.
                locDados.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends one CP_INF_0007 log for each month from 1 to pardtMesMovimento. For example, 3 sends
    ''' months 1, 2 and 3, while 0 or a negative value sends nothing.
    ''' </summary>
    Public Sub GeraLogRemotoGeracaoMSC(ByVal pardtMesMovimento As Int16, ByVal parExisteUGAutonoma As Boolean)
        ' One container is reused for every month. Each pass overwrites the same fields before
        ' sending, so no field is left over from an earlier month.
        Dim locContainer As New clsContainer
        Dim locControleImportacao As ControleImportacaoSRV
        Dim locMensagemErro As String
        Dim indice As Integer = 1
        locMensagemErro = ""

        While indice <= pardtMesMovimento
            locContainer.Fields("dtExercicio").AsString = CStr(glbExercicio)
            locContainer.Fields("dtMesMovimento").AsInteger = indice
            locContainer.Fields("dtGeracao").AsDate = modCalendario.fugRetornaDataCorrente()
            locContainer.Fields("existeUGAutonoma").AsString = If(parExisteUGAutonoma, "SIM", "NÃO")

            ' The import check runs only when an autonomous UG exists; otherwise the answer is
            ' fixed to "NÃO". ValidarUGsImportadas is given the current month index.
            If (parExisteUGAutonoma) Then
                locControleImportacao = New ControleImportacaoSRV
                locContainer.Fields("arquivosImportadosAutonoma").AsString = If(locControleImportacao.ValidarUGsImportadas(indice, locMensagemErro), "SIM", "NÃO")
            Else
                locContainer.Fields("arquivosImportadosAutonoma").AsString = "NÃO"
            End If

            locContainer.Fields("nmUsuario").AsString = modSULIB.glbnmUsuario
            locContainer.Fields("nrRelease").AsString = fugRetornaNumeroRelease(True)

            supLogRemoto("CP_INF_0007", locContainer)
            indice += 1
        End While
    End Sub

    ''' <summary>
    ''' Sends the movement parameters as a single CP_INF_0008 record, with every column of
    ''' ParametrosMovimento copied by name as text next to the user and a timestamp with hours and
    ''' minutes.
    ''' </summary>
    Public Sub GeraLogRemotoParametrosMovimento()
        Dim nrCampo As Integer
        Dim locDados As clsContainer
        Dim locContainer As clsContainer
        Try
            locDados = New clsContainer
            locDados.LoadFromSQL("SELECT * FROM ParametrosMovimento", glbDatabaseMvtoODBC, 512, False)

            locContainer = New clsContainer
            locContainer.Fields("nmUsuario").AsString = modSULIB.glbnmUsuario
            locContainer.Fields("dtExecucao").AsString = VB6Methods.Format6(modCalendario.fugRetornaDataCorrente, "dd/mm/yyyy hh:nn", 0, 0)
            ' Field positions run from 1 to FieldCount, and the values come from the container's
            ' current row, so each column name becomes a log field of the same name.
            For nrCampo = 1 To locDados.FieldCount
                locContainer.Fields(locDados.Field(nrCampo).Name).AsString = locDados.Field(nrCampo).AsString
            Next
            supLogRemoto("CP_INF_0008", locContainer)
        Catch locException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(locException)
        End Try
    End Sub

    ''' <summary>
    ''' Collects every selected unit into one multi-row container and sends it as a single
    ''' CP_INF_0003 log instead of one log per unit.
    ''' </summary>
    Public Sub GeraLogRemotoUnidadesGestoras()
        Dim locDados As clsContainer
        Dim locUnidadeGestora As clsContainer
        Dim locSQL As String
        Dim nrCampo As Integer
        Try

            locSQL = "SELECT * FROM UnidadeGestora"
            locSQL = locSQL & " WHERE cdUnidadeGestora < 8000"
            ' Unless the base is single, the list is narrowed to the creation unit. Unlike
            ' GeraLogRemotoMovimentoBloqueado, single-base mode does not filter on
            ' UnidadeGestora.idFormaContabilizacao.
            If Not glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.BaseUnica Then
                locSQL = locSQL & String.Format(" AND cdUnidadeGestora = {0}", glbCdUgCriacao)
            End If
            locSQL = locSQL & " ORDER BY cdUnidadeGestora"
            locUnidadeGestora = New clsContainer
            locUnidadeGestora.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 512, False)

            locDados = New clsContainer
            While Not locUnidadeGestora.EOF
                ' Insert opens a new row in locDados before its fields are written, so each source
                ' row becomes one log row. Each row also carries the exercise and the creation
                ' unit.
                locDados.Insert()
                locDados.Fields("dtExercicio").AsInteger = glbExercicio
                locDados.Fields("cdUGCriacao").AsInteger = glbCdUgCriacao
                For nrCampo = 1 To locUnidadeGestora.FieldCount
                    ' Values are trimmed as they are copied, so padded text columns are sent
                    ' without trailing blanks.
                    locDados.Fields(locUnidadeGestora.Field(nrCampo).Name).AsString = locUnidadeGestora.Field(nrCampo).AsString.Trim
                Next
                locUnidadeGestora.MoveNext()
            End While

            ' Sent even when no unit matched, in which case locDados has no rows.
            supLogRemoto("CP_INF_0003", locDados)
        Catch locException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(locException)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the full institutional classification history from PPAOrgaoUnidade as one CP_INF_0011
    ''' log.
    ''' </summary>
    Public Sub GeraLogRemotoClassificacaoInstitucionalTodasVigencias()
        Dim locDadosCIAux As clsContainer
        Dim locDadosCI As clsContainer
        Dim locSQL As String
        Dim nrCampo As Integer
        Try

            ' Nothing is sent for the per-creation-UG base. For the per-unit base, rows are
            ' limited to the creation unit, and any other mode reads every row.
            If (glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.BasePorUGCriacao) Then
                Return
            End If

            locSQL = "SELECT * FROM PPAOrgaoUnidade "

            If (glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.BasePorUnidadeGestora) Then
                locSQL = locSQL & String.Format(" WHERE cdUnidadeGestora = {0}", glbCdUgCriacao)
            End If

            ' Ordering by organ, unit, department and change date places all validity periods of
            ' one entry together, in date order.
            locSQL = locSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento, dtAlteracao"

            locDadosCI = New clsContainer
            locDadosCI.LoadFromSQL(locSQL, glbDataBasePAODBC, 512, False)

            ' An empty result returns early, so no empty log is sent. This differs from
            ' GeraLogRemotoUnidadesGestoras, which sends even when nothing was found.
            If locDadosCI.Count = 0 Then
                Return
            End If

            locDadosCIAux = New clsContainer
            While Not locDadosCI.EOF
                locDadosCIAux.Insert()
                For nrCampo = 1 To locDadosCI.FieldCount
                    locDadosCIAux.Fields(locDadosCI.Field(nrCampo).Name).AsString = locDadosCI.Field(nrCampo).AsString.Trim
                Next
                locDadosCI.MoveNext()
            End While

            supLogRemoto("CP_INF_0011", locDadosCIAux)
        Catch locException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(locException)
        End Try
    End Sub

    ''' <summary>
    ''' Sends every validity period of each unit from PPAUnidadeGestora as one CP_INF_0012 log. It
    ''' uses the same mode rules as the classification method above and also excludes codes from
    ''' 8000 up.
    ''' </summary>
    Public Sub GeraLogRemotoUnidadesGestorasTodasVigencias()
        Dim locDadosUGAux As clsContainer
        Dim locDadosUG As clsContainer
        Dim locSQL As String
        Dim nrCampo As Integer
        Try

            If (glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.BasePorUGCriacao) Then
                Return
            End If

            locSQL = "SELECT * FROM PPAUnidadeGestora"
            locSQL = locSQL & " WHERE cdUnidadeGestora < 8000"
            If (glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.BasePorUnidadeGestora) Then
                locSQL += String.Format(" AND cdUnidadeGestora = {0}", glbCdUgCriacao)
            End If
            ' Sorting by unit and dtVigencia lists each unit's periods together in date order.
            locSQL = locSQL & " ORDER BY cdUnidadeGestora, dtVigencia"

            locDadosUG = New clsContainer
            locDadosUG.LoadFromSQL(locSQL, glbDataBasePAODBC, 512, False)

            If locDadosUG.Count = 0 Then
                Return
            End If

            locDadosUGAux = New clsContainer
            While Not locDadosUG.EOF
                locDadosUGAux.Insert()
                ' Each row gets the exercise and the creation unit before the table's own columns
                ' are copied. A column with either of these names would overwrite the value.
                locDadosUGAux.Fields("dtExercicio").AsInteger = glbExercicio
                locDadosUGAux.Fields("cdUGCriacao").AsInteger = glbCdUgCriacao
                For nrCampo = 1 To locDadosUG.FieldCount
                    locDadosUGAux.Fields(locDadosUG.Field(nrCampo).Name).AsString = locDadosUG.Field(nrCampo).AsString.Trim
                Next
                locDadosUG.MoveNext()
            End While

            supLogRemoto("CP_INF_0012", locDadosUGAux)
        Catch locException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(locException)
        End Try
    End Sub

    ''' <summary>
    ''' Logs the accounting-queue configuration and service state as CP_INF_0009. When Obter returns
    ''' Nothing, no log is sent.
    ''' </summary>
    Public Sub GeraLogRemotoConfiguracaoFilaContabilizacao()
        Dim locServico As New ConfiguracaoFilaContabilizacaoServico(False)
        Try
            Dim viewModel As ConfiguracaoFilaContabilizacaoViewModel = locServico.Obter(glbDataBasePAODBC)
            If viewModel IsNot Nothing Then
                Dim locContainer As New clsContainer
                locContainer.Fields("nmUsuario").AsString = modSULIB.glbnmUsuario
                locContainer.Fields("dtExecucao").AsString = VB6Methods.Format6(modCalendario.fugRetornaDataCorrente, "dd/mm/yyyy hh:nn", 0, 0)

                locContainer.Fields("ServidorContabilizacao").AsString = viewModel.ServidorContabilizacao.Trim

                Dim status As enuServiceStatus = locServico.ObterStatusServico()

                ' Running and starting states count as "Iniciado", and the pause and stop states
                ' count as "Parado". Any other status value is logged as "N/A".
                If status = enuServiceStatus.Started OrElse status = enuServiceStatus.StartPending Then
                    locContainer.Fields("StatusServico").AsString = "Iniciado"

                ElseIf status = enuServiceStatus.PausePending OrElse
                        status = enuServiceStatus.Paused OrElse
                        status = enuServiceStatus.StopPending OrElse
                        status = enuServiceStatus.Stopped Then

                    locContainer.Fields("StatusServico").AsString = "Parado"

                Else
                    locContainer.Fields("StatusServico").AsString = "N/A"
                End If

                locContainer.Fields("EmailPadrao").AsString = viewModel.EmailPadrao.Trim
                locContainer.Fields("IntervaloPesquisaNotificacoes").AsString = viewModel.IntervaloPesquisaNotificacoes
                ' The three notification flags are logged as "S" or "N", while the intervals and
                ' priorities are assigned as they are to text fields.
                locContainer.Fields("NotificaUsuarioBarraStatus").AsString = If(viewModel.NotificaUsuarioBarraStatus, "S", "N")
                locContainer.Fields("NotificaUsuarioCPNotificacoes").AsString = If(viewModel.NotificaUsuarioCPNotificacoes, "S", "N")
                locContainer.Fields("NotificaUsuarioEmail").AsString = If(viewModel.NotificaUsuarioEmail, "S", "N")
                locContainer.Fields("PrioridadeEmpenho").AsString = viewModel.PrioridadeEmpenho
                locContainer.Fields("PrioridadeLiquidacao").AsString = viewModel.PrioridadeLiquidacao
                locContainer.Fields("PrioridadeArrecadacao").AsString = viewModel.PrioridadeArrecadacao
                locContainer.Fields("PrioridadePagamento").AsString = viewModel.PrioridadePagamento
                locContainer.Fields("PrioridadeGP").AsString = viewModel.PrioridadeGP
                locContainer.Fields("PrioridadeAR").AsString = viewModel.PrioridadeAR
                locContainer.Fields("PrioridadeDemaisFatos").AsString = viewModel.PrioridadeDemaisFatos

                supLogRemoto("CP_INF_0009", locContainer)

            End If
        Catch locException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(locException)
        End Try

    End Sub

    ''' <summary>
    ''' Central entry point for single-record logs. The generic fields are written first and the
    ''' type-specific fields second. The two sets share no field names, so neither overwrites the
    ''' other.
    ''' </summary>
    Public Sub GeraLogRemoto(ByVal parCdUnidadeGestora As Short, ByVal parTipoLogRemoto As String, Optional ByVal parDados As clsContainer = Nothing)
        Dim locContainer As clsContainer

        locContainer = New clsContainer
        Try
            subMontaInformacoesGenericas(parCdUnidadeGestora, locContainer)
            subMontaInformacoesEspecificas(parTipoLogRemoto, parDados, locContainer)

            supLogRemoto(parTipoLogRemoto, locContainer)
        Catch locException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(locException)
        End Try
    End Sub

    ''' <summary>
    ''' Sends one CP_INF_0013 log with one row per active unit, describing whether that unit is set
    ''' up to send EFD-Reinf. The Reinf parameters are read once and shared by all rows.
    ''' </summary>
    Public Sub GeraLogRemotoReinf()
        Dim locServiceContribuinte As IContribuinteReinfServico = New ContribuinteReinfServico(False)
        Dim locServiceCertificado As ICertificadoDigitalServico = New CertificadoDigitalServico(False)
        Dim locVMContribuinte As ContribuinteReinfViewModel
        Dim locVMCertificado As CertificadoDigitalViewModel
        Dim locDadosLog As clsContainer
        Dim locParametros As ParametroEFDReinfViewModel
        Dim locListaUGs As List(Of UnidadeGestoraViewModel)

        locDadosLog = New clsContainer

        Try
            'Obter os parâmetros
            locParametros = ObterParametrosReinf()

            'Obtém a lista de todas as UGs independente da forma de contabilização da unidade logada
            locListaUGs = ObterListaTodasUGsAtivas()

            'Preenche o conjunto de log's
            For Each ugAtual In locListaUGs
                ' The certificate is looked up only for a unit that has a contributor record;
                ' otherwise it is Nothing, which later sets idPossuiCertificado to "N".
                locVMContribuinte = locServiceContribuinte.ObterPorUG(ugAtual.CdUnidadeGestora, glbDataBasePAODBC)
                If (locVMContribuinte IsNot Nothing) Then
                    locVMCertificado = locServiceCertificado.Obter(locVMContribuinte.CodigoUnidadeGestora, glbDataBasePAODBC)
                Else
                    locVMCertificado = Nothing
                End If

                MontarLogRemotoReinf(ugAtual, locVMContribuinte, locParametros, locVMCertificado, locDadosLog)
            Next

            'Gerar log remoto
            supLogRemoto("CP_INF_0013", locDadosLog)
        Catch locException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(locException)
        End Try
    End Sub

    ''' <summary>
    ''' Reads active units from the movement database regardless of the logged unit's accounting
    ''' mode, so the Reinf logs cover all of them.
    ''' </summary>
    Private Function ObterListaTodasUGsAtivas() As List(Of UnidadeGestoraViewModel)
        Dim locService As IUnidadeGestoraServico = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)

        Return locService.ObterTodasAtivas(glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Reads the Reinf parameter record with key 0 from the PA database.
    ''' </summary>
    Private Function ObterParametrosReinf() As ParametroEFDReinfViewModel
        Dim locService As IParametroEFDReinfServico

        'Obter os parâmetros
        locService = New ParametroEFDReinfServico(False)
        Return locService.Obter(0, glbDataBasePAODBC)
    End Function

    Private Sub MontarLogRemotoReinf(ByVal parUnidadeGestora As UnidadeGestoraViewModel,
                                     ByVal parContribuinte As ContribuinteReinfViewModel,
                                     ByVal parParametros As ParametroEFDReinfViewModel,
                                     ByVal parCertificado As CertificadoDigitalViewModel,
                                     ByRef locDadosLog As clsContainer)

        ' Adds one row per unit. idAptaParaEnvio is computed last because it reads back the
        ' idFormaEnvio and S/N flags written just above it in this row.
        locDadosLog.Insert()
        locDadosLog.Fields("cdUnidadeGestora").AsInteger = parUnidadeGestora.CdUnidadeGestora
        locDadosLog.Fields("idTipoInstituicao").AsInteger = parUnidadeGestora.TipoInstituicao
        ' The accounting mode is stored through the enum's GetHashCode as the integer value of the
        ' field.
        locDadosLog.Fields("idFormaContabilizacao").AsInteger = parUnidadeGestora.IdFormaContabilizacao.GetHashCode
        locDadosLog.Fields("idPossuiParametroReinf").AsString = If(EhParametroComUrlsInformadas(parParametros), "S", "N")
        locDadosLog.Fields("idTipoAmbienteReinf").AsInteger = parParametros.Id_Ambiente
        locDadosLog.Fields("idPossuiContruibuinte").AsString = If(parContribuinte Is Nothing, "N", "S")

        ' With no contributor, the send form defaults to NenhumaEnvioPorEstaUnidadeGestora, so the
        ' eligibility check below still receives a value.
        If parContribuinte IsNot Nothing Then
            locDadosLog.Fields("idFormaEnvio").AsInteger = parContribuinte.FormaEnvioConsolidada.GetHashCode
        Else
            locDadosLog.Fields("idFormaEnvio").AsInteger = FormaEnvioConsolidacaoReinf.NenhumaEnvioPorEstaUnidadeGestora
        End If

        locDadosLog.Fields("idPossuiCertificado").AsString = If(parCertificado Is Nothing, "N", "S")
        locDadosLog.Fields("idAptaParaEnvio").AsString =
                EhUGAptaParaEnvioReinf(
                        parUnidadeGestora.TipoInstituicao,
                        parUnidadeGestora.IdFormaContabilizacao,
                        locDadosLog.Fields("idFormaEnvio").AsInteger,
                        locDadosLog.Fields("idPossuiContruibuinte").AsString,
                        locDadosLog.Fields("idPossuiParametroReinf").AsString,
                        locDadosLog.Fields("idPossuiCertificado").AsString)

    End Sub

    ''' <summary>
    ''' Sends CP_INF_0014 with twelve rows per active unit, one per competence month. For example, 4
    ''' units give 48 rows. The latest status list is read once and filtered for each row.
    ''' </summary>
    Public Sub GerarLogRemotoEventosReinf()
        Dim locListaUGs As List(Of UnidadeGestoraViewModel)
        Dim locListaTransmissaoVM As List(Of TransmissaoEFDReinfViewModel)
        Dim locDadosLog As New clsContainer
        Dim service As New HistoricoTransmissaoEFDReinfServico(False)

        Try
            ObterParametrosReinf()

            locListaUGs = ObterListaTodasUGsAtivas()

            locListaTransmissaoVM = service.ObterListaUltimoStatusEvento(glbDataBasePAODBC)

            For Each ugAtual In locListaUGs
                For idcompetencia As Integer = 1 To 12
                    MontarLogRemotoEventosReinf(ugAtual, locListaTransmissaoVM, idcompetencia, locDadosLog)
                Next
            Next

            supLogRemoto("CP_INF_0014", locDadosLog)
        Catch locException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(locException)
        End Try

    End Sub

    ''' <summary>
    ''' Fills one row for a unit and month with the status text of eight Reinf events. Any event
    ''' that has no transmission for that unit and month stays "N".
    ''' </summary>
    Private Sub MontarLogRemotoEventosReinf(ByVal parUnidadeGestora As UnidadeGestoraViewModel,
                                            ByVal parListaTransmissaoVM As List(Of TransmissaoEFDReinfViewModel),
                                            ByVal idCompetencia As Integer,
                                            ByRef locDadosLog As clsContainer)

        ' Slots 0 to 7 match the order R1000, R1070, R2010, R2040, R2055, R2099, R2098, R5011,
        ' which the field assignments below also follow.
        Dim listaStatus As String() = {"N", "N", "N", "N", "N", "N", "N", "N"}

        locDadosLog.Insert()
        locDadosLog.Fields("cdUnidadeGestora").AsInteger = parUnidadeGestora.CdUnidadeGestora
        locDadosLog.Fields("idTipoInstituicao").AsInteger = parUnidadeGestora.TipoInstituicao
        locDadosLog.Fields("idFormaContabilizacao").AsInteger = parUnidadeGestora.IdFormaContabilizacao.GetHashCode
        locDadosLog.Fields("idCompetencia").AsString = idCompetencia


        ' A transmission is matched on the unit code and on the month of Data_Competencia. When
        ' several entries match the same event, the last one in the list sets the slot, and events
        ' outside the eight cases are ignored.
        For Each TransmissaoVM In parListaTransmissaoVM.Where(Function(x) x.Codigo_UnidadeGestora = parUnidadeGestora.CdUnidadeGestora AndAlso
                                                                  Month(x.Data_Competencia) = idCompetencia).ToList()
            Select Case TransmissaoVM.Id_Evento
                Case EventoReinf.R1000
                    listaStatus(0) = TransmissaoVM.Descricao_Status
                Case EventoReinf.R1070
                    listaStatus(1) = TransmissaoVM.Descricao_Status
                Case EventoReinf.R2010
                    listaStatus(2) = TransmissaoVM.Descricao_Status
                Case EventoReinf.R2040
                    listaStatus(3) = TransmissaoVM.Descricao_Status
                Case EventoReinf.R2055
                    listaStatus(4) = TransmissaoVM.Descricao_Status
                Case EventoReinf.R2099
                    listaStatus(5) = TransmissaoVM.Descricao_Status
                Case EventoReinf.R2098
                    listaStatus(6) = TransmissaoVM.Descricao_Status
                Case EventoReinf.R5011
                    listaStatus(7) = TransmissaoVM.Descricao_Status
            End Select
        Next

        locDadosLog.Fields("idEventoR1000").AsString = listaStatus(0)
        locDadosLog.Fields("idEventoR1070").AsString = listaStatus(1)
        locDadosLog.Fields("idEventoR2010").AsString = listaStatus(2)
        locDadosLog.Fields("idEventoR2040").AsString = listaStatus(3)
        locDadosLog.Fields("idEventoR2055").AsString = listaStatus(4)
        locDadosLog.Fields("idEventoR2099").AsString = listaStatus(5)
        locDadosLog.Fields("idEventoR2098").AsString = listaStatus(6)
        locDadosLog.Fields("idEventoR5011").AsString = listaStatus(7)

    End Sub

    ''' <summary>
    ''' True only when all four URLs, query and production, each with its restricted variant, hold
    ''' non-blank text. A single blank one makes the unit count as having no Reinf parameter.
    ''' </summary>
    Private Function EhParametroComUrlsInformadas(parParametros As ParametroEFDReinfViewModel) As Boolean
        Return Not String.IsNullOrWhiteSpace(parParametros.Descricao_Url_Consulta) AndAlso
                Not String.IsNullOrWhiteSpace(parParametros.Descricao_Url_Consulta_Restrita) AndAlso
                Not String.IsNullOrWhiteSpace(parParametros.Descricao_Url_Producao) AndAlso
                Not String.IsNullOrWhiteSpace(parParametros.Descricao_Url_Producao_Restrita)
    End Function

    ''' <summary>
    ''' Returns "N" unless the contributor, parameter and certificate flags are all "S". Then
    ''' institution type 1 and the single base need NenhumaEnvioPorEstaUnidadeGestora, while the
    ''' per-creation-UG base needs UGCriadora. For example, all flags "S", type 2, BasePorUGCriacao
    ''' and UGCriadora gives "S".
    ''' </summary>
    Private Function EhUGAptaParaEnvioReinf(parTipoInstituicaoUG As Integer,
                                            parIdFormaContabilizacaoUG As enuTipoBaseDados,
                                            parFormaEnvioContribuinte As FormaEnvioConsolidacaoReinf,
                                            parIdPossuiContribuinte As String,
                                            parIdPossuiParametroReinf As String,
                                            parIdPossuiCertificado As String) As String

        If parIdPossuiContribuinte.Equals("S") AndAlso
            parIdPossuiParametroReinf.Equals("S") AndAlso
            parIdPossuiCertificado.Equals("S") Then

            ' The institution type is checked before the accounting mode, so a type-1 unit follows
            ' the single-base rule whatever its mode.
            If parTipoInstituicaoUG = 1 Then
                Return If(parFormaEnvioContribuinte = FormaEnvioConsolidacaoReinf.NenhumaEnvioPorEstaUnidadeGestora, "S", "N")
            ElseIf parIdFormaContabilizacaoUG = enuTipoBaseDados.BaseUnica Then
                Return If(parFormaEnvioContribuinte = FormaEnvioConsolidacaoReinf.NenhumaEnvioPorEstaUnidadeGestora, "S", "N")
            ElseIf parIdFormaContabilizacaoUG = enuTipoBaseDados.BasePorUGCriacao Then
                Return If(parFormaEnvioContribuinte = FormaEnvioConsolidacaoReinf.UGCriadora, "S", "N")
            End If
        End If

        ' Reached when a flag is not "S" or when the mode is none of the ones tested, such as the
        ' per-unit base, so such units are never reported as ready.
        Return "N"

    End Function


End Class
