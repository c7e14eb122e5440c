''' <summary>
''' Implements IContainerObjeto over PPANaturezaReceitaOcorrencia, moving values between
''' glfServicosDB and screen controls taken from glfObjetosVinculados. Inicializar binds the table.
''' AssociaObjetosVinculados must run before any member that reads the controls, which
''' CarregaRegistro and LostFocus fill and check and AntesGravar copies back. With an empty
''' linked-objects collection the class works on the container alone and skips the field checks and
''' the nível 8 replication. ValidarDados gates the save using the type and situation remembered at
''' load. DepoisGravar then runs the integrity backup, may add a deactivated later occurrence,
''' replicates sister natures and updates SIOPE and SIOPS relationships.
''' </summary>
Public Class clsNaturezaRecOcor
    Implements IContainerObjeto

    ''' <summary>
    ''' Taken from glfServicosDB.Data in Class_Initialize_VB6, before Inicializar is called.
    ''' Container returns it, and funDesativouNatureza and ValidarDados read idSituacao through it.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    ''' <summary>
    ''' Main container that Inicializar binds to PPANaturezaReceitaOcorrencia. Several methods reset
    ''' its idNaturezaReceitaOcorrencia to 0 when the date in use differs from the loaded
    ''' occurrence's date.
    ''' </summary>
    Private glfServicosDB As New clsContainerDB
    ''' <summary>
    ''' Screen controls keyed by field name. A Count of 0 means no form is attached: validation
    ''' takes its container-only path, and nível 8 replication and the later-occurrence deactivation
    ''' in DepoisGravar are skipped.
    ''' </summary>
    Private glfObjetosVinculados As New clsObjetosVinculados
    ''' <summary>
    ''' Created on first use by subInicializaContainerOrigem. Only Exclui uses it, to delete the
    ''' PPANaturezaReceitaOcorrenciaOrigem row that carries the same occurrence id.
    ''' </summary>
    Private glfNaturezaOrigem As clsContainerDB
    ''' <summary>
    ''' Vigência record bound to glfVigenciaNegocio at construction. LostFocus_dtAlteracao loads it
    ''' by glfDtVigencia; its dtReferencia bounds the occurrence date and its
    ''' idNaturezaReceitaVigencia resolves the nature id from the typed code.
    ''' </summary>
    Private glfVigenciaBD As New clsObjBancoDados
    ''' <summary>
    ''' Also supplies the receita mask through funRetornaMascara and the per-level mask rows
    ''' (BDNatReceitaNiveis) that funVerificacoes reads.
    ''' </summary>
    Private glfVigenciaNegocio As New clsNaturezaRecVigencia
    ''' <summary>
    ''' These control fields, together with glfBtnBusca, stay Nothing until subAssociaObjetos
    ''' assigns them from glfObjetosVinculados.
    ''' </summary>
    Private glfdtAlteracao As SUControls.SUMask
    Private glfDtVigencia As SUControls.SUMask
    Private glfDsNaturezaReceita As SUControls.SUMask
    Private glfcdNaturezaReceita As SUControls.SUMask
    Private glfDescricaoDetalhada As SUControls.SUMask
    Private glfLegislacao As SUControls.SUMask
    Private glfSituacao As VB6ComboBox
    Private glfTipo As VB6ComboBox
    Private glfOrigemNatureza As VB6ComboBox
    Private glfLblOrigem As VB6Label
    Private glfLblSituacao As VB6Label
    Private glfExportaNaturezaEntidade As VB6CheckBox
    Private glfLblTipo As VB6Label
    ''' <summary>
    ''' Compared with idSituacao in funDesativouNatureza; a difference combined with a deactivated
    ''' value counts as the user deactivating the nature.
    ''' </summary>
    Private glfSituacaoAtualNatureza As enuSituacaoNaturezaReceita
    Private glfBtnBusca As SUControls.SUFocusButton
    ''' <summary>
    ''' Date of the occurrence shown on the form. CarregaRegistro first resets it to #12/30/1899#
    ''' and sets the real date only when controls are bound. LostFocus_dtAlteracao treats a later
    ''' value that differs from the typed date as a switch to another occurrence.
    ''' </summary>
    Private glfDataAlteracao As Date
    ''' <summary>
    ''' License flag read once at construction; several methods call fugLicencaUsoCliente() again
    ''' instead of reading this field.
    ''' </summary>
    Private glfLicencaUsoCliente As Boolean
    ''' <summary>
    ''' Set through AtualizaDados. When True, ValidarDados re-reads the previous type and situation
    ''' on every call. From glbExercicio 2016 it also turns several blocking errors into
    ''' informational messages and cascades deactivation to descendants.
    ''' </summary>
    Private glfAtualizaDados As Boolean
    ''' <summary>
    ''' Type and situation as loaded by CarregaRegistro. Limpa sets both to Indefinida, which makes
    ''' ValidarDados fetch them from the latest occurrence dated at or before the record's date.
    ''' </summary>
    Private glfTipoAnterior As enuTipoNaturezaReceita
    Private glfSituacaoAnterior As enuSituacaoNaturezaReceita
    ''' <summary>
    ''' Legislation text as loaded. AntesGravar sets idAlteradoPorUsuario to 1 when the control text
    ''' differs from it.
    ''' </summary>
    Private glfLegislacaoReceitaAnterior As String = ""
    ''' <summary>
    ''' Text inserted into ValidarDados messages and handed to the instance that
    ''' funDesativaVigenciaPosterior creates.
    ''' </summary>
    Private glfNivelAssinatura As String = ""
    ''' <summary>
    ''' Chooses enuSelectNoLock over enuSelect when CarregaRegistro selects.
    ''' </summary>
    Private glfNoLock As Boolean = False
    ''' <summary>
    ''' True by default. When False, DepoisGravar skips ProcessaIntegridadeRegistro entirely, so
    ''' neither glfServicosDB.Executar nor the backup runs there.
    ''' </summary>
    Private glfProcessaIntegridade As Boolean = True

    ''' <summary>
    ''' Runs from New, so glfDados, the vigência binding and the license flag are set before any
    ''' interface member is called.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        glfDados = glfServicosDB.Data
        Call glfVigenciaBD.Inicializar(glfVigenciaNegocio, enuBancoFinanceira.enuBancoMovimentacao)
        glfLicencaUsoCliente = fugLicencaUsoCliente()
    End Sub

    ''' <summary>
    ''' No grid view is offered for this container; callers receive Nothing.
    ''' </summary>
    Private ReadOnly Property objIContainerObjeto_DataView As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property objIContainerObjeto_Container As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            Return glfDados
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
    ''' Reads the parent id from PPANaturezaReceita. It yields 0 when supConsultaSQL reports failure
    ''' or the nature has no row, so callers get 0 rather than an error.
    ''' </summary>
    Private Function funRetornaNaturezaPai(parIDNaturezaReceita As Integer) As Integer
        Dim wrsNatureza As DAORecordset
        If Not supConsultaSQL("SELECT idNaturezaReceitaPai FROM PPANaturezaReceita WHERE idNaturezaReceita = " & parIDNaturezaReceita, tpBusca.dbgGravacao, glbDataBasePAODBC, wrsNatureza) Then
            Return 0
        ElseIf Not wrsNatureza.EOF Then
            Return wrsNatureza.Fields("idNaturezaReceitaPai").Value
        Else
            wrsNatureza.Close()
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Clears SIOPE relationships after a save or before a delete. From glbExercicio 2022 on, it
    ''' does nothing and reports success. Otherwise the target is the parent when
    ''' parExcluiRelacionamentoNaturezaPai is True, or else the nature itself. A
    ''' NaturezaReceitaSiopeDAO dated 1 January of glbExercicio deletes that target's relationships
    ''' from that vigência on. Example: glbExercicio 2021, flag True, nature 15 whose parent is 9,
    ''' situation not deactivated: the relationships of 9 are deleted.
    ''' </summary>
    Public Function funExcluiRelacionamentoSIOPE(parExcluiRelacionamentoNaturezaPai As Boolean, parIDSituacao As enuSituacaoNaturezaDespesaReceita, parIDNaturezaReceita As Integer) As Boolean

        If glbExercicio >= 2022 Then
            Return True
        End If

        ' A deactivated situation takes a separate path with the nature's own id, ignoring the
        ' parent flag; that path may deactivate rather than delete.
        If parIDSituacao = enuSituacaoNaturezaDespesaReceita.enuSNDDesativada Then
            Return funVerificaSituacaoRelacionamentoSIOPE(parIDNaturezaReceita)
        End If

        Dim IDNaturezaReceita As Integer
        ' When funRetornaNaturezaPai finds no parent it returns 0, and that 0 becomes the target
        ' id.
        If parExcluiRelacionamentoNaturezaPai Then
            IDNaturezaReceita = funRetornaNaturezaPai(parIDNaturezaReceita)
        Else
            IDNaturezaReceita = parIDNaturezaReceita
        End If

        Dim objNaturezaReceitaSintetica As New NaturezaReceitaSiopeDAO

        ' Licensed bases work on the Usuario relationship set and others on BaseOrigem;
        ' funVerificaSituacaoRelacionamentoSIOPE uses the same split.
        If fugLicencaUsoCliente() Then
            If Not objNaturezaReceitaSintetica.Inicializar(CDate("01/01/" & glbExercicio), enuTipoRelacionamento.Usuario) Then
                Return False
            End If
        Else
            If Not objNaturezaReceitaSintetica.Inicializar(CDate("01/01/" & glbExercicio), enuTipoRelacionamento.BaseOrigem) Then
                Return False
            End If
        End If

        ' A failure of Inicializar or of the deletion returns False. Callers turn that into an
        ' error message or a blocked delete.
        If Not objNaturezaReceitaSintetica.ExcluirRelacionamentoComNaturezaSistemaAPartirVigencia(IDNaturezaReceita) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Used for deactivated natures. If a SIOPE relationship already existed in the previous
    ''' exercise it is deactivated; otherwise it is deleted. The DAO is dated 1 January of
    ''' glbExercicio, with origin Sistema and the license-dependent relationship type.
    ''' </summary>
    Private Function funVerificaSituacaoRelacionamentoSIOPE(parIDNaturezaDespesa As Integer) As Boolean

        Dim objNaturezaDespesaSistemaDAO As NaturezaReceitaSistemaDAO

        ' Valida se é base usuário
        Dim TipoRelacionamento As enuTipoRelacionamento
        If fugLicencaUsoCliente() Then
            TipoRelacionamento = enuTipoRelacionamento.Usuario
        Else
            TipoRelacionamento = enuTipoRelacionamento.BaseOrigem
        End If

        objNaturezaDespesaSistemaDAO = New NaturezaReceitaSistemaDAO(New Date(glbExercicio, 1, 1), enuOrigemNatureza.Sistema, TipoRelacionamento)

        If objNaturezaDespesaSistemaDAO.existeRelacionamentoExercicioAnterior(parIDNaturezaDespesa, enuOrigemNatureza.Siope) Then
            If Not objNaturezaDespesaSistemaDAO.funDesativarRelacionamentoSIOPE(parIDNaturezaDespesa) Then
                Return False
            End If
        Else
            If Not objNaturezaDespesaSistemaDAO.funExcluirRelacionamentoSIOPE(parIDNaturezaDespesa) Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Post-save chain that stops at the first failure with the default False. The steps run in
    ''' order: integrity processing (when ProcessaIntegridade is True), later-occurrence
    ''' deactivation (bound form and idSituacao 0), SIOPE cleanup for the parent, nível 8
    ''' replication, SIOPE cleanup for the nature itself when idTipo is 1, and finally SIOPS, after
    ''' which it returns True. parMensagemErro is set on the SIOPE failures. On a replication
    ''' failure it keeps whatever funReplicaNaturezaReceita8Nivel wrote. A failed
    ''' ProcessaIntegridadeRegistro returns False with no message.
    ''' </summary>
    Private Function DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar

        If Not glfProcessaIntegridade OrElse ProcessaIntegridadeRegistro() Then

            ' And evaluates both sides. The later-occurrence deactivation runs only with a bound
            ' form and idSituacao 0.
            If (glfObjetosVinculados.Count > 0 And CInt(glfServicosDB.Item("idSituacao").AsInteger) = 0) Then
                If funDesativaVigenciaPosterior() Then
                    ' ok
                Else
                    Return False
                End If
            End If

            ' The first SIOPE pass targets the parent of the saved nature. A failure sets the
            ' message and skips replication and SIOPS.
            If Not funExcluiRelacionamentoSIOPE(True, CInt(glfServicosDB.Item("idSituacao").AsInteger), CInt(glfServicosDB.Item("idNaturezaReceita").AsInteger)) Then
                parMensagemErro = "Não foi possível excluir o relacionamento do SIOPE."
            Else
                ' Replica Natureza de Receita do Nivel 7 para o nível 8 ao incluir e alterar uma natureza
                If funReplicaNaturezaReceita8Nivel(parMensagemErro) Then

                    ' Exclui relacionamento, do pai da Natureza, com o SIOPE para naturezas analiticas
                    If If(CInt(glfServicosDB.Item("idTipo").AsInteger) = 1, funExcluiRelacionamentoSIOPE(False, CInt(glfServicosDB.Item("idSituacao").AsInteger), CInt(glfServicosDB.Item("idNaturezaReceita").AsInteger)), True) = False Then
                        ' Reached only when idTipo is 1 and the second pass, which targets the
                        ' nature itself rather than its parent, fails.
                        parMensagemErro = "Não foi possível excluir o relacionamento com o SIOPE."
                    Else
                        ' SIOPS handling returns no result, so nothing inside it changes the True
                        ' returned here.
                        RelacionaNaturezaReceitaComSIOPS()
                        Return True
                    End If
                End If
            End If
        End If

    End Function

    '--------------------------------------------------------------------------------------------------------------
    ' Propriedade..........: Natureza 8 Nível
    ' Descrição............: Replica inclusão e alterações de naturezas do nível 7 para o nível 8
    ' Dados de Entrada.....: Natureza de Receita
    ' Tabelas Acessadas....: PPANaturezaReceita, PPANaturezaReceitaOcorrencia
    ' Observação...........: Retorna TRUE/FALSE
    ' Documentação.........: 321    
    Private Function ObterSQL_NaturezasReceita8Nivel_Replicar() As String

        ' Base query for nível 8 replication. For each nature (NaturezaFilha) it finds ancestors
        ' at nível 7 whose level 7 segment is 1. It then finds every other nature sharing that
        ' ancestor's parent (NaturezaIrmaos) whose latest occurrence up to 31 December of
        ' glbExercicio has idSituacao 0. The LEFT JOIN looks for an existing nature under that
        ' sibling with the same segments 8 to 12 as NaturezaFilha; its columns fall back to '' and
        ' 0 when none exists. The string ends inside the WHERE clause because callers append
        ' further AND conditions and the ORDER BY.
        ObterSQL_NaturezasReceita8Nivel_Replicar = "" &
        "SELECT NaturezaFilha.cdNaturezaReceita cdNaturezaReceitaFilha, NaturezaFilha.idNaturezaReceita idNaturezaReceitaFilha, " &
        " NaturezaFilha.dsNaturezaReceita dsNaturezaFilha, NaturezaFilha.idNaturezaReceitaVigencia, " &
        " NaturezaPai.idNaturezaReceita idNaturezaReceitaPai, NaturezaPai.cdNaturezaReceita cdNaturezaReceitaPai," &
        " NaturezaIrmaos.cdNaturezaReceita cdNaturezaReceitaIrmaos," &
        " COALESCE(NaturezasReplicadas.cdNaturezaReceita,'') cdNaturezaReceitaReplicada," &
        " COALESCE(NaturezasReplicadas.dsNaturezaReceita,'') dsNaturezaReceitaReplicada," &
        " COALESCE(NaturezasReplicadas.idNaturezaReceita,0 ) idNaturezaReceitaReplicada" &
        " FROM DATAVIEW_NATUREZA_RECEITA NaturezaFilha " &
        " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaNaturezaReceita Hierarquia ON (Hierarquia.idNaturezaReceita = NaturezaFilha.idNaturezaReceita)" &
        " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPANaturezaReceita NaturezaPai ON (Hierarquia.idNaturezaReceitaPai = NaturezaPai.idNaturezaReceita)" &
        " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPANaturezaReceitaNivel NivelPai ON (NivelPai.idNaturezaReceitaNivel = NaturezaPai.idNaturezaReceitaNivel)" &
        " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPANaturezaReceita NaturezaIrmaos ON (NaturezaIrmaos.idNaturezaReceitaPai = NaturezaPai.idNaturezaReceitaPai)" &
        " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPANaturezaReceitaOcorrencia OcorrenciaIrmaos ON ( OcorrenciaIrmaos.idNaturezaReceita = NaturezaIrmaos.idNaturezaReceita AND OcorrenciaIrmaos.idSituacao = 0 )" &
        " LEFT JOIN DATAVIEW_NATUREZA_RECEITA NaturezasReplicadas ON (dbo.funRetornaNivel(NaturezasReplicadas.cdNaturezaReceita, 8) = dbo.funRetornaNivel(NaturezaFilha.cdNaturezaReceita, 8)" &
        "                                                         AND dbo.funRetornaNivel(NaturezasReplicadas.cdNaturezaReceita, 9) = dbo.funRetornaNivel(NaturezaFilha.cdNaturezaReceita, 9)" &
        "                                                         AND dbo.funRetornaNivel(NaturezasReplicadas.cdNaturezaReceita,10) = dbo.funRetornaNivel(NaturezaFilha.cdNaturezaReceita,10)" &
        "                                                         AND dbo.funRetornaNivel(NaturezasReplicadas.cdNaturezaReceita,11) = dbo.funRetornaNivel(NaturezaFilha.cdNaturezaReceita,11)" &
        "                                                         AND dbo.funRetornaNivel(NaturezasReplicadas.cdNaturezaReceita,12) = dbo.funRetornaNivel(NaturezaFilha.cdNaturezaReceita,12)" &
        "                                                         AND EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaNaturezaReceita HierarquiaArvore" &
        "                                                                      WHERE HierarquiaArvore.idNaturezaReceita = NaturezasReplicadas.idNaturezaReceita" &
        "                                                                        AND HierarquiaArvore.idNaturezaReceitaPai = NaturezaIrmaos.idNaturezaReceita))" &
        " WHERE NivelPai.NrNivel = 7" &
        "   AND dbo.funRetornaNivel(NaturezaPai.cdNaturezaReceita,7) = 1" &
        "   AND NaturezaPai.idNaturezaReceita <> NaturezaFilha.idNaturezaReceita" &
        "   AND NaturezaIrmaos.idNaturezaReceita <> NaturezaPai.idNaturezaReceita" &
        "   AND OcorrenciaIrmaos.dtAlteracao = (SELECT Max(dtAlteracao)" &
        "                                         FROM " & glbPrefixoPPA & "PPA.DBO.PPANaturezaReceitaOcorrencia Vigencia" &
        "                                        WHERE Vigencia.idNaturezaReceita = OcorrenciaIrmaos.idNaturezaReceita" &
        "                                          AND Vigencia.dtAlteracao <= " & funSQLAjustaData("31/12/" & glbExercicio) & ")"

    End Function

    ' Objetivo: Busca informações das naturezas, para permitir a replicação, nas naturezas da 1 até 7 por exercicio

    Function CarregaValores_NaturezaReceita8Nivel_Criticar(ByRef parDados As SULibrary.clsContainer) As Boolean

        ' Always replaces parDados with a new container. A True result with no rows therefore
        ' means either nothing to replicate or replication not applicable: glbExercicio before
        ' 2018, glbUFPrefeitura other than PR, or the flag off. False is returned only when the
        ' query fails.
        parDados = New SULibrary.clsContainer()

        ' Valida se existe a necessidade de replicar natureza a nivel 8 para as prefeituras do parana
        If glbExercicio < 2018 Or glbUFPrefeitura <> "PR" Or Not glbUtilizaReplicacaoNaturezaReceita8Nivel Then
            Return True
        End If

        ' Carrega dados de natureza
        Dim wrsConsulta As DAORecordset
        ' Keeps pairs with no replica or with a replica whose description differs from the source,
        ' ordered by nature code and then sibling code. funReplicaNaturezaReceita8Nivel instead
        ' keeps only missing replicas for one nature.
        If Not supConsultaSQL(ObterSQL_NaturezasReceita8Nivel_Replicar() & " AND (NaturezasReplicadas.idNaturezaReceita IS NULL OR NaturezasReplicadas.dsNaturezaReceita <> NaturezaFilha.dsNaturezaReceita)" & _
                                                                           "  ORDER BY NaturezaFilha.cdNaturezaReceita, NaturezaIrmaos.cdNaturezaReceita",
                          tpBusca.dbgGravacao, glbDatabaseMvtoODBC, wrsConsulta) Then
            Return False
        End If

        ' Carrega informações
        parDados.LoadFieldsFromRecordset(wrsConsulta)
        parDados.LoadFromRecordset(wrsConsulta, False)
        wrsConsulta.Close()

        Return True

    End Function

    ''' <summary>
    ''' Creates nível 8 copies of the saved nature under each active sibling of its nível 7
    ''' ancestor. For each missing replica it derives the target code and the target's parent code,
    ''' and requires that parent to exist, turning an analytical parent into a synthetic one. It
    ''' then calls fugReplicaNaturezaReceita. Any failure returns False, with parMensagemErro set
    ''' except when a query itself fails.
    ''' </summary>
    Private Function funReplicaNaturezaReceita8Nivel(ByRef parMensagemErro As String) As Boolean

        ' Declaração de Objetos Recordset
        Dim wrsNaturezaReplicar As DAORecordset
        Dim wrsNaturezaPai As DAORecordset

        Dim cdNaturezaReceita As String
        Dim cdNaturezaReplicar As String = ""
        Dim mensagem As String = ""

        Dim objNaturezaReceita As clsNaturezaReceita
        Dim nivelMascara As Integer
        Dim cdNaturezaPai As String = ""

        ' Or evaluates every condition; any one of them being true skips replication with success.
        If glfObjetosVinculados.Count = 0 Or CInt(glfServicosDB.Item("idSituacao").AsInteger) = 1 Or glbExercicio <= 2017 Or Not glbUtilizaReplicacaoNaturezaReceita8Nivel Then
            Return True
        End If

        ' The segment checks read the code shown in glfcdNaturezaReceita, not the container.
        ' Replication needs segment 1 at enuNNRReceita and a nonzero segment at enuNNRAlinea.
        If funRetornaNivel(glfcdNaturezaReceita.Text, enuNivelNaturezaReceita.enuNNRReceita) <> 1 Or funRetornaNivel(glfcdNaturezaReceita.Text, enuNivelNaturezaReceita.enuNNRAlinea) = 0 Then
            Return True
        End If

        ' Carrega dados de natureza
        If Not supConsultaSQL(
                 ObterSQL_NaturezasReceita8Nivel_Replicar() _
                          & " AND NaturezasReplicadas.idNaturezaReceita IS NULL" _
                          & " AND NaturezaFilha.idNaturezaReceita = " & CInt(glfServicosDB.Item("idNaturezaReceita").AsInteger) & _
                              "  ORDER BY NaturezaIrmaos.cdNaturezaReceita", tpBusca.dbgGravacao, glbDatabaseMvtoODBC, wrsNaturezaReplicar) Then
            Return False
        End If

        ' Se não existe registro, válido
        If wrsNaturezaReplicar.EOF Then
            Return True
        End If

        ' Instancia objeto de natureza de receita
        objNaturezaReceita = New clsNaturezaReceita

        ' Realiza replicação das irmas da natureza para o 8 digito conforme natureza inserida/alterada
        Do While Not wrsNaturezaReplicar.EOF

            ' Define elementos da nova natureza
            Const nivelMascaraNaturezaDestino As Short = 7

            ' The saved nature's code, level 7 (nivelMascaraNaturezaDestino) and the sibling's
            ' segment read at enuNNRReceita go to fugTrocaNivelCdNaturezaReceitaDespesa to build
            ' the target code.
            cdNaturezaReplicar = CStr(wrsNaturezaReplicar.Fields("cdNaturezaReceitaFilha").Value)

            ' Define elementos da natureza irma
            cdNaturezaReceita = fugTrocaNivelCdNaturezaReceitaDespesa(cdNaturezaReplicar, nivelMascaraNaturezaDestino, CStr(funRetornaNivel(CStr(wrsNaturezaReplicar.Fields("cdNaturezaReceitaIrmaos").Value), enuNivelNaturezaReceita.enuNNRReceita)))

            ' Obtem o nível da máscara
            nivelMascara = fugRetornaNivelMascaraReceita(cdNaturezaReceita, glbMascaraReceita)
            ' Parent code of the target: funRetornaCodigoPai at the target's mask level, unmasked
            ' and right-padded with zeros to the full unmasked mask length, then re-masked with
            ' the 9s of glbMascaraReceita turned into #. Example: a 14-digit unmasked mask and a
            ' 10-digit parent give four trailing zeros.
            cdNaturezaPai = funRetornaCodigoPai(nivelMascara, cdNaturezaReceita)
            cdNaturezaPai = Trim(supTiraMascara(cdNaturezaPai, nivelMascara)) + New String("0"c, Len(supTiraMascara(glbMascaraReceita, nivelMascara)) - Len(supTiraMascara(cdNaturezaPai, nivelMascara)))
            cdNaturezaPai = supEditaMascara(cdNaturezaPai, Replace(glbMascaraReceita, "9", "#"))

            ' Valida se a estrutura da superior existe, ao incluir a ultima alinéa da natureza
            If supConsultaSQL("SELECT idNaturezaReceita, dtAlteracao, idTipo FROM DATAVIEW_NATUREZA_RECEITA WHERE cdNaturezaReceita = " & funSQLAjustaString(cdNaturezaPai), tpBusca.dbgGravacao, glbDatabaseMvtoODBC, wrsNaturezaPai) Then

                ' Não existe natureza superior
                If wrsNaturezaPai.EOF Then
                    parMensagemErro = "Não foi possível replicar a natureza para o nível " & cdNaturezaReceita & " pois para o nível de destino não existe a natureza superior."
                    Return False

                    ' Existe natureza superior
                Else
                    ' Altera tipo superior para sintética
                    If wrsNaturezaPai.Fields("idTipo").Value = enuTipoNaturezaReceita.enuTNRAnalitica Then
                        ' ValidarDados rejects analytical natures that have children. An
                        ' analytical parent is therefore switched to synthetic at its own
                        ' dtAlteracao before the replica is added, and the helper's text is
                        ' appended to the error.
                        If Not fugAlteraTipoNaturezaReceita(CInt(wrsNaturezaPai.Fields("idNaturezaReceita").Value), CDate(wrsNaturezaPai.Fields("dtAlteracao").Value), enuTipoNaturezaReceita.enuTNRSintetica, True, mensagem) Then
                            parMensagemErro = "Não foi possível alterar o tipo da natureza " & cdNaturezaPai & " para sintética. "

                            If mensagem <> "" Then
                                parMensagemErro = parMensagemErro + vbNewLine & vbNewLine & mensagem
                            End If

                            Return False
                        End If
                    End If

                    ' Fecha recordset
                    wrsNaturezaPai.Close()

                    ' Replica natureza
                    If Not fugReplicaNaturezaReceita(CInt(glfServicosDB.Item("idNaturezaReceita").AsInteger), cdNaturezaReceita, mensagem) Then
                        parMensagemErro = "Não foi possível replicar a natureza para o nível " & cdNaturezaReceita & "."

                        If mensagem <> "" Then
                            parMensagemErro = parMensagemErro + vbNewLine & vbNewLine & mensagem
                        End If

                        Return False
                    Else
                        ' After a successful replica, the one objNaturezaReceita instance shared
                        ' by all iterations refreshes configuration for the new code.
                        objNaturezaReceita.AtualizarConfiguracaoNatureza(cdNaturezaReceita)
                    End If
                End If
            Else
                Return False
            End If

            ' The loop returns True only after every sibling row has been replicated.
            wrsNaturezaReplicar.MoveNext()
        Loop

        Return True

    End Function

    ''' <summary>
    ''' Runs glfServicosDB.Executar and, only if it succeeds, builds the backup structure for the
    ''' NaturezaReceita table from the container as saved.
    ''' </summary>
    Public Function ProcessaIntegridadeRegistro() As Boolean
        Dim gclObjetoCripto As New CriptoGlobal
        gclObjetoCripto.Inicializar(enuCriptoTabela.NaturezaReceita)
        Return glfServicosDB.Executar() AndAlso gclObjetoCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(glfServicosDB)
    End Function

    Private ReadOnly Property objIContainerObjeto_ServicoDB As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            Return glfServicosDB
        End Get
    End Property
    Public ReadOnly Property ObjetosVinculados As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            Return glfObjetosVinculados
        End Get
    End Property
    ''' <summary>
    ''' Must run before CarregaRegistro, Limpa or any save, since those read this table's fields
    ''' through glfServicosDB.
    ''' </summary>
    Private Sub objIContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        glfServicosDB.Inicializar("PPANaturezaReceitaOcorrencia", parDataBase, tpObjetoTela.AbaItem)
        glfServicosDB.CamposChave = "idNaturezaReceitaOcorrencia"
        glfServicosDB.GeraId = True
    End Sub
    ''' <summary>
    ''' Deletion checks live in AntesExcluir; this one always allows.
    ''' </summary>
    Private Function objIContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao

        objIContainerObjeto_ValidarDadosExclusao = True

    End Function
    ''' <summary>
    ''' Validates before saving; every Exit Function returns the default False. With a bound form it
    ''' checks required fields, the date, deactivation and the analytical/synthetic rules, then
    ''' jumps to the final checks. Without a form it handles a switch from active to deactivated,
    ''' type changes and the same type rules; there, glbExercicio 2016 or later with AtualizaDados
    ''' True turns several errors into messages and continues. Exceptions are shown to the user and
    ''' also return False.
    ''' </summary>
    Private Function objIContainerObjeto_ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        Dim mensagem As String = ""
        Dim cdNaturezaReceita As String = ""

        Try

            ' The previous situation is fetched when unknown (after Limpa) or on every call under
            ' AtualizaDados. It comes from the latest occurrence dated at or before this one.
            If glfSituacaoAnterior = enuSituacaoNaturezaReceita.enuSNRIndefinida Or glfAtualizaDados = True Then
                glfSituacaoAnterior = funBuscaSituacaoAnterior(CInt(glfServicosDB("idNaturezaReceita").AsInteger), CDate(glfServicosDB("dtAlteracao").AsDate))
            End If

            If glfTipoAnterior = enuTipoNaturezaReceita.enuTNRIndefinida Or glfAtualizaDados = True Then
                glfTipoAnterior = funBuscaTipoAnterior(CInt(glfServicosDB("idNaturezaReceita").AsInteger), CDate(glfServicosDB("dtAlteracao").AsDate))
            End If

            If glfObjetosVinculados.Count <> 0 Then
                ' Required fields: focus returns to the first empty one and validation fails with
                ' no message.
                If Not supCampoPreenchido(glfDsNaturezaReceita) Then
                    Call subVoltaCampo(glfDsNaturezaReceita)
                    Exit Function
                ElseIf Not supCampoPreenchido(glfDescricaoDetalhada) Then
                    Call subVoltaCampo(glfDescricaoDetalhada)
                    Exit Function
                ElseIf funDataAlteracaoMenorDataVigencia() Then
                    Exit Function
                ElseIf funDesativouNatureza() Then
                    If Not fugVerificarExclusaoNaturezaReceita((glfcdNaturezaReceita.Text), CDate(glfdtAlteracao.Text), mensagem, 0, False, 0, "", False, False) Then
                        If mensagem <> "" Then
                            parMsgRetorno = mensagem
                        End If
                        Exit Function
                    End If
                End If

                cdNaturezaReceita = glfVigenciaNegocio.funRetornaMascara

                ' A container without idNaturezaReceita fails here with no message on the form
                ' path.
                If glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger = 0 Then
                    Exit Function
                ElseIf CInt(glfServicosDB.Data.FieldByName("idTipo").AsInteger) = 0 Then
                    If CInt(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger) > 0 Then
                        If Not fugNaturezaPossuiFilhosReceita_ViaIdNaturezaReceita(CInt(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger), CDate(glfdtAlteracao.Text), True) Then
                            GoTo parTipo
                        End If

                        parMsgRetorno = "Natureza da Receita possui nível inferior cadastrado, não pode ser definida como analítica!"
                        Exit Function
                    ElseIf fugNaturezaPossuiFilhosReceita_ViaCdNaturezaReceita(fugRetornacdNaturezaReceita(CInt(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger)), cdNaturezaReceita) Then
                        parMsgRetorno = "Natureza da Receita possui nível inferior cadastrado, não pode ser definida como analítica!"
                        Exit Function
                    End If
                End If

