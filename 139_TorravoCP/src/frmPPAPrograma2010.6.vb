' Drives the program-of-government entry form: clearing it, keeping an indicator array in step
' with a virtual grid, moving between tabs and validating fields as focus passes through them, and
' keeping a grid of sustainable-development objective/goal pairs. The indicator rows live in
' locIndicadores, with slot 0 as a placeholder, so grid row N reads slot N and trgIndicadores.Rows
' always equals UBound(locIndicadores). The objective/goal pairs live in glfGridDataODS, bound to
' trgOBS. Several handlers move that grid's current record, and a later delete acts on whatever
' record is current. Code lookups are done on field exit through the objective and goal services.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPPAPrograma2010
    Inherits SUForm

    'TRECHOS RELATIVOS A PPA'10
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Resets the whole form to a blank new-program state. Save and delete are disabled and the
        ' tab control is locked until a program code and change date are entered again.
        Try

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            tabPrograma.Enabled = False
            cmdBuscaDatas.Enabled = False
            mskdtAlteracao.Enabled = True
            mskcdPrograma.Enabled = True
            txtFoco.Enabled = True
            mskcdPrograma.Clear()
            mskdtAlteracao.Clear()

            ' A next sequence number is proposed only while the status is not "PPA Aprovado";
            ' otherwise the program code stays empty after the Clear above.
            If glfStatusPPA <> "PPA Aprovado" Then
                mskcdPrograma.Text = funProximaSequenciaPrograma()
            End If

            cboPeriodicidade.Text = ""
            cboAbrangencia.Text = ""
            txtdsPrograma.Clear()
            txtdsObjetivo.Clear()
            txtdsObjetivoSetorial.Clear()
            txtdsProblema.Clear()
            txtDsJustificativa.Clear()
            txtdsPublicoAlvo.Clear()
            cboCdTipoPrograma.ListIndex = -1
            mskcdMacroObjetivo.Text = ""
            optNatureza(0).Value = True
            mskdtInicial.Clear()
            mskdtFinal.Clear()
            mskCdOrgao.Clear()
            mskCdUnidade.Clear()
            mskCdDepartamento.Clear()

            mskcdObjetivoDesenvolvimentoSustentavel.Clear()
            mskcdMetaDesenvolvimentoSustentavel.Clear()

            tabPrograma.Tab = 0
            lblGerenteProg.Caption = "Gerente: "
            subLimpaCamposIndicadores()

            ' Drops the per-session views named with glfSufixoView, using the LDO/LOA routine when
            ' either of those modules is active and the PPA routine otherwise.
            If glbModuloLDO Or glbModuloLOA Then
                Call subExcluiViewsLDO(glfSufixoView)
            Else
                Call subExcluiViewsPPA(glfSufixoView)
            End If

            ' Leaves only placeholder slot 0 with zero grid rows, which is the empty state that
            ' RowDelete and Fetch expect (Rows = UBound = 0).
            ReDim locIndicadores(0)
            trgIndicadores.Rows = 0

            Call MontaGridODS()

            ' The sustainable-development tab (index 3, the one the objective field's Enter
            ' selects) is shown only when glbUFPrefeitura is "SP".
            If glbUFPrefeitura <> "SP" Then
                tabPrograma.TabVisible(3) = False
            End If

            ' A situation value that matches none of the three cases leaves every situation option
            ' unchecked.
            Call SetarSituacaoPrograma(0)

            Call supVoltaCampo(mskcdPrograma)

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the indicator entry area without touching the indicator array itself, so rows already
    ''' in trgIndicadores survive. It is called from Limpa after the array is reset.
    ''' </summary>
    Private Sub subLimpaCamposIndicadores()

        mskcdIndicador.Enabled = True
        mskcdIndicador.Clear()
        lbcdUnidadeMedida.Caption = ""
        lbdsUnidadeMedida.Caption = ""
        lbdsTipoIndicadorBasico.Caption = ""

        'LIMPA OBJETIVOS
        trgIndices.Clear()

        mskdsFonte.Clear()
        mskdtApuracao.Clear()
        mskdsFormula.Clear()
        ' Both combos are also blanked by text in Limpa; here the selection index is reset as
        ' well.
        cboPeriodicidade.ListIndex = -1
        cboAbrangencia.ListIndex = -1

        'Inicializacao necessaria para tratamento da grade 
        locIndiceAtual = 0
        locIndicePrevisto = 0
        locIndiceAno1 = 0
        locIndiceAno2 = 0
        locIndiceAno3 = 0
        locIndiceAno4 = 0

        ' Returns the insert button to its insert caption, with S as the access key.
        cmdInsere.Caption = "In&sere"

        cmdRemove.Enabled = False

    End Sub

    ''' <summary>
    ''' Removes the grid's current row from locIndicadores by shifting later slots down one place
    ''' and shrinking the array. A RowIndex of 0 is the placeholder and is ignored. Example: with
    ''' Rows = 3, deleting row 2 copies slot 3 into slot 2, ReDims to UBound 2 and sets Rows to 2.
    ''' </summary>
    Private Sub trgIndicadores_RowDelete(ByVal Row As Integer) Handles trgIndicadores.RowDelete

        If trgIndicadores.RowIndex > 0 Then

            ' The loop bound reads Rows before it is reduced below, so the last occupied slot is
            ' included in the shift.
            For locContador = trgIndicadores.RowIndex + 1 To trgIndicadores.Rows Step 1
                locIndicadores(locContador - 1).cdIndicador = locIndicadores(locContador).cdIndicador
                locIndicadores(locContador - 1).dsIndicador = locIndicadores(locContador).dsIndicador
                locIndicadores(locContador - 1).cdUnidade = locIndicadores(locContador).cdUnidade
                locIndicadores(locContador - 1).dsUnidade = locIndicadores(locContador).dsUnidade
                locIndicadores(locContador - 1).dsIndiceAtual = locIndicadores(locContador).dsIndiceAtual
                locIndicadores(locContador - 1).dsIndicePrevisto = locIndicadores(locContador).dsIndicePrevisto
                locIndicadores(locContador - 1).nrIndiceAno1 = locIndicadores(locContador).nrIndiceAno1
                locIndicadores(locContador - 1).nrIndiceAno2 = locIndicadores(locContador).nrIndiceAno2
                locIndicadores(locContador - 1).nrIndiceAno3 = locIndicadores(locContador).nrIndiceAno3
                locIndicadores(locContador - 1).nrIndiceAno4 = locIndicadores(locContador).nrIndiceAno4
                locIndicadores(locContador - 1).idApuracao = locIndicadores(locContador).idApuracao
                locIndicadores(locContador - 1).nmFonte = locIndicadores(locContador).nmFonte
                locIndicadores(locContador - 1).dsPeriodicidade = locIndicadores(locContador).dsPeriodicidade
                locIndicadores(locContador - 1).dtApuracao = locIndicadores(locContador).dtApuracao
                locIndicadores(locContador - 1).dsAbrangencia = locIndicadores(locContador).dsAbrangencia
                locIndicadores(locContador - 1).dsFormulaCalculo = locIndicadores(locContador).dsFormulaCalculo
                locIndicadores(locContador - 1).idTipoIndicadorBasico = locIndicadores(locContador).idTipoIndicadorBasico
            Next
            ' Preserve keeps slots 0..UBound-1; after the shift the final slot is a duplicate and
            ' is dropped.
            ReDim Preserve locIndicadores(UBound(locIndicadores) - 1)

            ' Rows is set from UBound so that the 1-based grid rows line up with the array indexes
            ' again.
            trgIndicadores.Rows = UBound(locIndicadores)
            trgIndicadores.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Virtual-grid callback: the grid asks for each cell, and the value is read from the slot with
    ''' the same index as the row. Columns 1 to 9 map to the fields below; any other column leaves
    ''' Value unchanged, so source, periodicity, date and formula are stored but not shown.
    ''' </summary>
    Private Sub trgIndicadores_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgIndicadores.Fetch
        Select Case Col
            Case 1 : Value = locIndicadores(Row).cdIndicador
            Case 2 : Value = locIndicadores(Row).dsIndicador
            Case 3 : Value = locIndicadores(Row).dsUnidade
            Case 4 : Value = locIndicadores(Row).dsIndiceAtual
            Case 5 : Value = locIndicadores(Row).dsIndicePrevisto
            Case 6 : Value = locIndicadores(Row).nrIndiceAno1
            Case 7 : Value = locIndicadores(Row).nrIndiceAno2
            Case 8 : Value = locIndicadores(Row).nrIndiceAno3
            Case 9 : Value = locIndicadores(Row).nrIndiceAno4
        End Select
    End Sub

    Private Sub txtDsJustificativa_Leave() Handles txtDsJustificativa.Leave

        Call supValidaCampo(txtDsJustificativa)

    End Sub

    ''' <summary>
    ''' When the objective holds fewer than 3 non-blank characters, it is prefilled with the program
    ''' description on entry.
    ''' </summary>
    Private Sub txtdsObjetivo_Enter() Handles txtdsObjetivo.Enter

        If Len(Trim(txtdsObjetivo.Text)) < 3 Then
            txtdsObjetivo.Text = txtdsPrograma.Text
        End If

    End Sub

    ''' <summary>
    ''' Swallows carriage return and line feed by setting KeyAscii to 0, so Enter cannot put a line
    ''' break into the objective text.
    ''' </summary>
    Private Sub txtdsObjetivo_KeyPress(ByRef KeyAscii As Short)

        If (KeyAscii = 13) Or (KeyAscii = 10) Then
            KeyAscii = 0
        End If

    End Sub

    Private Sub txtdsObjetivo_Leave() Handles txtdsObjetivo.Leave

        If Not supValidaCampo(txtdsObjetivo) Then
        Else
            If Not supCampoPreenchido(txtdsObjetivo) Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' These Enter handlers switch tabPrograma to the page that holds the field, so that tab
    ''' navigation never lands on a hidden tab.
    ''' </summary>
    Private Sub txtdsObjetivoSetorial_Enter() Handles txtdsObjetivoSetorial.Enter

        tabPrograma.Tab = 1

    End Sub

    Private Sub txtdsObjetivoSetorial_Leave() Handles txtdsObjetivoSetorial.Leave

        Call supValidaCampo(txtdsObjetivoSetorial)

    End Sub

    Private Sub txtdsProblema_Enter() Handles txtdsProblema.Enter

        tabPrograma.Tab = 1

    End Sub

    Private Sub txtdsProblema_Leave() Handles txtdsProblema.Leave

        Call supValidaCampo(txtdsProblema)

    End Sub

    Private Sub txtdsPrograma_Enter() Handles txtdsPrograma.Enter

        tabPrograma.Tab = 0

    End Sub

    ''' <summary>
    ''' Applies the same copy rule as txtdsObjetivo_Enter, but only after the program description
    ''' validates and is filled, so the objective follows the description typed in.
    ''' </summary>
    Private Sub txtdsPrograma_Leave() Handles txtdsPrograma.Leave

        If supValidaCampo(txtdsPrograma) Then
            If supCampoPreenchido(txtdsPrograma) Then
                If Len(Trim(txtdsObjetivo.Text)) < 3 Then
                    txtdsObjetivo.Text = txtdsPrograma.Text
                End If
            End If
        End If

    End Sub

    Private Sub txtdsPublicoAlvo_Enter() Handles txtdsPublicoAlvo.Enter

        tabPrograma.Tab = 1

    End Sub

    Private Sub txtdsPublicoAlvo_Leave() Handles txtdsPublicoAlvo.Leave

        Call supValidaCampo(txtdsPublicoAlvo)

    End Sub

    ''' <summary>
    ''' Maps a basic-indicator type index to its display label. The parameter is ByRef, so a
    ''' negative value is clamped to 0 in the caller's variable too, and 0 returns an empty string.
    ''' Index 12 gives the code-500 label. Any index above 12 is outside the array and raises an
    ''' error.
    ''' </summary>
    Private Function funRetornaTpIndicadorBasico(ByRef parIndicador As Short)

        Dim vetrgIndicadores(12) As String

        If parIndicador < 0 Then parIndicador = 0

        vetrgIndicadores(0) = ""
        vetrgIndicadores(1) = "1 - Taxa de Evasão Escolar"
        vetrgIndicadores(2) = "2 - Taxa de Repetência Escolar"
        vetrgIndicadores(3) = "3 - Taxa de Alfabetismo"
        vetrgIndicadores(4) = "4 - Taxa de Freqüência Escolar"
        vetrgIndicadores(5) = "5 - Taxa de Atendimento ao Idoso"
        vetrgIndicadores(6) = "6 - Taxa de Atendimento a População Pelo Programa Saúde da Família - PSF"
        vetrgIndicadores(7) = "7 - Renda Per Capta"
        vetrgIndicadores(8) = "8 - Taxa de Analfabetismo de Adultos"
        vetrgIndicadores(9) = "9 - Taxa de Mortalidade"
        vetrgIndicadores(10) = "10 - Taxa de Mortalidade Infantil"
        vetrgIndicadores(11) = "11 - Taxa de Natimortalidade"
        vetrgIndicadores(12) = "500 - Outros"

        funRetornaTpIndicadorBasico = vetrgIndicadores(parIndicador)

    End Function

    ''' <summary>
    ''' Scans every slot from 0 to UBound, placeholder included, and keeps going after a match. It
    ''' returns True if any stored cdIndicador equals the text currently in mskcdIndicador; under
    ''' Option Strict Off the Short and the text are compared after implicit conversion.
    ''' </summary>
    Private Function funVerificaIndicadorDuplicado(ByVal parIndicador As Short) As Boolean

        Dim locIndice As Short

        funVerificaIndicadorDuplicado = False

        For locIndice = 0 To UBound(locIndicadores)
            If mskcdIndicador.Text = locIndicadores(locIndice).cdIndicador Then
                funVerificaIndicadorDuplicado = True
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns True when at least one PPAPrograma row exists for the current program code and the
    ''' change date typed in. The mask text is converted to Date implicitly on the call.
    ''' </summary>
    Private Function funExisteRegistroProgramaGoverno() As Boolean

        Dim locrsProgramaGoverno As VBLibrary.DAORecordset

        locrsProgramaGoverno = funMontaSQLProgramaGoverno(mskdtAlteracao.Text)
        funExisteRegistroProgramaGoverno = Not locrsProgramaGoverno.EOF

    End Function

    ''' <summary>
    ''' Returns an open recordset for the program code and change date. When supConsultaSQL reports
    ''' failure, or an error jumps to L0, the function result is left as Nothing.
    ''' </summary>
    Private Function funMontaSQLProgramaGoverno(ByVal pardtAlteracao As Date) As VBLibrary.DAORecordset

        Dim locSQL As String
        Dim locrstSelect As VBLibrary.DAORecordset

        On Error GoTo L0

        locSQL = ""
        locSQL = locSQL & " SELECT * FROM PPAPrograma"
        locSQL = locSQL & "         WHERE cdChavePrimaria = 0"
        ' Val turns non-numeric or empty mask text into 0, so the query always receives a number.
        locSQL = locSQL & "               AND cdprograma = " & Val(mskcdPrograma.Text)
        locSQL = locSQL & "               AND dtAlteracao = " & supRetornaDataSQL(pardtAlteracao)

        If supConsultaSQL(locSQL, 0, glbDataBasePAODBC, locrstSelect) Then

            funMontaSQLProgramaGoverno = locrstSelect

        End If

        Exit Function

L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Clears all three situation options first, so at most one stays checked after the call.
    ''' </summary>
    Private Sub SetarSituacaoPrograma(ByVal parValor As eSituacaoProgramaDeGoverno)

        Dim codigo As Short

        codigo = parValor

        rbConcluido.Checked = False
        rbEmAndamento.Checked = False
        rbParalisado.Checked = False

        Select Case codigo

            Case eSituacaoProgramaDeGoverno.Concluido
                rbConcluido.Checked = True
            Case eSituacaoProgramaDeGoverno.EmAndamento
                rbEmAndamento.Checked = True
            Case eSituacaoProgramaDeGoverno.Paralisado
                rbParalisado.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Checks the options in the fixed order in-progress, concluded, paralysed. When none is
    ''' checked, the enum's default value is returned, so callers use ValidarSituacaoPrograma to
    ''' tell that case apart.
    ''' </summary>
    Private Function ObterSituacaoPrograma() As eSituacaoProgramaDeGoverno

        If rbEmAndamento.Checked Then
            ObterSituacaoPrograma = eSituacaoProgramaDeGoverno.EmAndamento
        ElseIf rbConcluido.Checked Then
            ObterSituacaoPrograma = eSituacaoProgramaDeGoverno.Concluido
        ElseIf rbParalisado.Checked Then
            ObterSituacaoPrograma = eSituacaoProgramaDeGoverno.Paralisado
        End If

    End Function

    Private Function ValidarSituacaoPrograma() As Boolean

        ValidarSituacaoPrograma = rbEmAndamento.Checked Or _
                                  rbConcluido.Checked Or _
                                  rbParalisado.Checked

    End Function

    ''' <summary>
    ''' Recreates glfGridDataODS and binds it to trgOBS. The grid allows deleting rows, but no
    ''' inserting or editing in place; rows are added only through cmdInsereOBS. The column order
    ''' places the description in column 3, which FetchToolTip relies on.
    ''' </summary>
    Private Sub MontaGridODS()

        glfGridDataODS = fugLiberaCriaGridData(glfGridDataODS)
        glfGridDataODS.Grid = trgOBS
        glfGridDataODS.PermiteExcluirRegistros = True
        glfGridDataODS.PermiteInserirRegistros = False
        glfGridDataODS.Editavel = False
        glfGridDataODS.AdicionaColuna("cdObjetivoDesenvolvimentoSustentavel", enuGridColumnType.gcNumeric, "Objetivo")
        glfGridDataODS.ColunaPorNome("cdObjetivoDesenvolvimentoSustentavel").Tamanho = 10
        glfGridDataODS.ColunaPorNome("cdObjetivoDesenvolvimentoSustentavel").Mascara = "#0"
        glfGridDataODS.AdicionaColuna("cdMetaDesenvolvimentoSustentavel", enuGridColumnType.gcNumeric, "Meta")
        glfGridDataODS.ColunaPorNome("cdMetaDesenvolvimentoSustentavel").Tamanho = 10
        glfGridDataODS.ColunaPorNome("cdMetaDesenvolvimentoSustentavel").Mascara = "##0"
        glfGridDataODS.AdicionaColuna("dsMetaDesenvolvimentoSustentavel", enuGridColumnType.gcString, "Descrição")
        glfGridDataODS.MontaGrid()

    End Sub

    ''' <summary>
    ''' Opens the objective lookup. The chosen id comes back ByRef. The TAB keystroke moves focus
    ''' out of the field, which fires the Leave handler that validates the code and loads its
    ''' description.
    ''' </summary>
    Private Sub mskcdObjetivoDesenvolvimentoSustentavel_ButtonClick() Handles mskcdObjetivoDesenvolvimentoSustentavel.ButtonClick
        Dim id As Integer
        If New ObjetivoDesenvolvimentoSustentavelServico(False).ConsultaObjetivoDesenvolvimentoSustentavel(id, glbDataBasePAODBC) Then
            mskcdObjetivoDesenvolvimentoSustentavel.Text = id
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdMetaDesenvolvimentoSustentavel_ButtonClick() Handles mskcdMetaDesenvolvimentoSustentavel.ButtonClick
        Dim objetivoServico As New ObjetivoDesenvolvimentoSustentavelServico(False)
        Dim metaServico As New MetaDesenvolvimentoSustentavelServico(False)
        Dim ID As Integer
        Dim comando As String = ""

        ' The goal lookup is filtered to goals of the objective currently typed in, by passing a
        ' condition on the objective's database id.
        Dim idObjetivo = objetivoServico.ObterIDPorCodigo(mskcdObjetivoDesenvolvimentoSustentavel.Text, glbDataBasePAODBC)

        comando = " ID_OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL = " & idObjetivo

        If metaServico.ConsultaMetaDesenvolvimentoSustentavel(ID, comando, glbDataBasePAODBC) Then
            mskcdMetaDesenvolvimentoSustentavel.Text = ID
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' After the field validates, a non-empty code is resolved to an id and then to a description.
    ''' An empty description is taken to mean the code is not registered: the field is cleared and
    ''' focus is sent back to it.
    ''' </summary>
    Private Sub mskcdObjetivoDesenvolvimentoSustentavel_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskcdObjetivoDesenvolvimentoSustentavel.Leave
        Dim servico As New ObjetivoDesenvolvimentoSustentavelServico(False)

        If supValidaCampo(mskcdObjetivoDesenvolvimentoSustentavel) Then
            If mskcdObjetivoDesenvolvimentoSustentavel.Text <> "" Then

                mskcdObjetivoDesenvolvimentoSustentavel.Description = servico.ObterDescricao(servico.ObterIDPorCodigo(mskcdObjetivoDesenvolvimentoSustentavel.Text, glbDataBasePAODBC), glbDataBasePAODBC)

                If mskcdObjetivoDesenvolvimentoSustentavel.Description = "" Then
                    supSMsgBox("Objetivo de Desenvolvimento Sustentável não cadastrado.", vbExclamation)
                    mskcdObjetivoDesenvolvimentoSustentavel.Text = ""
                    supVoltaCampo(mskcdObjetivoDesenvolvimentoSustentavel)
                End If
            End If
        End If
    End Sub

    Private Sub mskcdObjetivoDesenvolvimentoSustentavel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskcdObjetivoDesenvolvimentoSustentavel.Enter
        tabPrograma.Tab = 3
    End Sub

    ''' <summary>
    ''' Runs only when both codes are filled. An unknown goal code sends focus back without clearing
    ''' the text. A goal that is not linked to the objective is cleared before focus returns. A pair
    ''' already in the grid enables removal.
    ''' </summary>
    Private Sub mskcdMetaDesenvolvimentoSustentavel_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskcdMetaDesenvolvimentoSustentavel.Leave
        Dim objetivoServico As New ObjetivoDesenvolvimentoSustentavelServico(False)
        Dim metaServico As New MetaDesenvolvimentoSustentavelServico(False)

        If supValidaCampo(mskcdMetaDesenvolvimentoSustentavel) Then
            If supCampoPreenchido(mskcdObjetivoDesenvolvimentoSustentavel) Then
                If supCampoPreenchido(mskcdMetaDesenvolvimentoSustentavel) Then
                    If mskcdMetaDesenvolvimentoSustentavel.Text <> "" Then
                        Dim meta = metaServico.Obter(metaServico.ObterIDPorCodigo(mskcdMetaDesenvolvimentoSustentavel.Text, glbDataBasePAODBC), glbDataBasePAODBC)

                        If meta Is Nothing Then
                            supSMsgBox("Meta de Desenvolvimento Sustentável não cadastrada.", vbExclamation)
                            supVoltaCampo(mskcdMetaDesenvolvimentoSustentavel)
                            Return
                        Else
                            mskcdMetaDesenvolvimentoSustentavel.Description = meta.Descricao
                        End If

                        If Not metaServico.ExisteMetaPorObjetivo(objetivoServico.ObterIDPorCodigo(mskcdObjetivoDesenvolvimentoSustentavel.Text, glbDataBasePAODBC), metaServico.ObterIDPorCodigo(mskcdMetaDesenvolvimentoSustentavel.Text, glbDataBasePAODBC), glbDataBasePAODBC) Then
                            supSMsgBox("Meta de Desenvolvimento Sustentável não pertence ao Objetivo de Desenvolvimento Sustentável informado.", vbExclamation)
                            mskcdMetaDesenvolvimentoSustentavel.Text = ""
                            supVoltaCampo(mskcdMetaDesenvolvimentoSustentavel)
                            Return
                        End If

                        ' LocateWhere with True both tests for the pair and moves the grid data
                        ' onto it, so a following remove deletes this record.
                        If glfGridDataODS.Dados.LocateWhere("cdObjetivoDesenvolvimentoSustentavel=" & mskcdObjetivoDesenvolvimentoSustentavel & " AND cdMetaDesenvolvimentoSustentavel = " & mskcdMetaDesenvolvimentoSustentavel, True) Then
                            cmdRemoveOBS.Enabled = True
                        End If

                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the typed objective/goal pair to the grid. A pair already present is not inserted
    ''' again: both fields are cleared and focus goes back to the objective.
    ''' </summary>
    Private Sub cmdInsereOBS_Click() Handles cmdInsereOBS.Click

        With glfGridDataODS
            If supCampoPreenchido(mskcdObjetivoDesenvolvimentoSustentavel) Then
                If supCampoPreenchido(mskcdMetaDesenvolvimentoSustentavel) Then
                    If .Dados.LocateWhere("cdObjetivoDesenvolvimentoSustentavel=" & mskcdObjetivoDesenvolvimentoSustentavel & " AND cdMetaDesenvolvimentoSustentavel = " & mskcdMetaDesenvolvimentoSustentavel, True) Then
                        mskcdObjetivoDesenvolvimentoSustentavel.Text = ""
                        mskcdMetaDesenvolvimentoSustentavel.Text = ""
                        supVoltaCampo(mskcdObjetivoDesenvolvimentoSustentavel)
                        Exit Sub
                    End If
                    ' The stored description is the goal's, taken from the Description that the
                    ' goal field's Leave handler filled in.
                    .Dados.Insert()
                    .Dados.FieldByName("cdObjetivoDesenvolvimentoSustentavel").AsInteger = mskcdObjetivoDesenvolvimentoSustentavel.Text
                    .Dados.FieldByName("cdMetaDesenvolvimentoSustentavel").AsInteger = mskcdMetaDesenvolvimentoSustentavel.Text
                    .Dados.FieldByName("dsMetaDesenvolvimentoSustentavel").AsString = mskcdMetaDesenvolvimentoSustentavel.Description
                    ' Atualiza pushes the changed data into trgOBS. The fields are then cleared
                    ' and removal disabled, ready for the next pair.
                    .Atualiza()
                    mskcdObjetivoDesenvolvimentoSustentavel.Text = ""
                    mskcdMetaDesenvolvimentoSustentavel.Text = ""
                    cmdRemoveOBS.Enabled = False
                    supVoltaCampo(mskcdObjetivoDesenvolvimentoSustentavel)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Deletes the pair matching the two fields if it is found. The fields are cleared and focus
    ''' returns to the objective whether or not a row was deleted.
    ''' </summary>
    Private Sub cmdRemoveOBS_Click() Handles cmdRemoveOBS.Click

        With glfGridDataODS
            If .Dados.LocateWhere("cdObjetivoDesenvolvimentoSustentavel=" & mskcdObjetivoDesenvolvimentoSustentavel & " AND cdMetaDesenvolvimentoSustentavel = " & mskcdMetaDesenvolvimentoSustentavel, True) = True Then
                .Dados.Delete()
                .Atualiza()
            End If
        End With
        mskcdObjetivoDesenvolvimentoSustentavel.Text = ""
        mskcdMetaDesenvolvimentoSustentavel.Text = ""
        supVoltaCampo(mskcdObjetivoDesenvolvimentoSustentavel)
    End Sub

    ''' <summary>
    ''' Deletes whichever record glfGridDataODS is positioned on, not the Row argument, so it
    ''' depends on the last call that set Dados.Index or located a record (DblClick, FetchToolTip,
    ''' LocateWhere).
    ''' </summary>
    Private Sub trgOBS_RowDelete(ByVal Row As Integer) Handles trgOBS.RowDelete
        glfGridDataODS.Dados.Delete()
        glfGridDataODS.Atualiza()
        mskcdObjetivoDesenvolvimentoSustentavel.Text = ""
        mskcdMetaDesenvolvimentoSustentavel.Text = ""
    End Sub

    'Evento da Grid para Inclusao e Exclusao dos Itens
    Private Sub trgOBS_DblClick() Handles trgOBS.DblClick
        Dim objetivoServico As New ObjetivoDesenvolvimentoSustentavelServico(False)
        Dim metaServico As New MetaDesenvolvimentoSustentavelServico(False)
        ' Positions the grid data on the clicked row before reading its fields; without this the
        ' values would come from the previously current record.
        glfGridDataODS.Dados.Index = trgOBS.RowIndex
        mskcdObjetivoDesenvolvimentoSustentavel.Text = glfGridDataODS.Dados.FieldByName("cdObjetivoDesenvolvimentoSustentavel").AsInteger
        mskcdMetaDesenvolvimentoSustentavel.Text = glfGridDataODS.Dados.FieldByName("cdMetaDesenvolvimentoSustentavel").AsInteger
        Dim meta = metaServico.Obter(metaServico.ObterIDPorCodigo(mskcdMetaDesenvolvimentoSustentavel.Text, glbDataBasePAODBC), glbDataBasePAODBC)
        If meta IsNot Nothing Then
            mskcdMetaDesenvolvimentoSustentavel.Description = meta.Descricao
        End If
        mskcdObjetivoDesenvolvimentoSustentavel.Description = objetivoServico.ObterDescricao(objetivoServico.ObterIDPorCodigo(mskcdObjetivoDesenvolvimentoSustentavel.Text, glbDataBasePAODBC), glbDataBasePAODBC)
        cmdRemoveOBS.Enabled = True
        supVoltaCampo(mskcdObjetivoDesenvolvimentoSustentavel)
    End Sub

    ''' <summary>
    ''' Shows the full goal description as a tooltip on column 3. Moving Dados.Index to the hovered
    ''' row also changes the current record used by trgOBS_RowDelete.
    ''' </summary>
    Private Sub trgOBS_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgOBS.FetchToolTip
        If Col = 3 Then
            glfGridDataODS.Dados.Index = Row
            Value = glfGridDataODS.Dados.FieldByName("dsMetaDesenvolvimentoSustentavel").AsString
        End If
    End Sub

    ''' <summary>
    ''' funConsultaTabela reports the chosen macro-objective through glbItemSelect.
    ''' </summary>
    Private Sub mskcdMacroObjetivo_ButtonClick() Handles mskcdMacroObjetivo.ButtonClick

        Call funConsultaTabela("PPAMacroObjetivo", True)

        'Caso tenha sido selecionado um item
        If glbItemSelect <> "" Then
            mskcdMacroObjetivo.Text = glbItemSelect
            ' Resets the shared selection so that a later lookup cancelled without a choice does
            ' not reuse this value.
            glbItemSelect = VB6VariantMethods.Null6
            supProximoCampo(Me)
        End If

    End Sub

    ''' <summary>
    ''' One slot of locIndicadores, that is one indicator row. Only the first nine fields are shown
    ''' in trgIndicadores; the rest carry the row's details. RowDelete copies every field when
    ''' shifting, so a field added here must also be added to that copy.
    ''' </summary>
    Friend Structure typIndicadores
        Public cdIndicador As Short
        Public dsIndicador As String
        Public cdUnidade As Short
        Public dsUnidade As String
        Public dsIndiceAtual As Decimal
        Public dsIndicePrevisto As Decimal
        Public nrIndiceAno1 As Decimal
        Public nrIndiceAno2 As Decimal
        Public nrIndiceAno3 As Decimal
        Public nrIndiceAno4 As Decimal
        Public nmFonte As String
        Public dsPeriodicidade As String
        Public dtApuracao As String
        Public idApuracao As String
        Public dsAbrangencia As String
        Public dsFormulaCalculo As String
        Public idTipoIndicadorBasico As Short
    End Structure

End Class
