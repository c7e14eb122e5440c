' Maintains, for one accounting verba, the integration account rows kept in a table named Variavel
' followed by the integration type code, with one row per accounting level: a local contábil or,
' when the filial box is ticked, a filial. The user fills the header fields in order: integration
' type, verba, indicator sequence, classification and natureza. Leaving the natureza combo runs
' MoveParametrosBoletimForm, which loads the configurable field list into TabLotacao and shapes
' the grid. It then runs MoveValoresForm, which builds the level list in TabNivel and TabDescNivel
' and the cell matrix TabColunas. The virtual grid reads those arrays through tgrContas_Fetch and
' writes edits back in tgrContas_CellValidate. Grava, Exclui and the copy panel rewrite Variavel
' and VerbaRetencao rows inside one transaction, and Imprime prints a report grouped by sequence,
' classification and verba.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Most handlers below follow one pattern: they set the hourglass cursor, do their work inside Try,
''' and pass any exception to supTrataErro with the VB Err object. Lookups are set up by filling the
''' glb* globals before calling supConsultaTabela, and the chosen value comes back in glbItemSelect.
''' </summary>
Public Class clrContasIntegracaoVerba : Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Describes one configurable field of the Variavel table, copied from a VariavelCampo row by
    ''' MoveParametrosBoletimForm. TabLotacao holds one entry per field from index 1 on, and field N
    ''' is shown in grid column N + 2.
    ''' </summary>
    Friend Structure glbVariavel
        Dim cdVariavelTipo As Short                 'Tipo do Boletim
        Dim nrCampoVariavel As Short                'Numero do campo
        Dim nrSequenciaVariavel As Short            'Numero da Sequencia
        Dim idFixoVariavel As String                'Identificador do tipo do campo(F)ixo ou (V)ariavel
        Dim cdCampoFixo As Short                    'Codigo do Campo
        Dim dsLabelTela As String                   'Label da Tela
        Dim dsLabelRelatorio As String              'Label do Relatorio
        Dim tpCampo As String                       'Tipo do campo
        Dim vlTamanhoCampo As Short                 'Tamanho do campo
        Dim vlDecimaisCampo As Short                'Quantidade de decimais 
        Dim idObrigatorio As String                 'Identificador de obrigatoriedade (S/N)
        Dim idConsistencia As String                'Representa se o campo e consistente com outra tabela
        Dim idLog As String                         'Identificador de LOG
        Dim vlMinimo As Double                      'Valor minimo
        Dim vlMaximo As Double                      'Valor maximo
        Dim nrCampoAmarrado As Short                'Numero do campo amarrado
        Dim nrFicha As Short                        'Numero da ficha/tabela a que pertence o campo
        ''' <summary>
        ''' Set to 0 on load, then replaced by cdIndicadorContabil when the classification maps the
        ''' field to an indicator; a nonzero value makes the lookup and validation use
        ''' IndicadorFuncionalSequencia instead of ConsultaTabelaDeCampo.
        ''' </summary>
        Dim nrPosFicha As Short                     'Numero da posicao do campo na ficha/tabela
        Dim dsMsgRodape As String                   'Mensagem apresentada no rodape do form quando o campo esta em foco
        Dim dsIdentificacaoCampo As String          'Identificacao do campo na tabela
        Dim dsIdentificacaoCampoCP As String        'Identificacao do campo na tabela do cadastro padrao
        ''' <summary>
        ''' Default value: an empty string for non-numeric fields; for numeric fields 0 when there
        ''' are no decimals, otherwise a text such as "0,00" for two decimals.
        ''' </summary>
        Dim dsConteudoAtual As Object               'Conteudo do campo
        Dim dsConteudoAnterior As Object            'Conteudo do campo visualizado
    End Structure

    Private TabCabecalho() As String
    ''' <summary>
    ''' Shared index reused as the loop variable by Grava, MoveParametrosBoletimForm and
    ''' MoveValoresForm, and also by tgrContas_CellChange. In MoveValoresForm its value after the
    ''' matching loop selects the TabColunas row being filled, so a call in between would move it.
    ''' </summary>
    Private LocX As Short
    ''' <summary>
    ''' Field list for the current integration type and classification. Index 0 is a placeholder
    ''' left by ReDim TabLotacao(0), so every loop over it starts at 1, and UBound6 gives the field
    ''' count.
    ''' </summary>
    Private TabLotacao() As glbVariavel
    ''' <summary>
    ''' Cell values as text, indexed (level, field). Row N matches TabNivel(N), column N matches
    ''' TabLotacao(N), and the extra column UBound(TabLotacao) + 1 holds inDeduzirRetificacaoD.
    ''' </summary>
    Private TabColunas(,) As String
    ''' <summary>
    ''' Level codes shown in grid column 1. Index 1 is always "0", the Geral row; from index 2 on it
    ''' holds filial codes formatted "000" or local contábil codes, depending on the filial box.
    ''' </summary>
    Private TabNivel() As String
    ''' <summary>
    ''' Level descriptions for grid column 2, in step with TabNivel.
    ''' </summary>
    Private TabDescNivel() As String
    ''' <summary>
    ''' Organograma of the current integration type, set in mskcdtipointegracao_Leave and used to
    ''' pick the locais contábeis that have lotações.
    ''' </summary>
    Private LocCdOrganogramaContabil As Short
    ''' <summary>
    ''' Indicator of the current integration type. Zero hides the indicator sequence field and its
    ''' button, and the nonzero value filters IndicadorFuncionalSequencia lookups.
    ''' </summary>
    Private LocCdIndicador As Short
    ''' <summary>
    ''' cdFilial stored for the Geral row in filial mode. Form_Load sets it to the negated cdFilial
    ''' of the first Empresa row, so an Empresa with cdFilial 1 gives -1, which stays apart from
    ''' real filial codes and from the 0 used when no filial applies.
    ''' </summary>
    Private LocCdFilialMatriz As Short

    ''' <summary>
    ''' Target verba typed on the copy panel; it must be a verba not yet present in the Variavel
    ''' table of the current type.
    ''' </summary>
    Public WithEvents mskcdVerbaCopia As SUControls.ISUMask
    Public WithEvents panCopia As SUControls.ISUPictureBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents tgrContas As SUControls.ISUGrid
    Public WithEvents mskCdVerbaRetencao As SUControls.ISUMask
    Public WithEvents cboNaturezaConta As SUControls.ISUComboBox
    Public WithEvents chkinTotalFilial As SUControls.ISUCheckBox
    Public WithEvents cmdCancelCopia As SUControls.ISUCommandButton
    Public WithEvents cmdOKCopia As SUControls.ISUCommandButton
    Public WithEvents mskcdtipointegracao As SUControls.ISUMask
    Public WithEvents mskCdVerbaContabil As SUControls.ISUMask
    Public WithEvents msknrSequenciaIndicador As SUControls.ISUMask
    Public WithEvents txtcdTipo As SUControls.ISUMask
    Public WithEvents lblDsVerbaContabil As SUControls.ISULabel
    Public WithEvents lbldsSequenciaIndicador As SUControls.ISULabel
    Public WithEvents lbldsClassificacao As SUControls.ISULabel
    Public WithEvents cmdConsultaIndicadorCad As SUControls.ISUCommandButton
    Public WithEvents cmdConsultaTipo As SUControls.ISUCommandButton
    Public WithEvents cmdConsultaVerbaContabil As SUControls.ISUCommandButton
    Public WithEvents lbldsVerbaRetencao As SUControls.ISULabel
    Public WithEvents lbldsTipoIntegracao As SUControls.ISULabel

    ''' <summary>
    ''' Only hands the form to the base controller; the combo items, arrays and grid shape are set
    ''' up later by Form_Load and the Leave handlers.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Opens the copy panel, reached from sbbButtonBar_OutrosEventos when the Copia button is
    ''' pressed. The panel stays up with the bar, grid and retention field locked until
    ''' cmdOKCopia_Click or cmdCancelCopia_Click runs CopiaHabilitabotoes.
    ''' </summary>
    Private Sub cmdCopia_Click()

        Try

            'Preenche o controle
            mskcdVerbaCopia.Text = ""

            If supAmbienteDesktop() Then
                ' Centers the panel: with a form 9000 high and a panel 3000 high, Top becomes
                ' (9000 - 3000) / 2 = 3000. The sizes are reached late bound through CObj, and
                ' only in the desktop environment.
                CObj(panCopia).Top = (CObj(FORM).Height - CObj(panCopia).Height) / 2
                CObj(panCopia).Left = (CObj(FORM).Width - CObj(panCopia).Width) / 2
            End If

            panCopia.Visible = True

            '   Desabilita os botões
            DesabilitaBotoesCopia()

            '   Posiciona o controle
            supVoltaCampo(mskcdVerbaCopia)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'DESCRIÇÃO: Copia
    'Chamada pelo botão - Cancela do Modo de Cópia
    Private Sub CopiaHabilitabotoes()

        'Limpa os controles
        mskcdVerbaCopia.Text = ""

        '   Habilita os botões
        sbbButtonBar.Buttons.Item("Grava").Enabled = True
        ' Undoes DesabilitaBotoesCopia button by button and also clears the target verba. Besides
        ' the Cancel button, cmdOKCopia_Click calls it after a successful copy.
        sbbButtonBar.Buttons.Item("Exclui").Enabled = True
        sbbButtonBar.Buttons.Item("Imprime").Enabled = True
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        sbbButtonBar.Buttons.Item("Copia").Enabled = True
        '   Habilita os demais objetos
        tgrContas.Enabled = True
        mskCdVerbaRetencao.Enabled = True


    End Sub

    'DESCRIÇÃO: Desabilita Botões do Modo de Cópia de Contas
    Private Sub DesabilitaBotoesCopia()

        'Limpa os controles
        mskcdVerbaCopia.Text = ""

        '   Desabilita os botões
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        ' Locks everything that could change the loaded rows while the copy panel is open: Grava,
        ' Exclui, Imprime, Limpa, Copia, the grid and the retention verba.
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Imprime").Enabled = False
        sbbButtonBar.Buttons.Item("Limpa").Enabled = False
        sbbButtonBar.Buttons.Item("Copia").Enabled = False
        '   Desabilita os demais objetos
        tgrContas.Enabled = False
        mskCdVerbaRetencao.Enabled = False


    End Sub


    'DESCRIÇÃO: Verificar qual é função que deve ser disparada toda vez que o
    '           campo sair de foco
    Public Sub cboNaturezaConta_Leave()


        ' Last header step. After the common validation it warns when no natureza is chosen but
        ' still goes on, locks the combo and loads the grid, so a blank natureza loads the rows
        ' where inDebito and inCredito are both 0.
        Try


            'Se o campo não estiver preenchido, parametro com valor igual a -1,
            'sai da rotina
            If supValidaCampo(cboNaturezaConta) = False Then
                Exit Sub
            End If

            If cboNaturezaConta.ListIndex = 0 Then
                supSMsgBox("Atenção, Natureza da Conta não informada.", vbExclamation)

            End If
            '   Desabilita o combo
            cboNaturezaConta.Enabled = False
            ' The disabled combo also marks the loaded state: sbbButtonBar_Limpa tests it first,
            ' so the first Limpa after loading reopens only the natureza.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Order matters here: MoveParametrosBoletimForm fills TabLotacao and sets the grid
            ' columns, and MoveValoresForm sizes TabColunas from TabLotacao and takes the Variavel
            ' column names from it.
            MoveParametrosBoletimForm()
            MoveValoresForm()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try


    End Sub

    'DESCRIÇÃO: Verificar qual é função que deve ser disparada toda vez que o
    '           campo sair de foco
    Public Sub chkinTotalFilial_Leave()

        ' Only runs the common validation. The box's value is read later by the lookups, the grid
        ' loading, Grava, Exclui and Imprime to switch between filial and local contábil levels.
        Try

            'Se o campo não estiver preenchido, parametro com valor igual a -1,
            'sai da rotina
            If supValidaCampo(chkinTotalFilial) = False Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'DESCRIÇÃO: Cancela o Modo de Cópia: Esconde a Frame de cópia e habilita
    '           os botões da barra
    Public Sub cmdCancelCopia_Click()

        ' Closes the copy panel without touching the database and unlocks the bar, grid and
        ' retention field.
        Try

            '   Esconde a Frame
            panCopia.Visible = False

            '   Habilita os botões
            CopiaHabilitabotoes()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'DESCRIÇÃO: Efetua a Cópia de Contas para uma outra Variável
    'Executa depois de definir o campo que receberá a cópia
    Public Sub cmdOKCopia_Click()
        'Variáveis para guardar a SQL
        Dim SQL As String
        'Cria o nome do work que será criado/apagado
        Dim Work As String = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)


        ' Copies every Variavel row of the loaded verba to the verba typed on the panel, then
        ' rewrites the target's VerbaRetencao row, all in one transaction. The copy goes through a
        ' work table so the rows can be re-keyed with a plain UPDATE before being inserted back.
        Try

            'Comandos para Rampulho não poder segurar o ENTER, TAB, etc
            'Muda o cursor do mouse para AMPULHETA
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '   Verifica o preenchimento do campo
            If mskcdVerbaCopia.Text = "" Then
                ' An empty target stops here with the panel still open and focus back on the
                ' field, before any transaction starts.
                supSMsgBox("Informe a verba!", vbInformation)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supVoltaCampo(mskcdVerbaCopia)
                Exit Sub
            End If

            '   Comandos para Rampulho não poder segurar o ENTER, TAB, etc
            '   Muda o cursor do mouse para AMPULHETA
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Início da Transação
            Try

                ' From here on every step must succeed. Each failed supCreateRecordset call rolls
                ' back and leaves the sub, and the outer Finally restores the cursor.
                supBeginTrans()
                'Cria um work para mudar o código da verba
                If glbPlataforma = ePlataforma.Oracle Then
                    SQL = String.Format("CREATE TABLE {0} AS
                            SELECT *
                                FROM Variavel{1}
                                WHERE cdVerba = {2}", Work, mskcdtipointegracao.Text, mskCdVerbaContabil.Text)
                Else
                    SQL = String.Format("SELECT * INTO {0}
                            FROM Variavel{1}
                            WHERE cdVerba = {2}", Work, mskcdtipointegracao.Text, mskCdVerbaContabil.Text)
                End If

                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'Atualiza o cdVerba no work para a nova Verba
                SQL = String.Format("UPDATE {0}
                        SET cdVerba = {1}", Work, mskcdVerbaCopia.Text)

                ' The UPDATE has no WHERE clause, which is enough because the work table holds
                ' only the source verba's rows.
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'Copia os valores da Verba contábil para a verba destino
                SQL = String.Format("INSERT INTO Variavel{0}
                        SELECT * FROM {1}", mskcdtipointegracao.Text, Work)

                ' Inserts with SELECT *, which relies on the work table having the same column
                ' order as the Variavel table it was built from.
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'delete da verbas de retencao relacionados com todas as Empresas da Filial
                SQL = String.Format("DELETE * FROM VerbaRetencao
                        WHERE cdTipoIntegracao = {0}
                            AND nrSequenciaIndicadorContabil = {1}
                            AND cdVerba = {2}", Val(mskcdtipointegracao.Text), Val(msknrSequenciaIndicador.Text), Val(mskcdVerbaCopia.Text))

                ' Clears any retention row of the target verba for the current type and indicator
                ' sequence before the optional insert below, so the target ends with at most the
                ' one row written here.
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' A blank or zero retention verba leaves the target with no retention row after
                ' the delete above.
                If Val(mskCdVerbaRetencao.Text) > 0 Then
                    'insert da nova verbas de retencao relacionados com todas as Empresas da Filial
                    SQL = String.Format("INSERT INTO VerbaRetencao(cdTipoIntegracao, nrSequenciaIndicadorContabil, cdVerba, cdVerbaRetencao)
                            VALUES ({0}, {1}, {2}, {3})", Val(mskcdtipointegracao.Text), Val(msknrSequenciaIndicador.Text), Val(mskcdVerbaCopia.Text), Val(mskCdVerbaRetencao.Text))

                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If

                'Apaga o work com a verba "antiga"
                SQL = String.Format("DROP TABLE {0}", Work)

                ' Dropped inside the transaction, so a failure here also rolls back the copied
                ' rows.
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If


                ' A failed log write undoes the whole copy, so a copy is only kept together with
                ' its INC log entry.
                If Not supLogAtualizacao(sbbButtonBar.Menu, "INC VARIAVEL" & mskcdtipointegracao.Text & "-CdVerba:" & mskcdVerbaCopia.Text & ";" & "CdTipoClassificacao:" & Trim(txtcdTipo.Text)) Then
                    '  Aborta o processamento se a gravação do log falhar
                    supRollback()
                    Exit Sub
                End If

                '   Finaliza a transação
                supCommitTrans()

            Catch ex As Exception
                ' Rolls back and rethrows so the outer handler reports the error; the success
                ' steps after this block, such as hiding the panel and clearing the form, are then
                ' skipped.
                supRollback()
                Throw
            End Try


            '   Habilita os botões
            CopiaHabilitabotoes()

            'Mensagem informando fim do processamento
            supSMsgBox("Fim da Cópia!", vbInformation)

            'Esconde a Frame
            panCopia.Visible = False

            'Limpa o FORM
            supLimpaForm(FORM)

        Catch ex As Exception
            ' On success the code has already unlocked the controls, shown the end message, hidden
            ' the panel and cleared the form. The Finally below restores the cursor on every path.
            supTrataErro(Err, vbNullString)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the form sized to the main MDI window on each paint and then centers it.
    ''' </summary>
    Public Sub Form_Paint()

        Try
            'Ajusta o Form. Redimensiona de acordo com o tamanho da tela.
            If supAmbienteDesktop() Then
                ' A main window 15000 wide and 11000 high gives a form 13000 wide and 8450 high.
                CObj(FORM).Width = CObj(mdiPrincipal).Width - 2000
                CObj(FORM).Height = CObj(mdiPrincipal).Height - 2550
            End If

            supCentralizaForm(FORM)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup for the copy target. It lists only verbas linked to process type 5 that have no row
    ''' yet in the Variavel table of the current type, the same rule mskcdVerbaCopia_Leave checks.
    ''' </summary>
    Public Sub mskcdVerbaCopia_ButtonClick()

        Try
            '   Configura a consulta
            glbTituloConsulta = "Consulta de Verbas Contábeis"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] [dsVerba]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = String.Format("SELECT Verba.CdVerba, Verba.DsVerba
                    FROM Verba
                    WHERE EXISTS(SELECT cdVerba FROM VerbaTipoProcesso WHERE VerbaTipoProcesso.CdTipoProcesso = 5 AND VerbaTipoProcesso.CdVerba = Verba.CdVerba)
                         AND cdVerba not in (SELECT cdVerba FROM Variavel{0})
                    ORDER BY Verba.dsVerba", mskcdtipointegracao.Text)

            ' Lookup connection: Access passes the database name with an empty connect string, the
            ' other platforms pass the ODBC connect string with an empty name. Every lookup in
            ' this class repeats this block.
            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
            End If

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was cancelled, and the field is left
            ' unchanged.
            If glbItemSelect <> "" Then
                '   Preenche o controle
                mskcdVerbaCopia.Text = supRetiraRetorno()
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Validates a typed copy target against the same rule as the lookup: the verba must belong to
    ''' process type 5 and must not be in the current type's Variavel table yet.
    ''' </summary>
    Public Sub mskcdVerbaCopia_Leave()
        'Faz a validação do campo
        'Variáveis para validar o campo
        Dim rsTmp As DAORecordset


        Try

            'Verifica o preenchimento do campo
            If Not supValidaCampo(mskcdVerbaCopia) Then
                Exit Sub
            End If

            'Se Verba estiver zerado ou o campo estiver em branco, não faz mais nada
            If Val(mskcdVerbaCopia.Text) = 0 Or mskcdVerbaCopia.Text = "" Then
                mskcdVerbaCopia.Text = "0"
                Exit Sub

            End If

            '   Obtém o parâmetro da Verba
            If Not supCreateRecordset(String.Format("SELECT DsVerba
                    FROM Verba, VerbaTipoprocesso
                    WHERE Verba.CdVerba = {0}
                        AND CdTipoProcesso = 5
                        AND Verba.CdVerba = VerbaTipoProcesso.CdVerba
                        AND Verba.cdVerba NOT IN (SELECT cdVerba FROM Variavel{1})", mskcdVerbaCopia.Text, mskcdtipointegracao.Text),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsTmp) Then
                Exit Sub
            End If

            '   Verifica se o registro existe
            If rsTmp.EOF Then
                supSMsgBox("Verba Contábil Inexistente ou está sendo utilizada!", 48)
                mskcdVerbaCopia.Text = ""
                supVoltaCampo(mskcdVerbaCopia)
            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            ' Closes the recordset on every path, including the early Exit Sub after a successful
            ' query.
            If Not (rsTmp Is Nothing) Then
                rsTmp.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Lookup over the rows already stored for the current type. It returns verba, indicator
    ''' sequence and classification together, so picking a line fills three header fields at once.
    ''' </summary>
    Public Sub msknrSequenciaIndicador_ButtonClick()

        Try
            ' Lets pending window messages run before the lookup window opens.
            VBLibrary.VB6Methods.DoEvents6()


            glbTituloConsulta = "Sequência do Indicador"
            glbNomeTabela = "Verba"
            glbCampo = "[nrSequenciaIndicadorContabil] [CdVerba] [DsAbreviada] [CdTipoClassificacao]"
            glbNomeColunas = "[Seq.Ind.] [Verba] [Descrição] [Seq.Conta]"
            glbTamanhoColunas = "7 6 25 10"
            ' Three return columns: the code takes the first two with supRetiraRetorno, in this
            ' order, and reads the classification from what is left in glbItemSelect.
            glbRetorno = "cdVerba nrSequenciaIndicadorContabil CdTipoClassificacao"

            'Comando SQL para acessar o banco de dados
            glbSQL = String.Format("SELECT nrSequenciaIndicadorContabil, Verba.CdVerba, Verba.DsAbreviada, CdTipoClassificacao
                    FROM Verba, Variavel{0}
                    WHERE Variavel{1}.cdVerba = Verba.CdVerba", mskcdtipointegracao.Text, mskcdtipointegracao.Text)

            ' A verba already typed narrows the list to that verba; zero or blank lists all of
            ' them.
            If Val(mskCdVerbaContabil.Text) > 0 Then
                glbSQL = glbSQL & String.Format(" AND Variavel{0}.cdVerba = {1}", mskcdtipointegracao.Text, Val(mskCdVerbaContabil.Text))
            End If

            ' In filial mode only rows with a filial are shown, and that includes the negative
            ' code used for the Geral row.
            If chkinTotalFilial.Value = CheckState.Checked Then
                glbSQL = glbSQL & " AND cdFilial <> 0"

            End If

            ' GROUP BY collapses the per-level rows, so each verba, sequence and classification
            ' combination appears once.
            glbSQL = glbSQL & String.Format("{0}
                    GROUP BY Verba.CdVerba, Verba.DsAbreviada, nrSequenciaIndicadorContabil, cdTipoClassificacao
                    ORDER BY nrSequenciaIndicadorContabil, Verba.CdVerba, Verba.DsAbreviada, cdTipoClassificacao", Environment.NewLine)

            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
            End If

            supConsultaTabela("", Nothing)

            ' The first supRetiraRetorno gives the verba, the second the sequence, and the
            ' classification stays in glbItemSelect, which is then cleared so later handlers do
            ' not read a stale pick.
            If glbItemSelect <> "" Then
                'Retorno da consulta Verba Contábil
                mskCdVerbaContabil.Text = supRetiraRetorno()
                lblDsVerbaContabil.Caption = Procuraverba(mskCdVerbaContabil.Text, "")

                'Retorno da consulta
                msknrSequenciaIndicador.Text = supRetiraRetorno()
                'Mostra a descrição do indicador referente a sequencia informada
                lbldsSequenciaIndicador.Caption = BuscaSequenciaIndicador(LocCdIndicador, Val(msknrSequenciaIndicador.Text))
                'Retorno da consulta
                txtcdTipo.Text = glbItemSelect

                lbldsClassificacao.Caption = LeituraClassificacaoContabil(mskcdtipointegracao.Text, txtcdTipo.Text)
                'Já retornou
                glbItemSelect = VB6VariantMethods.Null6
                '   Posiciona o foco
                supVoltaCampo(txtcdTipo)
            Else
                ' On cancel focus returns to the sequence field with all header fields unchanged.
                supVoltaCampo(msknrSequenciaIndicador)
            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try


    End Sub

    ''' <summary>
    ''' Lookup of the sequences of the current type's indicator (LocCdIndicador) in
    ''' IndicadorFuncionalSequencia.
    ''' </summary>
    Public Sub cmdConsultaIndicadorCad_Click()

        Try

            ' Ignores the event unless the button itself holds focus, so it does nothing when
            ' raised while another control is active.
            If FORM.ActiveControl6 IsNot cmdConsultaIndicadorCad Then
                Exit Sub
            End If

            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
            End If


            glbTituloConsulta = "Sequência Indicador Funcional"
            glbNomeTabela = "IndicadorFuncionalSequencia"
            glbCampo = "[nrSequencia] [dsSequencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "nrSequencia"
            ' SELECT * is allowed because the lookup columns come from glbCampo; the list is
            ' filtered only by the indicator code.
            glbSQL = String.Format("SELECT *
                    FROM IndicadorFuncionalSequencia
                    WHERE cdIndicador = {0}
                    ORDER BY dsSequencia", LocCdIndicador)
            supConsultaTabela("", Nothing)

            'Testa retorno da consulta. Se o retorno é nulo a consulta foi cancelada
            If glbItemSelect <> "" Then

                '   Move o dado selecionado para o campo
                msknrSequenciaIndicador.Text = glbItemSelect
                'Mostra a descrição do indicador referente a sequencia informada
                lbldsSequenciaIndicador.Caption = BuscaSequenciaIndicador(LocCdIndicador, Val(msknrSequenciaIndicador.Text))

                'Já retornou
                glbItemSelect = VB6VariantMethods.Null6
                '   Posiciona o foco
                supVoltaCampo(mskCdVerbaContabil)
            Else
                ' On cancel focus stays on the sequence field; on a pick it moves on to the verba.
                supVoltaCampo(msknrSequenciaIndicador)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup of the classifications defined for the current integration type; a pick fills the
    ''' classification, shows its description and moves to the natureza combo.
    ''' </summary>
    Public Sub cmdConsultaTipo_Click()

        Try
            'Comandos para Rampulho não poder segurar o ENTER, TAB, etc
            'Muda o cursor do mouse para AMPULHETA
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Define a consulta
            glbTituloConsulta = "Sequência da Conta"
            ' Column widths "10 30" line up with the two glbCampo entries.
            glbNomeTabela = "TipoClassificacaoContabil"
            glbCampo = "[cdTipoClassificacao] [dsTipoClassificacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10 30"
            glbRetorno = "cdTipoClassificacao"
            'Comando SQL para acessar o banco de dados
            glbSQL = String.Format("SELECT *
                    FROM TipoClassificacaoContabil 
                    WHERE cdTipoIntegracao = {0}
                    ORDER BY dsTipoClassificacao", mskcdtipointegracao.Text)

            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
            End If

            supConsultaTabela("", Nothing)

            'Testa retorno da consulta. Se o retorno é nulo a consulta foi cancelada
            If glbItemSelect <> "" Then

                '   Move o dado selecionado para o campo
                txtcdTipo.Text = glbItemSelect
                ' The description is read again from the code rather than taken from the lookup
                ' row.
                lbldsClassificacao.Caption = LeituraClassificacaoContabil(mskcdtipointegracao.Text, txtcdTipo.Text)

                supVoltaCampo(cboNaturezaConta)


            Else
                supVoltaCampo(txtcdTipo)
            End If

            ' Only the normal path resets the cursor here; an exception leaves it to supTrataErro.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Entry point for bar buttons that have no dedicated handler. Only "Copia" is handled; any
    ''' other event name does nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try

            Select Case parEvento

                Case "Copia"
                    cmdCopia_Click()
            End Select


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same three-value lookup as msknrSequenciaIndicador_ButtonClick, but it also filters by an
    ''' indicator sequence already typed and orders by classification first.
    ''' </summary>
    Public Sub txtcdTipo_ButtonClick()

        Try

            'Muda o cursor do mouse para AMPULHETA
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Prepara a consulta
            glbTituloConsulta = "Consulta de Sequências Contábeis"
            glbNomeTabela = "Verba"
            glbCampo = "[nrSequenciaIndicadorContabil] [CdVerba] [DsAbreviada] [CdTipoClassificacao]"
            glbNomeColunas = "[Seq.Ind.] [Verba] [Descrição] [Seq.Conta]"
            glbTamanhoColunas = "7 6 25 10"
            glbRetorno = "cdVerba nrSequenciaIndicadorContabil CdTipoClassificacao"

            'Comando SQL para acessar o banco de dados
            glbSQL = String.Format("SELECT nrSequenciaIndicadorContabil, Verba.CdVerba, Verba.DsAbreviada, CdTipoClassificacao
                    FROM Verba, Variavel{0}
                    WHERE Variavel{1}.cdVerba = Verba.CdVerba", mskcdtipointegracao.Text, mskcdtipointegracao.Text)

            If Val(mskCdVerbaContabil.Text) > 0 Then
                glbSQL = glbSQL & String.Format(" And Variavel{0}.cdVerba = {1}", mskcdtipointegracao.Text, Val(mskCdVerbaContabil.Text))
            End If

            ' A zero or blank sequence leaves the list unfiltered by sequence.
            If Val(msknrSequenciaIndicador.Text) > 0 Then
                glbSQL = glbSQL & String.Format(" AND nrSequenciaIndicadorContabil = {0}", Val(msknrSequenciaIndicador.Text))

            End If

            If chkinTotalFilial.Value = CheckState.Checked Then
                glbSQL = glbSQL & " AND cdFilial <> 0"
            End If

            ' The ORDER BY differs from the other three-value lookups only in putting
            ' cdTipoClassificacao first.
            glbSQL = glbSQL & String.Format("{0}
                    GROUP BY Verba.CdVerba, Verba.DsAbreviada, nrSequenciaIndicadorContabil, cdTipoClassificacao
                    ORDER BY cdTipoClassificacao, Verba.CdVerba, Verba.DsAbreviada, nrSequenciaIndicadorContabil ", Environment.NewLine)

            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
            End If

            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
            End If

            supConsultaTabela("", Nothing)

            ' Return values come back in glbRetorno order: verba, then sequence, with the
            ' classification left in glbItemSelect.
            If glbItemSelect <> "" Then
                '   Move o dado selecionado para o campo
                mskCdVerbaContabil.Text = supRetiraRetorno()

                'Retorno da consulta Verba Contábil
                lblDsVerbaContabil.Caption = Procuraverba(mskCdVerbaContabil.Text, "")

                msknrSequenciaIndicador.Text = supRetiraRetorno()
                'Mostra a descrição do indicador referente a sequencia informada
                If msknrSequenciaIndicador.Visible Then
                    ' The description is only looked up when the field is visible, that is when
                    ' the type has an indicator.
                    lbldsSequenciaIndicador.Caption = BuscaSequenciaIndicador(LocCdIndicador, Val(msknrSequenciaIndicador.Text))

                End If

                'Retorno da consulta
                txtcdTipo.Text = CStr(glbItemSelect)
                lbldsClassificacao.Caption = LeituraClassificacaoContabil(mskcdtipointegracao.Text, txtcdTipo.Text)

                '   Posiciona o foco
                supVoltaCampo(txtcdTipo)

                ' The TAB keystroke moves focus off txtcdTipo so its Leave handler validates the
                ' classification and sets the natureza from any stored row.
                SendKeys("{TAB}", False)

            Else
                '   Volta o Foco
                supVoltaCampo(txtcdTipo)
            End If

            'Muda o cursor do mouse para DEFAULT
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup of integration types; the chosen code is validated and applied by
    ''' mskcdtipointegracao_Leave when focus moves on.
    ''' </summary>
    Public Sub mskcdtipointegracao_ButtonClick()

        Try
            'Comandos para Rampulho não poder segurar o ENTER, TAB, etc
            'Muda o cursor do mouse para AMPULHETA
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '   Configura a consulta
            glbTituloConsulta = "Tipo Integração"
            glbNomeTabela = "TipoIntegracao"
            glbCampo = "[cdTipoIntegracao] [dsTipoIntegracao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoIntegracao"
            ' Sorted by description, so the list order is not the code order.
            glbSQL = "SELECT * FROM TipoIntegracao ORDER BY dsTipoIntegracao"

            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
            End If

            supConsultaTabela("", Nothing)

            '   Encaminha o retorno da consulta
            If glbItemSelect <> "" Then

                '   Move o dado selecionado para o campo
                mskcdtipointegracao.Text = glbItemSelect

                '   Já retornou
                glbItemSelect = VB6VariantMethods.Null6

                '   Posiciona o foco
                supVoltaCampo(mskCdVerbaContabil)

            Else
                supVoltaCampo(mskcdtipointegracao)

            End If

            'Muda o cursor do mouse para DEFAULT
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Lookup of verbas linked to process type 5, the same rule mskCdVerbaContabil_Leave applies.
    ''' Unlike the copy lookup, verbas already in use are listed.
    ''' </summary>
    Public Sub cmdConsultaVerbaContabil_Click()

        Try
            ' Same focus guard as cmdConsultaIndicadorCad_Click: the handler runs only when the
            ' button itself is the active control.
            If FORM.ActiveControl6 IsNot cmdConsultaVerbaContabil Then
                Exit Sub
            End If

            '   Configura a consulta
            glbTituloConsulta = "Consulta de Verbas Contábeis"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] [dsVerba]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            ' EXISTS keeps each verba once even when it is linked to process type 5 more than
            ' once.
            glbSQL = "SELECT Verba.CdVerba, Verba.DsVerba
                    FROM Verba
                    WHERE EXISTS(SELECT cdVerba FROM VerbaTipoProcesso WHERE VerbaTipoProcesso.CdTipoProcesso = 5 AND VerbaTipoProcesso.CdVerba = Verba.CdVerba)
                    ORDER BY Verba.dsVerba"
            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
            End If

            supConsultaTabela("", Nothing)

            ' After the pick the TAB keystroke moves focus off the verba field so
            ' mskCdVerbaContabil_Leave checks it and sets the description.
            If glbItemSelect <> "" Then
                '   Move o dado selecionado para o campo
                mskCdVerbaContabil.Text = glbItemSelect

                '   Mostra a descrição da verba
                lblDsVerbaContabil.Caption = Procuraverba(mskCdVerbaContabil.Text, "")

                '   Posiciona o foco  
                supVoltaCampo(mskCdVerbaContabil)

                'Envia um TAB para fazer a leitura do campo
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdVerbaContabil)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Verba lookup driven by the stored Variavel rows, ordered by verba. It fills verba, sequence
    ''' and classification the same way as the other three-value lookups, then places focus by
    ''' whether the type uses an indicator.
    ''' </summary>
    Public Sub mskCdVerbaContabil_ButtonClick()

        Try
            VBLibrary.VB6Methods.DoEvents6()

            'Configura a tela de consulta.
            glbTituloConsulta = "Consulta de Verbas Contábeis"
            glbNomeTabela = "Verba"
            glbCampo = "[nrSequenciaIndicadorContabil] [CdVerba] [DsAbreviada] [CdTipoClassificacao]"
            glbNomeColunas = "[Seq.Ind.] [Verba] [Descrição] [Seq.Conta]"
            glbTamanhoColunas = "7 6 25 10"
            glbRetorno = "cdVerba nrSequenciaIndicadorContabil CdTipoClassificacao"
            'Comando SQL para acessar o banco de dados
            glbSQL = String.Format("SELECT nrSequenciaIndicadorContabil, Verba.CdVerba, Verba.DsAbreviada, CdTipoClassificacao
                    FROM Verba, Variavel{0}
                    WHERE Variavel{1}.cdVerba = Verba.CdVerba", mskcdtipointegracao.Text, mskcdtipointegracao.Text)

            ' Uses the same cdFilial filter as the other lookups, so in filial mode rows without a
            ' filial are hidden.
            If chkinTotalFilial.Value = CheckState.Checked Then
                glbSQL = glbSQL & " AND CDFILIAL <> 0"
            End If

            glbSQL = glbSQL & String.Format("{0}
                    GROUP BY Verba.CdVerba, Verba.DsAbreviada, nrSequenciaIndicadorContabil, cdTipoClassificacao
                    ORDER BY Verba.CdVerba, Verba.DsAbreviada, nrSequenciaIndicadorContabil, cdTipoClassificacao", Environment.NewLine)

            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
            End If


            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means cancel; focus returns to the verba field.
            If glbItemSelect <> "" Then
                '   Move o dado selecionado para o campo
                mskCdVerbaContabil.Text = supRetiraRetorno()

                'Retorno da consulta Verba Contábil
                lblDsVerbaContabil.Caption = Procuraverba(mskCdVerbaContabil.Text, "")

                'Retorno a consulta do Indicador
                msknrSequenciaIndicador.Text = supRetiraRetorno()

                'Mostra a descrição do indicador referente a sequencia informada
                If msknrSequenciaIndicador.Visible Then
                    lbldsSequenciaIndicador.Caption = BuscaSequenciaIndicador(LocCdIndicador, Val(msknrSequenciaIndicador.Text))

                End If

                'Retorno da consulta
                txtcdTipo.Text = CStr(glbItemSelect)
                lbldsClassificacao.Caption = LeituraClassificacaoContabil(mskcdtipointegracao.Text, txtcdTipo.Text)

                'Já retornou
                glbItemSelect = VB6VariantMethods.Null6

                'No retorno posiciona o foco
                If msknrSequenciaIndicador.Visible Then
                    '   Posiciona o foco
                    supVoltaCampo(msknrSequenciaIndicador)

                Else
                    '   Volta o Foco
                    supVoltaCampo(txtcdTipo)
                End If
            Else
                supVoltaCampo(mskCdVerbaContabil)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup over every verba, with no process type filter, for the retention verba saved in
    ''' VerbaRetencao.
    ''' </summary>
    Public Sub mskCdVerbaRetencao_ButtonClick()

        Try
            VBLibrary.VB6Methods.DoEvents6()

            'Configura a tela de consulta.
            glbTituloConsulta = "Consulta de Verbas Contábeis"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] [dsVerba]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            'Comando SQL para acessar o banco de dados
            glbSQL = "Select Verba.CdVerba, Verba.DsVerba
                    From Verba
                    ORDER BY Verba.dsVerba"

            If glbPlataforma = ePlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                '   Move o dado selecionado para o campo
                mskCdVerbaRetencao.Text = CStr(glbItemSelect)

                '   Mostra a descrição da verba
                lbldsVerbaRetencao.Caption = Procuraverba(mskCdVerbaRetencao.Text, "")

                'Já retornou
                glbItemSelect = VB6VariantMethods.Null6
                '   Posiciona o foco
                supVoltaCampo(tgrContas)
                ' A pick enables Copia, and a cancel disables it, so the copy button follows the
                ' last retention lookup.
                sbbButtonBar.Buttons.Item("Copia").Enabled = True

            Else
                sbbButtonBar.Buttons.Item("Copia").Enabled = False
                '   Volta o Foco
                supVoltaCampo(mskCdVerbaRetencao)
            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the loaded rows for every level and the linked VerbaRetencao row, after checking
    ''' authorization and asking for confirmation.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        'Variáveis para guardar a SQL
        Dim SQL As String

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '   Verifica se o usuário tem autorização para excluir
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' Any answer but Yes leaves without a transaction; the Finally still restores the
            ' cursor.
            If supFMsgBox("Confirma a Exclusão das Contas de Integração?", vbYesNo + vbQuestion, 0) <> vbYes Then
                Exit Sub
            End If

            'Início da Transação
            Try

                ' One transaction covers all level deletes and the retention delete, so a failure
                ' midway rolls every level back.
                supBeginTrans()

                'Exclui todos os níveis 
                For x As Short = 1 To VB6ArrayMethods.UBound6(TabNivel, 1)
                    ' One DELETE per level with the same filters Grava uses, so Exclui removes
                    ' what Grava would rewrite for this verba, classification, natureza and
                    ' sequence.
                    SQL = String.Format("DELETE FROM Variavel{0}
                            WHERE CdVerba = {1}", mskcdtipointegracao.Text, mskCdVerbaContabil.Text)

                    If chkinTotalFilial.Value = CheckState.Checked Then
                        ' In filial mode the local code is the filial code divided by 1000: level
                        ' "007" gives 0.007, written with a dot by
                        ' supConverteNumeroFormatoAmericano. The Geral level "0" gives 0.
                        SQL = SQL & String.Format(" AND CdLocalContabil = {0}", supConverteNumeroFormatoAmericano(Val(TabNivel(x)) / 1000))
                    Else
                        SQL = SQL & String.Format(" AND CdLocalContabil = {0}", supConverteNumeroFormatoAmericano(Val(TabNivel(x))))

                    End If

                    SQL = SQL & String.Format(" AND CdTipoClassificacao = '{0}'", DuplicaApostrofo(txtcdTipo.Text))

                    ' Natureza filter: blank matches rows with both flags 0, Débito matches
                    ' inDebito = -1 and Crédito matches inCredito = -1.
                    If cboNaturezaConta.ListIndex = 0 Then
                        SQL = SQL & " AND inDebito = 0"
                        SQL = SQL & " AND inCredito = 0"

                    ElseIf cboNaturezaConta.ListIndex = 1 Then
                        SQL = SQL & " AND inDebito = -1"

                    ElseIf cboNaturezaConta.ListIndex = 2 Then
                        SQL = SQL & " AND inCredito = -1"

                    End If

                    ' In filial mode the Geral level is matched through LocCdFilialMatriz, the
                    ' negated company filial, and every other level through its own filial code.
                    If chkinTotalFilial.Value = CheckState.Checked Then
                        If Val(TabNivel(x)) = 0 Then
                            SQL = SQL & String.Format(" AND cdFilial = {0}", LocCdFilialMatriz)

                        Else
                            SQL = SQL & String.Format(" AND cdFilial = {0}", Val(TabNivel(x)))

                        End If

                    End If

                    ' A blank sequence is Val 0 and matches rows stored with sequence 0.
                    SQL = SQL & String.Format(" AND nrSequenciaIndicadorContabil = {0}", Val(msknrSequenciaIndicador.Text))

                    ' A failed delete rolls back and leaves before the form is cleared, so the
                    ' loaded values stay on screen.
                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                Next

                'delete da verbas de retencao relacionados com todas as Empresas da Filial
                SQL = String.Format("DELETE FROM VerbaRetencao
                        WHERE cdTipoIntegracao = {0}
                            AND nrSequenciaIndicadorContabil = {1}
                            AND cdVerba = {2}", Val(mskcdtipointegracao.Text), Val(msknrSequenciaIndicador.Text), Val(mskCdVerbaContabil.Text))

                ' Removes the retention row for this type, sequence and verba.
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' The log result is not tested here, so a failed log write does not stop the
                ' commit.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC VARIAVEL" & mskcdtipointegracao.Text & "-CdVerba:" & mskCdVerbaContabil.Text & ";" & "CdTipoClassificacao:" & Trim(txtcdTipo.Text))

                'Finaliza a transação
                supCommitTrans()

            Catch ex As Exception
                ' Rolls back and rethrows so the outer handler reports the error and the form is
                ' not cleared.
                supRollback()
                Throw
            End Try

            'Preenche o FORM com Zero/Brancos
            supLimpaForm(FORM)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves the grid: inside one transaction it deletes the stored rows of every level, inserts a
    ''' row for each level that has at least one value, then rewrites the VerbaRetencao row and logs
    ''' the change.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim Y As Short
        Dim x1 As Short
        'Variável inteira, para guardar a existência do Registro
        Dim Registro As Short
        'Variável que guarda a SQL
        Dim sql As New System.Text.StringBuilder
        ' Turns True once a level delete has run, so the log reads ALT whenever TabNivel has at
        ' least one level and INC only when the delete loop ran no pass.
        Dim Inclusao As Boolean
        ' inTotalFilial of the integration type; nonzero adds a cdFilial column to every insert,
        ' filled even when the filial box is unticked.
        Dim intTotalFilial As Short
        ' Passed to supTiraMascara with each level code and reset after each use.
        Dim NovoValor As Short


        Try
            'Muda o cursor do mouse para AMPULHETA
            'Comandos para Rampulho não poder segurar o ENTER, TAB, etc
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Analisa se o tipo de integracao permite lancamento por filial (inTotalFilial = 1)
            intTotalFilial = Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "inTotalFilial", ""))

            '   Verifica se o usuário tem autorização para gravar
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If
            'Início da Transação
            Try

                ' Deletes and inserts share one transaction, so a failed insert puts back the rows
                ' the delete removed.
                supBeginTrans()

                'Apaga todos os níveis
                Inclusao = False
                ' Deletes the stored row of each level before inserting, so the save replaces the
                ' rows rather than updating them in place.
                For x1 = 1 To VB6ArrayMethods.UBound6(TabNivel, 1)


                    ' The builder is reused for every statement, so it is cleared before each one.
                    sql.Clear()
                    sql.Append(String.Format("DELETE FROM Variavel{0}", mskcdtipointegracao.Text))
                    sql.AppendLine(String.Format(" WHERE CdVerba = {0}", mskCdVerbaContabil.Text))
                    If chkinTotalFilial.Value = CheckState.Checked Then
                        ' Same level key as in Exclui: filial mode stores the filial code divided
                        ' by 1000 as the local code, for example "012" gives 0.012.
                        sql.AppendLine(String.Format("  AND CdLocalContabil = {0}", supConverteNumeroFormatoAmericano(Val(TabNivel(x1)) / 1000)))

                    Else
                        sql.AppendLine(String.Format("  AND CdLocalContabil = {0}", supConverteNumeroFormatoAmericano(Val(TabNivel(x1)))))

                    End If

                    sql.AppendLine(String.Format("  AND CdTipoClassificacao = '{0}'", DuplicaApostrofo(txtcdTipo.Text)))

                    ' These three filters must match those of MoveValoresForm and Exclui, or a
                    ' save would leave the old rows of another natureza behind.
                    If cboNaturezaConta.ListIndex = 0 Then
                        sql.AppendLine("  AND inDebito = 0")
                        sql.AppendLine("  AND inCredito = 0")

                    ElseIf cboNaturezaConta.ListIndex = 1 Then
                        sql.AppendLine("  AND inDebito = -1")

                    ElseIf cboNaturezaConta.ListIndex = 2 Then
                        sql.AppendLine("  AND inCredito = -1")

                    End If


                    'Alteração da estrutura de tabelas para inclusão de Módulo 2 - Integração Filial-Matriz
                    If chkinTotalFilial.Value = CheckState.Checked Then
                        ' Level "0" (Geral) is keyed by LocCdFilialMatriz, any other level by its
                        ' own filial code.
                        If Val(TabNivel(x1)) = 0 Then
                            sql.AppendLine(String.Format("  AND cdFilial = {0}", LocCdFilialMatriz))

                        Else
                            sql.AppendLine(String.Format("  AND cdFilial = {0}", Val(TabNivel(x1))))

                        End If

                    End If


                    ' The sequence is part of the key, so the same verba and classification can
                    ' hold separate rows per indicator sequence.
                    sql.AppendLine(String.Format("  AND nrSequenciaIndicadorContabil = {0}", Val(msknrSequenciaIndicador.Text)))

                    If Not supCreateRecordset(sql.ToString(), 0,
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' Set after each successful level delete.
                    Inclusao = True
                Next


                'Comando SQL principal para gravação
                For LocX = 1 To VB6ArrayMethods.UBound6(TabNivel, 1)


                    sql.Clear()
                    ' Fixed columns first; the dynamic field columns and the optional cdFilial are
                    ' added in the same order as the VALUES list built below.
                    sql.Append(String.Format("INSERT INTO Variavel{0}(", mskcdtipointegracao.Text))
                    sql.AppendLine("cdVerba, cdLocalContabil, cdTipoClassificacao,inDebito,inCredito,nrSequenciaIndicadorContabil,inDeduzirRetificacaoD ")

                    ' Each field's column is the part of dsIdentificacaoCampo after the first dot:
                    ' "Variavel2.vlCampo" gives vlCampo, and a name with no dot is used whole.
                    For Y = 1 To VB6ArrayMethods.UBound6(TabLotacao, 1)
                        sql.Append(", " & Mid(TabLotacao(Y).dsIdentificacaoCampo, InStr(TabLotacao(Y).dsIdentificacaoCampo, ".") + 1))
                    Next

                    ' Only the type flag decides whether cdFilial is in the column list; the
                    ' VALUES part checks the same flag.
                    If intTotalFilial <> 0 Then
                        sql.Append(", cdFilial")
                    End If


                    'Atualiza a Conta
                    sql.AppendLine(String.Format(") VALUES ({0}", mskCdVerbaContabil.Text))
                    ' Filial mode stores the filial code divided by 1000 as a number; otherwise
                    ' the level code is unmasked, quotes are doubled and it is written as a
                    ' double-quoted literal.
                    If chkinTotalFilial.Value = CheckState.Checked Then
                        sql.Append(String.Format(", {0}", supConverteNumeroFormatoAmericano(TabNivel(LocX) / 1000)))
                    Else
                        'Alteração da estrutura de tabelas para inclusão de Módulo 2 - Integração Filial-Matriz
                        sql.Append(String.Format(", ""{0}""", supDuplicaAspas(supTiraMascara(TabNivel(LocX), NovoValor))))
                        NovoValor = Nothing

                    End If


                    ' The classification is written as a double-quoted literal with quotes doubled
                    ' by supDuplicaAspas.
                    sql.Append(String.Format(", ""{0}""", supDuplicaAspas(txtcdTipo.Text)))

                    ' Flags for natureza: blank or no selection gives 0,0, Débito gives -1,0 and
                    ' Crédito gives 0,-1.
                    If cboNaturezaConta.ListIndex <= 0 Then
                        sql.Append(",0")
                        sql.Append(",0")

                    ElseIf cboNaturezaConta.ListIndex = 1 Then
                        sql.Append(",-1")
                        sql.Append(",0")

                    ElseIf cboNaturezaConta.ListIndex = 2 Then
                        sql.Append(",0")
                        sql.Append(",-1")

                    End If

                    'Seq.Indice Contabil
                    sql.Append(String.Format(", {0}", Val(msknrSequenciaIndicador.Text)))

                    'Deduzir Retificacao Desconto
                    If VB6Methods.IsNumeric6(TabColunas(LocX, VB6ArrayMethods.UBound6(TabLotacao, 1) + 1)) = True Then
                        ' The deduction cell sits just past the last field column; any non-numeric
                        ' content, blank included, is saved as 0.
                        sql.Append(String.Format(", {0}", TabColunas(LocX, VB6ArrayMethods.UBound6(TabLotacao, 1) + 1)))

                    Else
                        sql.Append(", 0")

                    End If

                    ' Row-written flag. A level is inserted only when some field has a value, so a
                    ' level left blank in the grid ends with no row after the delete above.
                    Registro = False
                    'Grava os campos
                    For Y = 1 To VB6ArrayMethods.UBound6(TabLotacao, 1)
                        'Deverá achar ao menos um valor não nulo ou diferente de zero para gerar
                        'o insert para a tabela
                        If Registro = False Then
                            If Trim(TabColunas(LocX, Y)) <> "" Then
                                ' A value counts only when its grid column (field + 2) is visible,
                                ' so values in columns the classification hides do not cause a row
                                ' to be written.
                                If tgrContas.ColumnVisible(Y + 2) = True Then
                                    Registro = True
                                End If

                            ElseIf VB6Methods.IsNumeric6(TabColunas(LocX, Y)) Then
                                If CDbl(TabColunas(LocX, Y)) <> 0 Then
                                    Registro = True

                                End If
                            End If
                        End If

                        ' Literal format depends on the field type; unknown types are written as
                        ' they are.
                        Select Case TabLotacao(Y).tpCampo
                            Case "A"
                                ' Text fields pass through TrataNulo and get doubled quotes.
                                sql.Append(String.Format(", ""{0}""", supDuplicaAspas(TrataNulo(TabColunas(LocX, Y), "S"))))

                            Case "D"
                                ' Date fields use the #mm/dd/yyyy# literal form, for example
                                ' 25/03/2024 becomes #03/25/2024#; the text "Null" is written as
                                ' SQL Null.
                                sql.Append(String.Format(", {0}", If(TabColunas(LocX, Y) = "Null", "Null", "#" & VB6Methods.Format6(TabColunas(LocX, Y), "mm/dd/yyyy", 0, 0) & "#")))

                            ' Numbers with a decimal comma go through
                            ' supConverteNumeroFormatoAmericano, so "12,50" is written with a dot;
                            ' non-numeric text becomes 0.
                            Case "N"
                                If VB6Methods.IsNumeric6(TabColunas(LocX, Y)) Then
                                    If InStr(TabColunas(LocX, Y), ",") > 0 Then
                                        sql.Append(String.Format(", {0}", supConverteNumeroFormatoAmericano(TabColunas(LocX, Y))))
                                    Else
                                        sql.Append(String.Format(", {0}", TabColunas(LocX, Y)))
                                    End If
                                Else
                                    sql.Append(", 0")
                                End If

                            Case Else
                                sql.Append(String.Format(", {0}", TabColunas(LocX, Y)))

                        End Select
                    Next

                    ' cdFilial value: filial mode writes LocCdFilialMatriz for Geral and the level
                    ' code for the others; with the box unticked it writes 0.
                    If intTotalFilial <> 0 Then
                        If chkinTotalFilial.Value = CheckState.Checked Then
                            If Val(TabNivel(LocX)) = 0 Then
                                sql.Append(String.Format(", {0}", LocCdFilialMatriz))
                            Else
                                sql.Append(String.Format(", {0}", TabNivel(LocX)))

                            End If
                        Else
                            sql.Append(", 0")
                        End If
                    End If

                    sql.AppendLine(")")

                    ' Levels without a value are skipped, and the statement built for them is
                    ' discarded.
                    If Registro = True Then
                        If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If

                Next

                ' The retention row is always deleted and then inserted again only when a
                ' retention verba is typed, so clearing the field removes it.
                sql.Clear()

                'delete da verbas de retencao relacionados com todas as Empresas da Filial
                sql.Append("DELETE * FROM VerbaRetencao")
                sql.AppendLine(String.Format(" WHERE cdTipoIntegracao = {0}", Val(mskcdtipointegracao.Text)))
                sql.AppendLine(String.Format("  AND nrSequenciaIndicadorContabil = {0}", Val(msknrSequenciaIndicador.Text)))
                sql.AppendLine(String.Format("  AND cdVerba = {0}", Val(mskCdVerbaContabil.Text)))

                If Not supCreateRecordset(sql.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' The retention verba is only written when Val is above 0.
                If Val(mskCdVerbaRetencao.Text) > 0 Then
                    sql.Clear()
                    sql.Append("INSERT INTO VerbaRetencao(cdTipoIntegracao,nrSequenciaIndicadorContabil,cdVerba,cdVerbaRetencao)")
                    sql.AppendLine(String.Format(" VALUES({0}, {1}, {2}, {3})", Val(mskcdtipointegracao.Text), Val(msknrSequenciaIndicador.Text), Val(mskCdVerbaContabil.Text), Val(mskCdVerbaRetencao.Text)))

                    If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Inclusao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If

                ' A failed log write undoes the whole save.
                If Not supLogAtualizacao(sbbButtonBar.Menu, If(Inclusao = False, "INC", "ALT") & " VARIAVEL" & mskcdtipointegracao.Text & "-CdVerba" & mskCdVerbaContabil.Text & ";" & "CdTipoClassificacao:" & Trim(txtcdTipo.Text)) Then
                    '  Aborta o processamento se a gravação do log falhar
                    supRollback()
                    Exit Sub
                End If

                '   Finaliza a transação
                supCommitTrans()

            Catch ex As Exception
                ' The inner handler rolls back and rethrows so the form is not cleared after a
                ' failed save.
                supRollback()
                Throw
            End Try

            'Limpa os controles da tela porém não limpar conteudo dos controles do grupo
            supLimpaForm(FORM)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints the stored rows of the current integration type, including locais contábeis that have
    ''' no row. It breaks the report by indicator sequence, classification and verba and prints one
    ''' detail line per level, with the field columns defined by VariavelCampo.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        'Código do tipo de integração informado
        Dim IntCdTipoIntegracao As Short
        'Variavel para testar o campo CdOrganograma
        Dim IntCdOrganograma As Short
        Dim rsLocal As DAORecordset
        Dim RSVariavel As DAORecordset

        Dim intClassificacaoContabil As Short
        Dim SeqIndicadorContabil As Short
        Dim intCdVerba As Short
        ' Line buffer of 132 characters; the overflow checks below use its length as the printable
        ' width.
        Dim strLinha As String = Space(132)
        Dim intPosicao As Short
        Dim intFirstControl As Short

        Dim sql As New System.Text.StringBuilder

        Try

            ' Nothing is printed unless an integration type is filled.
            If supCampoPreenchido(mskcdtipointegracao) = False Then
                Exit Sub
            End If

            ' Later queries reuse the type code converted to a number.
            IntCdTipoIntegracao = mskcdtipointegracao.Text

            'Se estiver ok, da select na verbas cadastradas por lotacao
            sql.Clear()
            ' LocalContabil is the left side of the join, so every local contábil yields a row;
            ' those without a Variavel row come back with a null Variavel.cdLocalContabil and are
            ' listed as missing accounts in the loop.
            sql.Append(String.Format("SELECT Variavel{0}.*, LocalContabil.cdLocalContabil AS Local", IntCdTipoIntegracao))
            sql.AppendLine(" FROM LocalContabil")
            sql.AppendLine(String.Format(" LEFT JOIN Variavel{0} ON LocalContabil.CdLocalContabil = Variavel{1}.cdLocalContabil", IntCdTipoIntegracao, IntCdTipoIntegracao))

            ' Holds the connector for the next filter: the first one written gets WHERE, every
            ' later one gets AND.
            glbParametro = " WHERE"

            If chkinTotalFilial.Value = CheckState.Checked Then
                sql.AppendLine(String.Format("{0} cdFilial <> 0", glbParametro))
                glbParametro = "  AND"
            End If

            If Trim(txtcdTipo.Text) <> "" Then
                sql.AppendLine(String.Format("{0} cdTipoClassificacao = '{1}'", glbParametro, DuplicaApostrofo(txtcdTipo.Text)))
                glbParametro = " AND"
            End If

            If Val(mskCdVerbaContabil.Text) > 0 Then
                sql.AppendLine(String.Format("{0} cdVerba = {1}", glbParametro, mskCdVerbaContabil.Text))
                glbParametro = " AND"
            End If

            If Val(msknrSequenciaIndicador.Text) > 0 Then
                sql.AppendLine(String.Format("{0} nrSequenciaIndicadorContabil = {1}", glbParametro, Val(msknrSequenciaIndicador.Text)))
            End If

            ' The ordering puts equal sequences, classifications and verbas next to each other,
            ' which the group breaks in the loop rely on.
            sql.AppendLine(" ORDER BY nrSequenciaIndicadorContabil, cdTipoClassificacao, cdVerba")
            ' A Short compared with True is compared with -1, so cdFilial joins the ordering only
            ' when inTotalFilial is -1.
            If CShort(BuscaDescricao("TipoIntegracao", CStr(Val(mskcdtipointegracao.Text)), "cdTipoIntegracao", "inTotalFilial", "")) = True Then
                sql.Append(", cdFilial")
            End If

            sql.Append(String.Format(", Variavel{0}.cdLocalContabil", IntCdTipoIntegracao))

            If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, RSVariavel) Then
                Exit Sub
            End If

            ' Starts the report with the company name and the reference month in mm/yyyy form as
            ' header values; on failure nothing is printed.
            If Not supInicializaRelatorio(CShort(125),
                                                    "<@" & modComum.glbNomeEmpresa & "@>" &
                                                    "<@" & VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) & "@>",
                                                    Nothing) Then Exit Sub

            'Determina o organograma contábil
            IntCdOrganograma = CShort(Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", "")))

            ' -1 until the first field list is opened, so snpWork1 is only closed before reopening
            ' from the second classification on.
            intFirstControl = -1
            Do While RSVariavel.EOF = False

                ' A null Variavel local comes from the left join, meaning this local contábil has
                ' no row. It is reported only when a lotação of the type's organograma points to
                ' it.
                If IsNull(RSVariavel("cdLocalContabil").Value) Then
                    sql.Clear()
                    sql.Append("SELECT cdLocalContabil")
                    sql.AppendLine(" FROM Lotacao ")

                    sql.AppendLine(" WHERE cdOrganograma =" & IntCdOrganograma)

                    sql.AppendLine("  AND Lotacao.cdLocalContabil = " & RSVariavel("Local").Value)

                    If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura,
                                          glbPlataforma, rsLocal) Then
                        Exit Sub
                    End If

                    If rsLocal.EOF = False Then

                        ' The local code is printed as six digits, so 42 appears as 000042.
                        supMontaLinha(strLinha, VB6Methods.Format6(RSVariavel("Local").Value, "000000", 0, 0) & " Local Contábil sem Conta Cadastrada ", 60, "E", 1)
                        supImprimeLinha(strLinha, "")
                    End If

                    rsLocal.Close()
                    RSVariavel.MoveNext()
                Else

                    ' Sequence break. The trackers start at 0, so the first row prints its header
                    ' unless its value is 0.
                    If SeqIndicadorContabil <> RSVariavel("nrSequenciaIndicadorContabil").Value Then
                        supImprimeLinha(strLinha, "")
                        supMontaLinha(strLinha, RSVariavel("nrSequenciaIndicadorContabil").Value, 10, "E", 1)

                        sql.Clear()
                        sql.Append("Select *")
                        sql.AppendLine(" FROM IndicadorFuncionalSequencia")
                        sql.AppendLine(" WHERE cdIndicador = " & LocCdIndicador)
                        sql.AppendLine("  AND nrSequencia = " & RSVariavel("nrSequenciaIndicadorContabil").Value)

                        If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura,
                                              glbPlataforma, rsLocal) Then
                            Exit Sub
                        End If

                        If rsLocal.EOF = False Then

                            supMontaLinha(strLinha, rsLocal("dsSequencia").Value, 30, "E", 12)
                        End If

                        rsLocal.Close()

                        supImprimeLinha(strLinha, "")
                        SeqIndicadorContabil = RSVariavel("nrSequenciaIndicadorContabil").Value

                    End If

                    ' Classification break: prints the classification code and description, then
                    ' reloads in snpWork1 the fields this classification shows and prints their
                    ' column header line.
                    If intClassificacaoContabil <> RSVariavel("CdTipoClassificacao").Value Then

                        supImprimeLinha(strLinha, "")
                        supMontaLinha(strLinha, RSVariavel("CdTipoClassificacao").Value, 10, "E", 1)

                        sql.Clear()
                        sql.Append("SELECT *")
                        sql.AppendLine(" FROM TipoClassificacaoContabil")
                        sql.AppendLine(" WHERE cdTipoIntegracao = " & IntCdTipoIntegracao)
                        sql.AppendLine("  AND cdTipoClassificacao = '" & DuplicaApostrofo(CStr(RSVariavel("CdTipoClassificacao").Value)) & "'")

                        If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura,
                                              glbPlataforma, rsLocal) Then
                            Exit Sub
                        End If

                        If rsLocal.EOF = False Then

                            supMontaLinha(strLinha, rsLocal("dsTipoClassificacao").Value, 30, "E", 12)
                        End If

                        rsLocal.Close()

                        supImprimeLinha(strLinha, "")

                        intClassificacaoContabil = RSVariavel("CdTipoClassificacao").Value

                        ' Selects the fields that TipoClassificacaoContabilCampo marks with
                        ' inDados -1 or 1, the same test MoveParametrosBoletimForm uses to show
                        ' grid columns.
                        sql.Clear()
                        sql.Append("SELECT VariavelCampo.*")
                        sql.Append(" FROM VariavelCampo,TipoClassificacaoContabilCampo ")

                        sql.AppendLine(" WHERE cdVariavelTipo = " & IntCdTipoIntegracao)
                        sql.AppendLine("  AND cdTipoClassificacao = '" & DuplicaApostrofo(CStr(RSVariavel("CdTipoClassificacao").Value)) & "'")
                        sql.AppendLine("  AND cdTipoIntegracao = " & IntCdTipoIntegracao)
                        sql.AppendLine("  AND nrCampoObrigatorio = nrVariavelCampo")
                        sql.AppendLine("  AND (inDados = -1 or inDados = 1)")
                        ' The previous classification's field list is closed before snpWork1 is
                        ' reused.
                        If intFirstControl <> -1 Then
                            snpWork1.Close()
                        Else
                            intFirstControl = 0
                        End If

                        If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura,
                                              glbPlataforma, snpWork1) Then
                            Exit Sub
                        End If

                        ' Headers are only printed when the classification has visible fields; the
                        ' cursor goes back to the first field afterwards for the detail loop.
                        If snpWork1.RecordCount > 0 Then
                            snpWork1.MoveFirst()

                            supMontaLinha(strLinha, "Seq.Cont.", 10, "E", 1)
                            supMontaLinha(strLinha, "Verba", 5, "E", 12)
                            supMontaLinha(strLinha, "Lotacao", 20, "E", 18)
                            supMontaLinha(strLinha, "Nat", 3, "E", 39)

                            ' Field columns start at position 43, after the fixed columns that end
                            ' with the C flag at 41.
                            intPosicao = 42 + 1

                            Do While snpWork1.EOF = False

                                ' A field that would pass the line end is cut: at position 120 a
                                ' field 20 wide gets 132 - 120 + 1 = 13 characters. When the
                                ' position is already past 132 nothing is printed for it.
                                If VB6Methods.Len6(strLinha) < (snpWork1("vlTamanhoCampo").Value + intPosicao) Then
                                    If (VB6Methods.Len6(strLinha) - intPosicao + 1) > 0 Then
                                        supMontaLinha(strLinha, Mid(snpWork1("dsLabelRelatorio").Value, 1, VB6Methods.Len6(strLinha) - intPosicao + 1), VB6Methods.Len6(strLinha) - intPosicao + 1, "E", intPosicao)
                                    End If
                                Else
                                    supMontaLinha(strLinha, Mid(snpWork1("dsLabelRelatorio").Value, 1, snpWork1("vlTamanhoCampo").Value), snpWork1("vlTamanhoCampo").Value, "E", intPosicao)
                                End If

                                ' Each field takes its width plus one blank separator, so from 43
                                ' a field 10 wide moves the next one to 54.
                                intPosicao = intPosicao + (snpWork1("vlTamanhoCampo").Value + 1)

                                snpWork1.MoveNext()

                            Loop

                            supImprimeLinha(strLinha, "")
                            snpWork1.MoveFirst()

                        End If
                    End If
                    ' Verba break: prints the verba as four digits, such as 0045, with its
                    ' description from Verba.
                    If intCdVerba <> RSVariavel("cdverba").Value Then
                        supImprimeLinha(strLinha, "")
                        supMontaLinha(strLinha, VB6Methods.Format6(RSVariavel("cdverba").Value, "0000", 0, 0), 10, "E", 1)
                        supMontaLinha(strLinha, BuscaDescricao("Verba", CStr(RSVariavel("cdverba").Value), "cdVerba", "dsVerba", ""), 50, "E", 12)
                        supImprimeLinha(strLinha, "")
                        intCdVerba = RSVariavel("cdverba").Value
                    End If

                    ' Detail line: level code at 18, D at 39 when inDebito is set, C at 41 when
                    ' inCredito is set.
                    supMontaLinha(strLinha, RSVariavel("Local").Value, 20, "E", 18)

                    supMontaLinha(strLinha, If(CBool(RSVariavel("inDebito").Value), "D", " "), 1, "E", 39)
                    supMontaLinha(strLinha, If(CBool(RSVariavel("inCredito").Value), "C", " "), 1, "E", 41)

                    intPosicao = 42 + 1
                    ' After a page break the field column headers are printed again before the
                    ' pending detail line, and the fixed part of that line is rebuilt.
                    If glbSaltouPagina <> 0 AndAlso snpWork1.RecordCount > 0 Then

                        supMontaLinha(strLinha, "Seq.Cont.", 10, "E", 1)
                        supMontaLinha(strLinha, "Verba", 5, "E", 12)
                        supMontaLinha(strLinha, "Lotacao", 20, "E", 18)
                        supMontaLinha(strLinha, "Nat", 3, "E", 39)

                        intPosicao = 42 + 1

                        snpWork1.MoveFirst()

                        Do While snpWork1.EOF = False

                            If VB6Methods.Len6(strLinha) < (snpWork1("vlTamanhoCampo").Value + intPosicao) Then
                                If (VB6Methods.Len6(strLinha) - intPosicao + 1) > 0 Then
                                    supMontaLinha(strLinha, Mid(snpWork1("dsLabelRelatorio").Value, 1, VB6Methods.Len6(strLinha) - intPosicao + 1), VB6Methods.Len6(strLinha) - intPosicao + 1, "E", intPosicao)
                                End If
                            Else
                                supMontaLinha(strLinha, Mid(snpWork1("dsLabelRelatorio").Value, 1, snpWork1("vlTamanhoCampo").Value), snpWork1("vlTamanhoCampo").Value, "E", intPosicao)
                            End If

                            intPosicao = intPosicao + (snpWork1("vlTamanhoCampo").Value + 1)

                            snpWork1.MoveNext()

                        Loop

                        supImprimeLinha(strLinha, "")

                        supMontaLinha(strLinha, RSVariavel("Local").Value, 20, "E", 18)
                        supMontaLinha(strLinha, If(CBool(RSVariavel("inDebito").Value), "D", " "), 1, "E", 39)
                        supMontaLinha(strLinha, If(CBool(RSVariavel("inCredito").Value), "C", " "), 1, "E", 41)

                        intPosicao = 42 + 1
                    End If

                    ' The field list is rewound before every detail line, because the previous
                    ' line left it at EOF.
                    If snpWork1.RecordCount > 0 Then
                        snpWork1.MoveFirst()
                    End If

                    Do While snpWork1.EOF = False

                        If VB6Methods.Len6(strLinha) < (snpWork1("vlTamanhoCampo").Value + intPosicao) Then
                            If (VB6Methods.Len6(strLinha) - intPosicao + 1) > 0 Then
                                ' The value column is named by the part of dsIdentificacaoCampo
                                ' after the first dot, cut to at most 10 characters.
                                supMontaLinha(strLinha, RSVariavel(Mid(snpWork1("dsIdentificacaoCampo").Value, InStr(snpWork1("dsIdentificacaoCampo").Value, ".") + 1, 10)).Value, VB6Methods.Len6(strLinha) - intPosicao + 1, "E", intPosicao)
                            End If
                        Else
                            supMontaLinha(strLinha, RSVariavel(Mid(snpWork1("dsIdentificacaoCampo").Value, InStr(snpWork1("dsIdentificacaoCampo").Value, ".") + 1, 10)).Value, snpWork1("vlTamanhoCampo").Value, "E", intPosicao)
                        End If

                        intPosicao = intPosicao + (snpWork1("vlTamanhoCampo").Value + 1)

                        snpWork1.MoveNext()

                    Loop

                    ' Each stored row prints one detail line and then advances the main recordset.
                    supImprimeLinha(strLinha, "")

                    RSVariavel.MoveNext()
                End If

            Loop

            ' Only reached when the loop ends normally; an early Exit Sub after a failed query
            ' skips it.
            supFinalizaRelatorio(Nothing)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            ' Closes the shared field list and the main recordset on every path.
            If Not (snpWork1 Is Nothing) Then
                snpWork1.Close()
            End If
            If Not (RSVariavel Is Nothing) Then
                RSVariavel.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Steps the header back one stage per press: it reopens the natureza if the grid is loaded,
    ''' else clears the classification, else the indicator sequence, else the verba, and finally the
    ''' integration type.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            ' A locked combo means the grid was loaded, so only the natureza reopens; the other
            ' header fields keep their values.
            If cboNaturezaConta.Enabled = False Then
                cboNaturezaConta.Enabled = True
                cboNaturezaConta.ListIndex = 0
                supVoltaCampo(cboNaturezaConta)

            ElseIf Trim(txtcdTipo.Text) <> "" Then
                ' A filled classification is cleared and reopened together with its lookup button.
                txtcdTipo.Enabled = True
                cmdConsultaTipo.Enabled = True
                lbldsClassificacao.Caption = ""
                txtcdTipo.Text = ""

                supVoltaCampo(txtcdTipo)

            ElseIf LocCdIndicador > 0 And msknrSequenciaIndicador.Enabled = False And msknrSequenciaIndicador.Visible Then
                ' The sequence step applies only when the type has an indicator and the field is
                ' locked and visible.
                msknrSequenciaIndicador.Text = ""
                lbldsSequenciaIndicador.Caption = ""
                msknrSequenciaIndicador.Enabled = True
                cmdConsultaIndicadorCad.Enabled = True

                supVoltaCampo(msknrSequenciaIndicador)

            ElseIf Trim(mskCdVerbaContabil.Text) <> "" Then
                ' The verba step reopens the field and its lookup button.
                mskCdVerbaContabil.Enabled = True
                cmdConsultaVerbaContabil.Enabled = True
                mskCdVerbaContabil.Text = ""
                lblDsVerbaContabil.Caption = ""
                supVoltaCampo(mskCdVerbaContabil)

            Else
                ' The last step clears the integration type and hides the filial box until a type
                ' is chosen again.
                mskcdtipointegracao.Text = ""
                lbldsTipoIntegracao.Caption = ""
                mskcdtipointegracao.Enabled = True
                chkinTotalFilial.Value = CheckState.Unchecked
                chkinTotalFilial.Visible = False

                supVoltaCampo(mskcdtipointegracao)

            End If

            ' Every stage clears the retention verba and disables Grava, Exclui and Copia, so a
            ' save needs the grid to be loaded again.
            mskCdVerbaRetencao.Text = ""
            lbldsVerbaRetencao.Caption = ""

            '   Desabilita os botões de gravação
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            sbbButtonBar.Buttons.Item("Copia").Enabled = False

            'Limpa a Grade
            tgrContas.Clear()
            ' Clearing the grid returns the scroll to the first column.
            tgrContas.FirstVisibleColumn = 1


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'DESCRIÇÃO: Carrega o formulário.
    'Inicializar os valores das variáveis e demais rotinas de inicialização
    Public Sub Form_Load()
        ' Fills the natureza combo, proposes the default integration type and reads the company
        ' filial for the Geral row.
        Dim rsX As DAORecordset


        Try

            supCentralizaForm(FORM)

            'Muda o cursor do mouse para AMPULHETA
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'Ajusta propriedades padrão de todos os componentes visuais
            ajustaPropriedadesPadrao(FORM)

            'Alimenta o combo da Natureza da Conta
            cboNaturezaConta.AddItem(" ", -1)
            ' The order blank, Débito, Crédito gives ListIndex 0, 1 and 2, which every natureza
            ' test in this class relies on.
            cboNaturezaConta.AddItem("Débito", -1)
            cboNaturezaConta.AddItem("Crédito", -1)

            cboNaturezaConta.ListIndex = 0
            ' The default type is the first one with inIntegracaoPadrao = -1; with none the field
            ' stays empty.
            If Not supCreateRecordset("SELECT * FROM TipoIntegracao WHERE inIntegracaoPadrao = -1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsX) Then
                Exit Sub
            End If

            If rsX.EOF = False Then
                mskcdtipointegracao.Text = rsX("CdTipoIntegracao").Value
                lbldsTipoIntegracao.Caption = rsX("dsTipoIntegracao").Value
            End If

            rsX.Close()

            tgrContas.Clear()

            ' Only the first Empresa row is read.
            If Not supCreateRecordset("SELECT * FROM Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsX) Then Exit Sub

            ' Negated so the Geral row in filial mode uses a filial code that cannot match a real
            ' filial, for example cdFilial 3 gives -3.
            LocCdFilialMatriz = rsX("cdFilial").Value * (-1)
            rsX.Close()

            ' With a default type found, the TAB keystroke moves focus off the type field so
            ' mskcdtipointegracao_Leave validates it and sets the dependent fields.
            If lbldsTipoIntegracao.Caption <> "" Then
                sbbButtonBar.Buttons.Item("Copia").Enabled = False
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally

            ' Closes the recordset on every path and restores the cursor.
            If Not rsX Is Nothing Then rsX.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Loads the field definitions of the current integration type and shapes the grid. It rebuilds
    ''' TabLotacao from VariavelCampo, applies the classification's indicator mapping and
    ''' visibility, and adds the deduction column when the type's fields match those of type 2.
    ''' </summary>
    Private Sub MoveParametrosBoletimForm()
        Dim rsPrincipal As DAORecordset
        Dim rsClassificacao As DAORecordset
        Dim strMsg As String = ""


        Try
            tgrContas.Clear()
            tgrContas.FirstVisibleColumn = 1
            ' Resets the field list to the single placeholder slot 0, so fields start at index 1.
            ReDim TabLotacao(0)

            'Recupera os labels de todo o relatório
            If Not supCreateRecordset("SELECT *" & vbCrLf & "FROM VariavelCampo" & vbCrLf & "WHERE VariavelCampo.cdVariavelTipo = " & mskcdtipointegracao.Text & vbCrLf & "ORDER BY nrSequencia", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsPrincipal) Then
                Exit Sub
            End If

            ' Fields are read in nrSequencia order, which becomes the grid column order.
            Do While rsPrincipal.EOF = False

                strMsg = ""

                If IsNull(rsPrincipal("nrFicha").Value) Then strMsg = strMsg & "Nr.da ficha inválido"
                If IsNull(rsPrincipal("nrSequencia").Value) Then strMsg = strMsg & "Nr.Sequencia inválida"

                If IsNull(rsPrincipal("idFixoVariavel").Value) Then strMsg = strMsg & ", Identificador fixo/variavel"
                If IsNull(rsPrincipal("dsLabelTela").Value) Then strMsg = strMsg & ", Label tela"
                If IsNull(rsPrincipal("tpCampo").Value) Then strMsg = strMsg & ", Tipo de campo"
                If IsNull(rsPrincipal("vlTamanhoCampo").Value) Then strMsg = strMsg & ", Tamanho do campo"
                If IsNull(rsPrincipal("vlDecimaisCampo").Value) Then strMsg = strMsg & ", Quantidade de decimais"
                If IsNull(rsPrincipal("idObrigatorio").Value) Then strMsg = strMsg & ", Campo obrigatório"
                If IsNull(rsPrincipal("idConsistencia").Value) Then strMsg = strMsg & ", Consistência de campo"
                If IsNull(rsPrincipal("idLog").Value) Then strMsg = strMsg & ", Log de campo"
                If IsNull(rsPrincipal("vlMinimo").Value) Then strMsg = strMsg & ", Valor mínimo"
                If IsNull(rsPrincipal("vlMaximo").Value) Then strMsg = strMsg & ", Valor máximo"
                If IsNull(rsPrincipal("nrCampoAmarrado").Value) Then strMsg = strMsg & ", Campo amarrado"

                If IsNull(rsPrincipal("dsIdentificacaoCampo").Value) Then strMsg = strMsg & ", Identificação do campo inexistente"
                If IsNull(rsPrincipal("dsIdentificacaoCampoCP").Value) Then strMsg = strMsg & ", Identificação do campo do CadastroPadrão inexistente"

                ' A field with any null parameter is reported with its number and the list of
                ' problems, and is left out of TabLotacao, so the grid shows one column fewer.
                If strMsg <> "" Then
                    supSMsgBox("Parâmetro(s) do campo " & rsPrincipal("nrVariavelCampo").Value & " com valores inválidos em: " & strMsg, 48)
                    GoTo Avanca
                End If

                'Redimensiona o vetor principal
                ReDim Preserve TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1) + 1)

                ' The new field is always the last slot, addressed through UBound6 after the ReDim
                ' Preserve.
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).cdVariavelTipo = rsPrincipal("cdVariavelTipo").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).nrCampoVariavel = rsPrincipal("nrVariavelCampo").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).nrSequenciaVariavel = rsPrincipal("nrSequencia").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).idFixoVariavel = rsPrincipal("idFixoVariavel").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).cdCampoFixo = rsPrincipal("cdCampoFixo").Value

                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).dsLabelTela = rsPrincipal("dsLabelTela").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).tpCampo = rsPrincipal("tpCampo").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).vlTamanhoCampo = rsPrincipal("vlTamanhoCampo").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).vlDecimaisCampo = rsPrincipal("vlDecimaisCampo").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).idObrigatorio = rsPrincipal("idObrigatorio").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).idConsistencia = rsPrincipal("idConsistencia").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).idLog = rsPrincipal("idLog").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).vlMinimo = rsPrincipal("vlMinimo").Value
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).vlMaximo = rsPrincipal("vlMaximo").Value

                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).nrCampoAmarrado = rsPrincipal("nrCampoAmarrado").Value
                ' A null footer message becomes a single blank.
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).dsMsgRodape = If(IsNull(rsPrincipal("dsMsgRodape").Value), " ", rsPrincipal("dsMsgRodape").Value)

                ' Ficha 0 is stored as 1.
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).nrFicha = If(rsPrincipal("nrFicha").Value = 0, 1, rsPrincipal("nrFicha").Value)
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).nrPosFicha = 0

                ' Looks for a mapping of this field to an indicator for the current
                ' classification; only rows with inDados = 1 and a positive indicator count.
                If Not supCreateRecordset("SELECT *" & vbCrLf & "FROM TipoClassificacaoContabilCampo" & vbCrLf & "WHERE cdTipoIntegracao = " & Val(mskcdtipointegracao.Text) & vbCrLf & "  AND cdTipoClassificacao = '" & DuplicaApostrofo(txtcdTipo.Text) & "'" & vbCrLf & "  AND nrCampoObrigatorio = " & rsPrincipal("nrVariavelCampo").Value & vbCrLf & "  AND inDados = 1" & vbCrLf & "  AND cdIndicadorContabil > 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsClassificacao) Then
                    Exit Sub
                End If

                ' A mapped field gets its indicator in nrPosFicha and is forced to consistency
                ' "S", which makes the grid offer the sequence lookup and validate typed codes.
                If rsClassificacao.EOF = False Then
                    TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).nrPosFicha = rsClassificacao("cdIndicadorContabil").Value
                    TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).idConsistencia = "S"


                End If
                rsClassificacao.Close()


                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).dsConteudoAtual = ""
                'Se for numérico, atribui valor zero conforme quantidade de decimais
                If rsPrincipal("tpCampo").Value = "N" Then
                    ' Numeric default text: 0 decimals gives 0, 3 decimals gives "0,000".
                    TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).dsConteudoAtual = If(rsPrincipal("vlDecimaisCampo").Value = 0, 0, "0," & VB6Methods.String6(CInt(rsPrincipal("vlDecimaisCampo").Value), "0"))
                End If


                ' The column name used in the SQL is taken later from this value, after its first
                ' dot.
                TabLotacao(VB6ArrayMethods.UBound6(TabLotacao, 1)).dsIdentificacaoCampo = rsPrincipal("dsIdentificacaoCampo").Value

