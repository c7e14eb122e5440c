' Handles the three lookup buttons of the time-band movement screen: picking a time band for the
' current employee contract, picking a history period of that band, and searching for an employee
' contract that has history rows. Each handler fills the shared glb* lookup settings (title,
' table, field list, column names, return field, SQL, connection), calls supConsultaTabela, then
' reads glbItemSelect, where an empty value means nothing was chosen. The employee key is the pair
' glfcdMatricula and glfsqContrato, which the band lookup and the specific search set. The period
' lookup builds its query from that pair as it stands.
Imports VBLibrary
Imports VBLibrary.Input
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports GP.Dominio

Partial Public Class clrMovimentoFaixaTempo
    Inherits SUControlador


    ''' <summary>
    ''' The period lookup turns this on only for a licence-premium band whose selected situation is
    ''' closed or conceded. WithEvents lets its events be handled through Handles clauses.
    ''' </summary>
    Public WithEvents cmdAtoLegal As SUControls.ISUCommandButton


    ''' <summary>
    ''' Offers only the bands that have movement rows for the current employee contract. Nothing
    ''' happens while the matricula field is empty.
    ''' </summary>
    Public Sub mskCdFaixaTempo_ButtonClick()

        Try

            glbTituloConsulta = "Faixa de Tempo"
            glbNomeTabela = "FaixaTempo"
            glbCampo = "[CdFaixa] @[DsFaixa]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFaixa"

            If supCampoPreenchido(txtCdMatricula) Then

                ' Falls back to the global employee only when the form has none of its own and the
                ' global one is real, meaning neither empty nor "0". The contract is copied with
                ' it so the pair stays consistent.
                If glfcdMatricula = "" And glbCdMatricula <> "" And glbCdMatricula <> "0" Then
                    glfcdMatricula = glbCdMatricula
                    glfsqContrato = glbSqContrato
                End If

                glbSQL = "SELECT distinct FaixaTempo.cdFaixa as cdFaixa, FaixaTempo.dsFaixa as dsFaixa"
                glbSQL = glbSQL & " FROM  MovimentoFaixaTempo, FaixaTempo "
                ' Matricula and contract are concatenated unquoted, so they must hold numeric
                ' text.
                glbSQL = glbSQL & " WHERE (MovimentoFaixaTempo.cdMatricula = " & glfcdMatricula
                glbSQL = glbSQL & " AND MovimentoFaixaTempo.sqContrato = " & glfsqContrato & ") "
                glbSQL = glbSQL & " AND FaixaTempo.cdFaixa = MovimentoFaixaTempo.cdFaixa "
                glbSQL = glbSQL & " ORDER BY DsFaixa"

                ' If the recordset cannot be opened, the handler leaves at once without showing
                ' the lookup.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DAO_OPEN_DYNASET_READ_ONLY_SEQUENTIAL, glbPlataforma, snpFaixaTempo) Then Exit Sub

                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    mskcdFaixaTempo.Text = glbItemSelect
                    supVoltaCampo(mskcdFaixaTempo)
                    ' After a choice, focus returns to the field and a Tab is sent, so the next
                    ' control is reached as if the user had typed.
                    SendKeys("{TAB}", False)
                Else
                    supVoltaCampo(mskcdFaixaTempo)
                End If

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            supTrataErro(Err)

        End Try

    End Sub

    Public Sub mskdtInicioPeriodo_ButtonClick()

        Try

            ' All three key fields must be filled, otherwise no lookup is shown.
            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub

            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub

            If Not supCampoPreenchido(mskcdFaixaTempo) Then Exit Sub

            For i = 0 To 3
                If OptInSituacaoPeriodo(i).Value Then Exit For
            Next i

            ' And evaluates both sides. The button is on only for a licence-premium band with
            ' option 1 or 2 selected, and off in every other case, including when no option is
            ' selected.
            If locFaixaEhLicenccaPremio And (OptInSituacaoPeriodo_001.Value = True Or OptInSituacaoPeriodo_002.Value = True) Then 'Fechada ou Concedida
                cmdAtoLegal.Enabled = True

            Else
                cmdAtoLegal.Enabled = False
            End If

            glbTituloConsulta = "Historico de Faixa de Tempo"
            glbNomeTabela = "HistoricoFaixaTempo"
            glbCampo = "@[dtInicioPeriodo][dtInicioSuspensao][dtFechamento][nrDiasLicenca][nrDiasConcedidos][nrDiasTrab][NrDiasTrabAnt][inSituacao]"
            glbNomeColunas = "[Início] [Perde/Suspende] [Fechamento] [Licença] [Concede] [Trabalhados] [Tempo Anterior] [Situação]"
            ' Eight widths, one for each column listed above.
            glbTamanhoColunas = "11 14 11 7 8 11 13 8"
            glbRetorno = "dtInicioPeriodo"
            glbSQL = "SELECT * FROM HistoricoFaixaTempo"
            glbSQL = glbSQL & " WHERE HistoricoFaixaTempo.CdMatricula = " & glfcdMatricula
            glbSQL = glbSQL & " AND HistoricoFaixaTempo.SqContrato = " & glfsqContrato
            ' Val keeps the leading number, so "12" gives 12. The checks above ensure the field is
            ' filled.
            glbSQL = glbSQL & " AND HistoricoFaixaTempo.CdFaixa = " & Val(mskcdFaixaTempo.Text)

            ' With no option selected, no situation filter is added and every period of the band
            ' is listed.
            If OptInSituacaoPeriodo_000.Value Then 'ABERTO
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='A'"
            ElseIf OptInSituacaoPeriodo_001.Value Then 'FECHADO APOS PAGAMENTO
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='F'"
            ElseIf OptInSituacaoPeriodo_002.Value Then 'CONCEDIDO
                ' Conceded also covers closed rows that already have a payment start date, so such
                ' a row appears under both option 1 and option 2.
                glbSQL = glbSQL & " AND (HistoricoFaixaTempo.inSituacao ='C'"
                glbSQL = glbSQL & "  OR (HistoricoFaixaTempo.inSituacao ='F'"
                glbSQL = glbSQL & "      AND NOT(DtInicioPgto is null)))"
            ElseIf OptInSituacaoPeriodo_003.Value Then 'PERDIDA
                ' Lost covers both P and S rows.
                glbSQL = glbSQL & " AND (HistoricoFaixaTempo.inSituacao ='P'"
                glbSQL = glbSQL & " OR HistoricoFaixaTempo.inSituacao ='S')"
            End If
            glbSQL = glbSQL & " ORDER BY dtInicioPeriodo"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskdtInicioPeriodo.Text = glbItemSelect
                ' The days-of-licence control is enabled only once a period has been chosen.
                trgDiasLicenca.Enabled = True

            Else
                supVoltaCampo(mskdtInicioPeriodo)

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Searches employee contracts that have history rows and loads the chosen one, including its
    ''' band.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Movimento Tempo de Serviço"
            glbNomeTabela = "Funcionario"
            glbCampo = "[CdMatricula] [sqContrato] @[nmFuncionario] [dtadmissao] [cdfaixa]"
            glbNomeColunas = "[Matrícula] [Contrato] [Nome] [Admissão] [Faixa]"
            glbTamanhoColunas = "10 7 30 14 8"
            ' Three return values, read back below in this order.
            glbRetorno = "cdMatricula sqContrato cdfaixa"
            glbMensagemConsulta = "Não foram encontrados dados no movimento"

            glbSQL = "SELECT Distinct funcionario.cdMatricula AS cdMatricula, funcionario.sqContrato as sqContrato, Pessoa.nmFuncionario, Funcionario.dtAdmissao, HistoricoFaixaTempo.cdfaixa"
            glbSQL = glbSQL & " FROM Funcionario, Pessoa, HistoricoFaixaTempo"
            glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " AND   funcionario.cdMatricula = HistoricoFaixaTempo.cdMatricula"
            glbSQL = glbSQL & " AND   funcionario.sqContrato = HistoricoFaixaTempo.sqContrato"
            glbSQL = glbSQL & " GROUP BY funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Funcionario.dtAdmissao, HistoricoFaixaTempo.cdfaixa "


            glbParametro = "0"
            glbParametro1 = "0"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                ' Each supRetiraRetorno call takes the next value in glbRetorno order: matricula
                ' first, then contract, which leaves the band code in glbItemSelect.
                glfcdMatricula = supRetiraRetorno()
                glfsqContrato = CShort(supRetiraRetorno())

                ' CShort makes the code numeric before it becomes text, so "007" shows as "7".
                ' Non-numeric text raises an exception, which the Catch handles.
                mskcdFaixaTempo.Text = CShort(glbItemSelect)

                SelecaoFuncionario.CarregarFuncionario(glfcdMatricula, glfsqContrato)

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            ' Any exception is passed on through the VB Err object.
            supTrataErro(Err)

        End Try

    End Sub


End Class
