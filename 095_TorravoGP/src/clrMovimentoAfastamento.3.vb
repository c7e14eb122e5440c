' Handles a button click in a grid cell of the leave-movement screen by opening a lookup list or a
' calendar chosen by the clicked column, then writing the chosen value back. The lookups share
' state through global variables: the code fills the connection, title, table, field,
' column-header, return-field and SQL globals, then calls a common lookup routine and reads the
' choice from glbItemSelect or from supRetiraRetorno. Blocked and ceded records are filtered out
' before any lookup runs. Any value left in glbItemSelect is finally written into the current
' cell, and a Tab key press moves focus on.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoAfastamento
    Inherits SULibrary.SUControlador

    Public Sub trgMovimento_ButtonClick()

        Try
            ' A blocked record opens no editor for columns 8 to 10; clicks on any other column
            ' still reach the lookups below.
            If (Me.historicoAfastamentoSelecionado.Bloqueado) Then
                Select Case Me.trgMovimento.ColumnIndex
                    Case 8 To 10
                        'Colunas que necessitam ser desbloqueadas para edição
                        Me.trgMovimento.Column(Me.trgMovimento.RowIndex).Editable = False
                        Exit Sub
                End Select
            End If

            ' A ceded record opens no lookup at all, because Case Else matches every column and
            ' the handler exits here.
            If (Me.historicoAfastamentoSelecionado.Cedido) Then
                Select Case Me.trgMovimento.ColumnIndex
                    Case Else
                        Exit Sub
                End Select
            End If

            ' Every lookup starts from the company database connection; columns 20 and 21 replace
            ' it with glbDataBaseODBC before building their query.
            glbNomeDatabase = ""

            'Configura conexão com o banco de dados da empresa em questão'
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Select Case Me.trgMovimento.ColumnIndex
                Case 1   'Opção Afastamento
                    glbTituloConsulta = "Afastamento"
                    glbNomeTabela = "MotivoAfastamento"
                    ' glbCampo and glbNomeColunas pair up by position, so [CdAfastamento] is shown
                    ' under [Código] and [DsAfastamento] under [Descrição].
                    glbCampo = "[CdAfastamento][DsAfastamento]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "CdAfastamento"

                    ' Only leave reasons with inMovimentoCedencia = 0 are offered.
                    glbSQL = vbCrLf & "SELECT" & vbCrLf &
                                      "    CdAfastamento," & vbCrLf &
                                      "    DsAfastamento" & vbCrLf &
                                      "FROM MotivoAfastamento" & vbCrLf &
                                      "WHERE inMovimentoCedencia = 0" & vbCrLf &
                                      "ORDER BY DsAfastamento"

                    supConsultaTabela("", Nothing)

                Case 3 'Data calendário
                    'Caso o campo que deve estar na primeira posição não esteja preenchido manter a data de filtro de dias
                    If Not Me.historicoAfastamentoSelecionado.DtInicioAfastamento.IsValid Then
                        glbdtCalendario = CDate(glbDtRef).DiaMesEAno
                    Else
                        glbdtCalendario = Me.historicoAfastamentoSelecionado.DtInicioAfastamento.DiaMesEAno
                    End If

                    ' The calendar position is set only on the desktop, using fixed offsets from
                    ' the clicked cell's screen position.
                    If supAmbienteDesktop() Then
                        glbTopCalendario = ((mdiPrincipal.sbbButtonBar.Height + Me.Form.Top + CObj(Me.trgMovimento).CellRectTop) - 120)
                        glbLeftCalendario = ((Me.Form.Left + CObj(Me.trgMovimento).CellRectLeft) + 1450)
                    End If

                    ' The calendar is shown modally (argument 1), so the next line reads
                    ' glbdtCalendario only after the calendar closes.
                    GPForms.frmCalendario.Show(1, Nothing)

                    Me.historicoAfastamentoSelecionado.DtInicioAfastamento = CDate(glbdtCalendario)

                    ' Setting glbItemSelect lets the common tail write the date into the cell.
                    glbItemSelect = CStr(glbdtCalendario)

                    Me.trgMovimento.Refresh(Me.trgMovimento.RowIndex)
                    Me.trgMovimento.Refresh(0)

                Case 12 'Espécie do Benefício
                    ConsultaTabela("TipoEspecieBeneficioINSS", "")

                Case 20 'UF
                    glbConnect = glbDataBaseODBC.Connect

                    glbTituloConsulta = "Unidade da Federação"
                    glbNomeTabela = "UNIDADEFEDERACAO"
                    glbCampo = "[cdUF][nmUF][sgUF][nmPais]"
                    glbNomeColunas = "[Código] [Nome] [Descrição] [País]"
                    glbRetorno = "sgUF"

                    glbSQL = vbCrLf & "SELECT" & vbCrLf &
                                      "    cdUF," & vbCrLf &
                                      "    nmUF," & vbCrLf &
                                      "    sgUF," & vbCrLf &
                                      "    nmPais" & vbCrLf &
                                      "FROM UNIDADEFEDERACAO" & vbCrLf &
                                      "  INNER JOIN PAIS ON UNIDADEFEDERACAO.cdPais = PAIS.cdPais" & vbCrLf &
                                      "ORDER BY cdUF"

                    supConsultaTabela("", Nothing)

                Case 21 'InfOnusRemun
                    glbConnect = glbDataBaseODBC.Connect

                    glbTituloConsulta = "Ônus da Remuneração"
                    glbNomeTabela = "eSocial_CAMPOITEM"
                    glbCampo = "[CD_ITEM][DS_ITEM][DS_OBS]"
                    glbNomeColunas = "[Código] [Nome] [Observação]"
                    ' Two fields are named for the return value, and the result is then parsed
                    ' with Val, so a non-numeric return becomes 0.
                    glbRetorno = "ID CD_ITEM"

                    glbSQL = vbCrLf & "SELECT" & vbCrLf &
                                      "    eci.ID," & vbCrLf &
                                      "    eci.DS_OBS," & vbCrLf &
                                      "    eci.DS_ITEM," & vbCrLf &
                                      "    eci.CD_ITEM" & vbCrLf &
                                      "FROM eSocial_CAMPOITEM eci" & vbCrLf &
                                      "  INNER JOIN eSOCIAL_CAMPO ec ON eci.ID_CAMPO = ec.id" & vbCrLf &
                                      "WHERE ec.NM_CAMPO = 'InfOnusRemun'"

                    supConsultaTabela("", Nothing)

                    Me.historicoAfastamentoSelecionado.InfOnusRemun = CInt(Val(supRetiraRetorno()))

                Case 24 'NR PROCESSO JUDICIAL

                    ' A process number needs a process type first; when the type is 0, the user is
                    ' warned and the cursor is moved to column 22.
                    If Me.historicoAfastamentoSelecionado.TpProcessoJudBeneficio = 0 Then
                        supSMsgBox("O Tipo de Processo é Obrigatório", 48)
                        Me.trgMovimento.ColumnIndex = 22
                        Exit Sub
                    End If

                    ' The process type reaches the lookup through glbParametro. glbParametro1 is
                    ' cleared first and then reused to hold the returned number.
                    glbParametro = Me.historicoAfastamentoSelecionado.TpProcessoJudBeneficio
                    glbParametro1 = String.Empty

                    ConsultaTabela_eSocial("ProcessoAdmJud ID", "")

                    glbParametro1 = supRetiraRetorno()

                    Me.historicoAfastamentoSelecionado.NrProcJudBeneficio = glbParametro1

                Case Else
                    Exit Sub

            End Select

            ' The cell text changes only when a lookup left a non-empty glbItemSelect. The value
            ' is then reset so that a later click cannot reuse it.
            If (glbItemSelect <> "") Then
                Me.trgMovimento.Text = glbItemSelect
                Me.trgMovimento.Refresh(0)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            ' Any exception is handed to supTrataErro together with the VB Err object.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
