' Keeps the TCE reporting events (EVENTO rows) of one procurement process in memory, optionally
' narrowed to one contract, and writes them back to the database. InicializaContainer must run
' first. It stores the process and contract, loads the event rows into cDados, and loads the
' event-type and phase lookups for the current country and state, which every code-to-key
' conversion uses. InsereEvento and ExcluiEvento(s) change cDados. Grava checks the closing-event
' rule and turns new rows (PKID 0) into INSERTs and the others into UPDATEs inside a transaction,
' then reloads. The remaining members run standalone queries or map codes for callers.
Imports Newtonsoft
Imports SULibrary

Public Class clsEventoTCERS

    ''' <summary>
    ''' Working set of EVENTO rows for the current process, loaded by InicializaContainer and
    ''' exposed through Eventos; rows carrying PKID 0 are new and wait for an INSERT in Grava.
    ''' </summary>
    Private cDados As SULibrary.clsContainer = New SULibrary.clsContainer
    ''' <summary>
    ''' Process whose keys (year, type, number, modality) filter the queries and are copied into new
    ''' events; it must be set before funMontaSQL, InsereEvento or the query helpers run.
    ''' </summary>
    Private cProcesso As clsProcessoLicitatorio
    ''' <summary>
    ''' Rows of TIPO_EVENTO_TCE for the municipality's country and state, used to turn event-type
    ''' codes into PKIDs.
    ''' </summary>
    Private cTiposEventosTCE As New SULibrary.clsContainer
    ''' <summary>
    ''' Rows of FASE_TCE for the municipality's country and state, used to turn phase codes into
    ''' PKIDs.
    ''' </summary>
    Private cFasesTCE As New SULibrary.clsContainer
    ''' <summary>
    ''' Optional contract that narrows funMontaSQL to one contractual instrument; it is only
    ''' replaced when a contract is passed, so a later InicializaContainer call without one keeps
    ''' the earlier contract's filter.
    ''' </summary>
    Private cContrato As clsContrato
    ''' <summary>
    ''' One-letter codes stored in EVENTO.TP_VEICULO_PUBLICACAO; the single space used as a default
    ''' elsewhere means no vehicle chosen and, in the query helpers, no vehicle filter.
    ''' </summary>
    Public Const ConstTipoVeiculoPub_DiarioOficialUniao As String = "U"
    Public Const ConstTipoVeiculoPub_DiarioOficalMunicipio As String = "O"
    Public Const ConstTipoVeiculoPub_DiarioOficialMunRS As String = "R"
    Public Const ConstTipoVeiculoPub_DiarioOficialEstado As String = "E"
    Public Const ConstTipoVeiculoPub_MuraldaEntidade As String = "M"
    Public Const ConstTipoVeiculoPub_Jornal As String = "J"
    Public Const ConstTipoVeiculoPub_Internet As String = "I"
    Public Const ConstTipoVeiculoPub_NaoPublicado As String = "N"
    Public Const ConstTipoVeiculoPub_SiteOficial As String = "S"
    Public Const ConstTipoVeiculoPub_DiarioEletronico As String = "L"
    Public Const ConstTipoVeiculoPub_PNCP As String = "P"

    ''' <summary>
    ''' Phase codes matched against FASE_TCE.CD_FASE_TCE; funRetornaFaseEventoEncerramento returns
    ''' PUB or ADH from this set.
    ''' </summary>
    Public Const ConstFaseTCE_Interna As String = "INT"
    Public Const ConstFaseTCE_Edital_Publicado As String = "EPU"
    Public Const ConstFaseTCE_Habilitacao_Propostas As String = "HAP"
    Public Const ConstFaseTCE_Adjudicacao_Homologacao As String = "ADH"
    Public Const ConstFaseTCE_Publicacao As String = "PUB"

    ''' <summary>
    ''' Exposes the shared cDados container itself, so callers see and move the same current row
    ''' that InsereEvento, LocalizaEvento and ExcluiEvento work on.
    ''' </summary>
    Public ReadOnly Property Eventos As SULibrary.clsContainer
        Get
            Return cDados
        End Get
    End Property

    ''' <summary>
    ''' Prepares the instance: stores the process (and the contract when one is given), then refills
    ''' cDados from funMontaSQL and both lookup containers from the database. Every member that
    ''' checks FieldCount or resolves codes depends on this having run, and Grava calls it again
    ''' after saving to pick up the keys the database assigned. Any exception is raised again with
    ''' its Err number.
    ''' </summary>
    Public Function InicializaContainer(ByVal parProcesso As clsProcessoLicitatorio, Optional ByVal parContrato As clsContrato = Nothing) As Boolean

        Const cnsSubRutina As String = "InicializaContainer"

        Dim cSQL As String = ""

        Try

            InicializaContainer = False

            ' cProcesso must be assigned before funMontaSQL runs, because the query's WHERE clause
            ' reads its keys.
            cProcesso = parProcesso

            If parContrato IsNot Nothing Then
                cContrato = parContrato
            End If

            ' The container is cleared before each load so its rows reflect only what the query
            ' returns.
            cDados.DeleteFields()
            cDados.LoadFromSQL(funMontaSQL)

            cTiposEventosTCE.DeleteFields()

            cSQL = vbNullString

            ' Only event types of the municipality's country and state are loaded, so a code
            ' defined only for another state resolves to 0.
            cSQL = cSQL & " SELECT * FROM TIPO_EVENTO_TCE "
            cSQL = cSQL & "  WHERE CD_PAIS = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais
            cSQL = cSQL & "    AND CD_UF = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdUF

            cTiposEventosTCE.LoadFromSQL(cSQL)

            cFasesTCE.DeleteFields()

            cSQL = vbNullString

            cSQL = cSQL & " SELECT * FROM FASE_TCE "
            cSQL = cSQL & "  WHERE CD_PAIS = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais
            cSQL = cSQL & "    AND CD_UF = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdUF

            cFasesTCE.LoadFromSQL(cSQL)

            InicializaContainer = True

            Exit Function

        Catch ex As Exception
            Call Err.Raise(Err.Number)
        End Try

    End Function

    ''' <summary>
    ''' Builds the SELECT for the process's events. Each event is enriched with CD_TIPO_DOCUMENTO,
    ''' found through the remittance rule that fits the event's type and phase and the process's
    ''' modality and purpose taken from the DATAVIEW view. The correlated TOP 1 subquery keeps at
    ''' most one remittance row per event, preferring the lowest FL_OBRIGATORIO, then the lowest
    ''' document-type key.
    ''' </summary>
    Private Function funMontaSQL() As String

        Dim cSQL As String = vbNullString

        cSQL = cSQL & " SELECT E.PKID "
        cSQL = cSQL & "      , E.DT_ANO_PROCESSO "
        cSQL = cSQL & "      , E.CD_TIPO_PROCESSO "
        cSQL = cSQL & "      , E.NR_PROCESSO "
        cSQL = cSQL & "      , E.CD_TIPO_MODALIDADE "
        cSQL = cSQL & "      , E.DT_ANO_INSTRUMENTO_CONTRATUAL "
        cSQL = cSQL & "      , E.NR_INSTRUMENTO_CONTRATUAL "
        cSQL = cSQL & "      , E.TP_INSTRUMENTO_CONTRATUAL "
        ' A missing management unit reads as -1, the default InsereEvento and LocalizaEvento use,
        ' so their LocateWhere conditions match events stored without a unit. Example: an event
        ' saved with CD_UNIDADE_GESTORA NULL comes back as -1 and is found by the condition
        ' CD_UNIDADE_GESTORA = -1.
        cSQL = cSQL & "      , COALESCE(E.CD_UNIDADE_GESTORA, -1) AS CD_UNIDADE_GESTORA "
        cSQL = cSQL & "      , E.SQ_EVENTO "
        cSQL = cSQL & "      , E.DT_EVENTO "
        cSQL = cSQL & "      , E.FK_TIPO_EVENTO_TCE "
        cSQL = cSQL & "      , E.FK_FORNECEDOR "
        cSQL = cSQL & "      , E.DT_JULGAMENTO "
        cSQL = cSQL & "      , E.TP_RESULTADO "
        cSQL = cSQL & "      , E.DS_EVENTO "
        cSQL = cSQL & "      , E.FK_FASE_TCE "
        cSQL = cSQL & "      , E.NR_REGISTRO "
        cSQL = cSQL & "      , E.NR_PROCESSO_SUSPENSAO "
        cSQL = cSQL & "      , E.DT_ANO_PROCESSO_SUSPENSAO "
        cSQL = cSQL & "      , E.TP_VEICULO_PUBLICACAO "
        cSQL = cSQL & "      , T.CD_TIPO_DOCUMENTO"
        cSQL = cSQL & "      , E.FK_PUBLICACAO_ORGAO"
        cSQL = cSQL & "   FROM EVENTO E"
        cSQL = cSQL & "   LEFT JOIN DATAVIEW_PROCESSOLICITATORIO_RS D"
        cSQL = cSQL & "     ON D.dtAnoProcesso = E.DT_ANO_PROCESSO"
        cSQL = cSQL & "    AND D.cdTipoProcesso = E.CD_TIPO_PROCESSO"
        cSQL = cSQL & "    AND D.nrProcesso = E.NR_PROCESSO"
        cSQL = cSQL & "   LEFT JOIN REMESSAS_DOCUMENTOS_TCE R"
        cSQL = cSQL & "     ON R.FK_TIPO_EVENTO_TCE = E.FK_TIPO_EVENTO_TCE"
        cSQL = cSQL & "    AND R.FK_FASE_TCE = E.FK_FASE_TCE"
        ' A NULL modality or purpose on the remittance rule acts as a wildcard that fits any
        ' process.
        cSQL = cSQL & "    AND (R.FK_MODALIDADE_TCE = D.FK_MODALIDADE_TCE OR R.FK_MODALIDADE_TCE IS NULL)"
        cSQL = cSQL & "    AND (R.FK_FINALIDADE_PROCESSO_TCE = D.FK_FINALIDADE_PROCESSO_TCE OR R.FK_FINALIDADE_PROCESSO_TCE IS NULL)"
        cSQL = cSQL & "    AND R.PKID = (SELECT TOP 1 R2.PKID"
        cSQL = cSQL & "                    FROM REMESSAS_DOCUMENTOS_TCE R2"
        cSQL = cSQL & "                   WHERE R2.FK_TIPO_EVENTO_TCE = E.FK_TIPO_EVENTO_TCE"
        cSQL = cSQL & "                     AND R2.FK_FASE_TCE = E.FK_FASE_TCE"
        cSQL = cSQL & "                     AND (R2.FK_MODALIDADE_TCE = D.FK_MODALIDADE_TCE OR R2.FK_MODALIDADE_TCE IS NULL)"
        cSQL = cSQL & "                     AND (R2.FK_FINALIDADE_PROCESSO_TCE = D.FK_FINALIDADE_PROCESSO_TCE OR R2.FK_FINALIDADE_PROCESSO_TCE IS NULL)"
        cSQL = cSQL & "                   ORDER BY R2.FL_OBRIGATORIO, R2.FK_TIPO_DOCUMENTO_ANEXO_TCE)"
        cSQL = cSQL & "   LEFT JOIN TIPO_DOCUMENTO_ANEXO T"
        cSQL = cSQL & "     ON T.FK_FASE_TCE = R.FK_FASE_TCE"
        cSQL = cSQL & "    AND T.FK_TIPO_DOCUMENTO_ANEXO_TCE = R.FK_TIPO_DOCUMENTO_ANEXO_TCE"

        ' By default only the process keys filter; event type, phase and vehicle are not
        ' restricted here.
        cSQL = cSQL & "  WHERE E.DT_ANO_PROCESSO = " & cProcesso.DtAnoProcesso
        cSQL = cSQL & "    AND E.NR_PROCESSO = " & cProcesso.NrProcesso
        cSQL = cSQL & "    AND E.CD_TIPO_PROCESSO = " & cProcesso.cdTipoProcesso

        ' The contract filter applies only when a contract with a non-zero number was given.
        ' Contract 12/2023, for instance, adds conditions on number, year, instrument type and
        ' unit, while Numero 0 leaves every event of the process.
        If cContrato IsNot Nothing AndAlso cContrato.Numero <> 0 Then
            cSQL = cSQL & " AND E.NR_INSTRUMENTO_CONTRATUAL = " & cContrato.Numero
            cSQL = cSQL & " AND E.DT_ANO_INSTRUMENTO_CONTRATUAL = " & cContrato.ano
            cSQL = cSQL & " AND E.TP_INSTRUMENTO_CONTRATUAL = " & cContrato.tpInstrumentoContratual
            cSQL = cSQL & " AND E.CD_UNIDADE_GESTORA = " & cContrato.cdUnidadeGestora
        End If

        Return cSQL

    End Function

    ''' <summary>
    ''' Converts an event-type code to its PKID by searching the lookup loaded in
    ''' InicializaContainer. An unknown or empty code gives 0, which CarregaEventos and Anexos read
    ''' as no filter on type. Locate also moves that lookup's current row.
    ''' </summary>
    Public Function funRetornaTipoEventoTCE_PKID(ByVal parcdTipoEventoTCE As String) As Integer

        Dim inPKID As Integer = 0

        If cTiposEventosTCE.Locate("CD_TIPO_EVENTO_TCE", parcdTipoEventoTCE) Then
            inPKID = cTiposEventosTCE.FieldByName("PKID").AsInteger
        End If

        Return inPKID

    End Function

    ''' <summary>
    ''' Converts a phase code to its PKID the same way; an unknown or empty code gives 0.
    ''' </summary>
    Public Function funRetornaFaseTCE_PKID(ByVal parcdFaseTCE As String) As Integer

        Dim inPKID As Integer = 0

        If cFasesTCE.Locate("CD_FASE_TCE", parcdFaseTCE) Then
            inPKID = cFasesTCE.FieldByName("PKID").AsInteger
        End If

        Return inPKID

    End Function

    ''' <summary>
    ''' Adds a new event to cDados or updates the matching one, without touching the database; Grava
    ''' persists the change. The match uses the process keys plus every identifying parameter, so
    ''' defaults matter: 0 for the numeric keys, -1 for the unit and a single space for the vehicle.
    ''' A new row is added when no row matches or parNovoEvento is True, provided parPKID is 0. A
    ''' non-zero parPKID always takes the update path.
    ''' </summary>
    Public Function InsereEvento(ByVal parDT_EVENTO As Date,
                                 ByVal parDS_EVENTO As String,
                                 ByVal parCD_FASE_TCE As String,
                                 ByVal parCD_TIPO_EVENTO_TCE As String,
                                 Optional ByVal parTP_INSTRUMENTO_CONTRATUAL As Short = Nothing,
                                 Optional ByVal parCD_UG_INSTRUMENTO_CONTRATUAL As Integer = -1,
                                 Optional ByVal parDT_ANO_INSTRUMENTO_CONTRATUAL As Short = Nothing,
                                 Optional ByVal parNR_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                                 Optional ByVal parNR_REGISTRO As Integer = Nothing,
                                 Optional ByVal parTP_RESULTADO As String = "N",
                                 Optional ByVal parDT_ANO_PROCESSO_SUSPENSAO As Integer = Nothing,
                                 Optional ByVal parNR_PROCESSO_SUSPENSAO As Integer = Nothing,
                                 Optional ByVal parFK_FORNECEDOR As Integer = Nothing,
                                 Optional ByVal parDT_JULGAMENTO As Date = #12/30/1899#,
                                 Optional ByVal parTP_VEICULO_PUBLICACAO As String = " ",
                                 Optional ByVal parNovoEvento As Boolean = False,
                                 Optional ByVal parPKID As Integer = 0,
                                 Optional ByVal parIDPublicacaoOrgao As Integer = 0) As Boolean

        Const cnsSubRutina As String = "InsereEvento"

        Dim inCD_FASE_TCE As Integer
        Dim inCD_TIPO_EVENTO_TCE As Integer
        Dim cCondicao As String

        Try

            InsereEvento = False

            ' FieldCount 0 means InicializaContainer has not loaded the event structure, so
            ' nothing can be located or inserted; the call shows a message and returns False.
            If cDados.FieldCount = 0 Then
                Call supSMsgBox("Classe não inicializada.", vbExclamation)
                Exit Function
            End If

            ' Unknown codes become 0, and such a condition then only matches rows whose phase or
            ' type key is also 0.
            inCD_FASE_TCE = funRetornaFaseTCE_PKID(parCD_FASE_TCE)
            inCD_TIPO_EVENTO_TCE = funRetornaTipoEventoTCE_PKID(parCD_TIPO_EVENTO_TCE)

            cCondicao = "     DT_ANO_PROCESSO = " & cProcesso.DtAnoProcesso _
                      & " AND CD_TIPO_PROCESSO = " & cProcesso.cdTipoProcesso _
                      & " AND NR_PROCESSO = " & cProcesso.NrProcesso _
                      & " AND CD_TIPO_MODALIDADE = " & cProcesso.cdTipoModalidade _
                      & " AND TP_INSTRUMENTO_CONTRATUAL = " & parTP_INSTRUMENTO_CONTRATUAL _
                      & " AND DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL _
                      & " AND CD_UNIDADE_GESTORA = " & parCD_UG_INSTRUMENTO_CONTRATUAL _
                      & " AND NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL _
                      & " AND NR_REGISTRO = " & parNR_REGISTRO _
                      & " AND FK_FORNECEDOR = " & parFK_FORNECEDOR _
                      & " AND TP_VEICULO_PUBLICACAO = '" & parTP_VEICULO_PUBLICACAO & "'" _
                      & " AND FK_FASE_TCE = " & inCD_FASE_TCE _
                      & " AND FK_TIPO_EVENTO_TCE = " & inCD_TIPO_EVENTO_TCE


            ' For event-type key 9 the date joins the condition, so two such events that differ
            ' only in date stay as separate rows; the date is written as dd/MM/yyyy text.
            If inCD_TIPO_EVENTO_TCE = 9 Then
                cCondicao = cCondicao & " AND DT_EVENTO = '" & Format(parDT_EVENTO, "dd/MM/yyyy") & "'"
            End If

            ' Worked cases: no match, parNovoEvento False and parPKID 0 gives a new row. A match
            ' with parPKID 0 updates the located row. parNovoEvento True with parPKID 0 always
            ' inserts. parPKID 57 updates the row with PKID 57 whatever the match.
            If (Not cDados.LocateWhere(cCondicao, True) Or parNovoEvento) And parPKID = 0 Then

                cDados.Insert()

                ' PKID 0 marks the row as new, which Grava turns into an INSERT instead of an
                ' UPDATE.
                cDados.FieldByName("PKID").AsInteger = 0
                cDados.FieldByName("DT_ANO_PROCESSO").AsInteger = cProcesso.DtAnoProcesso
                cDados.FieldByName("CD_TIPO_PROCESSO").AsInteger = cProcesso.cdTipoProcesso
                cDados.FieldByName("NR_PROCESSO").AsInteger = cProcesso.NrProcesso
                cDados.FieldByName("CD_TIPO_MODALIDADE").AsInteger = cProcesso.cdTipoModalidade
                cDados.FieldByName("DT_EVENTO").AsDate = parDT_EVENTO
                cDados.FieldByName("DS_EVENTO").AsString = parDS_EVENTO
                cDados.FieldByName("FK_FASE_TCE").AsInteger = inCD_FASE_TCE
                cDados.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger = inCD_TIPO_EVENTO_TCE
                cDados.FieldByName("TP_RESULTADO").AsString = parTP_RESULTADO

                ' Contract fields are written only when an instrument type above 0 is given, and
                ' suspension fields only together with a contract; otherwise this branch leaves
                ' them unset.
                If parTP_INSTRUMENTO_CONTRATUAL > 0 Then
                    cDados.FieldByName("TP_INSTRUMENTO_CONTRATUAL").AsInteger = parTP_INSTRUMENTO_CONTRATUAL
                    cDados.FieldByName("CD_UNIDADE_GESTORA").AsInteger = parCD_UG_INSTRUMENTO_CONTRATUAL
                    cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger = parDT_ANO_INSTRUMENTO_CONTRATUAL
                    cDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsInteger = parNR_INSTRUMENTO_CONTRATUAL

                    If parDT_ANO_PROCESSO_SUSPENSAO > 0 Then
                        cDados.FieldByName("DT_ANO_PROCESSO_SUSPENSAO").AsInteger = parDT_ANO_PROCESSO_SUSPENSAO
                        cDados.FieldByName("NR_PROCESSO_SUSPENSAO").AsInteger = parNR_PROCESSO_SUSPENSAO
                    End If
                End If

                cDados.FieldByName("NR_REGISTRO").AsInteger = parNR_REGISTRO
                ' The 12/30/1899 default serves as the empty date, so only a later judgement date
                ' is stored.
                If parDT_JULGAMENTO > #12/30/1899# Then
                    cDados.FieldByName("DT_JULGAMENTO").AsDate = parDT_JULGAMENTO
                End If

                ' A supplier key is stored only when positive, so the default 0 leaves
                ' FK_FORNECEDOR unset.
                If parFK_FORNECEDOR > 0 Then
                    cDados.FieldByName("FK_FORNECEDOR").AsInteger = parFK_FORNECEDOR
                End If
                cDados.FieldByName("TP_VEICULO_PUBLICACAO").AsString = parTP_VEICULO_PUBLICACAO

                ' The sequence is computed after the contract year and number are set, because
                ' funRetornaNovaSequencia reads them from this new row to choose its numbering
                ' group. cDados.Index hands over the position of the row just inserted.
                cDados.FieldByName("SQ_EVENTO").AsInteger = funRetornaNovaSequencia(cDados.Index)

                If parIDPublicacaoOrgao > 0 Then
                    cDados.FieldByName("FK_PUBLICACAO_ORGAO").AsInteger = parIDPublicacaoOrgao
                End If
            Else

                ' When a PKID is given, the row with that key is made current. If it is not in
                ' cDados, the earlier position is restored and that row is updated instead.
                If parPKID <> 0 Then

                    cDados.SaveIndex()

                    If Not cDados.Locate("PKID", parPKID) Then
                        cDados.LoadIndex()
                    End If

                End If

                ' Only result, suspension, date, description, judgement date and, when given, the
                ' publication link are overwritten; keys, phase, type and sequence keep their
                ' stored values.
                cDados.FieldByName("TP_RESULTADO").AsString = parTP_RESULTADO
                cDados.FieldByName("DT_ANO_PROCESSO_SUSPENSAO").AsInteger = parDT_ANO_PROCESSO_SUSPENSAO
                cDados.FieldByName("NR_PROCESSO_SUSPENSAO").AsInteger = parNR_PROCESSO_SUSPENSAO
                cDados.FieldByName("DT_EVENTO").AsDate = parDT_EVENTO
                cDados.FieldByName("DS_EVENTO").AsString = parDS_EVENTO
                cDados.FieldByName("DT_JULGAMENTO").AsDate = parDT_JULGAMENTO

                If parIDPublicacaoOrgao > 0 Then
                    cDados.FieldByName("FK_PUBLICACAO_ORGAO").AsInteger = parIDPublicacaoOrgao
                End If

            End If

            InsereEvento = True

            Exit Function

        Catch ex As Exception
            Call Err.Raise(Err.Number)
        End Try

    End Function

    ''' <summary>
    ''' Saves cDados to EVENTO. It first merges in database rows missing from cDados. Then, inside a
    ''' transaction it opens only when none is active, it walks each row: closing events are checked
    ''' so a process or contract does not get two of them, and each row becomes an INSERT (PKID 0)
    ''' or an UPDATE, logged one by one. On success the container is reloaded and True returned; a
    ''' blocked closing event shows a message and returns False.
    ''' </summary>
    Public Function Grava() As Boolean

        Const cnsSubRutina As String = "Grava"

        On Error GoTo Err_Trap

        Dim cSQL As String = ""
        Dim cContainerTemp As New SULibrary.clsContainer
        Dim cContainerTiposEventos As New SULibrary.clsContainer
        Dim cContainerAnexos As New SULibrary.clsContainer
        Dim cDescricaoEvento As String = ""

        Dim fValida As Boolean

        Dim fInsereTransacao As Boolean

        Dim cLogOperacao As String = ""

        ' cContainerTemp starts with cDados' field layout and collects the closing events already
        ' accepted during this save, for the duplicate test.
        cContainerTemp.LoadFieldsFromContainer(cDados)

        cSQL = vbNullString
        cSQL = cSQL & "SELECT TE.PKID, TE.CD_TIPO_EVENTO_TCE, TE.DS_TIPO_EVENTO_TCE"
        cSQL = cSQL & "  FROM TIPO_EVENTO_TCE TE"
        cSQL = cSQL & " WHERE TE.CD_PAIS = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais
        cSQL = cSQL & "   AND TE.CD_UF = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdUF
        ' These eleven codes are the closing events; the list matches EhEventoEncerramento, so
        ' keep both in step.
        cSQL = cSQL & "   AND TE.CD_TIPO_EVENTO_TCE IN ('EFC','REO','EFI','EFH','ANO','AND','ENC','AOC','ADC','RES','CON')"
        cContainerTiposEventos.LoadFromSQL(cSQL)

        ' Re-reading the events and adding any PKID missing from cDados lets the closing-event
        ' check also see events stored since cDados was loaded; those rows then pass through the
        ' UPDATE branch with their own values.
        cContainerAnexos.LoadFromSQL(funMontaSQL())

        cContainerAnexos.MoveFirst()
        Do While Not cContainerAnexos.EOF
            If Not cDados.Locate("PKID", cContainerAnexos.FieldByName("PKID").AsInteger) Then
                cDados.Insert()
                cDados.LoadRecordFromContainer(cContainerAnexos)
            End If
            cContainerAnexos.MoveNext()
        Loop
        cContainerAnexos = Nothing

        Grava = False

        ' A transaction is opened, committed or rolled back here only when none is already active;
        ' otherwise the caller's transaction is left to the caller.
        fInsereTransacao = Not glbInTransacao

        If fInsereTransacao Then
            Call supBeginTrans()
        End If

        ' From here on an error jumps to Err_Rollback, so the transaction opened above is undone.
        On Error GoTo Err_Rollback

        cDados.MoveFirst()

        Do Until cDados.EOF

            ' Only rows whose type is among the closing codes go through the duplicate check;
            ' others go straight to the INSERT or UPDATE.
            If cContainerTiposEventos.Locate("PKID", cDados.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger) Then

                Dim fRevogacaoOficio As Boolean = (cContainerTiposEventos.FieldByName("CD_TIPO_EVENTO_TCE").AsString = "REO")

                ' Contract events are compared by contract year, number, type and unit; process
                ' events by process year, type and number. Because cContainerTemp holds only
                ' closing events accepted earlier in this loop, a match means a second closing
                ' event for the same contract or process.
                If cDados.FieldByName("TP_INSTRUMENTO_CONTRATUAL").AsInteger > 0 Then
                    fValida = cContainerTemp.LocateWhere("DT_ANO_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").Value _
                                                         & " AND NR_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").Value _
                                                         & " AND TP_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("TP_INSTRUMENTO_CONTRATUAL").Value _
                                                         & " AND CD_UNIDADE_GESTORA = " & cDados.FieldByName("CD_UNIDADE_GESTORA").Value, True)
                Else
                    fValida = cContainerTemp.LocateWhere("DT_ANO_PROCESSO = " & cDados.FieldByName("DT_ANO_PROCESSO").Value _
                                                         & " AND CD_TIPO_PROCESSO = " & cDados.FieldByName("CD_TIPO_PROCESSO").Value _
                                                         & " AND NR_PROCESSO = " & cDados.FieldByName("NR_PROCESSO").Value, True)
                End If

                ' A REO is accepted when the earlier closing event it meets is an ENC. Example:
                ' with an ENC reached first in the loop for the same process, a following REO
                ' passes and joins cContainerTemp.
                If fRevogacaoOficio Then
                    If fValida Then
                        If cContainerTiposEventos.Locate("PKID", cContainerTemp.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger) Then
                            If cContainerTiposEventos.FieldByName("CD_TIPO_EVENTO_TCE").AsString = "ENC" Then
                                fValida = False
                            End If
                        End If
                    End If
                End If

                ' Accepted closing events join cContainerTemp, so later rows are compared against
                ' them.
                If Not fValida Then
                    cContainerTemp.Insert()
                    cContainerTemp.LoadRecordFromContainer(cDados)
                Else
                    ' The message names the earlier event found, using the type code and
                    ' description of the row cContainerTemp located.
                    cDescricaoEvento = vbNullString
                    If cContainerTiposEventos.Locate("PKID", cContainerTemp.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger) Then
                        cDescricaoEvento = cContainerTiposEventos.FieldByName("CD_TIPO_EVENTO_TCE").AsString & " - " & cContainerTiposEventos.FieldByName("DS_TIPO_EVENTO_TCE").AsString
                    End If
                    Call supSMsgBox("Atenção. Registro de Evento não permitido. " & vbNewLine & vbNewLine & "O processo " & cProcesso.NrProcesso & "/" & cProcesso.DtAnoProcesso & " possui registro correspondente ao Evento: " & vbNewLine & cDescricaoEvento & vbNewLine & vbNewLine & "O LicitaCon não permite que existam dois eventos de Encerramento para o mesmo " & If(cDados.FieldByName("TP_INSTRUMENTO_CONTRATUAL").AsInteger > 0, "contrato", "processo") & ".", vbExclamation)
                    ' Inside a caller's transaction the function leaves at once and returns False;
                    ' with its own transaction it rolls back first.
                    If Not fInsereTransacao Then
                        Exit Function
                    End If
                    Call supRollback()
                    Exit Function
                End If
            End If

            ' PKID 0, set by InsereEvento, selects an INSERT; any other key updates that row.
            If cDados.FieldByName("PKID").AsInteger = 0 Then

                cSQL = vbNullString
                cSQL = cSQL & " INSERT INTO EVENTO ("
                cSQL = cSQL & "    DT_ANO_PROCESSO "
                cSQL = cSQL & "  , CD_TIPO_PROCESSO "
                cSQL = cSQL & "  , NR_PROCESSO "
                cSQL = cSQL & "  , CD_TIPO_MODALIDADE "
                cSQL = cSQL & "  , DT_EVENTO "
                cSQL = cSQL & "  , DS_EVENTO "
                cSQL = cSQL & "  , FK_FASE_TCE "
                cSQL = cSQL & "  , FK_TIPO_EVENTO_TCE "
                cSQL = cSQL & "  , SQ_EVENTO "
                cSQL = cSQL & "  , TP_INSTRUMENTO_CONTRATUAL "
                cSQL = cSQL & "  , CD_UNIDADE_GESTORA "
                cSQL = cSQL & "  , DT_ANO_INSTRUMENTO_CONTRATUAL "
                cSQL = cSQL & "  , NR_INSTRUMENTO_CONTRATUAL "
                cSQL = cSQL & "  , NR_REGISTRO "
                cSQL = cSQL & "  , FK_FORNECEDOR "
                cSQL = cSQL & "  , DT_ANO_PROCESSO_SUSPENSAO "
                cSQL = cSQL & "  , NR_PROCESSO_SUSPENSAO "
                cSQL = cSQL & "  , DT_JULGAMENTO "
                cSQL = cSQL & "  , TP_RESULTADO "
                cSQL = cSQL & "  , TP_VEICULO_PUBLICACAO "
                cSQL = cSQL & "  , FK_PUBLICACAO_ORGAO "
                cSQL = cSQL & " ) VALUES ( "

                cSQL = cSQL & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("DT_ANO_PROCESSO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("CD_TIPO_PROCESSO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("NR_PROCESSO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("CD_TIPO_MODALIDADE").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("DT_EVENTO").AsDate, SULibrary.enuContainerDataType.DATATYPE_DATETIME)
                ' The description is written with leading spaces removed and cut to 200
                ' characters.
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(Left(LTrim(cDados.FieldByName("DS_EVENTO").AsString), 200), SULibrary.enuContainerDataType.DATATYPE_STRING)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("FK_FASE_TCE").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("SQ_EVENTO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("TP_INSTRUMENTO_CONTRATUAL").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)
                ' Without a contract type the unit is written as NULL, which funMontaSQL reads
                ' back as -1.
                If cDados.FieldByName("TP_INSTRUMENTO_CONTRATUAL").AsInteger > 0 Then
                    cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("CD_UNIDADE_GESTORA").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
                Else
                    cSQL = cSQL & ", NULL "
                End If
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("NR_REGISTRO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("FK_FORNECEDOR").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("DT_ANO_PROCESSO_SUSPENSAO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("NR_PROCESSO_SUSPENSAO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("DT_JULGAMENTO").AsDate, SULibrary.enuContainerDataType.DATATYPE_DATETIME)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("TP_RESULTADO").AsString, SULibrary.enuContainerDataType.DATATYPE_STRING)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("TP_VEICULO_PUBLICACAO").AsString, SULibrary.enuContainerDataType.DATATYPE_STRING)
                cSQL = cSQL & "," & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("FK_PUBLICACAO_ORGAO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)

                cSQL = cSQL & ")"

                ' The log text records the identifying keys of the row, prefixed Inc for inserts
                ' and Alt for updates.
                cLogOperacao = String.Format("Inc Evento - NR_PROCESSO: {0}; DT_ANO_PROCESSO: {1}; ", cDados.FieldByName("NR_PROCESSO").AsString, cDados.FieldByName("DT_ANO_PROCESSO").AsString)
                cLogOperacao = cLogOperacao & String.Format("DT_EVENTO: {0}; DS_EVENTO: {1}; ", cDados.FieldByName("DT_EVENTO").AsString, cDados.FieldByName("DS_EVENTO").AsString)
                cLogOperacao = cLogOperacao & String.Format("NR_INSTRUMENTO_CONTRATUAL: {0}; DT_ANO_INSTRUMENTO_CONTRATUAL: {1}; ", cDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsString, cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsString)
                cLogOperacao = cLogOperacao & String.Format("FK_FASE_TCE: {0}; FK_TIPO_EVENTO_TCE: {1}; ", cDados.FieldByName("FK_FASE_TCE").AsString, cDados.FieldByName("FK_TIPO_EVENTO_TCE").AsString)
                cLogOperacao = cLogOperacao & String.Format("SQ_EVENTO: {0}; NR_REGISTRO: {1};", cDados.FieldByName("SQ_EVENTO").AsString, cDados.FieldByName("NR_REGISTRO").AsString)

            Else

                ' The update rewrites only the editable columns; process keys, contract keys,
                ' phase, type and sequence stay as inserted.
                cSQL = vbNullString
                cSQL = cSQL & " UPDATE EVENTO SET "
                cSQL = cSQL & "     DT_EVENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("DT_EVENTO").AsDate, SULibrary.enuContainerDataType.DATATYPE_DATETIME)
                cSQL = cSQL & "   , DS_EVENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(Left(LTrim(cDados.FieldByName("DS_EVENTO").AsString), 200), SULibrary.enuContainerDataType.DATATYPE_STRING)
                cSQL = cSQL & "   , DT_ANO_PROCESSO_SUSPENSAO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("DT_ANO_PROCESSO_SUSPENSAO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)
                cSQL = cSQL & "   , NR_PROCESSO_SUSPENSAO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("NR_PROCESSO_SUSPENSAO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)

                cSQL = cSQL & "   , DT_JULGAMENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("DT_JULGAMENTO").AsDate, SULibrary.enuContainerDataType.DATATYPE_DATETIME)
                cSQL = cSQL & "   , FK_FORNECEDOR = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("FK_FORNECEDOR").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)

                cSQL = cSQL & "   , TP_RESULTADO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("TP_RESULTADO").AsString, SULibrary.enuContainerDataType.DATATYPE_STRING)
                cSQL = cSQL & "   , TP_VEICULO_PUBLICACAO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("TP_VEICULO_PUBLICACAO").AsString, SULibrary.enuContainerDataType.DATATYPE_STRING)
                cSQL = cSQL & "   , FK_PUBLICACAO_ORGAO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(cDados.FieldByName("FK_PUBLICACAO_ORGAO").AsInteger, SULibrary.enuContainerDataType.DATATYPE_INTEGER, True)

                cSQL = cSQL & " WHERE PKID = " & cDados.FieldByName("PKID").AsInteger

                cLogOperacao = String.Format("Alt Evento - NR_PROCESSO: {0}; DT_ANO_PROCESSO: {1}; ", cDados.FieldByName("NR_PROCESSO").AsString, cDados.FieldByName("DT_ANO_PROCESSO").AsString)
                cLogOperacao = cLogOperacao & String.Format("DT_EVENTO: {0}; DS_EVENTO: {1}; ", cDados.FieldByName("DT_EVENTO").AsString, cDados.FieldByName("DS_EVENTO").AsString)
                cLogOperacao = cLogOperacao & String.Format("NR_INSTRUMENTO_CONTRATUAL: {0}; DT_ANO_INSTRUMENTO_CONTRATUAL: {1}; ", cDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsString, cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsString)
                cLogOperacao = cLogOperacao & String.Format("FK_FASE_TCE: {0}; FK_TIPO_EVENTO_TCE: {1}; ", cDados.FieldByName("FK_FASE_TCE").AsString, cDados.FieldByName("FK_TIPO_EVENTO_TCE").AsString)
                cLogOperacao = cLogOperacao & String.Format("SQ_EVENTO: {0}; NR_REGISTRO: {1};", cDados.FieldByName("SQ_EVENTO").AsString, cDados.FieldByName("NR_REGISTRO").AsString)

            End If

            ' A failed statement or failed log write jumps to Err_Trap, which raises the error
            ' again.
            If Not supCreateRecordset(cSQL) OrElse supLogAtualizacao("EventoTCERS", cLogOperacao) = False Then GoTo Err_Trap

            cDados.MoveNext()

        Loop

        If fInsereTransacao Then
            Call supCommitTrans()
        End If

        On Error GoTo Err_Trap

        cContainerTemp = Nothing
        cContainerTiposEventos = Nothing
        cContainerAnexos = Nothing

        ' Reloading replaces the PKID 0 placeholders with the keys the database assigned, so a
        ' second Grava call does not insert the same rows again. Only cProcesso is passed, so the
        ' contract filter kept in cContrato stays in force.
        Call InicializaContainer(cProcesso)

        Grava = True

        Exit Function

' Err_Rollback undoes this function's own transaction, then falls through to Err_Trap, which
' releases the helpers and raises the error again.
Err_Rollback:

        If fInsereTransacao Then
            Call supRollback()
        End If

Err_Trap:

        cContainerTemp = Nothing
        cContainerTiposEventos = Nothing
        cContainerAnexos = Nothing

        Err.Raise(Err.Number)

    End Function

    ''' <summary>
    ''' Deletes, from the database and from cDados, the events CarregaEventos returns for the given
    ''' filters, logging each one. The work runs inside a transaction opened only when none is
    ''' active. Filter defaults (empty codes, 0, -1, a single space) leave the matching column
    ''' unrestricted.
    ''' </summary>
    Public Function ExcluiEventos(Optional ByVal parCD_FASE_TCE As String = vbNullString,
                                  Optional ByVal parCD_TIPO_EVENTO_TCE As String = vbNullString,
                                  Optional ByVal parTP_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                                  Optional ByVal parCD_UG_INSTRUMENTO_CONTRATUAL As Integer = -1,
                                  Optional ByVal parDT_ANO_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                                  Optional ByVal parNR_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                                  Optional ByVal parNR_REGISTRO As Integer = Nothing,
                                  Optional ByVal parFK_FORNECEDOR As Integer = Nothing,
                                  Optional ByRef parTP_VEICULO_PUBLICACAO As String = " ",
                                  Optional ByVal parDt_Evento As String = " ") As Boolean

        Const cnsSubRutina As String = "ExcluiEventos"

        On Error GoTo Err_Trap

        Dim cEventos As SULibrary.clsContainer = New SULibrary.clsContainer

        Dim fInsereTransacao As Boolean
        Dim cLogOperacao As String = ""

        ExcluiEventos = False

        ' The candidates come from the database, not from cDados, with the same filter rules as
        ' CarregaEventos.
        cEventos = CarregaEventos(parCD_FASE_TCE, parCD_TIPO_EVENTO_TCE, parTP_INSTRUMENTO_CONTRATUAL, parCD_UG_INSTRUMENTO_CONTRATUAL, parDT_ANO_INSTRUMENTO_CONTRATUAL,
                            parNR_INSTRUMENTO_CONTRATUAL, parNR_REGISTRO, parFK_FORNECEDOR, parTP_VEICULO_PUBLICACAO, parDt_Evento)

        On Error GoTo Err_Rollback

        fInsereTransacao = Not glbInTransacao

        If fInsereTransacao Then
            Call supBeginTrans()
        End If

        cEventos.MoveFirst()

        Do Until cEventos.EOF

            ' ExcluiEvento returns True even when the PKID is not in cDados; it runs no SQL for
            ' such a row, yet a log line is still written.
            If Not ExcluiEvento(cEventos.FieldByName("PKID").AsInteger) Then GoTo Err_Rollback

            cLogOperacao = String.Format("Exc Evento - NR_PROCESSO: {0}; DT_ANO_PROCESSO: {1}; ", cEventos.FieldByName("NR_PROCESSO").AsString, cEventos.FieldByName("DT_ANO_PROCESSO").AsString)
            cLogOperacao = cLogOperacao & String.Format("DT_EVENTO: {0}; DS_EVENTO: {1}; ", cEventos.FieldByName("DT_EVENTO").AsString, cEventos.FieldByName("DS_EVENTO").AsString)
            cLogOperacao = cLogOperacao & String.Format("NR_INSTRUMENTO_CONTRATUAL: {0}; DT_ANO_INSTRUMENTO_CONTRATUAL: {1}; ", cEventos.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsString, cEventos.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsString)
            cLogOperacao = cLogOperacao & String.Format("FK_FASE_TCE: {0}; FK_TIPO_EVENTO_TCE: {1}; ", cEventos.FieldByName("FK_FASE_TCE").AsString, cEventos.FieldByName("FK_TIPO_EVENTO_TCE").AsString)
            cLogOperacao = cLogOperacao & String.Format("SQ_EVENTO: {0}; NR_REGISTRO: {1};", cEventos.FieldByName("SQ_EVENTO").AsString, cEventos.FieldByName("NR_REGISTRO").AsString)
            If supLogAtualizacao("EventoTCERS", cLogOperacao) = False Then GoTo Err_Rollback

            cEventos.MoveNext()

        Loop

        If fInsereTransacao Then
            Call supCommitTrans()
        End If

        ExcluiEventos = True

        ' Success skips both error labels and only releases the container at Fim.
        GoTo Fim

' Err_Rollback undoes this function's own transaction and falls through to Err_Trap to raise the
' error again.
Err_Rollback:

        If fInsereTransacao Then
            Call supRollback()
        End If

Err_Trap:

        Err.Raise(Err.Number)

Fim:

        cEventos = Nothing

    End Function

    ''' <summary>
    ''' Deletes one event whose PKID is present in cDados. Attached documents are detached first
    ''' (FK_EVENTO and FL_ENVIAR_TCE set to NULL) so they survive and none still points at the
    ''' removed row. Then the EVENTO row is deleted and removed from the container. The current
    ''' position is saved before the search and restored afterwards, and True is returned even when
    ''' nothing matched.
    ''' </summary>
    Public Function ExcluiEvento(ByVal parPKID As Integer) As Boolean

        Const cnsSubRutina As String = "ExcluiEvento"

        Dim cSQL As String = ""

        On Error GoTo Err_Trap

        ExcluiEvento = False

        cDados.SaveIndex()

        If cDados.Locate("PKID", parPKID) Then

            cSQL = vbNullString
            cSQL = cSQL & " UPDATE DOCUMENTO_ANEXO SET FK_EVENTO = NULL, FL_ENVIAR_TCE = NULL "
            cSQL = cSQL & "                  WHERE FK_EVENTO = " & parPKID

            If Not supCreateRecordset(cSQL) Then GoTo Err_Trap

            cSQL = vbNullString
            cSQL = cSQL & " DELETE FROM EVENTO WHERE PKID = " & parPKID

            If Not supCreateRecordset(cSQL) Then GoTo Err_Trap

            ' Removing the row from cDados keeps a later Grava from writing it back.
            cDados.Delete()

        End If

        cDados.LoadIndex()

        ExcluiEvento = True

        Exit Function

