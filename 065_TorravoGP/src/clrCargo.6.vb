' Part of a controller for cargos (job positions) and their functions. It prints two reports,
' loads one cargo and its functions into the form, reads the promotion cargo and the installation
' setting, clears the form, and picks a trigger object by the company's state. Each report builds
' SQL from the form's filter and order options, opens a forward-only recordset, sets up the
' report, writes fixed-width lines, and then hands the recordset to a Fim routine. That routine
' closes it and restores the buttons, panels and focus. The fields locFuncoes and locFuncoesAnt
' are shared arrays whose data rows start at index 1, so the grid's row count equals the upper
' bound.
Imports GP.Calculo
Imports GARMETIX.GP.Utils
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.clsATBanco
Imports SULibrary.modSUTELAS
Imports GARMETIX.eSocial.Model
Imports SUControls
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.eSocialFila.FilaEventos


Partial Public Class clrCargo
    Inherits SUControlador
    ''
    ''-------------------------------------------------------------- ImprimeCargoFuncao
    ''
    Private Sub ImprimeCargoFuncao()
        '
        Dim Snp As DAORecordset
        Dim Sql As String
        Dim txtOrdem As String
        Dim sbLinha As String
        Dim LocLinha As String
        ' Holds the code of the last cargo whose header was handled. The LEFT JOIN repeats the
        ' cargo columns once per function row, so a change in this value marks the start of a new
        ' cargo group.
        Dim locCdCargoAux As Short
        '
        '-- Monta o SQL para a impressão dos dados
        Sql = "SELECT cargo.*" & vbCrLf &
            "                         ,CargoFuncao.*" & vbCrLf &
            "                         ,(" & vbCrLf &
            "                             SELECT COUNT(cdCargo) " & vbCrLf &
            "                               FROM funcionario " & vbCrLf &
            "                              WHERE Funcionario.cdCargo = Cargo.cdCargo" & vbCrLf &
            "                          ) AS totalcargo" & vbCrLf &
            "                         ,(" & vbCrLf &
            "                             SELECT COUNT(cdFuncaoCargo) " & vbCrLf &
            "                               FROM funcionario " & vbCrLf &
            "                              WHERE Funcionario.cdFuncaoCargo = CargoFuncao.cdFuncao" & vbCrLf &
            "                          ) AS totalfuncao" & vbCrLf &
            "                         ,(" & vbCrLf &
            "                             SELECT dsTipoCargo " & vbCrLf &
            "                               FROM TipoCargo " & vbCrLf &
            "                              WHERE TipoCargo.cdTipoCargo = Cargo.TpCargo" & vbCrLf &
            "                          ) AS dsTipo" & vbCrLf &
            "                    FROM cargo" & vbCrLf &
            "                    LEFT JOIN CargoFuncao ON cargo.cdcargo = CargoFuncao.cdCargo"
        ' When checked, only cargos with no deactivation date are listed. The WHERE comes after
        ' the join, so it filters on the cargo columns.
        If chkCargoDesativado.Value Then
            Sql = Sql & " WHERE Cargo.dtDesativacao IS NULL"
        End If
        ' If neither option is set, txtOrdem stays empty and no ORDER BY is added. The grouping
        ' below relies on the rows of one cargo arriving next to each other.
        If OptNumerica.Value Then
            txtOrdem = "Ordem Numérica"
            Sql = Sql & " ORDER BY Cargo.cdCargo"
        ElseIf OptAlfabetica.Value Then
            txtOrdem = "Ordem Alfabética"
            Sql = Sql & " ORDER BY Cargo.dsCargo"
        End If
        '
        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSQLFORWARDONLY, glbPlataforma, Snp) Then Exit Sub
        '-- Verifica se a tabela de CARGO está vazia
        If Snp.EOF Then
            ' An empty result ends here, before the hourglass is shown or the report is set up, so
            ' only the recordset needs closing.
            supSMsgBox("Tabela vazia.", vbExclamation)
            Snp.Close()
            Exit Sub
        End If
        '
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        '
        '-- Inicializacao do Relatorio
        If Not supInicializaRelatorio(208, "<@" & glbNomeEmpresa & "@>" & "<@Cargos / Funções - " & txtOrdem & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Cargo  Descrição                       Func. Cargo    Tipo Cargo@>", Nothing) Then
            ' If report setup fails, the shared Fim routine still closes the recordset and
            ' restores the screen.
            FimRelatorioCargoFuncao(Snp)
            Exit Sub
        End If
        '
        LocLinha = Space(132)
        '
        locCdCargoAux = 0
        '
        Do While Not Snp.EOF
            ' Cancelling stops reading rows, but the report is still finalized and the screen
            ' restored after the loop.
            If glbRelatorioCancelado Then Exit Do
            ' After a page break, the function sub-header and a dashed rule are printed again at
            ' the top of the new page.
            If glbSaltouPagina Then
                supMontaLinha(LocLinha, "Função Descrição                      Func. Função", 60, "E", 40)
                supImprimeLinha(LocLinha, "")
                supImprimeLinha(String6(132, "-"), "")
            End If
            '
            locCdCargo = Snp![cdCargo].Value
            '
            If locCdCargoAux <> locCdCargo Then
                ' A cargo row with a null cdFuncao has no functions (from the LEFT JOIN). The
                ' blank separator line is printed only when a function list will follow.
                If Not IsNull(Snp![cdFuncao].Value) Then
                    sbLinha = " "
                    supImprimeLinha(sbLinha, "")
                    If glbSaltouPagina Then
                        supMontaLinha(LocLinha, "Função Descrição", 20, "E", 40)
                        supImprimeLinha(LocLinha, "")
                        supImprimeLinha(String6(132, "-"), "")
                    End If
                End If

                ' The cargo header is filled by width and starting column: code 5 at 1,
                ' description 30 at 8, employee count 6 at 45, type code 5 at 54, type description
                ' 30 at 60.
                supMontaLinha(LocLinha, locCdCargo, 5, "D", 1)
                supMontaLinha(LocLinha, Snp![dsCargo].Value, 30, "E", 8)
                supMontaLinha(LocLinha, Snp!TotalCargo.Value, 6, "D", 45)
                supMontaLinha(LocLinha, Snp![tpCargo].Value, 5, "D", 54)
                supMontaLinha(LocLinha, Snp![dsTipo].Value, 30, "E", 60)
                supMontaLinha(LocLinha, Snp![dsTipo].Value, 3, "D", 93)
                locCdCargoAux = locCdCargo
                ' With chkEmUso set, a cargo with no employees is skipped along with its function
                ' row. Resetting locCdCargoAux to 0 makes the next row of the same cargo look new,
                ' so it is skipped too. Example: cargo 7 with TotalCargo 0 and three functions
                ' gives three skipped rows.
                If chkEmUso.Value Then
                    If Snp!TotalCargo.Value = 0 Then
                        locCdCargoAux = 0
                        GoTo Proximo
                    End If
                End If
                ' The header is printed only after the in-use check, so an unused cargo never
                ' leaves a partial header.
                supImprimeLinha(LocLinha, "")
                If glbSaltouPagina Then
                    supMontaLinha(LocLinha, "Função Descrição", 20, "E", 40)
                    supImprimeLinha(LocLinha, "")
                    supImprimeLinha(String6(132, "-"), "")
                End If
            End If

            ' A function line is built only when the joined row actually has a function.
            If Not IsNull(Snp![cdFuncao].Value) Then
                supMontaLinha(LocLinha, Snp![cdFuncao].Value, 6, "E", 40)
                supMontaLinha(LocLinha, Snp![dsFuncao].Value, 30, "E", 47)
                supMontaLinha(LocLinha, Snp!TotalFuncao.Value, 6, "D", 84)
                ' Without the in-use filter every function prints. With it, only functions that
                ' have employees print. A filled but unprinted line is discarded at Proximo.
                If chkEmUso.Value = 0 OrElse Snp!TotalFuncao.Value <> 0 Then
                    supImprimeLinha(LocLinha, "")
                    If glbSaltouPagina Then
                        supMontaLinha(LocLinha, "Função Descrição                      Func. na Função", 60, "E", 40)
                        supImprimeLinha(LocLinha, "")
                        supImprimeLinha(String6(132, "-"), "")
                    End If
                End If
            End If

        Proximo:
            ' The buffer is reset to 132 spaces so fields from one record never carry into the
            ' next line.
            LocLinha = Space(132)
            Snp.MoveNext()
        Loop
        '
        supFinalizaRelatorio(Nothing)
        '
        FimRelatorioCargoFuncao(Snp)
        '
    End Sub
    ''
    ''----------------------------------------------------------- FimRelatorioCargoFuncao
    ''
    Private Sub FimRelatorioCargoFuncao(ByVal snpRelatorio As DAORecordset)
        '
        snpRelatorio.Close()
        ' Toggling the print frame and tabs switches the screen back from print mode to the edit
        ' view.
        Screen6.MousePointer = MousePointerConstants.vbDefault
        '
        sbbButtonBar.Buttons("Imprime").Enabled = True
        fraImpressao.Visible = Not fraImpressao.Visible
        picTabs.Visible = Not picTabs.Visible
        '
        If mskCdCargo.Enabled Then
            ' If the code field is still enabled, no cargo is loaded, so focus simply returns to
            ' it. Otherwise the Exclui and Grava buttons are recomputed from permissions.
            supVoltaCampo(mskCdCargo)
        Else
            ' Delete is re-enabled only when locHabilitaExclui allows it and the permission check
            ' passes.
            If locHabilitaExclui = True Then
                sbbButtonBar.Buttons("Exclui").Enabled =
                    supPermiteExclusao(Me.Form, False, False)
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            sbbButtonBar.Buttons("Grava").Enabled =
                supPermiteGravacao(Me.Form, False, False)
            supVoltaCampo(txtNmCargo)
        End If
        '
    End Sub
    ''
    ''-------------------------------------------------------------- ImprimeFuncaoCargo
    ''
    Private Sub ImprimeFuncaoCargo()
        '
        Dim txtOrdem As String
        Dim Sql As String
        Dim LocLinha As String
        Dim Snp As DAORecordset
        '
        '-- Monta o SQL para a impressão dos dados
        Sql = "SELECT * " & vbCrLf &
            "                        FROM CargoFuncao, Cargo " & vbCrLf &
            "                       WHERE CargoFuncao.cdCargo = Cargo.cdCargo "
        ' The inner join already drops cargos without functions. This extra condition also drops
        ' deactivated cargos.
        If chkCargoDesativado.Value Then
            Sql = Sql & " AND Cargo.dtDesativacao IS NULL"
        End If
        If OptNumerica.Value Then
            Sql = Sql & " ORDER BY CargoFuncao.cdFuncao"
        ElseIf OptAlfabetica.Value Then
            Sql = Sql & " ORDER BY CargoFuncao.dsFuncao"
        End If
        '
        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSQLFORWARDONLY, glbPlataforma, Snp) Then Exit Sub
        '
        '-- Verifica se a tabela de CARGOFUNCAO está vazia
        If Snp.EOF Then
            supSMsgBox("Tabela vazia.", vbExclamation)
            Snp.Close()
            Exit Sub
        End If
        ' The title text is chosen only after the empty check, since an empty result never reaches
        ' the report.
        If OptNumerica.Value Then
            txtOrdem = "Ordem Numérica"
        ElseIf OptAlfabetica.Value Then
            txtOrdem = "Ordem Alfabética"
        End If
        '
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        '
        '-- Inicializacao do Relatorio
        If Not supInicializaRelatorio(208, "<@" & glbNomeEmpresa & "@>" & "<@Funções de Cargo - " & txtOrdem & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Função Descrição                       Cargo  Descrição@>", Nothing) Then
            ' Same early exit as the other report: FimRelatorioFuncao closes the recordset and
            ' restores the screen.
            FimRelatorioFuncao(Snp)
            Exit Sub
        End If
        '
        LocLinha = Space(132)
        '
        Do While Not Snp.EOF
            ' A cancel stops reading, but finalization still runs after the loop.
            If glbRelatorioCancelado Then Exit Do
            '
            locCdCargo = Snp![cdCargo].Value
            '
            supMontaLinha(LocLinha, Snp![cdFuncao].Value, 6, "E", 1)
            supMontaLinha(LocLinha, Snp![dsFuncao].Value, 30, "E", 8)
            supMontaLinha(LocLinha, locCdCargo, 5, "D", 40)
            supMontaLinha(LocLinha, Snp![dsCargo].Value, 30, "E", 47)
            supImprimeLinha(LocLinha, "")
            '
            Snp.MoveNext()
        Loop
        '
        supFinalizaRelatorio(Nothing)
        '
        FimRelatorioFuncao(Snp)
        '
    End Sub
    ''
    ''---------------------------------------------------------------- FimRelatorioFuncao
    ''
    Private Sub FimRelatorioFuncao(ByVal snpRelatorio As DAORecordset)
        '
        snpRelatorio.Close()
        ' Mirrors FimRelatorioCargoFuncao: it restores the cursor, re-enables Imprime and toggles
        ' the panels back.
        Screen6.MousePointer = MousePointerConstants.vbDefault
        '
        sbbButtonBar.Buttons("Imprime").Enabled = True
        fraImpressao.Visible = Not fraImpressao.Visible
        picTabs.Visible = Not picTabs.Visible
        '
        If mskCdCargo.Enabled Then
            supVoltaCampo(mskCdCargo)
        Else
            If locHabilitaExclui = True Then
                sbbButtonBar.Buttons("Exclui").Enabled =
                    supPermiteExclusao(Me.Form, False, False)
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            sbbButtonBar.Buttons("Grava").Enabled =
                supPermiteGravacao(Me.Form, False, False)
            supVoltaCampo(txtNmCargo)
        End If
        '
    End Sub
    ''
    ''-------------------------------------------------------------- IncluiNovaLinhaFuncoes
    ''
    ''-- Responsavel pelo incremento de uma linha vazia no grid
    ''
    Private Sub IncluiNovaLinhaFuncoes()

        ' Adds one blank element. Because index 0 holds no data, the new upper bound is also the
        ' row count. After ReDim locFuncoes(0), for example, the bound becomes 1 and the grid
        ' shows one empty row.
        ReDim Preserve locFuncoes(UBound6(locFuncoes, 1) + 1)
        trgFuncoes.Rows = UBound6(locFuncoes, 1)
        trgFuncoes.Refresh(0)
        ' locFuncoesAnt grows by the same amount, keeping both arrays the same length.
        ReDim Preserve locFuncoesAnt(UBound6(locFuncoesAnt, 1) + 1)

    End Sub
    ''
    ''------------------------------------------------------------------ leitura
    ''
    Private Sub Leitura()
        ''
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The code comes from Val, so empty or non-numeric text gives cargo 0. The result goes
        ' into the shared SnpCargo field, which this routine does not close.
        If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf &
                              "                         FROM Cargo  " & vbCrLf &
                              "                        WHERE cdCargo = {0}", Val(mskCdCargo.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSQLFORWARDONLY, glbPlataforma, SnpCargo) Then Exit Sub

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        ' The code field is locked after any read, whether found or not, so an unknown code is
        ' then edited as a new cargo.
        mskCdCargo.Enabled = False
        cmdAtoLegal.Enabled = True

        If Not SnpCargo.EOF Then
            If Not IsNullOrEmpty(SnpCargo!acumCargo.Value) Then
                glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboAcumulacaoCargo, SnpCargo!acumCargo.Value)
            End If
            If Not IsNullOrEmpty(SnpCargo!dedicExcl.Value) Then
                glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboCargoDedicacaoExclusiva, SnpCargo!dedicExcl.Value)
            End If
            If Not IsNullOrEmpty(SnpCargo!contagemEsp.Value) Then
                glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboContagemTempoEspecial, SnpCargo!contagemEsp.Value)
            End If

            glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboAcumulacaoCargo, SnpCargo!acumCargo.Value)
            glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboCargoDedicacaoExclusiva, SnpCargo!dedicExcl.Value)
            glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboContagemTempoEspecial, SnpCargo!contagemEsp.Value)
            glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboTpProvimento, SnpCargo!CdTpProvimento.Value)

            ' Called only when the cargo exists, after the eSocial combos have been set from its
            ' columns.
            TestaCargoLido()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

            supVoltaCampo(txtNmCargo)
        Else
            ' For a code not yet on file, the function arrays start with a single blank row so
            ' functions can be typed in.
            ReDim locFuncoes(0)
            ReDim locFuncoesAnt(0)
            IncluiNovaLinhaFuncoes()
            trgFuncoes.Refresh(0)
        End If
        ''
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ''
    End Sub
    ''
    ''-------------------------------------------------------------- LeituraCargoFuncao
    ''
    ''-- Responsavel pelo posicionamento do registro baseado no conteudo digitado
    ''
    Private Sub LeituraCargoFuncao()

        ' The shared snpWork field receives every function of the cargo typed in mskCdCargo.
        If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf &
                              "                         FROM CargoFuncao " & vbCrLf &
                              "                        WHERE cdCargo = {0}", Val(mskCdCargo.Text)), 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSQLFORWARDONLY, glbPlataforma, snpWork) Then Exit Sub

        ' Both arrays restart at bound 0, and each function read below is appended at the next
        ' index.
        ReDim locFuncoes(0)
        ReDim locFuncoesAnt(0)
        If Not snpWork.EOF() Then


            Do While Not snpWork.EOF()
                ReDim Preserve locFuncoes(UBound6(locFuncoes, 1) + 1)
                ReDim Preserve locFuncoesAnt(UBound6(locFuncoesAnt, 1) + 1)
                ' Code and description go into both arrays. locFuncoesAnt keeps only those two
                ' values as they were read.
                locFuncoes(UBound6(locFuncoes, 1)).campo1 = snpWork!cdFuncao.Value
                locFuncoes(UBound6(locFuncoes, 1)).campo2 = snpWork!dsFuncao.Value
                locFuncoesAnt(UBound6(locFuncoesAnt, 1)).campo1 = snpWork!cdFuncao.Value
                locFuncoesAnt(UBound6(locFuncoesAnt, 1)).campo2 = snpWork!dsFuncao.Value
                ' Null columns become empty strings, so the grid cells never hold a null.
                locFuncoes(UBound6(locFuncoes, 1)).campo3 = If(IsNull(snpWork!CdGrupoCboFuncao.Value), "", snpWork!CdGrupoCboFuncao.Value)
                locFuncoes(UBound6(locFuncoes, 1)).campo4 = If(IsNull(snpWork!CdCboFuncao.Value), "", snpWork!CdCboFuncao.Value)
                locFuncoes(UBound6(locFuncoes, 1)).campo5 = If(IsNull(snpWork!dtDesativacao.Value), "", snpWork!dtDesativacao.Value)
                ' campo6 records whether any employee uses this function, as "S" or "N".
                If BuscaFuncionarioFuncao(snpWork!cdFuncao.Value) Then
                    locFuncoes(UBound6(locFuncoes, 1)).campo6 = "S"
                Else
                    locFuncoes(UBound6(locFuncoes, 1)).campo6 = "N"
                End If
                locFuncoes(UBound6(locFuncoes, 1)).campo7 = If(IsNull(snpWork!cdGrupoCboFuncao94.Value), "", snpWork!cdGrupoCboFuncao94.Value)
                locFuncoes(UBound6(locFuncoes, 1)).campo8 = If(IsNull(snpWork!cdCboFuncao94.Value), "", snpWork!cdCboFuncao94.Value)
                locFuncoes(UBound6(locFuncoes, 1)).campo9 = If(IsNull(snpWork!ID.Value), "", snpWork!ID.Value)
                snpWork.MoveNext()
            Loop
        Else
            ' A cargo with no functions still gets one blank row to edit.
            IncluiNovaLinhaFuncoes()

        End If
        snpWork.Close()

        ' The row count is set from the array bound: three functions give a bound of 3 and three
        ' rows.
        PintaGridFuncao()
        trgFuncoes.Rows = UBound6(locFuncoes, 1)
        trgFuncoes.Refresh(0)
        '
    End Sub
    ''
    ''----------------------------------------------------------- LeituraCargoPromocao
    ''
    Private Sub LeituraCargoPromocao()
        Dim snp As DAORecordset
        ' Looks up the cargo typed in the promotion field. If it is not found, the description and
        ' locCargoPromocao keep their previous values.
        If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf &
                              "                         FROM Cargo " & vbCrLf &
                              "                        WHERE CdCargo = {0}", Val(mskcdCargoPromocao.Text)), 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.eSQLFORWARDONLY, glbPlataforma, snp) Then Exit Sub

        If Not snp.EOF Then
            mskcdCargoPromocao.Description = snp!dsCargo.Value
            ' Stores the promotion cargo that is configured on the cargo chosen as the promotion
            ' target.
            locCargoPromocao = snp!cdCargoPromocao.Value
        End If
        snp.Close()

    End Sub
    ''
    ''---------------------------------------------------------- LeituraInstalacaoGeral
    ''
    Private Sub LeituraInstalacaoGeral()
        ' The table name alone is passed as the source text for the recordset.
        glbSQL = "InstalacaoGeral"
        Dim snpWork As DAORecordset
        If Not supCreateRecordset(glbSQL,
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                SULibrary.TipoRecordset.eSQLFORWARDONLY, glbPlataforma, snpWork) Then
            Exit Sub
        End If
        ' Defaults to installed, then switches to false when no row exists or InUsoCargosSalarios
        ' is a blank or "N". If opening fails, locInstalado keeps its earlier value.
        locInstalado = True
        If snpWork.RecordCount > 0 Then
            If (snpWork!InUsoCargosSalarios.Value = " " Or snpWork!InUsoCargosSalarios.Value = "N") Then
                locInstalado = False
            End If
        Else
            locInstalado = False
        End If
        snpWork.Close()
    End Sub
    ''
    ''---------------------------------------------------------------- Limpa_form
    ''
    Private Sub Limpa_form()
        '
        Try
            ' The function data is reloaded before either branch runs.
            CarregaFuncao()
            ' In print mode only the ordering option is reset, and the cargo fields are left as
            ' they are.
            If fraImpressao.Visible Then
                OptNumerica.Value = True
            Else
                mskCdCargo.Text = ""
                txtDsCargo.Text = ""
                txtNmCargo.Text = ""
                mskcdTipoCargo.Clear()
                mskCdGrupoCboCargo.Clear()
                mskCdCboCargo.Clear()
                txtCdGrupoCboCargo94.Text = ""
                mskCdCboCargo94.Text = ""
                mskcdSequenciaFaixa.Text = ""
                txtnrLeiCargo.Text = ""
                mskNrLei_eSocial.Text = ""
                cmdAtoLegalESocial.Enabled = False
                mskdtLeiCargo.Text = ""
                mskdtDesativacao.Text = ""
                ' Clears the copy of the deactivation date held with the loaded cargo, so it does
                ' not carry into the next one.
                locGuardaDtDesativacao = ""
                mskqtVagas.Text = ""
                mskqtVagasOcupadas.Text = ""
                txtSigla.Text = ""
                mskcdCargoGrupo.Clear()
                mskCdCargo.Enabled = True
                mskcdCargoPromocao.Clear()
                mskcdEstruturaSalarial.Clear()
                mskcdGrupoFaixaSalarial.Text = ""
                mskcdSequenciaFaixa.Text = ""
                mskNroMeses.Text = ""
                mskcdSequenciaFaixa.Enabled = False
                mskNroMeses.Enabled = False
                mskcdEstruturaSalarial.Enabled = False
                mskcdGrupoFaixaSalarial.Enabled = False
                LocDsCargo = ""
                ' The months field ends as "0" rather than empty after the clear.
                mskNroMeses.Text = "0"
                msknrCargaHoraria.Text = ""
                cboTpProvimento.ListIndex = -1

                ' Both function arrays go back to bound 0 and the grid to zero rows, and focus
                ' returns to the code field.
                ReDim locFuncoes(0)
                ReDim locFuncoesAnt(0)
                trgFuncoes.Rows = 0
                trgFuncoes.Clear()
                trgFuncoes.Refresh(0)
                supVoltaCampo(mskCdCargo)
            End If
            '
            ' Quando alterar essa regra também alterar no método Inclui do clrCargoInclui
            Me.locFactoryTriggerTCE.LimparForm()

        Catch ex As Exception
            ' Any error during clearing is passed to the shared handler instead of stopping the
            ' form.
            supTrataErro(Err, Nothing)
        End Try
        '
    End Sub

    Private Function FactoryTriggerCargo() As clsTriggerCargo
        ' Companies in state SC get the FENRETEC trigger. Every other state gets
        ' clsTriggerCargoFazerNada.
        If modGPLIB.RetornaSiglaUFEmpresa() = "SC" Then
            Return New clsTriggerCargoFENRETEC()
        Else

            Return New clsTriggerCargoFazerNada()
        End If
    End Function

End Class
