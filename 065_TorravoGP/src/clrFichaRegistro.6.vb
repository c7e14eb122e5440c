' Builds an employee's registration record as text lines appended to the shared array
' glfDadosFuncionario, in a fixed order: prior service, service-time movements, employment
' details, salary, workplace hierarchy, work schedule, payment data and annotations. The data
' comes from read-only recordsets filtered by glfCdMatricula and glfSqContrato, from the
' DadosDoFuncionario lookup and from helpers. After ProcuraOrgaoPai and LeituraHorario, the shared
' arrays glbNiveis and glfHorario are read. The method only appends, so anything already in
' glfDadosFuncionario stays at the front. When optIndividual is selected it also fills
' mskNrFichaRegistro and copies the lines into txtDados.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.clsConstantes
Imports VBLibrary.objVB6
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Imports SULibrary

Imports GP.DAO
Imports SUControls

Imports GP.Dominio.Model
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.LayoutsESocial
Imports GP.Dominio.Model.S1200

Partial Public Class clrFichaRegistro
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Appends one section after another to glfDadosFuncionario. It sets glfCdLotacao from the
    ''' Lotacao table when a matching row exists. Any failed supCreateRecordset call ends the method
    ''' early, keeping the lines appended so far. The Finally block then closes the service,
    ''' reversal, bank, agency and lotacao recordsets.
    ''' </summary>
    Private Sub MostraDadosFuncionario()
        Dim rc_HistoricoTempoServico As DAORecordset
        Dim rc_HistoricoReversaoPremio As DAORecordset
        Dim rc_Banco As DAORecordset
        Dim rc_Agencia As DAORecordset
        Dim rc_Lotacao As DAORecordset
        Dim rc_HistoricoFuncionario As DAORecordset

        ' These are passed to both BuscaSalario calls. Afterwards only vlSalario and vlAbono are
        ' read back.
        Dim vlAbono As Double
        Dim vlNaoIntegrSegurado As Short
        Dim vlNaoIntegrEmpresa As Short

        Dim vlSituacao As Short
        Dim vlSalario As Double
        Dim vlDescSituacao As String = ""
        Dim vlNmBanco As String = ""
        Dim vlNrBanco As Short = 0
        Dim vlNmAgencia As String = ""
        Dim vlDgAgencia As String = ""

        Dim vlRetorno As Short

        Dim vlsql As String
        Dim i As Short

        Try

            ' Joins each prior-service period to the contract rows for this matricula/contract on
            ' cdPessoa and dtDe. The ids are concatenated straight into the SQL text.
            vlsql = "SELECT HistoricoTempoServico.*
                FROM HistoricoTempoServico, HistoricoTempoServicoContr
                WHERE HistoricoTempoServicoContr.cdMatricula = " & glfCdMatricula & "
                    AND HistoricoTempoServicoContr.sqContrato = " & glfSqContrato & "
                    AND HistoricoTempoServico.cdPessoa = HistoricoTempoServicoContr.cdPessoa
                    AND HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"

            'Tempo de Serviço
            If Not supCreateRecordset(vlsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteLeitura, glbPlataforma, rc_HistoricoTempoServico) Then Exit Sub

            ' The "SERVIÇO ANTERIOR" heading and column header are written only when at least one
            ' prior-service row exists. An empty result adds nothing.
            If Not rc_HistoricoTempoServico.EOF Then


                ' Every append in this method uses the same two steps: grow the array by one with
                ' ReDim Preserve, then write to the new last index returned by UBound6.
                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "SERVIÇO ANTERIOR"

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "       De:       Ate:  Matrícula  Contr. "

                While Not rc_HistoricoTempoServico.EOF

                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    ' Space(11 - length) right-aligns the matricula in an 11-character field under
                    ' the header. For example, "12345" gets 6 leading spaces. The contract number
                    ' is aligned the same way in a 7-character field.
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = rc_HistoricoTempoServico("dtDe").Value & " " & rc_HistoricoTempoServico("dtAte").Value & Space(11 - Len6(rc_HistoricoTempoServico("cdMatricula").Value)) & rc_HistoricoTempoServico("cdMatricula").Value & Space(7 - Len6(rc_HistoricoTempoServico("Sqcontrato").Value)) & rc_HistoricoTempoServico("Sqcontrato").Value

                    rc_HistoricoTempoServico.MoveNext()

                End While

            End If

            rc_HistoricoTempoServico.Close()

            ' The ORDER BY on CD_TIPO_MOVIMENTO is what lets the loop below print one heading per
            ' movement type. Without it, headings would repeat whenever the type alternated.
            vlsql = "SELECT *
                FROM HISTORICO_TEMPO_SERVICO_REVERSAO
                WHERE CD_MATRICULA = " & glfCdMatricula & "
                    AND SQ_CONTRATO = " & glfSqContrato & "
                ORDER BY CD_TIPO_MOVIMENTO, DT_DE"

            If Not supCreateRecordset(vlsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteLeitura, glbPlataforma, rc_HistoricoReversaoPremio) Then Exit Sub

            If Not rc_HistoricoReversaoPremio.EOF Then


                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = ""

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "TEMPO DE SERVIÇO"

                ' vlTipoMovimento starts at 0, so the first row with a nonzero type always
                ' triggers a heading.
                Dim vlTipoMovimento As Short = 0
                Dim vlControleMovimento As Boolean = False

                rc_HistoricoReversaoPremio.MoveFirst()

                While Not rc_HistoricoReversaoPremio.EOF
                    ' A change of movement type sets the flag that prints a type heading and
                    ' column header once. With types 1, 1, 2, the "Reversão" heading comes before
                    ' row one and the "Redução" heading before row three.
                    If rc_HistoricoReversaoPremio("CD_TIPO_MOVIMENTO").Value <> vlTipoMovimento Then
                        vlTipoMovimento = rc_HistoricoReversaoPremio("CD_TIPO_MOVIMENTO").Value
                        vlControleMovimento = True
                    End If

                    If vlControleMovimento Then
                        ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                        ' Type 1 and type 2 have their own labels. Any other type code falls
                        ' through to the "Adicional" label.
                        If rc_HistoricoReversaoPremio("CD_TIPO_MOVIMENTO").Value = 1 Then
                            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Reversão de Licença Prêmio"
                        ElseIf rc_HistoricoReversaoPremio("CD_TIPO_MOVIMENTO").Value = 2 Then
                            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Redução por transf. para Empresa/Órgão"
                        Else
                            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Adicional de transf. de Empresa/Órgão"
                        End If

                        ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                        glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " De           Até          Matrícula  Contrato"

                        vlControleMovimento = False
                    End If

                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    ' The matricula and contract shown come from glfCdMatricula and glfSqContrato,
                    ' not from the row. Every line of this section therefore repeats the same
                    ' pair, with the @@@@@@-@ mask placing a hyphen before the final character.
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " " & Format6(rc_HistoricoReversaoPremio("DT_DE").Value, "DD/MM/YYYY", 0, 0) & "   " & Format6(rc_HistoricoReversaoPremio("DT_ATE").Value, "DD/MM/YYYY", 0, 0) & Space(11 - Len6(glfCdMatricula)) & Format6(CStr(glfCdMatricula), "@@@@@@-@", 0, 0) & Space(11 - Len6(glfSqContrato)) & glfSqContrato
                    rc_HistoricoReversaoPremio.MoveNext()
                End While
            End If

            ' Val turns a non-numeric or empty cdlocal into 0, so the query stays valid SQL. In
            ' that case it simply matches no lotação.
            vlsql = "SELECT CdLotacao
                FROM Lotacao
                WHERE Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal & "
                    AND cdLocal = " & Val(DadosDoFuncionario("cdlocal"))

            If Not supCreateRecordset(vlsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteLeitura, glbPlataforma, rc_Lotacao) Then Exit Sub

            ' glfCdLotacao changes only when a row is found. Otherwise it keeps whatever value it
            ' held before.
            If Not rc_Lotacao.EOF Then glfCdLotacao = rc_Lotacao("cdLotacao").Value

            rc_Lotacao.Close()

            If optIndividual.Value = True Then

                'Ficha de Registro do Funcionário
                mskNrFichaRegistro.Text = DadosDoFuncionario("NrFichaRegistro")

            End If

            ' This dashed "Vínculos do Empregado" banner starts the section that is always
            ' printed, whether or not the history queries above returned rows.
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = String6(21, "-")

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Vínculos do Empregado"

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = String6(21, "-")

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Matr/Contr: " & Format6(DadosDoFuncionario("cdMatricula"), "@@@@@@-@", 0, 0) & "/" & DadosDoFuncionario("sqContrato")

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Data Admissão: " & DadosDoFuncionario("dtAdmissao")

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "  Motivo Admissão: " & DadosDoFuncionario("cdAdmissao") & "-" & LeituraMotivoAdmissao(DadosDoFuncionario("cdAdmissao"))

            ' This pair of dismissal lines appears only when dtRescisao is a valid date.
            If IsDate6(DadosDoFuncionario("dtRescisao")) Then

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Data Desligamento: " & DadosDoFuncionario("dtRescisao")

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "  Motivo Desligamento: " & DadosDoFuncionario("cdDesligamento") & "-" & LeituraTipoDesligamento(DadosDoFuncionario("cdDesligamento"))
            End If

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Cargo: " & DadosDoFuncionario("cdCargo") & " - " & LeituraCargo(DadosDoFuncionario("cdCargo"))

            ' A positive function code is appended to the Cargo line already written, instead of
            ' adding a new line.
            If Val(DadosDoFuncionario("cdFuncaoCargo")) > 0 Then
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) & " - Função: " & Val(DadosDoFuncionario("cdFuncaoCargo")) & " - " & BuscaFuncaoCargo(DadosDoFuncionario("cdCargo"), DadosDoFuncionario("cdFuncaoCargo"))
            End If

            ' This check is independent of the IsDate6 test above. It adds a one-line dismissal
            ' entry whenever dtRescisao is non-empty, so a valid date yields both forms.
            If Not IsNullOrEmpty(DadosDoFuncionario("dtRescisao")) Then

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Data Desligamento: " & DadosDoFuncionario("dtRescisao") & " Cód: " & DadosDoFuncionario("cdDesligamento") & " - " & LeituraTipoDesligamento(DadosDoFuncionario("cdDesligamento"))
            End If

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Forma Remuneração: " & VerificaRemuneracao(DadosDoFuncionario("inFormaPagamento"))

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Adicional de Insalubridade: " & DadosDoFuncionario("PcInsalubridade")

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Adicional de Periculosidade: " & DadosDoFuncionario("PcPericulosidade")

            ' The slot for the salary line is reserved before the lookup runs. It is filled once
            ' the final value is known.
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            Call BuscaSalario(DadosDoFuncionario("cdMatricula"), DadosDoFuncionario("Sqcontrato"), DadosDoFuncionario("cdEscalaTrabalho"), -1, glbDtRef, vlDescSituacao, vlSalario, vlAbono, vlSituacao, vlRetorno, vlNaoIntegrSegurado, vlNaoIntegrEmpresa, glbSlrFixoFaixaMes, 0, 0, 0, 0, 0, 0, 0, 0)


            ' The first lookup passes -1 as the fourth argument. It is retried with 0 only when it
            ' returned neither a salary nor an abono.
            If vlSalario = 0 And vlAbono = 0 Then

                Call BuscaSalario(DadosDoFuncionario("cdMatricula"), DadosDoFuncionario("Sqcontrato"), DadosDoFuncionario("cdEscalaTrabalho"), 0, glbDtRef, vlDescSituacao, vlSalario, vlAbono, vlSituacao, vlRetorno, vlNaoIntegrSegurado, vlNaoIntegrEmpresa, glbSlrFixoFaixaMes, 0, 0, 0, 0, 0, 0, 0, 0)

            End If

            ' When there is no salary, the abono is printed in its place. For example, salary 0
            ' with abono 1500 shows 1500 with digit grouping and two decimals.
            If vlSalario = 0 Then vlSalario = vlAbono

            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Salário: " & Format6(vlSalario, "###,###,##0.00", 0, 0)

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Local/Setor de Trabalho: "

            ' The loop below reads glbNiveis straight after this call for the employee's local in
            ' the main organogram.
            ProcuraOrgaoPai(DadosDoFuncionario("cdlocal"), glbcdOrganogramaPrincipal)

            ' vlsql is reused here as an indentation prefix. It starts at one space and gains one
            ' more space per level.
            vlsql = Space(1)
            ' Levels are listed from the highest index down to 1, and index 0 is never printed.
            ' With three levels, the lines get 1, 2 and 3 leading spaces respectively.
            If UBound6(glbNiveis, 1) > 0 Then
                For i = UBound6(glbNiveis, 1) To 1 Step -1
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = vlsql & glbNiveis(i).dsNivel
                    vlsql = vlsql & Space(1)
                Next i
            End If

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Escala de Trabalho: "

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = VerificaEscala(DadosDoFuncionario("cdEscalaTrabalho"))

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Horário Escala de Trabalho:"

            ' This reserved slot receives the first schedule line. LeituraHorario must run before
            ' the loop, which reads glfHorario from index 1.
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            Call LeituraHorario(DadosDoFuncionario("cdEscalaTrabalho"))

            ' Each schedule line fills the current last slot and then opens a new one. The loop
            ' always leaves one empty slot, which the rest-day line below fills. With no schedule
            ' lines, the rest-day text fills the slot reserved above.
            For i = 1 To UBound6(glfHorario, 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = glfHorario(i)
                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            Next i

            Dim DescRem As String
            DescRem = DadosDoFuncionario("DsDescansoRemunerado")
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Descanso Semanal Remunerado: " & DescRem

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            If DadosDoFuncionario("InParticipaCipa") = "S" Then
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Participação na CIPA: Sim"
            Else
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Participação na CIPA: Não"
            End If

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Data último exame médico periódico: " & DadosDoFuncionario("DtUltimoExame")

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = ""

            ' The bank number comes from the checking-account fields when InPagamentoLiquido is
            ' "B". For any other value, including "D", it comes from the cheque fields.
            vlsql = "Select nrBanco, NmBanco
                FROM Banco
                WHERE NrBanco = " & If(DadosDoFuncionario("InPagamentoLiquido") = "B", DadosDoFuncionario("nrBancoContaCorrente"), DadosDoFuncionario("nrBancoCheque"))

            If Not supCreateRecordset(vlsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteLeitura, glbPlataforma, rc_Banco) Then Exit Sub

            ' When no bank row is found, vlNrBanco stays 0, so the agency query then filters on
            ' nrBanco = 0.
            If rc_Banco.RecordCount <> 0 Then
                vlNmBanco = rc_Banco("NmBanco").Value
                vlNrBanco = rc_Banco("NrBanco").Value
            End If

            vlsql = "SELECT NmAgencia, DgAgencia
                FROM Agencia
                WHERE NrAgencia = " & If(DadosDoFuncionario("InPagamentoLiquido") = "B", DadosDoFuncionario("nrAgenciaContaCorrente"), DadosDoFuncionario("nrAgenciaCheque")) & "
                    AND nrBanco = " & vlNrBanco

            If Not supCreateRecordset(vlsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteLeitura, glbPlataforma, rc_Agencia) Then Exit Sub

            If rc_Agencia.RecordCount <> 0 Then
                vlNmAgencia = rc_Agencia("NmAgencia").Value
                vlDgAgencia = rc_Agencia("DgAgencia").Value
            End If

            ' Only "B", "C" and "D" produce payment lines. Any other InPagamentoLiquido value
            ' leaves the payment section empty apart from the blank line above.
            If DadosDoFuncionario("InPagamentoLiquido") = "B" Then

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Forma de Pagamento: Deposito em Conta Corrente"

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Banco:     " & RTrim(DadosDoFuncionario("nrBancoContaCorrente")) & " - " & vlNmBanco

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Agência:   " & RTrim(DadosDoFuncionario("nrAgenciaContaCorrente")) & "/" & vlDgAgencia & " - " & vlNmAgencia

                ' TiraEnter works on glbParametro. The account number must be stored there before
                ' the call and read back from it afterwards.
                glbParametro = DadosDoFuncionario("NrContaCorrente")
                TiraEnter()

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Nr. Conta: " & LTrim(glbParametro) & "/" & LTrim(DadosDoFuncionario("dgContaCorrente"))
            End If

            If DadosDoFuncionario("InPagamentoLiquido") = "C" Then

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Forma de Pagamento: Cheque"

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Banco:   " & RTrim(DadosDoFuncionario("nrBancoCheque")) & " - " & vlNmBanco

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Agência: " & RTrim(DadosDoFuncionario("nrAgenciaCheque")) & "/" & vlDgAgencia & " - " & vlNmAgencia
            End If

            If DadosDoFuncionario("InPagamentoLiquido") = "D" Then

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Forma de pagamento: Dinheiro"
            End If

            rc_Banco.Close()
            rc_Agencia.Close()

            ' In individual mode, every line accumulated so far is copied into txtDados from index
            ' 0 on. This includes lines that were in the array before this call.
            If optIndividual.Value = True Then

                For i = 0 To UBound6(glfDadosFuncionario, 1)
                    If optIndividual.Value = True Then txtDados.Text = txtDados.Text & glfDadosFuncionario(i) & vbNewLine
                Next
            End If

            ' These free-text notes are handled differently from everything above. Their header
            ' lines go into the array, but the note text itself does not.
            vlsql = "SELECT *
                FROM HistoricoFuncionario
                WHERE CdMatricula = " & glfCdMatricula & " AND SqContrato = " & glfSqContrato

            If Not supCreateRecordset(vlsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteLeitura, glbPlataforma, rc_HistoricoFuncionario) Then Exit Sub

            ' When notes exist, the three header lines are appended and echoed to txtDados. Each
            ' note's texto goes only to txtDados, and only in individual mode. Exit Sub then skips
            ' the fallback below, though Finally still runs.
            If Not rc_HistoricoFuncionario.EOF Then

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
                If optIndividual.Value = True Then txtDados.Text = txtDados.Text & glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) & vbNewLine

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Anotações"
                If optIndividual.Value = True Then txtDados.Text = txtDados.Text & glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) & vbNewLine

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
                If optIndividual.Value = True Then txtDados.Text = txtDados.Text & glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) & vbNewLine

                Do While Not rc_HistoricoFuncionario.EOF
                    If optIndividual.Value = True Then txtDados.Text = txtDados.Text & rc_HistoricoFuncionario("texto").Value & vbNewLine
                    rc_HistoricoFuncionario.MoveNext()
                Loop

                Exit Sub
            End If

            ' With no notes, the array still gets a blank line and the "Anotações" heading. These
            ' two lines are not echoed to txtDados.
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Anotações"

        Finally
            ' These checks run on every exit path. A recordset never created stays Nothing and is
            ' skipped. Recordsets closed earlier in the Try are closed again here.
            If Not rc_HistoricoTempoServico Is Nothing Then rc_HistoricoTempoServico.Close()
            If Not rc_HistoricoReversaoPremio Is Nothing Then rc_HistoricoReversaoPremio.Close()
            If Not rc_Banco Is Nothing Then rc_Banco.Close()
            If Not rc_Agencia Is Nothing Then rc_Agencia.Close()
            If Not rc_Lotacao Is Nothing Then rc_Lotacao.Close()
        End Try
    End Sub

End Class
