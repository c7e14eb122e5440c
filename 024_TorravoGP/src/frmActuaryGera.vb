Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

''' <summary>
''' dadosSelecaoFuncionario, declared below, holds the selection returned by the selection dialog
''' (organogram, dates, situação flags, cedência and função options). All three generators read it,
''' and Form_Load seeds its dtDe from glbDtRef.
''' </summary>
Friend Class frmActuaryGera
    Inherits frmBase
    '
    ' ---->>>> Area de Declaracao de variaveis HardCode - Especificas deste form!
    '
    ' ---->>>> Fim de Area de Declaracao de variaveis HardCode
    '
    Private dadosSelecaoFuncionario As Seleciona
    '
    Dim snpParametro As DAORecordset
    ''' <summary>
    ''' Main recordset of the running generator. Each generator reopens it with its own employee
    ''' query and walks it to EOF.
    ''' </summary>
    Dim snpProcesso As DAORecordset
    Dim snpWk As DAORecordset
    '
    Dim locNivelCabecalho As Short
    ''' <summary>
    ''' Either "Funcionario" or the name of a temporary work table built for the current selection.
    ''' It is reassigned by every generator and read again by GeraFuncionarios to drop the table at
    ''' the end.
    ''' </summary>
    Dim locTabelaWork As String
    '
    Dim locNroArquivo As Short
    ''' <summary>
    ''' The output line being assembled for the current employee. TiraEnter rewrites it in place
    ''' before it is printed.
    ''' </summary>
    Dim locRegistro As String
    ''' <summary>
    ''' Directory part of the chosen path, up to and including the last backslash. It is filled by
    ''' GeraFuncionarios and txtNMArquivo_Leave.
    ''' </summary>
    Dim locnmDiretorio As String
    ''' <summary>
    ''' Holds the bare file name after the path is split, but AbreArquivo overwrites it with the
    ''' full text of txtNMArquivo.
    ''' </summary>
    Dim locNmArquivo As String
    '
    Dim LocTemErro As Short: Dim locNome As String
    Dim LocMascara As String
    ''' <summary>
    ''' locContador is shared state. ApuraTempoAnterior accumulates days in it, and the generators
    ''' then reset it to count dependant birth dates, so its value only makes sense right after the
    ''' step that set it.
    ''' </summary>
    Dim LocTamanhoMascara As Short: Dim locContador As Double
    ''' <summary>
    ''' Cancel flag. It is set to False at the start of a run and checked at the top of each
    ''' employee iteration.
    ''' </summary>
    Dim locCancela As Boolean
    Dim LocNomeTabela As String
    Dim LocTotalReg As Short
    Dim LocDtFim: Dim LocDtInicio
    '
    Dim locTxtNomeArq As String
    ''' <summary>
    ''' Only checked before closing snpProcesso at the end of a run.
    ''' </summary>
    Dim locSelecionou As Boolean
    '
    Dim x As Short
    ''' <summary>
    ''' Calculation type code read from TipoCalculo for the description chosen in cboTipoCalculo.
    ''' TesteTpCalculo falls back to 9 when no row matches.
    ''' </summary>
    Dim locTpcalculo As Short
    ''' <summary>
    ''' Running total in ApuraVerbasPersonalizadas, then reused by the generators to hold the value
    ''' written into the record.
    ''' </summary>
    Dim locValor As Double
    ''' <summary>
    ''' Recordset for the per-employee dependant queries. It is opened and closed three times per
    ''' record in GeraAtivos and GeraInativos.
    ''' </summary>
    Dim snpDep As DAORecordset
    ''' <summary>
    ''' Stays empty unless at least one record was printed. GeraFuncionarios uses it to choose
    ''' between offering to view the file and reporting that nothing was found.
    ''' </summary>
    Dim locUltimoGerado As String
    '
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label7 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label7_001, Label7_011, Label7_000})
        Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub
    '
    Private Function AbreArquivo(ByVal PArquivo) As Short
        ' Returns the file number on success and -1 on failure; GeraFuncionarios stores the result
        ' in locNroArquivo and the generators skip all work when it is -1. It writes to the full
        ' path in txtNMArquivo, not to PArquivo.
        On Error Resume Next
        Dim zz As Short
        AbreArquivo = -1
        On Error Resume Next
        ' Closes any handles left open by an earlier run before asking for a free number. Errors
        ' are ignored here because the numbers may not be open.
        FileClose6(zz)
        FileClose6(1)
        FileClose6(2)
        FileClose6(3)
        DoEvents6()
        '
        On Error GoTo 0
        ' The file name is taken from the text box at the moment of the call, so the path split
        ' done by the caller only serves validation.
        zz = FreeFile6(0)
        locNmArquivo = txtNMArquivo.Text
        ' An existing file with the same name is deleted first, so every run starts the output
        ' from empty.
        If Dir6(locNmArquivo, FileAttribute.Normal) <> "" Then
            Kill(locNmArquivo)
        End If
        FileOpen6(zz, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        ' On failure the partly created file is removed and the function reports -1.
        If Err.Number <> 0 Then
            supSMsgBox("Erro na criação do arquivo " & locNmArquivo & ".", 16 + 32)
            On Error Resume Next
            FileClose6(1)
            Kill(locNmArquivo)
            AbreArquivo = -1
            Exit Function
        End If
        DoEvents6()
        AbreArquivo = zz
    End Function
    '
    Public Function ApuraTempoAnterior(ByVal PcdPessoa As Double, ByVal PinINSS As Boolean) As Double
        ' Returns the total number of days covered by the person's earlier service periods. With
        ' PinINSS True it counts periods whose tpInss is not E or N; with False it counts only E/N
        ' periods at employers whose type is 'Pública'. It returns 0 when the query cannot be
        ' opened.
        ApuraTempoAnterior = 0
        locContador = 0
        '
        glbSQL = "SELECT HistoricoTempoServico.dtDe,HistoricoTempoServico.dtAte"
        glbSQL = glbSQL & " FROM HistoricoTempoServico, VinculoEmpregaticio"
        ' TipoEmpresa is joined only for the non-INSS case, where the employer type filter needs
        ' it.
        If PinINSS = False Then
            glbSQL = glbSQL & ", TipoEmpresa"
        End If
        '
        glbSQL = glbSQL & " WHERE HistoricoTempoServico.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio"
        glbSQL = glbSQL & " AND  cdPessoa = " & PcdPessoa
        If PinINSS = True Then
            glbSQL = glbSQL & " AND tpInss NOT IN('E','N')"
        Else
            glbSQL = glbSQL & " AND HistoricoTempoServico.cdTipoEmpresa = TipoEmpresa.cdTipoEmpresa"
            glbSQL = glbSQL & " AND TipoEmpresa.dsTipoEmpresa = 'Pública'"
            glbSQL = glbSQL & " AND tpInss in('E','N')"
        End If
        '
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpWk) <> -1 Then
            Exit Function
        End If
        While Not snpWk.EOF
            ' Each period counts both ends. For example, dtDe 01/01 and DtAte 31/01 gives DateDiff
            ' 30, plus 1, so 31 days are added. The result goes into locContador, the shared
            ' field.
            locContador += DateDiff6("D", snpWk("dtDe").Value, snpWk("DtAte").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            snpWk.MoveNext()
        End While
        snpWk.Close()
        '
        ApuraTempoAnterior = locContador
    End Function
    '
    Public Function ApuraVerbasPersonalizadas(ByVal PcdMatricula As Double, ByVal PsqContrato As Short, ByVal PTipoVerba As Short) As Double
        ' Sums the payroll amounts for the competence month of the codes linked to PTipoVerba in
        ' ActuaryVerbas. The generators pass 1 for active staff, 2 for retirees and 3 for
        ' pensioners. Negative or zero totals come back as 0.
        ApuraVerbasPersonalizadas = 0
        locValor = 0
        '
        glbSQL = "SELECT ActuaryVerbas.inOperacao, ActuaryVerbas.inValor, FichaFinanceira.vlMensal, FichaFinanceira.vlIntegral, FichaFinanceira.inRetificacao, Verba.tpCategoria"
        glbSQL = glbSQL & " FROM ActuaryVerbas, FichaFinanceira, Verba"
        glbSQL = glbSQL & " WHERE FichaFinanceira.cdVerba = ActuaryVerbas.cdVerba"
        glbSQL = glbSQL & " AND FichaFinanceira.cdVerba = Verba.cdVerba"
        glbSQL = glbSQL & " AND FichaFinanceira.cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND FichaFinanceira.sqContrato = " & PsqContrato
        glbSQL = glbSQL & " AND ActuaryVerbas.InTipoVerba = " & PTipoVerba
        ' The competence "mm/yyyy" from the mask gets a leading "01/" and is re-formatted
        ' month-first inside # delimiters, so "03/2023" becomes #03/01/2023#, the first day of
        ' that month.
        glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " AND FichaFinanceira.tpCalculo = " & locTpcalculo
        glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao > 0 "
        ' Only calculation type 9 is narrowed to the habilitação sequence chosen in
        ' cboSeqHabilitacao. For other types the sqHabilitacao > 0 condition is the only sequence
        ' filter.
        If locTpcalculo = 9 Then
            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSeqHabilitacao.Text)
        End If
        '
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpWk) <> -1 Then
            Exit Function
        End If
        While Not snpWk.EOF
            ' The sign depends on the item category, the rectification flag and the configured
            ' operation. inValor "M" takes vlMensal and any other value takes vlIntegral.
            ' Categories other than P and D add nothing.
            Select Case snpWk("TpCategoria").Value
                Case "P"
                    ' For category P a rectification flag of "D" inverts the usual rule. Normally
                    ' "-" subtracts and anything else adds; under "D", "-" adds and anything else
                    ' subtracts.
                    If snpWk("inRetificacao").Value = "D" Then
                        If snpWk("inOperacao").Value = "-" Then
                            locValor = locValor + If(snpWk("inValor").Value = "M", snpWk("VlMensal").Value, snpWk("VlIntegral").Value)
                        Else
                            locValor = locValor - If(snpWk("inValor").Value = "M", snpWk("VlMensal").Value, snpWk("VlIntegral").Value)
                        End If
                    Else
                        If snpWk("inOperacao").Value = "-" Then
                            locValor = locValor - If(snpWk("inValor").Value = "M", snpWk("VlMensal").Value, snpWk("VlIntegral").Value)
                        Else
                            locValor = locValor + If(snpWk("inValor").Value = "M", snpWk("VlMensal").Value, snpWk("VlIntegral").Value)
                        End If
                    End If
                Case "D"
                    ' For category D a rectification flag of "C" makes "+" add and anything else
                    ' subtract; otherwise "+" subtracts and anything else adds. Example: a P row
                    ' with operation "+" and vlMensal 1000 adds 1000, and a non-C D row with
                    ' operation "+" and vlIntegral 200 subtracts 200, leaving 800.
                    If snpWk("inRetificacao").Value = "C" Then
                        If snpWk("inOperacao").Value = "+" Then
                            locValor = locValor + If(snpWk("inValor").Value = "M", snpWk("VlMensal").Value, snpWk("VlIntegral").Value)
                        Else
                            locValor = locValor - If(snpWk("inValor").Value = "M", snpWk("VlMensal").Value, snpWk("VlIntegral").Value)
                        End If
                    Else
                        If snpWk("inOperacao").Value = "+" Then
                            locValor = locValor - If(snpWk("inValor").Value = "M", snpWk("VlMensal").Value, snpWk("VlIntegral").Value)
                        Else
                            locValor = locValor + If(snpWk("inValor").Value = "M", snpWk("VlMensal").Value, snpWk("VlIntegral").Value)
                        End If
                    End If
            End Select
            snpWk.MoveNext()
        End While
        snpWk.Close()
        ' A total of zero or below is reported as 0.
        If locValor > 0 Then
            ApuraVerbasPersonalizadas = locValor
        End If
    End Function
    '
    Public Function BuscaBeneficio(ByVal PcdTipoAposentadoria As Short) As String
        ' Returns the short benefit description mapped to the retirement type, taken from the
        ' first matching row, or "" when there is no mapping or the query fails.
        BuscaBeneficio = ""
        '
        glbSQL = "SELECT dsTipoBeneficioAbrev"
        glbSQL = glbSQL & " FROM ActuaryTipoBeneficioAtu, ActuaryTipoBeneficio"
        glbSQL = glbSQL & " WHERE ActuaryTipoBeneficioAtu.cdTipoBeneficio =  ActuaryTipoBeneficio.cdTipoBeneficio"
        glbSQL = glbSQL & " AND ActuaryTipoBeneficioAtu.cdTipoAposentadoria = " & PcdTipoAposentadoria
        '
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpWk) = -1 Then
            ' Only the first row is read. If several benefit rows map to the same retirement type,
            ' the database's row order decides which one is used.
            If snpWk.EOF = False Then
                BuscaBeneficio = snpWk("dsTipoBeneficioAbrev").Value
            End If
            snpWk.Close()
        End If
    End Function
    '
    Public Function BuscaPrevidencia(ByVal PcdMatricula As Double, ByVal PsqContrato As Short) As String
        ' Returns the start date of the pension-fund period that covers the first day of the
        ' competence month, as a string, or "" when there is none. GeraAtivos writes 00/00/0000
        ' when the result is not a date.
        BuscaPrevidencia = ""
        '
        glbSQL = "SELECT dtInicio FROM HistoricoFundoPrevidencia"
        glbSQL = glbSQL & " WHERE cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND  sqContrato = " & PsqContrato
        ' Inside the parentheses AND binds tighter than OR. A period matches if the month start
        ' falls between dtInicio and dtFim, or if it has no end date and began before the month
        ' start.
        glbSQL = glbSQL & " AND (#" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy") & "# BETWEEN dtInicio AND dtFim"
        glbSQL = glbSQL & " OR dtInicio < #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " AND dtFim is null)"
        '
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpWk) = -1 Then
            If snpWk.EOF = False Then
                BuscaPrevidencia = snpWk("dtInicio").Value
            End If
            snpWk.Close()
        End If
    End Function
    '
    Public Function BuscaRelacaoDependencia(ByVal PcdMatricula As Double, ByVal PsqContrato As Short, ByVal PcdPessoa As Double, ByVal PDependente As Boolean) As String
        ' Returns the kinship description linking a dependant to the holder of the given contract,
        ' or "" when none is found.
        BuscaRelacaoDependencia = ""
        '
        glbSQL = "SELECT ActuaryVinculoParentesco.dsVinculoParentesco"
        glbSQL = glbSQL & " FROM Funcionario, Dependente, ActuaryVinculoParentesco, ActuaryVinculoParentescoAtu"
        glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Dependente.cdPessoa"
        glbSQL = glbSQL & " AND ActuaryVinculoParentesco.cdVinculoParentesco = ActuaryVinculoParentescoAtu.cdVinculoParentesco"
        glbSQL = glbSQL & " AND ActuaryVinculoParentescoAtu.cdGrauDependencia = Dependente.cdGrauDependencia"
        glbSQL = glbSQL & " AND Funcionario.cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND Funcionario.sqContrato = " & PsqContrato
        ' With PDependente True, PcdPessoa is matched against the holder column
        ' Dependente.cdPessoa; with False it is matched against the dependant column
        ' cdPessoaDependente. GeraPensionistas tries False first, then True.
        If PDependente = True Then
            glbSQL = glbSQL & " AND Dependente.cdPessoa = " & PcdPessoa
        Else
            glbSQL = glbSQL & " AND Dependente.cdPessoaDependente = " & PcdPessoa
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpWk) = -1 Then
            If snpWk.EOF = False Then
                BuscaRelacaoDependencia = snpWk("dsVinculoParentesco").Value
            End If
            snpWk.Close()
        End If
    End Function
    '
    Public Function VerificaProfessor(ByVal PcdCargo) As Boolean
        ' True when the job code appears in ActuaryCargoProfessor. GeraAtivos writes "1" for True
        ' and "2" otherwise.
        VerificaProfessor = False
        '
        glbSQL = "SELECT * FROM ActuaryCargoProfessor"
        glbSQL = glbSQL & " WHERE cdCargo = " & PcdCargo
        '
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpWk) = -1 Then
            If snpWk.EOF = False Then
                VerificaProfessor = True
            End If
            snpWk.Close()
        End If
    End Function
    '
    Private Sub cboTipoCalculo_Enter() Handles cboTipoCalculo.Enter
        Try
            ' Selects the first entry on entry if nothing is selected, so TesteTpCalculo always
            ' has a description to look up.
            If cboTipoCalculo.ListIndex = -1 Then
                cboTipoCalculo.ListIndex = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown
        Try
            ' Key code 113 is F2. It sends F4, which opens the combo's drop-down list.
            If KeyCode = 113 Then
                modRotinas.SendKeys("{F4}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Try
            If Not supValidaCampo(cboTipoCalculo) Then
                Exit Sub
            End If
            ' Leaving the combo reloads locTpcalculo and the habilitação list, so both always
            ' follow the current choice.
            Call TesteTpCalculo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Function GeraAtivos() As Short
        ' Writes one line per active employee (situação 1) and returns -1 on completion. It
        ' returns 0 when the file did not open, a query failed or the run was cancelled.
        pnlAviso.Caption = "Aguarde... Gerando Ativos."
        GeraAtivos = 0
        If locNroArquivo = -1 Then
            Exit Function
        End If
        LocTotalReg = 0
        ' An organogram code of 0 means none was chosen, so the main organogram is used and
        ' written back into the selection for the later generators.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The header level is the larger of the totalling level and the page-break level.
        ' LocMascara, locNivelCabecalho and LocTamanhoMascara are computed here but the record
        ' layout below does not use them.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If
        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."
        ' ----> Monta tabela de trabalho com os funcionario selecionados.
        ' ----> define uma tabela work
        locTabelaWork = "Funcionario"
        ' A work table is needed when the selection month differs from the reference month in
        ' glbDtRef, or when cedência or função options are on. Its name comes from the seconds
        ' since midnight, so 3725.4 s gives "Work003725".
        If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If
        ' ----> clausula Select
        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel "
        ' ---->
        ' ----> clausula From
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
        ' ---->
        ' ----> cláusula where
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        glbSQL = glbSQL & " AND Funcionario.inSituacaoFuncional = 1"
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' funSQLSelecao appends the user's selection filters to the fixed WHERE clause.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        ' ----> Ordem do relatorio
        glbSQL = glbSQL & " order by NrCPF, cdMatricula, sqcontrato "
        ' When a work table is used, the query text is rewritten to read from it instead of
        ' Funcionario.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' ----> Carrega Funcionarios
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpProcesso) <> -1 Then GoTo Fechar_Processo
        ' ----> inicia processo
        Do While Not snpProcesso.EOF

            ' Checked once per employee. A cancel jumps to done, which still drops the work table
            ' but leaves the result at 0.
            If locCancela Then
                GoTo done
            End If
            DoEvents6()
            LocTotalReg = LocTotalReg + 1
            pnlAviso.Caption = "Aguarde...Gerando Ativos " & LocTotalReg & " de " & snpProcesso.RecordCount

            ' The query already fixes situação 1, so these checks only matter when the user
            ' unticked that situação. In that case every row is skipped and the file gets no
            ' active staff.
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpProcesso("inSituacaoFuncional").Value = 1 Then GoTo proximo
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpProcesso("inSituacaoFuncional").Value = 2 Then GoTo proximo
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpProcesso("inSituacaoFuncional").Value = 3 Then GoTo proximo
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpProcesso("inSituacaoFuncional").Value = 4 Then GoTo proximo

            ' Dates are compared as yyyy/mm/dd strings so the text order matches the calendar:
            ' someone admitted on "2023/04/15" is skipped for a selection starting "2023/03/01".
            If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd") > Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then GoTo proximo
            ' Only a termination in an earlier month than the selection start excludes the person;
            ' one in the same month is kept.
            If IsDate6(snpProcesso("dtRescisao").Value) Then
                If Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm") Then GoTo proximo
            End If

            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            ' Looks up this year's transfers to another company for this contract. The query
            ' limits them to the year of the selection start, and each row can exclude the
            ' employee.
            glbSQL = "SELECT  DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("sqContrato").Value
            ' Because of this year filter, the year tests below only compare against the end date.
            ' For the start date they reduce to comparing months.
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6((LocDtInicio)))
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma) <> -1 Then GoTo Fechar_Processo
            ' A failing transfer rule jumps to proximo and skips the employee with no line
            ' written; Proxima moves on to the next transfer row and keeps the employee.
            Do While Not glbSnapShot.EOF
                If glbSnapShot("inTransferencia").Value = "D" Then
                    ' A "D" transfer before the start month excludes the employee. With a start of
                    ' 03/2023, a transfer in 01/2023 is skipped here.
                    If Year(CDate6((glbSnapShot("DtTransferencia").Value))) <= Year(CDate6((LocDtInicio))) AndAlso (Year(CDate6((glbSnapShot("DtTransferencia").Value))) < Year(CDate6((LocDtInicio))) OrElse Month(CDate6((glbSnapShot("DtTransferencia").Value))) < Month(CDate6((LocDtInicio)))) Then GoTo proximo
                    If Year(CDate6((glbSnapShot("DtTransferencia").Value))) > Year(CDate6((LocDtFim))) Then GoTo proximo
                    ' A "D" transfer after the end month keeps the employee; one inside the period
                    ' falls through to proximo. With start 03/2023 and end 06/2023, 08/2023 is
                    ' kept and 05/2023 is skipped.
                    If Year(CDate6((glbSnapShot("DtTransferencia").Value))) < Year(CDate6((LocDtFim))) OrElse Month(CDate6((glbSnapShot("DtTransferencia").Value))) > Month(CDate6((LocDtFim))) Then GoTo Proxima
                    GoTo proximo
                ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                    ' An "O" transfer later than the start month, or later than the end month,
                    ' excludes the employee. With start 03/2023 and end 06/2023, a transfer in
                    ' 05/2023 is skipped, while 02/2023 or 03/2023 keeps them.
                    If Year(CDate6((LocDtInicio))) <= Year(CDate6((glbSnapShot("DtTransferencia").Value))) AndAlso (Year(CDate6((LocDtInicio))) < Year(CDate6((glbSnapShot("DtTransferencia").Value))) OrElse Month(CDate6((LocDtInicio))) < Month(CDate6((glbSnapShot("DtTransferencia").Value)))) Then GoTo proximo
                    If Year(CDate6((LocDtFim))) <= Year(CDate6((glbSnapShot("DtTransferencia").Value))) AndAlso (Year(CDate6((LocDtFim))) < Year(CDate6((glbSnapShot("DtTransferencia").Value))) OrElse Month(CDate6((LocDtFim))) < Month(CDate6((glbSnapShot("DtTransferencia").Value)))) Then GoTo proximo
                End If