' Synthetic (idTipo 1) is refused when a Receita row uses this nature.
parTipo:
                If CInt(glfServicosDB.Data.FieldByName("idTipo").AsInteger) = 1 Then
                    If funPossuiReceitaVinculada(mensagem) Then
                        parMsgRetorno = mensagem
                        Exit Function
                    End If
                End If

                ' The form path skips the container-only checks below and goes straight to the
                ' final checks.
                GoTo parLabel

            Else
                ' Container-only path: a switch from the previously loaded active situation to
                ' deactivated.
                If CInt(glfServicosDB("idSituacao").AsInteger) = enuSituacaoNaturezaReceita.enuSNRDesativada And glfSituacaoAnterior = enuSituacaoNaturezaReceita.enuSNRAtivada Then

                    If glbExercicio >= 2016 And glfAtualizaDados = True Then
                        parMsgRetorno = "A Natureza da Receita " & glfNivelAssinatura & " foi desativada."
                    End If

                    cdNaturezaReceita = fugRetornacdNaturezaReceita(CInt(glfServicosDB("idNaturezaReceita").AsInteger))
                    ' The last argument lets the check tolerate movement under AtualizaDados from
                    ' 2016. In that mode a failure only rewrites the message; otherwise it stops
                    ' validation.
                    If Not fugVerificarExclusaoNaturezaReceita(cdNaturezaReceita,
                                                               CDate(glfServicosDB("dtAlteracao").AsDate),
                                                               mensagem,
                                                               0,
                                                               False,
                                                               0,
                                                               "",
                                                               False,
                                                               (glbExercicio >= 2016 And glfAtualizaDados = True)) Then
                        If mensagem <> "" Then
                            parMsgRetorno = mensagem
                        End If

                        If Not (glbExercicio >= 2016 And glfAtualizaDados = True) Then
                            Exit Function
                        Else
                            parMsgRetorno = "A Natureza da Receita " & glfNivelAssinatura & " foi desativada e possui movimento."
                        End If
                    End If
                    ' Under AtualizaDados from 2016, the deactivation cascades to every descendant
                    ' through subVerificaDesabilitaFilha.
                    If glbExercicio >= 2016 And glfAtualizaDados = True Then
                        subVerificaDesabilitaFilha()
                    End If

                End If
            End If

            ' Runs after the container-only path: a type-change notice and the
            ' analytical-with-children rule.
            If glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger > 0 Then
                ' Not applies to the comparison, so this detects a type change from a known
                ' previous type; it is only reported under AtualizaDados from 2016.
                If Not glfTipoAnterior = CInt(glfServicosDB("idTipo").AsInteger) And glfTipoAnterior <> enuTipoNaturezaReceita.enuTNRIndefinida Then
                    If glbExercicio >= 2016 And glfAtualizaDados = True Then
                        parMsgRetorno = "A Natureza da Receita " & glfNivelAssinatura & " foi alterada para " & IIf(CInt(glfServicosDB("idTipo").AsInteger) = 1, "Sintética", "Analítica") & "."
                    End If
                End If

                ' Analytical with children at the vigência date: origin 1 in PR is switched to
                ' synthetic; otherwise it is refused, except under AtualizaDados from 2016, where
                ' it passes unchanged.
                If CInt(glfServicosDB.Data.FieldByName("idTipo").AsInteger) = 0 Then
                    If fugNaturezaPossuiFilhosReceita_ViaIdNaturezaReceita(CInt(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger), funRetDataVigencia(), True) Then
                        If CInt(glfServicosDB.Data.FieldByName("idOrigemNatureza").AsInteger) = 1 And glbUFPrefeitura = "PR" Then
                            glfServicosDB.Data.FieldByName("idTipo").AsInteger = 1
                        ElseIf (Not (glbExercicio >= 2016 And glfAtualizaDados = True)) Then
                            parMsgRetorno = "Natureza da Receita " & glfNivelAssinatura & " possui nível inferior cadastrado, não pode ser definida como analítica!"
                            Exit Function
                        End If
                    End If
                End If

            End If

            ' CInt of the Boolean gives -1 for True. A change from analytical to synthetic is
            ' refused when a Receita uses the nature, except under AtualizaDados from 2016.
            If CInt(glfServicosDB.Data.FieldByName("idTipo").AsInteger = 1 And glfTipoAnterior = enuTipoNaturezaReceita.enuTNRAnalitica) Then
                If funPossuiReceitaVinculada(mensagem) Then
                    If Not (glbExercicio >= 2016 And glfAtualizaDados = True) Then
                        parMsgRetorno = mensagem
                        Exit Function
                    End If
                End If
            End If
