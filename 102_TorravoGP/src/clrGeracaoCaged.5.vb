' Builds rows in the CaGed table for every pending company and then calls GeraArquivo, all started
' from the Gera button handler. The handler first validates either a competence month or a cut-off
' date, chosen by optCompetencia. It then loads the salary verba codes into locVerbaSalario and
' into the SQL fragment locSqlSalario, and opens output file channel 1. Next it swaps each pending
' company's database into glbDataBaseEmpresa and queries that company's hires, dismissals and, in
' competence mode only, reinstatements and branch transfers. For each movement found it inserts a
' CaGed row through the connections saved before the loop, and restores them afterwards. TextoSql
' doubles single quotes in text pasted into those INSERT statements.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoCaged
    Inherits SUControlador

    ''' <summary>
    ''' Runs the whole job in one pass: input checks, the verba list, the file open, the per-company
    ''' queries and inserts, and finally the block at LblFinaliza. In competence mode the month and
    ''' year come from the class-level LocDtMovimento, which this method reads but never assigns.
    ''' The text of mskdtMovimento is compared with record dates formatted as "mm/yyyy". If any
    ''' insert fails, supRollback is called and control jumps to LblFinaliza, so records already
    ''' counted in LocTotalGerado still lead to GeraArquivo.
    ''' </summary>
    Private Sub Gera_Click()

        ' Passed to BuscaSalario and set back to "0" before every call, so one employee's value
        ' never carries into the next.
        Dim descAtuacao As String
        ' Proximo holds hires and dismissals for the period. ProximoSD holds reinstatements and
        ' pplProximo holds branch transfers, and those two are opened only in competence mode.
        Dim Proximo, ProximoSD As DAORecordset
        Dim pplProximo As DAORecordset
        Dim LocNmPessoa As String
        ' Counts source records walked across all companies, not rows inserted. It drives the
        ' progress bar and decides at LblFinaliza whether GeraArquivo runs.
        Dim LocTotalGerado As Double
        ' Used first as the index over locVerbaSalario and then as the index over locEmpresas.
        Dim Locindice As Double
        ' Holds the message returned by Abre_EmpresaCaged for each company.
        Dim LocRegistro As String
        Dim LocSQL As String
        Dim LocLinha As String
        Dim LocValidado As Boolean
        Dim locSalAlterado As Short
        Dim locQtinsalubridade As Short
        Dim locQtpericulosidade As Short
        Dim locQtquinquenio As Short
        Dim locPcInsalubridade As Double
        ' Value written to CdMotivoCGD: either the fixed 35 used for reinstatements or whatever
        ' CodigoCagedRais returns for the record's admission, dismissal or transfer code.
        Dim locCodMovimentacao As Integer
        Dim locSalarioMensalio As Double
        ' Destination branch inscription, used only in the second row of an "F" transfer.
        Dim loccdFilialTransf As Double
        ' Used here as a flag. It is set to True (stored as -1 in a Short) when at least one
        ' company is pending, and stays 0 otherwise.
        Dim locFuncionarioSit As Short
        ' First holds the combined record count used to size the progress step. Inside the loops
        ' it holds the remuneration value written to VlRemuneracaoCGD.
        Dim locTotalRecords As Double
        ' These keep the connections that were current before any company is opened, and every
        ' INSERT below targets them.
        Dim locdisComercial As DAODatabase
        Dim locdisComercialODBC As DAODatabase

        ' Competence mode needs only a filled month field. Date mode also validates the date and
        ' enforces the lower limit below.
        If optCompetencia.Value Then
            If Not supCampoPreenchido(mskdtMovimento) Then
                Exit Sub
            End If
        Else
            If Not supCampoPreenchido(mskData) Then
                Exit Sub
            Else
                If Not supValidaData(mskData, mskData) Then
                    Exit Sub
                End If

                ' Both dates are formatted as fixed-width "yyyymmdd" strings, so a plain string
                ' "<" orders them by date. Because of this check, every date that gets past here
                ' is on or after DATA_REFERENCIA_CAGED_PORDATA.
                If VB6Methods.Format6(mskData.Text, "yyyymmdd", 0, 0) < VB6Methods.Format6(DATA_REFERENCIA_CAGED_PORDATA, "yyyymmdd", 0, 0) Then
                    supSMsgBox("Data não pode ser menor que 12/08/2014.", vbExclamation)
                    ' Focus goes back to the date field so the user can correct it without
                    ' restarting.
                    supVoltaCampo(mskData)
                    Exit Sub
                End If

            End If
        End If

        ' Clears the visible total and the class-level locCount before a new run.
        lblTotalGerado.Caption = 0
        locCount = 0

        ' Resizing to a single element (index 0) discards the list from any earlier run. The
        ' verbas loaded below fill index 1 upward.
        ReDim locVerbaSalario(0)
        ' Only rows with cdTipo 1 are kept below. Ordering by cdTipo and cdVerba makes the kept
        ' codes appear in ascending verba order.
        glbSQL = "SELECT * from CagedVerbas order by cdTipo, cdVerba"

        ' No recordset argument is passed here, so the rows are read back through glbSnapShot
        ' below. A failure leaves the method at once.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SoLeitura, glbPlataforma) Then
            Exit Sub
        End If

        ' If no verbas are configured the run stops. Only the date field of the active mode is
        ' re-enabled, and the other field is disabled and cleared, so focus lands where the user
        ' was working.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            supSMsgBox("Falta cadastramento de verbas para Salário Contratual na parametrização do CAGED!", vbExclamation)
            If optCompetencia.Value Then
                mskdtMovimento.Enabled = True
                mskData.Enabled = False
                mskData.Clear()
                supVoltaCampo(mskdtMovimento)
            Else
                mskData.Enabled = True
                mskdtMovimento.Enabled = False
                mskdtMovimento.Clear()
                supVoltaCampo(mskData)
            End If
            Exit Sub
        End If

        ' Each cdTipo 1 row grows the array by one and fills the new last slot: Campo1 gets the
        ' verba code, Campo2 gets inOperacao and Campo3 gets InValor. Rows of other types are
        ' passed over.
        While Not glbSnapShot.EOF

            Select Case glbSnapShot("cdTipo").Value
                Case 1
                    ReDim Preserve locVerbaSalario(VB6ArrayMethods.UBound6(locVerbaSalario, 1) + 1)
                    locVerbaSalario(VB6ArrayMethods.UBound6(locVerbaSalario, 1)).Campo1 = glbSnapShot("cdverba").Value
                    locVerbaSalario(VB6ArrayMethods.UBound6(locVerbaSalario, 1)).Campo2 = glbSnapShot("inOperacao").Value
                    locVerbaSalario(VB6ArrayMethods.UBound6(locVerbaSalario, 1)).Campo3 = glbSnapShot("InValor").Value
            End Select

            glbSnapShot.MoveNext()

        End While

        ' The snapshot is closed before any company database is opened.
        glbSnapShot.Close()

        ' The list starts with a literal 0 so it is never empty and every code can be appended
        ' followed by a comma. For example, verbas 10 and 20 give " AND Fichafinanceira.cdVerba in
        ' ( 0,10,20," before trimming.
        locSqlSalario = " AND Fichafinanceira.cdVerba in ( 0,"

        ' The loop starts at index 0. Entries whose Campo1 trims to an empty string are skipped.
        For Locindice = 0 To VB6ArrayMethods.UBound6(locVerbaSalario, 1)

            If Trim(locVerbaSalario(Locindice).Campo1) <> "" Then
                locSqlSalario += locVerbaSalario(Locindice).Campo1 & ","
            End If

        Next Locindice

        ' Drops the final comma and closes the list, giving " AND Fichafinanceira.cdVerba in (
        ' 0,10,20)" for the example, or "( 0)" when no type 1 verba exists. locSqlSalario is a
        ' class-level field, so the fragment stays available to other members of the class.
        locSqlSalario = Mid(locSqlSalario, 1, VB6Methods.Len6(locSqlSalario) - 1)
        locSqlSalario += ")"

        LocLinha = ""
        LocNmPessoa = ""
        LocSQL = ""
        locFuncionarioSit = 0
        LocRegistro = ""
        descAtuacao = ""

        VerificaInstalacao()

        ' The hourglass stays on until the finish block or one of the early exits below resets it.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' A company is pending when its Campo3 is empty. The scan starts at index 1, so slot 0 of
        ' locEmpresas is never considered here or in the main loop.
        For Locindice = 1 To VB6ArrayMethods.UBound6(locEmpresas, 1)
            If locEmpresas(Locindice).Campo3 = "" Then
                locFuncionarioSit = True
            End If
        Next Locindice

        ' With no pending company the flag is 0, Not 0 is -1 (true), and the method leaves before
        ' any file is created.
        If Not locFuncionarioSit Then
            supSMsgBox("Não Existem Empresas a Processar!", vbExclamation)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Error trapping is relaxed only around the file open, so a bad path shows up in
        ' Err.Number instead of raising. On Error GoTo 0 afterwards restores normal error raising.
        On Error Resume Next

        ' Channel 1 is opened in Output mode, so an existing file with this name is overwritten.
        ' The channel stays open for GeraArquivo, or is closed at LblFinaliza when nothing was
        ' produced.
        VB6FileMethods.FileOpen6(1, Trim(txtNmArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            supSMsgBox("Erro na Criação do Arquivo " & Trim(txtNmArquivo.Text) & ", diretório invádido ou nome não é adequado.", vbCritical)
            supVoltaCampo(txtNmArquivo)
            ' The channel is closed before leaving, so a later run can open channel 1 again.
            VB6FileMethods.FileClose6(1)
            Exit Sub
        Else
            On Error GoTo 0
        End If


        ' The progress panels are shown only in the desktop environment, and every later panel
        ' update is guarded by the same check.
        If supAmbienteDesktop() Then
            pnlProcesso.Visible = True
            pnlProgresso.Visible = True
            pnlProcesso.Caption = "Gerando CAGED"
            pnlProcesso.Refresh()
            pnlProgresso.FloodPercent = 0
        End If

        ' The progress step starts at 0 and is recomputed per company only in competence mode.
        locPcProgresso = 0
        LocTotalGerado = 0
        ' Disabling the button blocks a second run while this one is working. It is re-enabled in
        ' the finish block.
        sbbButtonBar.Buttons("Gera").Enabled = False

        LimpaEmpresas()

        'Guarda o DataBase default da empresa devido o sistema bloqueia-lo quando Abre Outra empresa
        locdisComercial = glbDataBaseEmpresa
        locdisComercialODBC = glbDatabaseEmpresaODBC

        ' Second pass over locEmpresas, handling only the pending entries found in the first pass.
        ' A company whose open fails is reported and skipped, and the loop moves on.
        For Locindice = 1 To VB6ArrayMethods.UBound6(locEmpresas, 1)

            If locEmpresas(Locindice).Campo3 = "" Then

                ' A non-empty result is treated as an error message: it is shown and this company
                ' is skipped.
                LocRegistro = Abre_EmpresaCaged(locEmpresas(Locindice).Campo1)

                If LocRegistro <> "" Then
                    supSMsgBox(LocRegistro, vbExclamation)
                    Continue For
                End If

                ' The company queries below read glbDataBaseEmpresa, so the class-level
                ' connections read after Abre_EmpresaCaged are swapped in for this iteration.
                glbDataBaseEmpresa = LocDataBaseEmpresa
                glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBC

                If supAmbienteDesktop() Then
                    If VB6ArrayMethods.UBound6(locEmpresas, 1) > 1 Then
                        ' With more than one company the caption carries the company code padded
                        ' to four digits; for example, code 7 shows "Gerando CAGED-0007".
                        pnlProcesso.Caption = "Gerando CAGED-" & VB6Methods.Format6(locEmpresas(Locindice).Campo1, "0000", 0, 0)
                    Else
                        pnlProcesso.Caption = "Gerando CAGED"
                    End If
                    pnlProcesso.Refresh()
                    ' The bar restarts at 0 for every company, but LocTotalGerado keeps counting
                    ' across companies.
                    pnlProgresso.FloodPercent = 0
                End If

                locPcProgresso = 0

                ' The SELECT list provides every column the hire and dismissal inserts read,
                ' including the aliases CdfilialFuncionario, NrInscricaoEmpresa and
                ' NrInscricaoFilial.
                LocSQL = "SELECT  Funcionario.CdFilial as CdfilialFuncionario, Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial, "
                LocSQL += " Pessoa.cdPessoa, Pessoa.nrPis, Pessoa.TpSexo, Pessoa.dtNascimento, "
                LocSQL += " Funcionario.CdCargo,Funcionario.cdEscalaTrabalho, "
                LocSQL += " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtReintegracao, Funcionario.dtadmissao, Funcionario.dtRescisao, Funcionario.cdAdmissao, Funcionario.cdDesligamento, Funcionario.inPossuiSeguroDesemprego, Funcionario.inPossuiAcaoFiscal, "
                LocSQL += " Filial.cdFilial, Escala.cdEscala, Escala.nrDias "
                LocSQL += " from Funcionario, Pessoa, Escala, Filial, Empresa, VinculoEmpregaticio WHERE ("

                If optCompetencia.Value Then
                    ' Matches any employee admitted or dismissed in the month and year of
                    ' LocDtMovimento. The loop then decides per record whether to write a hire
                    ' row, a dismissal row or both.
                    LocSQL += " ((month(dtAdmissao) = " & Month(LocDtMovimento)
                    LocSQL += " and year(dtAdmissao) = " & Year(LocDtMovimento) & ")"
                    LocSQL += " or (month(dtRescisao) = " & Month(LocDtMovimento)
                    LocSQL += " and year(dtRescisao) = " & Year(LocDtMovimento) & "))"
                    LocSQL += " and Pessoa.cdPessoa = Funcionario.cdPessoa"
                    LocSQL += " and (Escala.cdEscala = Funcionario.cdEscalaTrabalho"
                    ' The scale join is limited to rows carrying the fixed dtEscala literal.
                    LocSQL += " and Escala.dtEscala = #01/01/1900#)"
                    LocSQL += " and Filial.cdFilial = Funcionario.cdFilial"
                    LocSQL += " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
                    ' Contracts with category 11 or 0, or with a regime other than 'C', are left
                    ' out. The reinstatement query repeats these three filters.
                    LocSQL += " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 "
                    LocSQL += " and VinculoEmpregaticio.tpRegimeContrato = 'C'"
                    LocSQL += " and VinculoEmpregaticio.cdCategoriaTrabalhador <> 0"
                Else
                    ' At the reference date itself, the period starts at
                    ' DATA_INICIO_CAGED_PORDATA. Any later date (earlier ones were rejected above)
                    ' makes start and end the same day, so only admissions on that exact day
                    ' match.
                    If VB6Methods.CDate6(mskData.FormattedText) <= VB6Methods.CDate6(DATA_REFERENCIA_CAGED_PORDATA) Then
                        LocInicioData = VB6Methods.CDate6(DATA_INICIO_CAGED_PORDATA)
                    Else
                        LocInicioData = CDate(mskData.FormattedText)
                    End If
                    LocFimPeriodo = CDate(mskData.FormattedText)
                    ' Dates go into the SQL text month-first between # delimiters, as
                    ' "mm/dd/yyyy".
                    LocSQL = LocSQL & " Funcionario.DtAdmissao BETWEEN #" & VB6Methods.Format6(LocInicioData, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(LocFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
                    LocSQL = LocSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
                    LocSQL = LocSQL & " and (Escala.cdEscala = Funcionario.cdEscalaTrabalho"
                    LocSQL = LocSQL & " and Escala.dtEscala = #01/01/1900#)"
                    LocSQL = LocSQL & " and Filial.cdFilial = Funcionario.cdFilial"
                    LocSQL = LocSQL & " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
                    LocSQL = LocSQL & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 "
                    LocSQL = LocSQL & " and VinculoEmpregaticio.tpRegimeContrato = 'C'"
                    LocSQL = LocSQL & " and VinculoEmpregaticio.cdCategoriaTrabalhador <> 0"
                    ' Date mode selects only admissions flagged -1 for seguro desemprego or ação
                    ' fiscal. Competence mode applies the opposite test in the loop and writes
                    ' hire rows only when both flags are 0.
                    LocSQL = LocSQL & " and (Funcionario.inPossuiSeguroDesemprego = -1 "
                    LocSQL = LocSQL & " or Funcionario.inPossuiAcaoFiscal = -1)"
                End If

                ' Closes the parenthesis opened right after WHERE.
                LocSQL = LocSQL & " )"

                ' Passing Proximo as the last argument makes it receive the result set. On failure
                ' the pointer is reset and the run ends here.
                If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SoLeitura, glbPlataforma, Proximo) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' Reinstatements and transfers are queried only in competence mode.
                If optCompetencia.Value Then

                    LocSQL = " SELECT  Funcionario.CdFilial as CdfilialFuncionario, Empresa.nrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial, "
                    LocSQL = LocSQL & " Pessoa.cdPessoa, Pessoa.nrPis, Pessoa.TpSexo, Pessoa.dtNascimento, "
                    LocSQL = LocSQL & " Funcionario.CdCargo,Funcionario.cdEscalaTrabalho, "
                    LocSQL = LocSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtReintegracao, Funcionario.dtadmissao, Funcionario.dtRescisao, Funcionario.cdAdmissao, Funcionario.cdDesligamento, "
                    LocSQL = LocSQL & " Filial.cdFilial, Escala.cdEscala, Escala.nrDias"
                    LocSQL = LocSQL & " from Funcionario, Pessoa, Escala, Filial, Empresa,VinculoEmpregaticio "
                    ' Reinstatements in the month, using the same joins and contract filters as
                    ' Proximo. The two flag columns are not selected because the reinstatement
                    ' loop never reads them.
                    LocSQL = LocSQL & " where not isnull(dtReintegracao) and month(dtReintegracao) = " & Month(LocDtMovimento)
                    LocSQL = LocSQL & " and year(dtReintegracao) = " & Year(LocDtMovimento)
                    LocSQL = LocSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
                    LocSQL = LocSQL & " and (Escala.cdEscala = Funcionario.cdEscalaTrabalho"
                    LocSQL = LocSQL & " and Escala.dtEscala = #01/01/1900#)"
                    LocSQL = LocSQL & " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
                    LocSQL = LocSQL & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 "
                    LocSQL = LocSQL & " and VinculoEmpregaticio.tpRegimeContrato = 'C'"
                    LocSQL = LocSQL & " and VinculoEmpregaticio.cdCategoriaTrabalhador <> 0"
                    LocSQL = LocSQL & " and Filial.cdFilial = Funcionario.cdFilial"

                    If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SoLeitura, glbPlataforma, ProximoSD) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' Transfer history for the month: any transfer type except 'L', for contracts
                    ' not rescinded before the transfer, and only where a destination branch is
                    ' set (cdFilialTransf > 0).
                    LocSQL = " Select Pessoa.cdPessoa, Pessoa.nrPis, Pessoa.TpSexo, Pessoa.dtNascimento,"
                    LocSQL = LocSQL & " Funcionario.CdCargo, Funcionario.cdEscalaTrabalho, "
                    LocSQL = LocSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, "
                    LocSQL = LocSQL & " HistoricoLotacao.dtTransferencia , Funcionario.dtadmissao, "
                    LocSQL = LocSQL & " Funcionario.cdAdmissao , "
                    LocSQL = LocSQL & " HistoricoLotacao.TpTransferencia, HistoricoLotacao.InTransferencia,"
                    LocSQL = LocSQL & " Filial.cdFilial, Filial.nrInscricao as nrInscricaoFilial, "
                    ' DsConteudo is selected here so the transfer loop can build the scale text
                    ' without calling BuscaConteudo.
                    LocSQL = LocSQL & " Empresa.nrInscricao as nrInscricaoEmpresa, Escala.cdEscala, Escala.nrDias, Funcionario.CdFilial as CdfilialFuncionario,"
                    LocSQL = LocSQL & " Escala.DsConteudo, HistoricoLotacao.cdTipoAdmissao, HistoricoLotacao.CdTipoDesligamento, "
                    LocSQL = LocSQL & " HistoricoLotacao.CdFilialTransf"
                    LocSQL = LocSQL & " FROM HistoricoLotacao, Funcionario, Pessoa, Escala, Filial, Empresa, VinculoEmpregaticio  "
                    LocSQL = LocSQL & " WHERE (month(DtTransferencia) = " & Month(LocDtMovimento)
                    LocSQL = LocSQL & " and year(DtTransferencia) = " & Year(LocDtMovimento) & ")"
                    LocSQL = LocSQL & " and TpTransferencia <> 'L'"
                    ' A transfer dated on the rescission day itself still qualifies.
                    LocSQL = LocSQL & " And (DTRESCISAO Is Null Or  DTRESCISAO >=    DtTransferencia)"
                    LocSQL = LocSQL & " and Funcionario.cdMatricula = HistoricoLotacao.cdMatricula"
                    LocSQL = LocSQL & " and Funcionario.sqContrato = HistoricoLotacao.sqContrato"
                    LocSQL = LocSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
                    LocSQL = LocSQL & " and (Escala.cdEscala = Funcionario.cdEscalaTrabalho"
                    LocSQL = LocSQL & " and Escala.dtEscala = #01/01/1900#)"
                    LocSQL = LocSQL & " and Filial.cdFilial = Funcionario.cdFilial"
                    LocSQL = LocSQL & " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
                    LocSQL = LocSQL & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 "
                    LocSQL = LocSQL & " and  VinculoEmpregaticio.tpRegimeContrato = 'C'"
                    LocSQL = LocSQL & " and  HistoricoLotacao.cdFilialTransf > 0 "

                    If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SoLeitura, glbPlataforma, pplProximo) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' The progress step is 100 divided by the records in Proximo and pplProximo;
                    ' for example, 40 and 10 records give a step of 2 per record. ProximoSD
                    ' records still advance the counter, and each update clamps the bar at 100.
                    ' With zero records the step stays 0.
                    locTotalRecords = Proximo.RecordCount + pplProximo.RecordCount
                    If locTotalRecords > 0 Then
                        locPcProgresso = 100 / locTotalRecords
                    End If

                    ' Clears the count so the variable can hold remuneration values in the loops
                    ' below.
                    locTotalRecords = 0

                End If

                ' Each Proximo record may produce a hire row, a dismissal row, both or none. The
                ' counter advances for every record either way.
                While Not Proximo.EOF

                    ' These are the variables BuscaSalario fills. Resetting them keeps the
                    ' previous employee's values out of this employee's total.
                    descAtuacao = "0"
                    locTotalRecords = 0
                    locSalarioMensalio = 0
                    locSalAlterado = 0
                    locQtinsalubridade = 0
                    locQtpericulosidade = 0
                    locQtquinquenio = 0
                    locPcInsalubridade = 0
                    locTotalRecords = 0

                    ' ValorFicha supplies the remuneration first. BuscaSalario is consulted only
                    ' when that value is exactly 0.
                    locTotalRecords = ValorFicha(Proximo("cdMatricula").Value, Proximo("Sqcontrato").Value)

                    If locTotalRecords = 0 Then
                        ' The reference date is built without zero padding; for example, month 3
                        ' gives "01/3/" followed by the four-digit year.
                        BuscaSalario(Proximo("cdMatricula").Value, Proximo("Sqcontrato").Value, Proximo("cdEscalaTrabalho").Value, 0, "01/" & Month(LocDtMovimento) & "/" & Year(LocDtMovimento), descAtuacao, locTotalRecords, locSalarioMensalio, locSalAlterado, locQtinsalubridade, locQtpericulosidade, locQtquinquenio, locPcInsalubridade, 0, 0, 0, 0, 0, 0, 0, 0)
                        ' The remuneration written is locSalarioMensalio plus whatever
                        ' locTotalRecords holds after the BuscaSalario call.
                        locTotalRecords = locSalarioMensalio + locTotalRecords
                    End If

                    ' The weekly hours written further down are sliced out of this text.
                    LocLinha = EscalaMensalSemanal(BuscaConteudo(Proximo("cdEscala").Value), Proximo("NrDias").Value)

                    ' Education code, CEP and CPF are looked up once per record and shared by the
                    ' hire and dismissal rows.
                    loccdInstrucao = ProcuraInstrucao(Proximo("CdPessoa").Value)
                    LocCepFuncionario = BuscaCepFuncionario(Proximo("CdPessoa").Value)

                    Loccpf = BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "nrCpf")

                    ' A blank CPF becomes eleven zeros. Otherwise Format pads it on the left to
                    ' eleven digits, so "1234567890" becomes "01234567890".
                    If Trim(Loccpf) = "" Then
                        Loccpf = "00000000000"
                    Else
                        Loccpf = VB6Methods.Format6(Loccpf, "00000000000", 0, 0)
                    End If

                    LocValidado = False

                    ' In competence mode, a record counts as a hire only if admitted in the chosen
                    ' month with both flags at 0. Records matched only by their rescission date
                    ' fail here and go to the dismissal check. In date mode the query has already
                    ' applied the filter.
                    If optCompetencia.Value Then

                        If VB6Methods.Format6(Proximo("dtAdmissao").Value, "mm/yyyy", 0, 0) = mskdtMovimento.FormattedText And Proximo("inPossuiSeguroDesemprego").Value = 0 And Proximo("inPossuiAcaoFiscal").Value = 0 Then
                            LocValidado = True
                        Else
                            LocValidado = False
                        End If

                    Else
                        LocValidado = True
                    End If

                    If LocValidado Then

                        ' When a reinstatement date is present, the motive becomes 35 regardless
                        ' of cdAdmissao, and that date is written to DtAdmissaoCGD below.
                        If VB6Methods.IsDate6(Proximo("dtReintegracao").Value) Then
                            locCodMovimentacao = 35
                        Else
                            locCodMovimentacao = CodigoCagedRais(Proximo("cdAdmissao").Value, 1, 2)
                        End If

                        ' The VALUES list must follow this column order exactly. The transfer
                        ' inserts further down list the columns in a different order and match it
                        ' in their own VALUES.
                        LocSQL = "INSERT INTO CaGed ("
                        LocSQL = LocSQL & "CdEmpresa, "
                        LocSQL = LocSQL & "CdFilial, "
                        LocSQL = LocSQL & "NrInscricao, "
                        LocSQL = LocSQL & "TpCGD, "
                        LocSQL = LocSQL & "CodCep, "
                        LocSQL = LocSQL & "CPFPessoa, "
                        LocSQL = LocSQL & "NrPisCGD, "
                        LocSQL = LocSQL & "TpSexoCGD, "
                        LocSQL = LocSQL & "DtNascimentoCGD, "
                        LocSQL = LocSQL & "InAcertoCGD, "
                        LocSQL = LocSQL & "CdInstrucaoCGD, "
                        LocSQL = LocSQL & "CdCboCargoCGD, "
                        LocSQL = LocSQL & "cdGrupoCboCargoCGD, "
                        LocSQL = LocSQL & "VlRemuneracaoCGD, "
                        LocSQL = LocSQL & "NrHorasSemCGD, "
                        LocSQL = LocSQL & "DtAdmissaoCGD, "
                        LocSQL = LocSQL & "CdMotivoCGD, "
                        LocSQL = LocSQL & "NrDiaCGD, "
                        LocSQL = LocSQL & "NmFuncionarioCGD, "
                        LocSQL = LocSQL & "NrCarteiraProfCGD, "
                        LocSQL = LocSQL & "NrSerieCarteiraProfCGD, "
                        LocSQL = LocSQL & "SgUFCPCGD, "
                        LocSQL = LocSQL & "CdRacaCor, "
                        LocSQL = LocSQL & "CdDeficiente) VALUES ("
                        ' CdEmpresa is the Val of the company code string, so a code that does not
                        ' start with digits becomes 0.
                        LocSQL = LocSQL & Val(locEmpresas(Locindice).Campo1) & ", "
                        ' With LocUnica set, rows are written under locCdFilial instead of the
                        ' employee's own branch.
                        If LocUnica Then
                            LocSQL = LocSQL & locCdFilial & ", "
                        Else
                            LocSQL = LocSQL & Proximo("CdfilialFuncionario").Value & ", "
                        End If
                        ' The inscription is written unquoted, as digits. Without LocUnica it is
                        ' the first 8 characters of the company number padded to 14, followed by
                        ' the branch number padded to 6 when that number is not 0; for example,
                        ' company 12345678000199 with branch number 1 gives 12345678000001, and
                        ' with 0 gives 12345678.
                        If LocUnica Then
                            ' Under LocUnica, locInscricao takes the place of the company prefix,
                            ' but the branch part is still appended by the same rule.
                            LocSQL = LocSQL & locInscricao
                            If Proximo("NrInscricaoFilial").Value = 0 Then
                                LocSQL = LocSQL & ", "
                            Else
                                LocSQL = LocSQL & Mid(VB6Methods.Format6(Proximo("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6) & ", "
                            End If
                        Else
                            LocSQL = LocSQL & Mid(VB6Methods.Format6(Proximo("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8)
                            If Proximo("NrInscricaoFilial").Value = 0 Then
                                LocSQL = LocSQL & ", "
                            Else
                                LocSQL = LocSQL & Mid(VB6Methods.Format6(Proximo("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6) & ", "
                            End If
                        End If

                        'Tipo de Movimentação
                        LocSQL = LocSQL & "1, "
                        ' CEP padded to 8 digits and quoted as text.
                        LocSQL = LocSQL & "'" & VB6Methods.Format6(LocCepFuncionario, "00000000", 0, 0) & "',"
                        LocSQL = LocSQL & "'" & Loccpf & "',"
                        ' PIS is written unquoted, so it goes in as a number.
                        LocSQL = LocSQL & Proximo("nrPis").Value & ", "
                        LocSQL = LocSQL & "'" & Proximo("tpSexo").Value & "'" & ", "
                        ' The birth date uses the same month-first # literal as the period filter.
                        LocSQL = LocSQL & "#" & VB6Methods.Format6(Proximo("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        ' InAcertoCGD is written as 0 by every insert in this method.
                        LocSQL = LocSQL & "0, "
                        LocSQL = LocSQL & loccdInstrucao & ", "
                        ' CBO and CBO group both come from the cargo code, through two separate
                        ' lookups.
                        LocSQL = LocSQL & BuscaCBOEmpresa(Proximo("cdCargo").Value) & ", "
                        LocSQL = LocSQL & BuscaGrupoCBOEmpresa(Proximo("cdCargo").Value) & ", "
                        ' The remuneration passes through supConverteNumeroFormatoAmericano and is
                        ' written unquoted.
                        LocSQL = LocSQL & supConverteNumeroFormatoAmericano(locTotalRecords) & ", "
                        ' Weekly hours are the six characters after the first double space in
                        ' LocLinha. If there is no double space, InStr returns 0 and the slice
                        ' starts at position 2.
                        LocSQL = LocSQL & supConverteNumeroFormatoAmericano(Mid(LocLinha, InStr(LocLinha, "  ") + 2, 6)) & ", "
                        If VB6Methods.IsDate6(Proximo("dtReintegracao").Value) Then
                            LocSQL = LocSQL & "#" & VB6Methods.Format6(Proximo("dtReintegracao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        Else
                            LocSQL = LocSQL & "#" & VB6Methods.Format6(Proximo("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        End If
                        ' The motive chosen earlier, 35 or the CodigoCagedRais result.
                        LocSQL = LocSQL & locCodMovimentacao & ", "
                        ' NrDiaCGD is 0 on hire rows. Dismissal rows carry the rescission day
                        ' instead.
                        LocSQL = LocSQL & "0, "
                        LocNmPessoa = BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "nmPessoa")
                        ' The name loses its accents and passes through LimpaDados before being
                        ' quoted.
                        LocNmPessoa = funTiraAcentuacao(LocNmPessoa)
                        LocNmPessoa = LimpaDados(LocNmPessoa, 1)
                        LocSQL = LocSQL & "'" & LocNmPessoa & "', "
                        LocNmPessoa = BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "NrCarteiraProf")
                        ' TextoSql doubles any single quote so the value cannot close the SQL
                        ' string early.
                        LocSQL = LocSQL & "'" & TextoSql(LocNmPessoa) & "', "
                        LocNmPessoa = BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "NrSerieCarteiraProf")
                        LocNmPessoa = LimpaZeros(LocNmPessoa)
                        ' The series keeps at most its first 5 characters after LimpaZeros and
                        ' LimpaDados. The "##000" pattern pads it to at least three digits, so "7"
                        ' becomes "007".
                        LocSQL = LocSQL & "'" & VB6Methods.Format6(LimpaDados(Mid(LocNmPessoa, 1, 5), 0), "##000", 0, 0) & "', "
                        LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "SgEstadoCarteira")) & "', "
                        LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "cdRacaCor")) & "', "
                        ' cdDeficiente is written unquoted and closes the VALUES list.
                        LocSQL = LocSQL & BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "cdDeficiente") & ") "

                        ' Inserts go through the saved connections, not the company database
                        ' opened for this iteration, so rows from every company land in the same
                        ' CaGed table. On failure, supRollback runs and control jumps to
                        ' LblFinaliza, skipping all remaining records and companies.
                        If Not supCreateRecordset(LocSQL, 0, locdisComercial, locdisComercialODBC, TipoRecordset.Execucao, glbPlataforma) Then
                            supRollback()
                            GoTo LblFinaliza
                        End If

                    End If

                    If optCompetencia.Value Then

                        ' A record whose rescission falls in the month also gets a dismissal row
                        ' (TpCGD 2), even when a hire row was just written for it. Its motive
                        ' comes from cdDesligamento.
                        If VB6Methods.Format6(Proximo("dtRescisao").Value, "mm/yyyy", 0, 0) = mskdtMovimento.FormattedText Then

                            ' The motive for the dismissal row replaces the one used by the hire
                            ' row above.
                            locCodMovimentacao = CodigoCagedRais(Proximo("cdDesligamento").Value, 2, 2)

                            LocSQL = "INSERT INTO CaGed ("
                            LocSQL = LocSQL & "CdEmpresa, "
                            LocSQL = LocSQL & "CdFilial, "
                            LocSQL = LocSQL & "NrInscricao, "
                            LocSQL = LocSQL & "TpCGD, "
                            LocSQL = LocSQL & "CodCep, "
                            LocSQL = LocSQL & "CPFPessoa, "
                            LocSQL = LocSQL & "NrPisCGD, "
                            LocSQL = LocSQL & "TpSexoCGD, "
                            LocSQL = LocSQL & "DtNascimentoCGD, "
                            LocSQL = LocSQL & "InAcertoCGD, "
                            LocSQL = LocSQL & "CdInstrucaoCGD, "
                            LocSQL = LocSQL & "CdCboCargoCGD, "
                            LocSQL = LocSQL & "cdGrupoCboCargoCGD, "
                            LocSQL = LocSQL & "VlRemuneracaoCGD, "
                            LocSQL = LocSQL & "NrHorasSemCGD, "
                            LocSQL = LocSQL & "DtAdmissaoCGD, "
                            LocSQL = LocSQL & "CdMotivoCGD, "
                            LocSQL = LocSQL & "NrDiaCGD, "
                            LocSQL = LocSQL & "NmFuncionarioCGD, "
                            LocSQL = LocSQL & "NrCarteiraProfCGD, "
                            LocSQL = LocSQL & "NrSerieCarteiraProfCGD, "
                            LocSQL = LocSQL & "SgUFCPCGD, "
                            LocSQL = LocSQL & "CdRacaCor, "
                            LocSQL = LocSQL & "CdDeficiente) VALUES ("
                            ' Column list and the first values match the hire row; the differences
                            ' are TpCGD 2, the motive and NrDiaCGD.
                            LocSQL = LocSQL & Val(locEmpresas(Locindice).Campo1) & ", "
                            If LocUnica Then
                                LocSQL = LocSQL & locCdFilial & ", "
                            Else
                                LocSQL = LocSQL & Proximo("CdfilialFuncionario").Value & ", "
                            End If
                            If LocUnica Then
                                LocSQL = LocSQL & locInscricao
                                If Proximo("NrInscricaoFilial").Value = 0 Then
                                    LocSQL = LocSQL & ", "
                                Else
                                    LocSQL = LocSQL & Mid(VB6Methods.Format6(Proximo("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6) & ", "
                                End If
                            Else
                                LocSQL = LocSQL & Mid(VB6Methods.Format6(Proximo("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8)
                                If Proximo("NrInscricaoFilial").Value = 0 Then
                                    LocSQL = LocSQL & ", "
                                Else
                                    LocSQL = LocSQL & Mid(VB6Methods.Format6(Proximo("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6) & ", "
                                End If
                            End If

                            'Tipo de Movimentação
                            LocSQL = LocSQL & "2, "
                            LocSQL = LocSQL & "'" & VB6Methods.Format6(LocCepFuncionario, "00000000", 0, 0) & "',"
                            LocSQL = LocSQL & "'" & Loccpf & "',"
                            LocSQL = LocSQL & Proximo("nrPis").Value & ", "
                            LocSQL = LocSQL & "'" & Proximo("tpSexo").Value & "'" & ", "
                            LocSQL = LocSQL & "#" & VB6Methods.Format6(Proximo("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            LocSQL = LocSQL & "0, "
                            LocSQL = LocSQL & loccdInstrucao & ", "
                            LocSQL = LocSQL & BuscaCBOEmpresa(Proximo("cdCargo").Value) & ", "
                            LocSQL = LocSQL & BuscaGrupoCBOEmpresa(Proximo("cdCargo").Value) & ", "
                            ' The remuneration is the same value computed for this record before
                            ' the hire check.
                            LocSQL = LocSQL & supConverteNumeroFormatoAmericano(locTotalRecords) & ", "
                            LocSQL = LocSQL & supConverteNumeroFormatoAmericano(Mid(LocLinha, InStr(LocLinha, "  ") + 2, 6)) & ", "
                            ' The admission or reinstatement date is still written to
                            ' DtAdmissaoCGD on a dismissal row.
                            If VB6Methods.IsDate6(Proximo("dtReintegracao").Value) Then
                                LocSQL = LocSQL & "#" & VB6Methods.Format6(Proximo("dtReintegracao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            Else
                                LocSQL = LocSQL & "#" & VB6Methods.Format6(Proximo("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            End If
                            LocSQL = LocSQL & locCodMovimentacao & ", "

                            ' This block runs only in competence mode, so the day of rescission is
                            ' what gets written here; for example, a rescission on the 15th writes
                            ' 15.
                            If optCompetencia.Value Then
                                LocSQL = LocSQL & Day(Proximo("dtRescisao").Value) & ", "
                            Else
                                If IsNull(Proximo("dtRescisao").Value) Then
                                    LocSQL = LocSQL & "Null, "
                                Else
                                    LocSQL = LocSQL & Day(Proximo("dtRescisao").Value) & ", "
                                End If
                            End If

                            LocNmPessoa = BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "nmPessoa")
                            LocNmPessoa = funTiraAcentuacao(LocNmPessoa)
                            LocNmPessoa = LimpaDados(LocNmPessoa, 1)
                            LocSQL = LocSQL & "'" & LocNmPessoa & "', "
                            LocNmPessoa = BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "NrCarteiraProf")
                            LocSQL = LocSQL & "'" & TextoSql(LocNmPessoa) & "', "
                            LocNmPessoa = BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "NrSerieCarteiraProf")
                            LocNmPessoa = LimpaZeros(LocNmPessoa)
                            LocSQL = LocSQL & "'" & VB6Methods.Format6(LimpaDados(Mid(LocNmPessoa, 1, 5), 0), "##000", 0, 0) & "', "
                            LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "SgEstadoCarteira")) & "', "
                            LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "cdRacaCor")) & "', "
                            LocSQL = LocSQL & BuscaInformacaoPessoa(Proximo("CdPessoa").Value, "cdDeficiente") & ") "

                            ' Same target connections and failure path as the hire insert.
                            If Not supCreateRecordset(LocSQL, 0, locdisComercial, locdisComercialODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                supRollback()
                                GoTo LblFinaliza
                            End If

                        End If

                    End If

                    ' Counted once per Proximo record, whatever rows were or were not inserted for
                    ' it.
                    LocTotalGerado = LocTotalGerado + 1

                    If supAmbienteDesktop() Then
                        ' Format6 rounds the step to two decimals before multiplying. For example,
                        ' 3 records give a step of 33.333, used as 33.33, so the second record
                        ' shows 66.66. Once the bar is full, or the product would pass 100, the
                        ' bar is set to 100.
                        If pnlProgresso.FloodPercent < 100 And (LocTotalGerado * VB6Methods.Format6(locPcProgresso, "0.00", 0, 0)) <= 100 Then
                            pnlProgresso.FloodPercent = LocTotalGerado * VB6Methods.Format6(locPcProgresso, "0.00", 0, 0)
                        Else
                            pnlProgresso.FloodPercent = 100
                        End If
                    End If

                    ' Advancing the recordset here is what ends the loop.
                    Proximo.MoveNext()

                End While
                ' In competence mode the reinstatement and transfer sets for the same company are
                ' walked after Proximo.
                If optCompetencia.Value Then

                    ' Each reinstated employee may get a hire row and a dismissal row, built from
                    ' the same fields as in the Proximo loop.
                    While Not ProximoSD.EOF

                        locTotalRecords = 0
                        ' Remuneration comes from ValorFicha first, with BuscaSalario as the
                        ' fallback when that returns 0, exactly as for Proximo.
                        locTotalRecords = ValorFicha(ProximoSD("cdMatricula").Value, ProximoSD("Sqcontrato").Value)
                        descAtuacao = "0"
                        locSalarioMensalio = 0
                        locSalAlterado = 0
                        locQtinsalubridade = 0
                        locQtpericulosidade = 0
                        locQtquinquenio = 0
                        locPcInsalubridade = 0

                        If locTotalRecords = 0 Then
                            BuscaSalario(ProximoSD("cdMatricula").Value, ProximoSD("Sqcontrato").Value, ProximoSD("cdEscalaTrabalho").Value, 0, "01/" & Month(LocDtMovimento) & "/" & Year(LocDtMovimento), descAtuacao, locTotalRecords, locSalarioMensalio, locSalAlterado, locQtinsalubridade, locQtpericulosidade, locQtquinquenio, locPcInsalubridade, 0, 0, 0, 0, 0, 0, 0, 0)
                            locTotalRecords = locSalarioMensalio + locTotalRecords
                        End If

                        ' Scale text comes from BuscaConteudo here, as in the Proximo loop.
                        LocLinha = EscalaMensalSemanal(BuscaConteudo(ProximoSD("cdEscala").Value), ProximoSD("NrDias").Value)

                        loccdInstrucao = ProcuraInstrucao(ProximoSD("CdPessoa").Value)

                        ' Same CPF rule as above: blank becomes eleven zeros, anything else is
                        ' padded to eleven digits.
                        Loccpf = BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "nrCpf")

                        If Trim(Loccpf) = "" Then
                            Loccpf = "00000000000"
                        Else
                            Loccpf = VB6Methods.Format6(Loccpf, "00000000000", 0, 0)
                        End If

                        LocCepFuncionario = BuscaCepFuncionario(ProximoSD("CdPessoa").Value)

                        ' Admissão
                        If VB6Methods.Format6(ProximoSD("dtAdmissao").Value, "mm/yyyy", 0, 0) = mskdtMovimento.FormattedText Or VB6Methods.Format6(ProximoSD("dtReintegracao").Value, "mm/yyyy", 0, 0) = mskdtMovimento.FormattedText Then

                            ' This row is written when either the admission or the reinstatement
                            ' date falls in the month. With a reinstatement date present, the
                            ' motive is 35 and that date fills DtAdmissaoCGD.
                            If VB6Methods.IsDate6(ProximoSD("dtReintegracao").Value) Then
                                locCodMovimentacao = 35
                            Else
                                locCodMovimentacao = CodigoCagedRais(ProximoSD("cdAdmissao").Value, 1, 2)
                            End If

                            LocSQL = "INSERT INTO CaGed ("
                            LocSQL = LocSQL & "CdEmpresa, "
                            LocSQL = LocSQL & "CdFilial, "
                            LocSQL = LocSQL & "NrInscricao, "
                            LocSQL = LocSQL & "TpCGD, "
                            LocSQL = LocSQL & "CodCep, "
                            LocSQL = LocSQL & "CPFPessoa, "
                            LocSQL = LocSQL & "NrPisCGD, "
                            LocSQL = LocSQL & "TpSexoCGD, "
                            LocSQL = LocSQL & "DtNascimentoCGD, "
                            LocSQL = LocSQL & "InAcertoCGD, "
                            LocSQL = LocSQL & "CdInstrucaoCGD, "
                            LocSQL = LocSQL & "CdCboCargoCGD, "
                            LocSQL = LocSQL & "cdGrupoCboCargoCGD, "
                            LocSQL = LocSQL & "VlRemuneracaoCGD, "
                            LocSQL = LocSQL & "NrHorasSemCGD, "
                            LocSQL = LocSQL & "DtAdmissaoCGD, "
                            LocSQL = LocSQL & "CdMotivoCGD, "
                            LocSQL = LocSQL & "NrDiaCGD, "
                            LocSQL = LocSQL & "NmFuncionarioCGD, "
                            LocSQL = LocSQL & "NrCarteiraProfCGD, "
                            LocSQL = LocSQL & "NrSerieCarteiraProfCGD, "
                            LocSQL = LocSQL & "SgUFCPCGD, "
                            LocSQL = LocSQL & "CdRacaCor, "
                            LocSQL = LocSQL & "CdDeficiente) VALUES ("
                            ' Company, branch and inscription follow the same LocUnica rules as
                            ' the Proximo inserts, read from ProximoSD.
                            LocSQL = LocSQL & Val(locEmpresas(Locindice).Campo1) & ", "
                            If LocUnica Then
                                LocSQL = LocSQL & locCdFilial & ", "
                            Else
                                LocSQL = LocSQL & ProximoSD("CdfilialFuncionario").Value & ", "
                            End If

                            If LocUnica Then
                                LocSQL = LocSQL & locInscricao
                                If ProximoSD("NrInscricaoFilial").Value = 0 Then
                                    LocSQL = LocSQL & ", "
                                Else
                                    LocSQL = LocSQL & Mid(VB6Methods.Format6(ProximoSD("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6) & ", "
                                End If
                            Else
                                LocSQL = LocSQL & Mid(VB6Methods.Format6(ProximoSD("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8)
                                If ProximoSD("NrInscricaoFilial").Value = 0 Then
                                    LocSQL = LocSQL & ", "
                                Else
                                    LocSQL = LocSQL & Mid(VB6Methods.Format6(ProximoSD("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6) & ", "
                                End If
                            End If

                            'Tipo de Movimentação
                            LocSQL = LocSQL & "1, "
                            LocSQL = LocSQL & "'" & VB6Methods.Format6(LocCepFuncionario, "00000000", 0, 0) & "',"
                            LocSQL = LocSQL & "'" & Loccpf & "',"
                            LocSQL = LocSQL & ProximoSD("nrPis").Value & ", "
                            LocSQL = LocSQL & "'" & ProximoSD("tpSexo").Value & "'" & ", "
                            LocSQL = LocSQL & "#" & VB6Methods.Format6(ProximoSD("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            LocSQL = LocSQL & "0, "
                            LocSQL = LocSQL & loccdInstrucao & ", "
                            LocSQL = LocSQL & BuscaCBOEmpresa(ProximoSD("cdCargo").Value) & ", "
                            LocSQL = LocSQL & BuscaGrupoCBOEmpresa(ProximoSD("cdCargo").Value) & ", "
                            ' Same unquoted remuneration and weekly hours slice as in the Proximo
                            ' hire row.
                            LocSQL = LocSQL & supConverteNumeroFormatoAmericano(locTotalRecords) & ", "
                            LocSQL = LocSQL & supConverteNumeroFormatoAmericano(Mid(LocLinha, InStr(LocLinha, "  ") + 2, 6)) & ", "
                            If VB6Methods.IsDate6(ProximoSD("dtReintegracao").Value) Then
                                LocSQL = LocSQL & "#" & VB6Methods.Format6(ProximoSD("dtReintegracao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            Else
                                LocSQL = LocSQL & "#" & VB6Methods.Format6(ProximoSD("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            End If
                            LocSQL = LocSQL & locCodMovimentacao & ", "
                            ' NrDiaCGD is 0 on this hire row.
                            LocSQL = LocSQL & "0, "
                            LocNmPessoa = BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "nmPessoa")
                            LocNmPessoa = funTiraAcentuacao(LocNmPessoa)
                            LocNmPessoa = LimpaDados(LocNmPessoa, 1)
                            LocSQL = LocSQL & "'" & LocNmPessoa & "', "
                            LocNmPessoa = BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "NrCarteiraProf")
                            LocSQL = LocSQL & "'" & TextoSql(LocNmPessoa) & "', "
                            LocNmPessoa = BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "NrSerieCarteiraProf")
                            LocNmPessoa = LimpaZeros(LocNmPessoa)
                            LocSQL = LocSQL & "'" & VB6Methods.Format6(LimpaDados(Mid(LocNmPessoa, 1, 5), 0), "##000", 0, 0) & "', "
                            LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "SgEstadoCarteira")) & "', "
                            LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "cdRacaCor")) & "', "
                            LocSQL = LocSQL & BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "cdDeficiente") & ") "

                            ' Same target connections and failure path as the other inserts.
                            If Not supCreateRecordset(LocSQL, 0, locdisComercial, locdisComercialODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                supRollback()
                                GoTo LblFinaliza
                            End If

                        End If

                        ' Desligar

                        If VB6Methods.Format6(ProximoSD("dtRescisao").Value, "mm/yyyy", 0, 0) = mskdtMovimento.FormattedText Then

                            ' A rescission in the month adds a dismissal row, whose motive is
                            ' taken from cdDesligamento.
                            locCodMovimentacao = CodigoCagedRais(ProximoSD("cdDesligamento").Value, 2, 2)

                            LocSQL = "INSERT INTO CaGed ("
                            LocSQL = LocSQL & "CdEmpresa, "
                            LocSQL = LocSQL & "CdFilial, "
                            LocSQL = LocSQL & "NrInscricao, "
                            LocSQL = LocSQL & "TpCGD, "
                            LocSQL = LocSQL & "CodCep, "
                            LocSQL = LocSQL & "CPFPessoa, "
                            LocSQL = LocSQL & "NrPisCGD, "
                            LocSQL = LocSQL & "TpSexoCGD, "
                            LocSQL = LocSQL & "DtNascimentoCGD, "
                            LocSQL = LocSQL & "InAcertoCGD, "
                            LocSQL = LocSQL & "CdInstrucaoCGD, "
                            LocSQL = LocSQL & "CdCboCargoCGD, "
                            LocSQL = LocSQL & "cdGrupoCboCargoCGD, "
                            LocSQL = LocSQL & "VlRemuneracaoCGD, "
                            LocSQL = LocSQL & "NrHorasSemCGD, "
                            LocSQL = LocSQL & "DtAdmissaoCGD, "
                            LocSQL = LocSQL & "CdMotivoCGD, "
                            LocSQL = LocSQL & "NrDiaCGD, "
                            LocSQL = LocSQL & "NmFuncionarioCGD, "
                            LocSQL = LocSQL & "NrCarteiraProfCGD, "
                            LocSQL = LocSQL & "NrSerieCarteiraProfCGD, "
                            LocSQL = LocSQL & "SgUFCPCGD, "
                            LocSQL = LocSQL & "CdRacaCor, "
                            LocSQL = LocSQL & "CdDeficiente) VALUES ("
                            ' Values follow the shared column order, with TpCGD 2 further down.
                            LocSQL = LocSQL & Val(locEmpresas(Locindice).Campo1) & ", "
                            If LocUnica Then
                                LocSQL = LocSQL & locCdFilial & ", "
                            Else
                                LocSQL = LocSQL & ProximoSD("CdfilialFuncionario").Value & ", "
                            End If
                            If LocUnica Then
                                LocSQL = LocSQL & locInscricao
                                If ProximoSD("NrInscricaoFilial").Value = 0 Then
                                    LocSQL = LocSQL & ", "
                                Else
                                    LocSQL = LocSQL & Mid(VB6Methods.Format6(ProximoSD("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6) & ", "
                                End If
                            Else
                                LocSQL = LocSQL & Mid(VB6Methods.Format6(ProximoSD("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8)
                                If ProximoSD("NrInscricaoFilial").Value = 0 Then
                                    LocSQL = LocSQL & ", "
                                Else
                                    LocSQL = LocSQL & Mid(VB6Methods.Format6(ProximoSD("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6) & ", "
                                End If
                            End If

                            'Tipo de Movimentação
                            LocSQL = LocSQL & "2, "
                            LocSQL = LocSQL & "'" & VB6Methods.Format6(LocCepFuncionario, "00000000", 0, 0) & "',"
                            LocSQL = LocSQL & "'" & Loccpf & "',"
                            LocSQL = LocSQL & ProximoSD("nrPis").Value & ", "
                            LocSQL = LocSQL & "'" & ProximoSD("tpSexo").Value & "'" & ", "
                            LocSQL = LocSQL & "#" & VB6Methods.Format6(ProximoSD("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            LocSQL = LocSQL & "0, "
                            LocSQL = LocSQL & loccdInstrucao & ", "
                            LocSQL = LocSQL & BuscaCBOEmpresa(ProximoSD("cdCargo").Value) & ", "
                            LocSQL = LocSQL & BuscaGrupoCBOEmpresa(ProximoSD("cdCargo").Value) & ", "
                            LocSQL = LocSQL & supConverteNumeroFormatoAmericano(locTotalRecords) & ", "
                            LocSQL = LocSQL & supConverteNumeroFormatoAmericano(Mid(LocLinha, InStr(LocLinha, "  ") + 2, 6)) & ", "

                            ' The reinstatement date, when present, still fills DtAdmissaoCGD on
                            ' the dismissal row.
                            If VB6Methods.IsDate6(ProximoSD("dtReintegracao").Value) Then
                                LocSQL = LocSQL & "#" & VB6Methods.Format6(ProximoSD("dtReintegracao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            Else
                                LocSQL = LocSQL & "#" & VB6Methods.Format6(ProximoSD("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            End If

                            LocSQL = LocSQL & locCodMovimentacao & ", "
                            ' The rescission day fills NrDiaCGD; there is no null branch here
                            ' because this block is reached only when dtRescisao formats to the
                            ' chosen month.
                            LocSQL = LocSQL & Day(ProximoSD("dtRescisao").Value) & ", "
                            LocNmPessoa = BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "nmPessoa")
                            LocNmPessoa = funTiraAcentuacao(LocNmPessoa)
                            LocNmPessoa = LimpaDados(LocNmPessoa, 1)
                            LocSQL = LocSQL & "'" & LocNmPessoa & "', "
                            LocNmPessoa = BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "NrCarteiraProf")
                            LocSQL = LocSQL & "'" & TextoSql(LocNmPessoa) & "', "
                            LocNmPessoa = BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "NrSerieCarteiraProf")
                            LocNmPessoa = LimpaZeros(LocNmPessoa)
                            LocSQL = LocSQL & "'" & VB6Methods.Format6(LimpaDados(Mid(LocNmPessoa, 1, 5), 0), "##000", 0, 0) & "', "
                            LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "SgEstadoCarteira")) & "', "
                            LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "cdRacaCor")) & "', "
                            LocSQL = LocSQL & BuscaInformacaoPessoa(ProximoSD("CdPessoa").Value, "cdDeficiente") & ") "

                            ' Same target connections and failure path as the other inserts.
                            If Not supCreateRecordset(LocSQL, 0, locdisComercial, locdisComercialODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                supRollback()
                                GoTo LblFinaliza
                            End If

                        End If

                        ' Counted once per ProximoSD record, even when neither row was written.
                        LocTotalGerado = LocTotalGerado + 1

                        If supAmbienteDesktop() Then
                            If pnlProgresso.FloodPercent < 100 And (LocTotalGerado * VB6Methods.Format6(locPcProgresso, "0.00", 0, 0)) <= 100 Then
                                pnlProgresso.FloodPercent = LocTotalGerado * VB6Methods.Format6(locPcProgresso, "0.00", 0, 0)
                            Else
                                pnlProgresso.FloodPercent = 100
                            End If
                        End If

                        ' Advancing the recordset here is what ends the loop.
                        ProximoSD.MoveNext()

                    End While

                    ' Each transfer record takes one of three paths. Type "F" writes two rows, but
                    ' only when the admission-type motive is 70. inTransferencia "O" writes one
                    ' row with TpCGD 3. Anything else writes one row with TpCGD 4.
                    While Not pplProximo.EOF

                        ' CEP and CPF are looked up once and reused by every row this record
                        ' produces.
                        LocCepFuncionario = BuscaCepFuncionario(pplProximo("CdPessoa").Value)

                        ' Here the CPF goes through TextoSql instead of the eleven-digit padding
                        ' used in the other loops.
                        Loccpf = TextoSql(BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "nrcpf"))

                        ' For tpTransferencia "F", rows are written only when cdTipoAdmissao maps
                        ' to motive 70. Any other motive writes nothing, though the counter still
                        ' advances.
                        If pplProximo("tpTransferencia").Value = "F" Then

                            locCodMovimentacao = CodigoCagedRais(pplProximo("cdTipoAdmissao").Value, 1, 2)

                            If locCodMovimentacao = 70 Then

                                ' Remuneration is computed as in the other loops, reading
                                ' cdEscalaTrabalho from the transfer query.
                                locTotalRecords = 0
                                locTotalRecords = ValorFicha(pplProximo("cdMatricula").Value, pplProximo("Sqcontrato").Value)
                                descAtuacao = "0"
                                locSalarioMensalio = 0
                                locSalAlterado = 0
                                locQtinsalubridade = 0
                                locQtpericulosidade = 0
                                locQtquinquenio = 0
                                locPcInsalubridade = 0

                                If locTotalRecords = 0 Then
                                    BuscaSalario(pplProximo("cdMatricula").Value, pplProximo("Sqcontrato").Value, pplProximo("cdEscalaTrabalho").Value, 0, "01/" & Month(LocDtMovimento) & "/" & Year(LocDtMovimento), descAtuacao, locTotalRecords, locSalarioMensalio, locSalAlterado, locQtinsalubridade, locQtpericulosidade, locQtquinquenio, locPcInsalubridade, 0, 0, 0, 0, 0, 0, 0, 0)
                                    locTotalRecords = locSalarioMensalio + locTotalRecords
                                End If

                                ' Scale text comes straight from the DsConteudo column instead of
                                ' BuscaConteudo.
                                LocLinha = EscalaMensalSemanal(pplProximo("DsConteudo").Value, pplProximo("NrDias").Value)

                                loccdInstrucao = ProcuraInstrucao(pplProximo("CdPessoa").Value)

                                ' This column list puts CodCep and CPFPessoa before NrInscricao
                                ' and TpCGD, and the VALUES below follow the same order.
                                LocSQL = "INSERT INTO CAGED ("
                                LocSQL = LocSQL & "CdEmpresa, "
                                LocSQL = LocSQL & "CdFilial, "
                                LocSQL = LocSQL & "CodCep, "
                                LocSQL = LocSQL & "CPFPessoa, "
                                LocSQL = LocSQL & "NrInscricao, "
                                LocSQL = LocSQL & "TpCGD, "
                                LocSQL = LocSQL & "NrPISCGD, "
                                LocSQL = LocSQL & "TpSexoCGD, "
                                LocSQL = LocSQL & "DtNascimentoCGD, "
                                LocSQL = LocSQL & "InAcertoCGD, "
                                LocSQL = LocSQL & "CdInstrucaoCGD, "
                                LocSQL = LocSQL & "CdCBOCargoCGD, "
                                LocSQL = LocSQL & "cdGrupoCboCargoCGD, "
                                LocSQL = LocSQL & "VlRemuneracaoCGD, "
                                LocSQL = LocSQL & "NrHorasSemCGD, "
                                LocSQL = LocSQL & "DtAdmissaoCGD, "
                                LocSQL = LocSQL & "CdMotivoCGD, "
                                LocSQL = LocSQL & "NrDiaCGD, "
                                LocSQL = LocSQL & "NmFuncionarioCGD, "
                                LocSQL = LocSQL & "NrCarteiraProfCGD, "
                                LocSQL = LocSQL & "NrSerieCarteiraProfCGD, "
                                LocSQL = LocSQL & "SgUFCPCGD, "
                                LocSQL = LocSQL & "CdRacaCor, "
                                LocSQL = LocSQL & "CdDeficiente) VALUES ("
                                LocSQL = LocSQL & Val(locEmpresas(Locindice).Campo1) & ", "
                                ' Same branch choice as the block form above: locCdFilial under
                                ' LocUnica, the employee's branch otherwise.
                                LocSQL = LocSQL & If(LocUnica, locCdFilial, pplProximo("CdfilialFuncionario").Value) & ", "
                                LocSQL = LocSQL & "'" & VB6Methods.Format6(LocCepFuncionario, "00000000", 0, 0) & "',"
                                LocSQL = LocSQL & "'" & Loccpf & "',"
                                ' Without LocUnica this builds the same company-plus-branch digits
                                ' as the earlier inserts. Under LocUnica only locInscricao is
                                ' written, without the branch suffix that the Proximo and
                                ' ProximoSD rows append.
                                LocSQL = LocSQL & If(LocUnica, locInscricao, Mid(VB6Methods.Format6(pplProximo("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & If(pplProximo("NrInscricaoFilial").Value = 0, "", Mid(VB6Methods.Format6(pplProximo("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6))) & ", "
                                ' TpCGD 3 for the first row of the pair.
                                LocSQL = LocSQL & "3, "
                                LocSQL = LocSQL & pplProximo("nrPis").Value & ", "
                                LocSQL = LocSQL & "'" & pplProximo("tpSexo").Value & "'" & ", "
                                LocSQL = LocSQL & "#" & VB6Methods.Format6(pplProximo("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                LocSQL = LocSQL & "0, "
                                LocSQL = LocSQL & loccdInstrucao & ", "
                                LocSQL = LocSQL & BuscaCBOEmpresa(pplProximo("cdCargo").Value) & ", "
                                LocSQL = LocSQL & BuscaGrupoCBOEmpresa(pplProximo("cdCargo").Value) & ", "
                                LocSQL = LocSQL & supConverteNumeroFormatoAmericano(locTotalRecords) & ", "
                                LocSQL = LocSQL & supConverteNumeroFormatoAmericano(Mid(LocLinha, InStr(LocLinha, "  ") + 2, 6)) & ", "
                                ' DtAdmissaoCGD takes the transfer date, not the admission date.
                                LocSQL = LocSQL & "#" & VB6Methods.Format6(pplProximo("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                LocSQL = LocSQL & locCodMovimentacao & ", "
                                ' NrDiaCGD is 0 on the TpCGD 3 row.
                                LocSQL = LocSQL & "0, "
                                LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "nmPessoa")
                                LocNmPessoa = funTiraAcentuacao(LocNmPessoa)
                                LocNmPessoa = LimpaDados(LocNmPessoa, 1)
                                LocSQL = LocSQL & "'" & LocNmPessoa & "', "
                                LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "NrCarteiraProf")
                                LocSQL = LocSQL & "'" & TextoSql(LocNmPessoa) & "', "
                                LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "NrSerieCarteiraProf")
                                LocNmPessoa = LimpaZeros(LocNmPessoa)
                                LocSQL = LocSQL & "'" & VB6Methods.Format6(LimpaDados(Mid(LocNmPessoa, 1, 5), 0), "##000", 0, 0) & "', "
                                LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "SgEstadoCarteira")) & "', "
                                LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "cdRacaCor")) & "', "
                                LocSQL = LocSQL & BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "cdDeficiente") & ") "

                                ' Same target connections and failure path as the other inserts. A
                                ' failure here means the second row of the pair is never written.
                                If Not supCreateRecordset(LocSQL, 0, locdisComercial, locdisComercialODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                    supRollback()
                                    GoTo LblFinaliza
                                End If

                                loccdFilialTransf = Convert.ToDouble(BuscaInscricaoFilialTransf(pplProximo("CdFilialTransf").Value))

                                ' TRANSFERENCIA CRIANDO SALDO NA FILIAL 

                                locTotalRecords = 0
                                ' Remuneration and scale are computed again from the same record
                                ' for the second row.
                                locTotalRecords = ValorFicha(pplProximo("cdMatricula").Value, pplProximo("Sqcontrato").Value)
                                descAtuacao = "0"
                                locSalarioMensalio = 0
                                locSalAlterado = 0
                                locQtinsalubridade = 0
                                locQtpericulosidade = 0
                                locQtquinquenio = 0
                                locPcInsalubridade = 0

                                If locTotalRecords = 0 Then
                                    BuscaSalario(pplProximo("cdMatricula").Value, pplProximo("Sqcontrato").Value, pplProximo("cdEscalaTrabalho").Value, 0, "01/" & Month(LocDtMovimento) & "/" & Year(LocDtMovimento), descAtuacao, locTotalRecords, locSalarioMensalio, locSalAlterado, locQtinsalubridade, locQtpericulosidade, locQtquinquenio, locPcInsalubridade, 0, 0, 0, 0, 0, 0, 0, 0)
                                    locTotalRecords = locSalarioMensalio + locTotalRecords
                                End If

                                LocLinha = EscalaMensalSemanal(pplProximo("DsConteudo").Value, pplProximo("NrDias").Value)

                                ' The second row's motive comes from the dismissal-type code on
                                ' the transfer record.
                                locCodMovimentacao = CodigoCagedRais(pplProximo("cdTipoDesligamento").Value, 2, 2)

                                loccdInstrucao = ProcuraInstrucao(pplProximo("CdPessoa").Value)

                                ' This column list keeps the usual order, with NrInscricao and
                                ' TpCGD before CodCep.
                                LocSQL = "INSERT INTO CAGED ("
                                LocSQL = LocSQL & "CdEmpresa, "
                                LocSQL = LocSQL & "CdFilial, "
                                LocSQL = LocSQL & "NrInscricao, "
                                LocSQL = LocSQL & "TpCGD, "
                                LocSQL = LocSQL & "CodCep, "
                                LocSQL = LocSQL & "CPFPessoa, "
                                LocSQL = LocSQL & "NrPISCGD, "
                                LocSQL = LocSQL & "TpSexoCGD, "
                                LocSQL = LocSQL & "DtNascimentoCGD, "
                                LocSQL = LocSQL & "InAcertoCGD, "
                                LocSQL = LocSQL & "CdInstrucaoCGD, "
                                LocSQL = LocSQL & "CdCBOCargoCGD, "
                                LocSQL = LocSQL & "CdGrupoCBOCargoCGD, "
                                LocSQL = LocSQL & "VlRemuneracaoCGD, "
                                LocSQL = LocSQL & "NrHorasSemCGD, "
                                LocSQL = LocSQL & "DtAdmissaoCGD, "
                                LocSQL = LocSQL & "CdMotivoCGD, "
                                LocSQL = LocSQL & "NrDiaCGD, "
                                LocSQL = LocSQL & "NmFuncionarioCGD, "
                                LocSQL = LocSQL & "NrCarteiraProfCGD, "
                                LocSQL = LocSQL & "NrSerieCarteiraProfCGD, "
                                LocSQL = LocSQL & "SgUFCPCGD, "
                                LocSQL = LocSQL & "CdRacaCor, "
                                LocSQL = LocSQL & "CdDeficiente) VALUES ("
                                LocSQL = LocSQL & Val(locEmpresas(Locindice).Campo1) & ", "
                                ' The second row goes to the destination branch CdFilialTransf
                                ' with its inscription loccdFilialTransf, unless LocUnica is set.
                                LocSQL = LocSQL & If(LocUnica, locCdFilial, pplProximo("CdFilialTransf").Value) & ", "
                                LocSQL = LocSQL & If(LocUnica, locInscricao, loccdFilialTransf) & ", "
                                ' TpCGD 4 for the second row of the pair.
                                LocSQL = LocSQL & "4, "
                                LocSQL = LocSQL & "'" & VB6Methods.Format6(LocCepFuncionario, "00000000", 0, 0) & "',"
                                LocSQL = LocSQL & "'" & Loccpf & "',"

                                LocSQL = LocSQL & pplProximo("nrPis").Value & ", "
                                LocSQL = LocSQL & "'" & pplProximo("tpSexo").Value & "'" & ", "
                                LocSQL = LocSQL & "#" & VB6Methods.Format6(pplProximo("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                LocSQL = LocSQL & "0, "
                                LocSQL = LocSQL & loccdInstrucao & ", "
                                LocSQL = LocSQL & BuscaCBOEmpresa(pplProximo("cdCargo").Value) & ", "
                                LocSQL = LocSQL & BuscaGrupoCBOEmpresa(pplProximo("cdCargo").Value) & ", "
                                LocSQL = LocSQL & supConverteNumeroFormatoAmericano(locTotalRecords) & ", "
                                LocSQL = LocSQL & supConverteNumeroFormatoAmericano(Mid(LocLinha, InStr(LocLinha, "  ") + 2, 6)) & ", "
                                LocSQL = LocSQL & "#" & VB6Methods.Format6(pplProximo("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                LocSQL = LocSQL & locCodMovimentacao & ", "
                                ' NrDiaCGD is the day of the transfer; for example, a transfer on
                                ' the 9th writes 9.
                                LocSQL = LocSQL & Day(pplProximo("DtTransferencia").Value) & ", "
                                LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "nmPessoa")
                                LocNmPessoa = funTiraAcentuacao(LocNmPessoa)
                                LocNmPessoa = LimpaDados(LocNmPessoa, 1)
                                LocSQL = LocSQL & "'" & LocNmPessoa & "', "
                                LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "NrCarteiraProf")
                                LocSQL = LocSQL & "'" & TextoSql(LocNmPessoa) & "', "
                                LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "NrSerieCarteiraProf")
                                LocNmPessoa = LimpaZeros(LocNmPessoa)
                                ' This row keeps only the first 4 characters of the series and
                                ' pads to exactly four digits with "0000", so "7" becomes "0007".
                                ' The other inserts use five characters and the "##000" pattern.
                                LocSQL = LocSQL & "'" & VB6Methods.Format6(LimpaDados(Mid(LocNmPessoa, 1, 4), 0), "0000", 0, 0) & "', "
                                LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "SgEstadoCarteira")) & "', "
                                LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "cdRacaCor")) & "', "
                                LocSQL = LocSQL & BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "cdDeficiente") & ") "

                                ' Same target connections and failure path as the other inserts.
                                If Not supCreateRecordset(LocSQL, 0, locdisComercial, locdisComercialODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                    supRollback()
                                    GoTo LblFinaliza
                                End If

                            End If

                        ElseIf pplProximo("inTransferencia").Value = "O" Then

                            ' For inTransferencia "O", a single row is written at the employee's
                            ' own branch, with motive from cdTipoAdmissao and NrDiaCGD 0.
                            locTotalRecords = 0
                            locTotalRecords = ValorFicha(pplProximo("cdMatricula").Value, pplProximo("Sqcontrato").Value)
                            descAtuacao = "0"
                            locSalarioMensalio = 0
                            locSalAlterado = 0
                            locQtinsalubridade = 0
                            locQtpericulosidade = 0
                            locQtquinquenio = 0
                            locPcInsalubridade = 0

                            If locTotalRecords = 0 Then
                                BuscaSalario(pplProximo("cdMatricula").Value, pplProximo("Sqcontrato").Value, pplProximo("cdEscalaTrabalho").Value, 0, "01/" & Month(LocDtMovimento) & "/" & Year(LocDtMovimento), descAtuacao, locTotalRecords, locSalarioMensalio, locSalAlterado, locQtinsalubridade, locQtpericulosidade, locQtquinquenio, locPcInsalubridade, 0, 0, 0, 0, 0, 0, 0, 0)
                                locTotalRecords = locSalarioMensalio + locTotalRecords
                            End If

                            LocLinha = EscalaMensalSemanal(pplProximo("DsConteudo").Value, pplProximo("NrDias").Value)

                            ' Unlike the "F" path, no motive value is required here; any code
                            ' CodigoCagedRais returns is written.
                            locCodMovimentacao = CodigoCagedRais(pplProximo("cdTipoAdmissao").Value, 1, 2)

                            loccdInstrucao = ProcuraInstrucao(pplProximo("CdPessoa").Value)

                            LocSQL = "INSERT INTO CAGED ("
                            LocSQL = LocSQL & "CdEmpresa, "
                            LocSQL = LocSQL & "CdFilial, "
                            LocSQL = LocSQL & "NrInscricao, "
                            LocSQL = LocSQL & "TpCGD, "
                            LocSQL = LocSQL & "CodCep, "
                            LocSQL = LocSQL & "CPFPessoa, "
                            LocSQL = LocSQL & "NrPISCGD, "
                            LocSQL = LocSQL & "TpSexoCGD, "
                            LocSQL = LocSQL & "DtNascimentoCGD, "
                            LocSQL = LocSQL & "InAcertoCGD, "
                            LocSQL = LocSQL & "CdInstrucaoCGD, "
                            LocSQL = LocSQL & "CdCBOCargoCGD, "
                            LocSQL = LocSQL & "cdGrupoCboCargoCGD, "
                            LocSQL = LocSQL & "VlRemuneracaoCGD, "
                            LocSQL = LocSQL & "NrHorasSemCGD, "
                            LocSQL = LocSQL & "DtAdmissaoCGD, "
                            LocSQL = LocSQL & "CdMotivoCGD, "
                            LocSQL = LocSQL & "NrDiaCGD, "
                            LocSQL = LocSQL & "NmFuncionarioCGD, "
                            LocSQL = LocSQL & "NrCarteiraProfCGD, "
                            LocSQL = LocSQL & "NrSerieCarteiraProfCGD, "
                            LocSQL = LocSQL & "SgUFCPCGD, "
                            LocSQL = LocSQL & "CdRacaCor, "
                            LocSQL = LocSQL & "CdDeficiente) VALUES ("
                            LocSQL = LocSQL & Val(locEmpresas(Locindice).Campo1) & ", "
                            LocSQL = LocSQL & If(LocUnica, locCdFilial, pplProximo("CdfilialFuncionario").Value) & ", "
                            ' Same inline inscription rule as the first "F" row, including no
                            ' branch suffix under LocUnica.
                            LocSQL = LocSQL & If(LocUnica, locInscricao, Mid(VB6Methods.Format6(pplProximo("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & If(pplProximo("NrInscricaoFilial").Value = 0, "", Mid(VB6Methods.Format6(pplProximo("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6))) & ", "
                            ' TpCGD 3, written as the sixth value, after the inscription.
                            LocSQL = LocSQL & "3, "
                            LocSQL = LocSQL & "'" & VB6Methods.Format6(LocCepFuncionario, "00000000", 0, 0) & "',"
                            LocSQL = LocSQL & "'" & Loccpf & "',"

                            LocSQL = LocSQL & pplProximo("nrPis").Value & ", "
                            LocSQL = LocSQL & "'" & pplProximo("tpSexo").Value & "'" & ", "
                            LocSQL = LocSQL & "#" & VB6Methods.Format6(pplProximo("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            LocSQL = LocSQL & "0, "
                            LocSQL = LocSQL & loccdInstrucao & ", "
                            LocSQL = LocSQL & BuscaCBOEmpresa(pplProximo("cdCargo").Value) & ", "
                            LocSQL = LocSQL & BuscaGrupoCBOEmpresa(pplProximo("cdCargo").Value) & ", "
                            LocSQL = LocSQL & supConverteNumeroFormatoAmericano(locTotalRecords) & ", "
                            LocSQL = LocSQL & supConverteNumeroFormatoAmericano(Mid(LocLinha, InStr(LocLinha, "  ") + 2, 6)) & ", "
                            LocSQL = LocSQL & "#" & VB6Methods.Format6(pplProximo("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            LocSQL = LocSQL & locCodMovimentacao & ", "
                            LocSQL = LocSQL & "0, "
                            LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "nmPessoa")
                            LocNmPessoa = funTiraAcentuacao(LocNmPessoa)
                            LocNmPessoa = LimpaDados(LocNmPessoa, 1)
                            LocSQL = LocSQL & "'" & LocNmPessoa & "', "
                            LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "NrCarteiraProf")
                            LocSQL = LocSQL & "'" & TextoSql(LocNmPessoa) & "', "
                            LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "NrSerieCarteiraProf")
                            LocNmPessoa = LimpaZeros(LocNmPessoa)
                            LocSQL = LocSQL & "'" & VB6Methods.Format6(LimpaDados(Mid(LocNmPessoa, 1, 5), 0), "##000", 0, 0) & "', "
                            LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "SgEstadoCarteira")) & "', "
                            LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "cdRacaCor")) & "', "
                            LocSQL = LocSQL & BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "cdDeficiente") & ") "

                            ' Same target connections and failure path as the other inserts.
                            If Not supCreateRecordset(LocSQL, 0, locdisComercial, locdisComercialODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                supRollback()
                                GoTo LblFinaliza
                            End If

                        Else

                            ' DESLIGAMENTO CRIANDO SALDO NA FILIAL

                            locTotalRecords = 0
                            ' Any remaining transfer record produces a single TpCGD 4 row. Its
                            ' motive comes from cdTipoDesligamento and its NrDiaCGD is the
                            ' transfer day.
                            locTotalRecords = ValorFicha(pplProximo("cdMatricula").Value, pplProximo("Sqcontrato").Value)
                            descAtuacao = "0"
                            locSalarioMensalio = 0
                            locSalAlterado = 0
                            locQtinsalubridade = 0
                            locQtpericulosidade = 0
                            locQtquinquenio = 0
                            locPcInsalubridade = 0

                            If locTotalRecords = 0 Then
                                BuscaSalario(pplProximo("cdMatricula").Value, pplProximo("Sqcontrato").Value, pplProximo("cdEscalaTrabalho").Value, 0, "01/" & Month(LocDtMovimento) & "/" & Year(LocDtMovimento), descAtuacao, locTotalRecords, locSalarioMensalio, locSalAlterado, locQtinsalubridade, locQtpericulosidade, locQtquinquenio, locPcInsalubridade, 0, 0, 0, 0, 0, 0, 0, 0)
                                locTotalRecords = locSalarioMensalio + locTotalRecords
                            End If

                            LocLinha = EscalaMensalSemanal(pplProximo("DsConteudo").Value, pplProximo("NrDias").Value)

                            locCodMovimentacao = CodigoCagedRais(pplProximo("cdTipoDesligamento").Value, 2, 2)

                            loccdInstrucao = ProcuraInstrucao(pplProximo("CdPessoa").Value)

                            LocSQL = "INSERT INTO CAGED ("
                            LocSQL = LocSQL & "CdEmpresa, "
                            LocSQL = LocSQL & "CdFilial, "
                            LocSQL = LocSQL & "NrInscricao, "
                            LocSQL = LocSQL & "TpCGD, "
                            LocSQL = LocSQL & "CodCep, "
                            LocSQL = LocSQL & "CPFPessoa, "
                            LocSQL = LocSQL & "NrPISCGD, "
                            LocSQL = LocSQL & "TpSexoCGD, "
                            LocSQL = LocSQL & "DtNascimentoCGD, "
                            LocSQL = LocSQL & "InAcertoCGD, "
                            LocSQL = LocSQL & "CdInstrucaoCGD, "
                            LocSQL = LocSQL & "CdCBOCargoCGD, "
                            LocSQL = LocSQL & "cdGrupoCboCargoCGD, "
                            LocSQL = LocSQL & "VlRemuneracaoCGD, "
                            LocSQL = LocSQL & "NrHorasSemCGD, "
                            LocSQL = LocSQL & "DtAdmissaoCGD, "
                            LocSQL = LocSQL & "CdMotivoCGD, "
                            LocSQL = LocSQL & "NrDiaCGD, "
                            LocSQL = LocSQL & "NmFuncionarioCGD, "
                            LocSQL = LocSQL & "NrCarteiraProfCGD, "
                            LocSQL = LocSQL & "NrSerieCarteiraProfCGD, "
                            LocSQL = LocSQL & "SgUFCPCGD, "
                            LocSQL = LocSQL & "CdRacaCor, "
                            LocSQL = LocSQL & "CdDeficiente) VALUES ("
                            LocSQL = LocSQL & Val(locEmpresas(Locindice).Campo1) & ", "
                            ' The branch comes from the cdFilial column, which the query joins to
                            ' Funcionario.cdFilial.
                            LocSQL = LocSQL & If(LocUnica, locCdFilial, pplProximo("cdFilial").Value) & ", "
                            LocSQL = LocSQL & If(LocUnica, locInscricao, Mid(VB6Methods.Format6(pplProximo("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & If(pplProximo("NrInscricaoFilial").Value = 0, "", Mid(VB6Methods.Format6(pplProximo("NrInscricaoFilial").Value, "000000", 0, 0), 1, 6))) & ", "
                            ' TpCGD 4 follows the inscription in this column order.
                            LocSQL = LocSQL & "4, "
                            LocSQL = LocSQL & "'" & VB6Methods.Format6(LocCepFuncionario, "00000000", 0, 0) & "',"
                            LocSQL = LocSQL & "'" & Loccpf & "',"

                            LocSQL = LocSQL & pplProximo("nrPis").Value & ", "
                            LocSQL = LocSQL & "'" & pplProximo("tpSexo").Value & "'" & ", "
                            LocSQL = LocSQL & "#" & VB6Methods.Format6(pplProximo("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            LocSQL = LocSQL & "0, "
                            LocSQL = LocSQL & loccdInstrucao & ", "
                            LocSQL = LocSQL & BuscaCBOEmpresa(pplProximo("cdCargo").Value) & ", "
                            LocSQL = LocSQL & BuscaGrupoCBOEmpresa(pplProximo("cdCargo").Value) & ", "
                            LocSQL = LocSQL & supConverteNumeroFormatoAmericano(locTotalRecords) & ", "
                            LocSQL = LocSQL & supConverteNumeroFormatoAmericano(Mid(LocLinha, InStr(LocLinha, "  ") + 2, 6)) & ", "
                            LocSQL = LocSQL & "#" & VB6Methods.Format6(pplProximo("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            LocSQL = LocSQL & locCodMovimentacao & ", "
                            ' The transfer day fills NrDiaCGD, as in the second "F" row.
                            LocSQL = LocSQL & Day(pplProximo("DtTransferencia").Value) & ", "
                            LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "nmPessoa")
                            LocNmPessoa = funTiraAcentuacao(LocNmPessoa)
                            LocNmPessoa = LimpaDados(LocNmPessoa, 1)
                            LocSQL = LocSQL & "'" & LocNmPessoa & "', "
                            LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "NrCarteiraProf")
                            LocSQL = LocSQL & "'" & TextoSql(LocNmPessoa) & "', "
                            LocNmPessoa = BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "NrSerieCarteiraProf")
                            LocNmPessoa = LimpaZeros(LocNmPessoa)
                            LocSQL = LocSQL & "'" & VB6Methods.Format6(LimpaDados(Mid(LocNmPessoa, 1, 5), 0), "##000", 0, 0) & "', "
                            LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "SgEstadoCarteira")) & "', "
                            LocSQL = LocSQL & "'" & TextoSql(BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "cdRacaCor")) & "', "
                            LocSQL = LocSQL & BuscaInformacaoPessoa(pplProximo("CdPessoa").Value, "cdDeficiente") & ") "

                            ' Same target connections and failure path as the other inserts.
                            If Not supCreateRecordset(LocSQL, 0, locdisComercial, locdisComercialODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                supRollback()
                                GoTo LblFinaliza
                            End If

                        End If

                        ' Counted once per transfer record, including "F" records that wrote
                        ' nothing.
                        LocTotalGerado = LocTotalGerado + 1

                        If supAmbienteDesktop() Then
                            If pnlProgresso.FloodPercent < 100 And (LocTotalGerado * VB6Methods.Format6(locPcProgresso, "0.00", 0, 0)) <= 100 Then
                                pnlProgresso.FloodPercent = LocTotalGerado * VB6Methods.Format6(locPcProgresso, "0.00", 0, 0)
                            Else
                                pnlProgresso.FloodPercent = 100
                            End If
                        End If

                        pplProximo.MoveNext()

                    End While

                    ' Competence mode closes all three recordsets opened for this company.
                    Proximo.Close()
                    ProximoSD.Close()
                    pplProximo.Close()

                Else

                    ' In date mode only Proximo was opened, so only Proximo is closed.
                    Proximo.Close()

                End If

            End If

        Next Locindice

        ' Puts back the connections saved before the loop, so the rest of the application sees the
        ' default company database again.
        glbDataBaseEmpresa = locdisComercial
        glbDatabaseEmpresaODBC = locdisComercialODBC

' Reached after the company loop finishes, or by GoTo from a failed insert.
LblFinaliza:
        ' With nothing counted, the message is shown and channel 1 is closed here. Otherwise
        ' GeraArquivo takes over with the channel still open.
        If LocTotalGerado = 0 Then
            supSMsgBox("Nenhum registro selecionado!", vbExclamation)
            VB6FileMethods.FileClose6(1)
        Else
            GeraArquivo()
        End If

        ' Resetting the pointer and hiding the panels happens on both the normal and the
        ' failed-insert paths.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If supAmbienteDesktop() Then
            pnlProgresso.Visible = False
            pnlProcesso.Visible = False
        End If

        ' Focus returns to the button bar, and Gera becomes clickable again for the next run.
        supVoltaCampo(sbbButtonBar)
        sbbButtonBar.Buttons("Gera").Enabled = True

        Exit Sub

' supVerificaErro decides what happens next. A result of 1 retries the failing statement with
' Resume. A result of 2 falls through to clear the form and reset the pointer. Any other result
' leaves the method at once.
LblTrataerro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(MyBase.Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Concatenating with "" turns Nothing into an empty string before CStr. Each single quote is
    ''' then doubled, so "d'agua" becomes "d''agua" and can sit inside a quoted SQL literal.
    ''' </summary>
    Private Function TextoSql(ByVal valor As Object) As String
        Return Replace(CStr(valor & ""), "'", "''")
    End Function

End Class
