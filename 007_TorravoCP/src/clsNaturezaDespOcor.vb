' Keeps one dated occurrence row of PPANaturezaDespesaOcorrencia in step with a data-entry form,
' or works on it without a form when no controls are bound. The caller first calls Inicializar to
' bind glfServicosDB to the table, then AssociaObjetosVinculados to pick up the controls. After
' that, CarregaRegistro fills the controls and caches the stored type and situation, the LostFocus
' dispatcher runs per-field checks, and the save sequence is ValidarDadosObrigatorio,
' ValidarDados, AntesGravar, then DepoisGravar. Deletion runs AntesExcluir and then Exclui. Most
' rules switch on glbExercicio (2016 and 2022 thresholds) and on the customer licence flag, and
' the chosen relationship mode for the SIOPE cleanup depends on that flag too.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Runs in two modes picked by glfObjetosVinculados.Count: with bound controls, checks read the
''' control text and report through message boxes; with no controls, checks read glfServicosDB and
''' report through parMsgRetorno, and glfAtualizaDados lets several blocking checks continue with a
''' message instead of stopping.
''' </summary>
Public Class clsNaturezaDespOcor
Implements IContainerObjeto

    ''' <summary>
    ''' Set once at construction to glfServicosDB.Data, so funDesativouNatureza and the Container
    ''' property read the same row the container selects and saves.
    ''' </summary>
    Private glfDados                    As SULibrary.clsContainer
    Private glfServicosDB               As New clsContainerDB
    Private glfObjetosVinculados        As New clsObjetosVinculados
    ''' <summary>
    ''' Created on first use by subInicializaContainerOrigem and used only by Exclui to delete the
    ''' matching PPANaturezaDespesaOcorrenciaOrigem row before the occurrence itself.
    ''' </summary>
    Private glfNaturezaOrigem           As clsContainerDB
    ''' <summary>
    ''' Bound to glfVigenciaNegocio at construction; LostFocus_dtAlteracao loads it by dtReferencia,
    ''' and its dtReferencia and idNaturezaDespesaVigencia feed the date check and the id lookup,
    ''' while glfVigenciaNegocio supplies the code mask and the level table.
    ''' </summary>
    Private glfVigenciaBD               As New clsObjBancoDados
    Private glfVigenciaNegocio          As New clsNaturezaDespVigencia
    ''' <summary>
    ''' The control fields below stay Nothing until subAssociaObjetos fills them, so any method that
    ''' touches them needs AssociaObjetosVinculados to have run with bound controls.
    ''' </summary>
    Private glfdtAlteracao              As SUControls.SUMask
    Private glfDtVigencia               As SUControls.SUMask
    Private glfDsNaturezaDespesa        As SUControls.SUMask
    Private glfCdNaturezaDespesa        As SUControls.SUMask
    Private glfDescricaoDetalhada       As SUControls.SUMask
    Private glfLegislacao               As SUControls.SUMask
    Private glfSituacao                 As VBLibrary.VB6ComboBox
    Private glfTipo                     As VBLibrary.VB6ComboBox
    Private glfOrigemNatureza           As VBLibrary.VB6ComboBox
    Private glfLblOrigem                As VBLibrary.VB6Label
    Private glfLblSituacao              As VBLibrary.VB6Label
    Private glfExportaNaturezaEntidade  As VBLibrary.VB6CheckBox
    Private glfLblTipo                  As VBLibrary.VB6Label
    ''' <summary>
    ''' Compared in funDesativouNatureza with the row's idSituacao to tell a change to the
    ''' deactivated state from a row that was already deactivated.
    ''' </summary>
    Private glfSituacaoAtualNatureza    As enuSituacaoNaturezaDespesaReceita
    Private glfBtnBusca                 As SUControls.SUFocusButton
    ''' <summary>
    ''' Date of the occurrence last loaded into the controls; CarregaRegistro resets it to 1/1/1900
    ''' as a "nothing loaded" marker, and LostFocus_dtAlteracao compares it with the typed date to
    ''' decide whether the row must become a new occurrence.
    ''' </summary>
    Private glfDataAlteracao            As Date
    ''' <summary>
    ''' Cached once at construction; several methods still call fugLicencaUsoCliente() directly
    ''' instead of reading this field.
    ''' </summary>
    Private glfLicencaUsoCliente        As Boolean
    ''' <summary>
    ''' Set through AtualizaDados; when true, ValidarDados re-reads the previous type and situation
    ''' on every call, and for exercise 2016 or later it turns several rejections into messages and
    ''' cascades deactivation to child naturezas.
    ''' </summary>
    Private glfAtualizaDados            As Boolean
    ''' <summary>
    ''' Set only through the write-only NivelAssinatura property; it is inserted into the messages
    ''' ValidarDados returns in batch mode.
    ''' </summary>
    Private glfNivelAssinatura          As String = ""
    Private glfNoLock As Boolean = False
    Private glfProcessaIntegridade As Boolean = True

    ''' <summary>
    ''' Upper bound of the period passed to NaturezaDespesaSiopeDAO.Inicializar in
    ''' funExcluiRelacionamentoSIOPE; computed once in Class_Initialize_VB6.
    ''' </summary>
    Private glfDataVigenciaFim As Date

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

#Region "'Eventos Class_"

    Private Sub Class_Initialize_VB6()
        ' Field initialisers run before the constructor body, so glfServicosDB already exists here
        ' and glfDados gets its live Data container.
        glfDados = glfServicosDB.Data
        glfVigenciaBD.Inicializar(glfVigenciaNegocio, enuBancoFinanceira.PAO)
        glfLicencaUsoCliente = fugLicencaUsoCliente()
        ' "01/01/" & glbExercicio reads as January whichever of day-month or month-day order is in
        ' use, so Month always gives 1, and the bound becomes the last day of the bimester that
        ' contains January, as modCalendario computes it.
        glfDataVigenciaFim = modCalendario.ObterUltimoDiaBimestre(modCalendario.ObterBimestreMes(Month(CDate("01/01/" & glbExercicio))), 0)
    End Sub
#End Region

    ''' <summary>
    ''' The getter has no Return, so callers of DataView always get Nothing from this class.
    ''' </summary>
    Private ReadOnly Property IContainerObjeto_DataView As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get

        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_Container As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            Return glfDados
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_ServicoDB As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            Return glfServicosDB
        End Get
    End Property

    Public ReadOnly Property ObjetosVinculados As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            Return glfObjetosVinculados
        End Get
    End Property

    Public Property NoLock As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(value As Boolean)
            glfNoLock = value
        End Set
    End Property

    Public Property ProcessaIntegridade As Boolean
        Get
            Return glfProcessaIntegridade
        End Get
        Set(value As Boolean)
            glfProcessaIntegridade = value
        End Set
    End Property

    ''' <summary>
    ''' Binds the container to PPANaturezaDespesaOcorrencia in the database the caller names; this
    ''' must run before any Selecionar, Executar or field access on glfServicosDB.
    ''' </summary>
    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar

        glfServicosDB.Inicializar("PPANaturezaDespesaOcorrencia", parDataBase, SULibrary.TipoParametro.dbSeeChanges)

        ' With this key and GeraId on, several methods set idNaturezaDespesaOcorrencia to 0 so the
        ' record is no longer tied to the loaded row when it is saved.
        glfServicosDB.CamposChave = "idNaturezaDespesaOcorrencia"
        glfServicosDB.GeraId = True

    End Sub

    ''' <summary>
    ''' Always allows deletion; the real deletion checks are in AntesExcluir.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Return True
    End Function


    ''' <summary>
    ''' Cached type and situation of the occurrence in effect at the row's date; Limpa resets both
    ''' to Indefinida, CarregaRegistro copies them from the loaded row, and ValidarDados re-reads
    ''' them from the database when still Indefinida or when glfAtualizaDados is set.
    ''' </summary>
    Private glfTipoAnterior As enuTipoNaturezaDespesa
    Private glfSituacaoAnterior As enuSituacaoNaturezaDespesaReceita
    ''' <summary>
    ''' Returns True only when the row has a non-zero idNaturezaDespesa and no check exits early;
    ''' every Exit Function leaves the default False. In batch mode parMsgRetorno can carry a
    ''' message even when the result is True, so callers must read both.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDados(parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
        Dim idRetorno As Boolean
        Dim mscMascara As String
        Dim mensagemErro As String = ""
        Dim idNivel As Short
        Dim cdNaturezaExcluir As String
        Dim msgHasMovimentoObrigatorioSIAFI As Boolean
        ' funBuscaSituacaoAnterior uses dtAlteracao <= the row date, so an occurrence already
        ' stored at this same date counts as the "previous" one.
        If glfSituacaoAnterior = enuSituacaoNaturezaDespesaReceita.enuSNDIndefinida Or glfAtualizaDados = True Then
            glfSituacaoAnterior = Me.funBuscaSituacaoAnterior(glfServicosDB("idNaturezaDespesa").AsInteger, glfServicosDB("dtAlteracao").AsDate)
        End If
        If glfTipoAnterior = enuTipoNaturezaDespesa.enuTNDIndefinida Or glfAtualizaDados = True Then
            glfTipoAnterior = Me.funBuscaTipoAnterior(glfServicosDB("idNaturezaDespesa").AsInteger, glfServicosDB("dtAlteracao").AsDate)
        End If

        ' Interactive path: the description fields must be filled, the typed date may not precede
        ' the vigência, and a change to deactivated must pass the exclusion check on the code
        ' shown in the form.
        If glfObjetosVinculados.Count Then
            If Not supCampoPreenchido(glfDsNaturezaDespesa) Then
                subVoltaCampo(glfDsNaturezaDespesa)
                Exit Function
            End If
            If Not supCampoPreenchido(glfDescricaoDetalhada) Then
                subVoltaCampo(glfDescricaoDetalhada)
                Exit Function
            End If

            ' funDataAlteracaoMenorDataVigencia already shows its own message, so parMsgRetorno is
            ' left untouched here.
            If funDataAlteracaoMenorDataVigencia() Then
                Exit Function
            End If
            If funDesativouNatureza() Then
                cdNaturezaExcluir = glfCdNaturezaDespesa.Text
                ' On failure the message from fugVerificarExclusaoNaturezaDespesa is passed back
                ' only when it is not empty; either way validation stops.
                If Not fugVerificarExclusaoNaturezaDespesa(cdNaturezaExcluir, CDate(glfdtAlteracao.Text), mensagemErro, 0, False, 0, "", False, False) Then
                    If mensagemErro <> "" Then
                        parMsgRetorno = mensagemErro
                    End If
                    Exit Function
                End If
            End If
        Else
            ' Batch path: idSituacao 1 on the row while the stored previous situation is Ativada
            ' is treated as a deactivation, and the code is looked up from the id because no code
            ' control is bound.
            If glfServicosDB("idSituacao").AsInteger = 1 And glfSituacaoAnterior = enuSituacaoNaturezaDespesaReceita.enuSNDAtivada Then
                If (glbExercicio >= 2016) And (glfAtualizaDados) Then
                    parMsgRetorno = "A Natureza da Despesa " & glfNivelAssinatura & " foi desativada."
                End If
                cdNaturezaExcluir = fugRetornacdNaturezaDespesa(glfServicosDB("idNaturezaDespesa").AsInteger)
                ' The last argument is true only for batch mode in exercise 2016 or later, the
                ' same condition that later lets a failed check continue.
                If Not fugVerificarExclusaoNaturezaDespesa(cdNaturezaExcluir, glfServicosDB("dtAlteracao").AsDate, mensagemErro, 0, False, 0, "", False, (glbExercicio >= 2016) And (glfAtualizaDados)) Then
                    If mensagemErro <> "" Then
                        parMsgRetorno = mensagemErro
                    End If
                    ' Outside 2016+ batch mode a failed exclusion check stops validation; inside
                    ' it the message is replaced by one naming the deactivation with movement and
                    ' validation goes on.
                    If Not (glbExercicio >= 2016 And glfAtualizaDados) Then
                        Exit Function
                    Else
                        parMsgRetorno = "A Natureza da Despesa " & glfNivelAssinatura & " foi desativada e possui movimento."
                    End If
                End If

                ' In 2016+ batch mode the deactivation is copied to every descendant natureza in
                ' the hierarchy through subVerificaDesabilitaFilha.
                If glbExercicio >= 2016 And glfAtualizaDados Then
                    Me.subVerificaDesabilitaFilha()
                End If


            End If
        End If
        ' The mask is needed only by the children check on the code further down.
        mscMascara = Me.glfVigenciaNegocio.funRetornaMascara

        ' The integer is used as a Boolean: a zero id (a natureza not yet stored) skips every
        ' check below and the function returns False.
        If glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger Then
            ' In 2016+ batch mode a type change is reported, using 1 as Sintética and any other
            ' value as Analítica; this message can be overwritten by a later one.
            If CInt(Me.glfTipoAnterior) <> glfServicosDB("idTipo").AsInteger And Me.glfTipoAnterior <> enuTipoNaturezaDespesa.enuTNDIndefinida And (glbExercicio >= 2016 And glfAtualizaDados) Then
                parMsgRetorno = "A Natureza da Despesa " & glfNivelAssinatura & " foi alterada para " & IIf(glfServicosDB("idTipo").AsInteger = 1, "Sintética", "Analítica") & "."
            End If

            ' idTipo 0 is the analytic choice here; a natureza that already has a lower-level
            ' child at the date is rejected, except as handled below.
            If glfServicosDB.Data.FieldByName("idTipo").AsInteger = 0 Then
                If glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger > 0 Then
                    If glfObjetosVinculados.Count > 0 Then
                        If FugExisteNaturezaDespesaFilha(glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger, glfdtAlteracao.Text) Then
                            parMsgRetorno = "Natureza da Despesa possui nível inferior cadastrado, não pode ser definida como analítica!"
                            Exit Function
                        End If
                    Else
                        If FugExisteNaturezaDespesaFilha(glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger, glfServicosDB.Data.FieldByName("dtAlteracao").AsDate) Then
                            ' For TCE origin in prefecture state PR the row is silently switched
                            ' to sintética instead of being rejected, and validation continues.
                            If glfServicosDB.Data.FieldByName("idOrigemNatureza").AsInteger = enuOrigemNaturezaDesp.TCE And glbUFPrefeitura = "PR" Then
                                glfServicosDB.Data.FieldByName("idTipo").AsInteger = enuTipoNaturezaDespesa.enuTNDSintetica
                            Else
                                ' Outside 2016+ batch mode the row is rejected; inside it the
                                ' analytic type stays with no message.
                                If Not (glbExercicio >= 2016 And glfAtualizaDados) Then
                                    parMsgRetorno = "Natureza da Despesa " & glfNivelAssinatura & " possui nível inferior cadastrado, não pode ser definida como analítica!"
                                    Exit Function
                                End If
                            End If
                        End If
                    End If

                Else
                    If fugNaturezaPossuiFilhosDespesa_ViaCdNaturezaDespesa(fugRetornacdNaturezaDespesa(glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger), mscMascara, glfServicosDB("idNaturezaDespesaNivel").AsInteger) Then
                        parMsgRetorno = "Natureza da Despesa possui nível inferior cadastrado, não pode ser definida como analítica."
                        Exit Function
                    End If
                End If
            End If
            ' Switching from analítica to sintética is blocked by a despesa desdobrada or by
            ' empenho movement; in 2016+ batch mode both only set msgHasMovimentoObrigatorioSIAFI
            ' so one summary message is returned.
            If glfServicosDB("idTipo").AsInteger = 1 And glfTipoAnterior = enuTipoNaturezaDespesa.enuTNDAnalitica Then
                ' funRetDataVigencia uses the date control when it is bound and the row's
                ' dtAlteracao otherwise.
                If funExisteDespesaSecundaria(glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger, Me.funRetDataVigencia) Then
                    If glfObjetosVinculados.Count > 0 Then
                        parMsgRetorno = "Natureza da Despesa possui Despesa Desdobrada cadastrada, não pode ser definida como sintética!"
                        Exit Function
                    Else
                        parMsgRetorno = "Natureza da Despesa " & fugRetornacdNaturezaDespesa(glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger) & " possui Despesa Desdobrada cadastrada, não pode ser definida como sintética."
                        If glbExercicio >= 2016 And glfAtualizaDados Then
                            msgHasMovimentoObrigatorioSIAFI = True
                        Else
                            Exit Function
                        End If

                    End If
                End If
                ' idNivel receives the year searched through the ByRef argument. Example: a
                ' vigência dated 15/03/2023 makes idNivel 2023 and the message reads "movimentação
                ' de empenho em 2023".
                If funNaturezaComMovimento(idNivel) Then
                    If glfObjetosVinculados.Count > 0 Then
                        parMsgRetorno = "Natureza da Despesa possui movimentação de empenho em " & idNivel & ", não pode ser definida como sintética!"
                        Exit Function
                    Else
                        parMsgRetorno = "Natureza da Despesa " & fugRetornacdNaturezaDespesa(glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger) & " possui movimentação de empenho em " & idNivel & ", não pode ser definida como sintética."
                        If glbExercicio >= 2016 And glfAtualizaDados Then
                            msgHasMovimentoObrigatorioSIAFI = True
                        Else
                            Exit Function
                        End If
                    End If
                End If
                ' Overwrites whatever message the two checks above left, so the caller sees a
                ' single summary line.
                If glbExercicio >= 2016 And glfAtualizaDados And msgHasMovimentoObrigatorioSIAFI Then
                    parMsgRetorno = "A Natureza da Despesa " & glfNivelAssinatura & " foi alterada para Sintética e possui movimento."
                End If

            End If
            idRetorno = True
        End If
        Return idRetorno
    End Function

    ''' <summary>
    ''' Copies the current row's dtAlteracao onto every descendant natureza (excluding itself) with
    ''' idSituacao 1, writing each child through clsNaturezaDespesa inside one transaction; the
    ''' function has no Return, so it yields Nothing.
    ''' </summary>
    Private Function subVerificaDesabilitaFilha() As Object

        Dim strSQL As String = ""
        Dim container As New SULibrary.clsContainer
        Dim objBD As New clsObjBancoDados
        Dim obj As New clsNaturezaDespesa
        Dim mensagemErro As String = ""
        On Error GoTo trata_erro
        strSQL = ""
        strSQL = strSQL & "         SELECT NDO.* "
        strSQL = strSQL & "       ,ND.* "
        strSQL = strSQL & "  FROM DATAVIEW_NATUREZA_DESPESA NDO "
        strSQL = strSQL & "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND "
        strSQL = strSQL & "    ON ND.idNaturezaDespesa = NDO.idNaturezaDespesa "
        strSQL = strSQL & "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HND "
        strSQL = strSQL & "    ON HND.idNaturezaDespesa = NDO.idNaturezaDespesa "
        ' Children come from PPAHierarquiaNaturezaDespesa where this natureza is the parent; the
        ' second condition drops the row where a natureza is listed as its own ancestor.
        strSQL = strSQL & " WHERE HND.idNaturezaDespesaPai = " & Me.glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger
        strSQL = strSQL & "   AND NDO.idNaturezaDespesa <> " & Me.glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger

        ' The children are read before the transaction starts, so the reads are not part of it.
        container.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)
        sugBeginTrans()
        While Not container.EOF
            ' objBD is bound to obj only when the cursor is on the first row, and the same pair is
            ' reused for every child after that.
            If container.Index = 1 Then
                objBD.Inicializar(obj, enuBancoFinanceira.PAO)
            End If
            objBD.Dados.LoadRecordFromContainer(container)
            obj.OcorrenciaObjBD.Dados.LoadRecordFromContainer(container)
            ' If the child's current occurrence has another date, its key is zeroed so the save
            ' writes a new occurrence at the parent's date instead of overwriting the older one.
            If obj.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate <> Me.glfServicosDB.Data.FieldByName("dtAlteracao").AsDate Then
                obj.OcorrenciaObjBD.Dados.FieldByName("idNaturezaDespesaOcorrencia").AsInteger = 0
            End If
            obj.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = Me.glfServicosDB.Data.FieldByName("dtAlteracao").AsDate
            obj.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = 1
            ' mensagemErro is cleared before each child is saved.
            mensagemErro = ""
            objBD.Grava(False, mensagemErro)
            ' The current rows of both containers are replaced with fresh ones before the next
            ' child is loaded into them.
            objBD.Dados.Delete()
            obj.OcorrenciaObjBD.Dados.Delete()
            objBD.Dados.Insert()
            obj.OcorrenciaObjBD.Dados.Insert()
            container.MoveNext()
        End While
        sugCommitTrans()
        Exit Function
