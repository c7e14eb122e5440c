' Handles the option, tab and grid events of a selection screen controller. Choosing a filter kind
' shows one criteria frame and hides the others. When the click came from the focused option
' itself, the handler also resets the grid and moves focus. Each Enter handler calls
' Limpa_Options, and the Enter/Leave pairs disable cmd_C or cmd_Q while their option has focus.
' Label10.Caption records whether the shared fraOrganograma grid is in level or indicator mode,
' and glbPreencheNrNivel marks a pending level fill. ArrayCampoBaseDadosGerador, together with
' locEstrangeira and locPosicao, drives drill-down through foreign-key fields in the field-list
' grid.
Imports System.Windows.Forms
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.DAO
Imports Dominio = GP.Dominio
Imports GP.Calculo

Partial Public Class clrSeleciona
    Inherits SUControlador

    ''' <summary>
    ''' Sets both payment checkboxes to checked (value 1); optRecebido_Click does exactly the same,
    ''' so either origin option leaves the two payment choices selected.
    ''' </summary>
    Public Sub optCedido_Click()
        Try

            '   .......................................................................
            '   carrega outras opções 
            '   .......................................................................
            chkPgtoEmpresa.Value = 1
            chkPgtoEntidade.Value = 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub OptEntidade_click()
        Try

            ' Only the entity frame stays visible, so entity is the sole criterion shown.
            fraOrganograma.Visible = False
            fraMatricula.Visible = False
            fraEntidade.Visible = True
            fraVinculo.Visible = False
            fraCargo.Visible = False
            fraGrupoCargo.Visible = False
            trgEntidade.Enabled = True
            ' Puts the grid cursor on column 1 so typing starts in the first data column.
            trgEntidade.ColumnIndex = 1
            trgEntidade.Refresh()
            ' Moves focus only when the option itself is the active control, so programmatic
            ' clicks leave focus where it is.
            If MyBase.Form.ActiveControl6 Is optEntidade Then
                supVoltaCampo(optCedido)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optEntidade_Enter()
        Try

            ' Every filter option's Enter handler calls Limpa_Options, so prior option state is
            ' cleared before a new filter kind takes effect.
            Call Limpa_Options()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optFiltraTodos_Click()
        Try
            ' LimpaCampos runs first, so no criteria from an earlier filter survive. Then every
            ' criteria frame is hidden, because "all" needs no criterion.
            Call LimpaCampos()
            fraOrganograma.Visible = False
            fraMatricula.Visible = False
            fraVinculo.Visible = False
            fraCargo.Visible = False
            fraEntidade.Visible = False
            fraGrupoCargo.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optFiltraTodos_Enter()
        Try

            Call Limpa_Options()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optIndicadorFuncional_click()
        Try
            ' Indicator mode reuses the organogram frame and grid used by the lotação filter; only
            ' the headers, Label10 and the data change.
            fraOrganograma.Visible = True
            fraCargo.Visible = False
            fraGrupoCargo.Visible = False
            fraMatricula.Visible = False
            fraVinculo.Visible = False
            fraEntidade.Visible = False
            trgLotacao.Refresh()
            ' Lets pending window messages be processed so the grid refresh is drawn before the
            ' rest of the handler runs.
            VB6Methods.DoEvents6()

            ' Unlike OptLotacao_Click, a pending level fill is discarded here: the level box is
            ' emptied and the flag cleared, and the handler continues.
            If glbPreencheNrNivel Then
                mskCdNivel0.Clear()
                glbPreencheNrNivel = False
            End If
            If MyBase.Form.ActiveControl6 Is optIndicadorFuncional Then
                ' Label10 still reading "Nível:" means the grid holds lotação rows. Switching
                ' relabels the columns, shrinks locMatrizLotacao to its single index-0 slot and
                ' adds one fresh row through IncluiNovaLinha, so lotação entries never carry into
                ' indicator mode. If the caption is already "Indicador:", the existing rows are
                ' kept.
                If Label10.Caption = "Nível:" Then
                    trgLotacao.Column(1).Header = "Sequência"
                    trgLotacao.Column(2).Header = "Descrição"
                    Label10.Caption = "Indicador:"
                    ReDim locMatrizLotacao(0)
                    IncluiNovaLinha()
                    lblNivel0.Caption = ""
                    mskCdNivel0.Clear()
                End If
                trgLotacao.Refresh()
                If mskCdNivel0.Visible Then
                    supVoltaCampo(mskCdNivel0)
                End If
                ' Forces the option on, because the mode reset above runs while this option has
                ' focus.
                optIndicadorFuncional.Value = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optIndicadorFuncional_Enter()
        Try

            Call Limpa_Options()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub OptLotacao_Click()
        Try
            ' Shares the organogram frame with the functional-indicator option; which data it
            ' holds depends on Label10.Caption.
            fraOrganograma.Visible = True
            fraMatricula.Visible = False
            fraVinculo.Visible = False
            fraCargo.Visible = False
            fraEntidade.Visible = False
            fraGrupoCargo.Visible = False
            trgLotacao.Refresh()

            'Alteração para o Cálculo...
            If glbPreencheNrNivel Then
                ' When glbPreencheNrNivel is set, the level comes from
                ' dadosSelecaoFuncionario.nrNivelOrganograma and the flag is cleared. The early
                ' Exit Sub skips the mode switch below, so headers and rows are not reset on this
                ' path.
                mskCdNivel0.Text = dadosSelecaoFuncionario.nrNivelOrganograma
                glbPreencheNrNivel = False
                If mskCdNivel0.Visible Then
                    supVoltaCampo(mskCdNivel0)
                End If
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is optLotacao Then
                ' Mirror of the indicator switch: returning from "Indicador:" restores the Lotação
                ' headers and the "Nível:" caption, and restarts locMatrizLotacao with one empty
                ' row.
                If Label10.Caption = "Indicador:" Then
                    trgLotacao.Column(1).Header = "Lotação"
                    trgLotacao.Column(2).Header = "Descrição"
                    Label10.Caption = "Nível:"
                    ReDim locMatrizLotacao(0)
                    IncluiNovaLinha()
                    lblNivel0.Caption = ""
                    mskCdNivel0.Clear()
                End If
                trgLotacao.Refresh()
                If mskCdNivel0.Visible Then
                    supVoltaCampo(mskCdNivel0)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optLotacao_Enter()
        Try

            Call Limpa_Options()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optMatricula_Click()
        Try
            fraOrganograma.Visible = False
            fraMatricula.Visible = True
            fraVinculo.Visible = False
            fraCargo.Visible = False
            fraEntidade.Visible = False
            fraGrupoCargo.Visible = False
            optMatricula.Value = True
            trgmatricula.Enabled = True
            trgmatricula.ColumnIndex = 1
            trgmatricula.Refresh()
            ' Each click clears the chosen registration, the exit marker and the contract
            ' sequence, so an earlier pick cannot leak into a new registration search.
            glbCdMatricula = ""
            GlbDarExitSub = ""
            glbSqContrato = 0

            If MyBase.Form.ActiveControl6 Is optMatricula Then
                ' Focus goes to the registration grid only when the click came from the option
                ' itself.
                supVoltaCampo(trgmatricula)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optMatricula_Enter()
        Try

            Call Limpa_Options()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optMatricula_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            ' Limpa_Options also runs on a mouse press, not only when the option receives focus by
            ' keyboard.
            Call Limpa_Options()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optNumerica_Enter()
        Try

            ' The custom-filter button stays disabled while this option has focus. Leave
            ' re-enables it and then validates the option through supValidaCampo.
            cmd_C.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optNumerica_Leave()
        Try

            cmd_C.Enabled = True 'Libera o botao de chamada do FiltroPersonalizado
            Call supValidaCampo(optNumerica)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optQcargo_Click()
        Try
            ' Shows the cargo break-sequence frame only while the option is checked, and always
            ' hides the vínculo frame. frmNiveisLotacao is left unchanged here.
            If (optQcargo.Value = True) Then
                frmSeqQuebraCargo.Visible = True
            Else
                frmSeqQuebraCargo.Visible = False
            End If
            frmseqQuebraVinculo.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optQcargo_Enter()
        Try

            ' All three break options (cargo, lotação, vínculo) disable cmd_Q on Enter and
            ' re-enable it on Leave, so the button is unavailable only while one of them has
            ' focus.
            cmd_Q.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optQCargo_Leave()
        Try

            cmd_Q.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optQLotacao_Click()
        Try
            ' Lotação break shows the level frame and hides both sequence frames, so at most one
            ' break detail frame is visible after this click.
            If optQlotacao.Value = True Then
                frmNiveisLotacao.Visible = True
            Else
                frmNiveisLotacao.Visible = False
            End If
            frmSeqQuebraCargo.Visible = False
            frmseqQuebraVinculo.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optQLotacao_Enter()
        Try

            cmd_Q.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optQLotacao_Leave()
        Try

            cmd_Q.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optQvinculo_Click()
        Try
            ' Hides the cargo sequence frame before deciding on the vínculo frame;
            ' frmNiveisLotacao is not touched here.
            frmSeqQuebraCargo.Visible = False
            If (optQvinculo.Value = True) Then
                frmseqQuebraVinculo.Visible = True
            Else
                frmseqQuebraVinculo.Visible = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optQVinculo_Enter()
        Try

            cmd_Q.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optQVinculo_Leave()
        Try

            cmd_Q.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optRecebido_Click()
        Try

            '   .......................................................................
            '   carrega outras opções  
            '   .......................................................................
            chkPgtoEmpresa.Value = 1
            chkPgtoEntidade.Value = 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try
            ' Chooses the control that receives focus for the newly selected tab.
            Select Case picTabs.Tab
                Case 0
                    Call supVoltaCampo(mskDtDe)
                Case 1
                    'Para substituir a matriz Tabs
                    If dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S" Then
                        If frmNiveisLotacao.Visible = True Then
                            If mskCdNivel1.Enabled Then Call supVoltaCampo(mskCdNivel1)
                        Else
                            If frmSeqQuebraCargo.Visible = True Then
                                If optLotacaoCargo.Enabled Then Call supVoltaCampo(optLotacaoCargo)
                            Else
                                If frmseqQuebraVinculo.Visible = True Then
                                    If optLotacaoVinculo.Enabled Then Call supVoltaCampo(optLotacaoVinculo)
                                End If
                            End If
                        End If
                    Else
                        ' With any other value, tab 1 is skipped: the view jumps to tab 3 and
                        ' focus lands on the filter code if the filter panel is visible.
                        TrocaTab(picTabs, 3)
                        'Se estiver nessa tela, indo dessa maneira, o cursor deve ficar no campo
                        'de Filtragem Pessoal.
                        If picFiltro.Visible = True Then
                            Call supVoltaCampo(mskcdFiltro)
                        End If
                    End If
                Case 2
                    ' Tab 2 places focus only when the other screens are not shown; with "S" focus
                    ' is left as is.
                    If dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value <> "S" Then
                        If picClassificacao.Visible Then Call supVoltaCampo(mskcdOrganograma)
                    End If
                Case 3
                    'Filtro Definitivo
                    If picFiltro.Visible Then
                        Call supVoltaCampo(mskcdFiltro)
                    End If
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the cdOrganograma of the first Empresa row. The result is 0 both when the recordset
    ''' cannot be created, since the Short return is never assigned, and when the table is empty.
    ''' </summary>
    Private Function ProcuraOrganogramaPadrao() As Short
        '   ....................................................................... 
        '   ... Procura o cdOrganograma na tabela Empresa
        '   .......................................................................
        Dim NoRs As DAORecordset
        Dim PCdOrganograma As Short

        PCdOrganograma = 0

        If Not supCreateRecordset("Select * from Empresa", 0, _
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTable4, glbPlataforma, NoRs) Then
            Exit Function
        End If

        ' Reads the first row only; any further rows are ignored.
        PCdOrganograma = If(NoRs.EOF, 0, NoRs("cdOrganograma").Value)

        NoRs.Close()

        ProcuraOrganogramaPadrao = PCdOrganograma
    End Function

    ''' <summary>
    ''' Returns the description for a vínculo code, or "" when the query cannot be opened or no row
    ''' matches.
    ''' </summary>
    Private Function ProcuraVinculo(ByVal PVinculo As Short) As String
        '   ....................................................................... 
        '   ... Procura a descrição do vínculo empregatício
        '   .......................................................................
        Dim NoRs As DAORecordset
        Dim PVinculoEmpregaticio As String

        PVinculoEmpregaticio = ""
        ProcuraVinculo = ""

        ' The code is a Short, so the concatenated WHERE value is always plain numeric text.
        If Not supCreateRecordset("Select * from VinculoEmpregaticio where cdVinculoEmpregaticio = " & PVinculo, 0, _
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTable4, glbPlataforma, NoRs) Then
            Exit Function
        End If

        If NoRs.EOF Then
        Else
            PVinculoEmpregaticio = NoRs("DsVinculoEmpregaticio").Value
        End If

        NoRs.Close()

        ProcuraVinculo = PVinculoEmpregaticio
    End Function

    ''' <summary>
    ''' Drives drill-down in the field grid. A row whose nrChaveEstrangeira is nonzero opens a
    ''' related field list. Double-clicking a plain field while inside such a list (locEstrangeira)
    ''' rebuilds the top-level list through MoveCampoBaseDadosGeradorSeleciona. The cursor then
    ''' returns to the row saved in locPosicao, where 1 means no saved position.
    ''' </summary>
    Public Sub trgCampoBaseDadosGerador_DblClick()
        Dim ConteudoWhere As String
        Dim Tabela As String
        Dim RdoTemp As DAORecordset
        Try
            ConteudoWhere = ""
            Tabela = ""
            If locEstrangeira And ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrChaveEstrangeira = 0 Then
                ReDim ArrayCampoBaseDadosGerador(0)
                MoveCampoBaseDadosGeradorSeleciona()
                trgCampoBaseDadosGerador.RowIndex = locPosicao
                locEstrangeira = False
                locPosicao = 1
            ElseIf ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrChaveEstrangeira > 0 Then
                Tabela = ""
                ' 1000 marks a variable-register field: its list comes from
                ' CarregaCamposCadastroVariavelSeleciona instead of a table lookup. The first
                ' drill-down stores the clicked row so the way back can restore it.
                If ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrChaveEstrangeira = 1000 Then
                    If locPosicao = 1 Then
                        locPosicao = trgCampoBaseDadosGerador.RowIndex
                    End If

                    ReDim ArrayCampoBaseDadosGerador(0)
                    CarregaCamposCadastroVariavelSeleciona()
                    ' The array is 1-based with index 0 unused, so UBound 0 means no entries. The
                    ' user is warned and the main list is reloaded through
                    ' MoveCampoBaseDadosGeradorSeleciona.
                    If VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1) = 0 Then
                        supSMsgBox("Cadastro variável sem registros.", 64)
                        MoveCampoBaseDadosGeradorSeleciona()
                    End If
                    ' Grid row count equals the highest array index. For example, three loaded
                    ' fields give UBound 3 and 3 rows, with element 0 never shown.
                    trgCampoBaseDadosGerador.Rows = VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)
                    trgCampoBaseDadosGerador.RowIndex = 1
                    trgCampoBaseDadosGerador.Refresh()
                    locEstrangeira = True
                Else
                    ' Any other positive value is a cdCampo. The first query finds that field's
                    ' table. The second lists every field of that table except one with the
                    ' clicked field's name, ordered by description.
                    ConteudoWhere = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nmCampo
                    If Not supCreateRecordset( _
                                                            "SELECT CampoBaseDadosGerador.nmTabela" & _
                                                            " FROM CampoBaseDadosGerador" & _
                                                            " WHERE CampoBaseDadosGerador.cdCampo = " & CStr(ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrChaveEstrangeira), _
                                                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTable4, glbPlataforma, RdoTemp) Then
                        Exit Sub
                    End If

                    If RdoTemp.EOF = False Then
                        Tabela = RdoTemp("nmTabela").Value
                        If locPosicao = 1 Then
                            locPosicao = trgCampoBaseDadosGerador.RowIndex
                        End If
                        ReDim ArrayCampoBaseDadosGerador(0)
                    End If
                    RdoTemp.Close()
                    ' Single quotes are doubled so names containing an apostrophe still form a
                    ' valid SQL literal.
                    If Not supCreateRecordset( _
                                        "SELECT CampoBaseDadosGerador.*" & _
                                        " FROM CampoBaseDadosGerador" & _
                                        " WHERE CampoBaseDadosGerador.nmTabela = '" & Replace(Tabela, "'", "''") & "'" & _
                                        " and CampoBaseDadosGerador.nmCampo <> '" & Replace(ConteudoWhere, "'", "''") & "'" & _
                                        " ORDER BY CampoBaseDadosGerador.dsCampo", _
                                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTable4, glbPlataforma, RdoTemp) Then
                        Exit Sub
                    End If

                    If RdoTemp.EOF = False Then
                        If locPosicao = 1 Then
                            locPosicao = trgCampoBaseDadosGerador.RowIndex
                        End If
                        ReDim ArrayCampoBaseDadosGerador(0)
                        Do Until RdoTemp.EOF
                            ReDim Preserve ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1) + 1)
                            With ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1))
                                ' A null idRepeticao is stored as "" so the string member never
                                ' receives a database null.
                                .idRepeticao = If(IsNull(RdoTemp("idRepeticao").Value), "", RdoTemp("idRepeticao").Value)
                            End With
                            ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nmTabela = RdoTemp("nmTabela").Value
                            ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nmCampo = RdoTemp("nmCampo").Value
                            ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrCampoBoletim = RdoTemp("cdCampo").Value
                            ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).dsLabelTela = RdoTemp("dsCampo").Value
                            ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).tpCampo = RdoTemp("tpCampo").Value
                            ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).vlTamanhoCampo = RdoTemp("nrTamanho").Value
                            ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).vlDecimaisCampo = RdoTemp("nrDecimais").Value
                            ' A row that itself has a foreign key gets idConsistencia "S", which
                            ' lets a later double-click drill down again from that row.
                            If Val(RdoTemp("cdChaveEstrangeira").Value) <> 0 Then
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).idConsistencia = "S"
                            Else
                                ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).idConsistencia = "N"
                            End If
                            ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrChaveEstrangeira = RdoTemp("cdChaveEstrangeira").Value
                            ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).dsIdentificacaoCampo = RdoTemp("nmCampo").Value
                            ' Rows from a table lookup carry no variable-table number, so it is
                            ' fixed at 0.
                            ArrayCampoBaseDadosGerador(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)).nrTabelaVariavel = 0
                            RdoTemp.MoveNext()
                        Loop
                        trgCampoBaseDadosGerador.Rows = VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1)
                        trgCampoBaseDadosGerador.RowIndex = 1
                        trgCampoBaseDadosGerador.Refresh()
                        ' Marks that the grid now shows a drilled list, so the next double-click
                        ' on a plain field returns to the top-level list.
                        locEstrangeira = True
                    End If
                    RdoTemp.Close()
                End If
            End If
            trgCampoBaseDadosGerador.Refresh()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgCampoBaseDadosGerador_CellDrag(ByVal Row As Integer, ByVal Col As Short)
        Try
            ' Moves the grid cursor to the dragged cell first, so the double-click handler reads
            ' the same RowIndex.
            trgCampoBaseDadosGerador.RowIndex = Row
            trgCampoBaseDadosGerador.ColumnIndex = Col
            ' Rows whose table is "Ponte" are opened like a double-click instead of dragged. Other
            ' rows start a drag only when supAmbienteDesktop reports a desktop environment.
            If ArrayCampoBaseDadosGerador(Row).nmTabela = "Ponte" Then
                Call trgCampoBaseDadosGerador_DblClick()
            Else
                If supAmbienteDesktop() Then CObj(trgCampoBaseDadosGerador).Drag(VBRUN.DragConstants.vbBeginDrag)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
