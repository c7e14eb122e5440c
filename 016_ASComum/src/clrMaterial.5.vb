' Drives a material maintenance form: it resets the screen and the form-level arrays behind the
' location, document, expiry and stock grids, loads the file-type list, shows tabs according to
' system, integration and state, checks the classification and physical-location fields when they
' lose focus, and gathers lot expiry data from a modal form. The arrays are used from index 1 and
' each grid's row count is set to the array's upper bound, so slot 0 is never shown.
' IncluiNovaLinha and ExcluiLinha keep glfProdutoLocal and trgLocalizacao in step. Form_Load must
' register the glbHistorico and glfMaterial fields before those containers are used.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls
Imports VBLibrary.DAO
Imports [AS].GridPaginada
Imports Newtonsoft.Json
Imports MelroNex

Partial Public Class clrMaterial
    Inherits SUControlador

    'Tabela de Produto Local (Relacionamento com Produto(almoxarifado) x Local (AS2001ADM))
    'Tabela de Vencimento do Material

    'Tabela de Documentos
    'Tabela de Documentos Excluidosd

    'Tabela de Controle de Estoque
    'Tabela de Controle de Estoque em Meses

    Public Sub sbbButtonBar_Limpa()

        Try

            ' InicializaObjetos shrinks glfProdutoLocal to upper bound 0, and IncluiNovaLinha then
            ' raises it to 1, so the location grid ends up with one blank row ready for typing.
            InicializaObjetos()
            IncluiNovaLinha()
            trgLocalizacao.Refresh(0)

            glfInInclusao = False

            cmdVisualizaDocBanco.Enabled = False

            glfConsulta = False

            trgMaterial.Rows = 0
            trgMaterial.Refresh(0)

            trgParametrosConsumoMensal.Rows = 0
            trgParametrosConsumoMensal.Refresh(0)

            ' With glfProduto cleared, mskcdClasseReduzido_Leave no longer applies its check
            ' against a stored classification, so a new product may take any analytic class.
            glfProduto = Nothing

            '*************************************************************************
            'data: 17/07/2005
            'motivo: trazer o último documento cadastrado, e não o primeiro
            '*************************************************************************
            trgSequencias.Rows = VB6ArrayMethods.UBound6(glfDocumentos, 1)
            ' glfDocumentos was just reset to a single slot by InicializaObjetos, so the row count
            ' set above is 0 and this refresh shows an empty sequence grid.
            trgSequencias.Refresh(0)

            SSTab.Tab = 0

            supVoltaCampo(mskcdProduto)

            trgHistorico.Rows = 0
            trgHistorico.Refresh(0)
            glfDsProduto = ""
            glfCdUnidadeMedida = 0
            glfDescricaoUnica = ""
            txtFocoNome.Visible = False
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            ' Any error stops the reset at that step and is only reported, so the remaining fields
            ' keep their previous values.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected location row by moving every later entry down one index and shrinking
    ''' the array; for example, with 3 rows and row 2 selected, entry 3 is copied into 2, the upper
    ''' bound drops to 2 and the grid shows 2 rows. A RowIndex of 0 means no row is selected, and
    ''' nothing changes.
    ''' </summary>
    Private Sub ExcluiLinha()

        Try

            If trgLocalizacao.RowIndex > 0 Then

                Dim Indas As Integer

                For Indas = trgLocalizacao.RowIndex + 1 To trgLocalizacao.Rows

                    glfProdutoLocal(Indas - 1).cdLocalizacao = glfProdutoLocal(Indas).cdLocalizacao
                    glfProdutoLocal(Indas - 1).cdLocalReduzido = glfProdutoLocal(Indas).cdLocalReduzido
                    glfProdutoLocal(Indas - 1).dsLocalizacao = glfProdutoLocal(Indas).dsLocalizacao
                Next

                ReDim Preserve glfProdutoLocal(VB6ArrayMethods.UBound6(glfProdutoLocal, 1) - 1)

                ' If the only row was deleted, a blank row is added back so the grid is never left
                ' with zero rows.
                If VB6ArrayMethods.UBound6(glfProdutoLocal, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgLocalizacao.Rows = VB6ArrayMethods.UBound6(glfProdutoLocal, 1)
                    trgLocalizacao.Refresh(0)
                End If
            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Public Sub Form_Load()

        ' Local recordset that holds the file types used to fill cmbTpFormato.
        Dim glfTipoArquivo As VBLibrary.DAORecordset = Nothing

        Try

            glfPrimeiraVez = True

            'PEGA O NOME DA OCORRêNCIA E ATUALIZA O MDI
            funMudaHelp(Me.Form)

            cmdVisualizaDocBanco.Enabled = False

            ' Rotinas de Inicialização
            supCentralizaForm(Me.Form)
            supTornaLabelTransparente(Me.Form)
            supAtribuiPermissaoBotoes(Me.Form)


            InicializaObjetos()

            trgLocalizacao.Column(1).HelpButton = True

            glbSQL = "Select * from TipoArquivo"

            ' If the recordset cannot be created, the Exit Sub below skips the rest of the load,
            ' including the field registrations and tab visibility.
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, glfTipoArquivo) Then

                If Not glfTipoArquivo.EOF Then

                    glfExisteTipoArquivo = True

                    Do While Not glfTipoArquivo.EOF

                        ' Each entry reads as its description followed by the extension in
                        ' parentheses, and -1 appends it at the end of the list.
                        Me.cmbTpFormato.AddItem(glfTipoArquivo("dsArquivo").Value & " (" & glfTipoArquivo("dsExtensao").Value & ")", -1)

                        glfTipoArquivo.MoveNext()

                    Loop

                Else

                    glfExisteTipoArquivo = False

                End If

                glfTipoArquivo.Close()

            Else

                Exit Sub

            End If

            VB6Methods.DoEvents6()

            SSTab.Tab = 0

            ' Field definitions must exist before the history and material containers receive
            ' rows; InicializaObjetos only clears their rows with DeleteAll.
            glbHistorico.AddField("dtAlteracao", enuContainerDataType.Date)
            glbHistorico.AddField("nrSequencia", enuContainerDataType.Integer)
            glbHistorico.AddField("dsMaterial", enuContainerDataType.String)
            glbHistorico.AddField("cdUnidadeMedida", enuContainerDataType.String)

            glfMaterial.AddField("dsMaterial", enuContainerDataType.String)
            glfMaterial.AddField("cdUnidadeMedida", enuContainerDataType.Integer)

            chkImplantaSaldoAut.Visible = (glbSistema.Sistema = enuSistemas.CM)
            mskdtImplantacao.Visible = (glbSistema.Sistema = enuSistemas.CM)

            ' Tab 1 is shown only under the CM system, tab 4 only when AF integration is on, and
            ' tab 5 only for MG.
            SSTab.TabVisible(1) = (glbSistema.Sistema = enuSistemas.CM)
            SSTab.TabVisible(4) = glbSistema.IntegracaoAF.Integrado

            SSTab.TabVisible(5) = (glbPrefeitura.UF = enuUF.MG)

            ' InicializaObjetos, called earlier in this method, hid these TCE controls, so the
            ' setting made here is the one in force after loading.
            If glbPrefeitura.UF = enuUF.MG Then

                lblTipoMaterialTCE.Visible = True
                cbotpMateriaTCE.Visible = True

            Else

                lblTipoMaterialTCE.Visible = False
                cbotpMateriaTCE.Visible = False

            End If

            If glbPrefeitura.UF = enuUF.PR Then

                lblTipoMaterialTCEPR.Visible = True
                cboTipoMaterialTCEPR.Visible = True

                subCarregaTipoMaterialTCEPR()

            Else

                lblTipoMaterialTCEPR.Visible = False
                cboTipoMaterialTCEPR.Visible = False

            End If

            ' se o estado for RS & for integrado com TCE&Sistema for integrado ao CM(almoxarifado) entao habilitada a opção
            If glbPrefeitura.UF = enuUF.RS Then
                ' Outside RS tab 6 is always hidden. Within RS, AF hides it only when CM is not
                ' integrated but CM's LC integration is; CM hides it when LC is not integrated;
                ' any other system leaves it visible.
                SSTab.TabCaption(6) = "TCE/" & glbPrefeitura.sgUF

                Select Case glbSistema.Sistema

                    Case enuSistemas.AF
                        'As obrigações por parte do TCE recaem sobre o controle do estoque, motivo pelo qual a integração com
                        'TCE só deve ser habilitada para o Almoxarifado.
                        'Somente em casos da Prefeitura possuir Almoxarifado Integrado e Patrimônio Não, entrará no caso
                        If Not glbSistema.IntegracaoCM.Integrado And glbSistema.IntegracaoCM.IntegracaoLC.Integrado Then
                            SSTab.TabVisible(6) = False
                        End If

                    Case enuSistemas.CM

                        If Not glbSistema.IntegracaoLC.Integrado Then
                            SSTab.TabVisible(6) = False
                        End If

                End Select

            Else
                SSTab.TabVisible(6) = False

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Public Sub Form_Paint()

        ' glfPrimeiraVez is set in Form_Load, so the form is cleared only on the first paint and
        ' never on later repaints.
        If Me.glfPrimeiraVez Then

            Me.glfPrimeiraVez = False

            supLimpaForm(Me.Form)

        End If
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        ' Drops the loaded product reference when the form closes.
        Me.glfProduto = Nothing

    End Sub
    '**********************************************************************************************
    'Function .: funDigitaValidade
    'Project.:  Suporte
    'Objetivo.: Passar o almoxarifado como parametro para digitar o vencimento de lotes
    'Data.....: 20/07/2005
    'Retorno..: True/False
    '**********************************************************************************************
    Private Function funDigitaValidade(pcdAlmoxarifado As Short) As Boolean

        ' Opens the expiry form modally, passing the warehouse and product through glbParametro,
        ' and reads back the lots it leaves in glbLoteMaterial. Returns False when expiry control
        ' is checked but no lot was entered, or when an error occurs; otherwise the lots are
        ' appended to glfMaterialVencimento and it returns True.
        Try
            Dim x As clrMaterialVencimento

            x = supInicializaFormModal(Of frmMaterialVencimento, clrMaterialVencimento)()

            'glbParametro = Almoxarifado + "@" + cdMaterial + "@" + NrLote + "@" + DtValidade + "@QtdeTotal@qtdeMaterial@LocalLivre
            glbParametro = pcdAlmoxarifado & "@" & mskcdProduto.Text & "@0" & "@0" & "@0@0@0"

            x.txtTipo.Text = "ALTERAMATERIAL"

            x.QtdeMaterial = funProcuraQtdeSaldo(pcdAlmoxarifado, mskcdProduto.Text)

            ' glbLoteMaterial is reset before opening the form so that only lots entered in this
            ' dialog are counted afterwards.
            ReDim glbLoteMaterial(0)

            x.InControlaVencimento = 0

            supAbreFormModal(x, "", True)

            ' The shared parameter is cleared once the modal form closes so that later forms do
            ' not read stale values.
            glbParametro = ""

            'Verificar se o controle Vencimento está selecionado
            'e se o usuário não colocou todas as datas de Vencimento
            If Me.chkinControleVencimento.Value = 1 And VB6ArrayMethods.UBound6(glbLoteMaterial, 1) = 0 Then
                supSMsgBox("Vencimento dos materiais não digitados !", vbExclamation)
                supVoltaCampo(Me.sbbButtonBar)
                funDigitaValidade = False
                Exit Function
            End If

            Dim intLoop As Short
            ' The loop runs from 1 because slot 0 is unused; when no lot was entered the upper
            ' bound is 0 and nothing is added.
            For intLoop = 1 To VB6ArrayMethods.UBound6(glbLoteMaterial, 1)
                ' Each lot grows the array by one and fills the new last slot; for example, with
                ' an upper bound of 2 and three lots, entries 3, 4 and 5 are written, each tagged
                ' with this warehouse and product code.
                ReDim Preserve glfMaterialVencimento(VB6ArrayMethods.UBound6(glfMaterialVencimento, 1) + 1)

                glfMaterialVencimento(VB6ArrayMethods.UBound6(glfMaterialVencimento, 1)).cdAlmoxarifado = pcdAlmoxarifado
                glfMaterialVencimento(VB6ArrayMethods.UBound6(glfMaterialVencimento, 1)).cdMaterial = Me.mskcdProduto.Text
                glfMaterialVencimento(VB6ArrayMethods.UBound6(glfMaterialVencimento, 1)).lote = glbLoteMaterial(intLoop).lote
                glfMaterialVencimento(VB6ArrayMethods.UBound6(glfMaterialVencimento, 1)).dtValidade = glbLoteMaterial(intLoop).dtValidade
                glfMaterialVencimento(VB6ArrayMethods.UBound6(glfMaterialVencimento, 1)).qtdeMaterial = glbLoteMaterial(intLoop).qtdeMaterial

            Next

            funDigitaValidade = True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

            funDigitaValidade = False

        End Try

    End Function
    '**********************************************************************************************
    'Sub ....  : IncluiNovaLinha
    'Project.:  Suporte
    'Objetivo:
    'Cria uma nova linha no trgLocalizacao.
    'Data...: 01/01/1999
    'Retorno:
    '**********************************************************************************************
    Private Sub IncluiNovaLinha()

        ' Grows the array by one and keeps existing entries; since the grid row count equals the
        ' upper bound, going from 0 to 1 shows one blank row.
        ReDim Preserve glfProdutoLocal(0 To VB6ArrayMethods.UBound6(glfProdutoLocal, 1) + 1)

        trgLocalizacao.Rows = VB6ArrayMethods.UBound6(glfProdutoLocal, 1)
        trgLocalizacao.Refresh(0)

    End Sub

    Private Sub InicializaObjetos()

        Try

            With sbbButtonBar

                ' Saving and deleting stay disabled after a reset.
                .Buttons("Grava").Enabled = False
                .Buttons("Exclui").Enabled = False

            End With

            mskcdProduto.Enabled = True

            chkImplantaSaldoAut.Value = 0
            mskdtImplantacao.Enabled = False
            chkImplantaSaldoAut.Enabled = True

            mskdtImplantacao.Clear()
            mskcdProduto.Clear()
            txtdsProduto.Clear()
            txtdaProduto.Clear()
            mskcdClasseReduzido.Clear()
            mskcdUnidadeMedida.Clear()


            txtdsCaracteristica.Text = ""

            mskcdLocalFisico.Clear()

            chkinControleVencimento.Value = 0
            chkinIncideIPI.Value = 0
            chkinControleLocalFisico.Value = 0
            ' Stockable defaults to checked only when CM integration is active, and the expiry and
            ' physical-location controls below are enabled only while it is checked.
            chkinEstocavel.Value = If(glbSistema.IntegracaoCM.Integrado, 1, 0)
            chkInBloqueado.Value = 0

            txtpcIPI.Text = "0"
            txtpcIPI.Enabled = False

            mskCdTpMaterialAf.Clear()
            chkInLiberaAf.Value = 0
            chkInLiberaAf.Enabled = True

            Me.chkinControleVencimento.Enabled = (Me.chkinEstocavel.Value = 1)
            Me.chkinControleLocalFisico.Enabled = (Me.chkinEstocavel.Value = 1)
            mskcdLocalFisico.Enabled = (chkinEstocavel.Value = 1)

            subAtualizaCamposPRONIMAF()
            lblTipoAcesso.Caption = "Código"

            mskvlCadastro.Enabled = True
            mskvlCadastro.Text = "0"
            mskNrSequencia.Enabled = True

            cmbTpFormato.Enabled = True
            Me.mskcamArquivo.Enabled = True
            Me.mskdtDocumento.Enabled = True

            Me.cmdVisualizaDoc.Enabled = True
            Me.lblFmtArq.Enabled = True

            ' Every working array goes back to one unused slot at index 0, so its upper bound of 0
            ' means no entries.
            ReDim glfProdutoLocal(0)
            ReDim glfDocumentos(0)
            ReDim glfMaterialVencimento(0)
            ReDim glfDocumentosExcluidos(0)
            ReDim glbLoteMaterial(0)

            ReDim glfControleEstoque(0)
            ReDim glfControleEstoqueEmMeses(0)

            glbHistorico.DeleteAll()

            glfMaterial.DeleteAll()
            mskdsJustificativa.Clear()
            mskdtAlteracao.Clear()

            glfLiberadoAF = False

            'Quando tem digitação de Tipo de Material para o TCE
            cbotpMateriaTCE.Visible = False
            cbotpMateriaTCE.Enabled = False
            lblTipoMaterialTCE.Visible = False

            cboTipoMaterialTCEPR.ListIndex = -1

            ' The mask allows up to seven integer digits and two decimals, with a comma as the
            ' decimal separator.
            Me.mskEstMinimo.Mask = "######0,00"
            Me.mskEstMinimo.Clear()
            Me.lblsgUnidMedEstMinimo.Caption = Nothing
            Me.lblSaldoMaterial.Caption = VB6Methods.Format6(0, "#,##0.00", 0, 0)
            Me.lblsgUnidMedSaldo.Caption = Nothing
            Me.lblValorUnitario.Caption = VB6Methods.Format6(0, "#,##0.00", 0, 0)

            Me.trgLocalizacao.Rows = 0
            Me.trgLocalizacao.Refresh(0)

            'MelroNex
            mskFamiliaTCE.Clear()
            mskSubFamiliaTCE.Clear()

        Catch ex As Exception

            ' Errors here go to supTrataErro rather than to a message box.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub mskcdClasseReduzido_Leave()

        Try

            ' Lookup runs only when the field passes validation and, per supCampoPreenchidoTab, is
            ' filled on tab 0.
            If Not supValidaCampo(mskcdClasseReduzido) Then Exit Sub

            If Not supCampoPreenchidoTab(mskcdClasseReduzido, SSTab, 0) Then Exit Sub

            Dim strTexto As String

            mskcdClasseReduzido.Description = ""

            If mskcdClasseReduzido.Text <> "" Then

                ' An empty result means the classification is not registered, and text beginning
                ' with "S" marks a synthetic class, which cannot hold products.
                strTexto = funProcuraClassificacao_CM(mskcdClasseReduzido.Text)

                If strTexto = "" Then

                    supSMsgBox("Classificação não cadastrada.", vbExclamation)
                    SSTab.Tab = 0
                    supVoltaCampo(mskcdClasseReduzido)
                    Exit Sub

                ElseIf Left(strTexto, 1) = "S" Then
                    supSMsgBox("Não é possível cadastrar um Produto numa classificação sintética.", vbExclamation)
                    SSTab.Tab = 0
                    supVoltaCampo(mskcdClasseReduzido)
                    Exit Sub

                ElseIf Not Me.glfProduto Is Nothing AndAlso Me.glfProduto.cdClasseReduzido <> Val(mskcdClasseReduzido.Text) AndAlso Not Me.glfProduto.inPermiteAlteracaoClassificacao Then

                    supSMsgBox("Existe registro de movimentação para o material, alteração de classificação não permitida.", vbExclamation)
                    SSTab.Tab = 0
                    mskcdClasseReduzido.Text = Me.glfProduto.cdClasseReduzido
                    supVoltaCampo(mskcdClasseReduzido)
                    Exit Sub

                End If

            Else

                ' An empty field leaves the description blank without a lookup.
                Exit Sub

            End If

            ' The description is the part of the lookup text after its first space; for a
            ' 10-character text with the first space at position 2, the last 8 characters are
            ' kept.
            mskcdClasseReduzido.Description = Right(strTexto, VB6Methods.Len6(strTexto) - InStr(strTexto, " "))

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Public Sub mskcdLocalFisico_Leave()

        Try

            If Not supValidaCampo(mskcdLocalFisico) Then Exit Sub

            ' With location control checked, an empty field or "0" is accepted as is, without a
            ' lookup.
            If chkinControleLocalFisico.Value = 1 Then

                If String.IsNullOrEmpty(mskcdLocalFisico.Text) OrElse mskcdLocalFisico.Text = "0" Then

                    Exit Sub

                End If

            End If

            If Not supCampoPreenchidoTab(mskcdLocalFisico, SSTab, 0) Then Exit Sub

            mskcdLocalFisico.Description = funProcuraDsLocalFisico(mskcdLocalFisico.Text)

            ' An empty description means the location is not registered; a nature of "S" means it
            ' has sublevels. In both cases the field is cleared and focus goes back to it on tab
            ' 0.
            If mskcdLocalFisico.Description = "" Then
                mskcdLocalFisico.Clear()
                supSMsgBox("Local Físico não cadastrado.", vbExclamation)
                supVoltaCampoComSSTab(SSTab, mskcdLocalFisico, 0)
                Exit Sub
            Else
                If funProcuraNaturezaLocalFisico(mskcdLocalFisico.Text) = "S" Then
                    mskcdLocalFisico.Clear()
                    supSMsgBox("Local Físico possui subníveis cadastrados, não pode ser utilizado.", vbExclamation)
                    supVoltaCampoComSSTab(SSTab, mskcdLocalFisico, 0)
                    Exit Sub
                End If
            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Public Sub mskcdProduto_Change()

        ' Sets the label from the typed text: "123456" stays "Código", while "1234567" (more than
        ' six characters after trimming) or "12A" (not numeric) shows "Número de Fábrica". A blank
        ' field always shows "Código".
        If VB6Methods.Len6(Trim(mskcdProduto.Text)) > 6 OrElse Not VB6Methods.IsNumeric6(mskcdProduto.Text) Then

            If Trim(mskcdProduto.Text) = "" Then

                lblTipoAcesso.Caption = "Código"

            Else

                lblTipoAcesso.Caption = "Número de Fábrica"

            End If

        Else

            lblTipoAcesso.Caption = "Código"

        End If

    End Sub




End Class
