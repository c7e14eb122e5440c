' Reads and writes one row of the FUNCIONARIO table, identified by the pair cdMatricula and
' SqContrato, and moves the data in SULibrary.clsContainer objects over the company ODBC
' connection held in modComum.glbDatabaseEmpresaODBC. Obtem builds a SELECT with a fixed column
' list and loads its result into a new container. Grava takes a container holding the same fields,
' runs an existence query on its key, then builds either an INSERT or an UPDATE in which each
' column value passes through ByVal6 and clsGenericaDAL.fugAjustaCampoSQL. Obtem and Grava both
' clear the shared error text when they start and fill it with the error number and message when
' the library call returns False, so TemErro and ObtemErro describe only the most recent of those
' calls on the same instance. The column list appears in four places that must stay in step: the
' SELECT, the INSERT column list, the INSERT VALUES list and the UPDATE SET list.
Imports VBLibrary.VB6SpecialMethods

''' <summary>
''' Keeps no row data between calls; each method builds its SQL text from its arguments. The only
''' state carried from one call to the next is the last error text and the value formatter.
''' </summary>
Friend Class clsFuncionarioDAL
    ''' <summary>
    ''' Last error text, built as the error number, " - ", then the message; an empty string means
    ''' the most recent Obtem or Grava reported no failure. Each of those methods resets it when it
    ''' starts, so an earlier error is lost as soon as another call begins.
    ''' </summary>
    Private glfErro As String
    ''' <summary>
    ''' Value formatter shared by every column value in both of Grava's statements. It is created
    ''' once in the constructor and reused, so Grava depends on New having run.
    ''' </summary>
    Private glfGenDAL As clsGenericaDAL


    ' ------------------------------------------------------------------
    ' Construtor
    ' ------------------------------------------------------------------
    Public Sub New()
        ' Starts empty so TemErro reports False before any data call has been made.
        glfErro = ""
        ' Created once per instance rather than per call; Grava calls fugAjustaCampoSQL on this
        ' single object for each column of the INSERT and of the UPDATE.
        glfGenDAL = New clsGenericaDAL
    End Sub


    ' ------------------------------------------------------------------
    ' Verifica se houve erro na execução das últimas rotinas
    ' ------------------------------------------------------------------
    Public Function TemErro() As Boolean
        ' Tests only against the empty string, so any non-empty text counts as an error, even one
        ' holding only a number. Grava returns False on an empty container without setting any
        ' text, so this stays False in that case; callers should check Grava's return value as
        ' well.
        TemErro = (glfErro <> "")
    End Function

    ' ------------------------------------------------------------------
    ' Retorna detalhes do erro na execução das últimas rotinas
    ' ------------------------------------------------------------------
    Public Function ObtemErro() As String
        ' Returns the text exactly as Obtem or Grava built it from Err.Number and ErrorToString,
        ' so it reads as a number, " - ", then the message. It is empty whenever TemErro is False.
        ObtemErro = glfErro
    End Function


    ' ------------------------------------------------------------------
    ' Obtém objeto com base em 'matrícula'
    ' ------------------------------------------------------------------
    Public Function Obtem(Optional ByVal parcdMatricula As Integer = 0 _
                        , Optional ByVal parsqContrato As Short = 0 _
                          ) As SULibrary.clsContainer
        ' Both arguments default to 0, so a call with no arguments asks for matricula 0 under
        ' contract 0. The values are appended as plain digits; for example, Obtem(1234, 2) ends
        ' the query with "WHERE cdMatricula = 1234 AND SqContrato = 2". The result is a container
        ' loaded for that key. If the load fails, the result is Nothing, because the function's
        ' return value is assigned only on success.
        Dim sql As String
        Dim objRetorno As SULibrary.clsContainer

        ' A fresh container on each call, so no rows from an earlier call carry over and the
        ' caller receives an object no other call shares.
        objRetorno = New SULibrary.clsContainer

        ' Cleared before the query so that an error left by an earlier Obtem or Grava does not
        ' make TemErro report a failure for this call.
        glfErro = ""

        ' sql starts as Nothing, which VB's & operator treats as an empty string, so the first
        ' append yields just the SELECT text. Each later line adds one column, and the leading
        ' spaces and comma keep the words apart once the pieces are joined.
        sql = sql & "SELECT cdGrupoFuncional"
        sql = sql & "     , cdLocalCCheque"
        sql = sql & "     , cdSituacaoContrato"
        sql = sql & "     , cdTipoCargoEmprego"
        ' Text columns such as this one are read back in Grava with AsString and written with
        ' cdtSTRING, so their content reaches a statement only through fugAjustaCampoSQL.
        sql = sql & "     , dsConselhoRegional"
        ' First date column in the list; Grava reads each date column here with AsString and tags
        ' it cdtDATE, leaving the date's SQL form to the helper.
        sql = sql & "     , DtPosseCargo"
        sql = sql & "     , inFolhaPonto"
        sql = sql & "     , nrCartaoValeTransp"
        sql = sql & "     , nrConcurso"
        sql = sql & "     , nrGrupoPagamento"
        sql = sql & "     , nrInscricaoConcurso"
        sql = sql & "     , nrNivelCargo"
        sql = sql & "     , sqCartaoPonto"
        ' cdMatricula and SqContrato form the key used in this query's WHERE clause and in both
        ' the existence check and the UPDATE in Grava.
        sql = sql & "     , cdMatricula"
        sql = sql & "     , SqContrato"
        sql = sql & "     , CdPessoa"
        ' The admission, bank, agency, account and FGTS columns that follow are read by these same
        ' names with FieldByName in Grava. A column renamed or dropped here must be changed there
        ' too, or a container loaded by Obtem no longer holds every field Grava reads.
        sql = sql & "     , DtAdmissao"
        sql = sql & "     , InPagamentoLiquido"
        sql = sql & "     , NrBancoCheque"
        sql = sql & "     , NrAgenciaCheque"
        sql = sql & "     , NrBancoContaCorrente"
        sql = sql & "     , dgContaCorrente"
        sql = sql & "     , NrAgenciaContaCorrente"
        sql = sql & "     , cdTipoContaCorrente"
        sql = sql & "     , NrContaCorrente"
        sql = sql & "     , InOpcaoFgts"
        sql = sql & "     , DtOpcaoFgts"
        sql = sql & "     , NrBancoContaFgts"
        sql = sql & "     , NrAgenciaContaFgts"
        sql = sql & "     , NrContaFgts"
        ' The union, branch, workplace and position codes that follow are read in Grava with
        ' AsInteger and written as cdtINTEGER, the same way in both statements.
        sql = sql & "     , CdSindicato"
        sql = sql & "     , CdVinculoEmpregaticio"
        sql = sql & "     , CdFilial"
        sql = sql & "     , CdLocal"
        sql = sql & "     , CdCargo"
        sql = sql & "     , PcAdiantSalario"
        sql = sql & "     , InCartaoPonto"
        sql = sql & "     , TpFolha"
        sql = sql & "     , InConcurso"
        sql = sql & "     , DtConcurso"
        sql = sql & "     , cdHorario"
        sql = sql & "     , cdTurno"
        sql = sql & "     , CdEscalaTrabalho"
        sql = sql & "     , CdEscalaRepouso"
        sql = sql & "     , TpPagamento"
        sql = sql & "     , InContribuicaoSindical"
        ' Termination and notice dates sit among the general fields; like every date column here,
        ' they travel as text inside the container until Grava formats them.
        sql = sql & "     , dtRescisao"
        sql = sql & "     , dtAvisoPrevio"
        sql = sql & "     , DsDescansoRemunerado"
        sql = sql & "     , CdAdmissao"
        sql = sql & "     , InFormaPagamento"
        sql = sql & "     , InParticipaCipa"
        sql = sql & "     , DsCargoCipa"
        sql = sql & "     , PcInsalubridade"
        sql = sql & "     , PcSAt"
        sql = sql & "     , PcPericulosidade"
        sql = sql & "     , DtUltimoExame"
        sql = sql & "     , DtProximoExame"
        sql = sql & "     , CdDesligamento"
        sql = sql & "     , DtReintegracao"
        sql = sql & "     , inIR"
        sql = sql & "     , nrFichaRegistro"
        sql = sql & "     , DtBaseAqFerias"
        sql = sql & "     , NrPeriodo"
        sql = sql & "     , In13Sal"
        sql = sql & "     , InRais"
        sql = sql & "     , InFerias"
        sql = sql & "     , CdTipoFerias"
        sql = sql & "     , InAposentado"
        sql = sql & "     , DtAposentadoria"
        sql = sql & "     , inSuspendeFaixa"
        sql = sql & "     , inSuspendeCargo"
        sql = sql & "     , DtUltPerFerGoz"
        sql = sql & "     , inConcedeAdtoSalario"
        sql = sql & "     , cdAgenteNocivo"
        sql = sql & "     , cdCI"
        sql = sql & "     , inContribuiINSS"
        sql = sql & "     , inContribuiFundoPrev"
        sql = sql & "     , inSituacaoFuncional"
        sql = sql & "     , cdTipoAposentadoria"
        sql = sql & "     , dtFimContrato"
        sql = sql & "     , dtInicioCipa"
        sql = sql & "     , dtFimCipa"
        ' cdMatriculaTitular/sqContratoTitular, and the Destino, Origem, Supl and Sub pairs below,
        ' hold other matricula and contract pairs in the same two-part form as the key. They are
        ' read as plain values and are not joined or checked here.
        sql = sql & "     , cdMatriculaTitular"
        sql = sql & "     , sqContratoTitular"
        sql = sql & "     , cdEntidade"
        sql = sql & "     , dtAltFxaTpo"
        sql = sql & "     , dtAltFer13s"
        sql = sql & "     , cdEmpresaDestino"
        sql = sql & "     , cdEmpresaOrigem"
        sql = sql & "     , cdMatriculaDestino"
        sql = sql & "     , sqContratoDestino"
        sql = sql & "     , cdMatriculaOrigem"
        sql = sql & "     , sqContratoOrigem"
        sql = sql & "     , dtTransfDestino"
        sql = sql & "     , dtTransfOrigem"
        sql = sql & "     , inServicoDestino"
        sql = sql & "     , inServicoOrigem"
        sql = sql & "     , dtCalcRescisao"
        sql = sql & "     , cdVerbaSalario"
        sql = sql & "     , inPensaoJudicial"
        sql = sql & "     , cdEstruturaSalarial"
        sql = sql & "     , cdFuncaoCargo"
        sql = sql & "     , cdGrupoFaixaSalarial"
        sql = sql & "     , cdTabelaIR"
        sql = sql & "     , nrSequenciaFaixa"
        sql = sql & "     , nrSequenciaFaixaLimite"
        sql = sql & "     , sqVaga"
        sql = sql & "     , cdMatriculaSupl"
        sql = sql & "     , sqContratoSupl"
        sql = sql & "     , dtFimMovtoSupl"
        sql = sql & "     , cdMatriculaSub"
        sql = sql & "     , sqContratoSub"
        sql = sql & "     , in14Sal"
        sql = sql & "     , cdTipoContaDOCOP"
        ' Second set of bank fields, kept beside the first. Grava writes NrContaCorrenteBanco2 and
        ' dgContaCorrenteBanco2 as strings, and the bank, agency and type codes as integers, the
        ' same split used for the first account.
        sql = sql & "     , NrBancoContaCorrenteBanco2"
        sql = sql & "     , NrAgenciaContaCorrentebanco2"
        sql = sql & "     , NrContaCorrenteBanco2"
        sql = sql & "     , dgContaCorrenteBanco2"
        sql = sql & "     , cdTipoContaCorrenteBanco2"
        sql = sql & "     , cdTipoContaSalario"
        sql = sql & "     , dtInicioCargo"
        sql = sql & "     , dtInicioNivel"
        sql = sql & "     , dtInicioFaixa"
        sql = sql & "     , dtInicioPeriodo13S"
        sql = sql & "     , TpReabilitacao"
        sql = sql & "     , inPagaDiaDesligamento"
        sql = sql & "     , inGeraNrFichaRegistro"
        sql = sql & "     , DtInclusao"
        sql = sql & "     , dtCopiaContrato"
        sql = sql & "     , inPossuiSeguroDesemprego"
        sql = sql & "     , inPossuiAcaoFiscal"
        sql = sql & "     , indAdmissao"
        sql = sql & "     , nrProcessoJudicialAdmissao"
        sql = sql & "     , indProvimento"
        sql = sql & "     , tpContrato"
        sql = sql & "     , cdMotivoContratoTemporario"
        sql = sql & "     , cdNaturezaAtividade"
        sql = sql & "     , dtNomeacao"
        sql = sql & "     , dsSalarioVariavel"
        sql = sql & "     , cdTipoReintegracao"
        sql = sql & "     , nrProcessoJudicialReintegracao"
        sql = sql & "     , nrLeiAnistia"
        sql = sql & "     , inReintegracaoPagaJuizo"
        sql = sql & "     , OBS_APOSENTADORIA"
        ' As the last column, this line is followed directly by FROM. A column added after it
        ' needs the same leading comma form to keep the list valid.
        sql = sql & "     , ID_CARGO_ORIGEM"
        ' The table name is fixed; each statement in this class targets FUNCIONARIO over the same
        ' connection variable.
        sql = sql & "  FROM FUNCIONARIO"
        ' The parameters are Integer and Short, so they convert to plain digits and are appended
        ' without quotes or the value formatter, unlike the column values in Grava.
        sql = sql & " WHERE cdMatricula = " & parcdMatricula
        sql = sql & "   AND SqContrato = " & parsqContrato
        ' LoadFromSQL fills objRetorno from the query and returns False on failure; the arguments
        ' 0 and False are passed as they stand. On False, the error text is built from whatever
        ' the current Err object holds at that moment.
        If Not objRetorno.LoadFromSQL(sql, modComum.glbDatabaseEmpresaODBC, 0, False) Then
            ' ErrorToString() with no argument gives the message for the current Err.Number, so
            ' the stored text pairs the number with its message, for example a code followed by "
            ' - " and its description.
            glfErro = Err.Number & " - " & ErrorToString()
        Else
            ' The only place the return value is set, so a failed load falls through and returns
            ' Nothing, the default for an object-returning function.
            Obtem = objRetorno
            ' Drops only the local reference; the container stays alive through Obtem's return
            ' value, which the caller now holds.
            objRetorno = Nothing
        End If
    End Function


    ' ------------------------------------------------------------------
    ' Grava informação do objeto na base de dados
    ' ------------------------------------------------------------------
    Public Function Grava(ByVal parObj As SULibrary.clsContainer) As Boolean
        ' Takes a container positioned on the row to save and returns True only when the single
        ' write statement reports success. On False, TemErro tells the two cases apart: error text
        ' is set after an execution failure and is empty after an empty container.
        Dim sql As String
        ' Result of the key lookup; it is the only thing that decides which of the two statements
        ' is built below.
        Dim existe As Boolean

        ' Cleared here and set to Nothing again before each statement is built; both forms append
        ' as empty text, so each statement starts from nothing.
        sql = ""

        ' Reset on each call so the error text describes this save only, not an earlier Obtem or
        ' Grava.
        glfErro = ""

        ' Default result; the early exit for an empty container and a failed execution both leave
        ' it False.
        Grava = False

        ' An empty or exhausted container has no current row to read, so the method returns at
        ' once without sending any SQL, not even the existence query.
        If parObj.EOF Then
            Exit Function
        End If

        ' Verifica se "FUNCIONARIO" já existe neste banco
        sql = Nothing
        ' TOP 1 1 returns at most one row holding a constant, which is enough to learn whether a
        ' row with this key is present without reading any of its columns.
        sql = sql & "SELECT TOP 1 1"
        sql = sql & "  FROM FUNCIONARIO"
        ' The key values come straight from AsInteger without fugAjustaCampoSQL and are written as
        ' bare numbers. For example, cdMatricula 1234 with SqContrato 2 gives "WHERE cdMatricula =
        ' 1234 AND SqContrato = 2", the same shape Obtem uses.
        sql = sql & " WHERE cdMatricula = " & parObj.FieldByName("cdMatricula").AsInteger
        sql = sql & "   AND SqContrato = " & parObj.FieldByName("SqContrato").AsInteger
        ' Runs on the same connection variable the write uses; its Boolean result picks the
        ' statement built after this point.
        existe = SULibrary.modSUSQL.supExisteSQL(sql, 0, modComum.glbDatabaseEmpresaODBC)

        ' Reset so the write statement is built from empty text and the existence query is not
        ' left at its front.
        sql = Nothing

        ' Only one of the two statements is built. Either way it ends up in sql and is sent by the
        ' single execution call after End If.
        If existe Then
            ' Tabela já existe neste banco...
            ' -------------------------------
            sql = sql & "INSERT INTO FUNCIONARIO"
            ' The column names in these parentheses and the VALUES list below are matched by
            ' position. A column added, removed or moved here needs the same change at the same
            ' place in the VALUES list, or values land in the wrong columns.
            sql = sql & "       ("
            sql = sql & "       cdGrupoFuncional"
            sql = sql & "     , cdLocalCCheque"
            sql = sql & "     , cdSituacaoContrato"
            sql = sql & "     , cdTipoCargoEmprego"
            sql = sql & "     , dsConselhoRegional"
            sql = sql & "     , DtPosseCargo"
            sql = sql & "     , inFolhaPonto"
            sql = sql & "     , nrCartaoValeTransp"
            sql = sql & "     , nrConcurso"
            sql = sql & "     , nrGrupoPagamento"
            sql = sql & "     , nrInscricaoConcurso"
            sql = sql & "     , nrNivelCargo"
            sql = sql & "     , sqCartaoPonto"
            ' Here the key columns are listed like any other field, and their values are formatted
            ' through the helper below rather than appended as bare numbers.
            sql = sql & "     , cdMatricula"
            sql = sql & "     , SqContrato"
            sql = sql & "     , CdPessoa"
            sql = sql & "     , DtAdmissao"
            sql = sql & "     , InPagamentoLiquido"
            sql = sql & "     , NrBancoCheque"
            sql = sql & "     , NrAgenciaCheque"
            sql = sql & "     , NrBancoContaCorrente"
            sql = sql & "     , dgContaCorrente"
            sql = sql & "     , NrAgenciaContaCorrente"
            sql = sql & "     , cdTipoContaCorrente"
            sql = sql & "     , NrContaCorrente"
            sql = sql & "     , InOpcaoFgts"
            sql = sql & "     , DtOpcaoFgts"
            sql = sql & "     , NrBancoContaFgts"
            sql = sql & "     , NrAgenciaContaFgts"
            sql = sql & "     , NrContaFgts"
            sql = sql & "     , CdSindicato"
            sql = sql & "     , CdVinculoEmpregaticio"
            sql = sql & "     , CdFilial"
            sql = sql & "     , CdLocal"
            sql = sql & "     , CdCargo"
            sql = sql & "     , PcAdiantSalario"
            sql = sql & "     , InCartaoPonto"
            sql = sql & "     , TpFolha"
            sql = sql & "     , InConcurso"
            sql = sql & "     , DtConcurso"
            sql = sql & "     , cdHorario"
            sql = sql & "     , cdTurno"
            sql = sql & "     , CdEscalaTrabalho"
            sql = sql & "     , CdEscalaRepouso"
            sql = sql & "     , TpPagamento"
            sql = sql & "     , InContribuicaoSindical"
            sql = sql & "     , dtRescisao"
            sql = sql & "     , dtAvisoPrevio"
            sql = sql & "     , DsDescansoRemunerado"
            sql = sql & "     , CdAdmissao"
            sql = sql & "     , InFormaPagamento"
            sql = sql & "     , InParticipaCipa"
            sql = sql & "     , DsCargoCipa"
            sql = sql & "     , PcInsalubridade"
            sql = sql & "     , PcSAt"
            sql = sql & "     , PcPericulosidade"
            sql = sql & "     , DtUltimoExame"
            sql = sql & "     , DtProximoExame"
            sql = sql & "     , CdDesligamento"
            sql = sql & "     , DtReintegracao"
            sql = sql & "     , inIR"
            sql = sql & "     , nrFichaRegistro"
            sql = sql & "     , DtBaseAqFerias"
            sql = sql & "     , NrPeriodo"
            sql = sql & "     , In13Sal"
            sql = sql & "     , InRais"
            sql = sql & "     , InFerias"
            sql = sql & "     , CdTipoFerias"
            sql = sql & "     , InAposentado"
            sql = sql & "     , DtAposentadoria"
            sql = sql & "     , inSuspendeFaixa"
            sql = sql & "     , inSuspendeCargo"
            sql = sql & "     , DtUltPerFerGoz"
            sql = sql & "     , inConcedeAdtoSalario"
            sql = sql & "     , cdAgenteNocivo"
            sql = sql & "     , cdCI"
            sql = sql & "     , inContribuiINSS"
            sql = sql & "     , inContribuiFundoPrev"
            sql = sql & "     , inSituacaoFuncional"
            sql = sql & "     , cdTipoAposentadoria"
            sql = sql & "     , dtFimContrato"
            sql = sql & "     , dtInicioCipa"
            sql = sql & "     , dtFimCipa"
            sql = sql & "     , cdMatriculaTitular"
            sql = sql & "     , sqContratoTitular"
            sql = sql & "     , cdEntidade"
            sql = sql & "     , dtAltFxaTpo"
            sql = sql & "     , dtAltFer13s"
            sql = sql & "     , cdEmpresaDestino"
            sql = sql & "     , cdEmpresaOrigem"
            sql = sql & "     , cdMatriculaDestino"
            sql = sql & "     , sqContratoDestino"
            sql = sql & "     , cdMatriculaOrigem"
            sql = sql & "     , sqContratoOrigem"
            sql = sql & "     , dtTransfDestino"
            sql = sql & "     , dtTransfOrigem"
            sql = sql & "     , inServicoDestino"
            sql = sql & "     , inServicoOrigem"
            sql = sql & "     , dtCalcRescisao"
            sql = sql & "     , cdVerbaSalario"
            sql = sql & "     , inPensaoJudicial"
            sql = sql & "     , cdEstruturaSalarial"
            sql = sql & "     , cdFuncaoCargo"
            sql = sql & "     , cdGrupoFaixaSalarial"
            sql = sql & "     , cdTabelaIR"
            sql = sql & "     , nrSequenciaFaixa"
            sql = sql & "     , nrSequenciaFaixaLimite"
            sql = sql & "     , sqVaga"
            sql = sql & "     , cdMatriculaSupl"
            sql = sql & "     , sqContratoSupl"
            sql = sql & "     , dtFimMovtoSupl"
            sql = sql & "     , cdMatriculaSub"
            sql = sql & "     , sqContratoSub"
            sql = sql & "     , in14Sal"
            sql = sql & "     , cdTipoContaDOCOP"
            sql = sql & "     , NrBancoContaCorrenteBanco2"
            sql = sql & "     , NrAgenciaContaCorrentebanco2"
            sql = sql & "     , NrContaCorrenteBanco2"
            sql = sql & "     , dgContaCorrenteBanco2"
            sql = sql & "     , cdTipoContaCorrenteBanco2"
            sql = sql & "     , cdTipoContaSalario"
            sql = sql & "     , dtInicioCargo"
            sql = sql & "     , dtInicioNivel"
            sql = sql & "     , dtInicioFaixa"
            sql = sql & "     , dtInicioPeriodo13S"
            sql = sql & "     , TpReabilitacao"
            sql = sql & "     , inPagaDiaDesligamento"
            sql = sql & "     , inGeraNrFichaRegistro"
            sql = sql & "     , DtInclusao"
            sql = sql & "     , dtCopiaContrato"
            sql = sql & "     , inPossuiSeguroDesemprego"
            sql = sql & "     , inPossuiAcaoFiscal"
            sql = sql & "     , indAdmissao"
            sql = sql & "     , nrProcessoJudicialAdmissao"
            sql = sql & "     , indProvimento"
            sql = sql & "     , tpContrato"
            sql = sql & "     , cdMotivoContratoTemporario"
            sql = sql & "     , cdNaturezaAtividade"
            sql = sql & "     , dtNomeacao"
            sql = sql & "     , dsSalarioVariavel"
            sql = sql & "     , cdTipoReintegracao"
            sql = sql & "     , nrProcessoJudicialReintegracao"
            sql = sql & "     , nrLeiAnistia"
            sql = sql & "     , inReintegracaoPagaJuizo"
            sql = sql & "     , OBS_APOSENTADORIA"
            sql = sql & "     , ID_CARGO_ORIGEM"
            ' From here, each value is taken from parObj by the same column name and in the same
            ' order as the list above, one line per column.
            sql = sql & "       ) VALUES ("
            ' Each value goes through ByVal6 and then fugAjustaCampoSQL with a data type that
            ' matches how it was read: AsInteger with cdtINTEGER, AsString with cdtSTRING,
            ' AsCurrency with cdtNUMERIC. The final False argument is the same for every field in
            ' both statements.
            sql = sql & "       " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdGrupoFuncional").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdLocalCCheque").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdSituacaoContrato").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoCargoEmprego").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dsConselhoRegional").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            ' Dates are read with AsString and passed with cdtDATE, so how the date text is
            ' written into the statement is decided inside fugAjustaCampoSQL, not here.
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtPosseCargo").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inFolhaPonto").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            ' Columns such as this one are read with AsCurrency and passed as cdtNUMERIC, unlike
            ' the code columns around them, which use AsInteger; keep the read method and the type
            ' tag together when changing either.
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrCartaoValeTransp").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrConcurso").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrGrupoPagamento").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrInscricaoConcurso").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrNivelCargo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqCartaoPonto").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            ' The key values are formatted through the helper in the INSERT, while the existence
            ' check and the UPDATE's WHERE clause append the bare AsInteger value.
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatricula").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("SqContrato").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdPessoa").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtAdmissao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            ' Some flag columns are read with AsString and cdtSTRING, while others further down
            ' use AsInteger and cdtINTEGER. Each field keeps the same pairing in the INSERT and
            ' the UPDATE, so both statements produce the same text for it.
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InPagamentoLiquido").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrBancoCheque").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrAgenciaCheque").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrBancoContaCorrente").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dgContaCorrente").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrAgenciaContaCorrente").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoContaCorrente").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            ' Account numbers are read as strings, so the text held in the container is what gets
            ' formatted, while the bank and agency numbers beside them are read as integers.
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrContaCorrente").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InOpcaoFgts").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtOpcaoFgts").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrBancoContaFgts").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrAgenciaContaFgts").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            ' The FGTS account number is read with AsCurrency and written as cdtNUMERIC, whereas
            ' the current-account number above is read as a string.
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrContaFgts").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdSindicato").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdVinculoEmpregaticio").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdFilial").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdLocal").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdCargo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("PcAdiantSalario").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InCartaoPonto").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("TpFolha").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InConcurso").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtConcurso").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdHorario").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTurno").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdEscalaTrabalho").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdEscalaRepouso").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("TpPagamento").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InContribuicaoSindical").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtRescisao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtAvisoPrevio").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DsDescansoRemunerado").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdAdmissao").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InFormaPagamento").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InParticipaCipa").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DsCargoCipa").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("PcInsalubridade").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("PcSAt").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("PcPericulosidade").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtUltimoExame").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtProximoExame").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdDesligamento").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtReintegracao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inIR").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrFichaRegistro").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtBaseAqFerias").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrPeriodo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("In13Sal").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InRais").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InFerias").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdTipoFerias").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InAposentado").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtAposentadoria").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inSuspendeFaixa").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inSuspendeCargo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtUltPerFerGoz").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inConcedeAdtoSalario").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdAgenteNocivo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdCI").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inContribuiINSS").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inContribuiFundoPrev").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inSituacaoFuncional").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoAposentadoria").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtFimContrato").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtInicioCipa").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtFimCipa").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            ' Related matricula and contract pairs are written as plain integers, like the key
            ' itself; this method does not look them up.
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatriculaTitular").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqContratoTitular").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdEntidade").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtAltFxaTpo").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtAltFer13s").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdEmpresaDestino").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdEmpresaOrigem").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatriculaDestino").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqContratoDestino").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatriculaOrigem").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqContratoOrigem").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtTransfDestino").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtTransfOrigem").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inServicoDestino").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inServicoOrigem").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtCalcRescisao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdVerbaSalario").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inPensaoJudicial").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdEstruturaSalarial").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            ' Although it carries the cd prefix, this field is read with AsString and written as
            ' cdtSTRING in both statements.
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdFuncaoCargo").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdGrupoFaixaSalarial").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTabelaIR").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrSequenciaFaixa").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrSequenciaFaixaLimite").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqVaga").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatriculaSupl").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqContratoSupl").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtFimMovtoSupl").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatriculaSub").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqContratoSub").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("in14Sal").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoContaDOCOP").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrBancoContaCorrenteBanco2").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrAgenciaContaCorrentebanco2").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrContaCorrenteBanco2").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dgContaCorrenteBanco2").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoContaCorrenteBanco2").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoContaSalario").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtInicioCargo").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtInicioNivel").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtInicioFaixa").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtInicioPeriodo13S").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("TpReabilitacao").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inPagaDiaDesligamento").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inGeraNrFichaRegistro").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            ' DtInclusao is written from the container like any other date, in the INSERT and in
            ' the UPDATE, so an update overwrites the stored value with whatever the container
            ' holds.
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtInclusao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtCopiaContrato").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inPossuiSeguroDesemprego").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inPossuiAcaoFiscal").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("indAdmissao").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrProcessoJudicialAdmissao").AsDouble), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("indProvimento").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("tpContrato").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMotivoContratoTemporario").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdNaturezaAtividade").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtNomeacao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dsSalarioVariavel").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoReintegracao").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrProcessoJudicialReintegracao").AsDouble), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrLeiAnistia").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inReintegracaoPagaJuizo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            ' Free-text column; like each string here, it passes through ByVal6 and
            ' fugAjustaCampoSQL before being placed in the statement text.
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("OBS_APOSENTADORIA").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("ID_CARGO_ORIGEM").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            ' Closes the VALUES list. The statement ends here, with no WHERE clause, and is sent
            ' as built.
            sql = sql & "       )"
        Else
            ' Tabela ainda não existe neste banco...
            ' --------------------------------------
            sql = sql & "UPDATE FUNCIONARIO"
            ' Each SET line names the column and appends the same formatted value used for that
            ' field in the INSERT, so the two statements write identical text for a given field.
            sql = sql & "   SET cdGrupoFuncional = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdGrupoFuncional").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdLocalCCheque = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdLocalCCheque").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdSituacaoContrato = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdSituacaoContrato").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdTipoCargoEmprego = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoCargoEmprego").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , dsConselhoRegional = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dsConselhoRegional").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , DtPosseCargo = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtPosseCargo").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , inFolhaPonto = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inFolhaPonto").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , nrCartaoValeTransp = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrCartaoValeTransp").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , nrConcurso = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrConcurso").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , nrGrupoPagamento = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrGrupoPagamento").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , nrInscricaoConcurso = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrInscricaoConcurso").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , nrNivelCargo = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrNivelCargo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , sqCartaoPonto = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqCartaoPonto").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            ' The key columns are set from the same parObj fields the WHERE clause matches on, so
            ' they are written back with the values already matched. For example, key 1234/2 sets
            ' cdMatricula from 1234 on rows where cdMatricula = 1234.
            sql = sql & "     , cdMatricula = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatricula").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , SqContrato = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("SqContrato").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , CdPessoa = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdPessoa").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            ' Every column is listed, so the UPDATE writes all fields of the row, not only the
            ' ones the caller changed; a field left empty in the container replaces the stored
            ' value with whatever fugAjustaCampoSQL makes of it.
            sql = sql & "     , DtAdmissao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtAdmissao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , InPagamentoLiquido = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InPagamentoLiquido").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , NrBancoCheque = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrBancoCheque").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , NrAgenciaCheque = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrAgenciaCheque").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , NrBancoContaCorrente = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrBancoContaCorrente").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , dgContaCorrente = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dgContaCorrente").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , NrAgenciaContaCorrente = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrAgenciaContaCorrente").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdTipoContaCorrente = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoContaCorrente").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , NrContaCorrente = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrContaCorrente").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , InOpcaoFgts = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InOpcaoFgts").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , DtOpcaoFgts = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtOpcaoFgts").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , NrBancoContaFgts = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrBancoContaFgts").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , NrAgenciaContaFgts = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrAgenciaContaFgts").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , NrContaFgts = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrContaFgts").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , CdSindicato = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdSindicato").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , CdVinculoEmpregaticio = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdVinculoEmpregaticio").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , CdFilial = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdFilial").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , CdLocal = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdLocal").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , CdCargo = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdCargo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , PcAdiantSalario = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("PcAdiantSalario").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , InCartaoPonto = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InCartaoPonto").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , TpFolha = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("TpFolha").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , InConcurso = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InConcurso").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , DtConcurso = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtConcurso").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , cdHorario = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdHorario").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdTurno = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTurno").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , CdEscalaTrabalho = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdEscalaTrabalho").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , CdEscalaRepouso = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdEscalaRepouso").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , TpPagamento = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("TpPagamento").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , InContribuicaoSindical = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InContribuicaoSindical").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , dtRescisao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtRescisao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , dtAvisoPrevio = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtAvisoPrevio").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , DsDescansoRemunerado = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DsDescansoRemunerado").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , CdAdmissao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdAdmissao").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , InFormaPagamento = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InFormaPagamento").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , InParticipaCipa = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InParticipaCipa").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , DsCargoCipa = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DsCargoCipa").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , PcInsalubridade = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("PcInsalubridade").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , PcSAt = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("PcSAt").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , PcPericulosidade = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("PcPericulosidade").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , DtUltimoExame = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtUltimoExame").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , DtProximoExame = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtProximoExame").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , CdDesligamento = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdDesligamento").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , DtReintegracao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtReintegracao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , inIR = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inIR").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , nrFichaRegistro = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrFichaRegistro").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , DtBaseAqFerias = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtBaseAqFerias").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , NrPeriodo = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrPeriodo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , In13Sal = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("In13Sal").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , InRais = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InRais").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , InFerias = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InFerias").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , CdTipoFerias = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("CdTipoFerias").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , InAposentado = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("InAposentado").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , DtAposentadoria = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtAposentadoria").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , inSuspendeFaixa = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inSuspendeFaixa").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , inSuspendeCargo = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inSuspendeCargo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , DtUltPerFerGoz = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtUltPerFerGoz").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , inConcedeAdtoSalario = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inConcedeAdtoSalario").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdAgenteNocivo = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdAgenteNocivo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            ' Like the other numeric columns read with AsCurrency, cdCI is tagged cdtNUMERIC here
            ' exactly as in the INSERT value list.
            sql = sql & "     , cdCI = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdCI").AsCurrency), SULibrary.enuContainerDataType.cdtNUMERIC, False)
            sql = sql & "     , inContribuiINSS = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inContribuiINSS").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , inContribuiFundoPrev = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inContribuiFundoPrev").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , inSituacaoFuncional = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inSituacaoFuncional").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdTipoAposentadoria = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoAposentadoria").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , dtFimContrato = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtFimContrato").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , dtInicioCipa = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtInicioCipa").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , dtFimCipa = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtFimCipa").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , cdMatriculaTitular = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatriculaTitular").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , sqContratoTitular = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqContratoTitular").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdEntidade = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdEntidade").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , dtAltFxaTpo = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtAltFxaTpo").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , dtAltFer13s = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtAltFer13s").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , cdEmpresaDestino = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdEmpresaDestino").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdEmpresaOrigem = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdEmpresaOrigem").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdMatriculaDestino = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatriculaDestino").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , sqContratoDestino = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqContratoDestino").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdMatriculaOrigem = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatriculaOrigem").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , sqContratoOrigem = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqContratoOrigem").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , dtTransfDestino = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtTransfDestino").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , dtTransfOrigem = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtTransfOrigem").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , inServicoDestino = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inServicoDestino").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , inServicoOrigem = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inServicoOrigem").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , dtCalcRescisao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtCalcRescisao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , cdVerbaSalario = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdVerbaSalario").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , inPensaoJudicial = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inPensaoJudicial").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdEstruturaSalarial = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdEstruturaSalarial").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdFuncaoCargo = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdFuncaoCargo").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , cdGrupoFaixaSalarial = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdGrupoFaixaSalarial").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdTabelaIR = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTabelaIR").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , nrSequenciaFaixa = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrSequenciaFaixa").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , nrSequenciaFaixaLimite = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrSequenciaFaixaLimite").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , sqVaga = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqVaga").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdMatriculaSupl = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatriculaSupl").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , sqContratoSupl = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqContratoSupl").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , dtFimMovtoSupl = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtFimMovtoSupl").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , cdMatriculaSub = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMatriculaSub").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , sqContratoSub = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("sqContratoSub").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , in14Sal = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("in14Sal").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdTipoContaDOCOP = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoContaDOCOP").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , NrBancoContaCorrenteBanco2 = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrBancoContaCorrenteBanco2").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , NrAgenciaContaCorrentebanco2 = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrAgenciaContaCorrentebanco2").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , NrContaCorrenteBanco2 = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("NrContaCorrenteBanco2").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , dgContaCorrenteBanco2 = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dgContaCorrenteBanco2").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , cdTipoContaCorrenteBanco2 = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoContaCorrenteBanco2").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdTipoContaSalario = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoContaSalario").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , dtInicioCargo = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtInicioCargo").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , dtInicioNivel = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtInicioNivel").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , dtInicioFaixa = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtInicioFaixa").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , dtInicioPeriodo13S = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtInicioPeriodo13S").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , TpReabilitacao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("TpReabilitacao").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , inPagaDiaDesligamento = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inPagaDiaDesligamento").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , inGeraNrFichaRegistro = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inGeraNrFichaRegistro").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , DtInclusao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("DtInclusao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , dtCopiaContrato = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtCopiaContrato").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , inPossuiSeguroDesemprego = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inPossuiSeguroDesemprego").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , inPossuiAcaoFiscal = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inPossuiAcaoFiscal").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , indAdmissao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("indAdmissao").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , nrProcessoJudicialAdmissao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrProcessoJudicialAdmissao").AsDouble), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , indProvimento = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("indProvimento").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , tpContrato = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("tpContrato").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdMotivoContratoTemporario = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdMotivoContratoTemporario").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , cdNaturezaAtividade = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdNaturezaAtividade").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , dtNomeacao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dtNomeacao").AsString), SULibrary.enuContainerDataType.cdtDATE, False)
            sql = sql & "     , dsSalarioVariavel = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("dsSalarioVariavel").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            sql = sql & "     , cdTipoReintegracao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("cdTipoReintegracao").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , nrProcessoJudicialReintegracao = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrProcessoJudicialReintegracao").AsDouble), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , nrLeiAnistia = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("nrLeiAnistia").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , inReintegracaoPagaJuizo = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("inReintegracaoPagaJuizo").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            sql = sql & "     , OBS_APOSENTADORIA = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("OBS_APOSENTADORIA").AsString), SULibrary.enuContainerDataType.cdtSTRING, False)
            ' Last SET item, followed directly by WHERE. A column added after it needs the leading
            ' comma form used on the lines above.
            sql = sql & "     , ID_CARGO_ORIGEM = " & glfGenDAL.fugAjustaCampoSQL(ByVal6(parObj.FieldByName("ID_CARGO_ORIGEM").AsInteger), SULibrary.enuContainerDataType.cdtINTEGER, False)
            ' Limits the update to rows with this key pair. The values are bare numbers taken the
            ' same way as in the existence check, so both match the same rows.
            sql = sql & " WHERE cdMatricula = " & parObj.FieldByName("cdMatricula").AsInteger
            sql = sql & "   AND SqContrato = " & parObj.FieldByName("SqContrato").AsInteger
        End If

        ' Sends whichever statement was built, with the same 0 argument and connection as the
        ' existence check; only this call's result sets the return value.
        If Not SULibrary.modSUSQL.supExecutaSQL(sql, 0, modComum.glbDatabaseEmpresaODBC) Then
            ' Same number-and-message form as in Obtem, taken from the current Err object right
            ' after the failed call.
            glfErro = Err.Number & " - " & ErrorToString()
        Else
            ' Set only after the library reports the statement ran; the number of rows affected is
            ' not checked.
            Grava = True
        End If
    End Function

End Class
