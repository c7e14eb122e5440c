' Lets the user match revenue or expense nature accounts to SIOPS natures for the chosen bimester
' and review accounts already linked to a given SIOPS code. Form_Load builds both grids, loads the
' revenue validity and its edit mask for January 1 of glbExercicio, and fills the combos.
' cmdBusca_Click builds SQL from the type combo and the option buttons, runs it against the CP
' database and loads the editable grid. A second tab lists linked accounts for a typed or
' looked-up SIOPS code. The grid wrappers, glbSQL and the validity object are shared members that
' Form_Unload releases.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SUControls.Constantes

Partial Public Class frmRelacionaNaturezasSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Controls are declared WithEvents so the Handles clauses below can bind their events; several
    ''' handlers also refer to them by name.
    ''' </summary>
    Public WithEvents TabPrincipal As SUControls.SUSSTab
    Public WithEvents TabPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents trgRelacionamentoEntidade As SUControls.SUGrid
    Public WithEvents fraNaturezaDespesa As SUControls.SUFrame
    Public WithEvents cmdBusca As SUControls.SUCommandButton
    Public WithEvents trgSelecao As SUControls.SUGrid
    Public WithEvents lblRegistros As SUControls.SULabel
    Public WithEvents TabPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents fraFiltroNaturezaSIOPS As SUControls.SUFrame
    Public WithEvents cmdConsultaVinculadasSIOPS As SUControls.SUCommandButton
    Public WithEvents mskcdNaturezaSIOPS As SUControls.SUMask
    Public WithEvents trgRelecionamentosEfetuados As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cboDtBimestreReferencia As SUControls.SUComboBox
    Public WithEvents cboTipoNatureza As SUControls.SUComboBox
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblNivel As SUControls.SULabel

    ''' <summary>
    ''' Picking another bimester clears the SIOPS code, the count label and the grid through
    ''' subLimpaGrid, so nothing loaded for an earlier bimester stays on screen.
    ''' </summary>
    Private Sub cboDtBimestreReferencia_Click() Handles cboDtBimestreReferencia.Click

        mskcdNaturezaSIOPS.Text = ""
        lblRegistros.Caption = ""

        subLimpaGrid()

    End Sub

    ''' <summary>
    ''' subVerificaCampos runs only when both supValidaCampo and supCampoPreenchido return True for
    ''' the combo.
    ''' </summary>
    Private Sub cboTipoNatureza_Leave() Handles cboTipoNatureza.Leave

        If supValidaCampo(cboTipoNatureza) Then
            If supCampoPreenchido(cboTipoNatureza) Then
                subVerificaCampos()
            End If
        End If

    End Sub

    Private Sub cboDtBimestreReferencia_Leave() Handles cboDtBimestreReferencia.Leave

        If supValidaCampo(cboDtBimestreReferencia) Then
            If supCampoPreenchido(cboDtBimestreReferencia) Then

            End If
        End If

    End Sub

    ''' <summary>
    ''' Option button 0 selects all natures and button 1 only related ones. Any other state falls
    ''' through to the unrelated-only search.
    ''' </summary>
    Private Sub cmdBusca_Click() Handles cmdBusca.Click

        Dim iTipoBuscaGerada As TipoDaBuscaGerada
        If optRelacionamento.Item(0).Value Then
            iTipoBuscaGerada = TipoDaBuscaGerada.enuTp_Todas
        ElseIf optRelacionamento.Item(1).Value Then
            iTipoBuscaGerada = TipoDaBuscaGerada.enuTp_Relacionadas
        Else
            iTipoBuscaGerada = TipoDaBuscaGerada.enuTp_NaoRelacionadas
        End If

        '---SQL para buscar Contas
        If cboTipoNatureza.ListIndex = 0 Then
            glbSQL = subMonstarSQLReceita(iTipoBuscaGerada, False)
        Else
            glbSQL = subMonstarSQLDespesa(iTipoBuscaGerada, False)
        End If

        ' The Using block disposes the recordset on every exit, including the early Exit Sub.
        Using clsRs As RecordSetFinanceira = New RecordSetFinanceira

            clsRs.setSQL(glbSQL, enuBancoFinanceira.enuBanco_CP)

            ' If Exec fails, the method returns before the grid is cleared, so the earlier rows
            ' stay visible.
            If Not clsRs.Exec Then Exit Sub

            glfGridRelacionamentoEntidade.Dados.DeleteAll()
            glfGridRelacionamentoEntidade.Atualiza()

            ' Rows are 1-based here: row 1 becomes current and is refreshed on its own. For 12
            ' revenue rows the label reads "Total: 12 Receitas".
            If Not clsRs.EOF Then
                glfGridRelacionamentoEntidade.Dados.LoadFromRecordset(clsRs.snapShot, False)
                glfGridRelacionamentoEntidade.Atualiza()

                trgRelacionamentoEntidade.RowIndex = 1
                glfGridRelacionamentoEntidade.Dados.Index = 1
                glfGridRelacionamentoEntidade.AtualizaLinha(glfGridRelacionamentoEntidade.Dados.Index)

                supVoltaCampo(trgRelacionamentoEntidade)
                sbbButtonBar.ButtonEnabled("Grava") = True
                lblRegistros.FontBold = True
                If cboTipoNatureza.ListIndex = 0 Then
                    lblRegistros.Caption = "Total: " & CStr(glfGridRelacionamentoEntidade.Dados.Count) & " Receitas"
                Else
                    lblRegistros.Caption = "Total: " & CStr(glfGridRelacionamentoEntidade.Dados.Count) & " Despesas"
                End If
            Else
                ' An empty result clears the label, disables Grava so there is nothing to save,
                ' and tells the user which kind of nature had no match.
                lblRegistros.Caption = ""
                sbbButtonBar.ButtonEnabled("Grava") = False
                If cboTipoNatureza.ListIndex = 0 Then
                    supSMsgBox("Não foram encontradas Receitas para o filtro selecionado.", vbInformation)
                Else
                    supSMsgBox("Não foram encontradas Despesas para o filtro selecionado.", vbInformation)
                End If
            End If

        End Using

    End Sub

    Private Sub cmdConsultaVinculadasSIOPS_Click() Handles cmdConsultaVinculadasSIOPS.Click

        ' The linked-accounts query runs only when a SIOPS code has been entered.
        If supCampoPreenchido(mskcdNaturezaSIOPS) Then
            subCarregaNaturezasVinculadas()
        End If

    End Sub

    ''' <summary>
    ''' MontaGrid must run before anything loads rows, since it binds the grid wrappers to their
    ''' controls.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        MontaGrid()

        glfNaturezaReceita = New clsNaturezaReceita

        ' Validity is loaded for January 1 of the exercise year; for 2019 the string is
        ' "01/01/2019". The edit mask is read only after this load.
        glfNaturezaReceita.VigenciaNaturezaReceita.CarregaVigenciaData("01/01/" & _
                                                                           CStr(glbExercicio))

        glfMascaraReceita = glfNaturezaReceita.VigenciaNaturezaReceita.funRetornaMascaraEdicao

        PreencheCombo()

        ' Tag "#LIMPAR#" defers clearing to the first Paint, after the form is laid out.
        Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        ' Paint fires many times. Resetting Tag makes supLimpaForm and enabling KeyPreview happen
        ' only once, on the first paint after load.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        ' The form is hidden before the shared grid wrappers and the validity object are set to
        ' Nothing.
        Me.Hide()

        glfGridRelacionamentoEntidade = Nothing
        glfGridRelecionamentosEfetuados = Nothing
        glfNaturezaReceita = Nothing

    End Sub

    Private Sub PreencheCombo()

        ' The item data is 0 for revenue and 1 for expense.
        sugInsereRegistroCombo(cboTipoNatureza, "Natureza de Receita", 0)
        sugInsereRegistroCombo(cboTipoNatureza, "Natureza de Despesa", 1)
        cboTipoNatureza.ListIndex = 0

        ' From exercise 2018 on, only the first bimester is offered. Earlier years list all six,
        ' each with item data equal to twice its number, so the 3º Bimestre carries 6. The first
        ' entry is then selected.
        If glbExercicio >= 2018 Then
            sugInsereRegistroCombo(cboDtBimestreReferencia, "1º Bimestre", 2)
        Else
            sugInsereRegistroCombo(cboDtBimestreReferencia, "1º Bimestre", 2)
            sugInsereRegistroCombo(cboDtBimestreReferencia, "2º Bimestre", 4)
            sugInsereRegistroCombo(cboDtBimestreReferencia, "3º Bimestre", 6)
            sugInsereRegistroCombo(cboDtBimestreReferencia, "4º Bimestre", 8)
            sugInsereRegistroCombo(cboDtBimestreReferencia, "5º Bimestre", 10)
            sugInsereRegistroCombo(cboDtBimestreReferencia, "6º Bimestre", 12)
        End If
        cboDtBimestreReferencia.ListIndex = 0 'K000012

    End Sub

    Private Sub MontaGrid()

        ' The revenue/expense grid is editable but allows no inserts or deletes. Users can only
        ' tick rows and set SIOPS codes.
        glfGridRelacionamentoEntidade = fugLiberaCriaGridData(glfGridRelacionamentoEntidade)

        With glfGridRelacionamentoEntidade
            .Grid = trgRelacionamentoEntidade

            .PermiteExcluirRegistros = False
            .PermiteInserirRegistros = False
            .Editavel = True

            .AdicionaColuna("Selecionado", enuGridColumnType.enuCheckBox, " ")
            .AdicionaColuna("cdConta", enuGridColumnType.enuNumber, "Código")
            .AdicionaColuna("cdNatureza", enuGridColumnType.enuString, "Natureza")
            .AdicionaColuna("dsConta", enuGridColumnType.enuString, "Descrição")
            .AdicionaColuna("cdNaturezaSIOPS", enuGridColumnType.enuString, "Natureza SIOPS")
            .AdicionaColuna("dsNaturezaSIOPS", enuGridColumnType.enuString, "Descrição")
            .AdicionaColuna("idNivel", enuGridColumnType.enuNumber, "Nível")
            .AdicionaColuna("idNaturezaReceitaVigenciaSIOPS", enuGridColumnType.enuNumber, "Vigência") 'K000056
            .AdicionaColuna("idNaturezaDespesaVigenciaSIOPS", enuGridColumnType.enuNumber, "Vigência") 'K000056

            .ColunaPorNome("Selecionado").Tamanho = 2
            .ColunaPorNome("cdConta").Tamanho = 9
            ' cdNatureza takes the longer of the two mask lengths, and dsConta gets 66 minus that,
            ' so the two always total 66. Masks of 13 and 20 characters give widths of 20 and 46.
            .ColunaPorNome("cdNatureza").Tamanho = If(VBLibrary.VB6Methods.Len6(glbMascaraReceita) > VBLibrary.VB6Methods.Len6(glbMascaraDespesa), VBLibrary.VB6Methods.Len6(glbMascaraReceita), VBLibrary.VB6Methods.Len6(glbMascaraDespesa))
            .ColunaPorNome("cdNatureza").AlinhamentoConteudo = SUGridAlignment.sugAlignLeft
            .ColunaPorNome("dsConta").Tamanho = 66 - If(VBLibrary.VB6Methods.Len6(glbMascaraReceita) > VBLibrary.VB6Methods.Len6(glbMascaraDespesa), VBLibrary.VB6Methods.Len6(glbMascaraReceita), VBLibrary.VB6Methods.Len6(glbMascaraDespesa))
            .ColunaPorNome("cdNaturezaSIOPS").Tamanho = 19
            .ColunaPorNome("dsNaturezaSIOPS").Tamanho = 20
            .ColunaPorNome("idNaturezaReceitaVigenciaSIOPS").Tamanho = 20 'K000056
            .ColunaPorNome("idNaturezaDespesaVigenciaSIOPS").Tamanho = 20 'K000056

            ' Only the SIOPS code and the checkbox are editable. Setting subClickButton to Me
            ' routes the code column's lookup button back to this form.
            .ColunaPorNome("cdNaturezaSIOPS").ExibirBotaoConsulta = True
            .ColunaPorNome("cdNaturezaSIOPS").AlinhamentoConteudo = SUGridAlignment.sugAlignLeft
            .ColunaPorNome("cdNaturezaSIOPS").Editavel = True
            .ColunaPorNome("cdNaturezaSIOPS").Largura = 19
            .ColunaPorNome("cdNaturezaSIOPS").subClickButton = Me
            .ColunaPorNome("cdNaturezaSIOPS").Obrigatorio = False

            ' Hidden columns still hold their loaded values, such as the level and the validity
            ' ids, for later use.
            .ColunaPorNome("idNivel").Visivel = False
            .ColunaPorNome("Selecionado").Editavel = True
            .ColunaPorNome("idNaturezaReceitaVigenciaSIOPS").Visivel = False 'K000056
            .ColunaPorNome("idNaturezaDespesaVigenciaSIOPS").Visivel = False 'K000056

            .MontaGrid()
            .Atualiza()
        End With

        ' The linked-accounts grid is read-only and shows code, nature and description.
        With glfGridRelecionamentosEfetuados
            .Grid = trgRelecionamentosEfetuados

            .PermiteExcluirRegistros = False
            .PermiteInserirRegistros = False
            .Editavel = False

            .AdicionaColuna("cdConta", enuGridColumnType.enuNumber, "Código")
            .AdicionaColuna("cdNatureza", enuGridColumnType.enuString, "Natureza")
            .AdicionaColuna("dsConta", enuGridColumnType.enuString, "Descrição")

            .ColunaPorNome("cdConta").Tamanho = 10
            .ColunaPorNome("cdNatureza").Tamanho = 20
            .ColunaPorNome("cdNatureza").AlinhamentoConteudo = SUGridAlignment.sugAlignLeft
            .ColunaPorNome("dsConta").Tamanho = 50

            .MontaGrid()
            .Atualiza()
        End With

    End Sub

    Private Sub tabPrincipal_Click(ByRef PreviousTab As Short) Handles TabPrincipal.Click

        ' On tab 0 focus goes to the first option button; on the other tab it goes to the SIOPS
        ' code field.
        If TabPrincipal.Tab = 0 Then
            supVoltaCampo(optRelacionamento(0))
        Else
            supVoltaCampo(mskcdNaturezaSIOPS)
        End If

    End Sub

    Private Sub trgRelacionamentoEntidade_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgRelacionamentoEntidade.FetchToolTip

        ' Only the two description columns show a tooltip, and it repeats the cell text so long
        ' descriptions can be read in full.
        If (glfGridRelacionamentoEntidade.IndiceColuna("dsConta") = Col) Or _
           (glfGridRelacionamentoEntidade.IndiceColuna("dsNaturezaSIOPS") = Col) Then
            Value = ColumnText
        End If

    End Sub

    Private Sub trgRelacionamentoEntidade_ItemMenuClick(ByVal ItemMenu As Short) Handles trgRelacionamentoEntidade.ItemMenuClick

        ' Menu item 0 ticks every row and item 1 unticks every row; other items are ignored. The
        ' grid is refreshed once, after the walk from first row to EOF.
        If InInt(ItemMenu, "0,1") Then
            glfGridRelacionamentoEntidade.Dados.MoveFirst()
            While Not glfGridRelacionamentoEntidade.Dados.EOF
                glfGridRelacionamentoEntidade.Dados.FieldByName("Selecionado").Value = (ItemMenu = 0)
                glfGridRelacionamentoEntidade.Dados.MoveNext()
            End While
            glfGridRelacionamentoEntidade.Atualiza()
        End If

    End Sub

    Private Sub mskcdNaturezaSIOPS_ButtonClick() Handles mskcdNaturezaSIOPS.ButtonClick

        Dim sCodigoConta As String

        sCodigoConta = ""

        ' The lookup gets 1 for revenue or 2 for expense, plus the bimester item data. When it
        ' returns True, the value left in sCodigoConta becomes the field text.
        If fugConsultaNaturezaRelacionaSIOPS(If(cboTipoNatureza.ListIndex = 0, 1, 2), fugRetornaValorCombo(cboDtBimestreReferencia), sCodigoConta, True) Then
            mskcdNaturezaSIOPS.Text = sCodigoConta

            ' Sending TAB moves focus on, as if the user had left the field.
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

End Class
