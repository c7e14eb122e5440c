' Maintains regions (table REGIAO), each identified by a code plus a validity date, with a name,
' description, status, municipality and a grid of linked neighborhoods. The form implements
' IRegiaoView, so RegiaoPresenter reads and writes the screen through the interface properties
' while the form handles the events. The usual path is this: leaving the code field counts the
' regions with that code, and leaving the date field checks the date. The presenter then either
' loads that vigência or starts a new one, and Grava checks the required fields and the grid
' before calling SalvarRegiao. glfIdRegiao, set by the presenter, decides whether Exclui is
' offered, and the municipality field is locked while the grid holds neighborhoods, because
' neighborhood lookups are scoped to that municipality.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Math
Imports SULibrary

Public Class frmCadastroDeRegiao
    Implements IRegiaoView

    ''' <summary>
    ''' Declared WithEvents so the grid's events reach the handlers below. subMontaGrid replaces the
    ''' instance, and assigning to a WithEvents variable moves those handlers to the new object.
    ''' </summary>
    Private WithEvents glfGridBairros As clsGridData
    ''' <summary>
    ''' Assigned only in sbbButtonBar_Limpa, which also replaces it with a fresh presenter built
    ''' against this view. Every handler that calls glfPresenter relies on that having run.
    ''' </summary>
    Private glfPresenter As RegiaoPresenter
    ''' <summary>
    ''' Region ID written by the presenter through IRegiaoView.Id. A value above zero is what makes
    ''' Exclui visible after the date is validated.
    ''' </summary>
    Private glfIdRegiao As Integer

    ''' <summary>
    ''' Lists the validity dates already recorded for the typed code. Val turns empty or non-numeric
    ''' text into 0, and GROUP BY shows each date and status pair once. The glb globals must be set
    ''' before sugConsultaTabela, and the choice is read back from glbItemSelect.
    ''' </summary>
    Private Sub cmdBusca_Click() Handles cmdBusca.Click
        Dim lclSQL As String = ""

        '--- inicializações
        glbNomeDatabase = ""
        glbConnect = glbDataBasePAODBC.Connect

        '--- definições da consulta
        glbTituloConsulta = "Regiões"
        glbNomeTabela = "REGIAO"
        glbCampo = "@VIGENCIA SITUACAO"
        glbRetorno = "VIGENCIA"

        glbNomeColunas = "[Vigência] [Situação]"
        glbTamanhoColunas = "15 15"

        '--- sql da consulta
        glbSQL = lclSQL & " SELECT VIGENCIA" &
                 "       ,CASE" &
                 "        WHEN SITUACAO = 1" &
                 "           THEN 'Ativada'" &
                 "           ELSE 'Desativada'" &
                 "        END As SITUACAO" &
                 " FROM REGIAO" &
                 " WHERE Codigo = " & Val(mskCdCodigo.Text) &
                 " GROUP BY SITUACAO, VIGENCIA" &
                 " ORDER BY VIGENCIA"

        '--- consulta
        sugConsultaTabela(glbSQL)

        ' When nothing was chosen, the date field is left as it was. Otherwise focus returns to
        ' the date field and a TAB is sent, so its Leave handler processes the chosen date.
        If Not IsNull(glbItemSelect) Then
            mskDtVigencia.Text = glbItemSelect

            '--- volta para o campo inicial da consulta
            supVoltaCampo(mskDtVigencia)
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Positions the container on the row about to be removed so that cdBairro is read from that
    ''' row. Setting Cancel to True keeps the row when the presenter refuses the unlink.
    ''' </summary>
    Private Sub glfGridBairros_AntesExcluirExt(ByVal Row As Integer, ByRef Cancel As Boolean) Handles glfGridBairros.AntesExcluirExt
        glfGridBairros.Dados.Index = Row

        If Not glfPresenter.PodeExcluirBairro(glfGridBairros.Dados.FieldByName("cdBairro").AsInteger) Then
            supSMsgBox("Não é possível desvincular o bairro. O mesmo encontra-se relacionado a uma ação do governo.", vbExclamation)
            Cancel = True
        Else
            Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' The getter uses CDate on the mask text, so an empty or invalid date raises a conversion
    ''' error. The setter writes dd/MM/yyyy, for example 01/01/2014.
    ''' </summary>
    Private Property IRegiaoView_DataVigencia() As Date Implements IRegiaoView.DataVigencia
        Get
            Return CDate(mskDtVigencia.Text)
        End Get
        Set(value As Date)
            mskDtVigencia.Text = Format(value, "dd/MM/yyyy")
        End Set
    End Property
    Private Property IRegiaoView_Id() As Integer Implements IRegiaoView.Id
        Get
            Return glfIdRegiao
        End Get
        Set(value As Integer)
            glfIdRegiao = value
        End Set
    End Property

    ''' <summary>
    ''' Val parses the leading digits only, so "12a" gives 12 and an empty field gives 0.
    ''' </summary>
    Private Property IRegiaoView_Codigo() As Integer Implements IRegiaoView.Codigo
        Get
            Return Val(mskCdCodigo.Text)
        End Get
        Set(value As Integer)
            mskCdCodigo.Text = value.ToString()
        End Set
    End Property

    Private Property IRegiaoView_Descricao() As String Implements IRegiaoView.Descricao
        Get
            Return mskDsRegiao.Text
        End Get
        Set(value As String)
            mskDsRegiao.Text = value
        End Set
    End Property
    Private Property IRegiaoView_Nome() As String Implements IRegiaoView.Nome
        Get
            Return mskNomeRegiao.Text
        End Get
        Set(value As String)
            mskNomeRegiao.Text = value
        End Set
    End Property
    ''' <summary>
    ''' The combo holds 1 for Ativada and 0 for Desativada, as filled by subInicializarCombos.
    ''' </summary>
    Private Property IRegiaoView_Situacao() As Short Implements IRegiaoView.Situacao
        Get
            Return fugRetornaValorCombo(cboSituacao)
        End Get
        Set(value As Short)
            sugPosicionaCombo(cboSituacao, value)
        End Set
    End Property

    ''' <summary>
    ''' The field shows the municipality code, not its ID. The getter converts code to ID with
    ''' ObterCodigo, and the setter converts ID back to code with Obter. Zero or a negative value
    ''' only clears the field, and an empty field makes the getter's CInt fail.
    ''' </summary>
    Private Property IRegiaoView_IdMunicipio() As Integer Implements IRegiaoView.IdMunicipio
        Get
            Dim lclMunicipioApp As IMunicipioServico = New MunicipioServico(False)
            Return lclMunicipioApp.ObterCodigo(CInt(mskCodigoMunicipio.Text), glbDataBasePAODBC).ID
        End Get
        Set(value As Integer)
            Dim lclModel As MunicipioViewModel

            mskCodigoMunicipio.Text = ""
            If value > 0 Then
                Dim lclMunicipioApp As IMunicipioServico = New MunicipioServico(False)

                lclModel = lclMunicipioApp.Obter(value, glbDataBasePAODBC)

                mskCodigoMunicipio.Text = lclModel.Codigo.ToString()
                mskCodigoMunicipio.Description = lclModel.Nome
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the grid's own container, so the presenter sees the user's edits. An
    ''' empty container rebuilds a blank grid instead of loading. The municipality is then locked if
    ''' the loaded list holds a real neighborhood.
    ''' </summary>
    Private Property IRegiaoView_ListaBairros() As clsContainer Implements IRegiaoView.ListaBairros
        Get
            Return glfGridBairros.Dados
        End Get
        Set(value As clsContainer)
            If value.Count > 0 Then
                glfGridBairros.Dados.LoadFromContainer(value, "", False)
            Else
                subMontaGrid()
            End If
            glfGridBairros.Atualiza()

            mskCodigoMunicipio.Enabled = Not FunGridPreenchido(value)
        End Set
    End Property

    ''' <summary>
    ''' Prepares the permissions, layout and grid, and marks the form so the first Paint clears it.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        '--- controla os botões
        supAtribuiPermissaoBotoes(Me)

        '--- centraliza o Form
        supCentralizaForm(Me)
        sugCriaToolTip()

        subPoeHelpContexIdObjetos(Me)

        supTornaLabelTransparente(Me)

        subMontaGrid()

        Me.Tag = "#LIMPAR_FORM_REGIAO#"

        sbbButtonBar.ButtonVisible("Grava") = True
        sbbButtonBar.ButtonEnabled("Grava") = True

        '--- realiza a permissao de acesso aos botões da bottton bar
        subAjustaPermissoesBarraBotoesTela(sbbButtonBar)

    End Sub

    ''' <summary>
    ''' Inserts both options and selects Ativada. Limpa clears the combo first so the options are
    ''' not appended twice.
    ''' </summary>
    Private Sub subInicializarCombos()
        '--- Combo Situação: Ativada/Desativada
        sugInsereRegistroCombo(cboSituacao, "Ativada", 1)
        sugInsereRegistroCombo(cboSituacao, "Desativada", 0)
        sugPosicionaCombo(cboSituacao, 1)

    End Sub

    ''' <summary>
    ''' Paint fires repeatedly. Because the tag is consumed, the form is cleared only on the first
    ''' paint after Form_Load.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag.ToString = "#LIMPAR_FORM_REGIAO#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Lists every region ordered by code. The two supRetiraRetorno calls take CODIGO and then
    ''' VIGENCIA, in the order given in glbRetorno, and the TAB sent afterwards lets the date
    ''' field's Leave handler load the region.
    ''' </summary>
    Private Sub mskCdCodigo_ButtonClick() Handles mskCdCodigo.ButtonClick
        Dim lclSQL As String = ""

        '--- inicializações
        glbNomeDatabase = ""
        glbConnect = glbDataBasePAODBC.Connect

        '--- definições da consulta
        glbTituloConsulta = "Regiões"
        glbNomeTabela = "REGIAO"
        glbCampo = "@CODIGO VIGENCIA NOME SITUACAO"
        glbRetorno = "CODIGO VIGENCIA"

        glbNomeColunas = "[Código] [Vigência] [Nome] [Situação]"
        glbTamanhoColunas = "8 15 25 10"

        '--- sql da consulta
        glbSQL = lclSQL & " SELECT ID" &
                 "       ,CODIGO" &
                 "       ,VIGENCIA" &
                 "       ,NOME" &
                 "       ,DESCRICAO" &
                 "       ,CASE" &
                 "        WHEN SITUACAO = 1" &
                 "           THEN 'Ativada'" &
                 "           ELSE 'Desativada'" &
                 "        END As SITUACAO" &
                 " FROM REGIAO " &
                 " ORDER BY CODIGO"

        '--- consulta
        sugConsultaTabela(glbSQL)

        If Not IsNull(glbItemSelect) Then
            mskCdCodigo.Text = supRetiraRetorno()

            mskDtVigencia.Text = supRetiraRetorno()

            '--- volta para o campo inicial da consulta
            supVoltaCampo(mskDtVigencia)
            modRotinas.SendKeys("{TAB}", False)

        End If

    End Sub

    ''' <summary>
    ''' If the calendar does not return a date, focus goes back to the date field.
    ''' </summary>
    Private Sub mskDtVigencia_ButtonClick() Handles mskDtVigencia.ButtonClick
        If Not fugMostraTelaCalendario(Me, mskDtVigencia) Then

            '--- volta para o campo inicial da consulta
            supVoltaCampo(mskDtVigencia)
        End If
    End Sub

    ''' <summary>
    ''' Responsável por validar a data de Vigência da Região,  buscar no banco de dados uma região com o mesmo numero e mesma data de Vigência
    ''' se existir, mostra os dados que não podem ser alterados, até que o usuario resolva incluir uma nova vigencia
    ''' se não existir, permite que o usuario cadastre uma nova vigencia partindo dos dados informados por ele
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mskDtVigencia_Leave() Handles mskDtVigencia.Leave
        If supValidaCampo(mskDtVigencia) Then
            ' Validation is skipped when focus moves to cmdBusca, so the date search can run on a
            ' blank or partial date.
            If Not ActiveControl6 Is cmdBusca Then
                If supCampoPreenchido(mskDtVigencia) Then
                    If supValidaDataEx(mskDtVigencia, "(Missing Value)" & vbVerticalTab & vbFormFeed, "") Then
                        ' Checks run in order. 01/01/2012 fails the year test, 15/03/2014 fails
                        ' the first-of-January test, and 01/01/2014 passes both.
                        If CDate(mskDtVigencia.Text).Year < 2013 Then
                            supSMsgBox("O ano da vigência deve ser superior a 2012.", vbExclamation)
                            supVoltaCampo(mskDtVigencia)
                            Exit Sub
                        End If
                        If Not (Day(VBLibrary.VB6Methods.CDate6(mskDtVigencia.Text)) = 1 And Month(VBLibrary.VB6Methods.CDate6(mskDtVigencia.Text)) = 1) Then
                            supSMsgBox("A data de vigência deve ser obrigatoriamente o primeiro dia do ano.", vbExclamation)
                            supVoltaCampo(mskDtVigencia)
                            Exit Sub
                        End If

                        ' An existing code and date pair is loaded for viewing, and any other date
                        ' starts a new vigência from the data on screen.
                        If glfPresenter.ExisteRegiaoPorCodigoEVigencia() Then
                            glfPresenter.ObterRegiaoPorCodigoEVigencia()
                        Else
                            glfPresenter.NovaVigencia()
                        End If

                        ' Exclui is offered only when the presenter's call left glfIdRegiao above
                        ' zero.
                        sbbButtonBar.ButtonVisible("Exclui") = (glfIdRegiao > 0)
                        sbbButtonBar.ButtonEnabled("Exclui") = (glfIdRegiao > 0)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' Deletion needs a code on screen and the user's confirmation. The form is cleared
        ' afterwards.
        If supCampoPreenchido(Me.mskCdCodigo) Then
            If supConfirmaExclusao() Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                glfPresenter.ExcluirRegiao()
                supLimpaForm(Me)

                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            End If
        End If
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        SubGravar()
    End Sub
    ''' <summary>
    ''' Order matters here: the combo is refilled, the controls are cleared, and the grid is rebuilt
    ''' before a fresh presenter is built against this now-empty view. This also re-enables the code
    ''' and municipality fields locked elsewhere.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskCdCodigo.Enabled = True
        supVoltaCampo(mskCdCodigo)

        tabBairros.Tab = 0
        mskCodigoMunicipio.Enabled = True
        cboSituacao.Clear()
        subInicializarCombos()

        '--- limpa os objetos do Formulário.
        supLimpaObjetosForm(Me)
        subMontaGrid()

        glfPresenter = Nothing
        glfPresenter = New RegiaoPresenter()
        glfPresenter.Construtor(Me)

        sbbButtonBar.ButtonVisible("Grava") = True
        sbbButtonBar.ButtonEnabled("Grava") = True
    End Sub
    ''' <summary>
    ''' With no region for the code, the presenter clears for a new one. With exactly one, it is
    ''' loaded. With several, only a date is filled in, and the date's Leave handler loads the
    ''' matching region. In every case the code field is disabled until Limpa.
    ''' </summary>
    Private Sub mskcdCodigo_Leave() Handles mskCdCodigo.Leave
        Dim lclQuantRegiao As Short

        If supValidaCampo(mskCdCodigo) Then

            lclQuantRegiao = glfPresenter.CountRegiaoPorCodigo()
            If lclQuantRegiao = 0 Then
                glfPresenter.Limpar(True)
                supVoltaCampo(mskDtVigencia)

            ElseIf lclQuantRegiao = 1 Then
                glfPresenter.ObterRegiaoPorCodigo()
                supVoltaCampo(mskDtVigencia)
            Else
                mskDtVigencia.Text = Format(glfPresenter.ConsultarVigenciaPorCodigoRegiao(CInt(mskCdCodigo.Text)), "dd/MM/yyyy")

            End If

            mskCdCodigo.Enabled = False

        End If

    End Sub
    ''' <summary>
    ''' Shows the message and sends focus to the grid when no real neighborhood is listed.
    ''' </summary>
    Private Function FunValidaGridPreenchido() As Boolean

        If Not FunGridPreenchido(glfGridBairros.Dados) Then
            supSMsgBox("É necessário informar os bairros pertencentes a região.", vbInformation)
            supVoltaCampo(trgBairros)

            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' AndAlso stops at the first empty field, so the grid message appears only once the fields are
    ''' filled. When SalvarRegiao returns False, lclMsgRetorno is passed on. The form is cleared
    ''' after the call unless an exception is raised, and Finally always restores the mouse pointer.
    ''' </summary>
    Private Sub SubGravar()
        Dim lclMsgRetorno As String

        If supCampoPreenchido(mskCdCodigo) AndAlso
           supCampoPreenchido(mskNomeRegiao) AndAlso
           supCampoPreenchido(mskCodigoMunicipio) AndAlso
           FunValidaGridPreenchido() Then

            lclMsgRetorno = ""

            Try
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                If Not glfPresenter.SalvarRegiao(lclMsgRetorno) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao(lclMsgRetorno)
                End If
                supLimpaForm(Me)

            Catch ex As Exception
                sugTrataMensagensSistema(ex)
            Finally
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch: a hidden ID_REGIAO_BAIRRO column, a required and editable
    ''' cdBairro column of six characters with a lookup button, and the nmBairro name. All columns
    ''' are added before MontaGrid.
    ''' </summary>
    Private Sub subMontaGrid()
        glfGridBairros = fugLiberaCriaGridData(glfGridBairros)

        glfGridBairros.Grid = trgBairros
        glfGridBairros.Editavel = True

        '--- definições de visualização
        glfGridBairros.PermiteExcluirRegistros = True
        glfGridBairros.PermiteInserirRegistros = True

        glfGridBairros.AdicionaColuna("ID_REGIAO_BAIRRO", enuGridColumnType.gcMask, "ID")
        glfGridBairros.ColunaPorNome("ID_REGIAO_BAIRRO").Visivel = False

        glfGridBairros.AdicionaColuna("cdBairro", enuGridColumnType.gcMask, "Código")
        glfGridBairros.ColunaPorNome("cdBairro").ExibirBotaoConsulta = True
        glfGridBairros.ColunaPorNome("cdBairro").Obrigatorio = True
        glfGridBairros.ColunaPorNome("cdBairro").SaiVazio = True
        glfGridBairros.ColunaPorNome("cdBairro").SaiZerado = True
        glfGridBairros.ColunaPorNome("cdBairro").Editavel = True
        glfGridBairros.ColunaPorNome("cdBairro").Tamanho = 6
        glfGridBairros.ColunaPorNome("cdBairro").Largura = 10

        glfGridBairros.AdicionaColuna("nmBairro", enuGridColumnType.gcEditText, "Descrição")

        glfGridBairros.MontaGrid()
    End Sub

    ''' <summary>
    ''' Writes the code and name into the given row of the container and redraws only that row.
    ''' </summary>
    Private Sub SubAtualizarBairroGrid(ByVal parIndice As Integer, ByVal parCodigoBairro As Integer, ByVal parDescricao As String)
        glfGridBairros.Dados.Index = parIndice
        glfGridBairros.Dados.FieldByName("cdBairro").AsInteger = parCodigoBairro
        glfGridBairros.Dados.FieldByName("nmBairro").AsString = parDescricao

        glfGridBairros.AtualizaLinha(parIndice)
    End Sub

    ''' <summary>
    ''' Accepts a neighborhood code only when a municipality is filled in and the code exists within
    ''' it. The row index is captured before LocateWhere, because LocateWhere moves Dados.Index to
    ''' any matching row.
    ''' </summary>
    Private Function FunValidateCellcdBairro(ByVal parValue As String) As Boolean
        Dim lclCodigoBairro As Integer
        Dim lclLinha As Integer

        Dim lclModel As BairroViewModel
        Dim lclApp As IBairroServico = New BairroServico(False)

        lclCodigoBairro = parValue
        lclLinha = glfGridBairros.Dados.Index

        If Not supCampoPreenchido(mskCodigoMunicipio) Then
            SubAtualizarBairroGrid(lclLinha, 0, "")
            glfGridBairros.PreencheCelulaAtiva("")
            Return False
        End If

        lclModel = lclApp.ObterPorCodigo(parValue, CInt(mskCodigoMunicipio.Text), glbDataBasePAODBC)

        If lclModel Is Nothing Then
            supSMsgBox("Bairro não está cadastrado.", vbInformation)
            Return False
        End If

        ' A match on another row is a duplicate. Retyping the same code on the row being edited
        ' matches itself and passes.
        If glfGridBairros.Dados.LocateWhere("cdBairro = " & lclCodigoBairro, True) Then
            If glfGridBairros.Dados.Index <> trgBairros.RowIndex Then
                supSMsgBox("O Bairro informado já encontra-se relacionado para essa região.", vbInformation)
                Return False
            End If
        End If
        SubAtualizarBairroGrid(lclLinha, lclModel.Codigo, lclModel.Nome)

        Return True

    End Function

    ''' <summary>
    ''' Opens the neighborhood lookup limited to the current municipality. The chosen code goes into
    ''' the active cell, and a TAB moves on from it.
    ''' </summary>
    Private Sub SubConsultacdBairro()
        Dim lclModel As BairroViewModel
        Dim lclApp As IBairroServico = New BairroServico(False)

        If supCampoPreenchido(mskCodigoMunicipio) Then
            lclModel = lclApp.Consultar(glbDataBasePAODBC, CInt(mskCodigoMunicipio.Text))

            If Not lclModel Is Nothing Then
                glfGridBairros.PreencheCelulaAtiva(lclModel.Codigo.ToString())
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The custom "Bairro" button opens the neighborhood registration form.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        If parEvento = "Bairro" Then
            subAbreFormularioBotao(glbSistema, enuFormulario.PL_fmrlbBairros, True)
        End If
    End Sub

    Private Sub mskNomeRegiao_Leave(sender As Object, e As EventArgs) Handles mskNomeRegiao.Leave
        If supValidaCampo(mskNomeRegiao) Then

            If supCampoPreenchido(mskNomeRegiao) Then

            End If
        End If
    End Sub

    ''' <summary>
    ''' FunValidateCellcdBairro moves the container's index. SaveIndex and LoadIndex in Finally
    ''' restore the position even if validation raises.
    ''' </summary>
    Private Sub glfGridBairros_ValidateCell(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGridBairros.ValidateCell
        Try

            glfGridBairros.Dados.SaveIndex()
            glfGridBairros.Dados.Index = Row

            If ColumnName = "cdBairro" Then
                Cancel = Not FunValidateCellcdBairro(Value)

            End If

        Finally
            glfGridBairros.Dados.LoadIndex()
        End Try


    End Sub

    ''' <summary>
    ''' Only cdBairro shows a lookup button.
    ''' </summary>
    Private Sub glfGridBairros_ClickButton(ColumnName As String) Handles glfGridBairros.ClickButton
        Select Case ColumnName
            Case "cdBairro"
                SubConsultacdBairro()
        End Select
    End Sub

    ''' <summary>
    ''' Only the code is filled in here. The field's Leave handler then validates it and adds the
    ''' municipality name as its description.
    ''' </summary>
    Private Sub mskCodigoMunicipio_ButtonClick() Handles mskCodigoMunicipio.ButtonClick
        Dim lclMunicipioApp As IMunicipioServico = New MunicipioServico(False)
        Dim lclModel As MunicipioViewModel

        lclModel = lclMunicipioApp.Consultar(True, glbDataBasePAODBC)
        If Not lclModel Is Nothing Then
            mskCodigoMunicipio.Text = lclModel.Codigo.ToString()
            supProximoCampo(Me)
        End If

    End Sub
    Private Sub mskCodigoMunicipio_Leave(sender As Object, e As EventArgs) Handles mskCodigoMunicipio.Leave
        If supValidaCampo(mskCodigoMunicipio) Then
            If supCampoPreenchido(mskCodigoMunicipio) Then
                FunValidarMunicipio()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Resolves the typed code and shows the municipality name. An unknown code returns focus to
    ''' the field, and the Leave handler ignores the Boolean result.
    ''' </summary>
    Private Function FunValidarMunicipio() As Boolean
        Dim lclMunicipioApp As IMunicipioServico = New MunicipioServico(False)
        Dim lclModel As MunicipioViewModel

        If Not supCampoPreenchido(mskCodigoMunicipio) Then
            Return False
        End If

        lclModel = lclMunicipioApp.ObterCodigo(CInt(mskCodigoMunicipio.Text), glbDataBasePAODBC)
        If lclModel Is Nothing Then
            supSMsgBox("Município não está cadastrado.", vbInformation)
            supVoltaCampo(mskCodigoMunicipio)
            Return False
        Else
            mskCodigoMunicipio.Text = lclModel.Codigo.ToString()
            mskCodigoMunicipio.Description = lclModel.Nome
        End If

        Return True
    End Function

    ''' <summary>
    ''' Zero rows count as empty, and so does a single row whose cdBairro is 0, like the blank row
    ''' an editable grid can hold. Two or more rows always count as filled.
    ''' </summary>
    Private Function FunGridPreenchido(ByVal parDados As clsContainer) As Boolean
        If parDados.Count = 0 Then Return False
        If parDados.Count = 1 Then
            If parDados.FieldByName("cdBairro").AsInteger = 0 Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Unlocks the municipality once no real neighborhood remains.
    ''' </summary>
    Private Sub glfGridBairros_DepoisExcluir(Row As Integer) Handles glfGridBairros.DepoisExcluir
        mskCodigoMunicipio.Enabled = Not FunGridPreenchido(glfGridBairros.Dados)
    End Sub

    ''' <summary>
    ''' Locks the municipality as soon as a real neighborhood is present.
    ''' </summary>
    Private Sub glfGridBairros_DepoisInserir(Row As Integer) Handles glfGridBairros.DepoisInserir
        mskCodigoMunicipio.Enabled = Not FunGridPreenchido(glfGridBairros.Dados)
    End Sub

End Class
