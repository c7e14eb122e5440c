Imports GP
Imports Torravo.GP.CalculosFP
Imports Torravo.GP.TabelasGenericas.CodigosInternosESocial.Valores
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador


    ' VARIÁVEIS DO TIPO GLOBAIS
    '

    Sub trgVerbas_CellChange()
        '----------------------------------------------------------------
        'DESCRICAO: Toda vez que ocorre a troca de linhas no GRID, seja por causa
        '______________digitação ou click do mouse em outra parte do GRID, ocorre a execução do procedimento
        'PARAMENTROS: sem
        '----------------------------------------------------------------
        Try
            Call supTGCellChange(trgVerbas)
        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub trgVerbas_Click()
        '----------------------------------------------------------------
        'DESCRICAO: Procedimento chamado quando ocorre um click do mouse sobre a célula
        'PARAMETROS: sem
        '----------------------------------------------------------------
        Try

            ' A click on the description column moves focus to the code column, where the value is
            ' typed or looked up.
            If trgVerbas.ColumnIndex = 2 Then
                trgVerbas.ColumnIndex = 1
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgVerbas_ButtonClick()

        Try
            glbNomeDatabase = glbDataBaseEmpresa.Name
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
            glbSQL = glbSQL & " ORDER BY dsVerba"
            ' The name is cleared again before the lookup, so supConsultaTabela runs with an empty
            ' database name and the ODBC connect string in glbConnect.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgVerbas)
                ' TAB moves off the cell so the selected code goes through CellValidate.
                ' glbItemSelect is reset so a later lookup cannot reuse this selection.
                Call SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgVerbas_ColumnChange()

        Try

            ' While the array has no column past index 0, no redirection is done.
            If VB6ArrayMethods.UBound6(glfVerbas, 1) = 0 Then
                Exit Sub
            End If

            ' Column 3 is not editable here, so focus is sent back to the description column.
            If trgVerbas.ColumnIndex = 3 Then
                trgVerbas.ColumnIndex = 2
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgVerbas.Fetch
        '----------------------------------------------------------------
        'DESCRICAO: Fornece ao GRID o conteúdo das células
        'PARAMETROS: Row - Linha, Col - Coluna, value - Conteúdo da célula
        '----------------------------------------------------------------

        Try

            'Se a linha não existir no vetor, sair
            If glfVerbas.GetLength(1) - 1 < Row Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    value = Trim(glfVerbas(1, Row))
                Case 2
                    ' Only columns 1 and 2 are supplied. Any other column keeps the value the grid
                    ' passed in.
                    value = glfVerbas(2, Row)
            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Sub trgVerbas_Enter()
        '----------------------------------------------------------------
        'DESCRICAO: Estabele o foco visual sobre o GRID
        'PARAMETROS: sem
        '----------------------------------------------------------------
        Try
            supTGGotFocus(trgVerbas)
        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgVerbas_RowInsert(ByVal Row As Integer)
        '----------------------------------------------------------------
        'DESCRICAO: Toda vez que ocorre uma inclusão a partir do componente GRID,
        '______________ é executado este procedimento
        'PARAMENTROS: sem
        '----------------------------------------------------------------

        Try

            Call IncluiNovaLinhaVerba()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgVerbas_RowDelete(ByVal Row As Integer)
        '----------------------------------------------------------------
        'DESCRICAO: Toda vez que ocorre uma exclusão a partir do componente GRID,
        '______________ é executado este procedimento
        'PARAMENTROS: sem
        '----------------------------------------------------------------

        Try

            Call ExcluiLinhaVerba()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate
        '----------------------------------------------------------------
        'DESCRICAO: Quando ocorre a troca de linhas no GRID, seja por causa
        '______________digitação ou click do mouse em outra parte do GRID,
        '______________é executado este procedimento.
        'PARAMENTROS: Row - Linha da célula
        '                       Col - Coluna da célula saindo
        '----------------------------------------------------------------
        Try

            If supValidaCampo(trgVerbas) = False Then
                Exit Sub
            End If

            Dim iCont As Short

            Select Case Col
                Case 1
                    ' A blank cell changes nothing but the stored code. Code 0 clears the
                    ' description. CShort raises on non-numeric text or values above 32767, and
                    ' the catch below handles that.
                    If Trim(value) = "" Then
                    ElseIf CShort(value) <> 0 Then
                        'Verificar se a verba ja foi informada
                        For iCont = 1 To CShort(VB6ArrayMethods.UBound6(glfVerbas, 2)) Step 1
                            ' A code already present on another row is rejected. The current row
                            ' is skipped so that re-validating its own value does not fail.
                            If glfVerbas(1, iCont) = VB6Methods.Format6(value, "0", 0, 0) And iCont <> Row Then
                                Call supSMsgBox("Verba já informada.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next iCont

                        ' An empty description from Procuraverba means the code is not registered.
                        ' Cancel keeps the user in the cell.
                        glfVerbas(2, Row) = Procuraverba(CStr(CShort(value)), "")
                        If glfVerbas(2, Row) & "" = "" Then
                            Call supSMsgBox("Verba não cadastrada.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        glfVerbas(2, Row) = ""
                    End If

                    ' The code is stored only after the duplicate and lookup checks pass. A
                    ' cancelled entry leaves the previous value in the array.
                    glfVerbas(1, Row) = value
            End Select

            'Atualiza o GRID
            trgVerbas.Refresh(0)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtIntervaloAte_Enter()
        '----------------------------------------------------------------
        'DESCRICAO: Evento acionado quando o componente txtIntervaloAte recebe o foco
        'PARAMETROS: sem
        '----------------------------------------------------------------

        Try

            'Transforma o conteúdo de txtIntervaloAte e armazena em valor sem mascara
            '______________O valor sem a mascara  fica armazenado no txtIntervaloAte
            txtIntervaloAte.Text = supTiraMascara(txtIntervaloAte.Text, glfRetorno)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub txtIntervaloAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '----------------------------------------------------------------
        'DESCRICAO: Quando ocorre o evento de tecla premida, sobre um componente
        '______________e o evento tecla premida não faz parte do ato de digitação (ex.: setas de
        '______________posicionamento de cursor) é chamada a função supVerificaTeclasEspeciais
        'PARAMENTROS: KeyCode - Código da tecla especial
        '                       Shift - Parâmetro Shift (SHIFT, CTRL, ALT)
        '----------------------------------------------------------------

        Try

            'Verifica teclas especiais
            Call supVerificaTeclasEspeciais(txtIntervaloAte, KeyCode)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub txtIntervaloAte_Leave()
        '
        ' Objetivo: Criticar o valor digitado pelo usuário.
        ' Caso esteja em branco, preenche o campo txtIntervaloAte com 999999999,99
        '
        '----------------------------------------------------------------

        Try

            If supValidaCampo(txtIntervaloAte) = False Then
                Exit Sub
            End If

            If txtIntervaloAte.Text = "" Then
                ' A blank upper bound becomes the largest value the mask shows, so the range is
                ' open at the top. Decimals use a comma.
                txtIntervaloAte.Text = "999999999,99"
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtIntervaloDe_Enter()
        '----------------------------------------------------------------
        'DESCRICAO: Evento acionado quando o componente txtIntervaloDe recebe o foco
        'PARAMETROS: sem
        '----------------------------------------------------------------

        Try

            'Transforma o conteúdo de txtIntervaloDe e armazena em valor sem mascara
            '______________O valor sem a mascara  fica armazenado no txtIntervaloDe
            txtIntervaloDe.Text = supTiraMascara(txtIntervaloDe.Text, glfRetorno)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub txtIntervaloDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '----------------------------------------------------------------
        'DESCRICAO: Quando ocorre o evento de tecla premida, sobre um componente
        '______________e o evento tecla premida não faz parte do ato de digitação (ex.: setas de
        '______________posicionamento de cursor) é chamada a função supVerificaTeclasEspeciais
        'PARAMENTROS: KeyCode - Código da tecla especial
        '                       Shift - Parâmetro Shift (SHIFT, CTRL, ALT)
        '----------------------------------------------------------------

        Try

            'Verifica teclas especiais
            Call supVerificaTeclasEspeciais(txtIntervaloDe, KeyCode)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    Sub txtIntervaloDe_Leave()
        '
        ' Objetivo: Criticar o valor digitado pelo usuário.
        ' Caso esteja em branco, preenche o campo txtIntervaloDe com 0,00
        '
        '----------------------------------------------------------------

        Try

            If supValidaCampo(txtIntervaloDe) = False Then
                Exit Sub
            End If

            If txtIntervaloDe.Text = "" Then
                ' A blank lower bound becomes zero, so the range starts at the bottom.
                txtIntervaloDe.Text = "0,00"
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtValor_Enter()
        '----------------------------------------------------------------
        'DESCRICAO: Evento acionado quando o componente txtValor recebe o foco
        'PARAMENTROS: sem
        '----------------------------------------------------------------

        Try

            'Transforma o conteúdo de txtValor e armazena em valor sem mascara
            '______________O valor sem a mascara  fica armazenado no txtValor
            txtValor.Text = supTiraMascara(txtValor.Text, glfRetorno)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '----------------------------------------------------------------
        'DESCRICAO: Quando ocorre o evento de tecla premida, sobre um componente
        '______________e o evento tecla premida não faz parte do ato de digitação (ex.: setas de
        '______________posicionamento de cursor) é chamada a função supVerificaTeclasEspeciais
        'PARAMENTROS: KeyCode - Código da tecla especial
        '                       Shift - Parâmetro Shift (SHIFT, CTRL, ALT)
        '----------------------------------------------------------------
        Try

            'Verifica teclas especiais
            Call supVerificaTeclasEspeciais(txtValor, KeyCode)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub txtValor_Leave()
        '----------------------------------------------------------------
        'DESCRICAO: Criticar o valor digitado pelo usuário.
        ' Caso esteja em branco, preenche o campo txtValor com 0,00
        '----------------------------------------------------------------

        Try

            ' Leaving for the mode option buttons skips validation, so the user can switch mode
            ' without first entering a valid value.
            If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Me.Form.ActiveControl6 Is optValor Then Exit Sub

            If supValidaCampo(txtValor) = False Then
                Exit Sub
            End If

            ' Verba 2100 does not accept zero. Val of an empty text is 0, so a blank field is
            ' rejected too.
            If mskcdVerba.Text = "2100" And Val(txtValor.Text) = 0 Then

                Call supSMsgBox("Verba não permite valor zerado.", vbExclamation)

                ' Execution goes on after focus is sent back, so a blank field still gets "0,00"
                ' below.
                Call supVoltaCampo(txtValor)

            End If

            If txtValor.Text = "" Then
                txtValor.Text = "0,00"
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub txtValorAte_Enter()
        '----------------------------------------------------------------
        'DESCRICAO: Evento acionado quando o componente txtValorAte recebe o foco
        'PARAMENTROS: sem
        '----------------------------------------------------------------

        Try

            'Transforma o conteúdo de txtValorAte e armazena em valor sem mascara
            '______________O valor sem a mascara  fica armazenado no txtValorAte
            txtValorAte.Text = supTiraMascara(txtValorAte.Text, glfRetorno)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    Sub txtValorAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '----------------------------------------------------------------
        'DESCRICAO: Quando ocorre o evento de tecla premida, sobre um componente
        '______________e o evento tecla premida não faz parte do ato de digitação (ex.: setas de
        '______________posicionamento de cursor) é chamada a função supVerificaTeclasEspeciais
        'PARAMENTROS: KeyCode - Código da tecla especial
        '                       Shift - Parâmetro Shift (SHIFT, CTRL, ALT)
        '----------------------------------------------------------------

        Try

            'Verifica teclas especiais
            Call supVerificaTeclasEspeciais(txtValorAte, KeyCode)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub txtValorAte_Leave()
        '
        ' Objetivo: Criticar o valor digitado pelo usuário.
        ' Caso esteja em branco, preenche o campo txtValorAte com 999999999,99
        '
        '----------------------------------------------------------------
        Try

            ' Moving back to the verba code, to the lower bound or to the mode options does not
            ' validate the upper bound.
            If Me.Form.ActiveControl6 Is mskcdVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is txtValorDe Then Exit Sub
            If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Me.Form.ActiveControl6 Is optValor Then Exit Sub

            If supValidaCampo(txtValorAte) = False Then
                Exit Sub
            End If

            If txtValorAte.Text = "" Then
                ' A blank upper bound becomes the largest value the mask shows, so the range is
                ' open at the top.
                txtValorAte.Text = "999999999,99"
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtValorDe_Enter()
        '----------------------------------------------------------------
        'DESCRICAO: Evento acionado quando o componente txtValorDe recebe o foco
        'PARAMENTROS: sem
        '----------------------------------------------------------------

        Try

            'Transforma o conteúdo de txtValorDe e armazena em valor sem mascara
            '______________O valor sem a mascara  fica armazenado no txtValorDe
            txtValorDe.Text = supTiraMascara(txtValorDe.Text, glfRetorno)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtValorDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '----------------------------------------------------------------
        'DESCRICAO: Quando ocorre o evento de tecla premida, sobre um componente
        '______________e o evento tecla premida não faz parte do ato de digitação (ex.: setas de
        '______________posicionamento de cursor) é chamada a função supVerificaTeclasEspeciais
        'PARAMENTROS: KeyCode - Código da tecla especial
        '                       Shift - Parâmetro Shift (SHIFT, CTRL, ALT)
        '----------------------------------------------------------------


        Try

            'Verifica teclas especiais
            Call supVerificaTeclasEspeciais(txtValorDe, KeyCode)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    Sub txtValorDe_Leave()
        '
        ' Objetivo: Criticar o valor digitado pelo usuário.
        ' Caso esteja em branco, preenche o campo txtValorDe com 0,00
        '
        '----------------------------------------------------------------

        Try

            If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Me.Form.ActiveControl6 Is optValor Then Exit Sub

            If supValidaCampo(txtValorDe) = False Then
                Exit Sub
            End If

            If txtValorDe.Text = "" Then
                ' A blank lower bound becomes zero, so the range starts at the bottom.
                txtValorDe.Text = "0,00"
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Function VerificaFuncAfastamento(ByVal PMatricula As String, ByVal PContrato As String, ByVal PDtDe As Object, ByVal PDtAte As Object) As Short
        '
        'Objetivo: Verificar se esta incluindo no diretório de
        '           afastamentos.
        '
        '------------------------------------------------------------------
        '
        'Argumentos:
        '       Entrada:
        '                   Matricula, Contrato e intervalo de datas
        '       Retorno: 0 - Encontrou o funcionario
        '                   -1 - Não encontrou o funcionario
        '
        'arquivos acessados: HistoricoAfastamento
        '
        'Funcoes/Subrotinas chamadas: supCreateRecordset
        '

        glbSQL = "SELECT * FROM HistoricoAfastamento, MotivoAfastamento"
        ' Matches an absence of this employee and contract that overlaps the interval in any way:
        ' it starts inside it, ends inside it, has no end date, or starts before and ends after
        ' it. An absence with no end date matches whatever its start date. Dates go into #
        ' literals as mm/dd/yyyy, the order the Jet/Access SQL parser expects, whatever the
        ' regional setting.
        glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMatricula) & " And sqContrato = " & Val(PContrato) & ")"

        'Verifica quando a data da inicio estiver no intervalo
        glbSQL = glbSQL & " and ((dtinicioafastamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"

        'ou quando data do fim estiver no intervalo
        glbSQL = glbSQL & " or (dtfimafastamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " or dtfimafastamento is null) "

        'ou quando pega o intervalo
        glbSQL = glbSQL & " or (dtInicioAfastamento < #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and dtFimAfastamento > #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))"
        ' Joins each absence to its reason. Without it every absence would repeat once per row of
        ' MotivoAfastamento.
        glbSQL = glbSQL & " and cdAfastamento = cdMotivoAfastamento"


        ' Most recent absence first. Here only EOF is tested.
        glbSQL = glbSQL & " order by dtInicioAfastamento DESC"

        Dim snpAfastamento As DAORecordset

        ' If the recordset cannot be created, neither branch assigns, so the function returns 0,
        ' the same value as a found absence.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpAfastamento) Then
        Else
            If snpAfastamento.EOF = False Then
                VerificaFuncAfastamento = 0
            Else
                VerificaFuncAfastamento = -1
            End If
        End If

    End Function
    'Verifica se o Tipo de cálculo escolhido está habilitado
    '
    Private Function VerificaHabilitacao(PCalculo As String, PData As String, PComboBox As Object) As Short

        VerificaHabilitacao = 0

        glbSQL = "Select * from HabilitacaoCalculo "
        ' Competence is stored as the first day of the month, so "01/" is prefixed to the
        ' month/year the user typed before formatting.
        glbSQL = glbSQL & " where HabilitacaoCalculo.dtCompetencia = #" & VB6Methods.Format6("01/" & PData, "mm/dd/yyyy", 0, 0) & "#"
        ' Runs with situation 'E' are not counted as enabled.
        glbSQL = glbSQL & " and HabilitacaoCalculo.inSituacao <> 'E'"
        glbSQL = glbSQL & " and HabilitacaoCalculo.tpCalculo =" & Val(PCalculo)

        ' Returns 0 when a run is found, and also when the recordset cannot be created. It returns
        ' -1 only when the query returns no rows.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWork) Then
        Else
            If snpWork.EOF Then
                VerificaHabilitacao = -1
                ' On -1 the message for the caller is left in glbSQL, not in a separate variable,
                ' and the global run type and sequence are reset to 0.
                glbSQL = "Não há cálculo de " & cboTpCalculo.Text & " habilitado!"
                GlcTipoCalculo = 0
                glcSqHabilitacao = 0
            Else
                ' The combo is rebuilt with every enabled sequence for that competence, and the
                ' first one is selected. PComboBox is late bound, so it must expose Clear, AddItem
                ' and ListIndex.
                PComboBox.Clear()

                While Not snpWork.EOF
                    PComboBox.AddItem(snpWork("sqHabilitacao").Value)
                    snpWork.MoveNext()
                End While

                PComboBox.ListIndex = 0

            End If
        End If

    End Function
    Private Function VerificaNaTabela(ByVal PMat As String, ByVal pSq As String, ByVal pret As String) As String

        VerificaNaTabela = ""

        glbSQL = "Select * from MovimentoVariavel where cdMatricula = " & Val(PMat) & " and sqContrato = " & Val(pSq)
        glbSQL = glbSQL & " and cdVerba = " & Val(Me.mskcdVerba.Text)
        ' Maps the retification label to its stored code. A label outside these four adds no
        ' filter, so a row with any retification counts as a duplicate.
        Select Case pret
            Case "Normal"
                glbSQL = glbSQL & " and InRetificacao = 'I'"
            Case "Crédito"
                glbSQL = glbSQL & " and InRetificacao = 'C'"
            Case "Débito"
                glbSQL = glbSQL & " and InRetificacao = 'D'"
            Case "Informado"
                glbSQL = glbSQL & " and InRetificacao = 'B'"
        End Select
        ' Depends on form state set elsewhere: the run type in glfTpCalculo, the verba code typed
        ' in mskcdVerba, the month in mskDtMov and the global enabled sequence.
        glbSQL = glbSQL & " and TpCalculo = " & CStr(glfTpCalculo)
        glbSQL = glbSQL & " AND MovimentoVariavel.dtCompetencia =#" & VB6Methods.Format6("01/" & Me.mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and sqHabilitacao =" & CStr(glcSqHabilitacao)
        ' Returns "" both when nothing is found and when the recordset cannot be created. The
        ' recordset stays open in snfMovimento.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snfMovimento) Then
        Else
            If Not snfMovimento.EOF Then
                If pret = "Normal" Then
                    VerificaNaTabela = "Matrícula e Verba  ja informada com retificação 'I'!"
                Else
                    VerificaNaTabela = "Matrícula e Verba  ja informada! "
                End If
            End If
        End If

    End Function
    Private Function VerificaNaTabelaI(ByVal PMat As String, ByVal pSq As String) As String

        VerificaNaTabelaI = ""

        ' Same check as VerificaNaTabela, but only for retification 'I' and without the
        ' sqHabilitacao filter. A row in any run of that month and type counts.
        glbSQL = "Select * from MovimentoVariavel where cdMatricula = " & Val(PMat) & " and sqContrato = " & Val(pSq)
        glbSQL = glbSQL & " and cdVerba = " & Val(Me.mskcdVerba.Text)
        glbSQL = glbSQL & " and InRetificacao = 'I' "
        glbSQL = glbSQL & " and TpCalculo = " & CStr(glfTpCalculo)
        glbSQL = glbSQL & " AND (MovimentoVariavel.dtCompetencia =#" & VB6Methods.Format6("01/" & Me.mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snfMovimento) Then
        Else

            If Not snfMovimento.EOF Then

                VerificaNaTabelaI = "Matrícula e Verba  ja informada com retificação!"

            End If
        End If

    End Function


End Class
