' Maintains expense-nature validity periods (table PPANaturezaDespesaVigencia), each owning a set
' of level rows whose mascaraNivel segments, joined with ".", form the code mask for that period.
' Loading a period through IContainerObjeto_CarregaRegistro also loads its levels and caches the
' edit mask and its digit count, which the mask formatting methods then depend on. Saving checks
' the levels, then DepoisGravar rewrites them with cumulative masks and the parent id. Deleting
' removes the levels before the period row. IContainerObjeto_Inicializar must set the table up
' before any load, and AssociaObjetosVinculados must run before Limpa or the LostFocus handlers,
' which read the control fields it fills.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Public Class clsNaturezaDespVigencia
    Implements IContainerObjeto
#Region "Variáveis Globais"
    ''' <summary>
    ''' Alias of glfServicosDB.Data, taken in the constructor; its current row is the period every
    ''' other method reads or writes.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    Private glfServicosDB As New clsContainerDB
    ''' <summary>
    ''' Level database service, bound to glfObjNegNaturezaDespesaNiveis in the constructor;
    ''' DataView.Dados holds the rows edited in the grid, Dados the rows actually written on save.
    ''' </summary>
    Private glfBDNaturezaDespesaNiveis As New clsObjBancoDados
    Private glfObjNegNaturezaDespesaNiveis As New clsNaturezaDespesaNivel
    Private glfObjetosVinculados As New clsObjetosVinculados
    ''' <summary>
    ''' Loads every period whose year is not after the given date's year and leaves the cursor on
    ''' the latest one, e.g. for a 2024 date with periods from 2020 and 2023 the 2023 row is
    ''' current. Levels and mask come from whichever row CarregaRegistro had current when it loaded
    ''' them.
    ''' </summary>
    Public Sub CarregaVigenciaData(ByVal parDtVigencia As String)
        Dim variavelLocalNatVigente As String = ""
        Try
            ' The date goes through funSQLAjustaData before being concatenated into the filter.
            variavelLocalNatVigente = "year(" & PPANaturezaDespesaVigencia.DtReferencia & ") <= YEAR(" & modFuncoesString.funSQLAjustaData(parDtVigencia) & ")"
            IContainerObjeto_CarregaRegistro(variavelLocalNatVigente)
            Me.glfServicosDB.Data.OrderBy(PPANaturezaDespesaVigencia.DtReferencia)
            Me.glfServicosDB.Data.MoveLast()
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the year of the earliest period not after glbExercicio, e.g. exercise 2024 with
    ''' periods 2019 and 2022 gives 2019. After an error the message is shown and the function falls
    ''' through with the Integer default 0.
    ''' </summary>
    Public Function RetornaAnoMenorVigencia() As Integer
        Dim variavelLocalNatMenorVigente As String = ""

        Try
            variavelLocalNatMenorVigente = "year(" & PPANaturezaDespesaVigencia.DtReferencia & ") <= " & glbExercicio
            IContainerObjeto_CarregaRegistro(variavelLocalNatMenorVigente)
            Me.glfServicosDB.Data.OrderBy(PPANaturezaDespesaVigencia.DtReferencia)
            Me.glfServicosDB.Data.MoveFirst()
            Return Year(glfServicosDB.Data.FieldByName("DtReferencia").AsDate)
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
#End Region