trata_erro:
        ' Rolls back only when a transaction is open, so an error while the children are still
        ' loading returns with nothing to undo.
        If glbInTransacao Then
            sugRollback()
        End If
        container = Nothing
        objBD = Nothing
        obj = Nothing
    End Function

    ''' <summary>
    ''' Returns True when the vigência year has Movimento rows of the listed movement types (411 is
    ''' added only when glbUsaAudesp is set) for a Despesa of this natureza; with a zero id it
    ''' returns False and leaves parExercicioMovimento unchanged.
    ''' </summary>
    Private Function funNaturezaComMovimento(ByRef parExercicioMovimento As Short) As Boolean

        Dim strWhere As String = ""

        If glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger Then

            strWhere = " cdTipoMovimento in " & (If(glbUsaAudesp, "(411,430,431,432)", "(430,431,432)"))
            strWhere = strWhere & " AND EXISTS (SELECT 1 FROM Despesa"
            strWhere = strWhere & "              WHERE Despesa.cdDespesa = Movimento.cdDespesa"
            strWhere = strWhere & "                AND Despesa.idNaturezaDespesa = " & glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger & ")"

            ' The year goes back to the caller through the ByRef argument and is used as both the
            ' first and last exercise searched, so only that single exercise is checked, on the
            ' Master database.
            parExercicioMovimento = Year(funRetDataVigencia)

            funNaturezaComMovimento = fugExisteRegistroemOutroExercicio("Movimento", strWhere, parExercicioMovimento, parExercicioMovimento, 0, enuBancoFinanceira.Master)

        End If

    End Function

    ''' <summary>
    ''' Needs glfVigenciaBD to be loaded and the date control to hold a valid date, since CDate
    ''' throws on bad text. Example: typed 01/01/2023 against a dtReferencia of 01/03/2023 shows the
    ''' message and returns True.
    ''' </summary>
    Private Function funDataAlteracaoMenorDataVigencia() As Boolean
        Dim idRetorno As Boolean = False

        If CDate(Me.glfdtAlteracao.Text) < Me.glfVigenciaBD.Dados.FieldByName("dtReferencia").AsDate Then
            supSMsgBox("A data informada no campo 'a partir de: ' não pode ser menor do que a data de vigência!", vbInformation)
            idRetorno = True
        End If

        Return idRetorno
    End Function


    Private Function funDesativouNatureza() As Boolean
        ' True only when the row's idSituacao is the deactivated value and differs from
        ' glfSituacaoAtualNatureza; a row that is already deactivated and equal to it returns
        ' False.
        If Me.glfSituacaoAtualNatureza <> Me.glfDados.FieldByName("idSituacao").AsInteger And Me.glfDados.FieldByName("idSituacao").AsInteger = enuSituacaoNaturezaDespesaReceita.enuSNDDesativada Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies the controls into the row just before saving. Combo ListIndex is stored as the code,
    ''' so item order in each combo must match the codes: the second entry of glfTipo, ListIndex 1,
    ''' is saved as idTipo 1.
    ''' </summary>
    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        '-- GRAVA COM BASE DA OCORRENCIA
        glfServicosDB("dtAlteracao").AsString = glfdtAlteracao.Text
        glfServicosDB("idSituacao").AsInteger = glfSituacao.ListIndex
        glfServicosDB("dsNaturezaDespesa").AsString = glfDsNaturezaDespesa.Text
        glfServicosDB("idOrigemNatureza").AsInteger = glfOrigemNatureza.ListIndex
        glfServicosDB("dsDetalhadaNaturezaDespesa").AsString = glfDescricaoDetalhada.Text
        glfServicosDB("dsLegislacaoDespesa").AsString = glfLegislacao.Text
        glfServicosDB("idTipo").AsInteger = glfTipo.ListIndex
        ' An empty idTipoTC is stored as -1.
        If glfServicosDB("idTipoTC").AsString = "" Then
            glfServicosDB("idTipoTC").AsInteger = -1
        End If
        ' Stored as "S" or "N"; subCarregaCampoCheck reads "S" back as a checked box and anything
        ' else as unchecked.
        glfServicosDB("idExportaNaturezaEntidade").AsString = If(CType(glfExportaNaturezaEntidade, System.Windows.Forms.CheckBox).Checked, "S", "N")

        Return True

    End Function

    ''' <summary>
    ''' From exercise 2022 on it does nothing and returns True. Otherwise it clears the SIOPE
    ''' relationship of the parent natureza first, then of the natureza itself, and returns True
    ''' only when both succeed; if the parent step fails the default False comes back.
    ''' </summary>
    Public Function funExcluiRelacionamentosSIOPE(parIDNaturezaDespesa As Integer, parSituacao As enuSituacaoNaturezaDespesaReceita, parTipo As enuTipoNaturezaDespesa) As Boolean
        Dim salvouTransacao As Boolean

        If glbExercicio >= 2022 Then
            Return True
        End If

        ' funRetornaNaturezaPai gives 0 when the parent cannot be found, and that 0 is still
        ' passed to the first removal.
        Dim nrIdNaturezaDespesaPai As Integer = Me.funRetornaNaturezaPai(parIDNaturezaDespesa)
        Dim strSQL As String = ""

        If Me.funExcluiRelacionamentoSIOPE(nrIdNaturezaDespesaPai, parSituacao) Then

            ' The same variable is reused so the second call works on the natureza itself.
            nrIdNaturezaDespesaPai = parIDNaturezaDespesa
            If parTipo <> enuTipoNaturezaDespesa.enuTNDSintetica Then

                strSQL = "SELECT TOP 1 1 FROM "
                strSQL = strSQL & glbPrefixoPPA & "PPA.dbo.NATUREZA_DESPESA_RELACIONAMENTO Natureza"
                strSQL = strSQL & " WHERE Natureza.ID_NATUREZA_DESPESA_TORRAVO = " & nrIdNaturezaDespesaPai
                ' NÃO ACHOU O PAI NA MOVIMENTAÇÃO
                strSQL = strSQL & "   AND NOT EXISTS (SELECT 1 FROM DESPESA"
                strSQL = strSQL & "                    INNER JOIN GRUPO_DESPESA ON (DESPESA.cdDespesa = GRUPO_DESPESA.CD_DESPESA)"
                strSQL = strSQL & "                    INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia ON (Hierarquia.idNaturezaDespesaPai = DESPESA.idNaturezaDespesa)"
                strSQL = strSQL & "                    WHERE Natureza.ID_NATUREZA_DESPESA_TORRAVO = Hierarquia.idNaturezaDespesa)"
                strSQL = strSQL & "   AND NOT EXISTS (SELECT 1 FROM DESPESASECUNDARIA"
                strSQL = strSQL & "                    INNER JOIN GRUPO_DESPESA_SECUNDARIA ON (DESPESASECUNDARIA.cdDespesaSecundaria = GRUPO_DESPESA_SECUNDARIA.CD_DESPESA_SECUNDARIA)"
                strSQL = strSQL & "                    WHERE Natureza.ID_NATUREZA_DESPESA_TORRAVO = DESPESASECUNDARIA.idNaturezaDespesa)"
                If fugLicencaUsoCliente() = True Then
                    strSQL = strSQL & "    and Natureza.BASE_ORIGEM = 'N' "
                Else
                    strSQL = strSQL & "    and Natureza.BASE_ORIGEM = 'S' "
                End If


                supExisteSQL(strSQL, 512, glbDatabaseMvtoODBC)
            End If

            salvouTransacao = Me.funExcluiRelacionamentoSIOPE(nrIdNaturezaDespesaPai, parSituacao)

            If salvouTransacao = True Then
                funExcluiRelacionamentosSIOPE = True
            End If

        End If


    End Function

    ''' <summary>
    ''' Runs after the row is written: integrity signature first (when ProcessaIntegridade is on),
    ''' then, for an interactive save with idSituacao 0, replication into the next exercise, then
    ''' SIOPE cleanup. Any failing step returns False with parMensagemErro set by that step or here.
    ''' </summary>
    Private Function IContainerObjeto_DepoisGravar(parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar

        If glfProcessaIntegridade Then
            If Not ProcessaIntegridadeRegistro(parMensagemErro) Then
                Return False
            End If
        End If

        ' Replication of later vigências happens only with bound controls; batch saves skip it.
        If glfObjetosVinculados.Count > 0 And glfServicosDB("idSituacao").AsInteger = 0 Then
            If Not funDesativaVigenciaPosterior(parMensagemErro) Then
                Return False
            End If
        End If

        If Not funExcluiRelacionamentosSIOPE(glfServicosDB("idNaturezaDespesa").AsInteger, glfServicosDB("idSituacao").AsInteger, glfServicosDB("idTipo").AsInteger) Then
            parMensagemErro = "Não foi possível excluir o relacionamento com o SIOPE."
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The argument is the natureza whose parent is wanted; returns 0 when the query fails or finds
    ''' no row.
    ''' </summary>
    Private Function funRetornaNaturezaPai(ByVal parIDNaturezaDespesaPai As Integer) As Integer
        Dim mscSQL As String
        Dim rdsNaturezaDespesaPai As VBLibrary.DAORecordset
        mscSQL = "SELECT idNaturezaDespesaPai " &
                 " FROM PPANaturezaDespesa " &
                 " WHERE idNaturezaDespesa = " & parIDNaturezaDespesaPai
        If Not supConsultaSQL(mscSQL, 0, glbDataBasePAODBC, rdsNaturezaDespesaPai) Then
            funRetornaNaturezaPai = 0
        Else

            If Not rdsNaturezaDespesaPai.EOF Then
                funRetornaNaturezaPai = CInt(rdsNaturezaDespesaPai("idNaturezaDespesaPai").Value)
            Else
                rdsNaturezaDespesaPai.Close()
                funRetornaNaturezaPai = 0
            End If

        End If
    End Function

    Private Function funExcluiRelacionamentoSIOPE(parIDNaturezaDespesa As Integer, parSituacao As enuSituacaoNaturezaDespesaReceita) As Boolean

        ' Same 2022 cut-off as funExcluiRelacionamentosSIOPE, so from that exercise on every SIOPE
        ' removal is skipped.
        If glbExercicio >= 2022 Then
            funExcluiRelacionamentoSIOPE = True
            Exit Function
        End If

        ' Deactivated naturezas go through funVerificaSituacaoRelacionamentoSIOPE, which
        ' deactivates or deletes, instead of the plain removal below.
        If parSituacao = enuSituacaoNaturezaDespesaReceita.enuSNDDesativada Then

            If funVerificaSituacaoRelacionamentoSIOPE(parIDNaturezaDespesa) Then
                funExcluiRelacionamentoSIOPE = True
            Else
                funExcluiRelacionamentoSIOPE = False
            End If

            Exit Function

        End If

        Dim naturezaDespesaSiopeDAO As New NaturezaDespesaSiopeDAO

        ' The licence flag picks the relationship type: Usuario for licensed customers, BaseOrigem
        ' otherwise; the same choice is made in funVerificaSituacaoRelacionamentoSIOPE.
        If fugLicencaUsoCliente() = True Then
            ' Reads from 1 January of the exercise up to glfDataVigenciaFim; a failed
            ' initialisation returns False before any removal.
            If naturezaDespesaSiopeDAO.Inicializar(CDate("01/01/" & glbExercicio), glfDataVigenciaFim, enuTipoRelacionamento.Usuario, False) = False Then
                funExcluiRelacionamentoSIOPE = False
                Exit Function
            End If
        Else
            If naturezaDespesaSiopeDAO.Inicializar(CDate("01/01/" & glbExercicio), glfDataVigenciaFim, enuTipoRelacionamento.BaseOrigem, False) = False Then
                funExcluiRelacionamentoSIOPE = False
                Exit Function
            End If
        End If

        If naturezaDespesaSiopeDAO.ExcluirRelacionamentoComNaturezaSistemaAPartirVigencia(parIDNaturezaDespesa) = False Then
            funExcluiRelacionamentoSIOPE = False
        Else
            funExcluiRelacionamentoSIOPE = True
        End If

    End Function

    ''' <summary>
    ''' If a SIOPE relationship already exists in an earlier exercise it is deactivated so that
    ''' history stays; otherwise it is deleted. The result is the outcome of whichever call ran.
    ''' </summary>
    Private Function funVerificaSituacaoRelacionamentoSIOPE(ByVal parIDNaturezaDespesa As Integer) As Boolean
        Dim naturezaDespesaSistemaDAO As NaturezaDespesaSistemaDAO
        Dim tipoRelacionamento As enuTipoRelacionamento
        Dim dtVigenciaFim As Date
        If fugLicencaUsoCliente() = True Then
            tipoRelacionamento = enuTipoRelacionamento.Usuario
        Else
            tipoRelacionamento = enuTipoRelacionamento.BaseOrigem
        End If

        naturezaDespesaSistemaDAO = New NaturezaDespesaSistemaDAO(New Date(glbExercicio, 1, 1), dtVigenciaFim, enuOrigemNatureza.Sistema, tipoRelacionamento, False, False)

        If naturezaDespesaSistemaDAO.existeRelacionamentoExercicioAnterior(parIDNaturezaDespesa, enuOrigemNatureza.Siope) Then

            If naturezaDespesaSistemaDAO.funDesativarRelacionamentoSIOPE(parIDNaturezaDespesa) Then
                Return True
            Else
                Return False
            End If

        Else
            If naturezaDespesaSistemaDAO.funExcluirRelacionamentoSIOPE(parIDNaturezaDespesa) = False Then
                funVerificaSituacaoRelacionamentoSIOPE = False
            Else
                funVerificaSituacaoRelacionamentoSIOPE = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Runs the container's pending service (the actual write) and then builds the signature backup
    ''' from the row just written. A failed backup only fills the message and still returns True;
    ''' False comes back only when Executar fails.
    ''' </summary>
    Function ProcessaIntegridadeRegistro(Optional ByRef parMensagemErro As String = "") As Boolean
        Dim intServico As Short
        Dim objCriptoGlobal As New CriptoGlobal

        objCriptoGlobal.Inicializar(enuCriptoTabela.PPANaturezaDespesaOcorrencia)

        If Me.glfServicosDB.Executar = True Then
            ' Servico is saved and put back around the backup call, and CamposUpdate is cleared
            ' afterwards, so the container is left ready for the next operation.
            intServico = glfServicosDB.Servico
            If objCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(glfServicosDB) = False Then
                If Not VBLibrary.VB6VariantMethods.IsMissing6(parMensagemErro) Then
                    parMensagemErro = "Não foi possível calcular a assinatura Do cadastro da natureza da despesa"
                End If
            End If
            Me.glfServicosDB.Servico = intServico
            Me.glfServicosDB.CamposUpdate = ""
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Loads the occurrence matching parWhere, using the no-lock select when NoLock is set. Returns
    ''' True only when the select worked and returned a row; in that case the type and situation
    ''' caches are refreshed from that row.
    ''' </summary>
    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        Dim idRetorno As Boolean

        If glfNoLock Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If
        idRetorno = glfServicosDB.Selecionar(parWhere, "")
        ' Reset before the result is known, so a failed load leaves the "nothing loaded" marker
        ' that LostFocus_dtAlteracao tests.
        Me.glfDataAlteracao = #1/1/1900#
        If idRetorno And glfServicosDB.Data.Count > 0 Then
            subCarregaCamposVinculados()
            If glfObjetosVinculados.Count Then
                subHabilitaCamposOcorrencia(True)
                subHabilitaAplicacaoFinanceira()
                ' Taken from the control after subCarregaCampoCheck-style filling, so it holds the
                ' stored date of the loaded occurrence.
                glfDataAlteracao = CDate(glfdtAlteracao.Text)
            End If
            glfTipoAnterior = glfServicosDB("idTipo").AsInteger
            glfSituacaoAnterior = glfServicosDB("idSituacao").AsInteger
        Else
            If glfObjetosVinculados.Count Then
                ' subLimpaCamposCarregaRegistros leaves the date control alone, so the date the
                ' user typed survives a lookup that finds nothing.
                subLimpaCamposCarregaRegistros()
            End If
        End If

        Return idRetorno And glfServicosDB.Data.Count > 0
    End Function

    ''' <summary>
    ''' Text fields are locked for licensed customers in 2016+ when the origin combo shows TCE; the
    ''' type combo is locked when a child natureza exists at the date, or for licensed 2016+
    ''' customers when idTipoTC is 1.
    ''' </summary>
    Private Sub subHabilitaCamposOcorrencia(ByVal parHabilita As Boolean)
        Dim blnUsoVinculo As Boolean
        Dim blnPermiteAlterarTipo As Boolean

        subConfigOrigem(parHabilita)

        blnUsoVinculo = Not (fugLicencaUsoCliente() And glbExercicio >= 2016 And fugRetornaValorCombo(glfOrigemNatureza) = enuOrigemNaturezaDesp.TCE)

        ' An empty date control falls back to Today for the child lookup. Example: with no date
        ' typed, a natureza that has a child today cannot have its type changed.
        blnPermiteAlterarTipo = (fugLicencaUsoCliente() = False OrElse glbExercicio < 2016 OrElse glfServicosDB.Data.FieldByName("idTipoTC").AsInteger <> 1) AndAlso Not FugExisteNaturezaDespesaFilha(glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger, IIf(CStr(glfdtAlteracao.Text) = "", Today, CStr(glfdtAlteracao.Text)))

        Me.glfDescricaoDetalhada.Enabled = parHabilita And blnUsoVinculo
        Me.glfDsNaturezaDespesa.Enabled = parHabilita And blnUsoVinculo
        Me.glfLegislacao.Enabled = parHabilita And blnUsoVinculo

        glfSituacao.Enabled = parHabilita
        glfLblSituacao.Enabled = parHabilita

        glfTipo.Enabled = parHabilita And blnPermiteAlterarTipo
        glfLblTipo.Enabled = glfTipo.Enabled

        ' The export checkbox shows only for non-licensed customers when the origin is Entidade.
        glfExportaNaturezaEntidade.Visible = (Not glfLicencaUsoCliente AndAlso fugRetornaValorCombo(glfOrigemNatureza) = enuOrigemNaturezaDesp.Entidade)

    End Sub

    Private Sub subHabilitaCamposNatureza(ByVal parHabilita As Boolean)

        glfdtAlteracao.Enabled = parHabilita
        glfBtnBusca.Enabled = parHabilita
    End Sub

    ''' <summary>
    ''' Only these seven fields are copied to controls; the export checkbox is not among them.
    ''' </summary>
    Private Sub subCarregaCamposVinculados()

        subCarregaCampo(modTabelas.PPANaturezaDespesaOcorrencia.dsNaturezaDespesa, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(modTabelas.PPANaturezaDespesaOcorrencia.dtAlteracao, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(modTabelas.PPANaturezaDespesaOcorrencia.dsDetalhadaNaturezaDespesa, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(modTabelas.PPANaturezaDespesaOcorrencia.dsLegislacaoDespesa, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(modTabelas.PPANaturezaDespesaOcorrencia.OrigemNatureza, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(modTabelas.PPANaturezaDespesaOcorrencia.idSituacao, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(modTabelas.PPANaturezaDespesaOcorrencia.idTipo, glfServicosDB, glfObjetosVinculados)
    End Sub

    Private Sub subLimpaCamposCarregaRegistros()

        Me.glfSituacao.ListIndex = 0
        Me.glfTipo.ListIndex = 0
        ' Default origin index: 0 before 2016; from 2016, 0 for licensed customers and 1 for the
        ' rest. subConfigOrigem may then reposition the combo by value for a new natureza.
        Me.glfOrigemNatureza.ListIndex = If(glbExercicio >= 2016, If(glfLicencaUsoCliente, 0, 1), 0)

        Me.glfDsNaturezaDespesa.Text = ""
        Me.glfDescricaoDetalhada.Text = ""
        Me.glfLegislacao.Text = ""

        glfExportaNaturezaEntidade.Value = 0

    End Sub

    ''' <summary>
    ''' Returns False only when supValidaCampo rejects the combo. For value 0 the export box shows
    ''' when the customer is not licensed; any other origin hides it and clears it, so AntesGravar
    ''' stores "N".
    ''' </summary>
    Private Function LostFocus_idOrigemNatureza() As Boolean
        Dim idRetorno As Boolean

        If Not supValidaCampo(Me.glfOrigemNatureza) Then
            Exit Function
        End If

        If fugRetornaValorCombo(Me.glfOrigemNatureza) = 0 Then
            glfExportaNaturezaEntidade.Visible = (Not glfLicencaUsoCliente)
        Else
            glfExportaNaturezaEntidade.Visible = False
            glfExportaNaturezaEntidade.Value = 0
        End If
        idRetorno = True

        LostFocus_idOrigemNatureza = idRetorno
    End Function

    ''' <summary>
    ''' Empties the container and inserts a blank row, clears and disables the form, and resets both
    ''' caches so the next ValidarDados re-reads the previous type and situation from the database.
    ''' </summary>
    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa

        glfServicosDB.Data.DeleteAll
        glfServicosDB.Data.Insert
        If glfObjetosVinculados.Count Then
            Me.glfdtAlteracao.Text = ""
            subLimpaCamposCarregaRegistros()
            subHabilitaCamposOcorrencia(False)
            subHabilitaCamposNatureza(False)
        End If
        Me.glfTipoAnterior = enuTipoNaturezaDespesa.enuTNDIndefinida
        Me.glfSituacaoAnterior = enuSituacaoNaturezaDespesaReceita.enuSNDIndefinida
    End Function


    ''' <summary>
    ''' The PPANaturezaDespesaOcorrenciaOrigem row for the current occurrence key is deleted first;
    ''' the occurrence rows matching parWhere are deleted only if that worked, otherwise False is
    ''' returned.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        Dim idRetorno As Boolean
        subInicializaContainerOrigem()
        glfNaturezaOrigem.Servico = enumContainerDBServico.enuDelete
        glfNaturezaOrigem("idNaturezaDespesaOcorrencia").AsInteger = glfServicosDB("idNaturezaDespesaOcorrencia").AsInteger

        If glfNaturezaOrigem.Executar() = True Then
            idRetorno = funExcluiRegistros(parWhere, "PPANATUREZADespesaOCORRENCIA")
        End If
        Return idRetorno
    End Function

    ''' <summary>
    ''' For an interactive delete of a 2016+ occurrence with Entidade origin, the vigência of the
    ''' previous exercise may block it; then the SIOPE relationship is cleared, and either failure
    ''' cancels the delete.
    ''' </summary>
    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir

        If glfObjetosVinculados.Count > 0 And Year(glfServicosDB("dtAlteracao").AsDate) >= 2016 And glfServicosDB("idOrigemNatureza").AsInteger = enuOrigemNaturezaDesp.Entidade Then
            If Not funPermiteExclusaoVigencia() Then
                Return False
            End If
        End If

        If (funExcluiRelacionamentoSIOPE(glfServicosDB("idNaturezaDespesa").AsInteger, glfServicosDB("idSituacao").AsInteger) = False) Then
            Return False
        End If

        Return True
    End Function

    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir

        IContainerObjeto_DepoisExcluir = True

    End Function

    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function

    ''' <summary>
    ''' Returns True when the combo is valid, even after the TCE rule below has put the combo back
    ''' to the stored situation; returns False only when validation fails or the new-natureza
    ''' exclusion check fails.
    ''' </summary>
    Private Function LostFocus_idSituacao() As Boolean

        Dim blnRetorno As Boolean
        Dim mscMensagemErro As String = ""
        Dim cdNaturezaDespesa As String
        blnRetorno = False
        If supValidaCampo(Me.glfSituacao) Then

            '-- REGRA DE NEGOCIO PARA PERMISSAO A ALTERAÇÃO DE SITUAÇÃO DA NATUREZA DE DESPESA COM ORIGEM TCE .
            If glfLicencaUsoCliente And glbExercicio >= 2016 Then
                ' Licensed customers in 2016+ cannot change the situation when the origin value is
                ' 1: the message is shown and the combo goes back to the row's idSituacao.
                If fugRetornaValorCombo(glfOrigemNatureza) = 1 Then
                    If fugRetornaValorCombo(Me.glfSituacao) <> glfServicosDB.Data.FieldByName("idSituacao").AsInteger Then
                        supSMsgBox("Não é permitido alterar a situação de natureza com origem TCE.", vbExclamation)

                        sugPosicionaCombo(Me.glfSituacao, glfServicosDB.Data.FieldByName("idSituacao").AsInteger)


                    End If
                End If
            End If

            ' For a natureza not stored yet, choosing index 1 runs the exclusion check on the
            ' typed code and date; on failure the combo goes back to index 0 and focus returns to
            ' it.
            If glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger = 0 Then
                If Me.glfSituacao.ListIndex = 1 Then
                    mscMensagemErro = ""
                    cdNaturezaDespesa = glfCdNaturezaDespesa.Text
                    If Not fugVerificarExclusaoNaturezaDespesa(cdNaturezaDespesa, CDate(Me.glfdtAlteracao.Text), mscMensagemErro, 0, False, 0, "", False, False) Then
                        If mscMensagemErro <> "" Then
                            supSMsgBox(mscMensagemErro, vbExclamation)
                        End If

                        ' The check may leave a busy cursor, so it is reset before focus returns.
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Me.glfSituacao.ListIndex = 0
                        subVoltaCampo(Me.glfSituacao)
                        Exit Function
                    End If
                End If
            End If


            blnRetorno = True
        End If

        LostFocus_idSituacao = blnRetorno

    End Function

    ''' <summary>
    ''' Choosing index 1 is refused when a despesa desdobrada exists at the vigência date; that path
    ''' and a failed supValidaCampo both return the default False.
    ''' </summary>
    Private Function LostFocus_idTipo() As Boolean

        If supValidaCampo(glfTipo) Then
            If Me.glfTipo.ListIndex = 1 AndAlso funExisteDespesaSecundaria(Me.glfServicosDB.Data.FieldByName("idNaturezaDespesa").AsInteger, Me.funRetDataVigencia) Then
                supSMsgBox("Natureza da Despesa possui Despesa Desdobrada cadastrada, não pode ser definida como sintética!", vbInformation)
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                subVoltaCampo(glfTipo)
            Else
                Return True
            End If
        End If

    End Function


    ''' <summary>
    ''' With no bound date control the row's dtAlteracao is used; otherwise the control text is
    ''' parsed with CDate6.
    ''' </summary>
    Private Function funRetDataVigencia() As Date

        If glfdtAlteracao Is Nothing Then
            funRetDataVigencia = Me.glfServicosDB.Data.FieldByName("dtAlteracao").AsDate
        Else
            funRetDataVigencia = VBLibrary.VB6Methods.CDate6(Me.glfdtAlteracao.Text)
        End If

    End Function
    ''' <summary>
    ''' Fields with no handler are accepted, so the result defaults to True.
    ''' </summary>
    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus

        IContainerObjeto_LostFocus = True

        If parCampo = modTabelas.PPANaturezaDespesaOcorrencia.dtAlteracao Then
            IContainerObjeto_LostFocus = LostFocus_dtAlteracao()
        ElseIf parCampo = modTabelas.PPANaturezaDespesaOcorrencia.dsNaturezaDespesa Then
            IContainerObjeto_LostFocus = LostFocus_dsNaturezaDespesa()
        ElseIf parCampo = modTabelas.PPANaturezaDespesaOcorrencia.dsDetalhadaNaturezaDespesa Then
            IContainerObjeto_LostFocus = LostFocus_DescricaoDetalhada()
        ElseIf parCampo = modTabelas.PPANaturezaDespesaOcorrencia.idSituacao Then
            IContainerObjeto_LostFocus = LostFocus_idSituacao()
        ElseIf parCampo = modTabelas.PPANaturezaDespesaOcorrencia.idTipo Then
            IContainerObjeto_LostFocus = LostFocus_idTipo()
        ElseIf parCampo = modTabelas.PPANaturezaDespesaOcorrencia.OrigemNatureza Then
            IContainerObjeto_LostFocus = LostFocus_idOrigemNatureza()
        End If

    End Function

    ''' <summary>
    ''' The detailed description must be both valid and non-empty to leave the field.
    ''' </summary>
    Private Function LostFocus_DescricaoDetalhada() As Boolean
        Dim idRetorno As Boolean = False

        If supValidaCampo(glfDescricaoDetalhada) AndAlso supCampoPreenchido(glfDescricaoDetalhada) Then
            idRetorno = True
        End If

        Return idRetorno
    End Function

    Private Function LostFocus_dsNaturezaDespesa() As Boolean
        Dim idRetorno As Boolean = False

        If supValidaCampo(glfDsNaturezaDespesa) AndAlso supCampoPreenchido(glfDsNaturezaDespesa) Then
            idRetorno = True
        End If

        Return idRetorno
    End Function

    Private Sub subHabilitaAplicacaoFinanceira()

    End Sub
    ''' <summary>
    ''' Returns True for non-licensed customers, or when an occurrence already exists at the given
    ''' date. Otherwise it reads the latest occurrence up to the exercise and returns True only when
    ''' none qualifies or its origin is 0. Example: latest occurrence with origin 1 and idSituacao 0
    ''' gives False.
    ''' </summary>
    Private Function funValidaVigenciaInformada(ByVal parIdNatureza As Integer, ByVal pardtAlteracao As Date) As Boolean
        Dim mdlNature As VBLibrary.DAORecordset
        Dim idOrigemExistente As enuOrigemNaturezaDesp = 0
        Dim mscSQL As String = ""

        If glfLicencaUsoCliente = False Then
            Return True
        End If

        mscSQL = "SELECT TOP 1 1"
        mscSQL = mscSQL & "  FROM PPANaturezaDespesaOcorrencia"
        mscSQL = mscSQL & " WHERE idNaturezaDespesa = " & parIdNatureza
        ' An occurrence at this exact date means the vigência is being edited rather than created,
        ' so origin is not checked.
        mscSQL = mscSQL & "   AND dtAlteracao = " & funSQLAjustaData(pardtAlteracao)

        If Not supConsultaSQL(mscSQL, 0, glbDataBasePAODBC, mdlNature) Then
            Return False
        End If

        If mdlNature.EOF Then

            mscSQL = "SELECT TOP 1 idOrigemNatureza, dtAlteracao"
            mscSQL = mscSQL & "  FROM PPANaturezaDespesaOcorrencia"
            mscSQL = mscSQL & " WHERE idNaturezaDespesa = " & parIdNatureza
            mscSQL = mscSQL & "   AND dtAlteracao = " & funSQLAjustaData(funRetornaMaiorData(parIdNatureza))
            ' From 2016 only an occurrence with idSituacao 0, or one with idSituacao 1 dated in
            ' the current exercise, counts as the latest.
            If glbExercicio >= 2016 Then
                mscSQL = mscSQL & "   AND (idSituacao = 0 OR"
                mscSQL = mscSQL & "        (idSituacao = 1 AND YEAR(dtAlteracao) = " & glbExercicio & "))"
            End If

            If Not supConsultaSQL(mscSQL, 0, glbDataBasePAODBC, mdlNature) Then
                Return False
            End If
            If mdlNature.EOF = False Then
                idOrigemExistente = CInt(mdlNature("idOrigemNatureza").Value)
            End If

        End If

        ' The recordset is closed on every path that reaches here; a failed query returns before
        ' this point.
        mdlNature.Close()
        Return idOrigemExistente = 0

    End Function

    ''' <summary>
    ''' The parameter holds a despesa natureza id despite its name. Returns False without asking
    ''' when the previous occurrence is from an earlier year, the customer is licensed, and that
    ''' occurrence has origin 1 and idSituacao 1; otherwise the user is asked and True means Yes.
    ''' </summary>
    Private Function funPodeCarregarVigenciaAnterior(ByVal paridNaturezaReceita As Integer, ByVal pardtVigenciaAnterior As Date) As Boolean

        Dim msgPergunta As String
        If Year(pardtVigenciaAnterior) < glbExercicio And fugLicencaUsoCliente = True AndAlso supExisteSQL("SELECT 1 FROM PPANaturezaDespesaOcorrencia" &
                                                                                       " WHERE idNaturezaDespesa = " & paridNaturezaReceita &
                                                                                       "   AND dtAlteracao = " & funSQLAjustaData_SQLSemConversao(pardtVigenciaAnterior) &
                                                                                       "   AND idOrigemNatureza = 1" &
                                                                                       "   AND idSituacao = 1", 512, glbDataBasePAODBC) Then
            Return False
        End If

        msgPergunta = "Deseja carregar os dados existentes referentes a última alteração, efetuada em " & pardtVigenciaAnterior & "?"
        Return supFMsgBox(msgPergunta, vbYesNo + vbQuestion, 0) = vbYes

    End Function

    ''' <summary>
    ''' Validates the typed occurrence date and then either loads the occurrence stored at that date
    ''' or prepares a new one, optionally prefilled from the latest earlier occurrence. Exits with
    ''' the default False on any failed check, and funVerificacoes locks the date field only when
    ''' all checks pass.
    ''' </summary>
    Private Function LostFocus_dtAlteracao() As Boolean
        Dim idNaturezaDespesa As Integer
        Dim dtAlteracao As Date
        Dim cdNaturezaDespesa As String
        Dim idNaturezaDespesaVigencia As Integer
        ' Leaving the date for the search button or for the same control skips validation, so the
        ' search can run and focus changes inside the control do no harm.
        If CType(Me.glfdtAlteracao, VBLibrary.VB6UserControl).Parent.ActiveControl Is Me.glfBtnBusca Then
            Exit Function
        End If

        If CType(Me.glfdtAlteracao, VBLibrary.VB6UserControl).Parent.ActiveControl Is Me.glfdtAlteracao Then
            Exit Function
        End If
        If glfdtAlteracao.Enabled = False Then
            Exit Function
        End If

        If Not supValidaCampo(glfdtAlteracao) Then
            Exit Function
        End If

        If Not supCampoPreenchido(Me.glfdtAlteracao) Then
            Exit Function
        End If

        ' The typed date is checked first against the vigência shown on the form, then against the
        ' loaded vigência record.
        If VBLibrary.VB6Methods.CDate6(Me.glfdtAlteracao.Text) < VBLibrary.VB6Methods.CDate6(glfDtVigencia.Text) Then
            supSMsgBox("A Data de Alteração deve ser superior a Data de Vigência.", vbExclamation)
            subVoltaCampo(glfdtAlteracao)
            Exit Function
        End If

        If Me.funDataAlteracaoMenorDataVigencia() Then
            subVoltaCampo(glfdtAlteracao)
            Exit Function
        End If

        If glfLicencaUsoCliente = True Then
            ' Licensed customers cannot use a year after the exercise. Example: exercise 2024 with
            ' date 10/02/2025 is rejected.
            If Year(CDate(glfdtAlteracao.Text)) > glbExercicio Then
                supSMsgBox("Não é pemitido incluir ou alterar cadastro com data cujo o ano seja superior ao exercício corrente.", vbExclamation)
                subVoltaCampo(glfdtAlteracao)
                Exit Function
            End If
        End If

        ' From 2016, a year from 2014 up to the exercise before is rejected only if that year's
        ' database is found. Example: exercise 2024, date in 2020, checks the 2020 database.
        If glbExercicio >= 2016 And Year(CDate(glfdtAlteracao.Text)) < glbExercicio And Year(CDate(glfdtAlteracao.Text)) >= 2014 Then
            If funExisteBaseExercicioAnterior(Year(CDate(glfdtAlteracao.Text))) Then
                supSMsgBox("Não é pemitido incluir ou alterar cadastro com data cujo o ano seja inferior ao exercício corrente.", vbExclamation)
                subVoltaCampo(glfdtAlteracao)
                Exit Function
            End If

        End If
        Dim blnOrigemExiste As Boolean
        Dim strWhere As String
        Dim nrIdNaturezaVigenciaAnterior As String

        'busca vigencia referente a data alteração
        Me.glfVigenciaBD.CarregaRegistro("dtReferencia = " & funSQLAjustaData(Me.glfDtVigencia.Text), True, False)
        If Me.funVerificacoes = False Then
            Return False
        End If

        cdNaturezaDespesa = glfCdNaturezaDespesa.Text
        idNaturezaDespesaVigencia = glfVigenciaBD.Dados.FieldByName("idNaturezaDespesaVigencia").AsInteger
        ' The natureza id is resolved from the typed code within the loaded vigência.
        idNaturezaDespesa = fugRetornaidNaturezaDespesa(cdNaturezaDespesa, idNaturezaDespesaVigencia, #1/1/1900#)

        blnOrigemExiste = funValidaVigenciaInformada(idNaturezaDespesa, glfdtAlteracao.Text)

        If blnOrigemExiste = False Then
            supSMsgBox("Não é permitido criar vigência para cadastro com origem STN/TCE.", vbExclamation)
            glfdtAlteracao.Enabled = True
            subVoltaCampo(glfdtAlteracao)
            Return False
        End If

        nrIdNaturezaVigenciaAnterior = ""
        strWhere = "idNaturezaDespesa = " & idNaturezaDespesa & " And dtAlteracao = " & funSQLAjustaData(glfdtAlteracao.Text)
        ' First tries the occurrence stored at exactly the typed date; if none is found the row
        ' becomes a new occurrence.
        If Not Me.IContainerObjeto_CarregaRegistro(strWhere) Then
            ' Latest occurrence date up to the exercise as text, or "" when the natureza has none.
            nrIdNaturezaVigenciaAnterior = funRetornaMaiorData(idNaturezaDespesa)
            dtAlteracao = CDate(glfdtAlteracao.Text)
            glfServicosDB("idNaturezaDespesaOcorrencia").AsInteger = 0
            If nrIdNaturezaVigenciaAnterior <> "" Then
                '-- documento macro Ficha das 3a (ms036) OES Tela ok MS
                If funPodeCarregarVigenciaAnterior(idNaturezaDespesa, CDate(nrIdNaturezaVigenciaAnterior)) Then
                    strWhere = "idNaturezaDespesa = " & idNaturezaDespesa & " And dtAlteracao = " & funSQLAjustaData(nrIdNaturezaVigenciaAnterior)
                    If Not Me.IContainerObjeto_CarregaRegistro(strWhere) Then
                        glfSituacao.Enabled = True
                        subVoltaCampo(glfSituacao)
                        Return False
                    Else
                        ' Loading the earlier occurrence overwrites the controls, so its type is
                        ' set again, the key is zeroed to make a new row, and the typed date is
                        ' put back in the date control.
                        glfTipo.ListIndex = Me.funRetornaIdTipo(idNaturezaDespesa, VBLibrary.VB6Methods.CDate6(nrIdNaturezaVigenciaAnterior))
                        glfServicosDB("idNaturezaDespesaOcorrencia").AsInteger = 0
                        glfdtAlteracao.Text = dtAlteracao
                    End If
                Else
                    glfSituacao.Enabled = True
                    subVoltaCampo(glfSituacao)
                End If
            Else
                glfSituacao.Enabled = True
                subVoltaCampo(glfSituacao)
            End If
        End If
        subHabilitaCamposOcorrencia(True)
        subVoltaCampo(glfSituacao)
        ' If an occurrence was loaded earlier and the date now differs, the row gets a zero key.
        ' Example: loaded 01/02/2023, then typed 01/06/2023, so the save creates a new occurrence.
        If glfDataAlteracao > #1/1/1900# AndAlso Me.glfDataAlteracao <> CDate(Me.glfdtAlteracao.Text) Then
            glfServicosDB.Data.FieldByName("idNaturezaDespesaOcorrencia").AsInteger = 0
        End If
        Return True
    End Function

    ''' <summary>
    ''' Drops the database, vinculados and vigência objects; the control references are not cleared.
    ''' </summary>
    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
        glfServicosDB = Nothing
        glfObjetosVinculados = Nothing
        glfVigenciaBD = Nothing
        glfVigenciaNegocio = Nothing
    End Sub

    ''' <summary>
    ''' Does nothing when glfObjetosVinculados has been released, which Finalizar does.
    ''' </summary>
    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados

        If glfObjetosVinculados Is Nothing Then
            Exit Sub
        End If

        subAssociaObjetos()

    End Sub

    ''' <summary>
    ''' Looks up each control by its field key; the vigência date comes from the
    ''' PPANaturezaDespesaVigencia key and the export checkbox from the PPANaturezaReceitaOcorrencia
    ''' key.
    ''' </summary>
    Private Sub subAssociaObjetos()

        glfdtAlteracao = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.dtAlteracao)
        glfDtVigencia = glfObjetosVinculados.Objeto(PPANaturezaDespesaVigencia.DtReferencia)
        glfDescricaoDetalhada = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.dsDetalhadaNaturezaDespesa)
        glfDsNaturezaDespesa = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.dsNaturezaDespesa)
        glfCdNaturezaDespesa = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.cdNaturezaDespesa)
        glfLegislacao = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.dsLegislacaoDespesa)

        glfSituacao = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.idSituacao)
        glfTipo = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.idTipo)
        glfOrigemNatureza = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.OrigemNatureza)

        glfLblOrigem = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.lblOrigem)
        glfLblSituacao = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.lblSituacao)
        glfLblTipo = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.lblTipo)
        glfBtnBusca = glfObjetosVinculados.Objeto(PPANaturezaDespesaOcorrencia.botaoBuscaVigencia)

        glfExportaNaturezaEntidade = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.idExportaNaturezaEntidade)

    End Sub

    ''' <summary>
    ''' Acts only for idExportaNaturezaEntidade: "S" checks the box and any other value clears it.
    ''' </summary>
    Private Sub subCarregaCampoCheck(ByVal parNomeCampo As String)

        Dim objetoVinculado As Object

        objetoVinculado = Me.glfObjetosVinculados.Objeto(parNomeCampo)
        If parNomeCampo = PPANaturezaDespesaOcorrencia.idExportaNaturezaEntidade Then
            glfExportaNaturezaEntidade.Value = IIf(glfServicosDB(parNomeCampo).AsString = "S", 1, 0)
        End If

    End Sub

    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

    End Function

    ''' <summary>
    ''' Checks that the typed code fits the hierarchy at the typed date, and on success locks the
    ''' date field and search button. Every rejection shows a message and clears the form through
    ''' supLimpaForm; a failed query just returns the default False.
    ''' </summary>
    Private Function funVerificacoes() As Boolean
        Dim strSQL As String = ""
        Dim mscCodigoNatureza As String = ""
        Dim nivel As Short
        Dim NivelPrincipal As Short
        Dim nroCasasExcetuadas As Short
        Dim rsd As New RecordSetFinanceira
        Dim existeSuperior As Boolean
        Dim nrIdNivel As Short

        Dim nrIdNaturezaVigencia As Short = modNaturezaDespesa.fugBuscaVigenciaNaturezaDespesa(VBLibrary.VB6Methods.CDate6(Me.glfdtAlteracao.Text))

        nivel = fugRetornaNivelMascaraDespesa(Me.glfCdNaturezaDespesa.Text, Me.glfVigenciaNegocio.funRetornaMascara)
        ' A first-level code is accepted only when it already exists in DATAVIEW_NATUREZA_DESPESA,
        ' and then the remaining checks, including the lock of the date field, are skipped.
        If nivel = 1 Then
            '//-- verifica se a Natureza informada e igual a Natureza do TCE
            strSQL = "SELECT TOP 1 1 FROM DATAVIEW_NATUREZA_DESPESA"
            strSQL = strSQL & " WHERE cdNaturezaDespesa = " & funSQLAjustaString(glfCdNaturezaDespesa.Text)
            If Not rsd.ExecSQL(strSQL, enuBancoFinanceira.Master) Then
                Exit Function
            End If
            If rsd.EOF Then
                Call supSMsgBox("Não é possível criar Naturezas da Despesa da Entidade no mesmo nível de Naturezas da Despesa do TCE.", vbExclamation)
                Call supLimpaForm(Nothing)
                Exit Function
            End If
            Return True


        End If
        '-- VERIFICA SE O NIVEL DA NATUREZA DE DESPESA SUPERIOR JA EXISTE
        mscCodigoNatureza = ""
        ' The level table is positioned by level number to read the masks for this level.
        glfVigenciaNegocio.BDNatDespesaNiveis.Dados.Index = nivel
        NivelPrincipal = VBLibrary.VB6Methods.Len6(glfVigenciaNegocio.BDNatDespesaNiveis.Dados.FieldByName("MascaraAteNivel").AsString)
        nrIdNivel = VBLibrary.VB6Methods.Len6(glfVigenciaNegocio.BDNatDespesaNiveis.Dados.FieldByName("MascaraNivel").AsString)
        ' Example: a MascaraAteNivel of 9 characters and a MascaraNivel of 2 give 9 - (2 + 1) = 6,
        ' so the first 6 characters of the code form the ancestor prefix; a result of 0 or less
        ' falls back to 1 character.
        nroCasasExcetuadas = NivelPrincipal - (nrIdNivel + 1)
        mscCodigoNatureza = Left(glfCdNaturezaDespesa.Text, IIf(nroCasasExcetuadas <= 0, 1, nroCasasExcetuadas))

        strSQL = " SELECT dtAlteracao,idSituacao "
        strSQL = strSQL & "  FROM PPANaturezaDespesa PPR, "
        strSQL = strSQL & "       PPANaturezaDespesaOcorrencia PPO, "
        strSQL = strSQL & "       PPANaturezaDespesaNivel PPN "
        strSQL = strSQL & " WHERE PPR.IdNaturezaDespesa = PPO.IdNaturezaDespesa"
        strSQL = strSQL & "   AND PPN.IdNaturezaDespesaNivel = PPR.idNaturezaDespesaNivel"
        ' LIKE prefix% with a level below this one finds the ancestor rows that share the prefix.
        strSQL = strSQL & "   AND PPR.cdNaturezaDespesa like " & funSQLAjustaString(mscCodigoNatureza & "%")
        strSQL = strSQL & "   AND PPR.idNaturezaDespesaVigencia = " & nrIdNaturezaVigencia
        strSQL = strSQL & "   AND PPO.dtAlteracao <= " & funSQLAjustaData(glfdtAlteracao.Text)
        strSQL = strSQL & "   AND PPN.nrNivel < " & nivel
        strSQL = strSQL & " ORDER BY dtAlteracao DESC"

        '-- VERIFICA SE EXISTE UM PAI ATIVO
        Call rsd.setSQL(strSQL, enuBancoFinanceira.PAO)
        If rsd.Exec Then
            If Not rsd.EOF Then
                ' Rows are ordered newest first, so only the latest ancestor occurrence up to the
                ' date decides whether an active ancestor exists.
                existeSuperior = (rsd("idSituacao") <> enuSituacaoNaturezaDespesaReceita.enuSNDDesativada)
            Else
                existeSuperior = False
            End If
            If Not existeSuperior Then
                supSMsgBox("Não existe cadastro com situação ativa em um nível superior para este nível de natureza da despesa " & Me.glfCdNaturezaDespesa.Text & " até esta data de vigência!", vbExclamation)
                Call supLimpaForm(Nothing)
                Exit Function
            End If
        Else
            Exit Function
        End If


        '-- VERIFICAR SE EXISTE UM PAI ANALITICO DESATIVADO
        strSQL = " SELECT dtAlteracao,idSituacao"
        strSQL = strSQL & "  FROM PPANaturezaDespesa PPR,"
        strSQL = strSQL & "       PPANaturezaDespesaOcorrencia PPO,"
        strSQL = strSQL & "       PPANaturezaDespesaNivel PPN"
        strSQL = strSQL & " WHERE PPR.IdNaturezaDespesa = PPO.IdNaturezaDespesa"
        strSQL = strSQL & "   AND PPN.IdNaturezaDespesaNivel = PPR.idNaturezaDespesaNivel"
        strSQL = strSQL & "   AND PPR.cdNaturezaDespesa like " & funSQLAjustaString(mscCodigoNatureza & "%")
        strSQL = strSQL & "   AND PPR.idNaturezaDespesaVigencia = " & nrIdNaturezaVigencia

        ' Here each ancestor is judged by its own latest occurrence up to the date, and any one
        ' with idTipo 0 and idSituacao 0 blocks the new code.
        strSQL = strSQL & "   AND PPO.dtAlteracao = (SELECT max(dtAlteracao) "
        strSQL = strSQL & "                            FROM PPANaturezaDespesaOcorrencia x"
        strSQL = strSQL & "                           WHERE x.idNaturezaDespesa = ppr.idNaturezaDespesa "
        strSQL = strSQL & "                             AND x.dtAlteracao <= " & funSQLAjustaData(glfdtAlteracao.Text) & ")"

        strSQL = strSQL & "   AND PPN.nrNivel < " & nivel
        strSQL = strSQL & "   AND PPO.idTipo = 0"
        strSQL = strSQL & "   AND PPO.idSituacao = 0"
        strSQL = strSQL & " ORDER BY dtAlteracao DESC"

        Call rsd.setSQL(strSQL, enuBancoFinanceira.PAO)
        If rsd.Exec Then
            If Not rsd.EOF Then
                existeSuperior = False
            Else
                existeSuperior = True
            End If
            If Not existeSuperior Then
                supSMsgBox("Natureza da Despesa não poderá ser incluída, pois já existe uma natureza analítica em nível superior cadastrada!", vbExclamation)
                Call supLimpaForm(Nothing)
                Exit Function
            End If
        Else
            Exit Function
        End If


        ' For Entidade origin from 2016, creation is refused when a sibling under the same parent
        ' has origin 1, unless an occurrence of this code at this date already exists.
        If fugRetornaValorCombo(Me.glfOrigemNatureza) = enuOrigemNaturezaDesp.Entidade And glbExercicio >= 2016 Then
            strSQL = "SELECT TOP 1 1 "
            strSQL = strSQL & "  FROM DATAVIEW_NATUREZA_DESPESA PAI "
            strSQL = strSQL & "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HND "
            strSQL = strSQL & "    ON HND.idNaturezaDespesaPai = PAI.idNaturezaDespesa "
            strSQL = strSQL & "  JOIN DATAVIEW_NATUREZA_DESPESA N "
            strSQL = strSQL & "    ON N.idNaturezaDespesa = HND.idNaturezaDespesa "
            ' The parent code is this code cut at the level above.
            strSQL = strSQL & " WHERE PAI.cdNaturezaDespesa = " & funSQLAjustaString(fugRetornaCdNivelContabilAteNivel(Me.glfCdNaturezaDespesa.Text, nivel - 1, True))
            strSQL = strSQL & "   AND N.idNaturezaDespesa <> PAI.idNaturezaDespesa "
            strSQL = strSQL & "   AND N.idOrigemNatureza = 1 "
            strSQL = strSQL & "   AND N.cdNaturezaDespesa <> " & funSQLAjustaString(Me.glfCdNaturezaDespesa.Text)

            strSQL = strSQL & "   AND NOT EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia A "
            strSQL = strSQL & "                    INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa B ON A.idNaturezaDespesa = B.idNaturezaDespesa "
            strSQL = strSQL & "                    WHERE B.cdNaturezaDespesa = " & funSQLAjustaString(Me.glfCdNaturezaDespesa.Text) & " AND A.dtAlteracao = " & funSQLAjustaData(Me.glfdtAlteracao.Text) & ") "
            '//-- Pega a natureza pai da data de vigência informada
            strSQL = strSQL & "   AND PAI.dtAlteracao = (SELECT MAX(dtAlteracao)"
            strSQL = strSQL & "                            FROM " & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesaOcorrencia PCO"
            strSQL = strSQL & "                           WHERE PCO.idNaturezaDespesaOcorrencia = PAI.idNaturezaDespesaOcorrencia"
            strSQL = strSQL & "                             AND PCO.dtAlteracao <= " & funSQLAjustaData(Me.glfdtAlteracao.Text) & ")"


            If Not rsd.ExecSQL(strSQL, enuBancoFinanceira.Master) Then
                Exit Function
            End If

            If Not rsd.EOF Then
                Call supSMsgBox("Não é possível criar Naturezas da Despesa da Entidade no mesmo nível de Naturezas da Despesa do TCE.", vbExclamation)
                Call supLimpaForm(Nothing)
                Exit Function
            End If

        End If
        Me.glfdtAlteracao.Enabled = False
        Me.glfBtnBusca.Enabled = False

        Return True
    End Function

    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function
    ''' <summary>
    ''' Returns the latest dtAlteracao with a year no later than the exercise, as text, or "" when
    ''' there is none or the query fails; callers test for "" before converting it with CDate.
    ''' </summary>
    Public Function funRetornaMaiorData(ByVal parIDNaturezaDespesa As Integer) As String
        Dim mscSQL As String

        Dim rdsNaturezaDespesa As New RecordSetFinanceira
        funRetornaMaiorData = ""

        mscSQL = "SELECT PPAOCOR.dtAlteracao"
        mscSQL = mscSQL & " FROM PPANaturezaDespesaOCORRENCIA PPAOCOR "
        mscSQL = mscSQL & " WHERE PPAOCOR.idNaturezaDespesa = " & Val(parIDNaturezaDespesa) & " AND "
        mscSQL = mscSQL & "       PPAOCOR.dtAlteracao = (SELECT MAX(dtAlteracao) "
        mscSQL = mscSQL & "                              FROM PPANaturezaDespesaOCORRENCIA PPAOC "
        mscSQL = mscSQL & "                              WHERE PPAOCOR.idNaturezaDespesa = PPAOC.idNaturezaDespesa "
        mscSQL = mscSQL & "                                AND YEAR(PPAOC.dtAlteracao) <= " & glbExercicio & ") "

        rdsNaturezaDespesa.setSQL(mscSQL, enuBancoFinanceira.PAO)
        If rdsNaturezaDespesa.Exec Then
            If Not rdsNaturezaDespesa.EOF Then
                funRetornaMaiorData = rdsNaturezaDespesa("dtAlteracao")
            End If

            rdsNaturezaDespesa = Nothing

        End If

    End Function
    ''' <summary>
    ''' Returns idTipo of the occurrence at that exact date as text, or "" when there is none or the
    ''' query fails.
    ''' </summary>
    Public Function funRetornaIdTipo(ByVal parIDNaturezaDespesa As Integer, ByVal pardtAlteracao As Date) As String

        Dim mscSQL As String

        Dim rdsNaturezaDespesa As New RecordSetFinanceira
        funRetornaIdTipo = ""

        mscSQL = "SELECT idTipo FROM PPANaturezaDespesaOcorrencia"
        mscSQL = mscSQL & " WHERE idNaturezaDespesa = " & Val(parIDNaturezaDespesa)
        mscSQL = mscSQL & "   AND dtAlteracao = " & funSQLAjustaData(pardtAlteracao)

        rdsNaturezaDespesa.setSQL(mscSQL, enuBancoFinanceira.PAO)
        If rdsNaturezaDespesa.Exec Then
            If Not rdsNaturezaDespesa.EOF Then
                funRetornaIdTipo = rdsNaturezaDespesa("idTipo")
            End If

            rdsNaturezaDespesa = Nothing

        End If
    End Function

    ''' <summary>
    ''' Enables the origin combo per parHabilita. From 2016 a new natureza defaults to Entidade for
    ''' licensed customers and TCE otherwise, and licensed customers cannot change the origin at
    ''' all.
    ''' </summary>
    Private Sub subConfigOrigem(ByVal parHabilita As Boolean)

        glfOrigemNatureza.Enabled = parHabilita
        glfLblOrigem.Enabled = parHabilita

        '-- Ordenação de exercicio 2016
        '-- No momento da cração da natureza o combo fica com valor default origem MF
        If glbExercicio >= 2016 Then
            '-- definição de origem padrão para nova vigencia dos exercios de 2016 e posteiro
            If glfServicosDB("idNaturezaDespesa").AsInteger = 0 Then
                sugPosicionaCombo(glfOrigemNatureza, If(glfLicencaUsoCliente, enuOrigemNaturezaDesp.Entidade, enuOrigemNaturezaDesp.TCE))
            End If
            If glfLicencaUsoCliente Then
                ' -- se for N1 Exercicio 2016 e posteiro ,fica impossibilitado alterar a origem vindo do TCE campo desabilidado
                glfOrigemNatureza.Enabled = False
                glfLblOrigem.Enabled = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Integrity validation is skipped only for an existing 2016+ occurrence of a licensed customer
    ''' with bound controls; every accepted call stamps dtAuditoria with the current time before the
    ''' save.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        Dim objCriptoGlobal As New CriptoGlobal

        objCriptoGlobal.Inicializar(enuCriptoTabela.PPAODadoExercicioAnterior)

        If glfServicosDB("idNaturezaDespesaOcorrencia").AsInteger > 0 And Year(glfServicosDB("dtAlteracao").AsDate) >= 2016 And glfLicencaUsoCliente And glfObjetosVinculados.Count > 0 Then
            ' estrutura para elaborar o PPA já validada
        Else
            If objCriptoGlobal.ValidacaoIntegridade(parMensagemErro) = False Then
                Return False
            End If
        End If

        glfServicosDB("dtAuditoria").AsDate = Now

        Return True

    End Function
    ''' <summary>
    ''' Creates and binds the origin container only once; later calls reuse it.
    ''' </summary>
    Private Sub subInicializaContainerOrigem()

        If glfNaturezaOrigem Is Nothing Then
            glfNaturezaOrigem = New clsContainerDB
            glfNaturezaOrigem.Inicializar("PPANaturezaDespesaOcorrenciaOrigem", enuBancoFinanceira.PAO, SULibrary.TipoParametro.dbSeeChanges)
            glfNaturezaOrigem.CamposChave = "idNaturezaDespesaOcorrencia"
            Return
        End If

    End Sub
    ''' <summary>
    ''' Read by ValidarDados to switch to batch rules.
    ''' </summary>
    Public Property AtualizaDados As Boolean
        Get
            Return glfAtualizaDados
        End Get
        Set(value As Boolean)
            glfAtualizaDados = value
        End Set
    End Property
    Public WriteOnly Property NivelAssinatura As String
        Set(value As String)
            Me.glfNivelAssinatura = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the situation of the latest occurrence dated on or before pardtAlteracao, or
    ''' Indefinida when there is none or the query fails.
    ''' </summary>
    Private Function funBuscaSituacaoAnterior(ByVal parIdNatureza As Integer, ByVal pardtAlteracao As Date) As enuSituacaoNaturezaDespesaReceita
        Dim rdsNatureza As New RecordSetFinanceira
        Dim strSQL As String = ""

        strSQL = "SELECT TOP 1 idSituacao " &
                  "  FROM PPANaturezaDespesaOcorrencia " &
                 " WHERE idNaturezaDespesa = " & parIdNatureza &
                 "   AND dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) &
                 " ORDER BY dtAlteracao DESC "

        funBuscaSituacaoAnterior = enuSituacaoNaturezaDespesaReceita.enuSNDIndefinida
        If rdsNatureza.ExecSQL(strSQL, enuBancoFinanceira.PAO) Then
            If Not rdsNatureza.EOF Then
                funBuscaSituacaoAnterior = CInt(rdsNatureza("idSituacao"))
            End If
            rdsNatureza = Nothing
        End If

    End Function

    ''' <summary>
    ''' Same lookup as funBuscaSituacaoAnterior, for idTipo.
    ''' </summary>
    Private Function funBuscaTipoAnterior(ByVal parIdNatureza As Integer, ByVal pardtAlteracao As Date) As enuTipoNaturezaDespesa
        Dim rdsNatureza As New RecordSetFinanceira
        Dim strSQL As String = ""

        strSQL = "SELECT TOP 1 idTipo " &
                  "  FROM PPANaturezaDespesaOcorrencia " &
                 " WHERE idNaturezaDespesa = " & parIdNatureza &
                 "   AND dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) &
                 " ORDER BY dtAlteracao DESC "

        funBuscaTipoAnterior = enuTipoNaturezaDespesa.enuTNDIndefinida
        If rdsNatureza.ExecSQL(strSQL, enuBancoFinanceira.PAO) Then
            If Not rdsNatureza.EOF Then
                funBuscaTipoAnterior = CInt(rdsNatureza("idTipo"))
            End If
            rdsNatureza = Nothing
        End If

    End Function
    ''' <summary>
    ''' Returns True when a query against that year's Parametros table runs, whatever rows it holds,
    ''' and the default False when it fails.
    ''' </summary>
    Private Function funExisteBaseExercicioAnterior(Optional ByVal parAnoBaseAnterior As Short = 0) As Boolean
        Dim mscSQL As String = ""
        Dim rdsParametro As New RecordSetFinanceira
        Dim anoBaseAnterior As Short
        ' An argument of 0 means the exercise before the current one.
        anoBaseAnterior = IIf(parAnoBaseAnterior = 0, glbExercicio - 1, parAnoBaseAnterior)
        ' The database name is glbPrefixoSql without its last 3 characters, then the last two
        ' digits of the year, then "_CPE" and the full year. Example: 2020 gives that prefix +
        ' "20_CPE2020".
        mscSQL = "SELECT TOP 1 1 FROM " & Mid(glbPrefixoSql, 1, VBLibrary.VB6Methods.Len6(glbPrefixoSql) - 3) & Mid(anoBaseAnterior, 3, 4) & "_CPE" & anoBaseAnterior & ".dbo.Parametros "
        If rdsParametro.ExecSQL(mscSQL, enuBancoFinanceira.PAO, 128) Then
            Return True
        End If

        rdsParametro = Nothing

    End Function

    ''' <summary>
    ''' Makes sure a deactivation reaches the exercise after the row's year. Returns True when no
    ''' occurrence exists in that year or later, or when this natureza already has one there;
    ''' otherwise it replicates the natureza into that year. A failed query returns False.
    ''' </summary>
    Private Function funDesativaVigenciaPosterior(ByRef parMensagemErro As String) As Boolean

        Dim rdsNatureza As VBLibrary.DAORecordset
        ' Example: a dtAlteracao in 2023 targets 2024, while any date before 2016 targets 2016.
        Dim anoPosterior As Short = If(Year(glfServicosDB("dtAlteracao").AsDate) >= 2016, Year(glfServicosDB("dtAlteracao").AsDate) + 1, 2016)

        If supConsultaSQL("SELECT TOP 1 1 " &
                          "  FROM PPANaturezaDespesaOcorrencia " &
                          " WHERE YEAR(dtAlteracao) >= " & anoPosterior, 0, glbDataBasePAODBC, rdsNatureza) Then

            ' No occurrence of any natureza in that year or later means there is nothing to
            ' replicate into.
            If rdsNatureza.EOF Then
                rdsNatureza.Close()
                Return True
            End If

            rdsNatureza.Close()

            If supConsultaSQL("SELECT TOP 1 1 " &
                              "  FROM PPANaturezaDespesaOcorrencia " &
                              " WHERE YEAR(dtAlteracao) = " & anoPosterior &
                              "   AND idNaturezaDespesa = " & glfServicosDB("idNaturezaDespesa").AsInteger, 0, glbDataBasePAODBC, rdsNatureza) Then

                If rdsNatureza.EOF = False Then
                    rdsNatureza.Close()
                    Return True
                End If
                rdsNatureza.Close()

                If fugReplicaNaturezaDespesaEntidadeExercicio(glfServicosDB("idNaturezaDespesa").AsInteger, anoPosterior, False, True, parMensagemErro) = False Then
                    Return False
                End If
            Else
                Return False
            End If

            Return True
        End If

    End Function
    ''' <summary>
    ''' Looks up this natureza in the previous exercise through FC_PPANaturezaDespesa. If a row
    ''' exists it shows one of two messages, chosen by whether the current row is Ativada, and
    ''' returns False. It returns True only when no row exists; a failed query also gives False.
    ''' </summary>
    Private Function funPermiteExclusaoVigencia() As Boolean

        Dim container As New SULibrary.clsContainer
        Dim condicao As String

        condicao = "SELECT dtAlteracao " &
                   "  FROM FC_PPANaturezaDespesa(" & (glbExercicio - 1) & ") " &
                   " WHERE idNaturezaDespesa = " & glfServicosDB("idNaturezaDespesa").AsInteger

        If container.LoadFromSQL(condicao, glbDataBasePAODBC, 0, False) Then

            If container.EOF = False Then
                If glfServicosDB("idSituacao").AsInteger = enuSituacaoNaturezaDespesaReceita.enuSNDAtivada Then
                    supSMsgBox(supFormataString("Não é permitido realizar a exclusão dessa vigência, pois existe vigência anterior ({0}) com a situação 'Ativada'." &
                                   VBLibrary.VB6Methods.String6(2, vbCrLf) &
                                   "Caso seja realmente necessário realizar a exclusão dessa vigência, opte pela Desativação da mesma, pois dessa forma mantem-se a integridade entre as informações de múltiplos exercícios.", container.FieldByName("dtAlteracao").AsDate),
                               vbExclamation)
                Else
                    supSMsgBox(supFormataString("Não é permitido realizar a exclusão dessa vigência, pois existe vigência anterior ({0}) com a situação 'Ativada'." &
                               VBLibrary.VB6Methods.String6(2, vbCrLf) &
                               "Caso seja realmente necessário realizar a exclusão dessa vigência, é necessário desativar a vigência anterior ({0}) objetivando que a mesma não tenha interferência para o exercício atual.", container.FieldByName("dtAlteracao").AsDate),
                               vbExclamation)
                End If
            Else
                Return True
            End If
        End If

        container = Nothing
    End Function
End Class