Proxima:
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            '
            locRegistro = Format6(snpProcesso("cdMatricula").Value, "0000000")
            locNome = funTiraAcentuacao(snpProcesso("nmFuncionario").Value)
            locNome = LimpaDados(locNome, 1)
            locNome = UCase(Trim(Strings.Left(locNome, 30)))
            ' The name is cut to 30 characters before padding, so the padding is always at least
            ' 45 spaces and the field is exactly 75 wide.
            locRegistro = locRegistro & locNome & Space(75 - Len6(locNome))
            locRegistro = locRegistro & Trim(snpProcesso("tpSexo").Value)
            locRegistro = locRegistro & Format6(snpProcesso("DtNascimento").Value, "dd/mm/yyyy")
            locRegistro = locRegistro & Format6(snpProcesso("dtAdmissao").Value, "dd/mm/yyyy")
            ' The pension-fund start date is written when one exists, otherwise the 00/00/0000
            ' placeholder.
            glbItemSelect = BuscaPrevidencia(snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value)
            If IsDate6(glbItemSelect) Then
                locRegistro = locRegistro & Format6(glbItemSelect, "dd/mm/yyyy")
            Else
                locRegistro = locRegistro & "00/00/0000"
            End If
            ' Earlier non-exempt service in days, zero-padded to five digits, so 3650 days becomes
            ' "03650".
            glbItemSelect = ApuraTempoAnterior(snpProcesso("Pessoa").Value, True)
            locRegistro = locRegistro & Format6(glbItemSelect, "00000")
            If VerificaProfessor(snpProcesso("cdCargo").Value) = True Then
                locRegistro = locRegistro & "1"
            Else
                locRegistro = locRegistro & "2"
            End If
            ' Amounts of item type 1, padded to seven integer digits with group separators and two
            ' decimals. 1234.5 becomes 0,001,234.50 with comma grouping and a decimal point.
            locValor = ApuraVerbasPersonalizadas(snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value, 1)
            locRegistro = locRegistro & Format6(locValor, "0,000,000.00")
            ' Counts the person's dependant rows. The count is written with no padding, so this
            ' field's width follows the number of digits.
            glbSQL = "SELECT cdPessoaDependente FROM dependente, Pessoa where Dependente.CdPessoa = " & snpProcesso("Pessoa").Value
            glbSQL = glbSQL & " and Pessoa.cdPessoa = Dependente.cdPessoa"
            '
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpDep) <> -1 Then
                GoTo Fechar_Processo
            End If
            If Not snpDep.EOF Then
                locRegistro = locRegistro & snpDep.RecordCount
            Else
                locRegistro = locRegistro & "0"
            End If
            snpDep.Close()
            '
            glbItemSelect = ""
            ' Grauus 11 dependants, newest birth date first, so the youngest one's birth date is
            ' written, or 00/00/0000 when there is none.
            glbSQL = "SELECT DtNascimento FROM dependente, Pessoa where Dependente.CdPessoa = " & snpProcesso("Pessoa").Value
            glbSQL = glbSQL & " and Pessoa.cdPessoa = Dependente.cdpessoadependente"
            glbSQL = glbSQL & " and (CdGrauDependencia in(11)) order by DtNascimento DESC"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpDep) <> -1 Then
                GoTo Fechar_Processo
            End If
            If Not snpDep.EOF Then
                glbItemSelect = CStr(snpDep("DtNascimento").Value)
            End If
            snpDep.Close()
            If IsDate6(glbItemSelect) Then
                locRegistro = locRegistro & Format6(glbItemSelect, "dd/mm/yyyy")
            Else
                locRegistro = locRegistro & "00/00/0000"
            End If
            '
            glbItemSelect = ""
            ' Grau 21, 22 and 23 dependants, oldest first. Exactly five date slots are always
            ' written.
            glbSQL = "SELECT DtNascimento FROM dependente, Pessoa where Dependente.CdPessoa = " & snpProcesso("Pessoa").Value
            glbSQL = glbSQL & " and Pessoa.cdPessoa = Dependente.cdpessoadependente"
            glbSQL = glbSQL & " and (CdGrauDependencia in(21,22,23)) order by DtNascimento ASC"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpDep) <> -1 Then
                GoTo Fechar_Processo
            End If
            locContador = 0
            Do While Not snpDep.EOF
                locContador = locContador + 1
                ' Only the first five dates are written; later rows are still counted but not
                ' printed.
                If locContador < 6 Then
                    If IsDate6(snpDep("DtNascimento").Value) Then
                        locRegistro = locRegistro & Format6(snpDep("DtNascimento").Value, "dd/mm/yyyy")
                    Else
                        locRegistro = locRegistro & "00/00/0000"
                    End If
                End If
                snpDep.MoveNext()
            Loop
            snpDep.Close()
            ' Pads with 00/00/0000 up to five slots. Two dependants give two real dates plus three
            ' placeholders.
            Do While locContador < 5
                locRegistro = locRegistro & "00/00/0000"
                locContador = locContador + 1
            Loop
            ' Strips control characters that could come from database text, so each employee stays
            ' on a single line.
            Call TiraEnter()
            ' Writes to file number 1.
            FilePrintLine6(1, locRegistro)
            ' Marks that something was written, which lets GeraFuncionarios offer to open the
            ' file.
            locUltimoGerado = txtNMArquivo.Text