Avanca:
                rsPrincipal.MoveNext()

            Loop

            rsPrincipal.Close()

            ' glbParametro starts as the type code and becomes "2" when the current type's fields
            ' match type 2's fields; that decides whether the deduction column appears.
            glbParametro = mskcdtipointegracao.Text
            If mskcdtipointegracao.Text <> "2" Then
                ' Lists type 2 fields that the current type repeats with the same number, type,
                ' size and decimals, highest number first.
                If Not supCreateRecordset("SELECT nrVariavelCampo,tpCampo,vlTamanhoCampo,vlDecimaisCampo" & vbCrLf _
                        & "FROM Variavelcampo" & vbCrLf _
                        & "WHERE VariavelCampo.cdVariavelTipo = 2" & vbCrLf _
                        & "    AND EXISTS(SELECT * FROM VariavelCampo AS V1" & vbCrLf _
                        & "        WHERE V1.cdVariavelTipo = " & mskcdtipointegracao.Text & vbCrLf _
                        & "            AND V1.nrVariavelCampo = Variavelcampo.nrVariavelCampo" & vbCrLf _
                        & "            AND V1.tpCampo = Variavelcampo.tpCampo" & vbCrLf _
                        & "            AND V1.vlTamanhoCampo = Variavelcampo.vlTamanhoCampo" & vbCrLf _
                        & "            AND V1.vlDecimaisCampo = Variavelcampo.vlDecimaisCampo)" & vbCrLf _
                        & "ORDER BY nrVariavelCampo Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsClassificacao) Then
                    Exit Sub
                End If
                If rsClassificacao.EOF = False Then
                    ' The top field number must equal the count of matches: matches 1, 2 and 3
                    ' give 3 = 3 and switch to "2", while matches 1, 2 and 5 give 5 against 3 and
                    ' keep the type code.
                    If rsClassificacao("nrVariavelCampo").Value = rsClassificacao.RecordCount Then
                        glbParametro = "2"
                    End If
                End If
                rsClassificacao.Close()
            End If

            tgrContas.Columns = 0

            ' Two fixed columns plus the fields, plus one deduction column only for classification
            ' "1" or "2" under the type 2 match.
            If glbParametro = "2" And (txtcdTipo.Text = "1" Or txtcdTipo.Text = "2") Then
                tgrContas.Columns = VB6ArrayMethods.UBound6(TabLotacao, 1) + 3
            Else
                tgrContas.Columns = VB6ArrayMethods.UBound6(TabLotacao, 1) + 1
            End If


            ' Column 1 holds the level code and column 2 its description.
            tgrContas.Column(1).Width = 13
            tgrContas.Column(2).Width = 50

            ' The header of column 1 follows the filial box, matching how MoveValoresForm builds
            ' the levels.
            If chkinTotalFilial.Value = CheckState.Checked Then
                tgrContas.Column(1).Header = "Filial"

            Else
                tgrContas.Column(1).Header = "Local Contábil"

            End If

            tgrContas.Column(2).Header = "Descrição"
            If supAmbienteDesktop() Then
                ' Font and header styles are set late bound and only on the desktop.
                CObj(tgrContas).ColumnFontStyle(1) = 1
                CObj(tgrContas).ColumnFontStyle(2) = 1
            End If

            tgrContas.ColumnVisible(1) = True
            tgrContas.ColumnVisible(2) = True
            tgrContas.Column(1).Scrollbar = 2
            If supAmbienteDesktop() Then
                CObj(tgrContas).HeaderFontStyle = 1
            End If

            tgrContas.Column(1).Editable = True
            tgrContas.Column(1).HelpButton = True

            tgrContas.ColumnVisible(1) = True
            tgrContas.ColumnVisible(2) = True
            tgrContas.Column(1).Scrollbar = 2

            ' Field LocX goes to grid column LocX + 2.
            For LocX = 1 To VB6ArrayMethods.UBound6(TabLotacao, 1)

                If supAmbienteDesktop() Then
                    CObj(tgrContas).ColumnName(LocX + 2) = TabLotacao(LocX).dsLabelTela
                Else
                    tgrContas.Column(LocX + 2).Header = TabLotacao(LocX).dsLabelTela

                End If

                ' Width is the trimmed label length with a minimum of 20: "Valor" gives 20, a
                ' 25-character label gives 25.
                tgrContas.ColumnWidth(LocX + 2) = CShort(If(VB6Methods.Len6(Trim(TabLotacao(LocX).dsLabelTela)) < 20, 20, VB6Methods.Len6(Trim(TabLotacao(LocX).dsLabelTela))))

                ' Numeric fields get column style 2 and header alignment 1, all other types style
                ' 32 and alignment 0.
                Select Case TabLotacao(LocX).tpCampo
                    Case "N"
                        tgrContas.ColumnStyle(LocX + 2) = 2
                        tgrContas.Column(LocX + 2).HeaderAlign = 1

                    Case Else
                        tgrContas.ColumnStyle(LocX + 2) = 32
                        tgrContas.Column(LocX + 2).HeaderAlign = 0

                End Select

                If supAmbienteDesktop() Then
                    CObj(tgrContas).ColumnFontStyle(LocX + 2) = 1
                End If

                ' Each field starts hidden and is shown only when the classification marks it with
                ' inDados -1 or 1.
                tgrContas.ColumnVisible(LocX + 2) = False

                ' One query per field against TipoClassificacaoContabilCampo for the current
                ' classification and type.
                If Not supCreateRecordset("SELECT *" & vbCrLf & "FROM TipoClassificacaoContabilCampo" & vbCrLf &
                                            "WHERE cdTipoClassificacao = '" & DuplicaApostrofo(Trim(txtcdTipo.Text)) & "'" & vbCrLf &
                                            "    AND TipoClassificacaoContabilCampo.cdTipoIntegracao = " & Me.mskcdtipointegracao.Text & vbCrLf &
                                            "    AND  nrCampoObrigatorio = " & TabLotacao(LocX).nrCampoVariavel, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsClassificacao) Then
                    Exit Sub
                End If

                If rsClassificacao.EOF = False Then

                    If rsClassificacao("inDados").Value = -1 Or rsClassificacao("inDados").Value = 1 Then
                        tgrContas.ColumnVisible(LocX + 2) = True
                    Else
                        tgrContas.ColumnVisible(LocX + 2) = False
                    End If
                    rsClassificacao.Close()
                Else
                    tgrContas.ColumnVisible(LocX + 2) = False
                    rsClassificacao.Close()

                End If

            Next


            If supAmbienteDesktop() Then
                CObj(tgrContas).HeaderFontStyle = 1
            End If

            ' Adds the deduction column after the fields, under the same condition used for the
            ' column count.
            If glbParametro = "2" And (txtcdTipo.Text = "1" Or txtcdTipo.Text = "2") Then
                tgrContas.ColumnWidth(VB6ArrayMethods.UBound6(TabLotacao, 1) + 3) = 20
                tgrContas.Column(VB6ArrayMethods.UBound6(TabLotacao, 1) + 3).Header = "Deduzir Ret. do Saldo"
                If supAmbienteDesktop() Then
                    CObj(tgrContas).ColumnFontStyle(VB6ArrayMethods.UBound6(TabLotacao, 1) + 3) = 1
                End If
                tgrContas.ColumnVisible(VB6ArrayMethods.UBound6(TabLotacao, 1) + 3) = True
                tgrContas.ColumnVisible(VB6ArrayMethods.UBound6(TabLotacao, 1) + 3) = True
                tgrContas.VListColumn = VB6ArrayMethods.UBound6(TabLotacao, 1) + 3
                tgrContas.VListStyle = 17

                ' The deduction cell offers a list where Sim stores -1 and Não stores 0; Grava
                ' saves any numeric value found in that cell.
                tgrContas.VListData(1) = "-1"
                tgrContas.VListText(1) = "Sim"
                tgrContas.VListData(2) = "0"
                tgrContas.VListText(2) = "Não"
                tgrContas.ColumnStyle(LocX + 2) = 32
                tgrContas.Column(LocX + 2).HeaderAlign = 0
            End If

            ' The grid is enabled and shown once it is shaped; its rows are set by
            ' MoveValoresForm.
            tgrContas.Enabled = True
            tgrContas.Visible = True


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally

            ' Closes both recordsets if the loop left early.
            If Not (rsPrincipal Is Nothing) Then
                rsPrincipal.Close()
            End If
            If Not (rsClassificacao Is Nothing) Then
                rsClassificacao.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Builds the level list, fills TabColunas from the stored Variavel rows of the loaded key,
    ''' sets the row count, locks the header fields and loads the retention verba. It needs
    ''' TabLotacao from MoveParametrosBoletimForm.
    ''' </summary>
    Private Sub MoveValoresForm()
        Dim rsLocal As DAORecordset
        Dim rsVariavel As DAORecordset
        Dim rsFilial As DAORecordset
        Dim rsRetencao As DAORecordset
        Dim y As Short
        Dim x As Short
        Dim achou As Short
        Dim strSQL As String

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Comanda a leitura dos locais Contábeis
            If chkinTotalFilial.Value = CheckState.Checked Then
                ' Filial mode: every filial becomes a level, ordered by code.
                strSQL = "SELECT * FROM Filial ORDER BY cdFilial"
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsFilial) Then
                    Exit Sub

                End If

                ' Sized for the Geral row plus one row per filial: 3 filiais give ReDim(4), slot 1
                ' is Geral, slots 2 to 4 are filiais and slot 0 is not used.
                ReDim TabNivel(rsFilial.RecordCount + 1)
                ReDim TabDescNivel(rsFilial.RecordCount + 1)

                'Determina os valores gerais
                TabNivel(1) = "0"
                TabDescNivel(1) = "Geral"

                For x = 2 To VB6ArrayMethods.UBound6(TabNivel, 1)
                    ' Filial codes are stored as three digits: 7 becomes "007"; the filial name
                    ' goes into the description.
                    TabNivel(x) = VB6Methods.Format6(rsFilial("cdFilial").Value, "000", 0, 0)
                    TabDescNivel(x) = rsFilial("nmFilial").Value

                    rsFilial.MoveNext()
                Next

                rsFilial.Close()

            Else
                ' Local mode: only locais contábeis used by some lotação of the type's
                ' organograma, each once thanks to the GROUP BY.
                strSQL = "SELECT LocalContabil.cdLocalContabil, dsLocalContabil" & vbCrLf &
                            "FROM LocalContabil, Lotacao" & vbCrLf &
                            "WHERE cdOrganograma = " & LocCdOrganogramaContabil & vbCrLf &
                            "    AND Lotacao.cdLocalContabil = LocalContabil.cdLocalContabil" & vbCrLf &
                            "GROUP BY LocalContabil.cdLocalContabil,dsLocalContabil" & vbCrLf &
                            "ORDER BY LocalContabil.cdLocalContabil"

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsLocal) Then
                    Exit Sub
                End If

                If rsLocal.EOF = False Then
                    ' Moving to the last record and back makes RecordCount cover every row before
                    ' the arrays are sized.
                    rsLocal.MoveLast(0)
                    rsLocal.MoveFirst()

                    'Monta o vetor com os Locais Contabeis
                    ReDim TabNivel(rsLocal.RecordCount + 1)
                    ReDim TabDescNivel(rsLocal.RecordCount + 1)

                    'Determina os valores gerais
                    TabNivel(1) = "0"
                    TabDescNivel(1) = "Geral"

                    For x = 2 To VB6ArrayMethods.UBound6(TabNivel, 1)
                        TabNivel(x) = rsLocal("cdLocalContabil").Value
                        TabDescNivel(x) = rsLocal("DsLocalContabil").Value
                        rsLocal.MoveNext()

                    Next
                Else
                    ' With no local the grid still has its Geral row.
                    ReDim TabNivel(1)
                    ReDim TabDescNivel(1)

                    'Determina os valores gerais
                    TabNivel(1) = "0"
                    TabDescNivel(1) = "Geral"
                End If
            End If
            ' rsLocal is opened only in local mode, so it is only closed here in that mode.
            If chkinTotalFilial.Value = CheckState.Unchecked Then
                rsLocal.Close()
            End If

            'Realiza a leitura 
            ReDim TabColunas(VB6ArrayMethods.UBound6(TabNivel, 1), VB6ArrayMethods.UBound6(TabLotacao, 1) + 1)
            ' Rows match the level arrays, and columns are the fields plus the deduction flag. The
            ' query reads the loaded verba and classification, and cdLocalContabil is also exposed
            ' as VcdLotacao for the local-mode match below.
            strSQL = String.Format("SELECT Variavel{0}.cdLocalContabil as VcdLotacao, Variavel{1}.*
                    FROM Variavel{2}
                    WHERE CdVerba = {3} AND CdTipoClassificacao = '{4}'", mskcdtipointegracao.Text, mskcdtipointegracao.Text, mskcdtipointegracao.Text, mskCdVerbaContabil.Text, DuplicaApostrofo(txtcdTipo.Text))

            ' Same natureza filters as Grava and Exclui; a blank combo reads rows with both flags
            ' 0.
            If cboNaturezaConta.ListIndex = 1 Then
                strSQL = strSQL & " AND inDebito = -1"
            ElseIf cboNaturezaConta.ListIndex = 2 Then
                strSQL = strSQL & " AND inCredito = -1"
            Else
                strSQL = strSQL & " AND inDebito = 0"
                strSQL = strSQL & " AND inCredito = 0"
            End If

            If chkinTotalFilial.Value = CheckState.Checked Then
                strSQL = strSQL & " AND cdFilial <> 0"
            End If

            ' The indicator sequence is part of the key; blank reads sequence 0.
            strSQL = strSQL & String.Format(" AND nrSequenciaIndicadorContabil = {0}", Val(msknrSequenciaIndicador.Text))

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsVariavel) Then
                rsLocal.Close()
                Exit Sub
            End If

            For y = 1 To VB6ArrayMethods.UBound6(TabLotacao, 1)
                ' Every field's column must exist in the Variavel table; one missing column stops
                ' the load with an empty grid and Imprime disabled.
                If Not ProcuraCampoTabela("Variavel" & mskcdtipointegracao.Text, Mid(TabLotacao(y).dsIdentificacaoCampo, InStr(TabLotacao(y).dsIdentificacaoCampo, ".") + 1)) Then
                    supSMsgBox("O campo " & TabLotacao(y).dsLabelTela & " não está definido no cadastro", vbExclamation)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    rsVariavel.Close()
                    sbbButtonBar.Buttons.Item("Imprime").Enabled = False
                    tgrContas.Rows = 0
                    tgrContas.Refresh(0)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

            Next


            ' MoveLast before MoveFirst makes RecordCount complete for the loop bound.
            If rsVariavel.EOF = False Then
                rsVariavel.MoveLast(0)
                rsVariavel.MoveFirst()

                For y = 1 To rsVariavel.RecordCount
                    achou = 0
                    ' Finds the level of this row; the field LocX keeps the matching index for the
                    ' TabColunas writes below.
                    For LocX = 1 To VB6ArrayMethods.UBound6(TabNivel, 1)

                        If chkinTotalFilial.Value = CheckState.Checked Then
                            ' Filial mode compares the stored local code with the level divided by
                            ' 1000: level "007" matches 0.007, and Geral "0" matches 0.
                            If rsVariavel("cdLocalContabil").Value = (Val(TabNivel(LocX)) / 1000) Then
                                achou = 1
                                Exit For
                            End If

                        ElseIf rsVariavel("VCdLotacao").Value = TabNivel(LocX) Then
                            achou = 1
                            Exit For

                        End If

                    Next

                    ' A row whose level is not in the list, such as a local no longer used by a
                    ' lotação, is skipped.
                    If achou = 0 Then
                        GoTo Avanca
                    End If


                    'Normaliza os itens da linha
                    For x = 1 To VB6ArrayMethods.UBound6(TabLotacao, 1)
                        ' Null values become 0 for numeric fields and blank for the others.
                        If IsNull(rsVariavel(Mid(TabLotacao(x).dsIdentificacaoCampo, InStr(TabLotacao(x).dsIdentificacaoCampo, ".") + 1)).Value) Then
                            TabColunas(LocX, x) = If(TabLotacao(x).tpCampo = "N", 0, "")

                        Else
                            TabColunas(LocX, x) = rsVariavel(Mid(TabLotacao(x).dsIdentificacaoCampo, InStr(TabLotacao(x).dsIdentificacaoCampo, ".") + 1)).Value

                        End If

                        ' Any value "0" is shown as blank, except in a field labelled Unidade
                        ' Gestora or when the verba is 1013, so a null numeric field normally ends
                        ' blank.
                        If TabLotacao(x).dsLabelTela <> "Unidade Gestora" Then
                            If Val(mskCdVerbaContabil.Text) <> 1013 Then
                                If TabColunas(LocX, x) = "0" Then TabColunas(LocX, x) = ""
                            End If
                        End If

                    Next

                    ' The deduction flag goes to the column just past the fields.
                    TabColunas(LocX, VB6ArrayMethods.UBound6(TabLotacao, 1) + 1) = rsVariavel("inDeduzirRetificacaoD").Value

                    VB6Methods.DoEvents6()
Avanca:
                    rsVariavel.MoveNext()
                Next

                ' Exclui is only enabled when stored rows exist, and then only when
                ' supPermiteGravacao allows it.
                tgrContas.Rows = VB6ArrayMethods.UBound6(TabNivel, 1)
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteGravacao(FORM, False, False)
            End If

            rsVariavel.Close()

            ' The row count equals the last level index, so row N shows TabNivel(N), and Geral is
            ' row 1.
            tgrContas.Rows = VB6ArrayMethods.UBound6(TabNivel, 1)
            tgrContas.RowIndex = 1
            tgrContas.Refresh(0)

            ' Grava follows supPermiteGravacao, even when no rows were found.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(FORM, False, False)

            'Desabilita o tipo de Integração
            mskcdtipointegracao.Enabled = False

            'Desabilita a Verba Contábil
            mskCdVerbaContabil.Enabled = False
            cmdConsultaVerbaContabil.Enabled = False

            'Desabilita a sequencia de conta - tipo de Integração
            txtcdTipo.Enabled = False
            cmdConsultaTipo.Enabled = False

            'Desabilita o indicador
            msknrSequenciaIndicador.Enabled = False

            ' Reads the retention verba saved for this type, sequence and verba.
            strSQL = String.Format("SELECT *
                    FROM VerbaRetencao
                    WHERE cdTipoIntegracao = {0}
                        AND nrSequenciaIndicadorContabil = {1}
                        AND cdVerba = {2}", Val(mskcdtipointegracao.Text), Val(msknrSequenciaIndicador.Text), Val(mskCdVerbaContabil.Text))

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsRetencao) Then
                Exit Sub
            End If

            glbParametro = "0"
            If rsRetencao.EOF = False Then
                glbParametro = rsRetencao("cdVerbaRetencao").Value
            End If

            rsRetencao.Close()

            ' No retention row gives 0, and the description is looked up with the "A" option.
            mskCdVerbaRetencao.Text = Val(glbParametro)
            lbldsVerbaRetencao.Caption = Procuraverba(mskCdVerbaRetencao.Text, "A")

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            '   Posiciona o foco
            supVoltaCampo(mskCdVerbaRetencao)


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally

            ' Closes whichever recordsets are still open on every path.
            If Not rsLocal Is Nothing Then rsLocal.Close()
            If Not rsVariavel Is Nothing Then rsVariavel.Close()
            If Not rsFilial Is Nothing Then rsFilial.Close()
            If Not rsRetencao Is Nothing Then rsRetencao.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Validates the integration type and derives from it the classification length, organograma,
    ''' filial option and indicator used by the rest of the screen; the type field is locked once
    ''' accepted.
    ''' </summary>
    Public Sub mskcdtipointegracao_Leave()
        Try
            'Faz a validação do campo
            'Verifica o preenchimento do campo
            If supValidaCampo(mskcdtipointegracao) = False Then
                Exit Sub
            End If

            lbldsTipoIntegracao.Caption = BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", "")

            If Trim(lbldsTipoIntegracao.Caption) = "" Then
                supSMsgBox("Informe o Código do Tipo de Integração!", 48)
                supVoltaCampo(mskcdtipointegracao)
                Exit Sub

            End If

            ' Classification codes are limited to nrTamanhoClassificacao characters.
            txtcdTipo.MaxLength = CInt(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "nrTamanhoClassificacao", ""))

            'Determina o organograma contabil
            LocCdOrganogramaContabil = CShort(Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", "")))

            mskcdtipointegracao.Enabled = False

            ' The filial box is shown for any nonzero inTotalFilial.
            chkinTotalFilial.Visible = CBool(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "inTotalFilial", ""))

            ' A positive indicator shows the sequence field and its lookup button; zero hides
            ' both, and the sequence then stays blank and is saved as 0.
            LocCdIndicador = CShort(CDbl(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdIndicadorContabil", "")))
            If LocCdIndicador > 0 Then
                msknrSequenciaIndicador.Visible = True
                cmdConsultaIndicadorCad.Visible = True
            Else
                msknrSequenciaIndicador.Visible = False
                cmdConsultaIndicadorCad.Visible = False
            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the verba: it must be linked to process type 5. Zero or blank is accepted as the
    ''' Geral verba 0.
    ''' </summary>
    Public Sub mskCdVerbaContabil_Leave()
        'Variáveis para testar a verba
        Dim rsTmp As DAORecordset


        Try

            'Faz a validação do campo
            If (FORM.ActiveControl6 Is cmdConsultaVerbaContabil) = True Then
                ' The check is skipped while the lookup button takes focus, so a click on it does
                ' not raise a validation message first.
                Exit Sub
            End If

            'Verifica o preenchimento do campo
            If supValidaCampo(mskCdVerbaContabil) = False Then
                Exit Sub
            End If

            'Se Verba estiver zerado ou o campo estiver em branco, não faz mais nada
            If Val(mskCdVerbaContabil.Text) = 0 Or mskCdVerbaContabil.Text = "" Then
                ' Blank or zero becomes verba 0 with the description Geral, and no database check
                ' is made.
                mskCdVerbaContabil.Text = "0"
                lblDsVerbaContabil.Caption = "Geral"
                Exit Sub

            End If

            '   Obtém o parâmetro da Verba
            If Not supCreateRecordset("SELECT DsVerba" & vbCrLf &
                                "FROM Verba, VerbaTipoprocesso" & vbCrLf &
                                "WHERE Verba.CdVerba = " & mskCdVerbaContabil.Text & vbCrLf &
                                "    AND CdTipoProcesso = 5" & vbCrLf &
                                "    AND Verba.CdVerba = VerbaTipoProcesso.CdVerba",
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsTmp) Then
                Exit Sub
            End If

            '   Verifica se o registro existe
            If rsTmp.EOF = True Then
                ' An unknown verba clears the field and keeps focus on it.
                supSMsgBox("Verba Contábil Inexistente!", 48)
                mskCdVerbaContabil.Text = ""
                supVoltaCampo(mskCdVerbaContabil)
            Else
                lblDsVerbaContabil.Caption = rsTmp("dsVerba").Value
            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If Not rsTmp Is Nothing Then
                rsTmp.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Validates the retention verba against Verba only; zero leaves it blank and valid.
    ''' </summary>
    Public Sub mskCdVerbaRetencao_Leave()
        'Variáveis para testar a verba
        Dim rsTmp As DAORecordset


        Try

            'Verifica o preenchimento do campo
            If supValidaCampo(mskCdVerbaRetencao) = False Then
                Exit Sub
            End If

            ' The description is cleared first so an invalid or zero code never keeps the previous
            ' description.
            lbldsVerbaRetencao.Caption = ""

            '   Obtém o parâmetro da Verba
            If Val(mskCdVerbaRetencao.Text) = 0 Then
                ' Zero or blank means no retention, and Grava then deletes the retention row
                ' without inserting one.
                Exit Sub
            End If

            If Not supCreateRecordset(String.Format("SELECT DsVerba
                    FROM Verba
                    WHERE Verba.CdVerba = {0}", mskCdVerbaRetencao.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsTmp) Then
                Exit Sub
            End If

            '   Verifica se o registro existe
            If rsTmp.EOF Then
                supSMsgBox("Verba Inexistente!", 48)
                mskCdVerbaRetencao.Text = ""
                supVoltaCampo(mskCdVerbaRetencao)

            Else
                lbldsVerbaRetencao.Caption = rsTmp("dsVerba").Value
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If Not rsTmp Is Nothing Then
                rsTmp.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Validates a typed indicator sequence against the type's indicator; zero or blank is accepted
    ''' without a check.
    ''' </summary>
    Public Sub msknrSequenciaIndicador_Leave()

        Try

            ' Skipped while the lookup button takes focus.
            If (FORM.ActiveControl6 Is cmdConsultaIndicadorCad) = True Then
                Exit Sub
            End If

            'Faz a validação do campo
            If supValidaCampo(msknrSequenciaIndicador) = False Then
                Exit Sub
            End If

            ' A blank description means the sequence does not exist; the value stays and focus
            ' returns to the field.
            If Val(msknrSequenciaIndicador.Text) = 0 Then Exit Sub
            'Mostra a descrição da sequência do indicador
            lbldsSequenciaIndicador.Caption = BuscaSequenciaIndicador(LocCdIndicador, Val(msknrSequenciaIndicador.Text))
            If Trim(lbldsSequenciaIndicador.Caption) = "" Then
                supSMsgBox("Sequência Indicador Inexistente!", 48)
                supVoltaCampo(msknrSequenciaIndicador)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Reports whether a column exists in a table on the current platform; any platform not listed
    ''' returns False.
    ''' </summary>
    Private Function ProcuraCampoTabela(ByVal PnmTabela As String, ByVal pnmCampo As String) As Boolean
        Dim strNomeCampo As String
        Dim SQL As String

        ProcuraCampoTabela = False
        ' Errors are ignored here, so a missing table or field on Access leaves Err set and the
        ' function returns False.
        On Error Resume Next
        Select Case glbPlataforma
            Case ePlataforma.Access
                ' Access reads the field through the table definitions; the name is only read to
                ' trigger an error when the field is missing.
                strNomeCampo = glbDataBaseEmpresa.TableDefs(PnmTabela).Fields(pnmCampo).Name
                If Err.Number = 0 Then
                    ProcuraCampoTabela = True
                End If

            Case ePlataforma.SQLServer
                ' SQL Server: joins the system column and object catalogs by table name and column
                ' name.
                SQL = String.Format("SELECT syscolumns.name as name
                        FROM syscolumns, sysobjects
                        WHERE sysobjects.name = ""{0}""
                            AND syscolumns.name = ""{1}""
                            AND syscolumns.id = sysobjects.id", supDuplicaAspas(PnmTabela), supDuplicaAspas(pnmCampo))

                If Not supCreateRecordset(SQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma) Then
                    Exit Function
                End If
                ' The result is read from glbSnapShot, which supCreateRecordset fills when no
                ' recordset argument is passed.
                If glbSnapShot.EOF = False Then
                    ProcuraCampoTabela = True
                End If
                glbSnapShot.Close()

            Case ePlataforma.Oracle
                ' Oracle: compares upper-cased names against the user's column catalog.
                SQL = String.Format("SELECT column_name
                        FROM user_tab_columns
                        WHERE upper(Table_Name) = ""{0}""
                            AND upper(Column_Name) = ""{1}""", supDuplicaAspas(UCase(PnmTabela)), supDuplicaAspas(UCase(pnmCampo)))

                If Not supCreateRecordset(SQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma) Then
                    Exit Function
                End If
                If glbSnapShot.EOF = False Then
                    ProcuraCampoTabela = True
                End If
                glbSnapShot.Close()

        End Select

    End Function

    'Duplica os apóstrofos de um texto usado entre apóstrofos no comando SQL
    Private Shared Function DuplicaApostrofo(ByVal parTexto As String) As String
        ' Nothing is returned as Nothing; otherwise each apostrophe is doubled, so d'agua becomes
        ' d''agua for use inside a quoted SQL literal.
        If parTexto Is Nothing Then
            Return parTexto
        End If
        Return parTexto.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs on each cell move. It sets up the column being entered from its TabLotacao entry:
    ''' lookup button, type and size hints in the VList slots, date mask, length and scroll bar.
    ''' </summary>
    Public Sub tgrContas_CellChange()
        Try

            'Ajusta e seta colunas selecionadas para melhor entendimento
            supTGCellChange(tgrContas)

            ' Level codes take up to five digits.
            tgrContas.Column(1).Mask = "####0"

            '   Habilita o botão de consulta para as lotações
            If tgrContas.ColumnIndex = 1 Then
                tgrContas.Column(1).HelpButton = True
            End If

            ' The deduction column keeps the Sim/Não list set by MoveParametrosBoletimForm and is
            ' left alone.
            If tgrContas.ColumnIndex = VB6ArrayMethods.UBound6(TabLotacao, 1) + 3 Then Exit Sub

            If tgrContas.RowIndex = 0 Then Exit Sub

            'Se existirem apenas 2 colunas (cdLotação e Descrição)?
            If tgrContas.Columns = 2 Then Exit Sub

            'Se for coluna do grupo sai da rotina
            If tgrContas.ColumnIndex < 3 Then Exit Sub

            ' Grid column 3 maps to field 1.
            LocX = tgrContas.ColumnIndex - 2

            'Carrega a VListStyle com os dados da Coluna LocX
            tgrContas.VListColumn = tgrContas.ColumnIndex


            '   Configura o botão de Consulta
            tgrContas.Column(tgrContas.ColumnIndex).HelpButton = (TabLotacao(LocX).idConsistencia = "S")
            Select Case TabLotacao(LocX).tpCampo
                Case "N"
                    ' Type hint for numeric fields: size 10 with 2 decimals gives "N 7,2", since
                    ' 10 - (2 + 1) = 7 integer digits; without decimals it is just "N".
                    tgrContas.VListData(1) = If(TabLotacao(LocX).vlDecimaisCampo = 0, TabLotacao(LocX).tpCampo, TabLotacao(LocX).tpCampo & " " & CStr(TabLotacao(LocX).vlTamanhoCampo - (TabLotacao(LocX).vlDecimaisCampo + 1)) & "," & CStr(TabLotacao(LocX).vlDecimaisCampo))

                Case Else
                    tgrContas.VListData(1) = TabLotacao(LocX).tpCampo

            End Select

            Select Case TabLotacao(LocX).tpCampo
                Case "D"
                    tgrContas.Column(tgrContas.ColumnIndex).DataType = 2
                    tgrContas.Column(tgrContas.ColumnIndex).Mask = "DD/MM/YYYY"
                Case Else
                    tgrContas.Column(tgrContas.ColumnIndex).DataType = 0
                    tgrContas.Column(tgrContas.ColumnIndex).Mask = ""
            End Select
            ' The second slot carries "O" for mandatory fields and blank otherwise.
            tgrContas.VListData(2) = If(TabLotacao(LocX).idObrigatorio = "S", "O", "")
            tgrContas.Column(tgrContas.ColumnIndex).Length = TabLotacao(LocX).vlTamanhoCampo
            ' Fields longer than 35 characters get a scroll bar in the cell.
            tgrContas.Column(tgrContas.ColumnIndex).Scrollbar = If(TabLotacao(LocX).vlTamanhoCampo > 35, 2, 0)

            tgrContas.FirstVisibleColumn = 1
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Grid help button: in column 1 it opens the lotações of the row's local contábil; in a field
    ''' column with consistency "S" it opens the field's own table lookup or the indicator
    ''' sequences, and writes the choice into the cell.
    ''' </summary>
    Public Sub tgrContas_ButtonClick()
        Dim LocX As Short


        Try

            If tgrContas.ColumnIndex = 1 Then
                'Realiza a leitura das Lotações
                glbTituloConsulta = "Lotação"
                glbNomeTabela = "Lotacao"
                glbCampo = "[cdLotacao] [nmLotacao]"
                glbNomeColunas = "[Lotação] [Descrição]"
                glbTamanhoColunas = "30 30"
                glbRetorno = "cdLotacao"
                ' Filters by the type's organograma and the local contábil of the current row.
                glbSQL = String.Format("SELECT cdLotacao, nmLotacao
                        FROM Lotacao
                        WHERE cdOrganograma = {0}
                            AND Lotacao.cdLocalContabil = {1}
                        ORDER BY cdLotacao", Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", "")), TabNivel(tgrContas.RowIndex))

                If glbPlataforma = ePlataforma.Access Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
                End If

                supConsultaTabela("", Nothing)
                ' The lotação lookup only shows the list; nothing is written back to the level
                ' cell.
                Exit Sub
            End If

            LocX = tgrContas.ColumnIndex - 2

            ' Fields without consistency "S" get no lookup, but a stale glbItemSelect would still
            ' be written below.
            If TabLotacao(LocX).idConsistencia = "S" Then

                ' nrPosFicha 0 means the field uses its own code table through
                ' ConsultaTabelaDeCampo.
                If TabLotacao(LocX).nrPosFicha = 0 Then
                    Call ConsultaTabelaDeCampo(CStr(mskcdtipointegracao.Text), CStr(TabLotacao(LocX).nrCampoVariavel))
                Else

                    If glbPlataforma = ePlataforma.Access Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = CStr(glbDatabaseEmpresaODBC.Connect)
                    End If

                    'Determina a consulta
                    glbTituloConsulta = "Sequência Indicador Funcional"
                    glbNomeTabela = "IndicadorFuncionalSequencia"
                    glbCampo = "[nrSequencia] [dsSequencia]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "nrSequencia"
                    ' Mapped fields list the sequences of the indicator stored in nrPosFicha.
                    glbSQL = String.Format("SELECT *
                            FROM IndicadorFuncionalSequencia 
                            WHERE cdIndicador = {0}
                            ORDER BY dsSequencia", TabLotacao(LocX).nrPosFicha)
                    supConsultaTabela("", Nothing)
                End If
            End If

            ' The TAB keystroke commits the cell so tgrContas_CellValidate checks the chosen
            ' value, then the selection is cleared.
            If glbItemSelect <> "" Then
                tgrContas.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Skips hidden columns by moving right until a visible one is reached; with columns 3 and 4
    ''' hidden, entering 3 lands on 5.
    ''' </summary>
    Public Sub tgrContas_ColumnChange()

        Do
            On Error Resume Next

            ' Moving past the last column raises an error, which ends the loop because errors are
            ' resumed and Err is tested.
            If tgrContas.ColumnVisible(tgrContas.ColumnIndex) = False Then
                tgrContas.ColumnIndex += 1
            Else
                Exit Do

            End If

        Loop Until Err.Number > 0

    End Sub

    ''' <summary>
    ''' Feeds the virtual grid: column 1 is the level code, column 2 its description, and column N
    ''' above 2 is TabColunas(row, N - 2) trimmed.
    ''' </summary>
    Public Sub tgrContas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try

            Select Case Col
                Case 1
                    Value = TabNivel(Row)
                Case 2
                    Value = TabDescNivel(Row)

                Case Else
                    ' The deduction column, grid index fields + 3, reads TabColunas column fields
                    ' + 1.
                    Value = Trim(TabColunas(Row, Col - 2))

            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub tgrContas_Enter()

        Try

            supTGGotFocus(tgrContas)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Filters keystrokes: the level code column takes no typing, and numeric fields take digits
    ''' and backspace (8) only.
    ''' </summary>
    Public Sub tgrContas_KeyPress(ByRef KeyAscii As Short)

        Try
            If tgrContas.ColumnIndex = 1 Then
                KeyAscii = 0
                Exit Sub
            End If

            'Se o campo for numérico libera os números e o backspace
            If TabLotacao(tgrContas.ColumnIndex - 2).tpCampo = "N" Then
                ' Other keys are dropped by setting KeyAscii to 0. In column 2 the index is slot
                ' 0, whose empty type applies no filter.
                If Not (VB6Methods.IsNumeric6(VB6VariantMethods.Chr6(KeyAscii)) Or KeyAscii = 8) Then
                    KeyAscii = 0
                End If
            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Checks an edited cell and stores it in TabColunas. Codes are checked against their table,
    ''' dates must be valid, and text passes Converte_Texto. On the Geral row it offers to copy the
    ''' value to every level.
    ''' </summary>
    Public Sub tgrContas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        'Variável para validar o campo
        Dim strValor As String = ""
        Dim x As Short
        Dim Achou As Boolean
        Dim LocX As Short

        Try
            ' Local LocX shadows the shared field, so validation does not disturb loops using the
            ' field.
            LocX = tgrContas.ColumnIndex - 2

            If supValidaCampo(tgrContas) = False Then
                Exit Sub
            End If

            '   Grid
            If Col > 2 Then
                Achou = False

                'Se estiver na última coluna da tabela, replica para todas do nível a digitação da Deduzir Retificação
                If VB6ArrayMethods.UBound6(TabLotacao, 1) + 3 = Col Then
                    ' The deduction flag is stored only when the row already has some field value;
                    ' on an empty row the choice is dropped.
                    For x = 1 To VB6ArrayMethods.UBound6(TabLotacao, 1)
                        If Trim(TabColunas(Row, x)) <> "" Then
                            Achou = True

                        ElseIf VB6Methods.IsNumeric6(TabColunas(Row, x)) Then
                            If CDbl(TabColunas(Row, x)) <> 0 Then
                                Achou = True

                            End If
                        End If

                    Next

                    ' Deduction column: grid column fields + 3 is stored at fields + 1.
                    If Achou = True Then
                        TabColunas(Row, Col - 2) = Value

                    End If

                Else

                    ' Consistency fields must exist in their code table or, when mapped, among the
                    ' indicator's sequences.
                    If TabLotacao(LocX).idConsistencia = "S" Then

                        If TabLotacao(LocX).nrPosFicha = 0 Then
                            strValor = ProcuraVariavelTabelaCampo(CStr(mskcdtipointegracao.Text), CStr(TabLotacao(LocX).nrCampoVariavel), Value)

                        Else
                            'Pesquisar nas tabelas do padrão
                            strValor = BuscaSequenciaIndicador(TabLotacao(LocX).nrPosFicha, Val(Value))
                        End If

                        ' Blank or "0" skips the existence check, so a code can always be cleared.
                        If Not (Value = "0" Or Trim(Value) = "") Then
                            If strValor = "" Then
                                supSMsgBox("Código não cadastrado.", 48)
                                Cancel = True
                                Exit Sub
                            End If

                        End If
                    End If

                    ' Date fields must parse as a date, or the edit is cancelled.
                    If TabLotacao(LocX).tpCampo = "D" Then
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Data Inválida!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Text fields are stored through Converte_Texto; the other types are stored as
                    ' typed.
                    If TabLotacao(LocX).tpCampo = "A" Then
                        TabColunas(Row, Col - 2) = Converte_Texto(Value)
                    Else
                        TabColunas(Row, Col - 2) = Value
                    End If

                End If


                ' Row 1 is Geral. When confirmed, the value goes through Converte_Texto into every
                ' level row, including rows of numeric or date fields.
                If Row = 1 And VB6ArrayMethods.UBound6(TabColunas, 1) > 1 Then
                    If supFMsgBox("Copia para Todas os Níveis?", vbYesNo + vbQuestion, 0) = vbYes Then
                        For x = 1 To VB6ArrayMethods.UBound6(TabColunas, 1)
                            TabColunas(x, Col - 2) = Converte_Texto(Value)
                        Next
                    End If

                End If

                'Realiza a carga da linha
                tgrContas.Refresh(0)


            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try


    End Sub

    ''' <summary>
    ''' Validates the classification, forces it to upper case, and checks whether this verba,
    ''' classification and sequence already have stored rows, to preset the natureza and enable
    ''' Copia.
    ''' </summary>
    Public Sub txtcdTipo_Leave()

        Dim rsTmp As DAORecordset
        Dim SQL As String


        Try
            '   Evita execução ao clicar no botão
            If FORM.ActiveControl6 Is cmdConsultaTipo Then Exit Sub

            'Faz a validação do campo
            If supValidaCampo(txtcdTipo) = False Then
                Exit Sub
            End If

            'Verifica o preenchimento do campo
            If supCampoPreenchido(txtcdTipo) = False Then
                Exit Sub
            End If

            lbldsClassificacao.Caption = LeituraClassificacaoContabil(mskcdtipointegracao.Text, txtcdTipo.Text)

            If lbldsClassificacao.Caption = "" Then
                supSMsgBox("Sequência da Conta inexistente!", 48)
                txtcdTipo.Text = ""
                supVoltaCampo(txtcdTipo)
                Exit Sub
            End If

            ' Upper-cased after the description check, so the lookup above used the text as typed.
            txtcdTipo.Text = UCase(txtcdTipo.Text)

            ' TOP 1 is enough because only the natureza flags of one stored row are read.
            SQL = String.Format("SELECT TOP 1 Variavel{0}.cdLocalContabil AS VcdLotacao, Variavel{1}.*
                    FROM Variavel{2}
                    WHERE CdVerba = {3} AND CdTipoClassificacao = '{4}'", mskcdtipointegracao.Text, mskcdtipointegracao.Text, mskcdtipointegracao.Text, mskCdVerbaContabil.Text, DuplicaApostrofo(txtcdTipo.Text))

            If chkinTotalFilial.Value = CheckState.Checked Then
                SQL = SQL & " AND cdFilial <> 0"
            End If

            SQL = SQL & String.Format(" AND nrSequenciaIndicadorContabil = {0}", Val(msknrSequenciaIndicador.Text))
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo_Leitura, glbPlataforma, rsTmp) Then
                Exit Sub
            End If

            'Define a natureza da conta já cadastrada
            If rsTmp.EOF = False Then
                ' A stored debit row selects Débito; any other stored row, one with both flags 0
                ' included, selects Crédito.
                If CBool(rsTmp("inDebito").Value) Then
                    cboNaturezaConta.ListIndex = 1
                Else
                    cboNaturezaConta.ListIndex = 2
                End If

                sbbButtonBar.Buttons.Item("Copia").Enabled = True

                'Envia um TAB para fazer a leitura do campo
                SendKeys("{TAB}", False)
                ' Two TAB keystrokes move focus on by two controls in tab order.
                SendKeys("{TAB}", False)
            Else
                ' With no stored row Copia stays disabled, since there is nothing to copy.
                sbbButtonBar.Buttons.Item("Copia").Enabled = False

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If Not rsTmp Is Nothing Then
                rsTmp.Close()
            End If
        End Try
    End Sub

End Class