' Both paths meet here for the last checks.
parLabel:

            ' funValidaNivelTCE runs only on licensed bases. On a bound form with idSituacao 0,
            ' funVerificacoes runs with id 0, so its new-nature rule applies; it shows its own
            ' messages and can clear the form.
            If fugLicencaUsoCliente() AndAlso Not funValidaNivelTCE() Then
                parMsgRetorno = "Não é possível criar Naturezas da Receita da Entidade no mesmo nível de " &
                                "Naturezas da Receita do TCE."
                Exit Function
            ElseIf (glfObjetosVinculados.Count <> 0 And glfDados.FieldByName("idSituacao").AsInteger = 0) Then

                If Not funVerificacoes(0) Then
                    Exit Function
                End If

            End If

            Return True

        Catch Ex As Exception
            ' Err carries the exception, so the translated message is shown and the default False
            ' is returned.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), tpDialogo.dlgInforma)
        End Try


    End Function

    ''' <summary>
    ''' Returns True when the origin is 1, glbExercicio is 2015 or earlier, or the situation is
    ''' deactivated. Otherwise it looks for another origin-1 nature with idSituacao 0 among the
    ''' descendants of this nature's parent, and returns True only when none exists. If the query
    ''' itself fails, the default False is returned.
    ''' </summary>
    Private Function funValidaNivelTCE() As Boolean

        If glfServicosDB("idOrigemNatureza").AsInteger = 1 Or glbExercicio <= 2015 Then
            Return True
        ElseIf glfServicosDB("idSituacao").AsInteger = enuSituacaoNaturezaReceita.enuSNRDesativada Then ' quando o usuário desativa não realiza a validação
            Return True
        Else
            Dim StrSQL As String = ""

            Dim RS As RecordSetFinanceira = New RecordSetFinanceira

            StrSQL = StrSQL & "SELECT TOP 1 1 "
            StrSQL = StrSQL & "  FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HNR "
            StrSQL = StrSQL & "  JOIN DATAVIEW_NATUREZA_RECEITA NR "
            StrSQL = StrSQL & "    ON NR.idNaturezaReceita = HNR.idNaturezaReceita "
            StrSQL = StrSQL & "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita Natureza "
            StrSQL = StrSQL & "    ON Natureza.idNaturezaReceita = " & glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger
            StrSQL = StrSQL & " WHERE HNR.idNaturezaReceitaPai = Natureza.idNaturezaReceitaPai"
            StrSQL = StrSQL & "   AND HNR.idNaturezaReceita <> HNR.idNaturezaReceitaPai "
            StrSQL = StrSQL & "   AND NR.idOrigemNatureza = 1 "
            StrSQL = StrSQL & "   AND NR.idSituacao = 0 "
            StrSQL = StrSQL & "   AND NR.idNaturezaReceita <> " & glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger

            ' RS.EOF means no conflicting nature was found at this level.
            If RS.ExecSQL(StrSQL, enuBancoFinanceira.enuBancoSecretariaMVTO) Then
                funValidaNivelTCE = RS.EOF()
                RS = Nothing
            End If

        End If

    End Function

    ''' <summary>
    ''' Deactivates every descendant of the saved nature at the saved dtAlteracao, inside one
    ''' transaction. Each row is loaded into glfObjBd and objNatOrigem's occurrence container,
    ''' dated, set deactivated and saved. A row already carrying the same date keeps its occurrence
    ''' id; any other row gets id 0. Example: a saved occurrence in year N and a child row dated in
    ''' year N-2 produce a new deactivated child occurrence dated like the saved one.
    ''' </summary>
    Private Function subVerificaDesabilitaFilha()

        Dim sql As String = ""
        Dim rst As New SULibrary.clsContainer
        Dim glfObjBd As New clsObjBancoDados
        Dim objNatOrigem As New clsNaturezaReceita
        Dim mensagem As String = ""

        On Error GoTo ErrHandler

        sql = ""
        sql = sql & "SELECT NRO.* "
        sql = sql & "       ,NR.* "
        sql = sql & "  FROM DATAVIEW_NATUREZA_RECEITA NRO "
        sql = sql & "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NR "
        sql = sql & "    ON NR.idNaturezaReceita = NRO.idNaturezaReceita "
        sql = sql & "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HNR "
        sql = sql & "    ON HNR.idNaturezaReceita = NRO.idNaturezaReceita "
        sql = sql & " WHERE HNR.idNaturezaReceitaPai = " & CInt(glfServicosDB("idNaturezaReceita").AsInteger)
        sql = sql & "   AND NRO.idNaturezaReceita <> " & CInt(glfServicosDB("idNaturezaReceita").AsInteger)

        rst.LoadFromSQL(sql, glbDatabaseMvtoODBC, tpBusca.dbgGravacao, False)

        sugBeginTrans()

        Do While Not rst.EOF

            ' glfObjBd is bound to objNatOrigem once, on the first row.
            If rst.Index = 1 Then
                Call glfObjBd.Inicializar(objNatOrigem, enuBancoFinanceira.enuBancoMovimentacao)
            End If

            ' Both containers receive the current row before the date and situation are
            ' overwritten.
            Call glfObjBd.Dados.LoadRecordFromContainer(rst)
            Call objNatOrigem.OcorrenciaObjBD.Dados.LoadRecordFromContainer(rst)

            ' A different date means the child needs a new occurrence, so its id is zeroed.
            If objNatOrigem.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate <> glfServicosDB("dtAlteracao").AsDate Then
                objNatOrigem.OcorrenciaObjBD.Dados.FieldByName("idNaturezaReceitaOcorrencia").AsInteger = 0
            End If

            objNatOrigem.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = glfServicosDB("dtAlteracao").AsDate
            objNatOrigem.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = enuSituacaoNaturezaReceita.enuSNRDesativada

            mensagem = ""
            Call glfObjBd.Grava(False, mensagem)
            ' Delete then Insert leave each container with a single empty record before the next
            ' row is loaded.
            glfObjBd.Dados.Delete()
            objNatOrigem.OcorrenciaObjBD.Dados.Delete()
            glfObjBd.Dados.Insert()
            objNatOrigem.OcorrenciaObjBD.Dados.Insert()

            Call rst.MoveNext()
        Loop

        sugCommitTrans()
        GoTo Saida
ErrHandler:

        ' Rolls back only when a transaction is open, since the error may occur before
        ' sugBeginTrans.
        If glbInTransacao Then
            sugRollback()
        End If

Saida:
        rst = Nothing
        glfObjBd = Nothing
        objNatOrigem = Nothing

    End Function

    ''' <summary>
    ''' Shows its own warning and returns True when the typed date precedes dtReferencia of the
    ''' vigência row currently held in glfVigenciaBD.
    ''' </summary>
    Private Function funDataAlteracaoMenorDataVigencia() As Boolean
        Dim lbFlag As Boolean = False
        If CDate(glfdtAlteracao.Text) < glfVigenciaBD.Dados.FieldByName("dtReferencia").AsDate Then
            Call supSMsgBox("A data informada no campo 'a partir de: ' não pode ser menor do que a data de vigência!", tpDialogo.dlgAtencao)
            lbFlag = True
        End If

        Return lbFlag
    End Function

    ''' <summary>
    ''' True only when idSituacao differs from glfSituacaoAtualNatureza and equals enuSNRDesativada.
    ''' </summary>
    Private Function funDesativouNatureza() As Boolean
        Return Not CInt(glfSituacaoAtualNatureza) = CInt(glfDados.FieldByName("idSituacao").AsInteger) And CInt(glfDados.FieldByName("idSituacao").AsInteger) = enuSituacaoNaturezaReceita.enuSNRDesativada
    End Function

    ''' <summary>
    ''' Copies every bound control into the container, so AssociaObjetosVinculados must have run.
    ''' idSituacao, idOrigemNatureza and idTipo take the combo ListIndex directly, so the list order
    ''' defines the stored codes. idAlteradoPorUsuario is raised to 1 when the legislation text
    ''' changed since load and is never lowered here. Always returns True.
    ''' </summary>
    Private Function objIContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar

        glfServicosDB("dtAlteracao").AsString = glfdtAlteracao.Text
        glfServicosDB("idSituacao").AsInteger = glfSituacao.ListIndex
        glfServicosDB("dsNaturezaReceita").AsString = glfDsNaturezaReceita.Text
        glfServicosDB("idOrigemNatureza").AsInteger = glfOrigemNatureza.ListIndex
        glfServicosDB("dsDetalhadaNaturezaReceita").AsString = glfDescricaoDetalhada.Text
        If glfLegislacaoReceitaAnterior <> glfLegislacao.Text Then
            glfServicosDB("idAlteradoPorUsuario").AsInteger = 1
        End If
        glfServicosDB("dsLegislacaoReceita").AsString = glfLegislacao.Text
        glfServicosDB("idTipo").AsInteger = glfTipo.ListIndex

        ' A blank idTipoTC becomes -1 on insertion; existing values are kept.
        If glfServicosDB("idTipoTC").AsString = "" Then
            glfServicosDB("idTipoTC").AsInteger = -1 ' Padrão de inclusão
        End If

        glfServicosDB("idExportaNaturezaEntidade").AsString = IIf(glfExportaNaturezaEntidade.Checked, "S", "N")

        objIContainerObjeto_AntesGravar = True

    End Function
    ''' <summary>
    ''' Selects with parWhere. When a row exists it pushes it to the controls, enables them and
    ''' records its date. The previous type, situation and legislation are stored even without a
    ''' form. With no row, bound controls are cleared. Returns True only when a row was found;
    ''' exceptions are shown and return False.
    ''' </summary>
    Private Function objIContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro

        Try

            If glfNoLock Then
                glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
            Else
                glfServicosDB.Servico = enumContainerDBServico.enuSelect
            End If

            Dim Achou As Boolean = glfServicosDB.Selecionar(parWhere, "")

            ' #12/30/1899# marks that no form date is loaded; LostFocus_dtAlteracao tests against
            ' it.
            glfDataAlteracao = #12/30/1899#
            If Achou And glfServicosDB.Data.Count > 0 Then

                subCarregaCamposVinculados()

                If glfObjetosVinculados.Count <> 0 Then
                    subHabilitaCamposOcorrencia(True)
                    subHabilitaAplicacaoFinanceira()
                    glfDataAlteracao = CDate(glfdtAlteracao.Text)
                End If


                glfTipoAnterior = CInt(glfServicosDB("idTipo").AsInteger)
                glfSituacaoAnterior = CInt(glfServicosDB("idSituacao").AsInteger)
                glfLegislacaoReceitaAnterior = glfServicosDB("dsLegislacaoReceita").AsString

            Else
                If glfObjetosVinculados.Count <> 0 Then
                    subLimpaCamposCarregaRegistros()
                End If
            End If

            objIContainerObjeto_CarregaRegistro = Achou And glfServicosDB.Data.Count > 0

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), tpDialogo.dlgInforma)
        End Try

    End Function
    ''' <summary>
    ''' lbDisabledOrigemNatureza is False exactly when licensed, glbExercicio is 2016 or later and
    ''' the origin value is 1, which locks both description fields. lbDisabledTipoNatureza is False
    ''' when a licensed idTipoTC is 1 from 2016 on, or when the nature has children at the typed
    ''' date (today if empty, id -1 for a new record); this locks the type. The export check box
    ''' shows only on unlicensed bases with origin 0.
    ''' </summary>
    Private Sub subHabilitaCamposOcorrencia(ByVal parHabilita As Boolean)

        Call subConfigOrigem(parHabilita)

        ' pode alterar a origem quando for produto UP
        Dim lbDisabledOrigemNatureza As Boolean = Not (fugLicencaUsoCliente() And glbExercicio >= 2016 And fugRetornaValorCombo(glfOrigemNatureza) = 1)
        Dim lbDisabledTipoNatureza As Boolean = Not ((fugLicencaUsoCliente() And glbExercicio >= 2016 And CInt(glfServicosDB.Data.FieldByName("idTipoTC").AsInteger) = 1) Or
                                                     fugNaturezaPossuiFilhosReceita_ViaIdNaturezaReceita(IIf(CInt(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger) > 0,
                                                                                                             CInt(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger), -1),
                                                                                                         If(glfdtAlteracao.Text = "", Today, CDate(glfdtAlteracao.Text)), True))

        glfDescricaoDetalhada.Enabled = parHabilita And lbDisabledOrigemNatureza
        glfDsNaturezaReceita.Enabled = parHabilita And lbDisabledOrigemNatureza
        glfSituacao.Enabled = parHabilita
        glfLblSituacao.Enabled = parHabilita
        glfTipo.Enabled = parHabilita And lbDisabledTipoNatureza
        glfLblTipo.Enabled = glfTipo.Enabled
        glfExportaNaturezaEntidade.Visible = Not glfLicencaUsoCliente AndAlso fugRetornaValorCombo(glfOrigemNatureza) = 0

    End Sub
    Private Sub subHabilitaCamposNatureza(ByVal parHabilita As Boolean)
        glfdtAlteracao.Enabled = parHabilita
        glfBtnBusca.Enabled = parHabilita
    End Sub
    ''' <summary>
    ''' Pushes the seven text and combo fields through subCarregaCampo. The export flag goes
    ''' separately because it is stored as S or N.
    ''' </summary>
    Private Sub subCarregaCamposVinculados()
        subCarregaCampo(PPANaturezaReceitaOcorrencia.dsNaturezaReceita, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(PPANaturezaReceitaOcorrencia.dtAlteracao, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(PPANaturezaReceitaOcorrencia.dsDetalhadaNaturezaReceita, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(PPANaturezaReceitaOcorrencia.dsLegislacaoReceita, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(PPANaturezaReceitaOcorrencia.OrigemNatureza, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(PPANaturezaReceitaOcorrencia.idSituacao, glfServicosDB, glfObjetosVinculados)
        subCarregaCampo(PPANaturezaReceitaOcorrencia.idTipo, glfServicosDB, glfObjetosVinculados)

        subCarregaCampoCheck(PPANaturezaReceitaOcorrencia.idExportaNaturezaEntidade)
    End Sub
    ''' <summary>
    ''' Default origin: 0 before 2016; from 2016 on, 0 when licensed and 1 otherwise, the same rule
    ''' subConfigOrigem applies to new natures.
    ''' </summary>
    Private Sub subLimpaCamposCarregaRegistros()
        glfSituacao.ListIndex = 0
        glfTipo.ListIndex = 0
        glfOrigemNatureza.ListIndex = If(glbExercicio >= 2016, If(glfLicencaUsoCliente, 0, 1), 0)
        glfDsNaturezaReceita.Text = ""
        glfDescricaoDetalhada.Text = ""
        glfLegislacao.Text = ""
        glfExportaNaturezaEntidade.Value = 0
    End Sub
    ''' <summary>
    ''' Clears the form, then replaces the container rows with one blank record so later FieldByName
    ''' reads have a row. Resetting the previous type and situation to Indefinida makes the next
    ''' ValidarDados re-read them.
    ''' </summary>
    Private Function objIContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa

        If glfObjetosVinculados.Count <> 0 Then
            glfdtAlteracao.Text = ""
            subLimpaCamposCarregaRegistros()
        End If

        ' Função que limpa uma tabela ou a base principal (Masterdata) 
        glfServicosDB.Data.DeleteAll()
        glfServicosDB.Data.Insert()

        If glfObjetosVinculados.Count <> 0 Then
            subHabilitaCamposOcorrencia(False)
            subHabilitaCamposNatureza(False)
        End If

        glfTipoAnterior = enuTipoNaturezaReceita.enuTNRIndefinida
        glfSituacaoAnterior = enuSituacaoNaturezaReceita.enuSNRIndefinida

    End Function
    ''' <summary>
    ''' First deletes the PPANaturezaReceitaOcorrenciaOrigem row with the same occurrence id. Only
    ''' if that succeeds is parWhere applied to PPANATUREZARECEITAOCORRENCIA; a failed first delete
    ''' returns False.
    ''' </summary>
    Private Function objIContainerObjeto_Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        subInicializaContainerOrigem()
        glfNaturezaOrigem.Servico = enumContainerDBServico.enuDelete
        glfNaturezaOrigem("idNaturezaReceitaOcorrencia").AsInteger = glfServicosDB("idNaturezaReceitaOcorrencia").AsInteger
        If glfNaturezaOrigem.Executar() Then
            Return funExcluiRegistros(parWhere, "PPANATUREZARECEITAOCORRENCIA")
        End If

    End Function
    ''' <summary>
    ''' With a bound form, an occurrence from 2016 on with origin 0 must pass
    ''' funPermiteExclusaoVigencia. Then the SIOPE relationships of the nature itself are cleared,
    ''' and the delete proceeds only if that succeeds.
    ''' </summary>
    Private Function objIContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        If glfObjetosVinculados.Count > 0 AndAlso Year(glfServicosDB("dtAlteracao").AsDate) >= 2016 AndAlso glfServicosDB("idOrigemNatureza").AsInteger = 0 Then
            If funPermiteExclusaoVigencia() Then
                ' ok
            Else
                Exit Function
            End If
        End If

        ' Exclui relacionamento ao SIOPE 
        If funExcluiRelacionamentoSIOPE(False, CInt(glfServicosDB.Item("idSituacao").AsInteger), CInt(glfServicosDB.Item("idNaturezaReceita").AsInteger)) Then
            Return True
        Else
            Exit Function
        End If

    End Function
    Private Function objIContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        objIContainerObjeto_DepoisExcluir = True
    End Function
    Private Function objIContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
    End Function
    ''' <summary>
    ''' Licensed from 2016 on with origin 1, a changed situation is reverted to the stored one with
    ''' a warning, yet the field still validates. For a new nature (id 0) choosing list index 1,
    ''' fugVerificarExclusaoNaturezaReceita must accept the code and date; otherwise focus returns
    ''' and False is returned. An invalid field also returns False.
    ''' </summary>
    Private Function LostFocus_idSituacao() As Boolean

        Dim mensagem As String = ""
        If supValidaCampo(glfSituacao) Then
            If glfLicencaUsoCliente And glbExercicio >= 2016 And fugRetornaValorCombo(glfOrigemNatureza) = 1 Then
                If Not fugRetornaValorCombo(glfSituacao) = CInt(glfServicosDB.Data.FieldByName("idSituacao").AsInteger) Then
                    supSMsgBox("Não é permitido alterar a situação de natureza com origem STN/TCE.", tpDialogo.dlgExclama)
                    Call sugPosicionaCombo(glfSituacao, CInt(glfServicosDB.Data.FieldByName("idSituacao").AsInteger))
                End If
            End If
            If glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger = 0 Then
                If glfSituacao.ListIndex = 1 Then
                    mensagem = ""
                    If Not fugVerificarExclusaoNaturezaReceita((glfcdNaturezaReceita.Text), CDate(glfdtAlteracao.Text), mensagem, 0, False, 0, "", False, False) Then
                        If mensagem <> "" Then
                            supSMsgBox(mensagem, tpDialogo.dlgExclama)
                        End If

                        VisualBasic6_Support.Screen6.MousePointer = vbNormal
                        Call subVoltaCampo(glfSituacao)
                        Exit Function
                    End If
                End If
            End If

            Return True
        End If

    End Function
    ''' <summary>
    ''' Choosing synthetic (index 1) is refused when funPossuiReceitaVinculada finds a Receita; the
    ''' warning is shown and focus returns to the type.
    ''' </summary>
    Private Function LostFocus_idTipo() As Boolean
        Dim mensagem As String = ""

        LostFocus_idTipo = False
        If supValidaCampo(glfTipo) Then
            If glfTipo.ListIndex = 1 Then ' Sintético
                If funPossuiReceitaVinculada(mensagem) Then
                    supSMsgBox(mensagem, tpDialogo.dlgAtencao)
                    VisualBasic6_Support.Screen6.MousePointer = vbNormal
                    Call subVoltaCampo(glfTipo)
                    Exit Function
                End If
            End If
            LostFocus_idTipo = True
        End If
    End Function

    ''' <summary>
    ''' Origin 0 shows the export box only on unlicensed bases. Any other origin hides it and clears
    ''' its value, so AntesGravar stores N.
    ''' </summary>
    Private Function LostFocus_idOrigemNatureza() As Boolean
        If supValidaCampo(glfOrigemNatureza) Then
            If fugRetornaValorCombo(glfOrigemNatureza) = 0 Then
                glfExportaNaturezaEntidade.Visible = Not glfLicencaUsoCliente
            Else
                glfExportaNaturezaEntidade.Visible = False
                glfExportaNaturezaEntidade.Value = 0
            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True when a Receita row references this nature, and puts the first cdReceita in the
    ''' message. The year test is written into the SQL as two literal numbers, so it keeps or drops
    ''' all rows at once. Example: glbDtMovimento in 2024 and a vigência date in 2025 give 2024
    ''' &gt;= 2025, so there are no rows and the nature counts as unused.
    ''' </summary>
    Private Function funPossuiReceitaVinculada(ByRef parMensagem As String) As Boolean

        Dim rs As New RecordSetFinanceira
        rs.setSQL("SELECT cdReceita FROM Receita WHERE idNaturezaReceita = " & CStr(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger) & " and " & Year(glbDtMovimento) & " >= " & Year(funRetDataVigencia()), enuBancoFinanceira.enuBancoSecretariaMVTO)
        rs.Exec()
        funPossuiReceitaVinculada = Not rs.EOF

        If funPossuiReceitaVinculada Then
            parMensagem = "Natureza da Receita possui Receita " & rs("cdReceita") & " cadastrada, não pode ser definida como sintética."
        End If

        rs = Nothing

    End Function

    ''' <summary>
    ''' Uses the stored dtAlteracao only when no date control is bound. With a form, the typed text
    ''' wins even before it is saved.
    ''' </summary>
    Private Function funRetDataVigencia() As Date

        If glfdtAlteracao Is Nothing Then
            funRetDataVigencia = glfServicosDB.Data.FieldByName("dtAlteracao").AsDate
        Else
            funRetDataVigencia = CDate(glfdtAlteracao.Text)
        End If

    End Function

    ''' <summary>
    ''' Dispatches by field name; any other field passes with True.
    ''' </summary>
    Private Function objIContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        objIContainerObjeto_LostFocus = True
        If parCampo = PPANaturezaReceitaOcorrencia.dtAlteracao Then
            objIContainerObjeto_LostFocus = LostFocus_dtAlteracao()
        ElseIf parCampo = PPANaturezaReceitaOcorrencia.dsNaturezaReceita Then
            objIContainerObjeto_LostFocus = LostFocus_dsNaturezaReceita()
        ElseIf parCampo = PPANaturezaReceitaOcorrencia.dsDetalhadaNaturezaReceita Then
            objIContainerObjeto_LostFocus = LostFocus_DescricaoDetalhada()
        ElseIf parCampo = PPANaturezaReceitaOcorrencia.idSituacao Then
            objIContainerObjeto_LostFocus = LostFocus_idSituacao()
        ElseIf parCampo = PPANaturezaReceitaOcorrencia.idTipo Then
            objIContainerObjeto_LostFocus = LostFocus_idTipo()
        ElseIf parCampo = PPANaturezaReceitaOcorrencia.OrigemNatureza Then
            objIContainerObjeto_LostFocus = LostFocus_idOrigemNatureza()
        End If
    End Function
    ''' <summary>
    ''' False when the field is invalid or left empty; focus handling is left to supValidaCampo.
    ''' </summary>
    Private Function LostFocus_DescricaoDetalhada() As Boolean
        Dim lbFlag As Boolean = False
        If supValidaCampo(glfDescricaoDetalhada) Then
            If supCampoPreenchido(glfDescricaoDetalhada) Then
                lbFlag = True
            End If
        End If

        Return lbFlag
    End Function

    Private Function LostFocus_dsNaturezaReceita() As Boolean
        Dim lbFlag As Boolean = False
        If supValidaCampo(glfDsNaturezaReceita) Then
            If supCampoPreenchido(glfDsNaturezaReceita) Then
                lbFlag = True
            End If
        End If

        Return lbFlag
    End Function
    Private Sub subHabilitaAplicacaoFinanceira()

    End Sub

    'APLICAÇÃO FINANCEIRA
    Private Function funValidaVigenciaInformada(ByVal parIdNatureza As Integer, _
                                                ByVal pardtAlteracao As Date) As Boolean

        ' Only licensed bases are checked; others get True. If an occurrence already exists at the
        ' typed date, the result is True. Otherwise the origin of the latest occurrence up to
        ' glbExercicio decides: True only for enuONDetalhada, and also True when that query finds
        ' no row or fails. A failed first query returns the default False.
        Dim rst As DAORecordset
        Dim tipoOrigem As enuTipoOrigemNatureza = enuTipoOrigemNatureza.enuONDetalhada

        If Not glfLicencaUsoCliente Then
            Return True
        End If

        Dim cSQL As String = ""

        cSQL = "SELECT TOP 1 1" & _
               "  FROM PPANaturezaReceitaOcorrencia" & _
               " WHERE idNaturezaReceita = " & parIdNatureza & _
               "   AND dtAlteracao = " & funSQLAjustaData(pardtAlteracao)

        If supConsultaSQL(cSQL, tpBusca.dbgGravacao, glbDataBasePAODBC, rst) Then

            If rst.EOF Then
                cSQL = "SELECT TOP 1 idOrigemNatureza, dtAlteracao" & _
                       "  FROM PPANaturezaReceitaOcorrencia" & _
                       " WHERE idNaturezaReceita = " & parIdNatureza & _
                       "   AND dtAlteracao = " & funSQLAjustaData(funRetornaMaiorData(parIdNatureza))

                If Not supConsultaSQL(cSQL, tpBusca.dbgGravacao, glbDataBasePAODBC, rst) Then
                    Return True
                End If

                If Not rst.EOF Then
                    tipoOrigem = CInt(rst.Fields("idOrigemNatureza").Value)
                End If
            End If

            rst.Close()
            Return tipoOrigem = enuTipoOrigemNatureza.enuONDetalhada
        End If

    End Function


    ''' <summary>
    ''' Runs when the date loses focus. It returns False without checks while focus is on the search
    ''' button or still on the date, or when the field is disabled. A filled date must be from 2003
    ''' on, must not precede the vigência and must fall within glbExercicio: later years are blocked
    ''' for licensed bases and earlier years from 2016 on. Example: with glbExercicio 2024, a 2023
    ''' date is always refused and a 2025 date only when licensed.
    ''' </summary>
    Private Function LostFocus_dtAlteracao() As Boolean
        Dim cdNatureza As String
        Dim dsNatureza As String
        Dim mensagem As String = ""

        If DirectCast(glfdtAlteracao, VB6UserControl).Parent.ActiveControl Is glfBtnBusca Then Exit Function
        If DirectCast(glfdtAlteracao, VB6UserControl).Parent.ActiveControl Is glfdtAlteracao Then Exit Function
        If Not glfdtAlteracao.Enabled Then Exit Function

        If supValidaCampo(glfdtAlteracao) Then
            If supCampoPreenchido(glfdtAlteracao) Then
                If CDate(glfdtAlteracao.Text) < #1/1/2003# Then
                    supSMsgBox("A Data de vigência deve ser superior a 01/01/2003.", tpDialogo.dlgExclama)
                    subVoltaCampo(glfdtAlteracao)
                    Exit Function
                End If

                ' Compared against the vigência row still held in glfVigenciaBD; the row for
                ' glfDtVigencia is loaded just below.
                If funDataAlteracaoMenorDataVigencia() Then
                    Call subVoltaCampo(glfdtAlteracao)
                    Exit Function
                End If

                If glfLicencaUsoCliente And Year(CDate(glfdtAlteracao.Text)) > glbExercicio Then

                    supSMsgBox("Não é pemitido incluir ou alterar cadastro com data cujo o ano seja superior ao exercício corrente.", tpDialogo.dlgExclama)
                    subVoltaCampo(glfdtAlteracao)
                    Exit Function

                ElseIf glbExercicio >= 2016 And Year(CDate(glfdtAlteracao.Text)) < glbExercicio Then

                    supSMsgBox("Não é pemitido incluir ou alterar cadastro com data cujo o ano seja inferior ao exercício corrente.", tpDialogo.dlgExclama)
                    subVoltaCampo(glfdtAlteracao)
                    Exit Function

                End If

                ' Loads the vigência the form shows, matched by its dtReferencia.
                glfVigenciaBD.CarregaRegistro("dtReferencia = " & funSQLAjustaData(glfDtVigencia.Text), True, False)

                ' The container's current id is passed; 0 marks a new nature and enables the
                ' analytical-superior rule in funVerificacoes.
                If Not funVerificacoes(CInt(glfServicosDB.Item("idNaturezaReceita").AsInteger)) Then
                    Exit Function
                End If
                ' Resolves the nature id from the typed code and the vigência just loaded.
                Dim Id As Integer = fugRetornaIdNaturezaReceita((glfcdNaturezaReceita.Text), glfVigenciaBD.Dados.FieldByName("idNaturezaReceitaVigencia").AsInteger, 0)

                dsNatureza = ""
                mensagem = ""

                ' On licensed bases, a new vigência is refused when the latest occurrence's origin
                ' is not enuONDetalhada; the field is re-enabled for correction.
                If Not funValidaVigenciaInformada(Id, CDate(glfdtAlteracao.Text)) Then
                    supSMsgBox("Não é permitido criar vigência para cadastro com origem STN/TCE.", tpDialogo.dlgExclama)
                    glfdtAlteracao.Enabled = True
                    subVoltaCampo(glfdtAlteracao)
                    Exit Function
                End If

                ' Tries the occurrence at exactly the typed date. If none exists, the occurrence
                ' id is zeroed and the user may copy the latest occurrence up to glbExercicio
                ' instead.
                cdNatureza = "idNaturezaReceita = " & Id & " And dtAlteracao = " & funSQLAjustaData(glfdtAlteracao.Text)
                If Not objIContainerObjeto_CarregaRegistro(cdNatureza) Then
                    ' mensagem holds the latest occurrence date returned by funRetornaMaiorData,
                    ' and dsNatureza keeps the typed date so it can be restored after copying.
                    mensagem = funRetornaMaiorData(Id)
                    dsNatureza = glfdtAlteracao.Text
                    glfServicosDB("idNaturezaReceitaOcorrencia").AsInteger = 0

                    If Not mensagem = "" Then
                        If supFMsgBox("Deseja carregar os dados existentes referentes a última alteração, efetuada em " & mensagem & "?", tpDialogo.dlgConfirma + tpDialogo.dlgSim + tpDialogo.dlgNao, 0) = vbYes Then
                            cdNatureza = "idNaturezaReceita = " & Id & " And dtAlteracao = " & funSQLAjustaData(mensagem)
                            If Not objIContainerObjeto_CarregaRegistro(cdNatureza) Then
                                glfSituacao.Enabled = True
                                subVoltaCampo(glfSituacao)
                                Exit Function
                            End If

                            glfServicosDB("idNaturezaReceitaOcorrencia").AsInteger = 0
                            ' The copied occurrence's idTipo selects the type combo, and the typed
                            ' date replaces the copied one.
                            glfTipo.ListIndex = CInt(funRetornaIdTipo(Id, CDate(mensagem)))
                            glfdtAlteracao.Text = dsNatureza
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

                ' If a different occurrence was loaded earlier, its id is zeroed so it is not
                ' reused for the new date. Example: an occurrence loaded for March and a June date
                ' typed: id 0.
                If glfDataAlteracao > #12/30/1899# AndAlso glfDataAlteracao <> CDate(glfdtAlteracao.Text) Then
                    glfServicosDB.Data.FieldByName("idNaturezaReceitaOcorrencia").AsInteger = 0
                End If

                LostFocus_dtAlteracao = True

            End If
        End If

    End Function

    ''' <summary>
    ''' Releases the containers; later calls would find these fields Nothing.
    ''' </summary>
    Private Sub objIContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
        'Libera ojetos instanciados
        glfServicosDB = Nothing
        glfObjetosVinculados = Nothing
        glfVigenciaBD = Nothing
        glfVigenciaNegocio = Nothing

    End Sub

    Private Sub objIContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados

        If Not glfObjetosVinculados Is Nothing Then
            subAssociaObjetos()
        End If

    End Sub

    ''' <summary>
    ''' Looks up each control by its field-name key. glfDtVigencia comes from the vigência table's
    ''' key rather than the occurrence table's.
    ''' </summary>
    Private Sub subAssociaObjetos()

        glfdtAlteracao = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.dtAlteracao)
        glfDtVigencia = glfObjetosVinculados.Objeto(PPANaturezaReceitaVigencia.DtReferencia)
        glfDescricaoDetalhada = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.dsDetalhadaNaturezaReceita)
        glfDsNaturezaReceita = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.dsNaturezaReceita)
        glfcdNaturezaReceita = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.cdNaturezaReceita)
        glfLegislacao = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.dsLegislacaoReceita)
        glfSituacao = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.idSituacao)
        glfTipo = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.idTipo)
        glfOrigemNatureza = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.OrigemNatureza)
        glfLblOrigem = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.lblOrigem)
        glfLblSituacao = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.lblSituacao)
        glfLblTipo = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.lblTipo)

        glfBtnBusca = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.botaoBuscaVigencia)
        glfExportaNaturezaEntidade = glfObjetosVinculados.Objeto(PPANaturezaReceitaOcorrencia.idExportaNaturezaEntidade)
    End Sub

    Private Function objIContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

        'Não implementada

    End Function

    ''' <summary>
    ''' Checks that the typed code may exist at the typed date. A level-1 code must already exist in
    ''' DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO. Deeper codes need an upper-level nature sharing the
    ''' prefix whose most recent occurrence is not deactivated. A new nature (parIdNatureza 0) is
    ''' refused when an upper level is analytical with idSituacao 0. From 2016 with origin 0, a
    ''' conflicting origin-1 sibling refuses it. Refusals show a message and clear the form; failed
    ''' queries return False silently.
    ''' </summary>
    Private Function funVerificacoes(ByVal parIdNatureza As Integer) As Boolean
        Dim strSQL As String = ""
        Dim WRSRecordSet As RecordSetFinanceira
        Dim Vigencia As Short
        Dim tamNatAteNivel As Short
        Dim tamNivelMask As Short
        Dim tamDif As Short
        Dim SqlAux As String
        Dim ssAux As String
        Dim NivelAplicacao As Integer
        Dim InSituacao As Boolean

        WRSRecordSet = New RecordSetFinanceira

        Vigencia = fugBuscaVigenciaNaturezaReceita(CDate(glfdtAlteracao.Text))

        NivelAplicacao = fugRetornaNivelMascaraReceita(glfcdNaturezaReceita.Text, glfVigenciaNegocio.funRetornaMascara)

        ' Level-1 codes are checked by existence only and do not lock the date.
        If NivelAplicacao = 1 Then

            strSQL = "SELECT TOP 1 1 FROM DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO"
            strSQL = strSQL & " WHERE cdNaturezaReceita = " & funSQLAjustaString(glfcdNaturezaReceita.Text)

            If WRSRecordSet.ExecSQL(strSQL, enuBancoFinanceira.enuBancoSecretariaMVTO) Then
                If WRSRecordSet.EOF Then
                    supSMsgBox("Não é possível criar Naturezas da Receita da Entidade no mesmo nível de " &
                                "Naturezas da Receita do TCE.", tpDialogo.dlgExclama)
                    supLimpaForm(Nothing)
                    Exit Function
                End If

                funVerificacoes = True
            End If
        Else
            ssAux = ""

            ' Positions the levels container on the row whose Index equals the level number.
            glfVigenciaNegocio.BDNatReceitaNiveis.Dados.Index = NivelAplicacao

            tamNatAteNivel = Len(glfVigenciaNegocio.BDNatReceitaNiveis.Dados.FieldByName("MascaraAteNivel").AsString)
            tamNivelMask = Len(glfVigenciaNegocio.BDNatReceitaNiveis.Dados.FieldByName("MascaraNivel").AsString)

            'Procurar até que nível verificar
            tamDif = tamNatAteNivel - (tamNivelMask + 1)
            ' Prefix above the current level: the mask length up to this level, minus this level's
            ' mask and one separator. Example: MascaraAteNivel 9.9.9 (5 chars) and MascaraNivel 9
            ' (1 char) give 3, so code 1.2.3 yields prefix 1.2. A non-positive difference keeps
            ' one character.
            ssAux = Left(glfcdNaturezaReceita.Text, IIf(tamDif <= 0, 1, tamDif))

            strSQL = " SELECT dtAlteracao,idSituacao"
            strSQL = strSQL & "  FROM PPANaturezaReceita PPR,"
            strSQL = strSQL & "       PPANaturezaReceitaOcorrencia PPO,"
            strSQL = strSQL & "       PPANaturezaReceitaNivel PPN"
            strSQL = strSQL & " WHERE PPR.IdNaturezaReceita = PPO.IdNaturezaReceita"
            strSQL = strSQL & "   AND PPN.IdNaturezaReceitaNivel = PPR.idNaturezaReceitaNivel"
            strSQL = strSQL & "   AND PPR.cdNaturezaReceita LIKE " & funSQLAjustaString(ssAux & "%")
            strSQL = strSQL & "   AND PPR.idNaturezaReceitaVigencia = " & Vigencia
            strSQL = strSQL & "   AND PPO.dtAlteracao <= " & funSQLAjustaData(glfdtAlteracao.Text)
            strSQL = strSQL & "   AND PPN.nrNivel < " & NivelAplicacao
            strSQL = strSQL & " ORDER BY dtAlteracao DESC"

            WRSRecordSet.setSQL(strSQL, enuBancoFinanceira.enuBancoMovimentacao)

            If WRSRecordSet.Exec() Then
                If Not WRSRecordSet.EOF Then
                    ' Only the first row counts. Ordered by date descending, it is the most recent
                    ' occurrence across all upper-level natures with the prefix.
                    InSituacao = WRSRecordSet("idSituacao") <> enuSituacaoNaturezaReceita.enuSNRDesativada
                Else
                    InSituacao = False
                End If

                If InSituacao = False Then
                    supSMsgBox("Não existe cadastro com situação ativa em um nível superior para este nível de categoria econômica " & glfcdNaturezaReceita.Text & " até esta data de vigência!", tpDialogo.dlgExclama)
                    supLimpaForm(Nothing)
                    Exit Function
                End If

                ' Upper-level natures whose latest occurrence up to the date has idTipo 0 and
                ' idSituacao 0; any such row sets InSituacao False.
                strSQL = " SELECT dtAlteracao,idSituacao"
                strSQL = strSQL & "  FROM PPANaturezaReceita PPR,"
                strSQL = strSQL & "       PPANaturezaReceitaOcorrencia PPO,"
                strSQL = strSQL & "       PPANaturezaReceitaNivel PPN"
                strSQL = strSQL & " WHERE PPR.IdNaturezaReceita = PPO.IdNaturezaReceita"
                strSQL = strSQL & "   AND PPN.IdNaturezaReceitaNivel = PPR.idNaturezaReceitaNivel"
                strSQL = strSQL & "   AND PPR.cdNaturezaReceita LIKE " & funSQLAjustaString(ssAux & "%")
                strSQL = strSQL & "   AND PPR.idNaturezaReceitaVigencia = " & Vigencia
                strSQL = strSQL & "   AND PPO.dtAlteracao = (SELECT MAX(dtAlteracao)"
                strSQL = strSQL & "                            FROM ppanaturezareceitaocorrencia x"
                strSQL = strSQL & "                           WHERE x.idNaturezaReceita = ppr.idNaturezaReceita"
                strSQL = strSQL & "                             AND x.dtAlteracao <= " & funSQLAjustaData(glfdtAlteracao.Text) & ")"
                strSQL = strSQL & "   AND PPN.nrNivel < " & NivelAplicacao
                strSQL = strSQL & "   AND PPO.idTipo = 0"
                strSQL = strSQL & "   AND PPO.idSituacao = 0"
                strSQL = strSQL & " ORDER BY dtAlteracao DESC"

                WRSRecordSet.setSQL(strSQL, enuBancoFinanceira.enuBancoMovimentacao)

                If WRSRecordSet.Exec Then
                    If Not WRSRecordSet.EOF Then
                        InSituacao = False
                    Else
                        InSituacao = True
                    End If
                Else
                    Exit Function
                End If

                If InSituacao = False And parIdNatureza = 0 Then
                    supSMsgBox("Natureza da Receita não poderá ser incluída, pois já existe uma natureza analítica em nível superior cadastrada!", tpDialogo.dlgExclama)
                    supLimpaForm(Nothing)
                    Exit Function
                End If

                ' From 2016 with origin 0, it looks among the children of the parent code at level
                ' NivelAplicacao - 1 for another origin-1 nature. The check is skipped when this
                ' code already has an occurrence at the typed date.
                If fugRetornaValorCombo(glfOrigemNatureza) = 0 And glbExercicio >= 2016 Then

                    SqlAux = "SELECT TOP 1 1 "
                    SqlAux = SqlAux & "  FROM DATAVIEW_NATUREZA_RECEITA PAI "
                    SqlAux = SqlAux & "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HND "
                    SqlAux = SqlAux & "    ON HND.idNaturezaReceitaPai = PAI.idNaturezaReceita "
                    SqlAux = SqlAux & "  JOIN DATAVIEW_NATUREZA_RECEITA N "
                    SqlAux = SqlAux & "    ON N.idNaturezaReceita = HND.idNaturezaReceita "
                    SqlAux = SqlAux & " WHERE PAI.cdNaturezaReceita = " & funSQLAjustaString(fugRetornaCdNivelContabilAteNivel(glfcdNaturezaReceita.Text, NivelAplicacao - 1, True))
                    SqlAux = SqlAux & "   AND N.idNaturezaReceita <> PAI.idNaturezaReceita "
                    SqlAux = SqlAux & "   AND N.idOrigemNatureza = 1 "
                    SqlAux = SqlAux & "   AND N.cdNaturezaReceita <> " & funSQLAjustaString(glfcdNaturezaReceita.Text)
                    SqlAux = SqlAux & "   AND NOT EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia A "
                    SqlAux = SqlAux & "                    INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita B ON A.idNaturezaReceita = B.idNaturezaReceita "
                    SqlAux = SqlAux & "                    WHERE B.cdNaturezaReceita = " & funSQLAjustaString(glfcdNaturezaReceita.Text) & " AND A.dtAlteracao = " & funSQLAjustaData(glfdtAlteracao.Text) & ") "
                    SqlAux = SqlAux & "   AND PAI.dtAlteracao = (SELECT MAX(dtAlteracao)"
                    SqlAux = SqlAux & "                            FROM " & glbPrefixoPPA & "ppa.dbo.PPANaturezaReceitaOcorrencia PCO"
                    SqlAux = SqlAux & "                           WHERE PCO.idNaturezaReceitaOcorrencia = PAI.idNaturezaReceitaOcorrencia"
                    SqlAux = SqlAux & "                             AND PCO.dtAlteracao <= " & funSQLAjustaData(glfdtAlteracao.Text) & ")"

                    If WRSRecordSet.ExecSQL(SqlAux, enuBancoFinanceira.enuBancoSecretariaMVTO) Then
                        If Not WRSRecordSet.EOF Then
                            supSMsgBox("Não é possível criar Naturezas da Receita da Entidade no mesmo nível de " &
                                         "Naturezas da Receita do TCE.", tpDialogo.dlgExclama)
                            supLimpaForm(Nothing)
                            Exit Function
                        End If
                    Else
                        Exit Function
                    End If

                End If

                ' Locks the date and search button so the occurrence date cannot change after
                ' these checks have passed.
                funVerificacoes = True
                glfdtAlteracao.Enabled = False
                glfBtnBusca.Enabled = False
            Else
                Exit Function

            End If
        End If

        WRSRecordSet = Nothing

    End Function

    Private Function objIContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

        'Não implementada

    End Function

    ''' <summary>
    ''' Latest occurrence date with a year up to glbExercicio, returned as text; an empty string
    ''' when none exists or the query fails. Example: occurrences in 2023, 2024 and 2025 with
    ''' glbExercicio 2024 give the 2024 one.
    ''' </summary>
    Private Function funRetornaMaiorData(ByVal parIDNaturezaReceita As Integer) As String

        Dim SQL As String = "SELECT PPAOCOR.dtAlteracao"
        Dim rs As New RecordSetFinanceira

        funRetornaMaiorData = ""

        SQL = SQL + " FROM PPANaturezaReceitaOCORRENCIA PPAOCOR "
        SQL = SQL + " WHERE PPAOCOR.idNaturezaReceita = " & Val(parIDNaturezaReceita) & " AND "
        SQL = SQL + "       PPAOCOR.dtAlteracao = (SELECT MAX(dtAlteracao) "
        SQL = SQL + "                              FROM PPANaturezaReceitaOCORRENCIA PPAOC "
        SQL = SQL + "                              WHERE PPAOCOR.idNaturezaReceita = PPAOC.idNaturezaReceita "
        SQL = SQL + "                                AND YEAR(PPAOC.dtAlteracao) <= " & glbExercicio & ") "

        rs.setSQL(SQL, enuBancoFinanceira.enuBancoMovimentacao)

        If rs.Exec() Then

            If Not rs.EOF Then
                funRetornaMaiorData = rs("dtAlteracao")
            End If

            rs = Nothing

        End If

    End Function

    ''' <summary>
    ''' idTipo of the occurrence at exactly pardtAlteracao, returned as text; empty when no row
    ''' matches.
    ''' </summary>
    Private Function funRetornaIdTipo(ByVal parIDNaturezaReceita As Integer, ByVal pardtAlteracao As Date) As String

        Dim SQL As String = "SELECT idTipo FROM PPANaturezaReceitaOcorrencia"
        Dim rs As New RecordSetFinanceira

        funRetornaIdTipo = ""
        SQL = SQL + " WHERE idNaturezaReceita = " & Val(parIDNaturezaReceita)
        SQL = SQL + "   AND dtAlteracao = " & funSQLAjustaData(pardtAlteracao)

        rs.setSQL(SQL, enuBancoFinanceira.enuBancoMovimentacao)
        If rs.Exec() Then
            If Not rs.EOF Then
                funRetornaIdTipo = rs("idTipo")
            End If
            rs = Nothing
        End If
    End Function

    ''' <summary>
    ''' Enables the origin controls according to parHabilita. From 2016, a new nature defaults to
    ''' origin 0 when licensed and 1 otherwise, and licensed bases always lock the origin combo.
    ''' </summary>
    Private Sub subConfigOrigem(ByVal parHabilita As Boolean)

        glfOrigemNatureza.Enabled = parHabilita
        glfLblOrigem.Enabled = parHabilita

        If glbExercicio >= 2016 Then
            If glfServicosDB.Item("idNaturezaReceita").AsInteger = 0 Then
                sugPosicionaCombo(glfOrigemNatureza, If(glfLicencaUsoCliente, 0, 1))
            End If

            If glfLicencaUsoCliente Then
                glfOrigemNatureza.Enabled = False
                glfLblOrigem.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Skips CriptoGlobal.ValidacaoIntegridade for an existing occurrence from 2016 on, on a
    ''' licensed base with a bound form; every other case must pass it. dtAuditoria is stamped with
    ''' Now only when this point is reached.
    ''' </summary>
    Private Function objIContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        Dim gclObjetoCripto As New CriptoGlobal
        gclObjetoCripto.Inicializar(enuCriptoTabela.NaturezaReceitaOcorrencia)

        If glfServicosDB.Item("idNaturezaReceitaOcorrencia").AsInteger > 0 And Year(glfServicosDB.Item("dtAlteracao").AsDate) >= 2016 And glfLicencaUsoCliente And glfObjetosVinculados.Count > 0 Then
            ' ok
        ElseIf Not gclObjetoCripto.ValidacaoIntegridade(parMensagemErro) Then
            Return False
        End If

        glfServicosDB.Item("dtAuditoria").AsDate = Now()

        Return True
    End Function

    ''' <summary>
    ''' Created once and reused by later deletes on the same instance.
    ''' </summary>
    Private Sub subInicializaContainerOrigem()
        If glfNaturezaOrigem Is Nothing Then
            glfNaturezaOrigem = New clsContainerDB
            glfNaturezaOrigem.Inicializar("PPANaturezaReceitaOcorrenciaOrigem", enuBancoFinanceira.enuBancoMovimentacao, tpObjetoTela.AbaItem)
            glfNaturezaOrigem.CamposChave = "idNaturezaReceitaOcorrencia"
        End If
    End Sub

    Public Property AtualizaDados As Boolean
        Get
            Return glfAtualizaDados
        End Get
        Set(parValue As Boolean)
            glfAtualizaDados = parValue

        End Set
    End Property

    Public WriteOnly Property NivelAssinatura As String
        Set(parNivelAssinatura As String)
            glfNivelAssinatura = parNivelAssinatura
        End Set
    End Property

    ''' <summary>
    ''' Situation of the latest occurrence dated at or before pardtAlteracao, which includes the
    ''' occurrence at that date itself; Indefinida when none exists or the query fails.
    ''' </summary>
    Private Function funBuscaSituacaoAnterior(ByVal parIdNatureza As Integer,
                                             ByVal pardtAlteracao As Date) As enuSituacaoNaturezaReceita

        Dim SQL As String = "SELECT TOP 1 idSituacao " &
                            "  FROM PPANaturezaReceitaOcorrencia " &
                            " WHERE idNaturezaReceita = " & parIdNatureza &
                            "   AND dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) &
                            " ORDER BY dtAlteracao DESC "
        Dim rs As New RecordSetFinanceira

        funBuscaSituacaoAnterior = enuSituacaoNaturezaReceita.enuSNRIndefinida
        If rs.ExecSQL(SQL, enuBancoFinanceira.enuBancoMovimentacao) Then
            If Not rs.EOF Then
                funBuscaSituacaoAnterior = CInt(rs("idSituacao"))
            End If
            rs = Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup as funBuscaSituacaoAnterior, applied to idTipo, with Indefinida as the fallback.
    ''' </summary>
    Private Function funBuscaTipoAnterior(ByVal parIdNatureza As Integer,
                                          ByVal pardtAlteracao As Date) As enuTipoNaturezaReceita

        Dim SQL As String = "SELECT TOP 1 idTipo " &
                            "  FROM PPANaturezaReceitaOcorrencia " &
                            " WHERE idNaturezaReceita = " & parIdNatureza &
                            "   AND dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) &
                            " ORDER BY dtAlteracao DESC "
        Dim rs As New RecordSetFinanceira

        funBuscaTipoAnterior = enuTipoNaturezaReceita.enuTNRIndefinida
        If rs.ExecSQL(SQL, enuBancoFinanceira.enuBancoMovimentacao) Then
            If Not rs.EOF Then
                funBuscaTipoAnterior = CInt(rs("idTipo"))
            End If
            rs = Nothing
        End If
    End Function

    ' Objetivo: Desativa vigência futura ao reativar uma vigência
    Private Function funDesativaVigenciaPosterior() As Boolean

        ' The target year is glbExercicio + 1 when this occurrence is from 2016 on, otherwise
        ' 2016. If any nature already has an occurrence in that year and this one has none, a
        ' deactivated copy of the current row with id 0, dated 1 January of the target year, is
        ' saved through a fresh clsNaturezaRecOcor. Example: glbExercicio 2024 and other natures
        ' already in 2025 produce a deactivated 2025 copy. A failed first query returns False.
        Dim objNatVigencia As New clsObjBancoDados()
        Dim objNaturezaReceita As New clsNaturezaRecOcor()
        Dim rst As New SULibrary.clsContainer()

        ' Pesquisa se existe vigência futura
        Dim SQL As String = "SELECT TOP 1 1 " &
                                    "  FROM PPANaturezaReceitaOcorrencia " &
                                    " WHERE YEAR(dtAlteracao) = " & If(Year(CDate(glfServicosDB.Item("dtAlteracao").AsDate)) >= 2016, glbExercicio + 1, 2016)

        Dim mensagem As String = ""

        ' The first query checks for any occurrence of any nature in the target year.
        If rst.LoadFromSQL(SQL, glbDataBasePAODBC, tpBusca.dbgGravacao, False) Then

            If Not rst.EOF Then
                SQL = "SELECT TOP 1 1 " &
                      "  FROM PPANaturezaReceitaOcorrencia " &
                      " WHERE idNaturezaReceita = " & CInt(glfServicosDB.Item("idNaturezaReceita").AsInteger) &
                      "   AND YEAR(dtAlteracao) = " & If(Year(CDate(glfServicosDB.Item("dtAlteracao").AsDate)) >= 2016, glbExercicio + 1, 2016)

                If Not rst.LoadFromSQL(SQL, glbDataBasePAODBC, tpBusca.dbgGravacao, False) Then
                    Return False
                End If

                ' This nature has no occurrence there yet, so the deactivated copy is written; a
                ' failed save returns False.
                If rst.EOF Then
                    Call objNatVigencia.Inicializar(objNaturezaReceita, enuBancoFinanceira.enuBancoMovimentacao)
                    Call objNatVigencia.Dados.LoadFromContainer(glfServicosDB.Data, "", False)
                    objNaturezaReceita.NivelAssinatura = glfNivelAssinatura
                    objNatVigencia.Dados.FieldByName("idNaturezaReceitaOcorrencia").AsInteger = 0
                    objNatVigencia.Dados.FieldByName("idSituacao").AsInteger = enuSituacaoNaturezaReceita.enuSNRDesativada
                    If Year(CDate(glfServicosDB.Item("dtAlteracao").AsDate)) >= 2016 Then
                        objNatVigencia.Dados.FieldByName("dtAlteracao").AsDate = CDate("01/01/" & glbExercicio + 1)
                    Else
                        objNatVigencia.Dados.FieldByName("dtAlteracao").AsDate = CDate("01/01/2016")
                    End If

                    mensagem = ""
                    If Not objNatVigencia.Grava(False, mensagem) Then
                        If mensagem <> "" Then
                            supSMsgBox(mensagem, tpDialogo.dlgExclama)
                            Exit Function
                        Else
                            Exit Function
                        End If
                    End If
                End If
            End If
            Return True
        End If

        objNatVigencia = Nothing
        objNaturezaReceita = Nothing
        rst = Nothing

    End Function

    ' Objetivo: Seta o valor para o checkBox
    Private Sub subCarregaCampoCheck(ByVal parNomeCampo As String)

        ' Acts only when the control is bound; S maps to checked (1) and anything else to 0.
        If Not glfObjetosVinculados.Objeto(parNomeCampo) Is Nothing Then
            Select Case parNomeCampo
                Case PPANaturezaReceitaOcorrencia.idExportaNaturezaEntidade
                    glfExportaNaturezaEntidade.Value = If(glfServicosDB.Item(parNomeCampo).AsString = "S", 1, 0)
            End Select
        End If


    End Sub

    ''' <summary>
    ''' Refuses the delete when FC_PPANaturezaReceita for glbExercicio - 1 returns this nature, with
    ''' a message chosen by whether idSituacao is 0. It returns True only when no row comes back; a
    ''' failed query also yields False, without a message.
    ''' </summary>
    Private Function funPermiteExclusaoVigencia() As Boolean

        Dim wrsRs As New SULibrary.clsContainer()
        Dim SQL As String = "SELECT dtAlteracao " &
                              "  FROM FC_PPANaturezaReceita(" & glbExercicio - 1 & ") " &
                              " WHERE idNaturezaReceita = " & CInt(glfServicosDB.Item("idNaturezaReceita").AsInteger)

        If wrsRs.LoadFromSQL(SQL, glbDataBasePAODBC, tpBusca.dbgGravacao, False) Then
            If Not wrsRs.EOF Then
                If CInt(glfServicosDB.Item("idSituacao").AsInteger) = 0 Then
                    supSMsgBox(supFormataString("Não é permitido realizar a exclusão dessa vigência, pois existe vigência anterior ({0}) com a situação 'Ativada'." &
                                                 vbNewLine & vbNewLine &
                                                 "Caso seja realmente necessário realizar a exclusão dessa vigência, opte pela Desativação da mesma, pois dessa forma mantem-se a integridade entre as informações de múltiplos exercícios.", CStr(wrsRs.FieldByName("dtAlteracao").AsDate)), tpDialogo.dlgExclama)
                Else
                    supSMsgBox(supFormataString("Não é permitido realizar a exclusão dessa vigência, pois existe vigência anterior ({0}) com a situação 'Ativada'." &
                                                 vbNewLine & vbNewLine &
                                                 "Caso seja realmente necessário realizar a exclusão dessa vigência, é necessário desativar a vigência anterior ({0}) objetivando que a mesma não tenha interferência para o exercício atual.", CStr(wrsRs.FieldByName("dtAlteracao").AsDate)), tpDialogo.dlgExclama)
                End If
            Else
                Return True
            End If
        End If

        wrsRs = Nothing

    End Function

    ' Objetivo: verifica se os relacionamentos com o SIOPS das naturezas de receitas pais ou analíticas desta natureza de receita devem ser criados
    Private Sub RelacionaNaturezaReceitaComSIOPS()

        ' Unlike SIOPE, SIOPS always uses BaseOrigem and is dated by funRetDataVigencia. Nothing
        ' happens unless initialization succeeds and an occurrence is registered. Then the nature,
        ' its parent, the A/S letter from TipoNatureza and whether idSituacao equals enuSNRAtivada
        ' are passed on.
        Dim objNaturezaReceitaSIOPS As New NaturezaReceitaSiopsSRV()

        ' Inicializa o objeto de processamento dos relacionamentos entre naturezas e SIOPS
        If objNaturezaReceitaSIOPS.Inicializar(funRetDataVigencia(), enuOrigemNatureza.Siops, enuTipoRelacionamento.BaseOrigem, False) Then

            If objNaturezaReceitaSIOPS.ExisteOcorrenciaCadastrada() Then

                ' Trata o relacionamento da natureza e de sua pai com SIOPS
                objNaturezaReceitaSIOPS.TrataRelacionamento(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger, funRetornaNaturezaPai(glfServicosDB.Data.FieldByName("idNaturezaReceita").AsInteger), TipoNatureza(), glfServicosDB.Item("idSituacao").AsInteger = enuSituacaoNaturezaReceita.enuSNRAtivada)

            End If

        End If

    End Sub

    ' Objetivo: retorna a letra para pesquisar na natureza [cdNaturezaReceita] a natureza pai ou analítica
    Private Function TipoNatureza() As String

        ' Natureza analítica
        If glfServicosDB.Data.FieldByName("idTipo").AsInteger = 0 Then
            Return "A"
        Else
            Return "S"
        End If

    End Function

    ''' <summary>
    ''' Runs Class_Initialize_VB6 after the base constructor, so every instance, including the one
    ''' funDesativaVigenciaPosterior creates, starts with its vigência binding and license flag.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

End Class