proximo:
            snpProcesso.MoveNext()
        Loop
' Reached both at normal end and on cancel. The work table is dropped in both cases, and -1 is
' returned only when not cancelled.
done:
        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
        If Not locCancela Then
            GeraAtivos = -1
        End If
' Failed queries jump here, past the work-table cleanup and with the result left at 0.
' GeraFuncionarios' FechaProcesso then drops the table.
Fechar_Processo:

    End Function
    '
    Private Function GeraPensionistas() As Short
        ' Writes one line per pensioner (situação 3), following the same selection, date and
        ' transfer rules as GeraAtivos. Only the fields after the admission date differ, and the
        ' return convention is the same.
        pnlAviso.Caption = "Aguarde... Gerando Pensionistas."
        GeraPensionistas = 0
        If locNroArquivo = -1 Then
            Exit Function
        End If
        LocTotalReg = 0
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If
        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."
        ' ----> Monta tabela de trabalho com os funcionario selecionados.
        ' ----> define uma tabela work
        locTabelaWork = "Funcionario"
        If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If
        ' ----> clausula Select
        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel "
        ' ---->
        ' ----> clausula From
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
        ' ---->
        ' ----> cláusula where
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        ' The situação fixed here is what separates pensioners from the other two generators.
        glbSQL = glbSQL & " AND Funcionario.inSituacaoFuncional = 3"
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        ' ----> Ordem do relatorio
        glbSQL = glbSQL & " order by NrCPF, cdMatricula, sqcontrato "
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' ----> Carrega Funcionarios
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpProcesso) <> -1 Then GoTo Fechar_Processo
        ' ----> inicia processo
        Do While Not snpProcesso.EOF

            If locCancela Then
                GoTo done
            End If
            DoEvents6()
            LocTotalReg = LocTotalReg + 1
            pnlAviso.Caption = "Aguarde...Gerando Pensionistas " & LocTotalReg & " de " & snpProcesso.RecordCount

            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpProcesso("inSituacaoFuncional").Value = 1 Then GoTo proximo
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpProcesso("inSituacaoFuncional").Value = 2 Then GoTo proximo
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpProcesso("inSituacaoFuncional").Value = 3 Then GoTo proximo
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpProcesso("inSituacaoFuncional").Value = 4 Then GoTo proximo

            If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd") > Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then GoTo proximo
            If IsDate6(snpProcesso("dtRescisao").Value) Then
                If Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm") Then GoTo proximo
            End If

            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            glbSQL = "SELECT  DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("sqContrato").Value
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6((LocDtInicio)))
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma) <> -1 Then GoTo Fechar_Processo
            Do While Not glbSnapShot.EOF
                If glbSnapShot("inTransferencia").Value = "D" Then
                    If Year(CDate6((glbSnapShot("DtTransferencia").Value))) <= Year(CDate6((LocDtInicio))) AndAlso (Year(CDate6((glbSnapShot("DtTransferencia").Value))) < Year(CDate6((LocDtInicio))) OrElse Month(CDate6((glbSnapShot("DtTransferencia").Value))) < Month(CDate6((LocDtInicio)))) Then GoTo proximo
                    If Year(CDate6((glbSnapShot("DtTransferencia").Value))) > Year(CDate6((LocDtFim))) Then GoTo proximo
                    If Year(CDate6((glbSnapShot("DtTransferencia").Value))) < Year(CDate6((LocDtFim))) OrElse Month(CDate6((glbSnapShot("DtTransferencia").Value))) > Month(CDate6((LocDtFim))) Then GoTo Proxima
                    GoTo proximo
                ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                    If Year(CDate6((LocDtInicio))) <= Year(CDate6((glbSnapShot("DtTransferencia").Value))) AndAlso (Year(CDate6((LocDtInicio))) < Year(CDate6((glbSnapShot("DtTransferencia").Value))) OrElse Month(CDate6((LocDtInicio))) < Month(CDate6((glbSnapShot("DtTransferencia").Value)))) Then GoTo proximo
                    If Year(CDate6((LocDtFim))) <= Year(CDate6((glbSnapShot("DtTransferencia").Value))) AndAlso (Year(CDate6((LocDtFim))) < Year(CDate6((glbSnapShot("DtTransferencia").Value))) OrElse Month(CDate6((LocDtFim))) < Month(CDate6((glbSnapShot("DtTransferencia").Value)))) Then GoTo proximo
                End If
