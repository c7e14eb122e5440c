' Controller for a form that prints one formatted CTC document for each dismissed employee
' matching a selection. Form_Load sets today as the default reference date, and cmdSeleciona_Click
' refines the criteria in dadosSelecaoFuncionario and locDtRef. sbbButtonBar_Imprime then reads
' both to query employees. For each employee it drops per-user work tables, enables the document
' queries with a parameter string, and shows the formatting form modally. BuscaDias and
' CriaTabelaTempo count leave, absence and worked days per period into the class-level
' LocTabelaTempo.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports GPForms.frmSeleciona
Imports SULibrary.modSUFORMS
Imports SULibrary.modSUFDLIB
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Built around the ISUForm passed to New; the form's controls are reached through the public
''' WithEvents fields below.
''' </summary>
Public Class clrCTCEmissao
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria shared between calls: Form_Load sets dtAte, cmdSeleciona_Click fills it
    ''' through frmSeleciona, and sbbButtonBar_Imprime reads it to build the employee query and
    ''' hands it to the work-table and query routines.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Employees returned by the print query; opened and closed inside sbbButtonBar_Imprime and
    ''' walked one record per document.
    ''' </summary>
    Dim snpPessoa As VBLibrary.DAORecordset
    Dim locMascara As String = "" 'Variável auxiliar para a máscara da lotação
    Dim locImprimeTotal As Short 'Imprime o total do período
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Length of the lotação string built to the deeper of the totalization and page-break levels;
    ''' zero when neither level is set.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' Rows built by CriaTabelaTempo: campo1 matrícula, campo2 contract, campo3 four-digit year
    ''' (empty for 01/01/1900 history rows), campo4 days, campo5 days lost to absences, campo6 days
    ''' lost to leave, campo7 agente nocivo for history rows. Rows are only appended or updated;
    ''' nothing in this class clears the array.
    ''' </summary>
    Dim LocTabelaTempo() As typQualquer
    ''' <summary>
    ''' Together with locSqcontrato, this keys every row CriaTabelaTempo writes, and it is the
    ''' contract BuscaDias is asked about for the admission-to-rescission rows.
    ''' </summary>
    Dim LoccdMatricula As Integer 'variável para matricuula
    Dim locSqcontrato As Short 'Variável para sequencia do contrato de trabalho
    Dim LocDtAdmissao As String = ""
    Dim locdtRescisao As String = ""
    ''' <summary>
    ''' Kept in dd/mm/yyyy. It is checked by sbbButtonBar_Imprime and used by CriaTabelaTempo as the
    ''' end date when the contract has no valid rescission date.
    ''' </summary>
    Dim locDtRef As String = "" 'variável Data de referencia
    Dim LocVinculos As String = "" 'Variável para Vínculos
    ''' <summary>
    ''' Running total of the inclusive lengths of the dated history periods read by CriaTabelaTempo;
    ''' it is only ever increased.
    ''' </summary>
    Dim LocDiaAnt As Short 'Variável auxiliar para calculo dos dias do trabalho intermitente
    ''' <summary>
    ''' Zero until the first Form_Paint clears the form, then -1 so the clearing happens once.
    ''' </summary>
    Dim locsupLimpaForm As Short 'Para improir pagina amarela

    ''' <summary>
    ''' Controls of the form bound to this controller; their events reach the handlers named
    ''' control_event below.
    ''' </summary>
    Public WithEvents chkOutrosEmpregos As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtRefPeriodo As SUControls.ISUMask

    ''' <summary>
    ''' Counts three totals for one contract over PDataI–PDataF (dd/mm/yyyy). They are leave days
    ''' whose motive has the chosen flag 'N', leave days whose flag is 'S', and absence days whose
    ''' flag is 'S'. Each record is clipped to the period before its days are counted. The ByRef
    ''' outputs are assigned only after all three queries ran, so an early exit leaves them as
    ''' passed in.
    ''' </summary>
    Private Sub BuscaDias(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PDataI As String, ByVal PDataF As String, ByVal PIndicador As Short, ByRef NrDiasAfastamento As Short, ByRef nrDiasPerdeAfastamento As Short, ByRef nrDiasPerdeAusencia As Short)
        Dim locSnpAfastamento As VBLibrary.DAORecordset
        Dim locDiasAfastamento As Integer
        Dim locDiasPerdeAfastamento As Integer
        Dim locDiasFrequencia As Integer
        Dim locTextoPerdeTempoSev As String = ""
        Dim locDtIni As String = ""
        Dim locDtFim As String = ""
        Dim locCdFilial As Short
        Dim locCdEscala As Short
        ' PIndicador picks the flag column tested in all three queries: 1 InPerdeValeTransporte, 2
        ' InPerdeTempoServico, 3 InPerdeFerias, 4 InPerde13Sal, 5 InPerdeAdiantamento.
        Select Case PIndicador
            Case 1
                locTextoPerdeTempoSev = "InPerdeValeTransporte"
            Case 2
                locTextoPerdeTempoSev = "InPerdeTempoServico"
            Case 3
                locTextoPerdeTempoSev = "InPerdeFerias"
            Case 4
                locTextoPerdeTempoSev = "InPerde13Sal"
            Case 5
                locTextoPerdeTempoSev = "InPerdeAdiantamento"
        End Select
        locDtIni = ""
        locDtFim = ""
        ' Filial and work schedule are read from the employee record and passed to
        ' BuscaDiasFaltaAfast, so the day counts follow that employee's calendar.
        locCdFilial = Val(BuscaInformacaoFuncionario(CStr(PMatricula), CStr(PContrato), "cdFilial"))
        locCdEscala = Val(BuscaInformacaoFuncionario(CStr(PMatricula), CStr(PContrato), "cdEscalaTrabalho"))
        Dim locInstalacao As String
        locInstalacao = BuscaInstalacaoFeriado(CStr(PMatricula), CStr(PContrato), CStr(locCdFilial))
        ' BuscaInstalacaoFeriado answers with text of the form installation@flag; a flag of "0"
        ' resets the filial to 0 for the counts below.
        If Mid(locInstalacao, InStr(locInstalacao, "@") + 1) = "0" Then
            locCdFilial = 0
        End If
        ' Keeps only the text before the @, relying on the answer containing one; e.g. "A@0"
        ' leaves "A" here with locCdFilial 0.
        locInstalacao = Mid(locInstalacao, 1, InStr(locInstalacao, "@") - 1)
        ' First query: intervals overlapping the period whose motive flag is 'N'. The OR branches
        ' catch an interval starting inside the period or ending inside it. They also catch one
        ' still open or ending after the period, provided it started by PDataF, which includes
        ' intervals spanning the whole period. Dates go in as #mm/dd/yyyy# literals.
        glbSQL = "Select HistoricoAfastamentoIntervalo.* From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HistoricoAfastamentoIntervalo.SqContrato=" & PContrato & ")"
        glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.DtInicioIntervalo Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo is null"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo >  #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
        glbSQL = glbSQL & "   and  " & locTextoPerdeTempoSev & " = 'N')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpBD, glbPlataforma, locSnpAfastamento) Then
            Exit Sub
        End If
        While Not locSnpAfastamento.EOF
            locDtIni = locSnpAfastamento.Item("dtInicioIntervalo").Value
            ' Dates are compared as yyyy/mm/dd strings so text order matches calendar order, which
            ' dd/mm/yyyy text would not; an earlier start is clamped to PDataI.
            If Format6(locSnpAfastamento.Item("dtInicioIntervalo").Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
                locDtIni = PDataI
            End If
            ' An interval with no valid end date, or one ending after the period, is cut at
            ' PDataF.
            If Not IsDate6(locSnpAfastamento.Item("dtFimIntervalo").Value) Then
                locDtFim = PDataF
            ElseIf Format6(locSnpAfastamento.Item("dtFimIntervalo").Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
                locDtFim = PDataF
            Else
                locDtFim = locSnpAfastamento.Item("dtFimIntervalo").Value
            End If
            ' Each clipped span is counted by BuscaDiasFaltaAfast in mode 6 for this filial,
            ' schedule and installation, and the counts add up across intervals.
            locDiasAfastamento = locDiasAfastamento + BuscaDiasFaltaAfast(locDtIni, locDtFim, locCdFilial, locCdEscala, 6, locInstalacao)
            locSnpAfastamento.MoveNext()
        End While
        locSnpAfastamento.Close()
        ' Second query is the same overlap search with the flag set to 'S'; its days go to
        ' nrDiasPerdeAfastamento.
        glbSQL = "Select HistoricoAfastamentoIntervalo.* From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HistoricoAfastamentoIntervalo.SqContrato=" & PContrato & ")"
        glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.DtInicioIntervalo Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo is null"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo >  #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
        glbSQL = glbSQL & "   and  " & locTextoPerdeTempoSev & " = 'S')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpBD, glbPlataforma, locSnpAfastamento) Then
            Exit Sub
        End If
        While Not locSnpAfastamento.EOF
            locDtIni = locSnpAfastamento.Item("dtInicioIntervalo").Value
            If Format6(locSnpAfastamento.Item("dtInicioIntervalo").Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
                locDtIni = PDataI
            End If
            If Not IsDate6(locSnpAfastamento.Item("dtFimIntervalo").Value) Then
                locDtFim = PDataF
            ElseIf Format6(locSnpAfastamento.Item("dtFimIntervalo").Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
                locDtFim = PDataF
            Else
                locDtFim = locSnpAfastamento.Item("dtFimIntervalo").Value
            End If
            locDiasPerdeAfastamento = locDiasPerdeAfastamento + BuscaDiasFaltaAfast(locDtIni, locDtFim, locCdFilial, locCdEscala, 6, locInstalacao)
            locSnpAfastamento.MoveNext()
        End While
        locSnpAfastamento.Close()
        ' Third query: MovimentoFrequencia absences with a code above zero and Ausencia flag 'S'
        ' that start or end inside the period. Unlike the leave queries, it has no branch for an
        ' absence spanning the whole period.
        glbSQL = "Select MovimentoFrequencia.* From MovimentoFrequencia, Ausencia "
        glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula =" & PMatricula
        glbSQL = glbSQL & "    and MovimentoFrequencia.SqContrato =" & PContrato & ")"
        glbSQL = glbSQL & "   and ((MovimentoFrequencia.DtInicio Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (MovimentoFrequencia.DtFim Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
        glbSQL = glbSQL & "   and MovimentoFrequencia.cdAusencia > 0"
        glbSQL = glbSQL & "   and  " & locTextoPerdeTempoSev & " = 'S')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpBD, glbPlataforma, locSnpAfastamento) Then
            Exit Sub
        End If
        While Not locSnpAfastamento.EOF
            locDtIni = locSnpAfastamento.Item("dtInicio").Value
            locDtFim = locSnpAfastamento.Item("dtFim").Value
            ' locAuxiliar stays -1 when the absence lies wholly inside the period, and the stored
            ' NrDias is used as is. If either end is clipped it becomes 0, and the clipped span is
            ' recounted in mode 7. E.g. an absence from the 1st to the 10th, with a period
            ' starting on the 5th, is recounted from the 5th.
            Dim locAuxiliar As Short
            locAuxiliar = -1
            If Format6(locSnpAfastamento.Item("dtInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
                locDtIni = PDataI
                locAuxiliar = 0
            End If
            If Format6(locSnpAfastamento.Item("dtFim").Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
                locDtFim = PDataF
                locAuxiliar = 0
            End If
            If locAuxiliar Then
                locDiasFrequencia = locDiasFrequencia + locSnpAfastamento.Item("NrDias").Value
            Else
                locDiasFrequencia = locDiasFrequencia + BuscaDiasFaltaAfast(locDtIni, locDtFim, locCdFilial, locCdEscala, 7, locInstalacao)
            End If
            locSnpAfastamento.MoveNext()
        End While
        locSnpAfastamento.Close()
        ' The Integer totals are narrowed to Short for the ByRef outputs.
        NrDiasAfastamento = CShort(locDiasAfastamento)
        nrDiasPerdeAfastamento = CShort(locDiasPerdeAfastamento)
        nrDiasPerdeAusencia = CShort(locDiasFrequencia)
    End Sub
    Public Sub ImprimeFormatador()

    End Sub

    ''' <summary>
    ''' On leaving the check box its value goes through supValidaCampo; errors go to supTrataErro.
    ''' </summary>
    Public Sub chkOutrosEmpregos_Leave() 'MIGRADO

        Try

            supValidaCampo(chkOutrosEmpregos)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Button-bar events without a dedicated handler arrive here by name; only "Seleciona" is acted
    ''' on, opening the selection screen. Errors are shown as a translated critical message instead
    ''' of going to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona"

                    cmdSeleciona_Click()

            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Prints one document per dismissed employee in the current selection. It validates the date,
    ''' resolves organograma and lotação mask, and picks Funcionario or a temporary work table. Then
    ''' it queries employees and, for each one, resets work tables, enables the queries and runs the
    ''' formatting form. A work table it created is dropped at the end.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim locRegistro As New VBLibrary.VB6FixedString(96)
        Dim locMaiorNivel As Short

        ' Both blank renderings of the mask are rejected first; after that, locDtRef rather than
        ' the mask text must be a valid date, and locDtRef only changes in Form_Load and
        ' cmdSeleciona_Click.
        Try

            'Inicializa a impressão do relatório
            If mskDtRefPeriodo.Text = "__/____" Or mskDtRefPeriodo.Text = "  /    " Then
                supSMsgBox("Data inválida ", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                If Not IsDate6(locDtRef) Then
                    supSMsgBox("Data inválida ", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Zero means no organograma was chosen, so the main one is used for the mask and for
            ' the Lotacao join below.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
            End If

            locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

            ' The deeper of the totalization and page-break levels decides the lotação length;
            ' e.g. levels 2 and 3 give the length of the level-3 lotação string.
            locMaiorNivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            LocTamanhoMascara = 0
            If locMaiorNivel > 0 Then
                LocTamanhoMascara = CShort(Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locMaiorNivel)))
            End If
            Dim locNomeTabela As Object = "Funcionario"
            ' Funcionario is read directly only for a selection ending in the same month as
            ' glbDtRef with neither cedência nor função set. Otherwise a table named Work plus the
            ' six-digit Timer value is built from the selection. CShort turns the month comparison
            ' into -1 or 0 so it combines with the flags in Or.
            If CShort(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locNomeTabela = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locNomeTabela, dadosSelecaoFuncionario, False, False, False)
            End If

            glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.NmFuncionario, Pessoa.dtNascimento, Pessoa.tpSexo, "
            glbSQL += " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdAgenteNocivo, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho,"
            glbSQL += " Funcionario.dtAdmissao, Funcionario.dtRescisao "
            glbSQL += " FROM Funcionario, Pessoa, Lotacao"
            glbSQL += " Where "
            ' funSQLSelecao supplies the selection criteria; its first four characters are dropped
            ' before the text is appended after Where.
            glbSQL += Mid(funSQLSelecao(locNomeTabela, dadosSelecaoFuncionario), 5)
            ' Only employees with a rescission date are printed.
            glbSQL = glbSQL & " and Funcionario.dtrescisao is not null"
            glbSQL = glbSQL & " And (Pessoa.CdPessoa = Funcionario.CdPessoa)"
            glbSQL = glbSQL & " And (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & "  And Lotacao.cdLocal = Funcionario.cdLocal)"

            glbSQL = glbSQL & " ORDER BY Pessoa.NmFuncionario, Funcionario.cdMatricula, Funcionario.SqContrato"

            ' With a work table, the SQL is rewritten by subTabWorkFuncionarioSubstituicao to read
            ' from it instead of Funcionario.
            If locNomeTabela <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(CStr(locNomeTabela), glbSQL)
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpBD, glbPlataforma, snpPessoa) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' An empty result only shows a message; the work table is still dropped further down.
            If snpPessoa.EOF Then
                supSMsgBox("Não existem funcionários para emissão!", MsgBoxStyle.Exclamation)
            Else

                'Chama a query
                Dim locExecutaQueryMatriz As Boolean
                ' True until the informed-fields step has run once, since that step does not
                ' depend on the employee.
                locExecutaQueryMatriz = True

                ' The indicator and printing session are set up once before the loop, and
                ' nrRepeticoes tells the engine how many documents to expect.
                fd_cdIndicadorFuncional = zzzConsultaIndicadorFuncional(7, 5, 49)
                If Not supInicializaImpressaoFormatacao(7, 5, 0, "", 0, True) Then Exit Sub
                glbFormataDocumento.nrRepeticoes = snpPessoa.RecordCount
                While Not snpPessoa.EOF
                    ' The cancel flag is checked before each employee, so a cancel stops between
                    ' documents and the session is still finalized.
                    If glbRelatorioCancelado Then
                        Exit While
                    End If

                    ' The fd_ globals carry the current employee to the formatting queries;
                    ' fd_DataCalculo is the selection's dtDe.
                    fd_cdMatricula = snpPessoa.Item("cdMatricula").Value
                    fd_sqContrato = snpPessoa.Item("sqContrato").Value
                    fd_cdEscalaTrabalho = snpPessoa.Item("cdEscalaTrabalho").Value
                    fd_DataCalculo = dadosSelecaoFuncionario.dtDe

                    ' The per-user tables FDWORK35, 36, 37 and 41 are dropped before each
                    ' employee. Each result is ignored, so a table that does not exist does not
                    ' stop the run.
                    glbSQL = "Drop Table FDWORK35_" & CStr(glbCdUsuario)
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dctFechada, glbPlataforma) Then
                    End If
                    glbSQL = "Drop Table FDWORK36_" & CStr(glbCdUsuario)
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dctFechada, glbPlataforma) Then
                    End If
                    glbSQL = "Drop Table FDWORK37_" & CStr(glbCdUsuario)
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dctFechada, glbPlataforma) Then
                    End If
                    glbSQL = "Drop Table FDWORK41_" & CStr(glbCdUsuario)
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dctFechada, glbPlataforma) Then
                    End If

                    QueryHabilita(7, 5, snpPessoa.Item("cdMatricula").Value, snpPessoa.Item("sqContrato").Value, "", "", "42|CTC|" & mskDtRefPeriodo.Text & "|" & If(chkOutrosEmpregos.Value = 1, "True", "False"), False, dadosSelecaoFuncionario, False, -1)

                    'Partes da query que não dependem do funcionário
                    If supUtilizaQuery(9999) And locExecutaQueryMatriz Then
                        ' Runs only for the first employee when query 9999 is in use, showing the
                        ' INFORMADOS service; if the informed fields cannot be loaded the loop
                        ' ends.
                        If Not supCarregaCamposInformativos() Then Exit While
                        frmImpressaoFormatacaoDocumento.txtServico.Text = "INFORMADOS"
                        frmImpressaoFormatacaoDocumento.Show(1, Nothing)
                        locExecutaQueryMatriz = False
                    End If

                    'Necessário executar a query
                    frmImpressaoFormatacaoDocumento.txtServico.Text = "FORMATAÇÃO"
                    ' The formatting form is shown modally, so this employee's document is
                    ' finished before the loop moves on.
                    frmImpressaoFormatacaoDocumento.Show(1, Nothing)

                    ' Every snapshot opened during formatting is closed and the array reset, so
                    ' the next employee starts with none open; glbErro serves as the loop counter.
                    For glbErro = 1 To UBoundGlbMatrizSnapShot
                        glbMatrizSnapShot(glbErro).Close()
                    Next
                    ReDimGlbMatrizSnapShot(0)

                    snpPessoa.MoveNext()
                End While
                ' Ends the printing session after the last employee or a cancel.
                supFinalizaImpressaoFormatacao(True)
            End If

            snpPessoa.Close()

            ' Drops the temporary work table only when one was created above.
            If locNomeTabela <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(CStr(locNomeTabela))
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Clearing only unchecks chkOutrosEmpregos; the date and selection criteria are kept.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa() 'MIGRADO

        Try

            chkOutrosEmpregos.Value = 0

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the selection screen limited to the dismissed-employee choice, without the date range
    ''' or other screens, seeding dtDe from the mask. Afterwards the chosen dtDe is written back to
    ''' both the mask and locDtRef in dd/mm/yyyy, the value sbbButtonBar_Imprime validates.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

            dadosSelecaoFuncionario.dtDe = mskDtRefPeriodo.Text

            'Mostra o form de seleção
            frmSeleciona.Show(dadosSelecaoFuncionario)

            mskDtRefPeriodo.Text = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            locDtRef = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Fills LocTabelaTempo with yearly rows of days counted and days lost for
    ''' LoccdMatricula/locSqcontrato. With chkOutrosEmpregos checked, linked service-time history
    ''' periods are merged in by year first. Then each year from admission to rescission, or
    ''' locDtRef, gets its own row. Lost days come from BuscaDias with indicator 2.
    ''' </summary>
    Private Sub CriaTabelaTempo(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal Pdtadmissao As Object, ByVal PdtRescisao As Object, ByVal PFilial As Object, ByVal PEscala As Object)
        'Cria uma tabela auxuiliar para guardar os dias efetivos trabalhados pela pessoa dentro de cada período do contrato
        '---------------------------------------------------------------------------------------------------------------------------
        Dim snpAvos As VBLibrary.DAORecordset
        Dim i As Short
        Dim locNrDias As Short
        Dim locMes As Short
        Dim locMesFim As Short
        Dim locDtIni As Short
        Dim locDtFim As Short
        Dim locAno As Short
        Dim locMatricula As Integer
        Dim locContrato As Short
        Dim LocControle As Short
        Dim LocDtAuxiliar As String
        Dim LocAchouMovimentoHistorico As Short
        Dim locLastNumberReg As Short
        Dim locNrDiasAfastamento As Short
        Dim locNrDiasPerdeAfastamento As Short
        Dim locNrDiasPerdeAusencia As Short
        Dim locDataRescisao As String = ""
        'Primero procura no históorico de tempo de serviço se houve alteração Temporal
        'no Agente Nocivo ou na Funçao durante o Contrato. Ate o contrato corrente
        LocAchouMovimentoHistorico = -1
        ' Reads only the service-time history linked to this contract with inTempoServico -1,
        ' ordered by period start.
        If chkOutrosEmpregos.Value = 1 Then
            glbSQL = "Select HistoricoTempoServicoContr.cdMatricula, HistoricoTempoServicoContr.sqContrato, "
            glbSQL = glbSQL & " HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdAgenteNocivo, HistoricoTempoServico.nrDias "
            glbSQL = glbSQL & " from HistoricoTempoServico, HistoricoTempoServicoContr "
            glbSQL &= " where (HistoricoTempoServicoContr.cdMatricula =" & Val(PMatricula)
            glbSQL &= " and HistoricoTempoServicoContr.sqContrato =" & Val(PContrato) & ")"
            glbSQL = glbSQL & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
            glbSQL = glbSQL & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
            glbSQL = glbSQL & " and HistoricoTempoServico.nrSequencia = HistoricoTempoServicoContr.nrSequencia"
            glbSQL = glbSQL & " and inTempoServico =-1"
            glbSQL = glbSQL & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpBD, glbPlataforma, snpAvos) Then Exit Sub
            While Not snpAvos.EOF
                ' A history row dated 01/01/1900 is stored with an empty year, its NrDias going
                ' straight to campo4 and no lost days counted.
                If snpAvos.Item("dtDe").Value = "01/01/1900" Then
                    'REDIMENSIONA MATRIZ
                    ReDim Preserve LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1) + 1)

                    'GUARDA DADOS PASSADOS POR PARÂNETRO.
                    LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo1 = Str6(LoccdMatricula)
                    LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = Str6(locSqcontrato)
                    LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo3 = ""
                    LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo4 = snpAvos.Item("NrDias").Value
                    LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo5 = "0"
                    LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo6 = "0"
                    LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo7 = snpAvos.Item("cdAgenteNocivo").Value
                Else
                    ' Esta dentro do escopo do Ano e Mes selecionado
                    LocDiaAnt = LocDiaAnt + (VB6VariantMethods.DateDiff6("d", snpAvos.Item("dtDe").Value, snpAvos.Item("dtAte").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                    Dim locAnoD As Short
                    locAnoD = Year(snpAvos.Item("dtDe").Value)
                    ' Splits the period at year boundaries: the first year starts at dtDe and
                    ' later ones on 1 January; the last year ends at dtAte and earlier ones on 31
                    ' December. E.g. 15/11/2019–10/02/2020 gives 47 days for 2019 and 41 for 2020.
                    For locAno = locAnoD To Year(snpAvos.Item("dtAte").Value)
                        locMes = CShort(If(locAno = Year(snpAvos.Item("dtDe").Value), Month(snpAvos.Item("dtDe").Value), 1))
                        locDtIni = CShort(If(locAno = Year(snpAvos.Item("dtDe").Value), Day(snpAvos.Item("dtDe").Value), 1))
                        locMesFim = CShort(If(locAno = Year(snpAvos.Item("dtAte").Value), Month(snpAvos.Item("dtAte").Value), 12))
                        locDtFim = CShort(If(locAno = Year(snpAvos.Item("dtAte").Value), Day(snpAvos.Item("dtAte").Value), "31"))
                        locNrDias = VB6VariantMethods.DateDiff6("d", locDtIni & "/" & Format6(locMes, "00", 0, 0) & "/" & locAno, locDtFim & "/" & Format6(locMesFim, "00", 0, 0) & "/" & locAno, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        ' Lost days are looked up only when the history row names a matrícula;
                        ' otherwise BuscaDias is not called for this span.
                        If Val(snpAvos.Item("cdMatricula").Value) > 0 Then
                            locMatricula = snpAvos.Item("cdMatricula").Value
                            locContrato = snpAvos.Item("sqContrato").Value
                            BuscaDias(locMatricula, locContrato, locDtIni & "/" & Format6(locMes, "00", 0, 0) & "/" & locAno, locDtFim & "/" & Format6(locMesFim, "00", 0, 0) & "/" & locAno, 2, locNrDiasAfastamento, locNrDiasPerdeAfastamento, locNrDiasPerdeAusencia)
                        End If
                        'procura se já foi gravado naquele mês
                        LocControle = 0
                        ' A row already holding this matrícula, contract and year has the days
                        ' added to it; when none matches, a new row is appended below.
                        For i = 1 To VB6ArrayMethods.UBound6(LocTabelaTempo, 1)
                            If LocTabelaTempo(i).campo1 = Str6(LoccdMatricula) And LocTabelaTempo(i).campo2 = Str6(locSqcontrato) And LocTabelaTempo(i).campo3 = Format6(locAno, "0000", 0, 0) Then
                                LocTabelaTempo(i).campo4 = Str6(Val(LocTabelaTempo(i).campo4) + locNrDias)
                                LocTabelaTempo(i).campo5 = Str6(Val(LocTabelaTempo(i).campo5) + locNrDiasPerdeAusencia)
                                LocTabelaTempo(i).campo6 = Str6(Val(LocTabelaTempo(i).campo6) + locNrDiasPerdeAfastamento)
                                LocControle = -1
                                Exit For
                            End If
                        Next
                        If LocControle = 0 Then
                            'REDIMENSIONA MATRIZ
                            ReDim Preserve LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1) + 1)

                            'GUARDA DADOS PASSADOS POR PARÂNETRO.
                            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo1 = Str6(LoccdMatricula)
                            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = Str6(locSqcontrato)
                            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo3 = Format6(locAno, "0000", 0, 0)
                            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo4 = Str6(locNrDias)
                            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo5 = Str6(locNrDiasPerdeAusencia)
                            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo6 = Str6(locNrDiasPerdeAfastamento)
                            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo7 = snpAvos.Item("cdAgenteNocivo").Value
                        End If
                        If LocAchouMovimentoHistorico <> 0 Then
                            LocAchouMovimentoHistorico = 0
                            locLastNumberReg = VB6ArrayMethods.UBound6(LocTabelaTempo, 1)
                            LocDtAuxiliar = snpAvos.Item("dtDe").Value
                        End If
                    Next
                End If
                snpAvos.MoveNext()
            End While
            snpAvos.Close()
        End If
        '' Busca no movimetno Mensal a ultima alteração do mês
        '-----------------------------------------------------
        LocAchouMovimentoHistorico = -1
        locLastNumberReg = 0
        If IsDate6(PdtRescisao) Then
            locDataRescisao = PdtRescisao
        Else
            locDataRescisao = locDtRef
        End If
        ' One row per year from admission to the end date, which is the rescission date when valid
        ' and locDtRef otherwise.
        For locAno = Year(Pdtadmissao) To Year(locDataRescisao)
            '***REDIMENSIONA MATRIZ ********
            ReDim Preserve LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1) + 1)
            'GUARDA DADOS PASSADOS POR PARÂNETRO.
            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo1 = Str6(LoccdMatricula)
            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = Str6(locSqcontrato)
            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo3 = Format6(locAno, "0000", 0, 0)
            locMes = CShort(If(locAno = Year(Pdtadmissao), Month(Pdtadmissao), 1))
            locMesFim = CShort(If(locAno = Year(locDataRescisao), Month(locDataRescisao), 12))
            ' Days run from the 1st of the start month to the rescission date in its year, or to
            ' the last day of the end month in earlier years. E.g. admission 10/03/2018 and
            ' rescission 05/06/2019 give 306 for 2018 and 156 for 2019.
            If IsDate6(PdtRescisao) Then
                If Year(PdtRescisao) = locAno Then
                    locNrDias = VB6VariantMethods.DateDiff6("d", "01/" & Format6(locMes, "00", 0, 0) & "/" & locAno, Format6(PdtRescisao, "dd/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                ElseIf locAno = Year(locDataRescisao) Then
                    locNrDias = VB6VariantMethods.DateDiff6("d", "01/" & Format6(locMes, "00", 0, 0) & "/" & locAno, locDataRescisao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                Else
                    locNrDias = VB6VariantMethods.DateDiff6("d", "01/" & Format6(locMes, "00", 0, 0) & "/" & locAno, UltimoDiaMes(locMesFim, locAno) & "/" & Format6(locMesFim, "00", 0, 0) & "/" & locAno, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                End If
            Else
                If locAno = Year(locDataRescisao) Then
                    locNrDias = VB6VariantMethods.DateDiff6("d", "01/" & Format6(locMes, "00", 0, 0) & "/" & locAno, locDataRescisao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                Else
                    locNrDias = VB6VariantMethods.DateDiff6("d", "01/" & Format6(locMes, "00", 0, 0) & "/" & locAno, UltimoDiaMes(locMesFim, locAno) & "/" & Format6(locMesFim, "00", 0, 0) & "/" & locAno, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                End If
            End If
            ' Lost days cover the same span, ending at locDataRescisao in the final year.
            If locAno = Year(locDataRescisao) Then
                BuscaDias(LoccdMatricula, locSqcontrato, "01/" & Format6(locMes, "00", 0, 0) & "/" & locAno, locDataRescisao, 2, locNrDiasAfastamento, locNrDiasPerdeAfastamento, locNrDiasPerdeAusencia)
            Else
                BuscaDias(LoccdMatricula, locSqcontrato, "01/" & Format6(locMes, "00", 0, 0) & "/" & locAno, UltimoDiaMes(locMesFim, locAno) & "/" & Format6(locMesFim, "00", 0, 0) & "/" & locAno, 2, locNrDiasAfastamento, locNrDiasPerdeAfastamento, locNrDiasPerdeAusencia)
            End If
            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo4 = Str6(locNrDias)
            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo5 = Str6(locNrDiasPerdeAusencia)
            LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo6 = Str6(locNrDiasPerdeAfastamento)
            ' Remembers the first row appended in this loop, which is the admission year.
            If LocAchouMovimentoHistorico <> 0 Then
                LocAchouMovimentoHistorico = 0
                locLastNumberReg = VB6ArrayMethods.UBound6(LocTabelaTempo, 1)
            End If
        Next

        'subAcerta Fim----------------------------
        If locLastNumberReg > 0 Then
            ' The admission-year row was counted from the 1st of its month, so the days before
            ' admission are subtracted; for admission 10/03/2018 that is 306 − 9 = 297.
            LocTabelaTempo(locLastNumberReg).campo4 = CStr(Val(LocTabelaTempo(locLastNumberReg).campo4) - VB6VariantMethods.DateDiff6("d", "01/" & Month(Pdtadmissao) & "/" & Year(Pdtadmissao), Pdtadmissao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
        End If

    End Sub

    ''' <summary>
    ''' Returns NmUf from the first row of Filial joined to UnidadeFederacao on cdUF and cdPais; no
    ''' filial is singled out, and a failed query or empty result returns a single space.
    ''' </summary>
    Private Function EstadoEmpresa() As String
        Dim locSnpFilial As VBLibrary.DAORecordset
        EstadoEmpresa = " "
        glbSQL = "SELECT  UnidadeFederacao.NmUf from"
        glbSQL = glbSQL & " Filial, UnidadeFederacao Where "
        glbSQL = glbSQL & " Filial.cdUF = UnidadeFederacao.cdUF AND "
        glbSQL = glbSQL & " Filial.cdPais = UnidadeFederacao.cdPais"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpBD, glbPlataforma, locSnpFilial) Then
            Exit Function
        End If
        If Not locSnpFilial.EOF Then
            EstadoEmpresa = locSnpFilial.Item("nmUF").Value
        End If
        locSnpFilial.Close()
    End Function

    ''' <summary>
    ''' Applies standard form properties and sets the selection end date, the mask and locDtRef to
    ''' today, so printing works without opening the selection screen; locsupLimpaForm is reset so
    ''' the next paint clears the form.
    ''' </summary>
    Public Sub Form_Load() 'MIGRADO

        Try

            ajustaPropriedadesPadrao(CType(Me.Form, VBLibrary.VB6Form))

            dadosSelecaoFuncionario.dtAte = Now
            mskDtRefPeriodo.Text = Format6(CDate6(Now), "dd/mm/yyyy", 0, 0)
            locDtRef = Format6(Now, "dd/mm/yyyy", 0, 0)

            locsupLimpaForm = 0

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the form on the first paint after load only; later paints find locsupLimpaForm at -1
    ''' and skip it.
    ''' </summary>
    Public Sub Form_Paint() 'MIGRADO

        Try

            If Not locsupLimpaForm Then
                supLimpaForm(Me.Form)
                locsupLimpaForm = -1
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

    End Sub
    ''' <summary>
    ''' Looks up nmMunicipio by country, UF and municipality code; each argument goes through Val,
    ''' so non-numeric input becomes 0, and an empty string is returned when the query fails or no
    ''' row matches.
    ''' </summary>
    Private Function TrazMunicipio(ByVal PPais As Object, ByVal PUF As Object, ByVal PMunicipio As Object) As String
        TrazMunicipio = ""
        glbSQL = "SELECT * FROM Municipio where CdPais = " & Val(PPais) & " and CdUf = " & Val(PUF) & " and cdMunicipio = " & Val(PMunicipio)
        Dim locSnpMunicipio As VBLibrary.DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpBD, glbPlataforma, locSnpMunicipio) Then
            Exit Function
        End If
        If Not locSnpMunicipio.EOF Then
            TrazMunicipio = locSnpMunicipio.Item("nmMunicipio").Value
        End If
        locSnpMunicipio.Close()
    End Function

    ''' <summary>
    ''' Hands the controlled form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
