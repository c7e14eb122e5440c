' Resets and fills the legal-act movement entry screen of this controller, whose state is held
' partly in form controls and partly in module-level glf/glb variables. sbbButtonBar_Limpa clears
' the screen in stages, choosing the path from glbNmModulo, glfInProcesso,
' glbDocumentoLegal.InModulo and which frames and fields are enabled. Each time it empties a
' control, it also resets the cached variables that hold that control's previous value, such as
' glfDtInicio, glfNrOcor and glfApuracaoAnt. The private helpers build glfMascaraLotacao from a
' mask string, load an employee into the key fields, and read a MOVIMENTOATOLEGAL row by ID into a
' clsContainer. SetarCampos copies a container with those column names into the controls.
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary
Imports VBLibrary
Imports System.Windows.Forms
Imports SUControls
Imports SUControls.SUListBox
Imports SUControls.SUGrid

Imports GARMETIX.eSocial.Model
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados

Partial Public Class clrCadastraAtoLegal
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Clears the screen one stage per press. INTFER clears only data fields. The non-TB path
    ''' clears the movement, then the employee, then document keys. The TB path works through the
    ''' table grid. Branches that return early with Exit Sub skip the verba visibility rule and the
    ''' HabilitaCamposLancamentoColetivo call at the end.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            If Me.Form.Visible Then supVoltaCampo(Me.Form)

            ' Exclui is enabled only in the SIPREV module. Grava is always disabled here, and only
            ' the INTFER branch turns it back on.
            If glbNmModulo = "SIPREV" Then
                sbbButtonBar.Buttons("Exclui").Enabled = True
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            sbbButtonBar.Buttons("Grava").Enabled = False
            Me.cmdConsultaTipoMovEspec2.Enabled = False
            Me.cmdConsultaTipoMovEspecTab.Enabled = False

            If glbDocumentoLegal.InModulo <> "AL" Then
                glfLeituraMov = -1
            End If

            If glfInProcesso = "AL" Then
                FraChave.Enabled = True
                Call subHabilitaCampos()
            End If

            ' INTFER clears the data fields and re-enables Grava, then skips the rest of the
            ' method, including the verba visibility rule and the collective-entry call.
            If glbDocumentoLegal.InModulo = "INTFER" Then
                sbbButtonBar.Buttons("Grava").Enabled = True

                mskcdTipoEfetividade.Clear()
                mskcdCargo.Clear()
                msknrOcor.Clear()
                msknrDias.Clear()
                mskDtFinalValidade.Clear()
                chkPadraoINSS.Checked = False
                mskCdFundamentacao.Clear()
                txtDsDocumento.Clear()
                mskcdAtoPessoal.Clear()
                ' The start date and document identity are kept while ID_MovAtoLegal is nonzero.
                ' For example, with ID_MovAtoLegal = 12 only the data fields empty; with 0 the
                ' start date, document type, year and number clear as well.
                If ID_MovAtoLegal = 0 Then
                    mskDtInicioValidade.Clear()
                    mskcdTipoDoctoLegal.Clear()
                    mskDtAnoDoctoLegal.Clear()
                    txtNrDocto.Clear()
                End If

            Else
                ' Any process other than TB takes the person-based path, where the verba, percent
                ' and value fields start hidden.
                If glfInProcesso <> "TB" Then
                    Me.mskCdVerba.Visible = False
                    Me.txtPercent.Visible = False
                    Me.txtValor.Visible = False

                    ' The clear takes two steps. If a movement type is filled, the first press
                    ' empties the movement data and keeps the employee. Once the type is empty,
                    ' the next press empties the employee and returns to the name field.
                    If fraPessoa.Enabled Then
                        If Me.mskcdTipoMovimentoAto.Text <> "" Then
                            Me.mskcdTipoMovimentoAto.Clear()
                            Me.txtdsTipoAtoLegal.Clear()
                            Me.msknrSequencia.Clear()
                            Me.mskcdTipoEfetividade.Clear()
                            Me.mskcdCargo.Clear()
                            Me.mskcdTipoEfetividade.Description = ""
                            Me.chkPadraoINSS.Checked = False
                            ' glfApuracaoAnt is read back from the checkbox after it is unchecked,
                            ' so the cached previous value matches the cleared box; every later
                            ' clearing block repeats this pair.
                            glfApuracaoAnt = Me.chkPadraoINSS.Value
                            glfExiste = 0
                            Me.lblApuracao.Caption = ""
                            Me.mskCdFundamentacao.Clear()
                            Me.txtDsDocumento.Clear()
                            Me.mskDtInicioValidade.Clear()
                            glfDtInicio = ""
                            Me.msknrOcor.Clear()
                            glfNrOcor = 0
                            Me.msknrDias.Clear()
                            glfNrDias = 0
                            glfDtFimAnt = ""
                            Me.mskDtFinalValidade.Clear()
                            Me.mskcdTipoDoctoLegal.Clear()
                            Me.lblDsTipoDocumentoLegal.Caption = ""
                            Me.mskDtAnoDoctoLegal.Clear()
                            Me.txtNrDocto.Clear()
                            Me.txtcdLotacao.Clear()
                            Me.mskcdAtoPessoal.Clear()
                            glbCdAtivo = 0
                            FraChave.Enabled = True
                            Call subHabilitaCampos()
                            Me.mskcdTipoMovimentoAto.Enabled = True
                            Me.cmdConsultaTipoMovEspec.Enabled = True
                            If glbDocumentoLegal.InModulo <> "AL" Then
                                glfLeitura = -1
                            End If
                        Else
                            Me.txtNmFuncionario.Clear()
                            Me.txtCdMatricula.Clear()
                            Me.mskSqContrato.Clear()
                            glbCdMatricula = ""
                            glbSqContrato = 0

                            ' GlbDarExitSub is emptied along with the employee key, and the key
                            ' variables glbCdMatricula and glbSqContrato go back to blank and 0.
                            GlbDarExitSub = ""

                            Me.txtNmFuncionario.Enabled = True
                            Me.mskDtAnoDoctoLegal.Enabled = True
                            Me.txtCdMatricula.Enabled = True
                            Me.mskcdTipoMovimentoAto.Enabled = True
                            Me.cmdConsultaTipoMovEspec2.Enabled = True
                            Me.cmdConsultaTipoMovEspec.Enabled = True
                            supVoltaCampo(Me.txtNmFuncionario)
                            ' Leaving here keeps focus on the employee name and skips the
                            ' visibility rule and collective-entry call at the end.
                            Exit Sub
                        End If
                    End If

                    ' An enabled key frame has its document-key fields cleared; a disabled one is
                    ' only re-enabled, so that press leaves the key values in place.
                    If FraChave.Enabled Then
                        Call subHabilitaCampos()
                        Me.mskcdTipoDoctoLegal.Clear()
                        Me.lblDsTipoDocumentoLegal.Caption = ""
                        Me.mskDtAnoDoctoLegal.Clear()
                        Me.txtNrDocto.Clear()
                        Me.txtcdLotacao.Clear()
                        glbCdAtivo = 0
                        If glbDocumentoLegal.InModulo <> "AL" Then
                            glfLeitura = -1
                        End If
                    Else
                        FraChave.Enabled = True
                        Call subHabilitaCampos()
                    End If

                    ' A document type still present after the key step triggers a wider clear, and
                    ' the method exits with focus on the type only if that field can take input;
                    ' otherwise it falls through to the movement-type check.
                    If Me.mskcdTipoDoctoLegal.Text <> "" Then
                        Me.mskcdTipoDoctoLegal.Clear()
                        Me.lblDsTipoDocumentoLegal.Caption = ""
                        Me.mskDtAnoDoctoLegal.Clear()
                        Me.txtNrDocto.Clear()
                        Me.mskcdAtoPessoal.Clear()
                        Me.mskCdFundamentacao.Clear()
                        Me.txtDsDocumento.Clear()
                        Me.mskcdTipoEfetividade.Clear()
                        Me.mskcdCargo.Clear()
                        Me.chkPadraoINSS.Checked = False
                        glfApuracaoAnt = Me.chkPadraoINSS.Value
                        glfExiste = 0
                        Me.lblApuracao.Caption = ""
                        Me.txtcdLotacao.Clear()
                        glbCdAtivo = 0
                        If mskcdTipoDoctoLegal.Enabled Then
                            supVoltaCampo(Me.mskcdTipoDoctoLegal)
                            Exit Sub
                        End If
                    End If

                    ' The movement-type text is cleared only while its field is enabled, so a
                    ' locked type survives this path.
                    If Me.mskcdTipoMovimentoAto.Text <> "" Then
                        If mskcdTipoMovimentoAto.Enabled Then
                            Me.mskcdTipoMovimentoAto.Clear()
                            Me.txtdsTipoAtoLegal.Clear()
                        End If
                    End If

                    If mskcdTipoMovimentoAto.Enabled Then
                        supVoltaCampo(Me.mskcdTipoMovimentoAto)
                    End If

                Else
                    ' The TB path shows the verba, percent and value fields, except under InModulo
                    ' VE.
                    Me.mskCdVerba.Visible = True
                    Me.txtPercent.Visible = True
                    Me.txtValor.Visible = True
                    If glbDocumentoLegal.InModulo = "VE" Then
                        Me.mskCdVerba.Visible = False
                        Me.txtPercent.Visible = False
                        Me.txtValor.Visible = False
                    End If

                    If FraChave.Enabled Then
                        Call subHabilitaCampos()
                        ' A locked movement-type field means a movement is in place. Its dates,
                        ' counters and document type are cleared. SIPREV and CAR1 keep the type
                        ' text itself.
                        If mskcdTipoMovimentoAto.Enabled = False Then
                            If glbNmModulo <> "SIPREV" And glbNmModulo <> "CAR1" Then
                                Me.mskcdTipoMovimentoAto.Clear()
                                Me.txtdsTipoAtoLegal.Clear()
                            End If
                            glfLeituraMov = 0
                            Me.mskcdTipoDoctoLegal.Clear()
                            Me.lblDsTipoDocumentoLegal.Caption = ""
                            Me.mskDtInicioValidade.Clear()
                            glfDtInicio = ""
                            Me.mskDtFinalValidade.Clear()
                            Me.lblApuracao.Caption = ""
                            Me.msknrOcor.Clear()
                            glfNrOcor = 0
                            Me.msknrDias.Clear()
                            glfNrDias = 0
                            glfDtFimAnt = ""
                            Me.mskDtAnoDoctoLegal.Clear()
                            ' Focus goes to the movement type outside SIPREV and to the start date
                            ' inside it. Under CAR1 the type field stays disabled but still
                            ' receives the focus call.
                            If glbNmModulo <> "SIPREV" Then
                                If mskcdTipoMovimentoAto.Enabled = False Then
                                    If glbNmModulo <> "CAR1" Then
                                        mskcdTipoMovimentoAto.Enabled = True
                                    End If
                                End If
                                supVoltaCampo(Me.mskcdTipoMovimentoAto)
                            Else
                                supVoltaCampo(Me.mskDtInicioValidade)
                            End If
                            Exit Sub
                        Else
                            ' When the type field is enabled, modules other than SIPREV empty it,
                            ' and those other than CAR1 also unlock the table frame; InModulo AL
                            ' unlocks it in every module.
                            If glbNmModulo <> "SIPREV" Then
                                Me.mskcdTipoMovimentoAto.Clear()
                                Me.txtdsTipoAtoLegal.Clear()
                                If glbNmModulo <> "CAR1" Then
                                    Me.fraTabela.Enabled = True
                                End If
                            End If
                            If glbDocumentoLegal.InModulo = "AL" Then
                                Me.fraTabela.Enabled = True
                            End If

                            If Me.fraTabela.Enabled Then
                                ' A disabled grid with a table code filled means a row was being
                                ' edited. The whole movement is cleared, the grid is unlocked, the
                                ' cursor moves to its last row and the method exits.
                                If Not Me.tgrTabela.Enabled And Me.mskcdTabela.Text <> "" Then
                                    Me.tgrTabela.Enabled = True
                                    Me.mskcdTipoDoctoLegal.Clear()
                                    Me.lblDsTipoDocumentoLegal.Caption = ""
                                    Me.mskcdTipoMovimentoAto.Clear()
                                    Me.txtdsTipoAtoLegal.Clear()
                                    Me.msknrSequencia.Clear()
                                    Me.mskcdTipoEfetividade.Clear()
                                    Me.mskcdCargo.Clear()
                                    Me.chkPadraoINSS.Checked = False
                                    glfApuracaoAnt = Me.chkPadraoINSS.Value
                                    glfExiste = 0
                                    Me.lblApuracao.Caption = ""
                                    Me.mskDtInicioValidade.Clear()
                                    glfDtInicio = ""
                                    Me.msknrOcor.Clear()
                                    glfNrOcor = 0
                                    Me.msknrDias.Clear()
                                    glfNrDias = 0
                                    glfDtFimAnt = ""
                                    Me.mskDtFinalValidade.Clear()
                                    Me.mskDtAnoDoctoLegal.Clear()
                                    Me.txtNrDocto.Clear()
                                    Me.mskcdAtoPessoal.Clear()
                                    Me.mskCdFundamentacao.Clear()
                                    Me.txtDsDocumento.Clear()
                                    Me.mskCdVerba.Clear()
                                    Me.txtPercent.Clear()
                                    Me.txtValor.Clear()
                                    Me.txtcdLotacao.Clear()
                                    Me.mskcdTipoMovimentoAto.Enabled = True
                                    Me.cmdConsultaTipoMovEspec.Enabled = True

                                    ' The grid is positioned on its last row before it receives
                                    ' focus, so entry resumes at the end of the table.
                                    supTGPosicionaUltimaLinha(Me.tgrTabela)
                                    FraChave.Enabled = True
                                    Call subHabilitaCampos()
                                    supVoltaCampo(Me.tgrTabela)

                                    'Quando for Ato sem Efetividade, verifica se mudou a Coluna Verba.
                                    If Val(Me.mskcdTabela.Text) > 4 Then
                                        Me.mskCdVerba.Visible = False
                                        Me.txtPercent.Visible = False
                                        Me.txtValor.Visible = False
                                    End If
                                    Exit Sub
                                Else
                                    ' The act key glbChaveAtoL and GlbCdMatriculaAtoL are reset
                                    ' before the grid is unlocked, so no previous act remains
                                    ' selected.
                                    glbChaveAtoL = ""
                                    GlbCdMatriculaAtoL = 0
                                    Me.tgrTabela.Enabled = True
                                    ' With a movement type filled, the movement is cleared. If the
                                    ' type field was locked, the table arrays, grid and table code
                                    ' are reset too, and focus returns to the table code.
                                    If Me.mskcdTipoMovimentoAto.Text <> "" Then
                                        Me.mskcdTipoMovimentoAto.Clear()
                                        Me.txtdsTipoAtoLegal.Clear()
                                        Me.msknrSequencia.Clear()
                                        Me.mskcdTipoEfetividade.Clear()
                                        Me.mskcdCargo.Clear()
                                        Me.chkPadraoINSS.Checked = False
                                        glfApuracaoAnt = Me.chkPadraoINSS.Value
                                        glfExiste = 0
                                        Me.lblApuracao.Caption = ""
                                        Me.mskDtInicioValidade.Clear()
                                        glfDtInicio = ""
                                        Me.msknrOcor.Clear()
                                        glfNrOcor = 0
                                        Me.msknrDias.Clear()
                                        glfNrDias = 0
                                        glfDtFimAnt = ""
                                        Me.mskDtFinalValidade.Clear()
                                        If Me.mskcdTipoMovimentoAto.Enabled = False Then
                                            Me.mskcdTipoMovimentoAto.Enabled = True
                                            Me.cmdConsultaTipoMovEspec.Enabled = True
                                            ' ReDim to (0) leaves one-element arrays rather than
                                            ' empty ones. The grid is then set to zero rows and
                                            ' redrawn.
                                            ReDim glfDadosTabela(0)
                                            ReDim glfTabela(0)
                                            Me.tgrTabela.Rows = 0
                                            Me.tgrTabela.Refresh(0)
                                            Me.mskcdTabela.Enabled = True
                                            Me.cmdConsultaTipoMovEspecTab.Enabled = True
                                            Me.mskcdTabela.Clear()
                                            Me.lbldsTabela.Caption = ""
                                            supVoltaCampo(Me.mskcdTabela)
                                        Else
                                            Me.mskcdTipoMovimentoAto.Enabled = True
                                            Me.cmdConsultaTipoMovEspec.Enabled = True
                                        End If
                                        FraChave.Enabled = True
                                        Call subHabilitaCampos()
                                    Else
                                        FraChave.Enabled = True
                                        Call subHabilitaCampos()
                                        Me.mskcdTipoMovimentoAto.Enabled = True
                                        Me.cmdConsultaTipoMovEspec.Enabled = True
                                        ' With no movement type filled, the same table reset runs
                                        ' directly, dropping all grid rows and the table code.
                                        ReDim glfDadosTabela(0)
                                        ReDim glfTabela(0)
                                        Me.tgrTabela.Rows = 0
                                        Me.tgrTabela.Refresh(0)
                                        Me.mskcdTabela.Enabled = True
                                        Me.cmdConsultaTipoMovEspecTab.Enabled = True
                                        Me.mskcdTabela.Clear()
                                        Me.lbldsTabela.Caption = ""
                                        If Me.Form.Visible Then supVoltaCampo(Me.mskcdTabela)
                                    End If
                                End If
                            Else
                                ' Under InModulo CSQ the sequence is emptied and the movement
                                ' lookup button is re-enabled before the general clear below.
                                If glbDocumentoLegal.InModulo = "CSQ" Then
                                    Me.msknrSequencia.Clear()
                                    Me.cmdConsultaTipoMovEspec.Enabled = True
                                End If

                                FraChave.Enabled = True
                                Call subHabilitaCampos()
                                Me.mskcdTipoDoctoLegal.Clear()
                                Me.lblDsTipoDocumentoLegal.Caption = ""
                                Me.msknrSequencia.Clear()
                                Me.mskcdTipoEfetividade.Clear()
                                Me.mskcdCargo.Clear()
                                Me.chkPadraoINSS.Checked = False
                                glfApuracaoAnt = Me.chkPadraoINSS.Value
                                glfExiste = 0
                                Me.lblApuracao.Caption = ""
                                Me.mskDtInicioValidade.Clear()
                                glfDtInicio = ""
                                Me.msknrOcor.Clear()
                                glfNrOcor = 0
                                Me.msknrDias.Clear()
                                glfNrDias = 0
                                glfDtFimAnt = ""
                                Me.mskDtFinalValidade.Clear()
                                Me.mskDtAnoDoctoLegal.Clear()
                                Me.txtNrDocto.Clear()
                                Me.mskcdAtoPessoal.Clear()
                                Me.mskCdFundamentacao.Clear()
                                Me.txtDsDocumento.Clear()
                                Me.mskCdVerba.Clear()
                                Me.txtPercent.Clear()
                                Me.txtValor.Clear()
                                Me.txtcdLotacao.Clear()
                                Me.cmdConsultaTipoMovEspec.Enabled = True
                                ' Focus goes to an empty, enabled movement type, except under
                                ' CAR1, where no focus call is made. Otherwise it goes to the
                                ' start date.
                                If Trim(Me.mskcdTipoMovimentoAto.Text) = "" Then
                                    If mskcdTipoMovimentoAto.Enabled Then
                                        If glbNmModulo <> "CAR1" Then
                                            supVoltaCampo(Me.mskcdTipoMovimentoAto)
                                        End If
                                    Else
                                        supVoltaCampo(Me.mskDtInicioValidade)
                                    End If
                                Else
                                    supVoltaCampo(Me.mskDtInicioValidade)
                                End If
                            End If
                        End If
                    Else
                        ' With the key frame disabled, it is re-enabled and the movement data are
                        ' cleared, but focus goes to the start date instead of the key fields.
                        FraChave.Enabled = True
                        Call subHabilitaCampos()
                        Me.mskcdTipoDoctoLegal.Clear()
                        Me.lblDsTipoDocumentoLegal.Caption = ""
                        ' The sequence is kept for a positive GlbsqMovimentoAtoL; for example 3
                        ' keeps msknrSequencia, while 0 or -1 clears it.
                        If GlbsqMovimentoAtoL <= 0 Then
                            Me.msknrSequencia.Clear()
                        End If
                        Me.mskcdTipoEfetividade.Clear()
                        Me.mskcdCargo.Clear()
                        Me.chkPadraoINSS.Checked = False
                        glfApuracaoAnt = Me.chkPadraoINSS.Value
                        glfExiste = 0
                        Me.lblApuracao.Caption = ""
                        Me.mskDtInicioValidade.Clear()
                        glfDtInicio = ""
                        Me.msknrOcor.Clear()
                        glfNrOcor = 0
                        Me.msknrDias.Clear()
                        glfNrDias = 0
                        glfDtFimAnt = ""
                        Me.mskDtFinalValidade.Clear()
                        Me.mskDtAnoDoctoLegal.Clear()
                        Me.txtNrDocto.Clear()
                        Me.mskcdAtoPessoal.Clear()
                        Me.mskCdFundamentacao.Clear()
                        Me.txtDsDocumento.Clear()
                        Me.mskCdVerba.Clear()
                        Me.txtPercent.Clear()
                        Me.txtValor.Clear()
                        Me.txtcdLotacao.Clear()
                        Me.cmdConsultaTipoMovEspec.Enabled = True
                        supVoltaCampo(Me.mskDtInicioValidade)
                    End If
                    ' Every TB branch that does not exit ends with this clear. It leaves the start
                    ' date, sequence and movement type as the branches above set them.
                    Me.mskcdTipoDoctoLegal.Clear()
                    Me.lblDsTipoDocumentoLegal.Caption = ""
                    Me.mskDtAnoDoctoLegal.Clear()
                    Me.txtNrDocto.Clear()
                    Me.mskcdTipoEfetividade.Clear()
                    Me.mskcdCargo.Clear()
                    Me.chkPadraoINSS.Checked = False
                    glfApuracaoAnt = Me.chkPadraoINSS.Value
                    glfExiste = 0
                    Me.lblApuracao.Caption = ""
                    Me.msknrOcor.Clear()
                    glfNrOcor = 0
                    Me.msknrDias.Clear()
                    glfNrDias = 0
                    glfDtFimAnt = ""
                    Me.mskDtFinalValidade.Clear()
                    Me.mskcdAtoPessoal.Clear()
                    Me.mskCdFundamentacao.Clear()
                    Me.txtDsDocumento.Clear()
                    Me.mskCdVerba.Clear()
                    Me.txtPercent.Clear()
                    Me.txtValor.Clear()
                    Me.txtcdLotacao.Clear()
                    glbCdAtivo = 0
                End If
                If Val(Me.mskcdTabela.Text) > 4 Then
                    Me.mskCdVerba.Visible = False
                    Me.txtPercent.Visible = False
                    Me.txtValor.Visible = False
                Else
                    Me.mskCdVerba.Visible = True
                    Me.txtPercent.Visible = True
                    Me.txtValor.Visible = True
                End If

                'esta chamada foi solicitada pelo Financeiro, para que seja permitido incluir matriculas e travado não modificar
                'pois na tela de atos coletivos fica muito demorado de cadastrar pois so fica travado os campos apos selecionar
                'a matricula no ato coletivo.

                If glbNmModulo <> "ATO" Then
                    ' This is reached only when no branch above returned early; under glbNmModulo
                    ' ATO the collective-entry fields are left as they are.
                    Call HabilitaCamposLancamentoColetivo()
                End If

            End If
        Catch ex As Exception
            ' Any exception stops the reset where it happened and is passed to supTrataErro
            ' through the VB Err object.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds glfMascaraLotacao from the start of glfDsMascara.Value. Each "#" extends the current
    ''' run, each "." restarts it, and any other character ends the scan. For example, "##.###.##X"
    ''' gives "##", the run after the last dot.
    ''' </summary>
    Private Sub ContaMascara()
        Dim vConta As Integer
        Dim vMascara As String

        glfMascaraLotacao = ""
        ' At most 47 characters are read. Past the end of a shorter mask, Mid returns an empty
        ' string, which is neither "#" nor ".", so the loop stops there.
        For vConta = 1 To 47
            vMascara = Mid(glfDsMascara.Value, vConta, 1)
            If vMascara = "#" Then
                glfMascaraLotacao = Trim(glfMascaraLotacao & "#")
            ElseIf vMascara = "." Then
                glfMascaraLotacao = ""
            Else
                Exit For
            End If
        Next vConta
    End Sub

    ''' <summary>
    ''' Reads the employee joined with Pessoa through cdPessoa for the given matricula and contract,
    ''' and fills the employee key fields from the first row.
    ''' </summary>
    Private Sub CarregarFuncionario(ByVal parcdMatricula As Integer, ByVal parsqContrato As Integer)
        Dim Rst As DAORecordset
        Dim vSql As String

        vSql = "SELECT * " & _
               "FROM Funcionario, Pessoa " & _
               "WHERE cdMatricula = " & parcdMatricula & vbNewLine & _
                     "AND sqContrato = " & parsqContrato & vbNewLine & _
                     "AND Pessoa.cdPessoa = Funcionario.cdPessoa"
        ' supCreateRecordset returns 0 on success; any other result leaves the three fields
        ' unchanged.
        If supCreateRecordset(vSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, Rst) = 0 Then
            With Rst
                txtNmFuncionario.Text = .Fields("nmFuncionario").Value
                ' The matricula is shown with its last digit split off by the mask, for example
                ' 1234567 as "123456-7".
                txtCdMatricula.Text = VB6Methods.Format6(parcdMatricula, "######-#", 0, 0)
                mskSqContrato.Text = parsqContrato
            End With
            Rst.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads every column of the MOVIMENTOATOLEGAL row with the given ID into a new container. The
    ''' container is returned whatever the load found, so callers get an object even when no row
    ''' matches.
    ''' </summary>
    Private Function ObterDadosMovtoAtoLegal(ByVal parID As Integer) As clsContainer


        Dim vContainer As New clsContainer
        Dim vSql As String = "SELECT  * FROM  MOVIMENTOATOLEGAL WHERE ID = " & parID

        vContainer.LoadFromSQL(vSql, glbDatabaseEmpresaODBC, 0, False)


        Return vContainer


    End Function
    ''' <summary>
    ''' Fills the movement fields from a container holding MOVIMENTOATOLEGAL columns, looking up
    ''' display texts through BuscaDescricao. It sets control values only and does not re-enable or
    ''' lock any field.
    ''' </summary>
    Private Sub SetarCampos(ByVal parContainerDados As clsContainer)


        Me.mskDtInicioValidade.Text = VB6Methods.Format6(parContainerDados.Fields("DtInicioValidade").AsString, "dd/mm/yyyy", 0, 0)
        Me.mskcdTipoDoctoLegal.Text = parContainerDados.Fields("CdTipoDocumentoLegal").AsString
        Me.lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", Me.mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
        ' The document number is passed through TiraMascaraAto with glfRetorno, and the result is
        ' cached in glfNrDocto so later code can compare against the value as loaded.
        Me.txtNrDocto.Text = TiraMascaraAto(parContainerDados.Fields("nrDocumentoLegal").AsString, glfRetorno)
        glfNrDocto = Me.txtNrDocto.Text
        Me.mskDtAnoDoctoLegal.Text = parContainerDados.Fields("DtAnoDocumentoLegal").AsString
        Me.msknrSequencia.Text = parContainerDados.Fields("SqMovimento").AsString
        Me.mskcdTipoEfetividade.Text = parContainerDados.Fields("cdTipoEfetividade").AsString
        ' The description takes two lookups on the same code, for example "ABC / Text", with the
        ' abbreviation column uppercased and the description column as stored.
        Me.mskcdTipoEfetividade.Description = Microsoft.VisualBasic.UCase(BuscaDescricao("TipoEfetividade", Me.mskcdTipoEfetividade.Text, "CdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", Me.mskcdTipoEfetividade.Text, "CdTipoEfetividade", "dsTipoEfetividade", "")

        Me.mskcdCargo.Text = parContainerDados.Fields("cdCargo").AsString
        Me.mskcdCargo.Description = BuscaDescricao("Cargo", Me.mskcdCargo.Text, "cdCargo", "DsCargo", "")
        Me.msknrOcor.Text = parContainerDados.Fields("NrOcorrencia").AsString
        Me.msknrDias.Text = parContainerDados.Fields("NrDias").AsString
        Me.mskDtFinalValidade.Text = parContainerDados.Fields("DtFinalValidade").AsString

        ' The checkbox takes the integer in inApuracaoINSS directly, unlike the clearing paths,
        ' which uncheck it and then read Value back into glfApuracaoAnt.
        Me.chkPadraoINSS.Value = parContainerDados.Fields("inApuracaoINSS").AsInteger
        ' The column is read as cdFudamentacaoLegal, spelled as it stands, and as an integer, so
        ' the field shows a number rather than the stored text.
        Me.mskCdFundamentacao.Text = parContainerDados.Fields("cdFudamentacaoLegal").AsInteger

        Me.txtDsDocumento.Text = parContainerDados.Fields("dsMovimentoAtoLegal").AsString
        Me.mskcdAtoPessoal.Text = parContainerDados.Fields("cdAtoPessoal").AsString
    End Sub


End Class