Proxima:
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            locRegistro = Format6(snpProcesso("cdMatricula").Value, "0000000")
            locNome = funTiraAcentuacao(snpProcesso("nmFuncionario").Value)
            locNome = LimpaDados(locNome, 1)
            locNome = UCase(Trim(Strings.Left(locNome, 30)))
            locRegistro = locRegistro & locNome & Space(75 - Len6(locNome))
            locRegistro = locRegistro & Trim(snpProcesso("tpSexo").Value)
            locRegistro = locRegistro & Format6(snpProcesso("DtNascimento").Value, "dd/mm/yyyy")
            locRegistro = locRegistro & Format6(snpProcesso("dtAdmissao").Value, "dd/mm/yyyy")
            ' The kinship is first looked up through the holder's contract (CdMatriculaTitular and
            ' sqContratoTitular), with the pensioner as the dependant. If that finds nothing, it
            ' is looked up on the pensioner's own contract with the pensioner as the holder.
            locNome = BuscaRelacaoDependencia(snpProcesso("CdMatriculaTitular").Value, snpProcesso("sqContratoTitular").Value, snpProcesso("Pessoa").Value, False)
            If locNome = "" Then
                locNome = BuscaRelacaoDependencia(snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value, snpProcesso("Pessoa").Value, True)
            End If
            ' The order of these tests matters: a description containing both "Filho" and
            ' "inválido" becomes "FI", not "F". Any description matching none of them becomes an
            ' empty field.
            If InStr(Trim(locNome), "inválido") > 0 Or InStr(Trim(locNome), "invalido") > 0 Or InStr(Trim(locNome), "Inválido") > 0 Or InStr(Trim(locNome), "Invalido") > 0 Then
                locNome = "FI"
            ElseIf InStr(Trim(locNome), "Filho") > 0 Or InStr(Trim(locNome), "filho") > 0 Then
                locNome = "F"
            ElseIf InStr(Trim(locNome), "Cônjuge") > 0 Or InStr(Trim(locNome), "cônjuge") > 0 Or InStr(Trim(locNome), "conjuge") > 0 Then
                locNome = "C"
            Else
                locNome = ""
            End If
            locNome = funTiraAcentuacao(locNome)
            locNome = LimpaDados(locNome, 1)
            locNome = UCase(Trim(Strings.Left(locNome, 30)))
            ' The kinship code is written in a field 15 characters wide, followed by the amounts
            ' of item type 3 in the same numeric format as the other records.
            locRegistro = locRegistro & Trim(locNome) & Space(15 - Len6(Trim(locNome)))
            locValor = ApuraVerbasPersonalizadas(snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value, 3)
            locRegistro = locRegistro & Format6(locValor, "0,000,000.00")
            Call TiraEnter()
            FilePrintLine6(1, locRegistro)
            locUltimoGerado = txtNMArquivo.Text
proximo:
            snpProcesso.MoveNext()
        Loop
done:
        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
        If Not locCancela Then
            GeraPensionistas = -1
        End If
Fechar_Processo:
    End Function
    '
    Private Function GeraInativos() As Short
        ' Writes one line per retiree (situação 2), following the same selection, date and
        ' transfer rules as GeraAtivos, with the same return convention.
        pnlAviso.Caption = "Aguarde... Gerando Inativos."
        GeraInativos = 0
        If locNroArquivo = -1 Then
            Exit Function
        End If
        LocTotalReg = 0
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If
        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."
        ' ----> Monta tabela de trabalho com os funcionario selecionados.
        ' ----> define uma tabela work
        locTabelaWork = "Funcionario"
        If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If
        ' ----> clausula Select
        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel "
        ' ---->
        ' ----> clausula From
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
        ' ---->
        ' ----> cláusula where
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        ' The situação fixed here is what separates retirees from the other two generators.
        glbSQL = glbSQL & " AND Funcionario.inSituacaoFuncional = 2"
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        ' ----> Ordem do relatorio
        glbSQL = glbSQL & " order by NrCPF, cdMatricula, sqcontrato "
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' ----> Carrega Funcionarios
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpProcesso) <> -1 Then GoTo Fechar_Processo
        ' ----> inicia processo
        Do While Not snpProcesso.EOF

            If locCancela Then
                GoTo done
            End If
            DoEvents6()
            LocTotalReg = LocTotalReg + 1
            pnlAviso.Caption = "Aguarde...Gerando Inativos " & LocTotalReg & " de " & snpProcesso.RecordCount

            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpProcesso("inSituacaoFuncional").Value = 1 Then GoTo proximo
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpProcesso("inSituacaoFuncional").Value = 2 Then GoTo proximo
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpProcesso("inSituacaoFuncional").Value = 3 Then GoTo proximo
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpProcesso("inSituacaoFuncional").Value = 4 Then GoTo proximo

            If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd") > Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then GoTo proximo
            If IsDate6(snpProcesso("dtRescisao").Value) Then
                If Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm") Then GoTo proximo
            End If

            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            glbSQL = "SELECT  DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("sqContrato").Value
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6((LocDtInicio)))
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma) <> -1 Then GoTo Fechar_Processo
            Do While Not glbSnapShot.EOF
                If glbSnapShot("inTransferencia").Value = "D" Then
                    If Year(CDate6((glbSnapShot("DtTransferencia").Value))) <= Year(CDate6((LocDtInicio))) AndAlso (Year(CDate6((glbSnapShot("DtTransferencia").Value))) < Year(CDate6((LocDtInicio))) OrElse Month(CDate6((glbSnapShot("DtTransferencia").Value))) < Month(CDate6((LocDtInicio)))) Then GoTo proximo
                    If Year(CDate6((glbSnapShot("DtTransferencia").Value))) > Year(CDate6((LocDtFim))) Then GoTo proximo
                    If Year(CDate6((glbSnapShot("DtTransferencia").Value))) < Year(CDate6((LocDtFim))) OrElse Month(CDate6((glbSnapShot("DtTransferencia").Value))) > Month(CDate6((LocDtFim))) Then GoTo Proxima
                    GoTo proximo
                ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                    If Year(CDate6((LocDtInicio))) <= Year(CDate6((glbSnapShot("DtTransferencia").Value))) AndAlso (Year(CDate6((LocDtInicio))) < Year(CDate6((glbSnapShot("DtTransferencia").Value))) OrElse Month(CDate6((LocDtInicio))) < Month(CDate6((glbSnapShot("DtTransferencia").Value)))) Then GoTo proximo
                    If Year(CDate6((LocDtFim))) <= Year(CDate6((glbSnapShot("DtTransferencia").Value))) AndAlso (Year(CDate6((LocDtFim))) < Year(CDate6((glbSnapShot("DtTransferencia").Value))) OrElse Month(CDate6((LocDtFim))) < Month(CDate6((glbSnapShot("DtTransferencia").Value)))) Then GoTo proximo
                End If
