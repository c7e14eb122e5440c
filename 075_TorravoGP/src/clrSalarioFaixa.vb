' Runs a salary band maintenance screen whose grid lists band data by lotação, reading from the
' company database. The lookup buttons fill the structure, reason, indicator and previous-level
' fields by setting shared global query variables, calling a generic table lookup and reading the
' chosen code back from glbItemSelect. Column 9 of the grid holds salary types, and clicks there
' are vetoed for rows whose band entry is blank. CarregaCargoFaixa builds an array, indexed by
' group code, of the band groups of a structure that are referenced elsewhere. The save and delete
' buttons follow permissions, the group checkbox, the level and the lotação.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrSalarioFaixa
Inherits SULibrary.SUControlador

    Private glfContador As Short
    Private glfUltimoNivel As Short
    Private glfConta As Short
    Private glfRetorno As Short
    Private glfIndicadorLeitura As Short
    Private glfMotivoEvolucaoAnt As Short
    Private glfHorasReferenciaAnt As Short
    Private glfIndicadorEconomicoAnt As Short
    Private glfcdIndicador As Short
    Private glfnrHorasReferencia As Short

    Private glfPodeFecharForm As Boolean
    Private glfCdLotacao
    ''' <summary>
    ''' Indexed by group code. After CarregaCargoFaixa, slot n holds n when group n of the structure
    ''' is referenced somewhere, and stays empty otherwise. The upper bound equals the highest group
    ''' code found in SalarioFaixa.
    ''' </summary>
    Private glfArrayCargoFaixa() As Object ' Dados referente a tabela "CargoFaixa"

    Private glfContainerAntesSalvar As SULibrary.clsContainer
    Private glfContainerDepoisSalvar As SULibrary.clsContainer

    Private glfFxSalProcessadorDadosEsocial As clsFaixaSalarialeSocial

    ' Variáveis para envio ao processador do eSocial
    Private glfArrayFaixaAtualizar() As typQualquer
    Private glfArrayFaixaAnterior() As typQualquer
    ''' <summary>
    ''' Indexed by grid row in TrgLotacao_ClickOnPoint, so it needs an entry for every row the user
    ''' can click in column 9.
    ''' </summary>
    Private glfArrayFaixa() As typQualquer

    Dim snpSalarioFaixa As VBLibrary.DAORecordset
    Dim snpSalarioEstruturaNivel As VBLibrary.DAORecordset
    Dim snpEstrutura As VBLibrary.DAORecordset
    ''' <summary>
    ''' Column 9 of this grid is a value list of salary types loaded by subCarregaTipoSalario.
    ''' </summary>
    Public WithEvents TrgLotacao As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskcdnivel As SUControls.ISUMask
    Public WithEvents txtcdLotacao As SUControls.ISUMask
    Public WithEvents chkGrupoSeq As SUControls.ISUCheckBox
    Public WithEvents fraImprime As SUControls.ISUFrame
    Public WithEvents mskcdEstrutura As SUControls.ISUMask
    Public WithEvents mskCdMotivoReajuste As SUControls.ISUMask
    Public WithEvents mskcdIndicador As SUControls.ISUMask

    Private Sub subCarregaTipoSalario()
        Dim snpTipoSalario As VBLibrary.DAORecordset ' Salário para montagem do grid dos dados de lotação.

        ' Column 9 gets a value list whose entry 1 is a blank item, so the cell can be left empty;
        ' salary types start at entry 2.
        TrgLotacao.VListColumn = 9 
        TrgLotacao.VListStyle = 17
        ' i is the next free list slot; with three salary types they fill entries 2, 3 and 4.
        i = 2
        TrgLotacao.VListData(1) = " "
        TrgLotacao.VListText(1) = " "
        ' A False result from supCreateRecordset is treated as success, so the list is filled only
        ' then. The code is stored as the value and "code - description" as the visible text.
        If supCreateRecordset("SELECT cdSalario, dsSalario FROM TIPOSALARIO",
                              128,
                              glbDatabaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.SOMENTE_LEITURA,
                              glbPlataforma,
                              snpTipoSalario) = False Then
            With snpTipoSalario
                While Not (.EOF)
                    TrgLotacao.VListData(i) = ![cdSalario].Value
                    TrgLotacao.VListText(i) = ![cdSalario].Value & " - " & ![dsSalario].Value
                    i = i + 1
                    .MoveNext()
                End While
                .Close()
            End With
        End If
    End Sub

    Private Sub subHabilitaBotoes()
        ' Grava is enabled in two cases: the user may save, the group checkbox is unchecked and
        ' the lotação is not blank; or the level is exactly "1", the lotação is empty and saving
        ' is allowed. For example, level 1 with a blank lotação enables it even while the checkbox
        ' is checked.
        sbbButtonBar.Buttons.Item("Grava").Enabled = ((supPermiteGravacao(Me.Form, False, False) AndAlso Not chkGrupoSeq.Value AndAlso Trim(txtcdLotacao.Text) <> "") OrElse
                                                         (Trim(mskcdnivel.Text) <> "" AndAlso txtcdLotacao.Text = "" AndAlso mskcdnivel.Text = "1" AndAlso supPermiteGravacao(Me.Form, False, False)))
        ' Exclui uses delete permission in its first case; its second case is the same level-1
        ' condition used for Grava.
        sbbButtonBar.Buttons.Item("Exclui").Enabled = ((supPermiteExclusao(Me.Form, False, False) AndAlso Not chkGrupoSeq.Value AndAlso txtcdLotacao.Text <> "") OrElse
                                                         (Trim(mskcdnivel.Text) <> "" AndAlso txtcdLotacao.Text = "" AndAlso mskcdnivel.Text = "1" AndAlso supPermiteGravacao(Me.Form, False, False)))

    End Sub


    ''' <summary>
    ''' Returns the description of a monthly indicator (tpIndicador 'M') with the given code, or an
    ''' empty string when no row matches. Val turns a non-numeric argument into 0 before it goes
    ''' into the SQL.
    ''' </summary>
    Private Function BuscaIndicador(ByVal parIndicador) As String
        Dim rst As VBLibrary.DAORecordset = Nothing

        If supCreateRecordset("SELECT dsIndicador FROM IndicadorEconomico WHERE tpIndicador = 'M' and cdIndicador = " & Val(parIndicador), 0,
                              glbDatabase, glbDataBaseODBC,
                              TipoRecordset.SOMENTE_LEITURA,
                              glbPlataforma,
                              rst) = False Then
            With rst
                If Not (.EOF) Then
                    BuscaIndicador = ![dsIndicador].Value
                Else
                    BuscaIndicador = ""
                End If
                .Close()
            End With
        End If
    End Function

    Public Sub Cancela_Click()
        Try
            ' Oculta o frame da impressão
            fraImprime.Visible = False

        Catch Exc As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resizes the array to the highest group code in SalarioFaixa for PEstrutura. It then writes
    ''' each group code found in SalarioFaixa, Funcionario, FuncionarioPadrao, MovimentoFuncao and
    ''' HistoricoSalarial into its own slot. Example: groups 2 and 5 in SalarioFaixa give bounds
    ''' 0..5 with slots 2 and 5 set, and a FuncionarioPadrao row with group 3 then sets slot 3.
    ''' </summary>
    Private Sub CarregaCargoFaixa(ByVal PEstrutura As Short)
        Dim RstCargo As VBLibrary.DAORecordset

        Try

            ' The Finally block restores the pointer, so it resets even when a query raises an
            ' error.
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Determina o tamanho da matriz
            ReDim glfArrayCargoFaixa(0)

            ' Ordering by descending code puts the largest group code first, which fixes the
            ' array's upper bound. With no rows the array keeps its single slot 0.
            If supCreateRecordset("SELECT " &
                                      "cdGrupoFaixaSalarial " &
                                    "FROM SalarioFaixa " &
                                    "WHERE cdEstruturaSalarial = " & PEstrutura & "
                                        AND cdGrupoFaixaSalarial > 0
                                    ORDER BY cdGrupoFaixaSalarial DESC",
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.SOMENTE_LEITURA,
                                  glbPlataforma,
                                  RstCargo) = False Then

                With RstCargo
                    If Not (.EOF) Then
                        ' ReDim Preserve keeps slot 0 and grows the array to 0..max code.
                        ReDim Preserve glfArrayCargoFaixa(![cdGrupoFaixaSalarial].Value)
                    End If
                    .Close()
                End With

                ' The remaining lookups run only when slot 0 is not zero. No loop writes slot 0,
                ' because every query filters cdGrupoFaixaSalarial > 0.
                If glfArrayCargoFaixa(0) = 0 Then
                Else
                    ' Marks every group used by this structure's bands; GROUP BY returns each code
                    ' once.
                    If supCreateRecordset("SELECT " &
                                              "cdGrupoFaixaSalarial " &
                                            "FROM SalarioFaixa" & "
                                            WHERE SalarioFaixa.cdEstruturaSalarial = " & PEstrutura & "
                                                AND cdGrupoFaixaSalarial > 0
                                            GROUP BY cdGrupoFaixaSalarial",
                                          0,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.SOMENTE_LEITURA,
                                          glbPlataforma,
                                          RstCargo) = False Then

                        With RstCargo
                            While Not (.EOF)

                                glfArrayCargoFaixa(![cdGrupoFaixaSalarial].Value) = ![cdGrupoFaixaSalarial].Value

                                .MoveNext()
                            End While
                            .Close()
                        End With

                        ' Employee groups of the structure count only when the code also appears
                        ' somewhere in SalarioFaixa.
                        If supCreateRecordset("SELECT " &
                                                  "cdGrupoFaixaSalarial " &
                                                "FROM Funcionario" & "
                                                WHERE cdEstruturaSalarial = " & PEstrutura & "
                                                    AND cdGrupoFaixaSalarial > 0" & "
                                                    AND cdGrupoFaixaSalarial IN(SELECT cdGrupoFaixaSalarial FROM SalarioFaixa)
                                                GROUP BY cdGrupoFaixaSalarial",
                                              0,
                                              glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC,
                                              TipoRecordset.SOMENTE_LEITURA,
                                              glbPlataforma,
                                              RstCargo) = False Then

                            With RstCargo
                                While Not (.EOF)

                                    glfArrayCargoFaixa(![cdGrupoFaixaSalarial].Value) = ![cdGrupoFaixaSalarial].Value

                                    .MoveNext()
                                End While
                                .Close()
                            End With
                            ' Template employees are read without that SalarioFaixa check.
                            If supCreateRecordset("SELECT " &
                                                      "cdGrupoFaixaSalarial " &
                                                    "FROM FuncionarioPadrao" & "
                                                    WHERE cdEstruturaSalarial = " & PEstrutura & "
                                                        AND cdGrupoFaixaSalarial > 0" & "
                                                    GROUP BY cdGrupoFaixaSalarial",
                                                  0,
                                                  glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC,
                                                  TipoRecordset.SOMENTE_LEITURA,
                                                  glbPlataforma,
                                                  RstCargo) = False Then

                                With RstCargo
                                    While Not (.EOF)

                                        glfArrayCargoFaixa(![cdGrupoFaixaSalarial].Value) = ![cdGrupoFaixaSalarial].Value

                                        .MoveNext()
                                    End While
                                    .Close()
                                End With
                                ' Role movements use snpWork as the outer cursor. This lets
                                ' RstCargo be reopened for the detail query inside the loop
                                ' without disturbing the outer one.
                                If supCreateRecordset("SELECT " &
                                                          "cdGrupoFaixaSalarial " &
                                                        "FROM MovimentoFuncao" & "
                                                        WHERE cdEstruturaSalarial = " & PEstrutura & "
                                                            AND cdGrupoFaixaSalarial > 0" & "
                                                        GROUP BY cdGrupoFaixaSalarial", 0,
                                                      glbDataBaseEmpresa,
                                                      glbDatabaseEmpresaODBC,
                                                      TipoRecordset.SOMENTE_LEITURA,
                                                      glbPlataforma,
                                                      snpWork) = False Then

                                    With snpWork
                                        While Not (.EOF)

                                            ' Codes within the array's bounds are marked. A larger
                                            ' code, for example 9 when the bound is 7, cannot be
                                            ' stored and instead triggers a warning for each
                                            ' movement row carrying it.
                                            If ![cdGrupoFaixaSalarial].Value <= UBound(glfArrayCargoFaixa) Then
                                                glfArrayCargoFaixa(![cdGrupoFaixaSalarial].Value) = ![cdGrupoFaixaSalarial].Value
                                            Else

                                                ' Lists every movement row of this structure that
                                                ' carries the out-of-range group code.
                                                If supCreateRecordset("Select * from MovimentoFuncao" & _
                                                                               " where cdEstruturaSalarial = " & CInt(PEstrutura) & _
                                                                               "   And cdGrupoFaixaSalarial =" & ![cdGrupoFaixaSalarial].Value, 0,
                                                                      glbDataBaseEmpresa,
                                                                      glbDatabaseEmpresaODBC,
                                                                      TipoRecordset.SOMENTE_LEITURA,
                                                                      glbPlataforma,
                                                                      RstCargo) = False Then

                                                    With RstCargo
                                                        While Not (.EOF)

                                                            ' One message per movement row names its
                                                            ' registration and contract sequence.
                                                            supSMsgBox("Existe Movimento Função com Grupo de Faixa Salarial inválida! Matr.=>" & ![cdMatricula].Value & "/" & ![sqContrato].Value & ".", MsgBoxStyleEnum.msgAtencao)

                                                            ' The cursor advances before the question. Answering
                                                            ' No stops the warnings for this code only; the
                                                            ' outer loop still moves on to the next code.
                                                            .MoveNext()

                                                            If supFMsgBox("Continua Verificação?", MsgBoxStyleEnum.msgPergunta + MsgBoxStyleEnum.msgBotoesSimNao) = MsgBoxResultEnum.msgBotaoNao Then
                                                                Exit While
                                                            End If
                                                        End While
                                                        .Close()
                                                    End With
                                                End If
                                            End If

                                            .MoveNext()
                                        End While
                                        .Close()
                                    End With
                                    ' History rows count only when their structure, group and
                                    ' sequence match an existing band in SalarioFaixa.
                                    If supCreateRecordset("SELECT " &
                                                              "cdGrupoFaixaSalarial " &
                                                            "FROM HistoricoSalarial" & "
                                                            WHERE cdEstruturaSalarial = " & PEstrutura & "
                                                                AND cdGrupoFaixaSalarial > 0" & "
                                                                AND cdGrupoFaixaSalarial IN (" & "
                                                                    SELECT " & "
                                                                        cdGrupoFaixaSalarial " & "
                                                                    FROM SalarioFaixa" & "
                                                                    WHERE SalarioFaixa.cdEstruturaSalarial = HistoricoSalarial.cdEstruturaSalarial" & "
                                                                        AND SalarioFaixa.cdGrupoFaixaSalarial = HistoricoSalarial.cdGrupoFaixaSalarial" & "
                                                                        AND SalarioFaixa.nrSequenciaFaixa = HistoricoSalarial.nrSequenciaFaixa)" & "
                                                            GROUP BY cdGrupoFaixaSalarial", 0,
                                                          glbDataBaseEmpresa,
                                                          glbDatabaseEmpresaODBC,
                                                          TipoRecordset.SOMENTE_LEITURA,
                                                          glbPlataforma,
                                                          RstCargo) = False Then

                                        With RstCargo
                                            While Not (.EOF)

                                                glfArrayCargoFaixa(![cdGrupoFaixaSalarial].Value) = ![cdGrupoFaixaSalarial].Value

                                                .MoveNext()
                                            End While
                                            .Close()
                                        End With
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Toggling the checkbox rebuilds the grid. A checked box also blocks the first save and delete
    ''' case in subHabilitaBotoes.
    ''' </summary>
    Public Sub chkGrupoSeq_Click()

        Try
            ' Apaga o grid 
            TrgLotacao.Clear()

            ' Carrega os dados de lotação
            leLotacao()

        Catch Exc As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkGrupoSeq_Leave()
        Try

            supValidaCampo(chkGrupoSeq)

        Catch Exc As Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the grid. Unless processing was cancelled, it then returns focus to the lotação
    ''' field when that field is visible, otherwise to the level field; a disabled target is left
    ''' alone.
    ''' </summary>
    Public Sub chkVerifica_Click()
        Try
            ' Apaga o grid 
            TrgLotacao.Clear()

            ' Carrega os dados de lotação
            leLotacao()

            ' cmdCancelaProcesso_click sets glbRelatorioCancelado to True; while it is True, focus
            ' is not moved.
            If glbRelatorioCancelado = False Then                    ' volta para o último campo antes da seleção
                If txtcdLotacao.Visible = True Then
                    If txtcdLotacao.Enabled Then supVoltaCampo(txtcdLotacao)
                Else
                    If mskcdnivel.Enabled Then supVoltaCampo(mskcdnivel)
                End If
            End If

        Catch Exc As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdCancelaProcesso_click()
        Try

            ' Only raises the shared flag, which other code reads, as chkVerifica_Click does after
            ' leLotacao.
            glbRelatorioCancelado = True

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the structure lookup. On a selection, the code is written to the field and TAB moves
    ''' focus on so the field's exit handling runs; with no selection, focus just returns to the
    ''' field.
    ''' </summary>
    Public Sub mskcdEstrutura_ButtonClick()


        Try
            ConsultaTabela("SalarioEstrutura", "")

            If glbItemSelect <> "" Then
                mskcdEstrutura.Text = glbItemSelect
                supVoltaCampo(mskcdEstrutura)
                ' False makes SendKeys return without waiting for the keystroke to be processed.
                SendKeys("{TAB}", False)
            Else

                supVoltaCampo(mskcdEstrutura)
            End If

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub mskCdMotivoReajuste_ButtonClick()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            '------------------------------------------------------------
            ' Transfere para as variáveis gerais as informações para a 
            ' consulta. As variáveis são susadas apenas para a consulta 
            '------------------------------------------------------------
            glbTituloConsulta = "Motivo Evolução Salarial / Cargo"

            glbNomeTabela = "MotivoEvolucao"
            glbCampo = "[CdMotivo][DsMotivo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdMotivo"

            ' System-owned reasons (inSistema = 'S') are left out of the list.
            glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S' ORDER BY cdMotivo, dsMotivo"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then                              ' Trouxe
                mskCdMotivoReajuste.Text = glbItemSelect

                ' LeituraMotivoReajuste fills the field's Description. An empty description with a
                ' non-zero code means the chosen reason was not found.
                LeituraMotivoReajuste()

                If mskCdMotivoReajuste.Description = "" And Val(mskCdMotivoReajuste.Text) <> 0 Then
                    supSMsgBox("Motivo da Evolução não cadastrado.", MsgBoxStyleEnum.msgAtencao)
                    supVoltaCampo(mskCdMotivoReajuste)
                End If
            Else
                ' When nothing is chosen, the pointer is reset here because Exit Sub skips the
                ' reset below.
                supVoltaCampo(mskCdMotivoReajuste)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            SendKeys("{TAB}", False)
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskcdIndicador_ButtonClick()

        Try

            ' Unlike the structure lookup, focus is returned before the text is set, and nothing
            ' else happens when no item is chosen.
            ConsultaTabela("Indicador Economico Mensal", "")

            supVoltaCampo(mskcdIndicador)

            If glbItemSelect <> "" Then
                mskcdIndicador.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub TrgLotacao_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)

        Try
            ' Row indexes glfArrayFaixa directly. A click in column 9 (salary type) is cancelled
            ' when that row's campo1 is blank, so no type can be picked for it.
            If Col = 9 AndAlso Trim(glfArrayFaixa(Row).campo1) = "" Then
                Cancel = True
            End If
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtcdLotacao_ButtonClick()


        Try
            DoEvents6()

            ' A lotação without a level is refused, because the lookup query filters on the level.
            If Trim(txtcdLotacao.Text) <> "" AndAlso Trim(mskcdnivel.Text) = "" Then
                supSMsgBox("Nível inválido.", 48)

                supVoltaCampo(mskcdnivel)
            Else
                Screen6.MousePointer = MousePointerConstants.vbHourglass
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Nível Anterior"
                glbNomeTabela = "SalarioFaixa"
                glbCampo = "[cdFaixaSalarial][dsFaixaSalarial]"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "30 20"
                glbRetorno = "cdFaixaSalarial"

                ' Lists the bands of the level just below the typed one, so level 3 lists level-2
                ' bands. Level 1, 0 or a non-numeric level (Val gives 0) lists the level-1 bands
                ' ordered by code.
                If Val(mskcdnivel.Text) > 1 Then
                    glbSQL = "Select SalarioFaixa.cdFaixaSalarial, SalarioFaixa.dsFaixaSalarial from SalarioFaixa where cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & " and nrNivelSalarial = " & Val(mskcdnivel.Text) - 1

                Else
                    glbSQL = "Select SalarioFaixa.cdFaixaSalarial, SalarioFaixa.dsFaixaSalarial from SalarioFaixa where cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & " and nrNivelSalarial = 1 order by cdFaixaSalarial"
                End If

                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

                supConsultaTabela("", Nothing)


                If glbItemSelect <> "" Then                              ' Trouxe
                    ' supEditaMascara applies glfMascaraN, so the chosen code appears in the
                    ' field's display format.
                    txtcdLotacao.Text = supEditaMascara(glbItemSelect, glfMascaraN)
                    supVoltaCampo(txtcdLotacao)
                    SendKeys("{TAB}", False)
                Else
                    supVoltaCampo(txtcdLotacao)
                End If

                Screen6.MousePointer = MousePointerConstants.vbDefault
            End If
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