#Region "Métodos de Negócio"

    ''' <summary>
    ''' Same conversion CarregaRegistro caches: "9.99" becomes "#.##".
    ''' </summary>
    Public Function funRetornaMascaraEdicao() As String

        funRetornaMascaraEdicao = Replace(funRetornaMascara, "9", "#")

    End Function
    ''' <summary>
    ''' Pads the code to the full digit count, then lays out the cached glfMascaraDespesa over it,
    ''' so a period must be loaded first; before that the mask is "" and the length 0.
    ''' </summary>
    Public Function EditaFormataConteudoMascara(ByVal parcdNaturezaDespesa As String) As String

        Try
            parcdNaturezaDespesa = CompletaConteudoMascara(parcdNaturezaDespesa)
            parcdNaturezaDespesa = supEditaMascara(parcdNaturezaDespesa, Me.glfMascaraDespesa)
            EditaFormataConteudoMascara = parcdNaturezaDespesa
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Strips any dots, then right-pads with zeros up to glfTamanhoMascara, e.g. with a four-digit
    ''' mask "31" becomes "3100". Longer inputs are returned unchanged, not truncated.
    ''' </summary>
    Public Function CompletaConteudoMascara(ByVal parcdNaturezaDespesa As String) As String

        Dim intQuant As Short

        Try
            ' Set first so that an error path still returns the input as given.
            CompletaConteudoMascara = parcdNaturezaDespesa

            ' Only dotted input is treated as masked and passed to supTiraMascara.
            If InStr(1, parcdNaturezaDespesa, ".", CompareMethod.Text) > 0 Then
                parcdNaturezaDespesa = supTiraMascara(parcdNaturezaDespesa, intQuant)
            End If

            If VBLibrary.VB6Methods.Len6(parcdNaturezaDespesa) < Me.glfTamanhoMascara Then
                parcdNaturezaDespesa = parcdNaturezaDespesa + VBLibrary.VB6Methods.String6(Me.glfTamanhoMascara - VBLibrary.VB6Methods.Len6(parcdNaturezaDespesa), "0")
            End If

            CompletaConteudoMascara = parcdNaturezaDespesa
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

#End Region

#Region "Métodos Públicos"

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Exposes the level business object that the level database service is bound to.
    ''' </summary>
    Public ReadOnly Property NatDespesaNiveis() As clsNaturezaDespesaNivel
        Get
            Return Me.glfObjNegNaturezaDespesaNiveis
        End Get
    End Property

#End Region

#Region "Construtor"
    Private glfModoAdministrador As Boolean
    Public Sub New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' glfDados must be taken after glfServicosDB exists, since it shares the same data object.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Me.glfDados = Me.glfServicosDB.Data
        Me.glfBDNaturezaDespesaNiveis.Inicializar(Me.glfObjNegNaturezaDespesaNiveis, enuBancoFinanceira.enuFinanceiro)
        ' Admin mode changes CarregaRegistro (an empty load still succeeds), Limpa (non-admins get
        ' a date pre-filled) and the date LostFocus handler.
        glfModoAdministrador = Not fugLicencaUsoCliente()
    End Sub
#End Region

#Region "Variáveis Globais"

    ''' <summary>
    ''' Cached edit mask ("9" replaced by "#"), recomputed on every successful load.
    ''' </summary>
    Private glfMascaraDespesa As String = ""
    ''' <summary>
    ''' Digit count of the cached mask without dots, e.g. "#.#.##" gives 4.
    ''' </summary>
    Private glfTamanhoMascara As Byte = 0

#End Region