Proxima:
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            '
            locRegistro = Format6(snpProcesso("cdMatricula").Value, "0000000")
            locNome = funTiraAcentuacao(snpProcesso("nmFuncionario").Value)
            locNome = LimpaDados(locNome, 1)
            locNome = UCase(Trim(Strings.Left(locNome, 30)))
            locRegistro = locRegistro & locNome & Space(75 - Len6(locNome))
            locRegistro = locRegistro & Trim(snpProcesso("tpSexo").Value)
            locRegistro = locRegistro & Format6(snpProcesso("DtNascimento").Value, "dd/mm/yyyy")
            ' Retirees carry their retirement date where active staff carry their admission date,
            ' and have no pension-fund, earlier-service or teacher fields.
            locRegistro = locRegistro & Format6(snpProcesso("dtAposentadoria").Value, "dd/mm/yyyy")
            ' The benefit abbreviation is padded to 10 characters. An empty mapping yields ten
            ' spaces.
            glbItemSelect = BuscaBeneficio(snpProcesso("cdTipoAposentadoria").Value)
            locRegistro = locRegistro & Trim(glbItemSelect) & Space(10 - Len6(glbItemSelect))
            ' Item type 2 selects the retiree amounts. The dependant fields that follow use the
            ' same queries and slot rules as GeraAtivos.
            locValor = ApuraVerbasPersonalizadas(snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value, 2)
            locRegistro = locRegistro & Format6(locValor, "0,000,000.00")
            glbSQL = "SELECT cdPessoaDependente FROM dependente, Pessoa where Dependente.CdPessoa = " & snpProcesso("Pessoa").Value
            glbSQL = glbSQL & " and Pessoa.cdPessoa = Dependente.cdPessoa"
            '
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpDep) <> -1 Then
                GoTo Fechar_Processo
            End If
            If Not snpDep.EOF Then
                locRegistro = locRegistro & snpDep.RecordCount
            Else
                locRegistro = locRegistro & "0"
            End If
            snpDep.Close()
            '
            glbItemSelect = ""
            glbSQL = "SELECT DtNascimento FROM dependente, Pessoa where Dependente.CdPessoa = " & snpProcesso("Pessoa").Value
            glbSQL = glbSQL & " and Pessoa.cdPessoa = Dependente.cdpessoadependente"
            glbSQL = glbSQL & " and (CdGrauDependencia in(11)) order by DtNascimento DESC"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpDep) <> -1 Then
                GoTo Fechar_Processo
            End If
            If Not snpDep.EOF Then
                glbItemSelect = CStr(snpDep("DtNascimento").Value)
            End If
            snpDep.Close()
            If IsDate6(glbItemSelect) Then
                locRegistro = locRegistro & Format6(glbItemSelect, "dd/mm/yyyy")
            Else
                locRegistro = locRegistro & "00/00/0000"
            End If
            '
            glbItemSelect = ""
            glbSQL = "SELECT DtNascimento FROM dependente, Pessoa where Dependente.CdPessoa = " & snpProcesso("Pessoa").Value
            glbSQL = glbSQL & " and Pessoa.cdPessoa = Dependente.cdpessoadependente"
            glbSQL = glbSQL & " and (CdGrauDependencia in(21,22,23)) order by DtNascimento ASC"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpDep) <> -1 Then
                GoTo Fechar_Processo
            End If
            locContador = 0
            Do While Not snpDep.EOF
                locContador = locContador + 1
                If locContador < 6 Then
                    If IsDate6(snpDep("DtNascimento").Value) Then
                        locRegistro = locRegistro & Format6(snpDep("DtNascimento").Value, "dd/mm/yyyy")
                    Else
                        locRegistro = locRegistro & "00/00/0000"
                    End If
                End If
                snpDep.MoveNext()
            Loop
            snpDep.Close()
            Do While locContador < 5
                locRegistro = locRegistro & "00/00/0000"
                locContador = locContador + 1
            Loop
            Call TiraEnter()
            FilePrintLine6(1, locRegistro)
            locUltimoGerado = txtNMArquivo.Text
