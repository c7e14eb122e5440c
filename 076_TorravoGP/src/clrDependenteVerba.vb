' Maintains the pay items ("verbas") linked to one dependent of one employee contract, and prints
' a report of dependents by verba. The user picks the employee through SelecaoFuncionario and then
' a dependent; CarregaGridRegistros fills the grid from DependenteVerba and keeps a snapshot in
' glfVerbaAnt. Leave handlers validate the entry panel, and MostraDadosNoGrid appends or
' overwrites a grid row, with glfAlterou and glfRow marking a row opened by double-click. Grava
' deletes and reinserts the dependent's rows in one transaction and logs differences against the
' snapshot; Exclui and Copia also run as transactions. Imprime walks the report query against a
' lotação recordset, using glfTabNiveis and the break routines for level and cargo totals.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports GP.Comum
Imports GP.Dominio
Imports GP.DAO

''' <summary>
''' Controller for the form passed to the constructor. It reads and writes the control fields
''' declared at the end of the class, and it shares most lookup and report parameters with the
''' helper library through glb globals.
''' </summary>
Public Class clrDependenteVerba
    Inherits SUControlador

    ''' <summary>
    ''' Report filters filled by frmSeleciona in Imprime. The break routines read its level,
    ''' page-jump and cargo options while printing.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' glfCdpessoaDEP is the cdPessoa of the dependent's own Pessoa row, set by
    ''' CarregaGridRegistros and used by Grava's mandatory-field check. glfCdAtivo is reset to 0 on
    ''' load and on clear.
    ''' </summary>
    Private glfCdpessoaDEP As Double, glfCdAtivo As Double
    Private glfGravouDependente As Short
    ''' <summary>
    ''' glfAlterou is True while a double-clicked grid row is being edited in the panel. glfInclui
    ''' is True when the typed dependent code was not found. glfRow holds the grid index under edit,
    ''' which the duplicate-verba check skips.
    ''' </summary>
    Private glfAlterou As Short, glfInclui As Short, glfRow As Short
    ''' <summary>
    ''' glfDescricaoLog is scratch text for audit entries. glfNomeTabela is the name of the
    ''' temporary Pessoa copy that Imprime creates and ExcluiTabelaTemp drops.
    ''' </summary>
    Private glfDescricaoLog As String = "", glfNomeTabela As String = ""

    ''' <summary>
    ''' Wraps grdRegistros. Its Dados dataset is the in-memory list of verbas for the current
    ''' dependent, and Grava and Imprime read from it rather than from the screen grid.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' glfMascara formats lotação codes for printed level names. glfTamanhoMascara is the number of
    ''' leading characters of cdLotacao that identify a break level; 0 means no level breaks.
    ''' </summary>
    Private glfMascara As String = "", glfTamanhoMascara As Short
    ''' <summary>
    ''' Reference date for the report; printed ages and the age-limit filter use its year and month.
    ''' </summary>
    Private glfDtRef As String = ""
    ''' <summary>
    ''' glfIndNivel is the deepest active slot in glfTabNiveis. glfImprimeCabecalho asks for lotação
    ''' headings before the next detail line. glfCdCargoAnterior is the last cargo seen, for cargo
    ''' breaks.
    ''' </summary>
    Private glfIndNivel As Short, glfImprimeCabecalho As Short, glfCdCargoAnterior As Short
    ''' <summary>
    ''' glfVlrTotalCargo is printed as the cargo quantity on a cargo break when positive and reset
    ''' afterwards. glfSaltarDePagina requests a form feed, glfQuebrouCargo asks for the cargo name
    ''' to be reprinted, and glfImprimeTotal adds a blank line before a level total.
    ''' </summary>
    Private glfVlrTotalCargo As Double, glfSaltarDePagina As Short, glfQuebrouCargo As Short, glfImprimeTotal As Short

    ''' <summary>
    ''' Suspension date the row had when it was double-clicked. mskdtSuspensao_Leave uses it to
    ''' decide which date rule applies.
    ''' </summary>
    Private glfDtSuspensaoAnt As String = ""
    ''' <summary>
    ''' Shared recordset that CarregaGridRegistros, GravaDependenteVerba and sbbButtonBar_Exclui
    ''' each open and close in turn.
    ''' </summary>
    Private snpDependenteVerba As DAORecordset
    ''' <summary>
    ''' Snapshot of the DependenteVerba rows taken when the dependent was loaded. Slot 0 stays empty
    ''' and rows start at index 1. campo1 to campo4 hold cdVerba, nrIdadeLimite,
    ''' inProporcionalInicio and dtSuspensao. Grava compares the grid against it to choose INC, ALT
    ''' or no log.
    ''' </summary>
    Private glfVerbaAnt() As typQualquer
    ''' <summary>
    ''' Lotação rows of the chosen organogram ordered by cdLotacao. The report advances it forward
    ''' in step with the employee rows, which are also ordered by lotação, to detect level breaks.
    ''' </summary>
    Private snpControleQuebra As DAORecordset

    ''' <summary>
    ''' Per-level accumulators for the report. Slot 0 is "Total Geral", and slot n holds the lotação
    ''' currently open at level n with its count of dependents.
    ''' </summary>
    Private glfTabNiveis() As GlbTotais

    ''' <summary>
    ''' Employee selector bound to the name, matricula and contract fields. Codigo is the employee's
    ''' cdPessoa, and Matricula and Contrato identify the contract used in every DependenteVerba key
    ''' here.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Closes a cargo group when the cargo read differs from the previous one. A positive cargo
    ''' total is printed, a page jump may be requested, and the new cargo becomes current with a
    ''' zero total. Imprime calls it with 0 at the end to force the last group closed; for example,
    ''' previous 12 and read 0 closes cargo 12.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        Dim strTexto As String
        If glfCdCargoAnterior <> CargoLido Then
            If glfVlrTotalCargo > 0 Then
                glfQuebrouCargo = True
                strTexto = ""
                supImprimeLinha(strTexto, "")
                glfImprimeTotal = 0
                strTexto = "                   Total do Cargo "
                supImprimeLinha(strTexto, "<CR>")
                strTexto = String6(61, " ") & "Quantidade ==> " & Format6(glfVlrTotalCargo, "@@@@", 0, 0)
                supImprimeLinha(strTexto, "")
            End If
            ' A page jump is requested when the current lotação level is at or above the chosen
            ' jump level, or when the cargo-jump option is on. It is not requested if a jump has
            ' just happened, so no blank page is produced.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or _
                    dadosSelecaoFuncionario.inCargoSaltaPagina) AndAlso Not glbSaltouPagina Then
                glfSaltarDePagina = True
            End If
            glfCdCargoAnterior = CargoLido
            glfVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps glfTabNiveis in step with the lotação cursor. A deeper level pushes one slot. The same
    ''' level with a different lotação rolls its counts into the parent, prints, and reopens the
    ''' slot. A shallower level closes slots from the current depth down to NivelLido. Example:
    ''' depth 3 and NivelLido 1 prints levels 3, 2 and 1, clears slots 3 and 2, reopens slot 1, and
    ''' leaves glfIndNivel at 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim i As Short
        ' A deeper level advances the index by exactly one and stores the index, not NivelLido, as
        ' the slot's level number.
        If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then
            glfIndNivel += 1
            Call Inicializar_Array_De_Niveis(glfIndNivel, 0)
            Exit Sub
        End If
        If glfTabNiveis(glfIndNivel).Nivel = NivelLido Then
            If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                ' Counts move to the parent before printing, so higher levels and the grand total
                ' collect the dependents of every lotação closed beneath them.
                glfTabNiveis(glfIndNivel - 1).ValAtu += glfTabNiveis(glfIndNivel).ValAtu
                glfTabNiveis(glfIndNivel - 1).reglidos += glfTabNiveis(glfIndNivel).reglidos
                Call Imprimir_Totais_Por_Nivel(glfIndNivel)
                Call Inicializar_Array_De_Niveis(glfIndNivel, 0)
            End If
        Else
            ' Walks downward from the open depth. Slots deeper than NivelLido are blanked. Slot
            ' NivelLido itself is reopened from the current lotação row, which is also the case
            ' when NivelLido is 0 and slot 0 is reused.
            For i = glfIndNivel To NivelLido Step -1
                If i > 0 Then
                    glfTabNiveis(i - 1).ValAtu += glfTabNiveis(i).ValAtu
                    glfTabNiveis(i - 1).reglidos += glfTabNiveis(i).reglidos
                End If
                Call Imprimir_Totais_Por_Nivel(i)
                If i > NivelLido Then
                    Call Inicializar_Array_De_Niveis(i, True)
                Else
                    Call Inicializar_Array_De_Niveis(i, 0)
                End If
            Next
            ' After the loop i is one below NivelLido (or -1 when NivelLido is 0), so glfIndNivel
            ' ends equal to NivelLido in both cases.
            glfIndNivel = If(i >= 0, i + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Validates the "proporcional no início" choice. Checks are skipped when focus went to a
    ''' dependent navigation button, so the user can browse without being stopped by an incomplete
    ''' entry.
    ''' </summary>
    Public Sub cboinProporcionalInicio_Leave()
        Try
            If Form.ActiveControl6 Is cmdPrimeiroDependente Then Exit Sub
            If Form.ActiveControl6 Is cmdDependenteAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoDependente Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoDependente Then Exit Sub

            If Not supValidaCampo(cboinProporcionalInicio) Then Exit Sub

            ' ListIndex -1 means neither "Sim" nor "Não" is chosen.
            If cboinProporcionalInicio.ListIndex = -1 Then
                supSMsgBox("Indicador de pagamento proporcional no início inválido.", vbExclamation)
                supVoltaCampo(cboinProporcionalInicio)
                Exit Sub
            End If

            ' An age limit of blank or zero is rejected here as well, because this combo is passed
            ' through before the suspension date, whose Leave commits the row.
            If mskNrIdadeLimite.Text = "" Or Val(mskNrIdadeLimite.Text) = 0 Then
                supSMsgBox("Informe o limite de idade do dependente.", vbExclamation)
                supVoltaCampo(cboinProporcionalInicio)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the row only from the in-memory dataset. The database changes when Grava rewrites
    ''' the dependent's rows.
    ''' </summary>
    Public Sub grdRegistros_RowDelete(ByVal Row As Integer)
        Try
            glfGrid.Dados.Index = Row
            Call glfGrid.Dados.Delete()

            Call glfGrid.Atualiza()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the dataset cursor on the grid's selected row, so a double-click and a later overwrite
    ''' in MostraDadosNoGrid act on the same record.
    ''' </summary>
    Public Sub grdRegistros_RowChange()
        Try
            glfGrid.Dados.Index = grdRegistros.RowIndex

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup button for the verba code. It sets the global query parameters for supConsultaTabela
    ''' and reads the chosen CdVerba from glbItemSelect. It then applies the same existence,
    ''' duplicate and INSS checks as mskCdVerba_Leave and moves focus to the age limit.
    ''' </summary>
    Public Sub mskCdVerba_ButtonClick()
        Try
            Screen6.MousePointer = vbHourglass
            glbTituloConsulta = "Verba"
            glbNomeTabela = "InstalacaoDependente"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas are parallel lists of field, heading
            ' and width; glbRetorno names the column copied into glbItemSelect.
            glbCampo = "[CdVerba][Dsverba][NrIdadeLimite]"
            glbNomeColunas = "[Código][Descrição][Idade Limite]"
            glbTamanhoColunas = "12 40 12"
            glbRetorno = "CdVerba"
            ' The join lists only verbas that have an InstalacaoDependente row, that is, verbas
            ' configured for dependents.
            glbSQL = "Select InstalacaoDependente.CdVerba,InstalacaoDependente.NrIdadeLimite, Verba.DsVerba "
            glbSQL = glbSQL & " from InstalacaoDependente, Verba Where Verba.CdVerba = InstalacaoDependente.CdVerba"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskCdVerba.Text = glbItemSelect
                mskCdVerba.Description = Procuraverba(mskCdVerba.Text, "D")

                If mskCdVerba.Description = "" Then
                    supSMsgBox("Verba não cadastrada.", vbExclamation)
                    supVoltaCampo(mskCdVerba)
                ElseIf VerificaVerbaInformada(mskCdVerba.Text) Then
                    supSMsgBox("Verba já informada.", vbExclamation)
                    supVoltaCampo(mskCdVerba)
                Else
                    ' Fills the age limit and proportional combo from InstalacaoDependente unless
                    ' a grid row is being edited.
                    ProcuraVerbaInstalacao()

                    ' Verba "1004" is checked against the employee's employment link. The message
                    ' is a warning only, and the entry continues.
                    If mskCdVerba.Text = "1004" Then
                        If CriticaVinculo() Then
                            supSMsgBox("O funcionário não contribui para o INSS.", vbExclamation)
                        End If
                    End If

                    supVoltaCampo(mskNrIdadeLimite)
                End If
            Else
                supVoltaCampo(mskCdVerba)
            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Enforces the suspension date against the reference month, then commits the panel to the
    ''' grid. Months are compared as "yyyy/mm" strings, which sort in calendar order. An earlier
    ''' date in a past month cannot be moved to another past month. An earlier date from the
    ''' reference month onward can only move to the reference month or later. A new date must not be
    ''' before the reference month. An empty date passes.
    ''' </summary>
    Public Sub mskdtSuspensao_Leave()
        Try
            If Form.ActiveControl6 Is cmdPrimeiroDependente Then Exit Sub
            If Form.ActiveControl6 Is cmdDependenteAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoDependente Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoDependente Then Exit Sub

            If Not supValidaCampo(cboinProporcionalInicio) Then Exit Sub

            If IsDate6(glfDtSuspensaoAnt) Then
                If IsDate6(mskdtSuspensao.Text) Then
                    ' Rules apply only when the month actually changes; editing the day inside the
                    ' same month is accepted.
                    If Format6(glfDtSuspensaoAnt, "yyyy/mm", 0, 0) <> Format6(mskdtSuspensao.Text, "yyyy/mm", 0, 0) Then
                        If Format6(glfDtSuspensaoAnt, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            If Format6(mskdtSuspensao.Text, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                supSMsgBox("Data não pode ser alterada.", vbExclamation)
                                supVoltaCampo(mskdtSuspensao)
                                Exit Sub
                            End If
                        Else
                            If Format6(mskdtSuspensao.Text, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                supSMsgBox("Data deve ser maior ou igual à data de referência.", vbExclamation)
                                supVoltaCampo(mskdtSuspensao)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Else
                If IsDate6(mskdtSuspensao.Text) Then
                    If Format6(mskdtSuspensao.Text, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        supSMsgBox("Data deve ser maior ou igual à data de referência.", vbExclamation)
                        supVoltaCampo(mskdtSuspensao)
                        Exit Sub
                    End If
                End If
            End If

            ' Leaving this field is the step that appends or overwrites the grid row after the
            ' checks above pass.
            Call MostraDadosNoGrid()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Routes the toolbar's custom "Copia" event. Errors here are shown as a translated critical
    ''' message instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Copia"
                    Call cmdCopia_Click()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup of employee contracts that have dependents. The chosen contract is loaded into the
    ''' selector, the button is disabled, and focus moves to the dependent code.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            Screen6.MousePointer = vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Dependentes"
            glbNomeTabela = "Dependente"
            glbCampo = "[CdMatricula][sqContrato]@[NmPessoa]"
            glbNomeColunas = "[Matrícula] [Cont.] [Nome]"
            glbTamanhoColunas = "10 5 51"
            glbRetorno = "cdMatricula sqContrato cdPessoa"
            glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, nmPessoa, Pessoa.cdPessoa"
            glbSQL = glbSQL & " FROM Dependente, Pessoa, Funcionario"
            ' The permission clause returned by LIB_FuncionarioPermissao is spliced between FROM
            ' and WHERE, so the listed contracts depend on the user in glbCdUsuario.
            glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
            glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Dependente.cdPessoa"
            glbSQL = glbSQL & " AND   Funcionario.cdPessoa = Dependente.cdPessoa"
            ' Grouping collapses the one-row-per-dependent join to one row per contract.
            glbSQL = glbSQL & " GROUP BY Funcionario.cdMatricula, Funcionario.sqContrato, nmPessoa, Pessoa.cdPessoa"
            glbSQL = glbSQL & " ORDER BY nmPessoa"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' The first two supRetiraRetorno calls take matricula and contract from the return
                ' list; the value then read from glbItemSelect is used as cdPessoa.
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                glbCdPessoa = glbItemSelect

                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)

                Me.CmdBotaoConsultaEspecifica.Enabled = False
                supVoltaCampo(mskCdDependente)
            End If
            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the dependents of the selected employee, whose cdPessoa is passed through
    ''' glbParametro, and loads the chosen one into the form.
    ''' </summary>
    Public Sub mskCdDependente_ButtonClick()
        Try
            ' Lets pending UI events run before the lookup window opens.
            DoEvents6()

            Screen6.MousePointer = vbHourglass
            glbParametro = SelecaoFuncionario.Codigo
            ConsultaTabela("Dependente", "")
            If glbItemSelect <> "" Then
                mskCdDependente.Text = supRetiraRetorno()
                CarregaGridRegistros()
            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup of dependency grades. A choice loads its description and moves focus to the sex
    ''' option; cancelling returns focus to the grade field.
    ''' </summary>
    Public Sub mskcdGrauDependencia_ButtonClick()
        Try
            DoEvents6()

            Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Grau Dependência"
            glbNomeTabela = "GrauDependencia"
            glbCampo = "[cdGrauDependencia][dsGrauDependencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGrauDependencia"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbSQL = "Select CdGrauDependencia,DsGrauDependencia from GrauDependencia order by DsGrauDependencia"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdGrauDependencia.Text = glbItemSelect
                LeituraGrauDependencia()
                supVoltaCampo(optMasculino)
            Else
                supVoltaCampo(mskcdGrauDependencia)
                Exit Sub
            End If

            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current contract's dependent verbas to another contract of the same person. The
    ''' user picks the target contract, confirms, and then one transaction deletes the target's
    ''' rows, copies the source rows through a work table with the key columns rewritten, and drops
    ''' the work table. A failed step rolls back and stops.
    ''' </summary>
    Private Sub cmdCopia_Click()
        Dim Matrícula As Integer
        Dim Contrato As Short
        Dim Resp As Integer

        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Contrato"
            glbNomeTabela = "Funcionario"
            glbCampo = "@[CdMatricula][SqContrato][DtAdmissao][DtRescisao][NmFilial][cdVinculoEmpregaticio] [dsVinculoEmpregaticio]"
            glbNomeColunas = "[Matrícula] [Contrato] [Data Admissão] [Data Rescisão] [Filial] [Cód.] [Vínculo]"
            glbTamanhoColunas = "9 7 13 13 20 04 30"
            glbRetorno = "cdMatricula sqContrato"
            glbSQL = ""
            glbSQL = glbSQL & "SELECT cdMatricula, sqContrato, DtAdmissao, DtRescisao, NmFilial, Funcionario.cdVinculoEmpregaticio, dsVinculoEmpregaticio"
            glbSQL = glbSQL & " FROM Pessoa, Filial, VinculoEmpregaticio, Funcionario "
            glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
            glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = " & SelecaoFuncionario.Codigo
            ' The NOT clause removes the contract currently loaded, so only other contracts of the
            ' same person are offered.
            glbSQL = glbSQL & " and not(Funcionario.cdMatricula = " & Val(SelecaoFuncionario.Matricula)
            glbSQL = glbSQL & " and Funcionario.sqContrato = " & SelecaoFuncionario.Contrato & ")"
            glbSQL = glbSQL & " and Funcionario.cdPessoa = Pessoa.cdPessoa"
            glbSQL = glbSQL & " and Filial.CdFilial = funcionario.CdFilial "
            glbSQL = glbSQL & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
            supConsultaTabela("", Nothing)
            If IsNull(glbItemSelect) Then Exit Sub

            ' Target matricula and contract come back in the order listed in glbRetorno.
            Matrícula = Val(supRetiraRetorno())
            Contrato = Val(supRetiraRetorno())

            Resp = supFMsgBox("Confirma a cópia das Verbas dos Dependentes para a Matrícula => " & Matrícula & "/" & Contrato & "?", vbYesNo + vbQuestion, 0)
            If Resp = vbNo Then
                Exit Sub
            End If

            Call supBeginTrans()
            Try
                ' Deleting first makes the copy replace the target's verbas rather than add to
                ' them, which would collide with rows that already exist.
                If Not supCreateRecordset(String.Format("DELETE FROM DependenteVerba 
                    WHERE cdPessoa = {0}
                        AND cdMatricula = {1}
                        AND sqContrato = {2}", SelecaoFuncionario.Codigo, Matrícula, Contrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                ' The work table name is "Work" followed by Timer6() formatted to six digits.
                Dim nomTemporaria As String = "Work" & Format6(Timer6(), "000000", 0, 0)

                ' SELECT INTO creates the work table with DependenteVerba's own columns, so the
                ' later INSERT ... SELECT * lines up column by column.
                If Not supCreateRecordset(String.Format("SELECT * INTO {0} 
                    FROM DependenteVerba
                    WHERE cdPessoa = {1}
                        AND cdMatricula = {2}
                        AND sqContrato = {3}", nomTemporaria, SelecaoFuncionario.Codigo, Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                ' No WHERE is needed because the work table holds only the copied rows. cdPessoa
                ' and cdDependente stay as they are, which fits because the target contract
                ' belongs to the same person.
                If Not supCreateRecordset(String.Format("UPDATE {0} SET 
                        cdMatricula ={1}
                        ,sqContrato = {2}", nomTemporaria, Matrícula, Contrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                If Not supCreateRecordset(String.Format("INSERT INTO DependenteVerba SELECT * FROM {0}", nomTemporaria), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                If Not supCreateRecordset(String.Format("DROP TABLE {0}", nomTemporaria), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If
                Call supCommitTrans()

                ' After the commit the form is cleared and focus returns to the matricula field.
                supLimpaForm(Form)
                supVoltaCampo(txtCdMatricula)

            Catch
                Call supRollback()
                Throw
            End Try
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the previous dependent code of the employee. The first query only checks that the
    ''' employee has dependents. The second takes the largest cdDependente below the current one;
    ''' for example, codes 1, 3 and 7 with 7 shown move to 3. At the first code nothing is found and
    ''' the form is left unchanged. The Finally block re-enables the button and returns focus.
    ''' </summary>
    Public Sub cmdDependenteAnterior_Click()
        Dim snaDependente As DAORecordset
        Try
            cmdDependenteAnterior.Enabled = False

            Screen6.MousePointer = vbHourglass

            If Not supCreateRecordset(String.Format("SELECT TOP 1 
                    CdDependente 
                FROM Dependente 
                WHERE CdPessoa = {0}", SelecaoFuncionario.Codigo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.dbOpenDynaset, glbPlataforma, snaDependente) Then
                Exit Sub
            End If
            Try
                If snaDependente.EOF Then
                    supSMsgBox("Tabela vazia.", vbExclamation)
                    Exit Sub
                End If
            Finally
                snaDependente.Close()
            End Try

            If Not supCreateRecordset(String.Format("SELECT * 
                FROM Dependente 
                WHERE cdDependente IN
                    (SELECT MAX(cdDependente) 
                    FROM Dependente
                    WHERE CdPessoa = {0}
                        AND CdDependente < {1})", SelecaoFuncionario.Codigo, Val(mskCdDependente.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.dbOpenDynaset, glbPlataforma, snaDependente) Then
                Exit Sub
            End If
            Try
                If snaDependente.EOF Then
                    Exit Sub
                End If
                mskCdDependente.Text = snaDependente("CdDependente").Value
            Finally
                snaDependente.Close()
            End Try

            ' The grid is emptied first because CarregaGridRegistros appends rows.
            LimpaGrid()

            CarregaGridRegistros()

            ' Toolbar buttons are re-evaluated through the permission helpers after a dependent is
            ' loaded.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            Me.cmdDependenteAnterior.Enabled = True
            Screen6.MousePointer = vbDefault
            If Me.mskCdDependente.Enabled Then supVoltaCampo(mskCdDependente)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the dependent's verba rows after several checks and confirmations. The period is
    ''' checked for a closed calculation, and the user is warned if a monthly payroll record exists.
    ''' Each deleted row gets a text and a structured audit entry. The employee's calculation for
    ''' glbDtRef is removed in the same transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim i As Short
        Dim Deletou As Boolean = False
        Try
            ' The range runs from glbDtRef to one month later minus one day, which is the last day
            ' of that month when glbDtRef is the first day. If payroll movement exists in that
            ' range, a closed calculation stops the deletion.
            If VerificaDataMovimentoFolha(glbDtRef, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))) Then
                If VerificaCalculoFechado(-1, 9) Then Exit Sub
            End If
            ' snpWork is not declared in this class; it is opened and closed here only to test
            ' whether a FichaFinanceira row exists for the contract and month.
            If Not supCreateRecordset(String.Format("SELECT TOP 1 
                    vlMensal 
                FROM FichaFinanceira
                WHERE cdMatricula = {0}
                    AND sqContrato = {1}
                    AND dtCompetencia = '{2}'
                    AND tpCalculo = 9", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, Format6(glbDtRef, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
               TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            Try
                If Not snpWork.EOF Then
                    If supFMsgBox("Funcionário já possui folha mensal. Excluir a ficha financeira?", vbYesNo + vbQuestion, 0) = vbNo Then
                        Exit Sub
                    End If
                End If
            Finally
                snpWork.Close()
            End Try

            If supFMsgBox("Será excluído o Dependente e suas Verbas. Confirma?", vbYesNo + vbQuestion, 0) = vbNo Then
                Exit Sub
            End If

            ' Set before authorization and the database steps, so the Finally block clears the
            ' dependent panel even when those steps stop early or fail.
            Deletou = True

            Screen6.MousePointer = vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            If Not supCreateRecordset(String.Format("SELECT * 
                FROM DependenteVerba 
                WHERE cdMatricula = {0} 
                    AND SqContrato = {1} 
                    AND CdDependente = {2}", Val(SelecaoFuncionario.Matricula), Val(mskSqContrato.Text), Val(mskCdDependente.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.dbOpenDynaset, glbPlataforma, snpDependenteVerba) Then
                Exit Sub
            End If

            Call supBeginTrans()
            Try
                ' One header audit line describes the dependent; per-verba lines follow inside the
                ' loop.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC" & supDuplicaAspas(" DEPENDENTE-cdPessoa:" & SelecaoFuncionario.Codigo & "; Nome Funcionário: " & BuscaInformacaoPessoa(SelecaoFuncionario.Codigo, "nmPessoa") & "; cdDependente: " & mskCdDependente.Text & "; Nome Dependente: " & Converte_Texto(Trim(txtNmDependente.Text)) & "; Data Nascimento: " & mskDtNascimento.Text))

                Try
                    If Not snpDependenteVerba.EOF Then
                        i = 0
                        ' i numbers the structured log entries 1, 2, 3… in recordset order.
                        Do
                            i += 1
                            glfDescricaoLog = " DEPENDENTEVERBA-cdMatricula:" & SelecaoFuncionario.Matricula
                            glfDescricaoLog = glfDescricaoLog & "; sqContrato: " & mskSqContrato.Text
                            glfDescricaoLog = glfDescricaoLog & "; Nome Funcionário: " & BuscaInformacaoPessoa(SelecaoFuncionario.Codigo, "nmPessoa")
                            glfDescricaoLog = glfDescricaoLog & "; cdDependente: " & mskCdDependente.Text
                            glfDescricaoLog = glfDescricaoLog & "; Nome Dependente: " & Converte_Texto(Trim(txtNmDependente.Text))
                            glfDescricaoLog = glfDescricaoLog & "; Data Nascimento: " & mskDtNascimento.Text
                            glfDescricaoLog = glfDescricaoLog & "; Verba: " & snpDependenteVerba("cdVerba").Value
                            glfDescricaoLog = glfDescricaoLog & "; Idade Limite: " & snpDependenteVerba("nrIdadeLimite").Value
                            glfDescricaoLog = glfDescricaoLog & "; Data Suspensão: " & If(IsDate6(snpDependenteVerba("dtSuspensao").Value), snpDependenteVerba("dtSuspensao").Value, "")
                            glfDescricaoLog = supDuplicaAspas(glfDescricaoLog)
                            supLogAtualizacao(sbbButtonBar.Menu, "EXC" & glfDescricaoLog)

                            ' glbItemSelect is reused as scratch for the key=value string logged
                            ' as the old value. For dependent 2, verba 15, age 21, flag S and no
                            ' date it becomes "Dep=2,Cod=15,Idade=21,Prop=S,Dt=", the same format
                            ' Grava logs.
                            glbItemSelect = "Dep="
                            glbItemSelect = glbItemSelect & mskCdDependente.Text
                            glbItemSelect = glbItemSelect & ",Cod="
                            glbItemSelect = glbItemSelect & snpDependenteVerba("cdVerba").Value

                            glbItemSelect = glbItemSelect & ",Idade="
                            glbItemSelect = glbItemSelect & snpDependenteVerba("nrIdadeLimite").Value
                            glbItemSelect = glbItemSelect & ",Prop="
                            glbItemSelect = glbItemSelect & snpDependenteVerba("inProporcionalInicio").Value

                            glbItemSelect = glbItemSelect & ",Dt="
                            glbItemSelect = glbItemSelect & If(IsDate6(snpDependenteVerba("dtSuspensao").Value), snpDependenteVerba("dtSuspensao").Value, "")

                            Call GravaLogCadastroAtualizacao(4, "EXC", i, SelecaoFuncionario.Codigo, "cdVerba", glbItemSelect, " ")

                            snpDependenteVerba.MoveNext()
                        Loop Until snpDependenteVerba.EOF

                        ' A dependent without verba rows skips the delete, but the calculation
                        ' removal and the commit below still run.
                        If Not supCreateRecordset(String.Format("DELETE FROM DependenteVerba 
                            WHERE cdMatricula = {0} 
                                AND SqContrato = {1} 
                                AND CdDependente = {2}", Val(SelecaoFuncionario.Matricula), Val(mskSqContrato.Text), Val(mskCdDependente.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If
                    End If
                Finally
                    snpDependenteVerba.Close()
                End Try
                Call DeletaCalculoMatricula(SelecaoFuncionario.Codigo, Val(SelecaoFuncionario.Matricula), mskSqContrato.Text, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                Call supCommitTrans()
            Catch
                Call supRollback()
                Throw
            End Try

            ' Runs after the commit, outside the transaction.
            Call DeletaFiltroResultadoCod(Val(SelecaoFuncionario.Matricula), mskSqContrato.Text, 2)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            If Deletou Then
                Me.mskCdDependente.Clear()
                Me.txtNmDependente.Clear()
                Me.mskDtNascimento.Clear()
                Me.mskcdGrauDependencia.Clear()
                Me.mskcdGrauDependencia.Description = ""
                Me.optMasculino.Value = False
                Me.optFeminino.Value = False
                LimpaGrid()
                Me.mskCdDependente.Enabled = True
            End If
            Screen6.MousePointer = vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves the grid for the current dependent. It requires a dependent code, repeats the
    ''' closed-period and monthly-payroll checks, and can report missing mandatory Pessoa fields.
    ''' After the authorization check, GravaDependenteVerba and the calculation removal run in one
    ''' transaction. The Finally block clears the dependent panel and grid but keeps the employee,
    ''' so the next dependent can be entered.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If mskCdDependente.Text = "" Then
                supSMsgBox("Informe o código do dependente.", vbExclamation)
                supVoltaCampo(mskCdDependente)
                Exit Sub
            End If

            glfGravouDependente = True
            If VerificaDataMovimentoFolha(glbDtRef, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))) Then
                If VerificaCalculoFechado(-1, 9) Then Exit Sub
            End If
            If Not supCreateRecordset(String.Format("SELECT TOP 1 
                    vlMensal 
                FROM FichaFinanceira
                WHERE cdMatricula = {0}
                    AND sqContrato = {1}
                    AND dtCompetencia = '{2}'
                    AND tpCalculo = 9", Val(SelecaoFuncionario.Matricula), Val(mskSqContrato.Text), Format6(glbDtRef, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            Try
                If Not snpWork.EOF Then
                    If supFMsgBox("Funcionário já possui folha mensal. Excluir a ficha financeira?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
                End If
            Finally
                snpWork.Close()
            End Try
            ' Answering No stops the save. Answering Yes prints the mandatory fields that are
            ' empty for the dependent's Pessoa, and execution then continues to the save steps
            ' below.
            If funPermiteInformacoesParciaisPessoa() Then
                If Not funExisteCamposObrigatoriosNaoPreenchidos(glfCdpessoaDEP, "Dependente") Then
                    If supFMsgBox("Campos obrigatórios no cadastro de pessoa não preenchidos! Processo Cancelado. Deseja visualizar a relação de campos?", vbYesNo + vbQuestion, 0) = vbNo Then
                        Exit Sub
                    End If
                    Dim strTexto As String, strCampo As String, bllImprimir As Boolean
                    ' The report is configured and started with a title made of company, subject,
                    ' reference month and column heading.
                    supParametrosConfiguracaoRelatorio("C", 0, "ErCamposObrigatorios@@@.rel", -1, -1, 1)
                    frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
                    strTexto = Space(132)
                    If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Campos Obrigatórios no Cadastro de Pessoa sem informações@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ Tabela                      Campos@>", Nothing) Then
                        Exit Sub
                    End If
                    supImprimeLinha("", "")
                    supCreateRecordset("SELECT 
                            nmTabela
                            ,nmCampoTabela
                            ,dsCampo 
                        FROM INSTALACAOCAMPOSOBRIGATORIOSPESSOA
                        WHERE inCampoObrigatorioDependenteVerba = 'S'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork)
                    Try
                        Do While Not snpWork.EOF
                            bllImprimir = False
                            ' Reads the field's current value for the dependent's cdPessoa from
                            ' the table named in the configuration row.
                            strCampo = BuscaDescricao(snpWork("nmTabela").Value, glfCdpessoaDEP, "cdPessoa", snpWork("nmCampoTabela").Value, "")
                            ' Emptiness depends on the column type reported by
                            ' AuditaBaseDadosTipoCampo. Type "N" counts blank or zero as missing;
                            ' "A", "B" and "M" count blank; "D" counts blank or null; other types
                            ' count blank.
                            Select Case AuditaBaseDadosTipoCampo("GP", snpWork("nmTabela").Value, snpWork("nmCampoTabela").Value)
                                Case "N"      'CAMPO preenchido com 0
                                    If Trim(strCampo) = "" Or Val(strCampo) = 0 Then bllImprimir = True
                                Case "A", "B", "M"
                                    If Trim(strCampo) = "" Then bllImprimir = True
                                Case "D"         'Campo preenchido com nulo
                                    If Trim(strCampo) = "" Or IsNull(strCampo) Then bllImprimir = True
                                Case Else
                                    If Trim(strCampo) = "" Then bllImprimir = True
                            End Select
                            ' For CPF and PIS, a value of eleven 9s is also listed as missing.
                            Select Case UCase(snpWork("nmCampoTabela").Value)
                                Case "NRCPF"
                                    If strCampo = String6(11, "9") Then bllImprimir = True
                                Case "NRPIS"
                                    If strCampo = String6(11, "9") Then bllImprimir = True
                            End Select
                            If bllImprimir Then
                                supMontaLinha(strTexto, UCase(snpWork("nmTabela").Value), 30, "E", 2)
                                supMontaLinha(strTexto, UCase(snpWork("dsCampo").Value), 30, "E", 30)
                                supImprimeLinha(strTexto, "")
                            End If
                            snpWork.MoveNext()
                        Loop
                    Finally
                        snpWork.Close()
                    End Try
                    supFinalizaRelatorio(Nothing)
                End If
            End If

            Screen6.MousePointer = vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            ' The delete-and-reinsert, the calculation removal and the filter removal commit
            ' together; a False result or an exception rolls everything back.
            Call supBeginTrans()
            Try

                If Not GravaDependenteVerba() Then
                    Call supRollback()
                    Exit Sub
                End If

                Call DeletaCalculoMatricula(SelecaoFuncionario.Codigo, Val(SelecaoFuncionario.Matricula), mskSqContrato.Text, glbDtRef, 9, 1, False, False, False, 0, True, 0)

                Call DeletaFiltroResultadoCod(Val(SelecaoFuncionario.Matricula), mskSqContrato.Text, 2)

                Call supCommitTrans()
            Catch ex As Exception
                Call supRollback()
                Throw
            End Try

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            Me.txtNmDependente.Clear()
            Me.mskDtNascimento.Clear()
            Me.mskcdGrauDependencia.Clear()
            Me.mskcdGrauDependencia.Description = ""
            Me.optMasculino.Value = False
            Me.optFeminino.Value = False
            LimpaGrid()
            Me.mskCdDependente.Enabled = True
            supVoltaCampo(mskCdDependente)
            Screen6.MousePointer = vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints dependents who carry the grid's verbas and are still within the age limit, one
    ''' section per verba. The section is grouped by lotação levels and optionally by cargo, with
    ''' counts per level. The query runs against a temporary copy of dependent Pessoa rows and, when
    ''' needed, a work copy of Funcionario. Both are removed at Finaliza.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim strSQL As String = "", strTexto As String = ""
        Dim strSectionAnterior As String = ""
        Dim sngCdNivel As Short
        Dim shtCdFilial As Short, shtPos As Short
        Dim snaWork As DAORecordset
        Dim idTmpFunc As Object = Nothing
        Dim intSQLFuncionario As String = ""
        Dim CdVerba As Short
        Try
            ' RowIndex 0 is treated as an empty grid.
            If grdRegistros.RowIndex = 0 Then
                supSMsgBox("Selecione ao menos uma verba.", vbExclamation)
                supVoltaCampo(grdRegistros)
                Exit Sub
            End If

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            ' The selection form fills dadosSelecaoFuncionario; its dtAte becomes the report
            ' reference date.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            glfDtRef = dadosSelecaoFuncionario.dtAte

            Screen6.MousePointer = vbHourglass
            'Criando tabela temporária
            glfNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)
            ' Copies the Pessoa rows flagged as dependents into the TMP table, which the query
            ' joins as the dependent's person; the primary key is then added on cdPessoa.
            strSQL = String.Format("SELECT * INTO {0} FROM Pessoa WHERE InDependente = -1", glfNomeTabela)
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
            strSQL = String.Format("ALTER TABLE {0} WITH NOCHECK ADD CONSTRAINT IDX {1} PRIMARY KEY CLUSTERED (cdPessoa) ON [PRIMARY]", glfNomeTabela, glfNomeTabela)
            supCreateRecordset(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' shtCdFilial is used as the break depth: the larger of the totalization level and the
            ' page-jump level. glfTamanhoMascara becomes the length of a lotação code formatted up
            ' to that depth.
            shtCdFilial = dadosSelecaoFuncionario.nrNivelTotalizacao
            If shtCdFilial < dadosSelecaoFuncionario.nrNivelSaltoPagina Then shtCdFilial = dadosSelecaoFuncionario.nrNivelSaltoPagina
            glfTamanhoMascara = 0
            If shtCdFilial > 0 Then
                glfTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, shtCdFilial))
            End If
            idTmpFunc = "Funcionario"

            ' A work copy of Funcionario is built when cedência or função options are on, or when
            ' the reference month differs from glbDtRef; the query text is later rewritten to use
            ' it.
            If dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Or Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                idTmpFunc = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(idTmpFunc, dadosSelecaoFuncionario, False, False, False)
            End If

            Dim fltrFuncionario As String = ""

            Dim strMontaExpressaoSQLVerba As String = ""

            ' Builds the IN list from the grid. The separator starts empty and becomes ",", so
            ' verbas 15 and 20 give " 15, 20", which Trim turns into "15, 20".
            glfGrid.Dados.MoveFirst()
            Do Until glfGrid.Dados.EOF
                If glfGrid.Dados.FieldByName("cdVerba").AsString <> "" Then
                    strMontaExpressaoSQLVerba = strMontaExpressaoSQLVerba & String.Format("{0} {1}", fltrFuncionario, Val(glfGrid.Dados.FieldByName("cdVerba").AsString))
                    fltrFuncionario = ","
                End If
                glfGrid.Dados.MoveNext()
            Loop

            strMontaExpressaoSQLVerba = Trim(strMontaExpressaoSQLVerba)

            ' Keeps a dependent whose age in the reference year is below the limit, or equal to it
            ' with a birth-month condition. SQL AND binds before OR, so the equal-age branch needs
            ' the month test. Example: with limit 21 and a year difference of 21, an "A" verba
            ' keeps a dependent born in or after the reference month. Other verbas keep a
            ' dependent born after the reference month. A difference of 20 is always kept.
            strSQL = String.Format("SELECT DISTINCT 
                    Pessoa.Nmfuncionario
                    ,Funcionario.CdMatricula
                    ,Funcionario.SqContrato
                    ,Funcionario.DtAdmissao 
                    ,{0}.NmPessoa
                    ,{1}.DtNascimento
                    ,DependenteVerba.CdVerba
                    ,DependenteVerba.NrIdadeLimite
                    ,InstalacaoDependente.InLimite
                    ,Funcionario.CdFilial
                    ,Funcionario.CdCargo
                    ,Funcionario.CdLocal
                    ,Lotacao.cdOrganograma
                    ,Lotacao.cdLotacao 
                    {2}
                FROM DependenteVerba, InstalacaoDependente, Dependente, Funcionario, Pessoa, Lotacao, {3}
                WHERE DependenteVerba.CdVerba = InstalacaoDependente.CdVerba
                    AND Dependente.CdPessoa = Funcionario.CdPessoa
                    AND Dependente.CdPessoa = Pessoa.CdPessoa
                    AND Dependente.CdPessoaDependente = {4}.CdPessoa
                    AND DependenteVerba.CdDependente = Dependente.CdDependente
                    AND (DependenteVerba.CdMatricula = Funcionario.CdMatricula
                    AND DependenteVerba.SqContrato = Funcionario.SqContrato)
                    AND Funcionario.CdLocal = Lotacao.cdLocal 
                    AND DependenteVerba.cdVerba IN ({5})
                    AND ((({6} - YEAR({7}.dtNascimento)) < DependenteVerba.nrIdadeLimite)
                        OR (({8} - YEAR({9}.dtNascimento)) = DependenteVerba.nrIdadeLimite) 
                    AND ((InstalacaoDependente.InLimite = 'A' AND MONTH({10}.dtNascimento) >= {11}) 
                        OR MONTH({12}.dtNascimento) > {13})) 
                    AND Lotacao.cdOrganograma = {14}
                    {15}
                    ORDER BY DependenteVerba.CdVerba
                    {16}
                    {17}
                    {18}
                    {19}", _
                       glfNomeTabela, glfNomeTabela, _
                       If(shtCdFilial > 0, String.Format(",LEFT(Lotacao.cdLotacao, {0}) AS x", glfTamanhoMascara), ""), _
                       glfNomeTabela, _
                       glfNomeTabela, _
                       strMontaExpressaoSQLVerba, _
                       Year(glfDtRef), glfNomeTabela, _
                       Year(glfDtRef), glfNomeTabela, glfNomeTabela, Month(glfDtRef), glfNomeTabela, Month(glfDtRef), _
                       dadosSelecaoFuncionario.cdOrganograma, funSQLSelecao(idTmpFunc, dadosSelecaoFuncionario), _
                       If(dadosSelecaoFuncionario.inOpcaoQuebraCargo AndAlso dadosSelecaoFuncionario.inSeqCargoLotacao, ", funcionario.CdCargo", ""), _
                       If(shtCdFilial > 0, String.Format(", Lotacao.cdLotacao, LEFT(Lotacao.cdLotacao, {0})", glfTamanhoMascara), ""), _
                       If(dadosSelecaoFuncionario.inOpcaoQuebraCargo AndAlso dadosSelecaoFuncionario.inSeqLotacaoCargo, ",Funcionario.CdCargo", ""), _
                       If(dadosSelecaoFuncionario.inOrdemClass.Value = "A", String.Format(", Pessoa.nmFuncionario, {0}.nmPessoa", glfNomeTabela), ", Funcionario.cdMatricula, Funcionario.sqContrato, Dependente.cdDependente"))

            ' Swaps the Funcionario table name in the query for the work copy.
            If idTmpFunc <> "Funcionario" Then
                strSQL = subTabWorkFuncionarioSubstituicao(idTmpFunc, strSQL)
            End If
            intSQLFuncionario = strSQL
            ' This first run only checks that there is data; the query text is kept in
            ' intSQLFuncionario for the per-verba runs.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.dbOpenDynaset, glbPlataforma, snaWork) Then GoTo Finaliza
            If snaWork.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                GoTo Finaliza
            End If

            ' Lotação rows are limited to the break depth when one exists, and their cdLotacao
            ' order must match the employee order for the cursor walk.
            strSQL = String.Format("SELECT * 
                FROM Lotacao 
                WHERE Lotacao.cdOrganograma = {0}
                {1}
                ORDER BY Lotacao.CdLotacao", dadosSelecaoFuncionario.cdOrganograma, If(shtCdFilial > 0, String.Format("    AND Lotacao.nrNivel <= {0}", shtCdFilial), ""))

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.dbOpenDynaset, glbPlataforma, snpControleQuebra) Then GoTo Finaliza
            If snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                supSMsgBox("Não existe Lotação para classificação.", vbExclamation)
                GoTo Finaliza
            End If
            snaWork.Close()

            ' shtPos is reused as a "first verba section" flag: the first section starts the
            ' report, and later sections change its title and begin with a form feed.
            shtPos = True
            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF
                If glfGrid.Dados.FieldByName("cdVerba").AsString = "" Then
                    glfGrid.Dados.MoveNext()
                    Continue Do
                End If
                CdVerba = CShort(glfGrid.Dados.FieldByName("cdVerba").AsString)

                If Not shtPos Then
                    snaWork.Close()
                End If

                strSQL = intSQLFuncionario
                ' The query is rerun for each verba and then opened as a snapshot; MoveLast
                ' followed by MoveFirst fully populates it before filtering on the current
                ' CdVerba.
                If Not supCreateRecordset(strSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.dbOpenTable, glbPlataforma, snaWork) Then GoTo Finaliza
                snaWork = snaWork.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                If snaWork.EOF = False Then
                    snaWork.MoveLast(0)
                    snaWork.MoveFirst()
                End If

                snaWork.Filter = " CdVerba = " & CdVerba
                If Not snaWork.EOF Then
                    snaWork.MoveFirst()
                    snpControleQuebra.MoveFirst()
                    If shtPos Then
                        If Not supInicializaRelatorio(83, "<@" & glbNomeEmpresa & "@><@" & glfGrid.Dados.FieldByName("cdVerba").AsString & "@><@" & Format6(glfDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then GoTo Finaliza
                        shtPos = False
                    Else
                        If Not supAlteraLayOutRelatorio(83, "<@" & glbNomeEmpresa & "@><@" & glfGrid.Dados.FieldByName("cdVerba").AsString & "@><@" & Format6(glfDtRef, "mm/yyyy", 0, 0) & "@>") Then GoTo Finaliza
                        If Not glbSaltouPagina Then
                            ' Chr(12) is the form feed character, used as a page break, and it is
                            ' skipped when a page jump has just happened.
                            Dim strStreamer As String = VB6VariantMethods.Chr6(12S)
                            supImprimeLinha(strStreamer, "")
                        End If
                    End If

                    ' Slots 0 through the break depth are allocated, with at least slots 0 and 1.
                    If shtCdFilial > 0 Then
                        VB6ArrayMethods.Redim6(glfTabNiveis, 0, shtCdFilial)
                    Else
                        VB6ArrayMethods.Redim6(glfTabNiveis, 0, 1)
                    End If

                    ' Slot 0 is the grand total of the section, and cargo tracking restarts for
                    ' every verba section.
                    glfTabNiveis(0).Nivel = 0
                    glfTabNiveis(0).cdLotacao = ""
                    glfTabNiveis(0).nome = "Total Geral"
                    glfTabNiveis(0).ValAtu = 0
                    glfTabNiveis(0).reglidos = 0
                    glfCdCargoAnterior = 0
                    glfVlrTotalCargo = 0

                    strSectionAnterior = ""
                    ' Opens the first level from the first lotação row before any detail line.
                    Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        Call Analisar_Quebra_De_Cargo(snaWork("cdCargo").Value)
                    End If

                    Do While Not snaWork.EOF
                        ' With cargo-then-lotação ordering, a new cargo rewinds the lotação cursor
                        ' and closes levels down to 1, so lotação headings restart inside the new
                        ' cargo.
                        If glfCdCargoAnterior <> snaWork("cdCargo").Value Then
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                snpControleQuebra.MoveFirst()
                                Call Analisar_Quebra_De_Nivel(1)
                            End If
                        End If
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            Call Analisar_Quebra_De_Cargo(snaWork("cdCargo").Value)
                        End If
                        ' Advances the lotação cursor until its code prefix of glfTamanhoMascara
                        ' characters matches the employee's lotação. Each row passed may close or
                        ' open levels. With no break depth the loop exits at once.
                        Do
                            If Left(snpControleQuebra("cdLotacao").Value, glfTamanhoMascara) = Left(snaWork("cdLotacao").Value, glfTamanhoMascara) _
                                Or shtCdFilial = 0 Then
                                Exit Do
                            End If
                            snpControleQuebra.MoveNext()
                            Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                        Loop

                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                            Call Analisar_Quebra_De_Cargo(snaWork("cdCargo").Value)
                        End If

                        ' A pending page jump is performed here and forces the lotação headings to
                        ' be printed again.
                        If shtCdFilial > 0 Then
                            If glfSaltarDePagina Then
                                Dim strStreamer As String = VB6VariantMethods.Chr6(12S)
                                supImprimeLinha(strStreamer, "")
                                glbSaltouPagina = True
                                glfSaltarDePagina = False
                                glfImprimeCabecalho = True
                            End If
                        End If

                        If glbRelatorioCancelado Then Exit Do
                        ' Column headings are printed only right after a page jump; otherwise a
                        ' blank line separates sections before the lotação and cargo names.
                        If glbSaltouPagina Or glfImprimeCabecalho Then
                            If glbSaltouPagina = True Then
                                strTexto = Space(132)
                                supMontaLinha(strTexto, "Nome", 4, "E", 1)
                                supMontaLinha(strTexto, "Matr/Contr", 11, "E", 45)
                                supMontaLinha(strTexto, "Dt.Admissão", 11, "E", 58)
                                supMontaLinha(strTexto, "Dependente", 10, "E", 72)
                                supMontaLinha(strTexto, "Dt.Nascim.", 10, "E", 115)
                                supMontaLinha(strTexto, "Idade", 5, "E", 127)
                                supImprimeLinha(strTexto, "")
                                supImprimeLinha(String6(131, "-"), "")
                            End If
                            glfImprimeCabecalho = False

                            If glbSaltouPagina = False Then
                                supImprimeLinha("", "")
                            End If
                            glbSaltouPagina = False

                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                    Call ImprimeNomeLotacoes(shtCdFilial)
                                Else
                                    Call ImprimeNomeCargo(snaWork("cdCargo").Value, snaWork("dsCargo").Value)
                                    Call ImprimeNomeLotacoes(shtCdFilial)
                                End If
                            Else
                                Call ImprimeNomeLotacoes(shtCdFilial)
                            End If
                        Else
                            If glfQuebrouCargo Then Call ImprimeNomeCargo(snaWork("cdCargo").Value, snaWork("dsCargo").Value)
                        End If

                        ' strSectionAnterior and sngCdNivel hold the previous line's matricula and
                        ' contract. Repeated employee columns are blanked, so an employee with
                        ' several dependents is named once.
                        If strSectionAnterior = snaWork("cdMatricula").Value & "" And sngCdNivel = snaWork("sqContrato").Value Then
                            glbColunas(1).dsTexto = ""
                            glbColunas(3).dsTexto = ""
                            glbColunas(5).dsTexto = ""
                        Else

                            glbColunas(1).dsTexto = snaWork("nmFuncionario").Value
                            glbColunas(3).dsTexto = Format6(snaWork("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snaWork("sqContrato").Value
                            glbColunas(5).dsTexto = Format6(snaWork("dtAdmissao").Value, "dd/mm/yyyy", 0, 0)

                            strSectionAnterior = snaWork("cdMatricula").Value
                            sngCdNivel = snaWork("sqContrato").Value
                        End If

                        glbColunas(7).dsTexto = snaWork("NmPessoa").Value
                        glbColunas(9).dsTexto = Format6(snaWork("DtNascimento").Value, "dd/mm/yyyy", 0, 0)
                        ' Age is the difference of years only. A dependent born 20 years before
                        ' the reference year prints 20 whether or not the birthday has passed.
                        glbColunas(11).dsTexto = Format6(Year(glfDtRef) - Year(snaWork("DtNascimento").Value), "##", 0, 0)

                        supMontaImprimeLinhaDetalhe()

                        ' The dependent is counted at the level of the current lotação row; higher
                        ' levels receive the count when that level closes.
                        glfTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1

                        snaWork.MoveNext()

                        If snaWork.EOF Then
                            Exit Do
                        End If
                    Loop

                    ' Closes the open groups at the end of a section. With cargo breaks, lotação
                    ' levels close down to 1, cargo 0 forces the last cargo total, and level 0
                    ' prints the grand total.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        Call Analisar_Quebra_De_Nivel(1)
                        Call Analisar_Quebra_De_Cargo(0)
                        Call Analisar_Quebra_De_Nivel(0)
                    Else
                        Call Analisar_Quebra_De_Nivel(0)
                    End If
                    glfGrid.Dados.MoveNext()
                Else
                    glfGrid.Dados.MoveNext()
                End If

            Loop

            Call supFinalizaRelatorio(Nothing)

' Common exit for success and early stops: closes the employee recordset and removes the work and
' temporary tables.
Finaliza:
            snaWork.Close()

            If idTmpFunc <> "Funcionario" Then subTabWorkFuncionarioDelecao(idTmpFunc)

            ExcluiTabelaTemp()

            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form()
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the employee's dependent with the smallest code, taken from the first row ordered by
    ''' CdDependente.
    ''' </summary>
    Public Sub cmdPrimeiroDependente_Click()
        Dim snaDependente As DAORecordset
        Try
            cmdPrimeiroDependente.Enabled = False

            Screen6.MousePointer = vbHourglass
            If Not supCreateRecordset(String.Format("SELECT * 
                FROM Dependente 
                WHERE CdPessoa = {0} 
                ORDER BY CdDependente", SelecaoFuncionario.Codigo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.dbOpenDynaset, glbPlataforma, snaDependente) Then
                Exit Sub
            End If
            Try
                If snaDependente.EOF Then
                    supSMsgBox("Tabela vazia.", vbExclamation)
                    Exit Sub
                End If
                mskCdDependente.Text = snaDependente("CdDependente").Value
            Finally
                snaDependente.Close()
            End Try

            LimpaGrid()

            CarregaGridRegistros()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            Me.cmdPrimeiroDependente.Enabled = True
            Screen6.MousePointer = vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the smallest dependent code above the current one; at the last code nothing is
    ''' found and the form stays as it is.
    ''' </summary>
    Public Sub cmdProximoDependente_Click()
        Dim snaDependente As DAORecordset
        Try
            cmdProximoDependente.Enabled = False

            Screen6.MousePointer = vbHourglass

            If Not supCreateRecordset(String.Format("SELECT TOP 1 
                    CdDependente 
                FROM Dependente 
                WHERE CdPessoa = {0}", SelecaoFuncionario.Codigo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.dbOpenDynaset, glbPlataforma, snaDependente) Then
                Exit Sub
            End If
            Try
                If snaDependente.EOF Then
                    supSMsgBox("Tabela vazia.", vbExclamation)
                    Exit Sub
                End If
            Finally
                snaDependente.Close()
            End Try

            If Not supCreateRecordset(String.Format("SELECT * 
                FROM Dependente 
                WHERE cdDependente IN (
                    SELECT MIN(cdDependente) 
                    FROM Dependente
                    WHERE CdPessoa = {0}
                        AND CdDependente > {1})", SelecaoFuncionario.Codigo, Val(mskCdDependente.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.dbOpenDynaset, glbPlataforma, snaDependente) Then
                Exit Sub
            End If
            Try
                If snaDependente.EOF Then
                    Exit Sub
                End If
                mskCdDependente.Text = snaDependente("CdDependente").Value
            Finally
                snaDependente.Close()
            End Try

            LimpaGrid()

            CarregaGridRegistros()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            Me.cmdProximoDependente.Enabled = True
            Screen6.MousePointer = vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the dependent with the largest code by reading the first row of a descending order.
    ''' </summary>
    Public Sub cmdUltimoDependente_Click()
        Dim snaDependente As DAORecordset
        Try
            Me.cmdUltimoDependente.Enabled = False

            Screen6.MousePointer = vbHourglass

            If Not supCreateRecordset(String.Format("SELECT * 
                FROM Dependente 
                WHERE CdPessoa = {0} 
                ORDER BY CdDependente DESC", SelecaoFuncionario.Codigo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.dbOpenDynaset, glbPlataforma, snaDependente) Then
                Exit Sub
            End If
            Try
                If snaDependente.EOF Then
                    supSMsgBox("Tabela vazia.", vbExclamation)
                    Exit Sub
                End If
                mskCdDependente.Text = snaDependente("CdDependente").Value
            Finally
                snaDependente.Close()
            End Try

            LimpaGrid()

            CarregaGridRegistros()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            Me.cmdUltimoDependente.Enabled = True
            Screen6.MousePointer = vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Drops the temporary Pessoa copy named in glfNomeTabela.
    ''' </summary>
    Private Sub ExcluiTabelaTemp()
        supCreateRecordset(String.Format("DROP TABLE {0}", glfNomeTabela), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        TipoRecordset.dbOpenSnapshot, glbPlataforma)
    End Sub

    ''' <summary>
    ''' The selector is created first because almost every handler reads SelecaoFuncionario. The
    ''' combo gets "Sim" at index 0 and "Não" at index 1; ProcuraVerbaInstalacao and the
    ''' first-letter flag saved by Grava depend on that order.
    ''' </summary>
    Public Sub Form_Load()
        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Call ajustaPropriedadesPadrao(Form)
            Screen6.MousePointer = vbHourglass
            Call InicializaGridRegistros()
            glfDtRef = glbDtRef
            cboinProporcionalInicio.AddItem("Sim", -1)
            cboinProporcionalInicio.AddItem("Não", -1)
            Screen6.MousePointer = vbDefault
            glfCdAtivo = 0
            glbCdAtivo = 0
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a read-only grid whose rows are added only by code. Deletion is allowed and handled
    ''' by grdRegistros_RowDelete. The column names given here are the field names the rest of the
    ''' class reads through FieldByName.
    ''' </summary>
    Private Sub InicializaGridRegistros()
        glfGrid = New clsGridData
        glfGrid.Grid = Me.grdRegistros
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.Editavel = False
        ' Desktop-only properties are set late-bound through CObj.
        If supAmbienteDesktop() Then
            CObj(Me.grdRegistros).ExitMode = SUGridSelectionExitMode.Wrap
            CObj(Me.grdRegistros).ExtendLastColumn = True
        End If
        Me.grdRegistros.Editable = False

        'Propriedades das colunas

        'Verba
        glfGrid.AdicionaColuna("cdVerba", enuGridColumnType.gtcTextoNumero, "Verba")
        With glfGrid.ColunaPorNome("cdVerba")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 5
            .Largura = 5
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUGridAlignment.saRight
            .AlinhamentoTitulo = SUGridAlignment.saLeft
        End With

        'Descrição
        glfGrid.AdicionaColuna("dsVerba", enuGridColumnType.gtcTextoLivre, "Descrição")
        With glfGrid.ColunaPorNome("dsVerba")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 25
            .Largura = 25
            .AlinhamentoConteudo = SUGridAlignment.saLeft
            .AlinhamentoTitulo = SUGridAlignment.saLeft
        End With

        'Idade Limite
        glfGrid.AdicionaColuna("nrIdadeLimite", enuGridColumnType.gtcTextoNumero, "Idade Limite")
        With glfGrid.ColunaPorNome("nrIdadeLimite")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 10
            .Largura = 10
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUGridAlignment.saRight
            .AlinhamentoTitulo = SUGridAlignment.saLeft
        End With

        'Proporcional Início
        glfGrid.AdicionaColuna("inProporcionalInicio", enuGridColumnType.gtcTextoLivre, "Prop. Início")
        With glfGrid.ColunaPorNome("inProporcionalInicio")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 10
            .Largura = 10
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUGridAlignment.saCenter
            .AlinhamentoTitulo = SUGridAlignment.saLeft
        End With

        'Data de Suspensão
        glfGrid.AdicionaColuna("dtSuspensao", enuGridColumnType.gtcData, "Data de Suspensão")
        With glfGrid.ColunaPorNome("dtSuspensao")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 17
            .Largura = 17
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUGridAlignment.saLeft
            .AlinhamentoTitulo = SUGridAlignment.saLeft
        End With


        'Chama a rotina de montagem do grid de especificações
        glfGrid.MontaGrid()
    End Sub

    ''' <summary>
    ''' Releases the employee selector when the form closes.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            SelecaoFuncionario.Finalize()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the dependent's DependenteVerba rows with the grid contents. DB rows missing from
    ''' the grid get EXC log entries first, then every row is deleted and each grid row with a verba
    ''' is inserted. Each insert is compared with glfVerbaAnt to log INC, ALT or nothing. False
    ''' means a database step failed, and the caller rolls back.
    ''' </summary>
    Private Function GravaDependenteVerba() As Boolean
        Dim shtSequencia As Short, i As Short
        Dim Alterou As Short, Inverteu As Short
        Dim strSQL As String
        Try
            strSQL = String.Format("SELECT * 
                FROM DependenteVerba 
                WHERE CdMatricula = {0}
                    AND SqContrato = {1} 
                    AND CdDependente = {2}", Val(SelecaoFuncionario.Matricula), Val(mskSqContrato.Text), Val(Me.mskCdDependente.Text))

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.dbOpenDynaset, glbPlataforma, snpDependenteVerba) Then
                Return False
            End If

            Try
                If Not snpDependenteVerba.EOF Then
                    Do Until snpDependenteVerba.EOF
                        ' Inverteu is reused here as "this database verba is not in the grid".
                        Inverteu = True
                        glfGrid.Dados.MoveFirst()
                        Do Until glfGrid.Dados.EOF
                            If glfGrid.Dados.FieldByName("cdVerba").AsString <> "" Then
                                If snpDependenteVerba("cdVerba").Value = glfGrid.Dados.FieldByName("cdVerba").AsInteger Then
                                    Inverteu = False
                                    Exit Do
                                End If
                            End If
                            glfGrid.Dados.MoveNext()
                        Loop
                        If Inverteu Then

                            glfDescricaoLog = " DEPENDENTEVERBA-cdMatricula:" & SelecaoFuncionario.Matricula
                            glfDescricaoLog = glfDescricaoLog & "; sqContrato: " & mskSqContrato.Text
                            glfDescricaoLog = glfDescricaoLog & "; Nome Funcionário: " & BuscaInformacaoPessoa(SelecaoFuncionario.Codigo, "nmPessoa")
                            glfDescricaoLog = glfDescricaoLog & "; cdDependente: " & mskCdDependente.Text
                            glfDescricaoLog = glfDescricaoLog & "; Nome Dependente: " & Converte_Texto(Trim(txtNmDependente.Text))
                            glfDescricaoLog = glfDescricaoLog & "; Data Nascimento: " & mskDtNascimento.Text
                            glfDescricaoLog = glfDescricaoLog & "; Verba: " & snpDependenteVerba("cdVerba").Value
                            glfDescricaoLog = glfDescricaoLog & "; Idade Limite: " & snpDependenteVerba("nrIdadeLimite").Value
                            glfDescricaoLog = glfDescricaoLog & "; Data Suspensão: " & If(IsDate6(snpDependenteVerba("dtSuspensao").Value), snpDependenteVerba("dtSuspensao").Value, "")
                            glfDescricaoLog = supDuplicaAspas(glfDescricaoLog)
                            supLogAtualizacao(sbbButtonBar.Menu, "EXC" & glfDescricaoLog)

                            glbItemSelect = "Dep="
                            glbItemSelect = glbItemSelect & mskCdDependente.Text
                            glbItemSelect = glbItemSelect & ",Cod="
                            glbItemSelect = glbItemSelect & snpDependenteVerba("cdVerba").Value

                            glbItemSelect = glbItemSelect & ",Idade="
                            glbItemSelect = glbItemSelect & snpDependenteVerba("nrIdadeLimite").Value
                            glbItemSelect = glbItemSelect & ",Prop="
                            glbItemSelect = glbItemSelect & snpDependenteVerba("inProporcionalInicio").Value

                            glbItemSelect = glbItemSelect & ",Dt="
                            glbItemSelect = glbItemSelect & If(IsDate6(snpDependenteVerba("dtSuspensao").Value), snpDependenteVerba("dtSuspensao").Value, "")

                            ' Exclusions for removed verbas are logged with sequence number 2.
                            Call GravaLogCadastroAtualizacao(4, "EXC", 2, SelecaoFuncionario.Codigo, "cdVerba", glbItemSelect, " ")

                        End If
                        snpDependenteVerba.MoveNext()
                    Loop

                    ' Every existing row is deleted, including unchanged ones, and the grid is
                    ' reinserted below.
                    strSQL = String.Format("DELETE FROM DependenteVerba 
                        WHERE CdMatricula = {0} 
                            AND SqContrato = {1}
                            AND CdDependente = {2}", Val(SelecaoFuncionario.Matricula), Val(mskSqContrato.Text), Val(Me.mskCdDependente.Text))

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        Return False
                    End If
                End If
            Finally
                snpDependenteVerba.Close()
            End Try

            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF
                strSQL = "INSERT INTO DependenteVerba (CdMatricula,SqContrato,"
                strSQL = strSQL & "CdPessoa,CdDependente,CdVerba,NrIdadeLimite,"
                strSQL = strSQL & "CdFaixaIdade,CdFaixaCalculo,inProporcionalInicio,dtSuspensao) Values ("
                strSQL = strSQL & Val(SelecaoFuncionario.Matricula) & "," & Val(mskSqContrato.Text) & ","
                strSQL = strSQL & SelecaoFuncionario.Codigo & "," & Val(mskCdDependente.Text) & ","
                If glfGrid.Dados.FieldByName("cdVerba").AsInteger > 0 Then
                    strSQL = strSQL & Val(glfGrid.Dados.FieldByName("cdVerba").AsString) & ","
                    glbItemSelect = "Dep=" & mskCdDependente.Text & ",Cod=" & Val(glfGrid.Dados.FieldByName("cdVerba").AsString)

                    strSQL = strSQL & Val(glfGrid.Dados.FieldByName("nrIdadeLimite").AsString) & ","
                    glbItemSelect = glbItemSelect & ",Idade=" & Val(glfGrid.Dados.FieldByName("nrIdadeLimite").AsString)
                    ' CdFaixaIdade and CdFaixaCalculo are inserted as 0.
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    ' The flag is the first letter of the combo text, so "Sim" becomes "S" and
                    ' "Não" becomes "N".
                    glbItemSelect = glbItemSelect & ",Prop=" & Mid(glfGrid.Dados.FieldByName("inProporcionalInicio").AsString, 1, 1)
                    strSQL = strSQL & "'" & Mid(glfGrid.Dados.FieldByName("inProporcionalInicio").AsString, 1, 1) & "',"

                    glbItemSelect = glbItemSelect & ",Dt=" & glfGrid.Dados.FieldByName("dtSuspensao").AsString
                    If IsDate6(glfGrid.Dados.FieldByName("dtSuspensao").AsString) Then
                        ' The date goes in as a #mm/dd/yyyy# literal, and as null when the cell is
                        ' not a valid date.
                        strSQL = strSQL & "#" & Format6(glfGrid.Dados.FieldByName("dtSuspensao").AsString, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        strSQL = strSQL & "null"
                    End If
                    strSQL = strSQL & ")"
                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        Return False
                    End If

                    ' Alterou starts True to mean "not found in the snapshot", which marks an
                    ' inclusion.
                    Alterou = True
                    If glfInclui Then
                        Inverteu = True
                    Else
                        Inverteu = False
                        ' When a field differs, Exit For leaves i on the matching snapshot slot,
                        ' so the ALT branch below logs that slot's old values. A match with no
                        ' difference finishes the loop and writes no log.
                        For i = 0 To VB6ArrayMethods.UBound6(glfVerbaAnt, 1)
                            If glfGrid.Dados.FieldByName("cdVerba").AsString = glfVerbaAnt(i).campo1 Then
                                Alterou = False

                                If glfGrid.Dados.FieldByName("nrIdadeLimite").AsString <> glfVerbaAnt(i).campo2 Then
                                    Inverteu = True
                                    Exit For
                                End If
                                If Mid(glfGrid.Dados.FieldByName("inProporcionalInicio").AsString, 1, 1) <> glfVerbaAnt(i).campo3 Then
                                    Inverteu = True
                                    Exit For
                                End If
                                If Trim(glfGrid.Dados.FieldByName("dtSuspensao").AsString) <> Trim(glfVerbaAnt(i).campo4) Then
                                    Inverteu = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If Alterou Then Inverteu = True
                    If Inverteu Then
                        ' A new dependent or a new verba logs INC with an empty old value;
                        ' otherwise ALT logs the snapshot values as old and glbItemSelect as new.
                        If glfInclui Or Alterou Then

                            glfDescricaoLog = " DEPENDENTEVERBA-cdMatricula:" & SelecaoFuncionario.Matricula
                            glfDescricaoLog = glfDescricaoLog & "; sqContrato: " & mskSqContrato.Text
                            glfDescricaoLog = glfDescricaoLog & "; Nome Funcionário: " & BuscaInformacaoPessoa(SelecaoFuncionario.Codigo, "nmPessoa")
                            glfDescricaoLog = glfDescricaoLog & "; cdDependente: " & mskCdDependente.Text
                            glfDescricaoLog = glfDescricaoLog & "; Nome Dependente: " & Converte_Texto(Trim(txtNmDependente.Text))
                            glfDescricaoLog = glfDescricaoLog & "; Data Nascimento: " & mskDtNascimento.Text
                            glfDescricaoLog = glfDescricaoLog & "; Verba: "
                            glfDescricaoLog = glfDescricaoLog & Val(glfGrid.Dados.FieldByName("cdVerba").AsString)

                            glbItemSelect = "Dep=" & mskCdDependente.Text & ",Cod=" & Val(glfGrid.Dados.FieldByName("cdVerba").AsString)

                            glfDescricaoLog = glfDescricaoLog & "; Idade Limite: "
                            glfDescricaoLog = glfDescricaoLog & Val(glfGrid.Dados.FieldByName("nrIdadeLimite").AsString)

                            glbItemSelect = glbItemSelect & ",Idade=" & Val(glfGrid.Dados.FieldByName("nrIdadeLimite").AsString)
                            glfDescricaoLog = glfDescricaoLog & "; Prop. Início: "
                            glbItemSelect = glbItemSelect & ",Prop="
                            glfDescricaoLog = glfDescricaoLog & glfGrid.Dados.FieldByName("inProporcionalInicio").AsString
                            glbItemSelect = glbItemSelect & Mid(glfGrid.Dados.FieldByName("inProporcionalInicio").AsString, 1, 1)

                            glfDescricaoLog = glfDescricaoLog & "; Data Suspensão: "
                            glbItemSelect = glbItemSelect & ",Dt="
                            glfDescricaoLog = glfDescricaoLog & glfGrid.Dados.FieldByName("dtSuspensao").AsString
                            glbItemSelect = glbItemSelect & glfGrid.Dados.FieldByName("dtSuspensao").AsString
                            glfDescricaoLog = supDuplicaAspas(glfDescricaoLog)
                            supLogAtualizacao(sbbButtonBar.Menu, "INC" & glfDescricaoLog)

                            ' shtSequencia is not assigned in this method, so the sequence passed
                            ' is 1.
                            Call GravaLogCadastroAtualizacao(4, "INC", (shtSequencia + 1), SelecaoFuncionario.Codigo, "cdVerba", " ", glbItemSelect)
                        Else
                            glfDescricaoLog = " DEPENDENTEVERBA-cdMatricula:" & SelecaoFuncionario.Matricula
                            glfDescricaoLog = glfDescricaoLog & "; sqContrato: " & mskSqContrato.Text
                            glfDescricaoLog = glfDescricaoLog & "; Nome Funcionário: " & BuscaInformacaoPessoa(SelecaoFuncionario.Codigo, "nmPessoa")
                            glfDescricaoLog = glfDescricaoLog & "; cdDependente: " & mskCdDependente.Text
                            glfDescricaoLog = glfDescricaoLog & "; Nome Dependente: " & Converte_Texto(Trim(txtNmDependente.Text))
                            glfDescricaoLog = glfDescricaoLog & "; Data Nascimento: " & mskDtNascimento.Text
                            glfDescricaoLog = glfDescricaoLog & "; Verba: " & glfVerbaAnt(i).campo1
                            glfDescricaoLog = glfDescricaoLog & "; Idade Limite: " & glfVerbaAnt(i).campo2
                            glfDescricaoLog = glfDescricaoLog & "; Prop. Início: " & glfVerbaAnt(i).campo3
                            glfDescricaoLog = glfDescricaoLog & "; Data Suspensão: " & glfVerbaAnt(i).campo4
                            glfDescricaoLog = supDuplicaAspas(glfDescricaoLog)
                            supLogAtualizacao(sbbButtonBar.Menu, "ALT" & glfDescricaoLog)
                            Call GravaLogCadastroAtualizacao(4, "ALT", (shtSequencia + 1), SelecaoFuncionario.Codigo, "cdVerba", "Dep=" & mskCdDependente.Text & ",Cod=" & glfVerbaAnt(i).campo1 & ",Idade=" & glfVerbaAnt(i).campo2 & ",Prop=" & glfVerbaAnt(i).campo3 & ",Dt=" & glfVerbaAnt(i).campo4, glbItemSelect)
                        End If
                    End If
                End If

                glfGrid.Dados.MoveNext()
            Loop

            Return True

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Opens the selected row in the entry panel for editing. glfAlterou and glfRow mark the edit,
    ''' and the grid, Grava and Exclui stay disabled until MostraDadosNoGrid writes the row back.
    ''' </summary>
    Public Sub grdRegistros_DblClick()
        Try
            If glfGrid.Dados.FieldByName("cdVerba").AsString = "" Then
                Exit Sub
            End If

            mskCdVerba.Text = glfGrid.Dados.FieldByName("cdVerba").AsString
            mskCdVerba.Description = glfGrid.Dados.FieldByName("dsVerba").AsString
            mskNrIdadeLimite.Text = glfGrid.Dados.FieldByName("nrIdadeLimite").AsString
            cboinProporcionalInicio.ListIndex = FindComboIndex(cboinProporcionalInicio, glfGrid.Dados.FieldByName("inProporcionalInicio").AsString)
            mskdtSuspensao.Text = glfGrid.Dados.FieldByName("dtSuspensao").AsString
            glfDtSuspensaoAnt = mskdtSuspensao.Text

            glfAlterou = True

            glfRow = grdRegistros.RowIndex

            grdRegistros.Enabled = False

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            supVoltaCampo(mskCdVerba)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the index of the first combo item whose text equals result exactly, or -1 when none
    ''' matches.
    ''' </summary>
    Private Function FindComboIndex(ByVal cbo As VB6ComboBox, ByVal result As String) As Short
        Dim i As Short

        FindComboIndex = -1

        For i = 0 To cbo.ListCount - 1
            If result = cbo.List(i) Then
                FindComboIndex = i
                Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Prints "code - description" for the cargo followed by a blank line, and clears the
    ''' cargo-break flag so the name is not repeated.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        Dim strTexto As String

        'Imprime o nome do cargo
        strTexto = parCdCargo & " - " & parDsCargo
        supImprimeLinha(strTexto, "<N>")
        strTexto = ""
        supImprimeLinha(strTexto, "")
        glfQuebrouCargo = 0

    End Sub

    ''' <summary>
    ''' Prints the open lotação names for levels 1 to parNivel, indented by their level number in
    ''' spaces (level 2 gets two spaces), followed by a blank line.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim strTexto As String, vVar As Short

        For vVar = 1 To parNivel
            strTexto = String6(glfTabNiveis(vVar).Nivel, " ") & glfTabNiveis(vVar).nome
            supImprimeLinha(strTexto, "<N>")
        Next vVar
        strTexto = ""
        supImprimeLinha(strTexto, "")
    End Sub

    ''' <summary>
    ''' Prints a level's name and dependent count. This happens only when the level is within the
    ''' totalization depth and its count is nonzero. A level at or above the page-jump level
    ''' requests a jump, and headings are re-requested for the next section.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        Dim strTexto As String

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If glfTabNiveis(Nivel).reglidos Then

                If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                    If Not glbSaltouPagina Then
                        glfSaltarDePagina = True
                    End If
                End If
                glfImprimeCabecalho = True
                If glfImprimeTotal Then
                    strTexto = ""
                    supImprimeLinha(strTexto, "")
                    glfImprimeTotal = False
                End If
                supImprimeLinha(glfTabNiveis(Nivel).nome, "<CR>")
                strTexto = String6(61, " ") & "Quantidade de Dependentes: " & Format6(glfTabNiveis(Nivel).reglidos, "@@@@", 0, 0)
                supImprimeLinha(strTexto, "")

            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens or blanks a slot. A non-zero ZeraNivel empties the slot's identity. Otherwise the slot
    ''' takes the current snpControleQuebra row, with its name built as masked code, "-" and lotação
    ''' name. The counters are reset in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, glfMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        glfTabNiveis(Nivel).ValAtu = 0
        glfTabNiveis(Nivel).reglidos = 0
    End Sub

    ''' <summary>
    ''' Loads the typed dependent and their verbas. An unknown code sets glfInclui and stops. A
    ''' known one fills the panel, appends each DependenteVerba row to the grid, records it in
    ''' glfVerbaAnt, and locks the key fields so the loaded rows cannot be saved under another key.
    ''' </summary>
    Private Sub CarregaGridRegistros()
        Dim strDescVerba As String
        Dim snaPessoaDependente As DAORecordset

        ' Resets the snapshot to the single empty slot 0.
        ReDim glfVerbaAnt(0)
        If Not supCreateRecordset(String.Format("SELECT 
                Dependente.*
                ,Pessoa.NmPessoa
                ,Pessoa.DtNascimento
                ,Pessoa.TpSexo
                ,Dependente.cdpessoadependente 
            FROM Dependente, Pessoa 
            WHERE Dependente.cdPessoa = {0} 
                AND CdDependente = {1}
                AND dependente.cdpessoadependente = pessoa.cdPessoa", SelecaoFuncionario.Codigo, Val(mskCdDependente.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.dbOpenDynaset, glbPlataforma, snaPessoaDependente) Then
            Exit Sub
        End If

        Try
            If snaPessoaDependente.EOF Then
                supSMsgBox("Dependente não cadastrado.", vbExclamation)
                supVoltaCampo(mskCdDependente)
                glfInclui = True
                Exit Sub
            Else
                glfInclui = False
                grdRegistros.Enabled = True


                glfCdpessoaDEP = snaPessoaDependente("CdPessoaDependente").Value
                Me.txtNmDependente.Text = snaPessoaDependente("NmPessoa").Value
                mskDtNascimento.Text = If(IsDate6(snaPessoaDependente("DtNascimento").Value), snaPessoaDependente("DtNascimento").Value, "")
                ' A tpSexo other than "F" or "M" leaves both options cleared.
                optFeminino.Value = (snaPessoaDependente("tpSexo").Value = "F")
                optMasculino.Value = (snaPessoaDependente("tpSexo").Value = "M")
                mskcdGrauDependencia.Text = snaPessoaDependente("cdGrauDependencia").Value
            End If
        Finally
            snaPessoaDependente.Close()
        End Try

        LeituraGrauDependencia()

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        If Not supCreateRecordset(String.Format("SELECT * 
            FROM DependenteVerba 
            WHERE CdMatricula = {0} 
                AND SqContrato = {1} 
                AND CdDependente = {2}", Val(SelecaoFuncionario.Matricula), Val(mskSqContrato.Text), Val(Me.mskCdDependente.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        TipoRecordset.dbOpenDynaset, glbPlataforma, snpDependenteVerba) Then
            Exit Sub
        End If

        Try
            If Not snpDependenteVerba.EOF Then
                Do While Not snpDependenteVerba.EOF
                    strDescVerba = Procuraverba(snpDependenteVerba("cdVerba").Value, "D")
                    ' The stored "S" is shown as "Sim" and anything else as "Não", matching the
                    ' combo texts.
                    If snpDependenteVerba("inProporcionalInicio").Value = "S" Then
                        glbParametro = "Sim"
                    Else
                        glbParametro = "Não"
                    End If
                    If IsDate6(snpDependenteVerba("dtSuspensao").Value) Then
                        glbParametro1 = snpDependenteVerba("dtSuspensao").Value
                    Else
                        glbParametro1 = ""
                    End If

                    glfGrid.Dados.Insert()
                    glfGrid.Dados.FieldByName("cdVerba").AsInteger = snpDependenteVerba("cdVerba").Value
                    glfGrid.Dados.FieldByName("dsVerba").AsString = strDescVerba
                    glfGrid.Dados.FieldByName("nrIdadeLimite").AsInteger = snpDependenteVerba("nrIdadeLimite").Value
                    glfGrid.Dados.FieldByName("inProporcionalInicio").AsString = glbParametro
                    If glbParametro1 <> "" Then
                        glfGrid.Dados.FieldByName("dtSuspensao").AsDate = snpDependenteVerba("dtSuspensao").Value
                    End If

                    ' Grows the snapshot by one slot, so after n rows the upper bound is n and the
                    ' rows sit in slots 1 to n.
                    ReDim Preserve glfVerbaAnt(0 To VB6ArrayMethods.UBound6(glfVerbaAnt, 1) + 1)

                    glfVerbaAnt(VB6ArrayMethods.UBound6(glfVerbaAnt, 1)).campo1 = snpDependenteVerba("cdVerba").Value
                    glfVerbaAnt(VB6ArrayMethods.UBound6(glfVerbaAnt, 1)).campo2 = snpDependenteVerba("nrIdadeLimite").Value
                    glfVerbaAnt(VB6ArrayMethods.UBound6(glfVerbaAnt, 1)).campo3 = snpDependenteVerba("inProporcionalInicio").Value
                    With glfVerbaAnt(VB6ArrayMethods.UBound6(glfVerbaAnt, 1))
                        .campo4 = If(IsDate6(snpDependenteVerba("dtSuspensao").Value), snpDependenteVerba("dtSuspensao").Value, "")
                    End With

                    snpDependenteVerba.MoveNext()
                Loop

                glfGrid.Atualiza()
            End If
        Finally
            snpDependenteVerba.Close()
        End Try

        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        Me.txtCdMatricula.Enabled = False
        Me.mskSqContrato.Enabled = False
        Me.mskCdDependente.Enabled = False
    End Sub

    ''' <summary>
    ''' Clears the description first, so an empty description after the lookup means the grade was
    ''' not found; an empty code is looked up as 0.
    ''' </summary>
    Private Sub LeituraGrauDependencia()
        Dim snaGrauDependencia As DAORecordset

        Me.mskcdGrauDependencia.Description = ""

        If Not supCreateRecordset(String.Format("SELECT 
                DsGrauDependencia 
            FROM GrauDependencia
            WHERE cdGrauDependencia = {0}", Val(Me.mskcdGrauDependencia.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        TipoRecordset.dbOpenDynaset, glbPlataforma, snaGrauDependencia) Then
            Exit Sub
        End If
        Try
            If Not snaGrauDependencia.EOF Then
                Me.mskcdGrauDependencia.Description = snaGrauDependencia("DsGrauDependencia").Value
            End If
        Finally
            snaGrauDependencia.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Works in two stages. With the key fields still enabled, it clears the employee. With a
    ''' dependent loaded, it unlocks the keys but keeps the employee and focuses the dependent code,
    ''' so a second press clears everything. The dependent panel, grid and buttons are reset in both
    ''' stages.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            If Me.txtCdMatricula.Enabled And Me.txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()

                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                Me.txtNmFuncionario.Enabled = True
                Me.txtCdMatricula.Enabled = True
                Me.CmdBotaoConsultaEspecifica.Enabled = True
                Me.mskCdDependente.Enabled = True
                supVoltaCampo(mskCdDependente)
            End If

            glbCdAtivo = 0

            Me.mskCdDependente.Clear()
            Me.txtNmDependente.Clear()
            Me.mskDtNascimento.Clear()
            Me.mskcdGrauDependencia.Clear()
            Me.mskcdGrauDependencia.Description = ""
            Me.optMasculino.Value = False
            Me.optFeminino.Value = False

            Me.glfRow = 0
            glfAlterou = 0

            LimpaGrid()

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.sbbButtonBar.Buttons("Copia").Enabled = False
            glfCdAtivo = 0

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the entry panel and the in-memory grid.
    ''' </summary>
    Private Sub LimpaGrid()
        mskCdVerba.Clear()
        mskCdVerba.Description = ""
        mskNrIdadeLimite.Clear()
        cboinProporcionalInicio.ListIndex = -1
        mskdtSuspensao.Clear()

        glfGrid.Dados.DeleteAll()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Commits the entry panel to the grid. In edit mode it overwrites the row at the grid's
    ''' RowIndex, which cannot move while the grid is disabled; otherwise it appends a row. It then
    ''' clears the panel, ends the edit, and re-enables Grava and Exclui by permission.
    ''' </summary>
    Private Sub MostraDadosNoGrid()
        If mskCdVerba.Text = "" Or Val(mskCdVerba.Text) = 0 Then
            supSMsgBox("Falta informar a verba.", vbExclamation)
            supVoltaCampo(mskCdVerba)
            Exit Sub
        End If

        If glfAlterou Then
            glfAlterou = False
            glfRow = 0
            glfGrid.Dados.Index = grdRegistros.RowIndex
            glfGrid.Dados.FieldByName("cdVerba").AsString = mskCdVerba.Text
            glfGrid.Dados.FieldByName("dsVerba").AsString = mskCdVerba.Description
            glfGrid.Dados.FieldByName("nrIdadeLimite").AsString = mskNrIdadeLimite.Text
            glfGrid.Dados.FieldByName("inProporcionalInicio").AsString = cboinProporcionalInicio.Text
            glfGrid.Dados.FieldByName("dtSuspensao").AsString = mskdtSuspensao.Text
            grdRegistros.Enabled = True
        Else
            glfGrid.Dados.Insert()
            glfGrid.Dados.FieldByName("cdVerba").AsString = mskCdVerba.Text
            glfGrid.Dados.FieldByName("dsVerba").AsString = mskCdVerba.Description
            glfGrid.Dados.FieldByName("nrIdadeLimite").AsString = mskNrIdadeLimite.Text
            glfGrid.Dados.FieldByName("inProporcionalInicio").AsString = cboinProporcionalInicio.Text
            glfGrid.Dados.FieldByName("dtSuspensao").AsString = mskdtSuspensao.Text
            grdRegistros.Enabled = True
        End If

        glfGrid.Atualiza()

        mskCdVerba.Clear()
        mskCdVerba.Description = ""
        mskNrIdadeLimite.Clear()
        cboinProporcionalInicio.ListIndex = -1
        mskdtSuspensao.Clear()

        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        supVoltaCampo(mskCdVerba)
    End Sub


    Public Sub mskCdDependente_Leave()
        Try
            ' Moving focus to navigation buttons or to the matricula and contract fields leaves
            ' the dependent code unvalidated.
            If Form.ActiveControl6 Is Nothing Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroDependente Then Exit Sub
            If Form.ActiveControl6 Is cmdDependenteAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoDependente Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoDependente Then Exit Sub

            If Form.ActiveControl6 Is txtCdMatricula Then Exit Sub
            If Form.ActiveControl6 Is mskSqContrato Then Exit Sub
            If Form.ActiveControl6.hwnd = 0 Then
                mskCdDependente.Clear()
            End If

            If Not supValidaCampo(mskCdDependente) Then Exit Sub

            ' Any non-empty text triggers a load, because of the Or.
            If mskCdDependente.Text <> "" Or Val(mskCdDependente.Text) > 0 Then
                CarregaGridRegistros()
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the grade code; a blank or zero code is normalized to "0" with no description.
    ''' </summary>
    Public Sub mskcdGrauDependencia_Leave()
        Try
            If Not supValidaCampo(mskcdGrauDependencia) Then Exit Sub

            If mskcdGrauDependencia.Text <> "" AndAlso Val(mskcdGrauDependencia.Text) <> 0 Then
                LeituraGrauDependencia()
                If mskcdGrauDependencia.Description = "" Then
                    supSMsgBox("Grau de dependência não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdGrauDependencia)
                End If
            Else
                mskcdGrauDependencia.Description = ""
                mskcdGrauDependencia.Text = "0"
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed verba: it must exist, must not already be in the grid, and must be set
    ''' up for dependents. Defaults are then loaded and the INSS warning applies to "1004". A blank
    ''' field exits silently so the user can leave the panel empty.
    ''' </summary>
    Public Sub mskCdVerba_Leave()
        Try
            If Form.ActiveControl6 Is cmdPrimeiroDependente Then Exit Sub
            If Form.ActiveControl6 Is cmdDependenteAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoDependente Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoDependente Then Exit Sub

            If mskCdVerba.Text = "" Or mskCdVerba.Text = " " Then Exit Sub
            If Not supValidaCampo(mskCdVerba) Then Exit Sub

            If mskCdVerba.Text = "" Or Val(mskCdVerba.Text) = 0 Then
                supSMsgBox("Informe o código da verba.", vbExclamation)
                supVoltaCampo(mskCdVerba)
                Exit Sub
            End If

            mskCdVerba.Description = Procuraverba(mskCdVerba.Text, "D")

            If mskCdVerba.Description = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                supVoltaCampo(mskCdVerba)
                Exit Sub
            End If

            ' The row under edit is skipped, so re-entering an edited row's own verba is not a
            ' duplicate.
            If VerificaVerbaInformada(mskCdVerba.Text) Then
                supSMsgBox("Verba já informada.", vbExclamation)
                mskCdVerba.Description = ""
                supVoltaCampo(mskCdVerba)
                Exit Sub
            End If

            ProcuraVerbaInstalacao()

            ' Outside edit mode an empty age limit after ProcuraVerbaInstalacao means no
            ' InstalacaoDependente row exists for the verba.
            If mskNrIdadeLimite.Text = "" Then
                supSMsgBox("Verba não instalada para dependência.", vbExclamation)
                mskCdVerba.Description = ""
                supVoltaCampo(mskCdVerba)
                Exit Sub
            End If

            If mskCdVerba.Text = "1004" Then
                If CriticaVinculo() Then
                    supSMsgBox("O funcionário não contribui para o INSS.", vbExclamation)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' True when the contract's employment link has tpINSS "E" or "N". The result is False when the
    ''' lookup fails or finds no row.
    ''' </summary>
    Public Function CriticaVinculo() As Boolean
        Dim rsVinculo As DAORecordset
        If Not supCreateRecordset(String.Format("SELECT 
                VinculoEmpregaticio.tpINSS 
            FROM Funcionario, VinculoEmpregaticio
            WHERE Funcionario.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio
                AND cdMatricula = {0}
                AND sqContrato = {1}", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        TipoRecordset.dbOpenDynaset, glbPlataforma, rsVinculo) Then
            Return False
        End If
        Try
            If Not rsVinculo.EOF Then
                Return (rsVinculo("TpInss").Value = "E" OrElse rsVinculo("TpInss").Value = "N")
            End If
        Catch ex As Exception
            rsVinculo.Close()
        End Try
        Return False
    End Function

    Public Sub mskDtNascimento_Leave()
        Try
            If Not supValidaCampo(mskDtNascimento) Then Exit Sub
            If Not ValidaData(Me.mskDtNascimento) Then Exit Sub

            If mskDtNascimento.Text = "" Then Exit Sub

            ' Future birth dates are rejected; an empty date was accepted just above.
            If CDate6(Me.mskDtNascimento.Text) > Now Then
                supSMsgBox("Data de nascimento inválida.", vbExclamation)
                supVoltaCampo(mskDtNascimento)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Once a verba is entered, the age limit must be non-zero.
    ''' </summary>
    Public Sub mskNrIdadeLimite_Leave()
        Try
            If Form.ActiveControl6 Is cmdPrimeiroDependente Then Exit Sub
            If Form.ActiveControl6 Is cmdDependenteAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoDependente Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoDependente Then Exit Sub
            If Not supValidaCampo(mskNrIdadeLimite) Then Exit Sub

            If mskCdVerba.Text = "" Or mskCdVerba.Text = " " Then Exit Sub

            If mskNrIdadeLimite.Text = "" Or Val(mskNrIdadeLimite.Text) = 0 Then
                supSMsgBox("Informe a idade limite.", vbExclamation)
                supVoltaCampo(mskNrIdadeLimite)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub optFeminino_Leave()
        Try
            supValidaCampo(optFeminino)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub optMasculino_Leave()
        Try
            supValidaCampo(optMasculino)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the verba's default age limit and proportional flag from InstalacaoDependente. The
    ''' combo is cleared, and defaults are copied only when no grid row is being edited. "S" selects
    ''' index 0 ("Sim") and any other value index 1. With no row the fields are left as they were.
    ''' </summary>
    Private Sub ProcuraVerbaInstalacao()
        Dim snaInstalacaoDependente As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT 
                NrIdadeLimite
                ,inProporcionalInicio 
            FROM InstalacaoDependente 
            WHERE cdVerba = {0}", Val(Me.mskCdVerba.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        TipoRecordset.dbOpenDynaset, glbPlataforma, snaInstalacaoDependente) Then
            Exit Sub
        End If
        Try
            If Not snaInstalacaoDependente.EOF Then
                cboinProporcionalInicio.ListIndex = -1
                If Not glfAlterou Then
                    Me.mskNrIdadeLimite.Text = snaInstalacaoDependente("nrIdadeLimite").Value
                    If snaInstalacaoDependente("inProporcionalInicio").Value = "S" Then
                        cboinProporcionalInicio.ListIndex = 0
                    Else
                        cboinProporcionalInicio.ListIndex = 1
                    End If
                End If
            End If
        Finally
            snaInstalacaoDependente.Close()
        End Try
    End Sub

    Public Sub txtNmDependente_Leave()
        Try
            supValidaCampo(txtNmDependente)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the grid for another row with the same verba, skipping glfRow. Grid codes are compared
    ''' through Val, so "015" matches 15. On a miss, the screen grid's RowIndex is set back to
    ''' glfRow.
    ''' </summary>
    Private Function VerificaVerbaInformada(ByVal PVerba As Object) As Boolean
        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF
            If glfGrid.Dados.Index <> glfRow Then
                If Val(glfGrid.Dados.FieldByName("cdVerba").AsString) = PVerba Then
                    Return True
                End If
            End If
            glfGrid.Dados.MoveNext()
        Loop

        Me.grdRegistros.RowIndex = glfRow

        Return False
    End Function

    ''' <summary>
    ''' Copy is enabled once the selector reports a completed employee selection, because Copia
    ''' needs its cdPessoa, matricula and contract.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Me.sbbButtonBar.Buttons("Copia").Enabled = True
        Screen6.MousePointer = vbDefault
    End Sub

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Form controls driven by this controller; the handlers above are named after them.
    ''' </summary>
    Public WithEvents cboinProporcionalInicio As ISUComboBox
    Public WithEvents cmdPrimeiroDependente As ISUCommandButton
    Public WithEvents cmdDependenteAnterior As ISUCommandButton
    Public WithEvents cmdProximoDependente As ISUCommandButton
    Public WithEvents cmdUltimoDependente As ISUCommandButton
    Public WithEvents mskNrIdadeLimite As ISUMask
    Public WithEvents grdRegistros As ISUGrid
    Public WithEvents mskCdVerba As ISUMask
    Public WithEvents mskdtSuspensao As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents mskCdDependente As ISUMask
    Public WithEvents mskcdGrauDependencia As ISUMask
    Public WithEvents optMasculino As ISUOptionButton
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents txtNmDependente As ISUMask
    Public WithEvents mskDtNascimento As ISUMask
    Public WithEvents optFeminino As ISUOptionButton
    Public WithEvents txtNmFuncionario As ISUMask
End Class