#Region "Implementação da Classe"

    ''' <summary>
    ''' Always passes, as the existing note says the check is done on the server.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        '-- esta checagem será made do lado do servidor
        Return True

    End Function
    '-- indica o objeto a utiliazar para fazer o DataBinding
    Private ReadOnly Property IContainerObjeto_DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get

        End Get
    End Property

    '-- indica qual o container a utiliar para a validação dos campos
    Private ReadOnly Property IContainerObjeto_Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            Return Me.glfDados
        End Get
    End Property

    '-- indica o servico do banco de dados este container utilizará
    Public ReadOnly Property BDNatDespesaNiveis() As clsObjBancoDados
        Get
            Return Me.glfBDNaturezaDespesaNiveis
        End Get

    End Property
    Private ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            Return Me.glfServicosDB
        End Get
    End Property
    Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            Return Me.glfObjetosVinculados
        End Get
    End Property
    Private glfNoLock As Boolean = False
    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock

        Get
            Return Me.glfNoLock
        End Get
        Set(ByVal Value As Boolean)
            Me.glfNoLock = Value
        End Set
    End Property
    '-- inicializa o container de classe
    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        ' Binds the container to its table; idNaturezaDespesaVigencia is the key and GeraId makes
        ' the service generate it on insert.
        Me.glfServicosDB.Inicializar("PPANaturezaDespesaVigencia", parDataBase, TipoParametro.enuPPANaturezaDespesaVigencia)

        Me.glfServicosDB.CamposChave = "idNaturezaDespesaVigencia"

        Me.glfServicosDB.GeraId = True

    End Sub
    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Return True

    End Function

    ''' <summary>
    ''' Checks in order: at least one level, total mask length of all levels at most 20, then a
    ''' description. Example levels "9","9","99","99","999" sum to 9 and pass. The loop leaves the
    ''' level grid data at EOF.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        Dim validacao As Boolean = False

        If Me.glfBDNaturezaDespesaNiveis.DataView.Dados.Count = 0 Then
            parMsgRetorno = "Não é possível gravar o registro sem a estrutura de níveis cadastrada."
        Else
            Dim variavelLocalTamMascara As Integer = 0
            Me.glfBDNaturezaDespesaNiveis.DataView.Dados.MoveFirst()
            While Not Me.glfBDNaturezaDespesaNiveis.DataView.Dados.EOF
                variavelLocalTamMascara += VBLibrary.VB6Methods.Len6(Me.glfBDNaturezaDespesaNiveis.DataView.Dados.FieldByName("mascaraNivel").AsString)
                Me.glfBDNaturezaDespesaNiveis.DataView.Dados.MoveNext
            End While
            If variavelLocalTamMascara > 20 Then
                parMsgRetorno = "A soma total do tamanho dos níveis de máscara não pode ultrapassar 20 (vinte) posições."
            ElseIf glfDados.FieldByName("dsNaturezaDespesaVigencia").AsString = "" Then
                If Not supCampoPreenchido(Me.glfObjetosVinculados.Objeto(PPANaturezaDespesaVigencia.dsNaturezaDespesaVigencia)) Then
                    subVoltaCampo(Me.glfObjetosVinculados.Objeto(PPANaturezaDespesaVigencia.dsNaturezaDespesaVigencia))
                End If
            Else
                validacao = True
            End If
        End If


        Return validacao

    End Function
    ''' <summary>
    ''' No pre-save step; always allows saving.
    ''' </summary>
    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        Return True
    End Function
    ''' <summary>
    ''' Runs after the period row is saved: deletes stored levels removed from the grid, replaces
    ''' the save buffer with the grid rows and gives each one the period id and a cumulative mask
    ''' before writing them.
    ''' </summary>
    Private Function IContainerObjeto_DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        Dim variavel_local_mascara_ate_nivel As String = ""
        Dim variavel_local_id_nat_desp_niveis As String = Me.BDNatDespesaNiveis.DataView.Dados.FieldByName("idNaturezaDespesaNivel").Join(",")
        Dim variavel_local_where As String = ""
        Dim validar As Boolean = False

        ' With no grid rows the delete step is skipped entirely.
        If Not variavel_local_id_nat_desp_niveis = "" Then
            ' Stored levels whose ehMascaraLegal is 'S' are kept even when they no longer appear
            ' in the grid.
            variavel_local_where = "idNaturezaDespesaVigencia = " & glfDados.FieldByName("idNaturezaDespesaVigencia").AsInteger & " AND ehMascaraLegal <> 'S' AND idNaturezaDespesaNivel NOT IN (" & Me.BDNatDespesaNiveis.DataView.Dados.FieldByName("idNaturezaDespesaNivel").Join(",") & ")"
            Me.BDNatDespesaNiveis.Exclui(variavel_local_where, parMensagemErro)
        End If

        ' The save buffer is emptied and reloaded from the grid so it holds exactly the edited
        ' rows.
        Me.BDNatDespesaNiveis.Dados.DeleteAll()

        Me.BDNatDespesaNiveis.Dados.LoadFromContainer(Me.BDNatDespesaNiveis.DataView.Dados, "", False)
        ' Ordering by nrNivel is what makes the cumulative mask below follow level order.
        Me.BDNatDespesaNiveis.Dados.OrderBy("nrNivel")

        Me.BDNatDespesaNiveis.Dados.MoveFirst()

        variavel_local_mascara_ate_nivel = ""

        ' Builds mascaraAteNivel per level, e.g. levels 1 "9", 2 "9", 3 "99" get "9", "9.9" and
        ' "9.9.99".
        While Not Me.BDNatDespesaNiveis.Dados.EOF
            If variavel_local_mascara_ate_nivel = "" Then
                variavel_local_mascara_ate_nivel = Me.BDNatDespesaNiveis.Dados.FieldByName("mascaraNivel").AsString
            Else
                variavel_local_mascara_ate_nivel &= "." & Me.BDNatDespesaNiveis.Dados.FieldByName("mascaraNivel").AsString
            End If

            ' Stamps the parent id on each level, so levels follow the period even when its id was
            ' just generated.
            Me.BDNatDespesaNiveis.Dados.FieldByName("idNaturezaDespesaVigencia").AsInteger = Me.glfDados.FieldByName("idNaturezaDespesaVigencia").AsInteger
            Me.BDNatDespesaNiveis.Dados.FieldByName("mascaraAteNivel").AsString = variavel_local_mascara_ate_nivel

            Me.BDNatDespesaNiveis.Dados.MoveNext()
        End While

        ' A failed level save reports its message, if any, and returns False.
        If Not Me.BDNatDespesaNiveis.Grava(parValidarDados, parMensagemErro) Then
            If parMensagemErro <> "" Then
                Call supSMsgBox(parMensagemErro, vbExclamation)
            End If
        Else
            validar = True
        End If

        Return validar

    End Function
    ''' <summary>
    ''' Succeeds when at least one row matches; rows are ordered by dtReferencia and the last,
    ''' latest one is made current before its levels are loaded. Example levels "9","9","99" give
    ''' funRetornaMascara "9.9.99", glfMascaraDespesa "#.#.##" and glfTamanhoMascara 4.
    ''' </summary>
    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        Dim validacao As Boolean

        ' NoLock only chooses between the two select services; the filter is the same.
        If Me.glfNoLock Then
            Me.glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            Me.glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        Me.glfServicosDB.Selecionar(parWhere, "")
        validacao = Me.glfServicosDB.Data.Count > 0
        Me.glfServicosDB.Data.OrderBy("dtReferencia")
        Me.glfServicosDB.Data.MoveLast()

        If validacao Then
            If Me.glfObjetosVinculados.Count > 0 Then
                subCarregaCamposVinculados()
            End If

            Me.glfBDNaturezaDespesaNiveis.CarregaRegistro("idNaturezaDespesaVigencia = " & glfDados.FieldByName("idNaturezaDespesaVigencia").AsString, True, False)
            Me.subCarregaMascaraVigencia("mascaraNivel")
            Me.glfMascaraDespesa = Replace(funRetornaMascara(), "9", "#")
            Me.glfTamanhoMascara = VBLibrary.VB6Methods.Len6(Replace(Me.glfMascaraDespesa, ".", ""))
        End If
        ' In admin mode an empty result still counts as success, loading the levels stored with
        ' period id 0 and building the mask from them.
        If Not validacao And Me.glfModoAdministrador Then
            Me.glfBDNaturezaDespesaNiveis.CarregaRegistro("idNaturezaDespesaVigencia = 0", True, False)
            Me.subCarregaMascaraVigencia("mascaraNivel")
            Me.glfMascaraDespesa = Replace(funRetornaMascara(), "9", "#")
            Me.glfTamanhoMascara = VBLibrary.VB6Methods.Len6(Replace(Me.glfMascaraDespesa, ".", ""))
            validacao =True
        End If
        Return validacao
    End Function
    ''' <summary>
    ''' Writes the joined mask into the bound control for the given field, when it exists and is an
    ''' SUMask; otherwise nothing happens.
    ''' </summary>
    Private Sub subCarregaMascaraVigencia(ByVal parCampo As String)
        Dim objeto As Object

        objeto = Me.glfObjetosVinculados.Objeto(parCampo)
        If Not objeto Is Nothing Then
            If TypeOf (objeto) Is SUControls.SUMask Then
                CType(objeto, SUControls.SUMask).Text = funRetornaMascara()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the date and description of the current row into their bound controls.
    ''' </summary>
    Private Sub subCarregaCamposVinculados()
        Call modFuncoesGerais.subCarregaCampo("dtReferencia", Me.glfServicosDB, Me.glfObjetosVinculados)
        Call modFuncoesGerais.subCarregaCampo("dsNaturezaDespesaVigencia", Me.glfServicosDB, Me.glfObjetosVinculados)
    End Sub
    ''' <summary>
    ''' Control references filled by subAssociaObjetos; they stay Nothing until
    ''' AssociaObjetosVinculados runs.
    ''' </summary>
    Dim glfdtReferencia As SUControls.SUMask
    Dim glfdsNatureza As SUControls.SUMask
    Dim glfMascara As SUControls.SUMask
    ''' <summary>
    ''' Resets for a new entry: clears the period rows and re-enables the date field, which the date
    ''' LostFocus handler disables after a successful load. Levels and bound fields are cleared only
    ''' when a description control is bound.
    ''' </summary>
    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
        Me.glfServicosDB.Data.DeleteAll()
        Me.glfdtReferencia.Enabled = True
        If Not Me.glfdsNatureza Is Nothing Then
            Me.glfBDNaturezaDespesaNiveis.Limpa()
            Call subLimpaCamposVinculados()
        End If
        If Not Me.glfModoAdministrador Then
            Dim variavelLocalPrmVigencia As Date
            variavelLocalPrmVigencia = fugBuscaVigenciaUnicaDespesa()
            ' #12/30/1899# is the zero Date value, so a result not after it counts as no single
            ' period; otherwise the date is filled in, focused and TAB is sent to move on from it.
            If variavelLocalPrmVigencia > #12/30/1899# Then
                Me.glfdtReferencia.Text = variavelLocalPrmVigencia
                Call subVoltaCampo(Me.glfdtReferencia)
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If

    End Function

    ''' <summary>
    ''' Blanks the date, description and mask controls.
    ''' </summary>
    Private Sub subLimpaCamposVinculados()
        Call Me.subLimpaCampo(PPANaturezaDespesaVigencia.DtReferencia)
        Call Me.subLimpaCampo(PPANaturezaDespesaVigencia.dsNaturezaDespesaVigencia)
        Call Me.subLimpaCampo(PPANaturezaDespesaVigencia.dsMascaraNivel)
    End Sub
    ''' <summary>
    ''' A missing or non-SUMask object is ignored, since TypeOf on Nothing is False.
    ''' </summary>
    Private Sub subLimpaCampo(ByVal parCampo As String)
        Dim objeto As Object

        objeto = Me.glfObjetosVinculados.Objeto(parCampo)
        If TypeOf (objeto) Is SUControls.SUMask Then
            CType(objeto, SUControls.SUMask).Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Deletes the levels first with the same filter, then the period rows; if the level delete
    ''' fails the message is shown and the period is left alone. Because one filter serves both
    ''' tables, it must use columns both have, such as idNaturezaDespesaVigencia.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        Dim validacao As Boolean
        If Not Me.BDNatDespesaNiveis.Exclui(parWhere, parMensagemRetorno) Then
            If parMensagemRetorno <> "" Then
                Call supSMsgBox(parMensagemRetorno, vbExclamation)
            End If
        Else
            validacao = funExcluiRegistros(parWhere, "PPANATUREZADespesaVIGENCIA")
        End If

        Return validacao

    End Function
    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        Dim validacao As Boolean
        validacao = True

        ' Blocks deletion when fugExisteRegistrosVigenciaNaturezaDespesa reports the current
        ' period id in use.
        If fugExisteRegistrosVigenciaNaturezaDespesa(Me.glfDados.FieldByName("idNaturezaDespesaVigencia").AsInteger) Then

            Call supSMsgBox("O registro está sendo utilizado no cadastro de Natureza de Despesa e não poderá ser excluído.", vbOKOnly + vbInformation)

            validacao = False
        End If

        Return validacao
    End Function
    ''' <summary>
    ''' No post-delete step; always reports success.
    ''' </summary>
    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        Return True

    End Function
    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function
    ''' <summary>
    ''' Only the date and description fields have handlers; any other field returns False.
    ''' </summary>
    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        If parCampo = PPANaturezaDespesaVigencia.DtReferencia Then
            Return Me.LostFocus_dtReferencia
        ElseIf parCampo = PPANaturezaDespesaVigencia.dsNaturezaDespesaVigencia Then
            Return Me.LostFocus_dsNatureza
        End If

    End Function

    ''' <summary>
    ''' After this the container's services are Nothing, so the instance cannot load, save or clear
    ''' again.
    ''' </summary>
    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
        '-- processo de finalização do container
        '-- não modificar este processo
        Me.glfServicosDB = Nothing
        Me.glfBDNaturezaDespesaNiveis = Nothing
        Me.glfObjNegNaturezaDespesaNiveis = Nothing
        Me.glfObjetosVinculados = Nothing
    End Sub
    ''' <summary>
    ''' Joins the mascaraNivel of the grid level rows with "." in their current order, e.g. "9" and
    ''' "99" give "9.99".
    ''' </summary>
    Public Function funRetornaMascara() As String
        Return Me.glfBDNaturezaDespesaNiveis.DataView.Dados.FieldByName("mascaraNivel").Join(".")
    End Function
    ''' <summary>
    ''' Looks the three controls up by field name in the bound objects.
    ''' </summary>
    Private Sub subAssociaObjetos()

        Me.glfdtReferencia = Me.glfObjetosVinculados.Objeto(PPANaturezaDespesaVigencia.DtReferencia)
        Me.glfdsNatureza = Me.glfObjetosVinculados.Objeto(PPANaturezaDespesaVigencia.dsNaturezaDespesaVigencia)
        Me.glfMascara = Me.glfObjetosVinculados.Objeto(PPANaturezaDespesaVigencia.dsMascaraNivel)

    End Sub
    ''' <summary>
    ''' True only when the description passes supValidaCampo and is filled.
    ''' </summary>
    Private Function LostFocus_dsNatureza()

        Dim validacao As Boolean = False

        If supValidaCampo(Me.glfdsNatureza) Then
            If supCampoPreenchido(Me.glfdsNatureza) Then
                validacao = True
            End If
        End If

        Return validacao

    End Function
    ''' <summary>
    ''' Validates the date and loads the period for it; on success the level grid is enabled and the
    ''' date field locked, so the period cannot be switched without Limpa.
    ''' </summary>
    Private Function LostFocus_dtReferencia()

        Dim variavelLocalDateVigencia As Integer
        Dim btnBuscaVigencia As SUControls.SUFocusButton
        Dim validacao
        btnBuscaVigencia = Me.glfObjetosVinculados.Objeto(PPANaturezaDespesaVigencia.botaoBuscaVigencia)
        validacao = False

        If supValidaCampo(Me.glfdtReferencia) Then
            '-- Campos obrigatórios
            If btnBuscaVigencia Is Nothing OrElse btnBuscaVigencia IsNot btnBuscaVigencia.Parent.ActiveControl Then

                If supCampoPreenchido(Me.glfdtReferencia) Then
                    If supValidaData(Me.glfdtReferencia, VBLibrary.VB6SpecialMethods.ByVal6(Of DBNull)(VBLibrary.VB6VariantMethods.Null6)) Then
                        ' Only 1 January is accepted, e.g. 1 January 2024 passes while 15 March
                        ' 2024 is rejected.
                        If Day(VBLibrary.VB6Methods.CDate6(Me.glfdtReferencia.Text)) = 1 And Month(VBLibrary.VB6Methods.CDate6(Me.glfdtReferencia.Text)) = 1 Then
                            If Me.glfModoAdministrador Then
                                variavelLocalDateVigencia = fugBuscaVigenciaNaturezaDespesa(VBLibrary.VB6Methods.CDate6(Me.glfdtReferencia.Text))

                                If variavelLocalDateVigencia > 0 Then
                                    If Me.IContainerObjeto_CarregaRegistro("idNaturezaDespesaVigencia = " & variavelLocalDateVigencia) Then
                                        ' Shows the loaded description beside the date and the
                                        ' joined level mask in the mask control.
                                        If Me.glfdtReferencia.DescriptionLength > 0 Then Me.glfdtReferencia.Description = glfDados.FieldByName("dsNaturezaDespesaVigencia").AsString
                                        If Not Me.glfMascara Is Nothing Then Me.glfMascara.Text = glfBDNaturezaDespesaNiveis.Dados.FieldByName("mascaraNivel").Join(".")
                                    Else
                                        Return validacao
                                    End If
                                Else
                                    ' In admin mode an unknown date loads with id 0, which
                                    ' CarregaRegistro's admin fallback turns into success with the
                                    ' id-0 levels, so a new period can be entered.
                                    If Not Me.IContainerObjeto_CarregaRegistro("idNaturezaDespesaVigencia = " & variavelLocalDateVigencia) Then
                                        Return validacao
                                    End If
                                End If
                            Else
                                variavelLocalDateVigencia = fugBuscaVigenciaNaturezaDespesa(VBLibrary.VB6Methods.CDate6(Me.glfdtReferencia.Text))

                                If variavelLocalDateVigencia > 0 Then
                                    If Me.IContainerObjeto_CarregaRegistro("idNaturezaDespesaVigencia = " & variavelLocalDateVigencia) Then
                                        If Me.glfdtReferencia.DescriptionLength > 0 Then Me.glfdtReferencia.Description = glfDados.FieldByName("dsNaturezaDespesaVigencia").AsString
                                        If Not Me.glfMascara Is Nothing Then Me.glfMascara.Text = glfBDNaturezaDespesaNiveis.Dados.FieldByName("mascaraNivel").Join(".")
                                    Else
                                        Return validacao
                                    End If
                                Else
                                    ' Non-admins cannot start a period: the rows are reset to a
                                    ' single blank row and focus returns to the date.
                                    supSMsgBox("Data de vigência não encontrada.", vbInformation)
                                    Me.glfDados.DeleteAll()
                                    Me.glfDados.Insert()
                                    Call subVoltaCampo(Me.glfdtReferencia)
                                    Return validacao
                                End If
                            End If

                            If Not Me.glfBDNaturezaDespesaNiveis.DataView.Grid Is Nothing Then Me.glfBDNaturezaDespesaNiveis.DataView.Grid.Enabled = True
                            If Not Me.glfdtReferencia Is Nothing Then Me.glfdtReferencia.Enabled = False
                            validacao = True
                        Else
                            supSMsgBox("A data de vigência deverá ser obrigatoriamente o primeiro dia do ano.", vbExclamation)
                            Call subVoltaCampo(Me.glfdtReferencia)
                        End If
                    End If
                End If
            End If
        End If
        Return validacao

    End Function

    ''' <summary>
    ''' Resolves the control fields only when a bound-object list still exists.
    ''' </summary>
    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
        If Not Me.glfObjetosVinculados Is Nothing Then
            Call subAssociaObjetos()
        End If
    End Sub

    ''' <summary>
    ''' Only the date field's button does anything; other fields return True.
    ''' </summary>
    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
        Dim validacao As Boolean = True

        If parCampo = PPANaturezaDespesaVigencia.DtReferencia Then
            validacao = Me.ClickButton_BtnConsultaVigencia
        End If

        Return validacao

    End Function
    ''' <summary>
    ''' Stores the id chosen in the search dialog in the current row; 0 means nothing was chosen and
    ''' focus returns to the date. Otherwise TAB is sent once, plus once more when a description
    ''' control is bound. Always returns True.
    ''' </summary>
    Private Function ClickButton_BtnConsultaVigencia() As Boolean
        Dim result As Integer

        result = fugConsultaNaturezaDespesaVigencia(Me.glfdtReferencia)
        Me.glfDados.FieldByName("IdNaturezaDespesaVigencia").AsInteger = result
        If result = 0 Then
            Call subVoltaCampo(Me.glfdtReferencia)
        Else
            modRotinas.SendKeys("{TAB}", False)
            If Not Me.glfdsNatureza Is Nothing Then modRotinas.SendKeys("{TAB}", False)
        End If

        Return True

    End Function
    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function
#End Region


End Class