proximo:
            snpProcesso.MoveNext()
        Loop
done:
        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
        If Not locCancela Then
            GeraInativos = -1
        End If
Fechar_Processo:
    End Function
    '
    Private Sub GeraFuncionarios()
        ' Drives a whole run. It validates the screen and path, locks the controls, opens the file
        ' and runs the three generators in order. Every exit path restores the controls and drops
        ' the work table.
        If ValidaTela() <> -1 Then
            Exit Sub
        End If
        ' Adds ".txt" when the name does not already contain it, ignoring case.
        If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
        ' Single spaces mark "not found yet", so the Trim test below can tell when the backslash
        ' search found no file name.
        locnmDiretorio = " "
        locNmArquivo = " "
        '
        For x = Len6(txtNMArquivo.Text) To 1 Step -1
            ' Scanning positions from the end, the first position where a backslash occurs at or
            ' after it is the last backslash. For "C:\Dados\0001\ACTUARY.txt" this gives the
            ' directory "C:\Dados\0001\" and the name "ACTUARY.txt".
            If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivo.Text))
                Exit For
            End If
        Next
        '
        If Trim(locNmArquivo) = "" Then
            ' Fallback when there is no backslash or the text ends in one. With no backslash the
            ' directory comes out empty, which the checks below reject as an invalid path.
            For x = Len6(txtNMArquivo.Text) To 1 Step -1
                If InStr(x, txtNMArquivo.Text, ".", CompareMethod.Text) > 0 Then
                    locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                    locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivo.Text))
                    Exit For
                End If
            Next
        End If
        ' Lengths under 5 mean the name is no more than an extension such as ".txt".
        If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then locNmArquivo = locNmArquivo & ".txt"
        locTxtNomeArq = locNmArquivo

        '
        If Len6(locNmArquivo) < 5 Then
            supSMsgBox("Nome arquivo não informado.", 16 + 0)
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        ElseIf Trim(locnmDiretorio) = "" Then
            supSMsgBox("O caminho informado é inválido.", 16 + 0)
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        ElseIf Dir6(locnmDiretorio, FileAttribute.Directory) = "" Then
            supSMsgBox("O caminho informado é inválido.", 16 + 0)
            supVoltaCampo(txtNMArquivo)
        Else
            ' Disables generation, selection, clearing and the input fields while showing the
            ' cancel button, so the shared fields cannot change during a run.
            pnlAviso.Caption = "Aguarde... Gerando Arquivo..."
            pnlAviso.Visible = True
            cmdCancelaProcesso.Visible = True
            sbbButtonBar.ButtonEnabled("Gera") = False
            sbbButtonBar.ButtonEnabled("Seleciona") = False
            sbbButtonBar.ButtonEnabled("Limpa") = False
            FraRef.Enabled = False
            txtNMArquivo.Enabled = False
            supVoltaCampo(cmdCancelaProcesso)
            ' The flag has to be cleared before the generators start, or a cancel from the
            ' previous run would stop this one straight away.
            locCancela = False
            ' If the file cannot be opened, locNroArquivo is -1. Each generator then returns 0 at
            ' once and, since no cancel happened, the first error message is shown.
            locNroArquivo = AbreArquivo(locTxtNomeArq)
            '
            locUltimoGerado = ""
            '
            pnlAviso.Caption = "Aguarde... Gerando Ativos..."
            ' The three generators append to the same open file, so the output holds active staff,
            ' then retirees, then pensioners.
            If GeraAtivos() <> -1 Then
                If locCancela = False Then
                    supSMsgBox("Ocorreu erro na geração de pessoa pública!" & Chr(13) & "Processo cancelado!", 16 + 32)
                    GoTo FechaProcesso
                End If
            End If
            ' A cancel makes a generator return 0 without an error message, so it is tested
            ' separately after each phase.
            If locCancela = True Then GoTo FechaProcesso

            '
            pnlAviso.Caption = "Aguarde... Gerando Inativos."
            If GeraInativos() <> -1 Then
                If locCancela = False Then
                    supSMsgBox("Ocorreu erro na geração de inativos." & Chr(13) & "Processo Cancelado!", 16 + 32)
                    GoTo FechaProcesso
                End If
            End If
            If locCancela = True Then GoTo FechaProcesso
            pnlAviso.Caption = "Aguarde... Gerando Pensionistas."
            If GeraPensionistas() <> -1 Then
                If locCancela = False Then
                    supSMsgBox("Ocorreu erro na geração de pensionistas." & Chr(13) & "Processo Cancelado!", 16 + 32)
                    GoTo FechaProcesso
                End If
            End If
            If locCancela = True Then GoTo FechaProcesso
            ' The file is closed only on full success; the other paths leave that to the next
            ' AbreArquivo call, which closes file numbers 1 to 3.
            FileClose6(locNroArquivo)
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            sbbButtonBar.ButtonEnabled("Gera") = True
            If locSelecionou = True Then
                snpProcesso.Close()
            End If
            sbbButtonBar.ButtonEnabled("Gera") = True
            '
            If Trim(locUltimoGerado) <> "" Then
                ' 4 + 32 asks a yes/no question with a question icon, and 6 is the Yes answer.
                If supFMsgBox("Processo concluído.Deseja Visualizar Arquivo?", 4 + 32, 0) = 6 Then
                    glbNomeArquivoDisco = locUltimoGerado
                    supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
                    Call Me.SetFocus()
                    Call DoEvents6()
                End If
            Else
                supSMsgBox("Não foi encontrado dados para a geração.", 48)
            End If
            ' ----> retira tabela de trabalho
            If locTabelaWork <> "Funcionario" Then
                ' Drops the work table named by the last generator that ran.
                subTabWorkFuncionarioDelecao(locTabelaWork)
            End If

            locUltimoGerado = ""
            sbbButtonBar.ButtonEnabled("Gera") = True
            sbbButtonBar.ButtonEnabled("Seleciona") = True
            sbbButtonBar.ButtonEnabled("Limpa") = True
            FraRef.Enabled = True
            txtNMArquivo.Enabled = True
            Exit Sub

