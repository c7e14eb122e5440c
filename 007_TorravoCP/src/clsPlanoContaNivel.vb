' Keeps the levels of the account-code mask for one chart-of-accounts validity period and serves
' them to an editable grid through the IContainerObjeto contract. The constructor creates the DB
' service, the grid data and the linked-object holder, then binds glfDados to the service's record
' set and loads a default set of levels, using the system cache when it has one. Inicializar must
' run before the grid is used: it points the service at PPAPlanoContaNivel, sets the key and id
' generation, and sets up columns whose validators call back into this instance. CarregaRegistro
' fills glfDados and copies it, or the defaults, into the grid, and ValidarDados checks each grid
' row. DepoisGravar then rewrites the level codes of every account of the period, each pass inside
' its own transaction.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public Class clsPlanoContaNivel
    Implements IContainerObjeto

    'VARIAVEL PARA O RECORDSET. Nome pode ser alterado
    Private glfDados As clsContainer
    ''' <summary>
    ''' Its Data container is the same object as glfDados, and its current row supplies the
    ''' idPlanoContaVigencia that both account rewrite routines filter on.
    ''' </summary>
    Private glfServicosDB As clsContainerDB
    ''' <summary>
    ''' Grid-side copy of the rows; validators, save hooks and mask building read and write its
    ''' current row, not glfDados.
    ''' </summary>
    Private glfDataView As clsGridData
    Private glfObjetosVinculados As clsObjetosVinculados
    ''' <summary>
    ''' Default level rows (nrNivel up to 7) shared through clsCacheSistema, so when the cache
    ''' already holds them this instance reuses that container instead of querying again.
    ''' </summary>
    Private glfPlanoContaNivelPadrao As clsContainer
    ''' <summary>
    ''' When True, CarregaRegistro selects with the no-lock service variant.
    ''' </summary>
    Private glfNoLock As Boolean = False
    ''' <summary>
    ''' Set through habilitaCampoData; only when True does an empty selection fall back to the
    ''' default levels.
    ''' </summary>
    Private glfHabilitaCampoData As Boolean


    ''' <summary>
    ''' Cuts cdNivelContabil of every account in the current period to the length of the greatest
    ''' mascaraAteNivel, saving each account in one transaction. Returns True when that length is
    ''' zero or every save succeeds, and False when a query fails or after a rollback on error.
    ''' Example: if MAX gives "9.99.999" (8 characters), "1.01.001.0001" becomes "1.01.001".
    ''' </summary>
    Private Function funAjustaTamanhoNivelPlanoConta() As Boolean


        Dim lclrsPesquisa As New RecordSetFinanceira
        Dim lclSQL As String = ""
        Dim lclnrTamanho As Short
        Dim lclcontainer As New clsContainer
        Dim lclobjBancoDados As New clsObjBancoDados
        Dim lclPlanoConta As New clsPlanoConta
        Dim lclProgresso As clsProgresso
        Dim lclQdadeContaContabil As Short
        Dim lclAux As String = ""

        On Error GoTo L1

        'OBTEM O TAMANHO ATUAL DA MASCARA DE PLANO DE CONTA
        lclSQL = "         SELECT LEN(MAX(mascaraAteNivel)) AS nrTamanhoMascara "
        lclSQL = lclSQL & "  FROM PPAPlanoContaNivel"

        ' MAX compares the masks as strings, and LEN then measures the chosen one; the period is
        ' that of the current row of glfServicosDB.Data.
        lclSQL = lclSQL & " WHERE idPlanoContaVigencia = " & glfServicosDB.Data.FieldByName("idPlanoContaVigencia").AsInteger

        lclrsPesquisa.setSQL(lclSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuPPA)

        ' abre o CURSOR
        If Not lclrsPesquisa.Exec Then Exit Function

        ' If no row comes back, lclnrTamanho stays 0 and the rewrite below is skipped.
        If Not lclrsPesquisa.snapShot.EOF Then
            lclnrTamanho = lclrsPesquisa("nrTamanhoMascara")
        End If
        lclrsPesquisa = Nothing

        ' A zero length means nothing to cut, so the function returns True without opening a
        ' transaction.
        If lclnrTamanho > 0 Then

            lclSQL = ""
            lclSQL = lclSQL & "SELECT PCO.* "
            lclSQL = lclSQL & "       ,PC.* "
            lclSQL = lclSQL & "  FROM DATAVIEW_CONTA_CONTABIL PCO "
            ' glbPrefixoPPA qualifies the PPA database name so the plan table can be joined from
            ' the movement connection.
            lclSQL = lclSQL & "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC "
            lclSQL = lclSQL & "    ON PC.cdContaContabil = PCO.cdContaContabil "
            lclSQL = lclSQL & " where PCO.idPlanoContaVigencia = " & glfServicosDB.Data.FieldByName("idPlanoContaVigencia").AsInteger
            ' A load failure jumps to L2, skipping rollback and the progress window because
            ' neither has started; the result stays False.
            If Not lclcontainer.LoadFromSQL(lclSQL, glbDatabaseMvtoODBC, 0, False) Then
                GoTo L2
            End If

            ' Every account rewrite shares this transaction; L1 rolls it back when a save fails or
            ' an error is raised.
            sugBeginTrans()

            lclProgresso = New clsProgresso
            lclProgresso.TipoImagem = enuImagemProgresso.enuImgSistema

            lclQdadeContaContabil = lclcontainer.Count

            lclProgresso.ValorMaximo = 100
            lclProgresso.Titulo = "Aguarde"
            lclProgresso.BarraProgressoVisivel = True
            lclProgresso.BotaoCancela = False
            lclProgresso.Mensagem(1) = "Ajustando Plano de Contas"
            lclProgresso.Valor = 0
            lclProgresso.MostraJanela()

            While Not lclcontainer.EOF

                ' Percentage of rows done, e.g. row 3 of 12 gives 300 / 12 = 25, and the last row
                ' gives 100.
                lclProgresso.Valor = (lclcontainer.Index * 100) / lclQdadeContaContabil
                ' Yields to the message loop so the progress window can repaint during the long
                ' loop.
                VB6Methods.DoEvents6()
                ' The DB object is bound to the plan-of-accounts class on the first row only and
                ' reused for the rest.
                If lclcontainer.Index = 1 Then
                    lclobjBancoDados.inicializar(lclPlanoConta, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuPPA)
                End If
                ' Both the generic DB object and the plan object's own record take the current
                ' joined row before the level code is changed.
                lclobjBancoDados.Dados.LoadRecordFromContainer(lclcontainer)
                lclPlanoConta.OcorrenciaObjBD.Dados.LoadRecordFromContainer(lclcontainer)

                ' Left keeps the first lclnrTamanho characters; with 8, "1.01.001.0001" gives
                ' "1.01.001", and shorter codes pass unchanged.
                lclobjBancoDados.Dados.FieldByName("cdNivelContabil").AsString = Left(lclcontainer.FieldByName("cdNivelContabil").AsString, lclnrTamanho)
                lclAux = ""
                ' Grava puts a message in lclAux on failure; a blank message rolls back silently,
                ' otherwise the user sees it first.
                If Not lclobjBancoDados.Grava(False, lclAux) Then
                    If lclAux = "" Then GoTo L1
                    Call supSMsgBox(lclAux, vbExclamation)
                    GoTo L1
                End If
                ' The working record on both objects is removed and a new one inserted before the
                ' next row is loaded into it.
                lclobjBancoDados.Dados.Delete()
                lclPlanoConta.OcorrenciaObjBD.Dados.Delete()
                lclobjBancoDados.Dados.Insert()
                lclPlanoConta.OcorrenciaObjBD.Dados.Insert()
                lclcontainer.MoveNext()
            End While

            sugCommitTrans()
            lclProgresso.EscondeJanela()
            lclProgresso = Nothing

        End If
        ' Success skips the L1 error block; L2 releases the local objects on every path except the
        ' early Exit Function.
        funAjustaTamanhoNivelPlanoConta = True
        GoTo L2

L1:

        ' glbInTransacao keeps the rollback from running when the error came before sugBeginTrans.
        If glbInTransacao Then sugRollback()
        lclProgresso.EscondeJanela()
        lclProgresso = Nothing
L2:
        lclcontainer = Nothing
        lclobjBancoDados = Nothing
        lclPlanoConta = Nothing


    End Function

    ''' <summary>
    ''' Runs from the constructor once glfServicosDB exists, so glfDados becomes the service's Data
    ''' and later selections appear there.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        glfDados = glfServicosDB.Data

        Call subCarregaPlanoContaNivelPadrao()

    End Sub

    ''' <summary>
    ''' On a cache hit glfPlanoContaNivelPadrao is filled straight from the cache. On a miss it
    ''' queries distinct level definitions up to level 7 across all periods and stores the container
    ''' under the class and method names for later instances.
    ''' </summary>
    Private Sub subCarregaPlanoContaNivelPadrao()

        Dim lclClasseNome As String = "clsPlanoContaNivel"

        If Not clsCacheSistema.TryGetValor(lclClasseNome, NameOf(subCarregaPlanoContaNivelPadrao), glfPlanoContaNivelPadrao) Then

            glfPlanoContaNivelPadrao = New clsContainer

            CarregaSQL_PA("SELECT DISTINCT nrNivel, dsNivel, tipoMascara, tamanhoMascara, ehMascaraLegal, mascaraNivel, mascaraAteNivel FROM PPAPlanoContaNivel WHERE " &
                          " nrNivel <= 7", glfPlanoContaNivelPadrao, False)
            clsCacheSistema.GuardaValor("clsPlanoContaNivel", "subCarregaPlanoContaNivelPadrao", glfPlanoContaNivelPadrao)

        End If

    End Sub

    ''' <summary>
    ''' Write-only switch read by CarregaRegistro to decide whether an empty selection shows the
    ''' default levels.
    ''' </summary>
    Public WriteOnly Property habilitaCampoData() As Boolean
        Set(value As Boolean)

            glfHabilitaCampoData = value

        End Set
    End Property

    ''' <summary>
    ''' No required-field check here; the per-row checks live in ValidarDados.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        Return True
    End Function

    ReadOnly Property IContainerObjeto_DataView() As clsGridData Implements IContainerObjeto.DataView
        Get
            IContainerObjeto_DataView = glfDataView
        End Get
    End Property

    ReadOnly Property IContainerObjeto_Container() As clsContainer Implements IContainerObjeto.Container
        Get
            IContainerObjeto_Container = glfDados
        End Get
    End Property

    ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            IContainerObjeto_ServicoDB = glfServicosDB
        End Get
    End Property

    Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            Return glfObjetosVinculados
        End Get
    End Property

    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(ByVal value As Boolean)
            glfNoLock = value
        End Set
    End Property

    ''' <summary>
    ''' Must run before grid use: CarregaColunasContainer builds the columns from
    ''' glfServicosDB.Data, so the table has to be set first. Setting subValidateCell and
    ''' subDepoisInserir to Me lets the grid call back into this instance; the public
    ''' subValidateCell methods cover dsNivel, tamanhoMascara and tipoMascara.
    ''' </summary>
    Private Sub IContainerObjeto_inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar

        glfServicosDB.inicializar("PPAPlanoContaNivel", parDataBase, TipoParametro.enuApresentacaoConsulta)
        glfServicosDB.CamposChave = "idPlanoContaNivel"
        glfServicosDB.GeraId = True

        ' StatementDB gerado SOMENTE NA INICIALIZACAO
        glfDataView.CarregaColunasContainer(glfServicosDB.Data)

        'Configura as colunas do dataview


        glfDataView.ColunaPorNome("nrNivel").Titulo = "Nível"
        glfDataView.ColunaPorNome("nrNivel").AlinhamentoTitulo = SUGridAlignment.enuRight
        glfDataView.ColunaPorNome("nrNivel").AlinhamentoConteudo = SUGridAlignment.enuRight
        glfDataView.ColunaPorNome("nrNivel").Mascara = "##"
        ' The grid assigns level numbers itself, and users can't edit them.
        glfDataView.ColunaPorNome("nrNivel").AutoIncrement = True
        glfDataView.ColunaPorNome("nrNivel").Editavel = False

        glfDataView.ColunaPorNome("dsNivel").Titulo = "Descrição"
        glfDataView.ColunaPorNome("dsNivel").AlinhamentoTitulo = SUGridAlignment.enuLeft
        glfDataView.ColunaPorNome("dsNivel").AlinhamentoConteudo = SUGridAlignment.enuLeft
        glfDataView.ColunaPorNome("dsNivel").Tamanho = 60
        glfDataView.ColunaPorNome("dsNivel").Mascara = ""
        glfDataView.ColunaPorNome("dsNivel").Editavel = True
        glfDataView.ColunaPorNome("dsNivel").ClearItensCombo()
        glfDataView.ColunaPorNome("dsNivel").Obrigatorio = True
        glfDataView.ColunaPorNome("dsNivel").SaiVazio = False
        ' Description edits pass through subValidateCelldsNivel, which locks them on legal levels.
        glfDataView.ColunaPorNome("dsNivel").subValidateCell = Me

        glfDataView.ColunaPorNome("tamanhoMascara").SaiVazio = False
        glfDataView.ColunaPorNome("tamanhoMascara").SaiZerado = False

        glfDataView.ColunaPorNome("tipoMascara").ColumnType = enuGridColumnType.scells_COMBOBOX
        glfDataView.ColunaPorNome("tipoMascara").Titulo = "Tipo da Máscara"
        glfDataView.ColunaPorNome("tipoMascara").Tamanho = 15
        ' Only the numeric mask type is offered; funMontaMascaraNivel fills the mask with "9" in
        ' any case.
        glfDataView.ColunaPorNome("tipoMascara").AddItemCombo("1", "Numérico")
        glfDataView.ColunaPorNome("tipoMascara").Editavel = True
        glfDataView.ColunaPorNome("tipoMascara").subValidateCell = Me
        glfDataView.ColunaPorNome("TipoMascara").AlinhamentoTitulo = SUGridAlignment.enuLeft
        glfDataView.ColunaPorNome("TipoMascara").AlinhamentoConteudo = SUGridAlignment.enuLeft

        glfDataView.ColunaPorNome("ehMascaraLegal").ColumnType = enuGridColumnType.scells_COMBOBOX
        glfDataView.ColunaPorNome("ehMascaraLegal").Titulo = "Másc. Legal"
        glfDataView.ColunaPorNome("ehMascaraLegal").Tamanho = 11
        glfDataView.ColunaPorNome("ehMascaraLegal").AddItemCombo("S", "Sim")
        glfDataView.ColunaPorNome("ehMascaraLegal").AddItemCombo("N", "Não")
        glfDataView.ColunaPorNome("ehMascaraLegal").Editavel = True
        glfDataView.ColunaPorNome("ehMascaraLegal").AlinhamentoTitulo = SUGridAlignment.enuCenter
        glfDataView.ColunaPorNome("ehMascaraLegal").AlinhamentoConteudo = SUGridAlignment.enuCenter

        ' With this licence check true the legal-mask column is hidden, yet its value still locks
        ' description and size edits.
        If fugLicencaUsoCliente() Then
            glfDataView.ColunaPorNome("ehMascaraLegal").Visivel = False
        End If

        glfDataView.ColunaPorNome("tamanhoMascara").Titulo = "Tamanho"
        glfDataView.ColunaPorNome("tamanhoMascara").Mascara = "##"
        glfDataView.ColunaPorNome("tamanhoMascara").Editavel = True
        glfDataView.ColunaPorNome("tamanhoMascara").subValidateCell = Me
        glfDataView.ColunaPorNome("tamanhoMascara").Obrigatorio = True
        glfDataView.ColunaPorNome("tamanhoMascara").SaiVazio = False
        glfDataView.ColunaPorNome("tamanhoMascara").SaiZerado = False
        glfDataView.ColunaPorNome("tamanhoMascara").AlinhamentoTitulo = SUGridAlignment.enuRight
        glfDataView.ColunaPorNome("tamanhoMascara").AlinhamentoConteudo = SUGridAlignment.enuRight

        glfDataView.ColunaPorNome("mascaraNivel").Titulo = "Máscara do Nível"
        glfDataView.ColunaPorNome("mascaraNivel").Visivel = True
        glfDataView.ColunaPorNome("mascaraNivel").Editavel = False
        glfDataView.ColunaPorNome("mascaraNivel").AlinhamentoTitulo = SUGridAlignment.enuLeft
        glfDataView.ColunaPorNome("mascaraNivel").AlinhamentoConteudo = SUGridAlignment.enuLeft

        ' Hidden, but its greatest value sets the cut length in funAjustaTamanhoNivelPlanoConta.
        glfDataView.ColunaPorNome("mascaraAteNivel").Visivel = False

        glfDataView.ColunaPorNome("idPlanoContaNivel").Visivel = False
        glfDataView.ColunaPorNome("idPlanoContaVigencia").Visivel = False

        glfDataView.subDepoisInserir = Me

    End Sub


    ''' <summary>
    ''' Rejects a new description on a row marked legal ("S"); typing the same text again is
    ''' accepted. True accepts the edit.
    ''' </summary>
    Public Function subValidateCelldsNivel(parValue As String) As Boolean

        subValidateCelldsNivel = False

        If glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "S" AndAlso
            glfDataView.Dados.FieldByName("dsNivel").AsString <> parValue Then
            Call supSMsgBox("Não é permitido alterar a descrição do nível para níveis legais!", vbInformation)
        Else
            subValidateCelldsNivel = True
        End If
    End Function

    ''' <summary>
    ''' Accepts sizes 1 to 10, and on a legal row only the current size. On acceptance it stores the
    ''' size and rebuilds mascaraNivel, e.g. 3 gives "999".
    ''' </summary>
    Public Function subValidateCelltamanhoMascara(parValue As String) As Boolean

        subValidateCelltamanhoMascara = False

        If CShort(parValue) <= 0 Or CShort(parValue) > 10 Then
            Call supSMsgBox("Informe um valor entre 1 e 10 para o tamanho!", vbInformation)
        ElseIf glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "S" AndAlso
               glfDataView.Dados.FieldByName("TamanhoMascara").AsInteger <> CShort(parValue) Then
            Call supSMsgBox("Não é permitido alterar o tamanho do nível para níveis legais!", vbInformation)
        Else

            glfDataView.Dados.FieldByName("TamanhoMascara").AsInteger = CShort(parValue)
            glfDataView.Dados.FieldByName("mascaraNivel").AsString = funMontaMascaraNivel()
            subValidateCelltamanhoMascara = True

        End If
    End Function

    ''' <summary>
    ''' Stores the chosen type and rebuilds mascaraNivel; this validator has no reject path.
    ''' </summary>
    Public Function subValidateCelltipoMascara(parValue As String) As Boolean

        glfDataView.Dados.FieldByName("tipoMascara").AsInteger = CShort(parValue)
        glfDataView.Dados.FieldByName("mascaraNivel").AsString = funMontaMascaraNivel()
        subValidateCelltipoMascara = True

    End Function

    ''' <summary>
    ''' Moves focus to the grid linked under the field name; nothing happens when none is
    ''' registered.
    ''' </summary>
    Private Sub subSetaFocoVinculado(ByVal parNomeCampo As String)
        Dim lclObjeto As SUControls.SUGrid
        lclObjeto = glfObjetosVinculados.Objeto(parNomeCampo)
        If Not lclObjeto Is Nothing Then
            Call subVoltaCampo(lclObjeto)
        End If
    End Sub

    ''' <summary>
    ''' Blocks deletion when funExistemRegistrosFilhosPlanoConta finds accounts using the grid row's
    ''' level in the current period; despite its name, lclnrTamanho holds "free to delete".
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean _
        Implements IContainerObjeto.ValidarDadosExclusao


        Dim lclnrTamanho As Boolean = Not funExistemRegistrosFilhosPlanoConta(
            glfDataView.Dados.FieldByName("nrNivel").AsInteger, glfDados.FieldByName("idPlanoContaVigencia").AsInteger)

        If Not lclnrTamanho Then
            parMensagemRetorno = "O registro já está sendo utilizado na tabela de Plano de Contas e não pode ser excluído!"
        Else
            IContainerObjeto_ValidarDadosExclusao = True
        End If



    End Function


    ''' <summary>
    ''' Walks every grid row from the first and stops at the first one with a blank description or a
    ''' zero mask size. It focuses that column and puts the row's Index in the message;
    ''' parCancelarGravacao is not read.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDados(parCancelarGravacao As Boolean,
                                                   ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        IContainerObjeto_ValidarDados = False


        'INICIO DO MOVIMENTO

        glfDataView.Dados.MoveFirst()

        While Not glfDataView.Dados.EOF

            If Trim(glfDataView.Dados.FieldByName("dsNivel").AsString) = "" Then
                Call subSetaFocoVinculado("dsNivel")
                parMsgRetorno = "Informe uma descrição para o nível na linha " & glfDataView.Dados.Index & "!"
                Exit Function
            End If

            If glfDataView.Dados.FieldByName("tamanhomascara").AsInteger = 0 Then
                Call subSetaFocoVinculado("tamanhomascara")
                parMsgRetorno = "Informe um tamanho para a máscara na linha " & glfDataView.Dados.Index & "!"
                Exit Function
            End If

            glfDataView.Dados.MoveNext()
        End While

        IContainerObjeto_ValidarDados = True

    End Function

    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        Return True
    End Function
    ''' <summary>
    ''' For each grid row whose idPlanoContaVigencia is 0, appends that row's mask to every
    ''' account's level code, and the first failure returns False. Example: two such rows run the
    ''' whole account loop twice, in two separate transactions. When no row was appended, the cut
    ''' routine runs instead.
    ''' </summary>
    Private Function IContainerObjeto_DepoisGravar(parValidarDados As Boolean,
                                                   ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar

        Dim lclAtualizou As Boolean

        glfDataView.Dados.MoveFirst()

        While Not glfDataView.Dados.EOF

            If glfDataView.Dados.FieldByName("idPlanoContaVigencia").AsInteger = 0 Then

                If funAjustaNivelCadastroPlanoConta(glfDataView.Dados.FieldByName("mascaraNivel").AsString) Then
                    lclAtualizou = True
                Else
                    GoTo L1
                End If

            End If
            glfDataView.Dados.MoveNext()
        End While

        ' OrElse runs the cut only when nothing was appended; the result is True when either path
        ' succeeded.
        If lclAtualizou OrElse funAjustaTamanhoNivelPlanoConta() Then IContainerObjeto_DepoisGravar = True
L1:
    End Function

    ''' <summary>
    ''' Picks the locking variant from NoLock, selects with parWhere into glfDados, then replaces
    ''' the grid rows. The return value is the selection's result, and the grid is refilled either
    ''' way.
    ''' </summary>
    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean _
        Implements IContainerObjeto.CarregaRegistro

        If glfNoLock Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        IContainerObjeto_CarregaRegistro = glfServicosDB.Selecionar(parWhere, "")

        'limpa o datasource anterior
        glfDataView.Dados.DeleteAll()

        ' With an empty selection and habilitaCampoData set, the cached default levels are offered
        ' instead, so a new period starts with levels up to 7.
        If glfDados.EOF And glfHabilitaCampoData Then
            glfDataView.Dados.LoadFromContainer(glfPlanoContaNivelPadrao, "", False)
        Else
            'carrega do novo
            glfDataView.Dados.LoadFromContainer(glfDados, "", False)
        End If

        'ATUALIZA O GRID (SE APLICAVEL)
        If Not glfDataView.Grid Is Nothing Then
            glfDataView.Atualiza()
        End If

    End Function

    ''' <summary>
    ''' Empties the grid and refreshes it; no result is assigned.
    ''' </summary>
    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
        'limpa o datasource
        glfDataView.Dados.DeleteAll()

        'ATUALIZA O GRID (SE APLICAVEL)
        glfDataView.Atualiza()

    End Function

    ''' <summary>
    ''' Deletes the PPAPlanoContaNivel rows matching parWhere through funExcluiRegistros.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(parWhere As String,
                                             ByRef parMensagemRetorno As String) As Boolean _
        Implements IContainerObjeto.Exclui

        'PODE SER ALTERADO. Nome da tabela no banco de dados
        IContainerObjeto_Exclui = funExcluiRegistros(parWhere, "PPAPlanoContaNivel")

    End Function

    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        Return True
    End Function

    ''' <summary>
    ''' After-insert hook set in Inicializar; a new row with no value gets ehMascaraLegal "N", so
    ''' the legal-level locks do not apply to it.
    ''' </summary>
    Public Sub trgCfgPlanoContaNivelsubDepoisInserir()

        'Como o ehMascaraLegal é somente para exibição, tem que setar o 'N'
        'na inclusão.
        If glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "" Then
            glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "N"
        End If

    End Sub

    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        Return True
    End Function

    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function

    ''' <summary>
    ''' Releases the service, the grid data and the links; glfDados and the default container are
    ''' left as they are.
    ''' </summary>
    Private Sub IContainerObjeto_finalizar() Implements IContainerObjeto.Finalizar
        glfServicosDB = Nothing
        glfDataView = Nothing
        glfObjetosVinculados = Nothing
    End Sub

    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus

        Return True

    End Function

    ''' <summary>
    ''' Returns tamanhoMascara copies of "9", e.g. size 4 gives "9999"; the type read first does not
    ''' change the result.
    ''' </summary>
    Private Function funMontaMascaraNivel() As String
        Dim lclTipoMascara As Short
        lclTipoMascara = glfDataView.Dados.FieldByName("tipoMascara").AsInteger
        funMontaMascaraNivel = VB6Methods.String6(CShort(glfDataView.Dados.FieldByName("tamanhoMascara").AsInteger), "9")
    End Function

    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados


    End Sub

    'Chamado quando um botao é pressionado (SOMENTE MANUTENCAO)
    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

    End Function

    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function

    ''' <summary>
    ''' Appends "." and the level mask, with 9s turned into 0s, to cdNivelContabil of every account
    ''' in the current period, in one transaction. Example: "1.01" with mask "999" becomes
    ''' "1.01.000". Returns True on full success and False on load failure or after a rollback.
    ''' </summary>
    Private Function funAjustaNivelCadastroPlanoConta(ByVal parNivel As String) As Boolean

        Dim lclSQL As String = ""
        ' Turns the mask into a zero placeholder, e.g. "99" becomes "00", so the new level starts
        ' at zero.
        Dim lclMascara As String = Replace(parNivel, "9", "0")
        Dim lclcontainer As New clsContainer
        Dim lclobjBancoDados As New clsObjBancoDados
        Dim lclPlanoConta As New clsPlanoConta
        Dim lclProgresso As clsProgresso
        Dim lclQdadeContaContabil As Short
        Dim lclAux As String = ""

        On Error GoTo L1

        lclSQL = ""
        lclSQL = lclSQL & "SELECT PCO.* "
        lclSQL = lclSQL & "       ,PC.* "
        lclSQL = lclSQL & "  FROM DATAVIEW_CONTA_CONTABIL PCO "
        lclSQL = lclSQL & "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC "
        lclSQL = lclSQL & "    ON PC.cdContaContabil = PCO.cdContaContabil "
        lclSQL = lclSQL & " where PCO.idPlanoContaVigencia = " & glfServicosDB.Data.FieldByName("idPlanoContaVigencia").AsInteger
        ' A load failure leaves the result False and skips rollback, since no transaction has
        ' begun.
        If Not lclcontainer.LoadFromSQL(lclSQL, glbDatabaseMvtoODBC, 0, False) Then
            GoTo L2
        End If

        sugBeginTrans()

        lclProgresso = New clsProgresso
        lclProgresso.TipoImagem = enuImagemProgresso.enuImgSistema

        lclQdadeContaContabil = lclcontainer.Count

        lclProgresso.ValorMaximo = 100
        lclProgresso.Titulo = "Aguarde"
        lclProgresso.BarraProgressoVisivel = True
        lclProgresso.BotaoCancela = False
        lclProgresso.Mensagem(1) = "Ajustando Plano de Contas"
        lclProgresso.Valor = 0
        lclProgresso.MostraJanela()

        While Not lclcontainer.EOF

            lclProgresso.Valor = (lclcontainer.Index * 100) / lclQdadeContaContabil
            VB6Methods.DoEvents6()
            If lclcontainer.Index = 1 Then
                lclobjBancoDados.inicializar(lclPlanoConta, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuPPA)
            End If
            lclobjBancoDados.Dados.LoadRecordFromContainer(lclcontainer)
            lclPlanoConta.OcorrenciaObjBD.Dados.LoadRecordFromContainer(lclcontainer)

            ' Every account gets the same suffix, whatever its current depth.
            lclobjBancoDados.Dados.FieldByName("cdNivelContabil").AsString = lclcontainer.FieldByName(
                "cdNivelContabil").AsString & "." & lclMascara
            lclAux = ""
            ' A failed save with no message rolls back silently; with a message, the user sees it
            ' first.
            If Not lclobjBancoDados.Grava(False, lclAux) Then
                If lclAux = "" Then GoTo L1
                Call supSMsgBox(lclAux, vbExclamation)
                GoTo L1
            End If
            lclobjBancoDados.Dados.Delete()
            lclPlanoConta.OcorrenciaObjBD.Dados.Delete()
            lclobjBancoDados.Dados.Insert()
            lclPlanoConta.OcorrenciaObjBD.Dados.Insert()
            lclcontainer.MoveNext()
        End While

        sugCommitTrans()
        lclProgresso.EscondeJanela()
        lclProgresso = Nothing

        funAjustaNivelCadastroPlanoConta = True
        GoTo L2

L1:

        ' Rolls back only when a transaction is open, so an error before sugBeginTrans leaves the
        ' database untouched.
        If glbInTransacao Then sugRollback()
        lclProgresso.EscondeJanela()
        lclProgresso = Nothing
L2:
        lclcontainer = Nothing
        lclobjBancoDados = Nothing
        lclPlanoConta = Nothing

    End Function


    ''' <summary>
    ''' The service must exist before Class_Initialize_VB6, which reads glfServicosDB.Data into
    ''' glfDados.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        glfServicosDB = New clsContainerDB
        glfDataView = New clsGridData
        glfObjetosVinculados = New clsObjetosVinculados
        Call Class_Initialize_VB6()

    End Sub
End Class
