' Shows and changes the eSocial transmission environment (Produção or Produção Restrita) for the
' current company and any companies grouped under it, and edits the start dates of table,
' non-periodic and periodic events for each environment. On load, the grid is built first, then
' InicializaVariaveis queries the companies, fills one grid row per company and sets the
' environment combo from the data. The combo's index then decides which date frame is shown and
' which fields are locked. Leaving the combo copies its index into every grid row. Saving updates
' eSocial_Parametros once per row inside a transaction and writes all six dates through the
' extractor parameters, after a guard on queued events when switching into Produção.
Imports GP.Dominio
Imports SULibrary
Imports SUControls
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms
Imports GP.DAO
Imports GP.Comum
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Layouts

Public Class frmeSocialAmbiente
    ''' <summary>
    ''' Grid wrapper bound to trgGrade. Its Dados record set holds one row per company and is the
    ''' only source the save routine reads environment values and company codes from.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    Private Property locListaeSocialParametrosExtrator As New clsContainer
    Private _regrasFAP As clsRegrasFAP
    Private _empresaAgrupadasParametrizadas As clseSocialLayoutS1005
    ''' <summary>
    ''' Combo index captured while loading data. Comparing it with the current index is how the form
    ''' tells whether the user is switching into Produção (index 1).
    ''' </summary>
    Dim glfcboAmbienteAnt As Short

    Private Property objOperacoes As New clseSocialLayoutSRemoverEmpre

    ''' <summary>
    ''' Builds five columns of which only Empresa and Ambiente are visible. The hidden AmbienteAnt
    ''' keeps the loaded environment for CellValidate, and TpInsc/NrInsc feed the queue check before
    ''' a switch. Must run before InicializaVariaveis, which writes into glfGrid.Dados. The grid
    ''' stays disabled until data is loaded.
    ''' </summary>
    Private Sub GradeInicializa()

        trgGrade.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False

        'Criar coluna com a sigla da empresa
        glfGrid.AdicionaColuna("Empresa", enuGridColumnType.CaracterAlfaNumerico, "Empresa")

        With glfGrid.ColunaPorNome("Empresa")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .TipoColuna = enuGridColumnType.CaracterAlfaNumerico
            .AlinhamentoTitulo = SUGridAlignment.Left
            .AlinhamentoConteudo = SUGridAlignment.Left

        End With

        'Criar coluna com o Ambiente
        glfGrid.AdicionaColuna("Ambiente", enuGridColumnType.Combo, "Ambiente")

        With glfGrid.ColunaPorNome("Ambiente")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 10
            .TipoColuna = enuGridColumnType.Combo
            .AlinhamentoTitulo = SUGridAlignment.Left
            .AlinhamentoConteudo = SUGridAlignment.Left
            ' Codes 1 and 2 line up with cboAmbiente indexes 1 and 2, because index 0 of the combo
            ' is the blank item added in Form_Load. That lets combo indexes and grid values be
            ' copied both ways without mapping.
            .AdicionaItemCombo("1", "Produção")
            .AdicionaItemCombo("2", "Produção Restrita")

        End With

        'Criar coluna com o Ambiente anterior
        glfGrid.AdicionaColuna("AmbienteAnt", enuGridColumnType.Combo, "AmbienteAnt")

        With glfGrid.ColunaPorNome("AmbienteAnt")
            .Visivel = False
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 10
            .TipoColuna = enuGridColumnType.Combo
            .AlinhamentoTitulo = SUGridAlignment.Left
            .AlinhamentoConteudo = SUGridAlignment.Left
            .AdicionaItemCombo("1", "Produção")
            .AdicionaItemCombo("2", "Produção Restrita")

        End With

        'Criar coluna com o tipo de inscrição da empresa
        glfGrid.AdicionaColuna("TpInsc", enuGridColumnType.Numerico, "TpInsc")

        With glfGrid.ColunaPorNome("TpInsc")
            .Visivel = False
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .TipoColuna = enuGridColumnType.Numerico
        End With

        'Criar coluna com o número de inscrição da empresa
        glfGrid.AdicionaColuna("NrInsc", enuGridColumnType.CaracterAlfaNumerico, "NrInsc")

        With glfGrid.ColunaPorNome("NrInsc")
            .Visivel = False
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .TipoColuna = enuGridColumnType.CaracterAlfaNumerico
        End With


        glfGrid.MontaGrid()

        glfGrid.Atualiza()

        trgGrade.Enabled = False

    End Sub

    ''' <summary>
    ''' Clears the grid, shows the layout version, picks the company filter, then loads one row per
    ''' company and syncs the combo and glfcboAmbienteAnt from the rows.
    ''' </summary>
    Private Sub InicializaVariaveis()

        Dim snpWork As VBLibrary.DAORecordset
        Dim SqlEmpresas As String
        Dim empresasParametrizadas As List(Of Integer)
        Dim lstrEmpresas As String
        Dim glsEmpresas As String = ""
        glfGrid.Dados.DeleteAll()
        glfGrid.Grid.Clear()

        Select Case eSocialFila.ObterVersaoLayoutAtual()
            Case 1 : mskVersaoeSocial.Text = "ver02_05_00"
            Case 2 : mskVersaoeSocial.Text = "v_S_01_00_00"
            Case Else : mskVersaoeSocial.Text = "versão indefinida"
        End Select

        empresasParametrizadas = VerificarEmpresaAgrupadasParametrizadas()

        ' An empty list means the current company has no grouping rows, so the query filters by
        ' glbCdEmpresa alone.
        If empresasParametrizadas.Count = 0 Then
            SqlEmpresas = MontarStringSqlEmpresaAmbienteeSocial()
        Else
            ' Example: companies 10 and 12 give "10,12," and the Remove of the last character
            ' leaves "10,12" for the IN clause.
            For Each empresa As Integer In empresasParametrizadas
                glsEmpresas += VBLibrary.VB6Support.Concat6(empresa, ",")
            Next
            lstrEmpresas = glsEmpresas.Remove(glsEmpresas.Length - 1)

            SqlEmpresas = MontarStringSqlEmpresaAmbienteeSocial(lstrEmpresas)
        End If

        ' On failure the error dispatcher runs and the grid is left empty and disabled.
        If Not supCreateRecordset(SqlEmpresas, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then
            subTrataErro()
            Exit Sub
        End If

        With snpWork
            While Not .EOF
                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("Empresa").AsString = "Empresa"

                ' The "0000" format pads the code to four digits, e.g. 7 gives "0007 - name". Save
                ' and the locking routine read the code back with Mid(...,1,4), so this width must
                ' stay four.
                glfGrid.Dados.FieldByName("Empresa").Value = VBLibrary.VB6Methods.Format6(snpWork("cdempresa").Value, "0000", 0, 0) & " - " & snpWork("NmEmpresa").Value

                glfGrid.Dados.FieldByName("Ambiente").Value = snpWork("inAmbiente").Value
                glfGrid.Dados.FieldByName("AmbienteAnt").Value = snpWork("inAmbiente").Value
                glfGrid.Dados.FieldByName("TpInsc").Value = snpWork("tpInscricao").Value
                glfGrid.Dados.FieldByName("NrInsc").Value = snpWork("nrInscricao").Value

                ' The combo follows each row in turn. After the loop it holds the environment of
                ' the last row in cdEmpresaAgrupadora order, and glfcboAmbienteAnt records that
                ' same value.
                If Me.cboAmbiente.ListIndex <> snpWork("inAmbiente").Value Then
                    Me.cboAmbiente.ListIndex = snpWork("inAmbiente").Value

                End If

                Me.glfcboAmbienteAnt = Me.cboAmbiente.ListIndex
                .MoveNext()
            End While
            .Close()
        End With

        trgGrade.Enabled = True
        glfGrid.Atualiza()

        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

    End Sub

    ''' <summary>
    ''' Joins the parameters to the company view on inscription type and number and to RolEmpresas
    ''' on the grouping company. With no argument the filter is the current company. A comma list is
    ''' placed as-is inside IN.
    ''' </summary>
    Private Shared Function MontarStringSqlEmpresaAmbienteeSocial(Optional empresaParametrizada As String = Nothing) As String

        Dim glsSql As String

        glsSql = "SELECT v.cdempresa, v.NmEmpresa, P.inAmbiente, V.TpInscricao, V.NrInscricao"
        glsSql = glsSql & " FROM eSocial_Parametros P "
        glsSql = glsSql & " INNER JOIN GPview_eSocial_Empresa V on (P.tpInscricao = V.TpInscricao AND P.nrInscricao = V.NrInscricao) "
        glsSql = glsSql & " INNER JOIN RolEmpresas R on R.cdEmpresa = P.cdEmpresaAgrupadora "

        ' In VB a Nothing string compares equal to "", so the default argument takes this branch.
        If empresaParametrizada = "" Then
            glsSql = glsSql & String.Format(" WHERE V.cdempresa = {0} ", glbCdEmpresa)
        Else
            glsSql = glsSql & String.Format(" WHERE V.cdempresa in ({0}) ", empresaParametrizada)
        End If

        glsSql = glsSql & " ORDER BY P.cdEmpresaAgrupadora "

        Return glsSql

    End Function

    ''' <summary>
    ''' Rejects a blank item (index 0) or no selection (-1) and returns focus. Otherwise pushes the
    ''' choice into every grid row, swaps the date frame and reapplies the locks.
    ''' </summary>
    Private Sub cboAmbiente_Leave() Handles cboAmbiente.Leave
        Try

            If Not supValidaCampo(cboAmbiente) Then Exit Sub

            If cboAmbiente.ListIndex < 1 Then
                supSMsgBox("Informe o tipo de ambiente.", 48)
                supVoltaCampo(cboAmbiente)
                Exit Sub
            End If

            AtualizaGradeAlteracaoTipoAmbiente()

            AtualizaFrameDatasPorTipoDeAmbiente()

            Call HabilitaCamposConformeTipoDeAmbiente()

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' For Produção, the production frame takes the bounds of the restricted frame so both occupy
    ''' the same spot and only one shows. Any other index, including -1 when no data was loaded,
    ''' shows the restricted frame.
    ''' </summary>
    Private Sub AtualizaFrameDatasPorTipoDeAmbiente()

        If cboAmbiente.ListIndex = 1 Then

            FrameAmbienteProducao.Top = FrameAmbienteProducaoRestrita.Top
            FrameAmbienteProducao.Width = FrameAmbienteProducaoRestrita.Width
            FrameAmbienteProducao.Height = FrameAmbienteProducaoRestrita.Height
            FrameAmbienteProducao.Left = FrameAmbienteProducaoRestrita.Left

            FrameAmbienteProducao.Visible = True
            FrameAmbienteProducaoRestrita.Visible = False
        Else
            FrameAmbienteProducao.Visible = False
            FrameAmbienteProducaoRestrita.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Runs only when the environment is unchanged since loading and is Produção. Each row's
    ''' four-digit company code is checked. As soon as one company has its S1000 initial load sent,
    ''' the tables date and the combo are locked, and as soon as one has S2200 or S2300 sent, the
    ''' non-periodic date is locked. The periodic date is not touched here.
    ''' </summary>
    Private Sub HabilitaCamposConformeTipoDeAmbiente()

        Dim glfEmpresa As String = ""

        If glfcboAmbienteAnt = cboAmbiente.ListIndex And cboAmbiente.ListIndex = 1 Then

            glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF

                glfEmpresa = Mid(glfGrid.Dados.FieldByName("Empresa").Value, 1, 4)

                ' Verifica se todas as empresas enviaram os eventos fundamentais
                If eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S1000, CInt(glfEmpresa)) Then
                    mskdtProducaoIniciais.Enabled = False
                    cboAmbiente.Enabled = False
                End If

                ' Verifica se todas as empresas enviaram os eventos Não Periodicos
                If eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, CInt(glfEmpresa)) Or
                eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2300, CInt(glfEmpresa)) Then
                    mskdtProducaoNaoPeriodico.Enabled = False
                End If

                glfGrid.Dados.MoveNext()

            End While

        End If

    End Sub

    ''' <summary>
    ''' Order matters: combo items exist before any ListIndex is set, the grid exists before data is
    ''' loaded, and frames and locks are applied only after loading has set the combo.
    ''' </summary>
    Private Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me)
            ' Adicionar elementos no combo de tipo de ambiente
            cboAmbiente.AddItem("", -1)
            cboAmbiente.AddItem("Produção", -1)
            cboAmbiente.AddItem("Produção Restrita", -1)

            ' No selection until the loaded rows set one. If the query returns nothing, it stays
            ' at -1.
            cboAmbiente.ListIndex = -1

            sbbButtonBar.ButtonEnabled("Grava") = False

            ' monta a grade & inicializa variaveis
            GradeInicializa()

            ' inicia as variaveis e carrega as informações
            InicializaVariaveis()

            AtualizaFrameDatasPorTipoDeAmbiente()
            'CarregarDLLsInterop
            eSocialFila.CarregarDLLsInterop()
            Call AtulizaValoresDatas()
            HabilitaCamposConformeTipoDeAmbiente()

            _regrasFAP = New clsRegrasFAP()
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Reads three dates per environment from the extractor parameters.
    ''' GavaDatasPeriodoInicioValidadeeSocial writes the same six fields back.
    ''' </summary>
    Private Sub AtulizaValoresDatas()

        mskdtProducaoIniciais.Text = eSocialFila.ParametrosESocialExtrator.ObterDataInicioTabelas(EnumAmbienteESocial.Producao)
        mskdtProducaoNaoPeriodico.Text = eSocialFila.ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(EnumAmbienteESocial.Producao)
        mskdtProducaoPeriodico.Text = eSocialFila.ParametrosESocialExtrator.ObterDataInicioPeriodicos(EnumAmbienteESocial.Producao)

        mskdtProducaoRestritaIniciais.Text = eSocialFila.ParametrosESocialExtrator.ObterDataInicioTabelas(EnumAmbienteESocial.ProducaoRestrita)
        mskdtProducaoRestritaNaoPeriodico.Text = eSocialFila.ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(EnumAmbienteESocial.ProducaoRestrita)
        mskdtProducaoRestritaPeriodico.Text = eSocialFila.ParametrosESocialExtrator.ObterDataInicioPeriodicos(EnumAmbienteESocial.ProducaoRestrita)


    End Sub

    ''' <summary>
    ''' Overwrites Ambiente in every row with the combo index. AmbienteAnt is left alone, so it
    ''' still holds what was loaded.
    ''' </summary>
    Private Sub AtualizaGradeAlteracaoTipoAmbiente()

        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF
            glfGrid.Dados.FieldByName("Ambiente").Value = cboAmbiente.ListIndex
            glfGrid.Dados.MoveNext()
        End While

        glfGrid.Atualiza()

    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Skipped when supValidaCampo declines. Text that is not a date shows a warning and sends
    ''' focus back. The other five date handlers below follow the same pattern.
    ''' </summary>
    Private Sub mskdtProducaoIniciais_Leave() Handles mskdtProducaoIniciais.Leave

        Try

            If Not supValidaCampo(mskdtProducaoIniciais) Then Exit Sub

            'Checar conteudo
            If Not VBLibrary.VB6Methods.IsDate6(mskdtProducaoIniciais.Text) Then
                supSMsgBox("Campo Data é obrigatório.", 48)
                supVoltaCampo(mskdtProducaoIniciais)
                Exit Sub
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Same date check, for the Produção non-periodic field.
    ''' </summary>
    Private Sub mskdtProducaoNaoPeriodico_Leave() Handles mskdtProducaoNaoPeriodico.Leave
        Try

            If Not supValidaCampo(mskdtProducaoNaoPeriodico) Then Exit Sub

            'Checar conteudo
            If Not VBLibrary.VB6Methods.IsDate6(mskdtProducaoNaoPeriodico.Text) Then
                supSMsgBox("Campo Data é obrigatório.", 48)
                supVoltaCampo(mskdtProducaoNaoPeriodico)
                Exit Sub
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)

        End Try

    End Sub

    Private Sub mskdtProducaoPeriodico_Leave() Handles mskdtProducaoPeriodico.Leave
        Try

            If Not supValidaCampo(mskdtProducaoPeriodico) Then Exit Sub

            'Checar conteudo
            If Not VBLibrary.VB6Methods.IsDate6(mskdtProducaoPeriodico.Text) Then
                supSMsgBox("Campo Data é obrigatório.", 48)
                supVoltaCampo(mskdtProducaoPeriodico)
                Exit Sub
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Same date check, applied to the Produção Restrita tables field.
    ''' </summary>
    Private Sub mskdtProducaoRestritaIniciais_Leave() Handles mskdtProducaoRestritaIniciais.Leave
        Try

            If Not supValidaCampo(mskdtProducaoRestritaIniciais) Then Exit Sub

            'Checar conteudo
            If Not VBLibrary.VB6Methods.IsDate6(mskdtProducaoRestritaIniciais.Text) Then
                supSMsgBox("Campo Data é obrigatório.", 48)
                supVoltaCampo(mskdtProducaoRestritaIniciais)
                Exit Sub
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Private Sub mskdtProducaoRestritaNaoPeriodico_Leave() Handles mskdtProducaoRestritaNaoPeriodico.Leave
        Try

            If Not supValidaCampo(mskdtProducaoRestritaNaoPeriodico) Then Exit Sub

            'Checar conteudo
            If Not VBLibrary.VB6Methods.IsDate6(mskdtProducaoRestritaNaoPeriodico.Text) Then
                supSMsgBox("Campo Data é obrigatório.", 48)
                supVoltaCampo(mskdtProducaoRestritaNaoPeriodico)
                Exit Sub
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Private Sub mskdtProducaoRestritaPeriodico_Leave() Handles mskdtProducaoRestritaPeriodico.Leave
        Try

            If Not supValidaCampo(mskdtProducaoRestritaPeriodico) Then Exit Sub

            'Checar conteudo
            If Not VBLibrary.VB6Methods.IsDate6(mskdtProducaoRestritaPeriodico.Text) Then
                supSMsgBox("Campo Data é obrigatório.", 48)
                supVoltaCampo(mskdtProducaoRestritaPeriodico)
                Exit Sub
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks save permission and button authorization, guards a switch into Produção, then updates
    ''' each company and the dates inside one transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Erro

        Dim lstrSql As String = ""

        If Not supPermiteGravacao(Me, False, True) Then Exit Sub

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        ' Example: loaded 2 and combo now 1 triggers the queue check. Loaded 1 skips it. Any
        ' queued event aborts before anything is written. Otherwise the FAP reset runs before
        ' supBeginTrans, so it is not part of the transaction below.
        If Me.glfcboAmbienteAnt <> cboAmbiente.ListIndex And cboAmbiente.ListIndex = 1 Then
            Dim resultado = ExisteEventosNaTabelaeSocialFila()

            If resultado Then
                supSMsgBox("Para confirmar a alteração de ambiente, será necessário excluir os eventos do ambiente de Produção Restrita para todas as empresas agrupadoras. Em Eventos>Excluir Eventos de Produção Restrita.", 48)
                supVoltaCampo(Me.cboAmbiente)
                Exit Sub
            End If
            _regrasFAP.ResetarConfiguracoesFAP() 'Exclui configuração FAP dos funcionários da empresa para todo eSocial
        End If
        ' The per-row updates and the six date writes are committed together only after all of
        ' them succeed.
        supBeginTrans()

        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF
            lstrSql = "UPDATE eSocial_Parametros"
            lstrSql = lstrSql & " SET inAmbiente = " & CInt(glfGrid.Dados.FieldByName("Ambiente").Value)
            ' The company code comes from the first four characters of the Empresa text, e.g.
            ' "0007 - name" gives 7.
            lstrSql = lstrSql & " WHERE cdEmpresaAgrupadora = " & CInt(Mid(glfGrid.Dados.FieldByName("Empresa").Value, 1, 4))

            ' A failed update jumps to Erro_Gravacao and skips the remaining rows and the commit.
            If Not supCreateRecordset(lstrSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Inclusao, glbPlataforma, modComum.snpWork) Then GoTo Erro_Gravacao

            glfGrid.Dados.MoveNext()
        End While

        ' Gravar o periodo de Início de Validade nas opções de configuração do eSocial
        GavaDatasPeriodoInicioValidadeeSocial()

        supCommitTrans()

        supSMsgBox("Registro salvo com sucesso.", 0)

        ' Clears the form after a successful save.
        supLimpaForm(Me)

        Exit Sub