' Shared exit for errors and cancels. It restores the controls and clears the generated-file
' markers so the next run starts clean.
FechaProcesso:
            If locSelecionou = True Then
                snpProcesso.Close()
            End If
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            sbbButtonBar.ButtonEnabled("Gera") = True
            sbbButtonBar.ButtonEnabled("Seleciona") = True
            sbbButtonBar.ButtonEnabled("Limpa") = True
            FraRef.Enabled = True
            txtNMArquivo.Enabled = True
            ' From here on, errors are ignored so the cleanup can finish.
            On Error Resume Next
            ' ----> retira tabela de trabalho
            If locTabelaWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locTabelaWork)
            End If
            locUltimoGerado = ""
            locTxtNomeArq = ""
        End If
    End Sub
    '
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            ' Routes the button-bar events that have no handler of their own: "Seleciona" opens
            ' the selection dialog and "Gera" starts a run.
            Select Case parEvento
                Case "Seleciona" : Call cmdSeleciona_Click()
                Case "Gera" : Call GeraFuncionarios()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    '
    Private Sub cmdCancela_Click()
        Try
            ' Has the same effect as a confirmed cancel, with no confirmation.
            locCancela = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Try
            ' A "No" answer clears the flag again, so a cancel that was set earlier but not yet
            ' acted on is withdrawn.
            If supFMsgBox("M0001 - Confirma o Cancelamento?", 4 + 32, 0) = vbYes Then
                locCancela = True
            Else
                locCancela = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Try
            ' Shows the default pointer over the cancel button even while the form shows the
            ' hourglass.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault ' Seta Padrão
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' After the form is cleared, the competence is taken from the current selection's dtDe
            ' and locked, because it is only changed through the selection dialog.
            Call LimpaFormNovo(Me)
            mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
            mskdtCompetencia.Enabled = False
            cboTipoCalculo.ListIndex = 0
            LocTotalReg = 0
            locTxtNomeArq = ""
            locNmArquivo = ""
            supVoltaCampo(cboTipoCalculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub cmdSeleciona_Click()
        Try
            ' Before the dialog opens, these flags turn off some of its options and set
            ' inIncluiDemitidos to "S". Form_Load sets the same flags.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            ' The dialog fills dadosSelecaoFuncionario, and its dtDe then becomes the competence
            ' month used by all queries.
            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Function ConsisteData(ByVal ParNomeCampo As String) As Short
        ' Returns -1 when the competence is valid and 0 otherwise, after showing a message.
        ' ParNomeCampo is not used.
        ConsisteData = -1
        ' The mask holds "mm/yyyy". Adding "01/" turns it into a full date for IsDate6, so
        ' "13/2023" is rejected at this step.
        If IsDate6("01/" & mskdtCompetencia.FormattedText) = False Then
            supSMsgBox("Data referência inválida.", 16)
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar)
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            supSMsgBox("Data referência fora do limite.", 16)
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar)
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
            supSMsgBox("Ano referência maior que ano corrente.", 16)
            ConsisteData = 0
            supVoltaCampo(sbbButtonBar)
        End If
    End Function
    '
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Esc counts as a cancel only while the notice panel has a caption, that is, during or
            ' after a run.
            If KeyCode = vbKeyEscape Then
                If pnlAviso.Caption <> "" And locCancela = False Then
                    locCancela = True
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub Form_Load()
        Try
            ' Loads the calculation types before the selection defaults are set, because
            ' CarregaVariaveis already uses the competence text set just above.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me)
            mskdtCompetencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy")
            Call CarregaVariaveis()
            ' The name is built from the seconds since midnight, the same way as the work tables,
            ' but nothing else in this class reads it.
            LocNomeTabela = "TMP" + Format6(Timer6(), "000000")
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            ' With dtDe equal to glbDtRef, the generators read Funcionario directly unless
            ' cedência or função options are chosen later.
            dadosSelecaoFuncionario.dtDe = glbDtRef
            locTxtNomeArq = ""
            locNmArquivo = ""
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub CarregaVariaveis()
        ' Only types 9 and 6 are offered, in descending code order, so index 0 selects type 9 by
        ' default.
        glbSQL = "select * from TipoCalculo "
        glbSQL = glbSQL & " where cdTipoCalculo = 9 "
        glbSQL = glbSQL & " or cdTipoCalculo = 6 "
        glbSQL = glbSQL & " order by cdtipoCalculo DESC"
        '
        Dim snpTipoCalculo As DAORecordset = Nothing
        ' Reads from the general database (glbDatabase), not the company database used by the
        ' other queries.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpTipoCalculo) <> -1 Then
            Exit Sub
        End If
        '
        cboTipoCalculo.Clear()
        While Not snpTipoCalculo.EOF
            cboTipoCalculo.AddItem(CStr(snpTipoCalculo("dsTipoCalculo").Value))
            snpTipoCalculo.MoveNext()
        End While
        '' Fechando snapshot
        snpTipoCalculo.Close()
        If cboTipoCalculo.ListIndex = -1 Then
            cboTipoCalculo.ListIndex = 0
        End If
        ' Loads locTpcalculo and the sequence list for the default choice.
        Call TesteTpCalculo()
    End Sub
    '
    Private Sub TesteTpCalculo()
        ' Works out the numeric code for the chosen description and refills cboSeqHabilitacao.
        ' Type 9 lists the existing sequences for the competence month; every other type gets the
        ' single entry "1".
        Dim snpTipoCalculo As DAORecordset = Nothing
        cboSeqHabilitacao.Clear()
        ' Doubling single quotes keeps a description containing an apostrophe from breaking the
        ' SQL literal.
        glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpTipoCalculo) <> -1 Then
            Exit Sub
        End If
        '
        If Not snpTipoCalculo.EOF Then
            locTpcalculo = snpTipoCalculo("cdTipoCalculo").Value
        Else
            ' A description with no matching row is treated as type 9.
            locTpcalculo = 9
        End If
        snpTipoCalculo.Close()
        '
        If locTpcalculo = 9 Then
            ' Sequences are listed newest first, so index 0 preselects the highest sequence for
            ' the month.
            glbSQL = "select distinct * from HabilitacaoCalculo "
            glbSQL = glbSQL & " where TpCalculo = " & locTpcalculo
            glbSQL = glbSQL & " AND dtCompetencia = " & "#" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " order by sqHabilitacao DESC"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_leitura, glbPlataforma, snpParametro) <> -1 Then
                Exit Sub
            End If
            ' With no sequence for the month, "1" is offered so the field still passes ValidaTela.
            ' ApuraVerbasPersonalizadas then filters on sequence 1.
            If snpParametro.EOF Then
                cboSeqHabilitacao.AddItem("1")
                snpParametro.Close()
                cboSeqHabilitacao.ListIndex = 0
                Exit Sub
            End If
            '
            While Not snpParametro.EOF
                cboSeqHabilitacao.AddItem(CStr(snpParametro("sqHabilitacao").Value))
                snpParametro.MoveNext()
            End While
            snpParametro.Close()
            cboSeqHabilitacao.Enabled = True
            cboSeqHabilitacao.ListIndex = 0
        Else
            ' Other types do not filter on the sequence, so "1" only fills the required field.
            cboSeqHabilitacao.Clear()
            cboSeqHabilitacao.Enabled = True
            cboSeqHabilitacao.AddItem("1")
            cboSeqHabilitacao.ListIndex = 0
        End If
    End Sub
    '
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' snpParametro is only opened on the type 9 path. The empty Catch absorbs the error
            ' when it was never set or is already closed.
            snpParametro.Close()
        Catch ex As Exception
        End Try
    End Sub
    '
    Private Function funTiraAcentuacao(ByVal pLinha)
        ' Returns the text in capitals with accented letters replaced by their base letter, the
        ' ordinal signs º and ª replaced by O and A, and any other character outside printable
        ' ASCII replaced by a space. "João Nº" becomes "JOAO NO".
        Dim pLetra As String = ""
        Dim pLetraConv As String = ""
        For i As Short = 1 To Len6(pLinha)
            On Error GoTo Trata_Erro
            On Error Resume Next
            pLetra = Mid(pLinha, i, 1)
            Select Case pLetra
                Case "á", "à", "â", "ä", "ã"
                    pLetra = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    pLetra = "A"
                Case "é", "è", "ê", "ë"
                    pLetra = "E"
                Case "É", "È", "Ê", "Ë"
                    pLetra = "E"
                Case "í", "ì", "î", "ï"
                    pLetra = "I"
                Case "Í", "Ì", "Î", "Ï"
                    pLetra = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    pLetra = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    pLetra = "O"
                Case "ú", "ù", "û", "ü"
                    pLetra = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    pLetra = "U"
                Case "ý", "ÿ"
                    pLetra = "Y"
                Case "Ý"
                    pLetra = "Y"
                Case "ç"
                    pLetra = "C"
                Case "Ç"
                    pLetra = "C"
                Case "ñ"
                    pLetra = "N"
                Case "Ñ"
                    pLetra = "N"
                Case "º"
                    pLetra = "O"
                Case "ª"
                    pLetra = "A"
                Case Else
                    ' Codes 32 to 126 are printable ASCII and pass through unchanged; anything
                    ' else becomes a space, so the output never holds control characters.
                    If Asc(pLetra) > 31 And Asc(pLetra) < 127 Then
                    Else
                        pLetra = Chr(32)
                    End If
            End Select
            pLetraConv = pLetraConv + pLetra
        Next i

        ' Lower-case ASCII letters that passed through unchanged are capitalised here.
        funTiraAcentuacao = UCase(pLetraConv)
        Exit Function