Err_Trap:

        Err.Raise(Err.Number)

    End Function

    ''' <summary>
    ''' Returns the next SQ_EVENTO for the row at parIndexEventos: one more than the highest
    ''' sequence in its group. The group is events of the same contract year and number when that
    ''' row has a contract year, otherwise events without a contract. Example: contract-less events
    ''' numbered 1, 2, 3 give 4; if contract 5/2023 already has rows 1 and 2, its next event gets 3.
    ''' </summary>
    Private Function funRetornaNovaSequencia(ByVal parIndexEventos As Object) As Integer

        Dim cContainerTemp As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim cCondicao As String = ""

        Dim fExiste As Boolean = False

        ' Setting Index makes the new row current so its contract year and number can be read;
        ' that row is also part of the copy.
        cDados.Index = parIndexEventos

        cContainerTemp.LoadFromContainer(cDados)

        ' Comparing with Nothing compares with 0, so any positive contract year selects the
        ' contract group.
        If cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger > Nothing Then
            fExiste = True
        End If

        cContainerTemp.MoveFirst()

        If fExiste = False Then

            ' The copy is filtered and sorted so MoveLast lands on the highest sequence of the
            ' group, while cDados keeps its own order and filter.
            cContainerTemp.FilterApplyWhere("DT_ANO_INSTRUMENTO_CONTRATUAL = 0")
            cContainerTemp.OrderBy("DT_ANO_PROCESSO,NR_PROCESSO,SQ_EVENTO")

            cContainerTemp.MoveLast()

            funRetornaNovaSequencia = cContainerTemp.FieldByName("SQ_EVENTO").AsInteger + 1

        Else

            cContainerTemp.FilterApplyWhere("     DT_ANO_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger _
                                            & " AND NR_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsInteger)
            cContainerTemp.OrderBy("DT_ANO_INSTRUMENTO_CONTRATUAL,NR_INSTRUMENTO_CONTRATUAL,SQ_EVENTO")

            cContainerTemp.MoveLast()

            funRetornaNovaSequencia = cContainerTemp.FieldByName("SQ_EVENTO").AsInteger + 1

        End If

        cContainerTemp = Nothing

    End Function

    ''' <summary>
    ''' Returns the DOCUMENTO_ANEXO rows linked to events of the current process, narrowed by any
    ''' filter that is set: a positive key, a code that resolves, a unit of 0 or above, or a vehicle
    ''' other than a single space. It shows a message and returns Nothing when InicializaContainer
    ''' has not run.
    ''' </summary>
    Public Function Anexos(Optional ByVal parPKID As Integer = Nothing,
                           Optional ByVal parCD_FASE_TCE As String = vbNullString,
                           Optional ByVal parCD_TIPO_EVENTO_TCE As String = vbNullString,
                           Optional ByVal parTP_INSTRUMENTO_CONTRATUAL As Short = Nothing,
                           Optional ByVal parCD_UG_INSTRUMENTO_CONTRATUAL As Integer = -1,
                           Optional ByVal parDT_ANO_INSTRUMENTO_CONTRATUAL As Short = Nothing,
                           Optional ByVal parNR_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                           Optional ByVal parNR_REGISTRO As Integer = Nothing,
                           Optional ByVal parFK_FORNECEDOR As Integer = Nothing,
                           Optional ByVal parTP_VEICULO_PUBLICACAO As String = " ") As SULibrary.clsContainer

        Const cnsSubRutina As String = "Anexos"

        Dim cSQL As String = ""
        Dim inCD_FASE_TCE As Integer
        Dim inCD_TIPO_EVENTO_TCE As Integer
        Dim cContainerAnexos As SULibrary.clsContainer = New SULibrary.clsContainer

        Anexos = Nothing

        If cDados.FieldCount = 0 Then
            Call supSMsgBox("Classe não inicializada.", vbExclamation)
            Exit Function
        End If

        inCD_FASE_TCE = funRetornaFaseTCE_PKID(parCD_FASE_TCE)
        inCD_TIPO_EVENTO_TCE = funRetornaTipoEventoTCE_PKID(parCD_TIPO_EVENTO_TCE)

        cSQL = vbNullString

        cSQL = cSQL & "SELECT D.* FROM DOCUMENTO_ANEXO D "
        cSQL = cSQL & " INNER JOIN EVENTO E ON E.PKID = D.FK_EVENTO "

        ' Only the process year and number filter here; CD_TIPO_PROCESSO is not part of this
        ' condition.
        cSQL = cSQL & "  WHERE E.DT_ANO_PROCESSO = " & cProcesso.DtAnoProcesso
        cSQL = cSQL & "    AND E.NR_PROCESSO = " & cProcesso.NrProcesso

        If parPKID > 0 Then
            cSQL = cSQL & " AND E.PKID = " & parPKID
        End If

        If inCD_FASE_TCE > 0 Then
            cSQL = cSQL & " AND E.FK_FASE_TCE = " & inCD_FASE_TCE
        End If

        If inCD_TIPO_EVENTO_TCE > 0 Then
            cSQL = cSQL & " AND E.FK_TIPO_EVENTO_TCE = " & inCD_TIPO_EVENTO_TCE
        End If

        If parTP_INSTRUMENTO_CONTRATUAL > 0 Then
            cSQL = cSQL & " AND E.TP_INSTRUMENTO_CONTRATUAL = " & parTP_INSTRUMENTO_CONTRATUAL
        End If

        ' The unit uses -1 as its no-filter value, so 0 still filters to unit 0.
        If parCD_UG_INSTRUMENTO_CONTRATUAL >= 0 Then
            cSQL = cSQL & " AND E.CD_UNIDADE_GESTORA = " & parCD_UG_INSTRUMENTO_CONTRATUAL
        End If

        If parDT_ANO_INSTRUMENTO_CONTRATUAL > 0 Then
            cSQL = cSQL & " AND E.DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL
        End If

        If parNR_INSTRUMENTO_CONTRATUAL > 0 Then
            cSQL = cSQL & " AND E.NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL
        End If

        If parNR_REGISTRO > 0 Then
            cSQL = cSQL & " AND E.NR_REGISTRO = " & parNR_REGISTRO
        End If

        If parFK_FORNECEDOR > 0 Then
            cSQL = cSQL & " AND E.FK_FORNECEDOR = " & parFK_FORNECEDOR
        End If

        If parTP_VEICULO_PUBLICACAO <> " " Then
            cSQL = cSQL & " AND E.TP_VEICULO_PUBLICACAO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parTP_VEICULO_PUBLICACAO, SULibrary.enuContainerDataType.DATATYPE_STRING)
        End If

        cContainerAnexos.LoadFromSQL(cSQL)

        Anexos = cContainerAnexos

    End Function

    ''' <summary>
    ''' Counts documents attached to one event; returns 0 when the query gives no row.
    ''' </summary>
    Public Function QuantidadeAnexosEvento(ByVal parPKIDEvento As Integer) As Integer

        Dim cRetorno As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim cSQL As String = vbNullString

        QuantidadeAnexosEvento = 0

        cSQL = vbNullString

        cSQL = cSQL & "SELECT COUNT(*) qtd FROM DOCUMENTO_ANEXO "
        cSQL = cSQL & " WHERE FK_EVENTO = " & parPKIDEvento

        cRetorno.LoadFromSQL(cSQL)

        If cRetorno.Count > 0 Then
            QuantidadeAnexosEvento = cRetorno.FieldByName("qtd").AsInteger
        End If

        cRetorno = Nothing

    End Function

    ''' <summary>
    ''' Maps the enum to the one-letter codes above. Any value without a Case returns an empty
    ''' string, and N is never produced by this mapping.
    ''' </summary>
    Public Function CodigoTipoVeiculoPublicacao(ByVal parEnum_TP_VEICULO_PUBLICACAO As Enum_TP_VEICULO_PUBLICACAO) As String

        CodigoTipoVeiculoPublicacao = vbNullString

        Select Case parEnum_TP_VEICULO_PUBLICACAO
            Case Enum_TP_VEICULO_PUBLICACAO.DiarioOficialUniao
                CodigoTipoVeiculoPublicacao = ConstTipoVeiculoPub_DiarioOficialUniao
            Case Enum_TP_VEICULO_PUBLICACAO.DiarioOficalMunicipio
                CodigoTipoVeiculoPublicacao = ConstTipoVeiculoPub_DiarioOficalMunicipio
            Case Enum_TP_VEICULO_PUBLICACAO.DiarioOficialMunRS
                CodigoTipoVeiculoPublicacao = ConstTipoVeiculoPub_DiarioOficialMunRS
            Case Enum_TP_VEICULO_PUBLICACAO.DiarioOficialEstado
                CodigoTipoVeiculoPublicacao = ConstTipoVeiculoPub_DiarioOficialEstado
            Case Enum_TP_VEICULO_PUBLICACAO.MuraldaEntidade
                CodigoTipoVeiculoPublicacao = ConstTipoVeiculoPub_MuraldaEntidade
            Case Enum_TP_VEICULO_PUBLICACAO.Jornal
                CodigoTipoVeiculoPublicacao = ConstTipoVeiculoPub_Jornal
            Case Enum_TP_VEICULO_PUBLICACAO.Internet
                CodigoTipoVeiculoPublicacao = ConstTipoVeiculoPub_Internet
            Case Enum_TP_VEICULO_PUBLICACAO.SiteOficial
                CodigoTipoVeiculoPublicacao = ConstTipoVeiculoPub_SiteOficial
            Case Enum_TP_VEICULO_PUBLICACAO.DiarioEletronico
                CodigoTipoVeiculoPublicacao = ConstTipoVeiculoPub_DiarioEletronico
            Case Enum_TP_VEICULO_PUBLICACAO.PNCP
                CodigoTipoVeiculoPublicacao = ConstTipoVeiculoPub_PNCP
        End Select

    End Function

    ''' <summary>
    ''' Reports whether cDados holds an event with the same process keys and identifying parameters,
    ''' using the same condition and defaults as InsereEvento except that the event date is never
    ''' added. On success that row becomes cDados' current row, readable through Eventos.
    ''' </summary>
    Public Function LocalizaEvento(ByVal parDT_EVENTO As Date,
                                   ByVal parDS_EVENTO As String,
                                   ByVal parCD_FASE_TCE As String,
                                   ByVal parCD_TIPO_EVENTO_TCE As String,
                                   Optional ByVal parTP_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                                   Optional ByVal parCD_UG_INSTRUMENTO_CONTRATUAL As Integer = -1,
                                   Optional ByVal parDT_ANO_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                                   Optional ByVal parNR_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                                   Optional ByVal parNR_REGISTRO As Integer = Nothing,
                                   Optional ByVal parTP_RESULTADO As String = "N",
                                   Optional ByVal parDT_ANO_PROCESSO_SUSPENSAO As Integer = Nothing,
                                   Optional ByVal parNR_PROCESSO_SUSPENSAO As Integer = Nothing,
                                   Optional ByVal parFK_FORNECEDOR As Integer = Nothing,
                                   Optional ByVal parDT_JULGAMENTO As Date = #12/30/1899#,
                                   Optional ByVal parTP_VEICULO_PUBLICACAO As String = " ",
                                   Optional ByVal parNovoEvento As Boolean = False,
                                   Optional ByVal parPKID As Integer = 0) As Boolean
        Const cnsSubRutina As String = "LocalizaEvento"

        Dim inCD_FASE_TCE As Integer
        Dim inCD_TIPO_EVENTO_TCE As Integer

        Try

            LocalizaEvento = False

            If cDados.FieldCount = 0 Then
                Call supSMsgBox("Classe não inicializada.", vbExclamation)
                Exit Function
            End If

            inCD_FASE_TCE = funRetornaFaseTCE_PKID(parCD_FASE_TCE)
            inCD_TIPO_EVENTO_TCE = funRetornaTipoEventoTCE_PKID(parCD_TIPO_EVENTO_TCE)

            If cDados.LocateWhere(" DT_ANO_PROCESSO = " & cProcesso.DtAnoProcesso _
                                  & " AND CD_TIPO_PROCESSO = " & cProcesso.cdTipoProcesso _
                                  & " AND NR_PROCESSO = " & cProcesso.NrProcesso _
                                  & " AND CD_TIPO_MODALIDADE = " & cProcesso.cdTipoModalidade _
                                  & " AND TP_INSTRUMENTO_CONTRATUAL = " & parTP_INSTRUMENTO_CONTRATUAL _
                                  & " AND DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL _
                                  & " AND CD_UNIDADE_GESTORA = " & parCD_UG_INSTRUMENTO_CONTRATUAL _
                                  & " AND NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL _
                                  & " AND NR_REGISTRO = " & parNR_REGISTRO _
                                  & " AND FK_FORNECEDOR = " & parFK_FORNECEDOR _
                                  & " AND TP_VEICULO_PUBLICACAO = '" & parTP_VEICULO_PUBLICACAO & "'" _
                                  & " AND FK_FASE_TCE = " & inCD_FASE_TCE _
                                  & " AND FK_TIPO_EVENTO_TCE = " & inCD_TIPO_EVENTO_TCE, True) _
                                  Then
                LocalizaEvento = True
            End If

            Exit Function

        Catch ex As Exception
            Call Err.Raise(Err.Number)
        End Try

    End Function

    ''' <summary>
    ''' Queries EVENTO directly for the current process year and number and returns a new container.
    ''' Each parameter adds a condition only when set: codes resolving to a positive key, values
    ''' above 0, a unit of 0 or above, and a vehicle or date other than a single space. Example:
    ''' only parCD_TIPO_EVENTO_TCE ENC returns every ENC event of the process, whatever its
    ''' contract.
    ''' </summary>
    Public Function CarregaEventos(Optional ByVal parCD_FASE_TCE As String = vbNullString,
                                   Optional ByVal parCD_TIPO_EVENTO_TCE As String = vbNullString,
                                   Optional ByVal parTP_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                                   Optional ByVal parCD_UG_INSTRUMENTO_CONTRATUAL As Integer = -1,
                                   Optional ByVal parDT_ANO_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                                   Optional ByVal parNR_INSTRUMENTO_CONTRATUAL As Integer = Nothing,
                                   Optional ByVal parNR_REGISTRO As Integer = Nothing,
                                   Optional ByVal parFK_FORNECEDOR As Integer = Nothing,
                                   Optional ByRef parTP_VEICULO_PUBLICACAO As String = " ",
                                   Optional ByVal parDt_Evento As String = " ") As SULibrary.clsContainer

        Const cnsSubRutina As String = "CarregaEventos"

        On Error GoTo Err_Trap

        Dim cSQL As String = ""
        Dim inCD_FASE_TCE As Integer = funRetornaFaseTCE_PKID(parCD_FASE_TCE)
        Dim inCD_TIPO_EVENTO_TCE As Integer = funRetornaTipoEventoTCE_PKID(parCD_TIPO_EVENTO_TCE)
        Dim cEventos As New SULibrary.clsContainer

        CarregaEventos = Nothing

        cSQL = vbNullString

        cSQL = cSQL & " SELECT * FROM EVENTO "
        cSQL = cSQL & "  WHERE DT_ANO_PROCESSO = " & cProcesso.DtAnoProcesso
        cSQL = cSQL & "    AND NR_PROCESSO = " & cProcesso.NrProcesso

        If inCD_FASE_TCE > 0 Then
            cSQL = cSQL & " AND FK_FASE_TCE = " & inCD_FASE_TCE
        End If

        If inCD_TIPO_EVENTO_TCE > 0 Then
            cSQL = cSQL & " AND FK_TIPO_EVENTO_TCE = " & inCD_TIPO_EVENTO_TCE
        End If

        If parTP_INSTRUMENTO_CONTRATUAL > 0 Then
            cSQL = cSQL & " AND TP_INSTRUMENTO_CONTRATUAL = " & parTP_INSTRUMENTO_CONTRATUAL
        End If

        If parCD_UG_INSTRUMENTO_CONTRATUAL >= 0 Then
            cSQL = cSQL & " AND CD_UNIDADE_GESTORA = " & parCD_UG_INSTRUMENTO_CONTRATUAL
        End If

        If parDT_ANO_INSTRUMENTO_CONTRATUAL > 0 Then
            cSQL = cSQL & " AND DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL
        End If

        If parNR_INSTRUMENTO_CONTRATUAL > 0 Then
            cSQL = cSQL & " AND NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL
        End If

        If parNR_REGISTRO > 0 Then
            cSQL = cSQL & " AND NR_REGISTRO = " & parNR_REGISTRO
        End If

        If parFK_FORNECEDOR > 0 Then
            cSQL = cSQL & " AND FK_FORNECEDOR = " & parFK_FORNECEDOR
        End If

        If parTP_VEICULO_PUBLICACAO <> " " Then
            cSQL = cSQL & " AND TP_VEICULO_PUBLICACAO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parTP_VEICULO_PUBLICACAO, SULibrary.enuContainerDataType.DATATYPE_STRING)
        End If

        ' The date arrives as text and is turned into a date literal by fugAjustaCampoSQL.
        If parDt_Evento <> " " Then
            cSQL = cSQL & " AND DT_EVENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parDt_Evento, SULibrary.enuContainerDataType.DATATYPE_DATETIME, True)
        End If

        ' The container is returned only when LoadFromSQL reports success; otherwise execution
        ' reaches Err_Trap and raises Err.Number.
        If cEventos.LoadFromSQL(cSQL) = True Then
            Return cEventos
        End If

Err_Trap:

        Err.Raise(Err.Number)

    End Function

    ''' <summary>
    ''' Returns True when no other event of the process (PKID other than parPKIDEvento) has the same
    ''' type code, date, publication vehicle and supplier. The phase description the query yields is
    ''' copied to parFaseTCERS, so a caller can name the phase of the clashing event. Errors show a
    ''' message and return False.
    ''' </summary>
    Public Function funValidaEvento(ByRef pardtAnoProcesso As Short,
                                    ByRef parNrProcesso As Integer,
                                    ByRef parcdTipoEventoTCE As String,
                                    ByRef pardtEvento As Date,
                                    ByRef parPKIDEvento As Integer,
                                    ByRef partpVeiculoPublicacao As String,
                                    ByRef parcdFornecedor As Integer,
                                    ByRef parFaseTCERS As String) As Boolean

        Dim cEventos As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim cSQL As String = ""

        Try

            funValidaEvento = False

            cSQL = vbNullString
            cSQL = cSQL & " SELECT F.DS_FASE_TCE "
            cSQL = cSQL & " FROM EVENTO E "
            cSQL = cSQL & " LEFT JOIN TIPO_EVENTO_TCE T ON(T.PKID = E.FK_TIPO_EVENTO_TCE) "
            cSQL = cSQL & " LEFT JOIN FASE_TCE F ON(F.PKID = E.FK_FASE_TCE) "
            ' Each value goes through fugAjustaCampoSQL so it is written as a literal of its
            ' declared type.
            cSQL = cSQL & " WHERE E.DT_ANO_PROCESSO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(pardtAnoProcesso, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
            cSQL = cSQL & "   AND E.NR_PROCESSO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parNrProcesso, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
            cSQL = cSQL & "   AND T.CD_TIPO_EVENTO_TCE = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parcdTipoEventoTCE, SULibrary.enuContainerDataType.DATATYPE_STRING)
            cSQL = cSQL & "   AND E.DT_EVENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(pardtEvento, SULibrary.enuContainerDataType.DATATYPE_DATETIME)
            cSQL = cSQL & "   AND E.TP_VEICULO_PUBLICACAO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(partpVeiculoPublicacao, SULibrary.enuContainerDataType.DATATYPE_STRING)
            cSQL = cSQL & "   AND E.FK_FORNECEDOR = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parcdFornecedor, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
            cSQL = cSQL & "   AND E.PKID <> " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parPKIDEvento, SULibrary.enuContainerDataType.DATATYPE_INTEGER)

            cEventos.LoadFromSQL(cSQL)

            ' An empty description counts as no clash; with the phase reached through a LEFT JOIN,
            ' a clashing event that has no phase is also read that way.
            If cEventos.FieldByName("DS_FASE_TCE").AsString = Nothing Then
                funValidaEvento = True
            End If

            parFaseTCERS = cEventos.FieldByName("DS_FASE_TCE").AsString

            cEventos = Nothing

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' True when the process has at least one event of type SUO, SDJ or SUM in the given phase;
    ''' False when none exists or on error, after a message.
    ''' </summary>
    Public Function funValidaEventoSuspensao(ByRef pardtAnoProcesso As Short,
                                    ByRef parNrProcesso As Integer,
                                    ByRef parcdFaseTCE As String) As Boolean

        Dim cEventos As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim cSQL As String = ""

        Try

            funValidaEventoSuspensao = False

            cSQL = vbNullString
            cSQL = cSQL & " SELECT COUNT(*) AS QUANTIDADE "
            cSQL = cSQL & " FROM EVENTO E "
            cSQL = cSQL & " LEFT JOIN TIPO_EVENTO_TCE T ON(T.PKID = E.FK_TIPO_EVENTO_TCE) "
            cSQL = cSQL & " LEFT JOIN FASE_TCE F ON(F.PKID = E.FK_FASE_TCE) "
            cSQL = cSQL & " WHERE E.DT_ANO_PROCESSO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(pardtAnoProcesso, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
            cSQL = cSQL & "   AND E.NR_PROCESSO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parNrProcesso, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
            cSQL = cSQL & "   AND T.CD_TIPO_EVENTO_TCE IN('SUO', 'SDJ', 'SUM')"
            ' The phase is matched by code through FASE_TCE, so an event with no phase row is not
            ' counted.
            cSQL = cSQL & "   AND F.CD_FASE_TCE = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parcdFaseTCE, SULibrary.enuContainerDataType.DATATYPE_STRING)

            cEventos.LoadFromSQL(cSQL)

            If cEventos.FieldByName("QUANTIDADE").AsInteger > 0 Then
                funValidaEventoSuspensao = True
            End If

            cEventos = Nothing

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' True when any event of type SCD, SCC or SCO is dated on or before the restart date. The
    ''' INNER JOIN leaves out events without a type. Using releases the container even when the
    ''' query fails, and a failure shows a message and yields False.
    ''' </summary>
    Public Function funValidaEventoReinicioComSuspensaoAnterior(ByRef pardtAnoProcesso As Short, ByRef parNrProcesso As Integer, ByRef parDtEventoReinicio As Date) As Boolean

        Try

            Using cEventos As New SULibrary.clsContainer

                Dim cSQL As String = Nothing

                cSQL += " SELECT COUNT(*) AS QUANTIDADE "
                cSQL += "   FROM EVENTO E "
                cSQL += "  INNER JOIN TIPO_EVENTO_TCE T ON(T.PKID = E.FK_TIPO_EVENTO_TCE) "

                cSQL += "  WHERE E.DT_ANO_PROCESSO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(pardtAnoProcesso, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
                cSQL += "    AND E.NR_PROCESSO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parNrProcesso, SULibrary.enuContainerDataType.DATATYPE_INTEGER)
                cSQL += "    AND T.CD_TIPO_EVENTO_TCE IN('SCD', 'SCC', 'SCO') "
                cSQL += "    AND E.DT_EVENTO  <= " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parDtEventoReinicio, SULibrary.enuContainerDataType.DATATYPE_DATETIME)

                cEventos.LoadFromSQL(cSQL)

                funValidaEventoReinicioComSuspensaoAnterior = IIf((cEventos.FieldByName("QUANTIDADE").AsInteger > 0), True, False)

            End Using

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Returns the phase description for a code in the municipality's country and state, or an
    ''' empty string when none exists or the query fails.
    ''' </summary>
    Public Function funRetornaDescricaoFaseTCE(ByRef parCD_FASE_TCE As String) As String

        Dim cSQL As String = ""
        Dim rsFaseTCERS As VBLibrary.DAORecordset = Nothing
        Dim cDescricao As String = ""

        cSQL = cSQL & vbCr & "SELECT DS_FASE_TCE "
        cSQL = cSQL & vbCr & "FROM FASE_TCE "
        cSQL = cSQL & vbCr & "WHERE CD_PAIS = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais
        cSQL = cSQL & vbCr & "  AND CD_UF  = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdUF
        cSQL = cSQL & vbCr & "  AND CD_FASE_TCE = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parCD_FASE_TCE, SULibrary.enuContainerDataType.DATATYPE_STRING)

        ' supCreateRecordset fills rsFaseTCERS through its last argument; the read and Close
        ' happen only when it reports success.
        If supCreateRecordset(cSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsFaseTCERS) = True Then

            If rsFaseTCERS.EOF = False Then
                cDescricao = rsFaseTCERS("DS_FASE_TCE").Value
            End If

            rsFaseTCERS.Close()

        Else

            Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)

        End If

        funRetornaDescricaoFaseTCE = cDescricao

    End Function

    ''' <summary>
    ''' Returns the event-type description for a code in the municipality's country and state, or an
    ''' empty string when none exists or the query fails.
    ''' </summary>
    Public Function funRetornaDescricaoEventoTCE(ByRef parCD_TIPO_EVENTO_TCE As String) As String

        Dim cSQL As String = ""
        Dim rsTipoEventoTCERS As VBLibrary.DAORecordset = Nothing
        Dim cDescricao As String = ""

        cSQL = cSQL & vbCr & "SELECT DS_TIPO_EVENTO_TCE "
        cSQL = cSQL & vbCr & "FROM TIPO_EVENTO_TCE "
        cSQL = cSQL & vbCr & "WHERE CD_PAIS = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais
        cSQL = cSQL & vbCr & "  AND CD_UF  = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdUF
        cSQL = cSQL & vbCr & "  AND CD_TIPO_EVENTO_TCE = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parCD_TIPO_EVENTO_TCE, SULibrary.enuContainerDataType.DATATYPE_STRING)

        If supCreateRecordset(cSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsTipoEventoTCERS) = True Then

            If rsTipoEventoTCERS.EOF = False Then
                cDescricao = rsTipoEventoTCERS("DS_TIPO_EVENTO_TCE").Value
            End If

            rsTipoEventoTCERS.Close()

        Else

            Call supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)

        End If

        funRetornaDescricaoEventoTCE = cDescricao

    End Function

    ''' <summary>
    ''' Picks the phase code under which a process's closing event is registered, by process type.
    ''' Example: type 3 with parinCredenciamento 2 gives ADH, while 0 or 4 gives PUB; type 2 always
    ''' gives PUB and type 4 always ADH. Any other type yields an empty string, as does an error
    ''' after its message.
    ''' </summary>
    Public Function funRetornaFaseEventoEncerramento(ByVal parcdTipoProcesso As Integer, ByVal parinCredenciamento As Integer, ByVal parinDispensaPorLimiteEletronica As Long) As String

        Try

            funRetornaFaseEventoEncerramento = ""

            Select Case parcdTipoProcesso

                Case 1 'Licitação

                    ' The Long is compared with False, that is with 0: 0 gives PUB, any other
                    ' value ADH.
                    If parinDispensaPorLimiteEletronica = False Then
                        funRetornaFaseEventoEncerramento = ConstFaseTCE_Publicacao
                    Else
                        funRetornaFaseEventoEncerramento = ConstFaseTCE_Adjudicacao_Homologacao
                    End If

                Case 2 'Dispensa Fora do Limte

                    funRetornaFaseEventoEncerramento = ConstFaseTCE_Publicacao

                Case 3 'Inexibilidade

                    If parinCredenciamento = 0 Or parinCredenciamento = 4 Then
                        funRetornaFaseEventoEncerramento = ConstFaseTCE_Publicacao
                    Else
                        funRetornaFaseEventoEncerramento = ConstFaseTCE_Adjudicacao_Homologacao
                    End If

                Case 4 'Contratação Direta

                    funRetornaFaseEventoEncerramento = ConstFaseTCE_Adjudicacao_Homologacao

            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' True for the eleven closing codes, the same set Grava checks for duplicates and the two
    ''' lists below describe.
    ''' </summary>
    Public Function EhEventoEncerramento(ByVal parEventoTCE As String) As Boolean

        If parEventoTCE = "AND" Or
            parEventoTCE = "ANO" Or
            parEventoTCE = "EFC" Or
            parEventoTCE = "EFH" Or
            parEventoTCE = "EFI" Or
            parEventoTCE = "ENC" Or
            parEventoTCE = "REO" Or
            parEventoTCE = "CON" Or
            parEventoTCE = "AOC" Or
            parEventoTCE = "ADC" Or
            parEventoTCE = "RES" Then
            EhEventoEncerramento = True
        Else
            EhEventoEncerramento = False
        End If

    End Function

    ''' <summary>
    ''' Process-level closing codes with descriptions, one per line, for display; together with the
    ''' contract list they make up the codes EhEventoEncerramento accepts.
    ''' </summary>
    Public Function RetornaListaDescricaoEventosEncerramentoLicitacao() As String

        Return "AND - Anulação por determinação judicial" & vbCrLf &
            "ANO - Anulação de ofício" & vbCrLf &
            "EFC - Encerramento por falta de propostas classificadas" & vbCrLf &
            "EFH - Encerramento por falta de licitantes habilitados" & vbCrLf &
            "EFI - Encerramento por falta de interessados" & vbCrLf &
            "ENC - Encerramento" & vbCrLf &
            "REO - Revogação de ofício"

    End Function

    ''' <summary>
    ''' Contract-level closing codes with descriptions, one per line, for display.
    ''' </summary>
    Public Function RetornaListaDescricaoEventosEncerramentoContrato() As String

        Return "ADC - Anulação por determinação judicial" & vbCrLf &
            "AOC - Anulação de Ofício" & vbCrLf &
            "CON - Encerramento de Contrato" & vbCrLf &
            "RES - Rescisão"

    End Function

End Class