Erro_Gravacao:

        ' Result 1 retries the failing statement through Resume, 2 clears the form and restores
        ' the mouse pointer, and anything else just leaves.
        Select Case supVerificaErro(Err())
            Case 1 : Resume
            Case 2 : supLimpaForm(Me) : VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Case Else
                Exit Sub
        End Select

' Reached for errors raised before or after the update loop, via On Error at the top.
Trata_Erro:

        modRotinas.supTrataErro(Err(), Nothing)

    End Sub

    ''' <summary>
    ''' Adds up the queued-event count for each row's inscription type and number and returns True
    ''' when the total is above zero. It leaves the grid cursor at EOF, which is why the save loop
    ''' starts with MoveFirst.
    ''' </summary>
    Private Function ExisteEventosNaTabelaeSocialFila()
        Dim resultado As Boolean
        Dim quantidadeRegistroNaFila As Integer = 0
        Dim tpInsc As Integer
        Dim nrInsc As String = ""
        resultado = False

        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF 'Verificar existência de eventos para toda grid de tipo de inscrição e inscrição 
            tpInsc = (glfGrid.Dados.FieldByName("TpInsc").Value)
            nrInsc = (glfGrid.Dados.FieldByName("NrInsc").Value)
            quantidadeRegistroNaFila += eSocialFila.QuantidadeRegistroNaFila(tpInsc, nrInsc)
            glfGrid.Dados.MoveNext()
        End While

        If quantidadeRegistroNaFila > 0 Then
            resultado = True
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Stores all six dates for both environments on every save, whichever frame is visible, each
    ''' under its own parameter key.
    ''' </summary>
    Private Sub GavaDatasPeriodoInicioValidadeeSocial()

        eSocialFila.ParametrosESocialExtrator.AdicionarOuAlterar("DataInicioTabelas_Producao", mskdtProducaoIniciais.Text)
        eSocialFila.ParametrosESocialExtrator.AdicionarOuAlterar("DataInicioNaoPeriodicos_Producao", mskdtProducaoNaoPeriodico.Text)
        eSocialFila.ParametrosESocialExtrator.AdicionarOuAlterar("DataInicioPeriodicos_Producao", mskdtProducaoPeriodico.Text)

        eSocialFila.ParametrosESocialExtrator.AdicionarOuAlterar("DataInicioTabelas_Restrito", mskdtProducaoRestritaIniciais.Text)
        eSocialFila.ParametrosESocialExtrator.AdicionarOuAlterar("DataInicioNaoPeriodicos_Restrito", mskdtProducaoRestritaNaoPeriodico.Text)
        eSocialFila.ParametrosESocialExtrator.AdicionarOuAlterar("DataInicioPeriodicos_Restrito", mskdtProducaoRestritaPeriodico.Text)

    End Sub

    ''' <summary>
    ''' Reloads from the database, re-enables fields a previous lock disabled, then reapplies
    ''' frames, dates and locks in the same order as Form_Load.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            InicializaVariaveis()

            HabilitaCampos()

            AtualizaFrameDatasPorTipoDeAmbiente()
            AtulizaValoresDatas()
            HabilitaCamposConformeTipoDeAmbiente()

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Undoes the locks set by HabilitaCamposConformeTipoDeAmbiente on the Produção fields and the
    ''' combo.
    ''' </summary>
    Private Sub HabilitaCampos()
        ' Desbloqueia os campos

        mskdtProducaoIniciais.Enabled = True
        cboAmbiente.Enabled = True
        mskdtProducaoNaoPeriodico.Enabled = True
        mskdtProducaoPeriodico.Enabled = True
    End Sub
    ''' <summary>
    ''' Same dispatch as in the save routine: 1 retries through Resume and 2 clears the form. It is
    ''' used after a failed load query.
    ''' </summary>
    Private Sub subTrataErro()
        Select Case supVerificaErro(Err())
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
                Exit Sub
        End Select
    End Sub

    Private Sub trgGrade_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgGrade.ClickOnPoint
        Try

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Points Dados at the edited row, then refuses to move a row from Produção back to Produção
    ''' Restrita. The value is reset from AmbienteAnt and the edit is cancelled.
    ''' </summary>
    Private Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrade.CellValidate
        Try

            glfGrid.Dados.Index = Row

            ' Valida o tipo de ambiente
            If (Value = "2" And glfGrid.Dados.FieldByName("AmbienteAnt").Value = 1) Then
                supSMsgBox("O ambiente não pode ser alterado se já está em Produção.", 48)
                glfGrid.Dados.Index = 2
                Value = glfGrid.Dados.FieldByName("AmbienteAnt").Value
                Cancel = True
                Exit Sub
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The first SELECT returns the current company once if it is a grouping company, and the UNION
    ''' adds each company grouped under it, with duplicates removed. If the company groups nothing,
    ''' the list is empty and the caller falls back to the current company alone.
    ''' </summary>
    Private Function VerificarEmpresaAgrupadasParametrizadas() As List(Of Integer)

        Dim empresasParametrizadas As New List(Of Integer)

        Dim snpWork As VBLibrary.DAORecordset
        funCreateRecordsetEx(String.Format(
                              " " & vbCrLf &
                              "SELECT top 1 cdEmpresa_agrupadora empresas FROM esocial_empresa_agrupamento" & vbCrLf &
                              "WHERE cdEmpresa_agrupadora = {0}" & vbCrLf &
                              "UNION" & vbCrLf &
                              "SELECT cdEmpresa_agrupada empresas FROM esocial_empresa_agrupamento " & vbCrLf &
                              "WHERE cdEmpresa_agrupadora = {1}", glbCdEmpresa, glbCdEmpresa), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork)

        With snpWork
            While Not .EOF
                ' Verificar as empresas parametrizadas como agrupadoras e agrupadas

                empresasParametrizadas.Add(snpWork("empresas").Value)
                .MoveNext()

            End While
        End With

        Return empresasParametrizadas

    End Function

End Class