Trata_Erro:
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", 16)
    End Function
    '
    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, ByVal pFilename, ByVal pDialogTitle, ByVal pFilterIndex, ByVal pFilter, ByVal pAction) As Short
        ' Runs the file dialog on cmd. It returns -1 when a name was chosen and 0 when the user
        ' cancelled or left the name empty. With pAction above 1, it also returns 0 when the
        ' chosen file does not exist.
        Seleciona_Arquivo = -1
        On Error Resume Next
        ' With CancelError on, pressing Cancel raises an error. The Err.Number check below treats
        ' that error as a cancellation.
        cmd.CancelError = True
        cmd.Flags = pFlags
        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = pFilterIndex
        cmd.Filter = pFilter
        ' The dialog starts in the company folder: the database path plus the company code padded
        ' to four digits, so code 7 gives "...\0007".
        cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000")
        cmd.Action = pAction
        If Err.Number <> 0 Then
            Seleciona_Arquivo = 0 ' Operação cancelada
            Exit Function
        End If
        If cmd.FileName = "" Then
            Seleciona_Arquivo = 0 ' Operação cancelada
            Exit Function
        End If
        ' The extension test is a case-insensitive search for pDefaultExt anywhere in the name,
        ' not only at the end.
        If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, 16)
            Exit Function
        End If
        On Error Resume Next
        If pAction > 1 Then
            If Dir6(cmd.FileName) = "" Then Seleciona_Arquivo = 0
        End If
    End Function
    ' 
    Private Sub TiraEnter()
        ' Removes carriage return, line feed, backspace and tab from locRegistro, so one printed
        ' record is always one line of the file.
        Dim Conta As Short
        Dim mLinha As String = ""
        For Conta = 1 To Len6(locRegistro)
            If Mid(locRegistro, Conta, 1) <> Chr(13) And Mid(locRegistro, Conta, 1) <> Chr(10) And Mid(locRegistro, Conta, 1) <> Chr(8) And Mid(locRegistro, Conta, 1) <> Chr(9) Then
                mLinha = mLinha & Mid(locRegistro, Conta, 1)
            End If
        Next
        locRegistro = mLinha
    End Sub
    '
    Private Function ValidaTela() As Short
        ' Returns -1 only when the competence is valid and both combos have a value.
        ValidaTela = 0
        ' LocTemErro is not assigned anywhere in this class, so it keeps the default 0. The line
        ' exits when ConsisteData reports 0, an invalid date.
        If LocTemErro = ConsisteData("MskDtCompetencia") Then Exit Function
        If Not supCampoPreenchido(cboTipoCalculo) Then Exit Function
        If Not supCampoPreenchido(cboSeqHabilitacao) Then Exit Function
        '
        ValidaTela = -1
    End Function
    '
    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Dim iFlags As Integer
        Dim cDefaultExt As String
        Dim cFileName As String
        Dim cDialogTitle As String
        Dim iFilterIndex As Short
        Dim cFilter As String
        Dim iAction As Short
        Dim vRetorno As Short

        Try

            DoEvents6()
            ' Sets up a dialog that proposes ACTUARY.TXT with the TXT extension. Only a successful
            ' choice (-1) replaces the text box contents.
            iFlags = 2048
            cDefaultExt = "TXT"
            locTxtNomeArq = "ACTUARY.TXT"
            cFileName = locTxtNomeArq
            cDialogTitle = "Nome do Arquivo Actuary  "
            iFilterIndex = 1
            cFilter = "Arquivo Actuary (*.TXT)"
            iAction = 1
            vRetorno = Seleciona_Arquivo(iFlags, cDefaultExt, cFileName, cDialogTitle, iFilterIndex, cFilter, iAction)
            If vRetorno = -1 Then
                txtNMArquivo.Text = cmd.FileName
            End If
            supVoltaCampo(txtNMArquivo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter
        Try
            ' On first entry the default name ACTUARY.TXT is set.
            If Trim(locTxtNomeArq) = "" Then
                locTxtNomeArq = "ACTUARY.TXT"
                locnmDiretorio = CurDir6("")
            End If
            ' The text box is rebuilt on every entry from the database path, the four-digit
            ' company code and locTxtNomeArq. The first branch covers a database path that already
            ' ends in a backslash.
            If Strings.Right(glbPathDatabase, 1) = "\" Then
                txtNMArquivo.Text = glbPathDatabase & Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
            ElseIf InStr(txtNMArquivo.Text, ".TXT") >= 0 Or InStr(txtNMArquivo.Text, ".txt") > 0 Then
                txtNMArquivo.Text = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Try
            ' Repeats the path split done in GeraFuncionarios, so a bad name is reported as the
            ' field is left. Whether the directory exists is only checked when generating.
            If Not supValidaCampo(txtNMArquivo) Then
                Exit Sub
            End If
            '
            If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub
            ' Adds ".txt" when the name does not already contain it, ignoring case.
            If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
            locnmDiretorio = " "
            locNmArquivo = " "
            '
            For x = Len6(txtNMArquivo.Text) To 1 Step -1
                ' The last backslash splits the text into the directory (locnmDiretorio) and the
                ' file name (locNmArquivo); with no backslash the name stays blank and the dot
                ' search below is used.
                If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                    locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivo.Text))
                    Exit For
                End If
            Next
            '
            If Trim(locNmArquivo) = "" Then
                ' Without a backslash the directory ends up empty, which the check below reports
                ' as an invalid path.
                For x = Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(x, txtNMArquivo.Text, ".", CompareMethod.Text) > 0 Then
                        locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                        locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next
            End If
            ' The bare name also gets ".txt" when it lacks it, so a length under 5 means no real
            ' name was typed.
            If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then locNmArquivo = locNmArquivo & ".txt"
            '
            If Len6(locNmArquivo) < 5 Then
                supSMsgBox("Nome do arquivo não informado.", 16)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            ElseIf Trim(locnmDiretorio) = "" Then
                supSMsgBox("O caminho informado é inválido.", 16)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If
            ' Keeps the validated bare name, which txtnmArquivo_Enter reuses to rebuild the full
            ' path the next time the field gets focus.
            locTxtNomeArq = locNmArquivo
            supVoltaCampo(sbbButtonBar)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
