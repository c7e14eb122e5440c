' Writes fixed-width text records through FilePrintLine6 on channel 1. Type 6 records list hiring
' selection processes (concurso type 1) by position, each followed by its admitted employees. Type
' 5 records list retiree complements taken from payroll entries. Both methods build SQL in the
' shared glbSQL, open recordsets through supCreateRecordset and leave the method at once if a
' query fails. Each line is assembled in the shared LocRegistro and passed through TiraEnter
' before it is written. Channel 1 and the competence fields (mskdtCompetencia, locDtCompetencia,
' locDtCompetenciaFinal) must be ready before either method runs.
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports GP.Dominio
Imports GP.DAO

Partial Public Class clrGeraTCESPSISCAA
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Writes a "61" header line for each distinct position and concurso number. After it come "62"
    ''' lines for the employees of that position who were both included and admitted in the
    ''' competence year.
    ''' </summary>
    Private Sub GeraProcessoSeletivo()

        Dim snpConcurso As VBLibrary.DAORecordset, snpFunc As VBLibrary.DAORecordset
        Dim LocDescCargo As String = ""
        Dim LocNome As Object = Nothing
        Dim LocPIS As Object = Nothing
        Dim LocAdmissao As Object = Nothing
        Dim locObservacaoCandidato As String = ""

        glbSQL = "Select distinct CONC_ConcursoFuncionario.cdCargo, CONC_ConcursoFuncionario.cdNroAno, "
        glbSQL = glbSQL & " CONC_Concurso.cdLeiDecreto, CONC_Concurso.qtDiasVigencia "
        glbSQL = glbSQL & " FROM CONC_ConcursoFuncionario, CONC_Concurso, Funcionario"
        glbSQL = glbSQL & " WHERE"
        ' FormattedText is pasted in unquoted and compared with Year(), so the mask must yield
        ' only the year, e.g. 2023.
        glbSQL = glbSQL & " Year(Funcionario.dtInclusao) = " & mskdtCompetencia.FormattedText
        glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno"
        glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdTipoConcurso = 1"
        glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.sqContrato = Funcionario.sqContrato"
        glbSQL = glbSQL & " AND Year(Funcionario.dtAdmissao) = " & mskdtCompetencia.FormattedText
        glbSQL = glbSQL & " ORDER BY CONC_ConcursoFuncionario.cdCargo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContagem, glbPlataforma, snpConcurso) Then Exit Sub
        Do While Not snpConcurso.EOF

            ' locGerou is set once any record is produced, so callers can tell that something was
            ' written.
            locGerou = True
            ' Header layout: "6", subtype 1, the competence text, position description (40),
            ' concurso number (20), law/decree (30), validity days (4), then two responsible names
            ' (40 each).
            LocRegistro = "6"
            LocRegistro = LocRegistro & 1
            LocRegistro = LocRegistro & mskdtCompetencia.Text
            LocDescCargo = BuscaDescricao("Cargo", snpConcurso("cdCargo").Value, "cdCargo", "dsCargo", "")
            ' Mid cuts the text to 40 characters and Space pads it back to exactly 40. "Professor"
            ' (9 characters) gets 31 trailing spaces.
            LocRegistro = LocRegistro & Mid(LocDescCargo, 1, 40) & Space(40 - Len6(Mid(LocDescCargo, 1, 40)))

            If Not IsNull(snpConcurso("cdNroAno").Value) Then
                ' cdNroAno ends with a 4-digit year, so "122023" becomes "12" & "/" & "2023". The
                ' extra -1 in the padding accounts for the inserted slash, giving 7 + 13 = 20
                ' characters.
                LocRegistro = LocRegistro & Left(snpConcurso("cdNroAno").Value, Len6(snpConcurso("cdNroAno").Value) - 4) & "/" & Right(snpConcurso("cdNroAno").Value, 4) & Space(20 - Len6(Mid(snpConcurso("cdNroAno").Value, 1, 20)) - 1)
            Else
                ' A null number still fills the 20-character field, so later columns stay aligned.
                LocRegistro = LocRegistro & Space(20)
            End If

            If Not IsNull(snpConcurso("cdLeiDecreto").Value) Then
                ' cdLeiDecreto holds the year first. "20230045" becomes "0045/2023", followed by
                ' 30 - 8 - 1 = 21 spaces for a 30-character field.
                LocRegistro = LocRegistro & Right(snpConcurso("cdLeiDecreto").Value, Len6(snpConcurso("cdLeiDecreto").Value) - 4) & "/" & Left(snpConcurso("cdLeiDecreto").Value, 4) & Space(30 - Len6(Mid(snpConcurso("cdLeiDecreto").Value, 1, 30)) - 1)
            Else
                LocRegistro = LocRegistro & Space(30)
            End If

            ' Days are zero-padded to four digits, so 730 is written as "0730".
            LocRegistro = LocRegistro & Format6(snpConcurso("qtDiasVigencia").Value, "0000")

            ' The settings table is read again for each header, and only its first row is used. If
            ' the table is empty, the two 80 characters of names are left out of the line.
            glbSQL = "Select * "
            glbSQL = glbSQL & " FROM TCSPSISInstalacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContagem, glbPlataforma, snpWork) Then Exit Sub
            If Not snpWork.EOF Then
                LocRegistro = LocRegistro & Mid(snpWork("nmResponsavelInformacao").Value, 1, 40) & Space(40 - Len6(Mid(snpWork("nmResponsavelInformacao").Value, 1, 40)))
                LocRegistro = LocRegistro & Mid(snpWork("nmResponsavelGeracao").Value, 1, 40) & Space(40 - Len6(Mid(snpWork("nmResponsavelGeracao").Value, 1, 40)))
            End If
            ' snpWork must be closed here because the next header reopens it.
            snpWork.Close()
            TiraEnter()
            FilePrintLine6(1, LocRegistro)


            ' glbSQL can be reused because snpConcurso is already open. This query adds the
            ' position and the concurso's own type filter to the conditions of the outer query.
            glbSQL = "Select CONC_ConcursoFuncionario.cdMatricula, CONC_ConcursoFuncionario.sqContrato, CONC_Concurso.dtValidade"
            glbSQL = glbSQL & " FROM CONC_ConcursoFuncionario, CONC_Concurso, Funcionario"
            glbSQL = glbSQL & " WHERE"
            glbSQL = glbSQL & " Year(Funcionario.dtInclusao) = " & mskdtCompetencia.FormattedText
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno"
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdTipoConcurso = 1"
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.sqContrato = Funcionario.sqContrato"
            ' cdCargo is concatenated without quotes, so the query expects a numeric code.
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdCargo = " & snpConcurso("cdCargo").Value
            glbSQL = glbSQL & " AND CONC_Concurso.cdTipoConcurso = 1"
            glbSQL = glbSQL & " AND Year(Funcionario.dtAdmissao) = " & mskdtCompetencia.FormattedText

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContagem, glbPlataforma, snpFunc) Then Exit Sub

            Do While Not snpFunc.EOF

                ' Detail layout: "6", subtype 2, name (60), PIS (11), admission date (10),
                ' concurso validity (10, or blanks when null), observation (50).
                LocRegistro = "6"
                LocRegistro = LocRegistro & 2
                ' Name, PIS and admission date come from three separate lookups keyed by matricula
                ' and contract, not from the query itself.
                LocNome = funBuscaCampoFuncionario(snpFunc("cdMatricula").Value, snpFunc("Sqcontrato").Value, "nmPessoa")
                LocRegistro = LocRegistro & Mid(LocNome, 1, 60) & Space(60 - Len6(Mid(LocNome, 1, 60)))
                LocPIS = funBuscaCampoFuncionario(snpFunc("cdMatricula").Value, snpFunc("Sqcontrato").Value, "nrPis")
                LocRegistro = LocRegistro & Mid(LocPIS, 1, 11) & Space(11 - Len6(Mid(LocPIS, 1, 11)))
                LocAdmissao = funBuscaCampoFuncionario(snpFunc("cdMatricula").Value, snpFunc("Sqcontrato").Value, "dtAdmissao")
                LocRegistro = LocRegistro & Format6(LocAdmissao, "dd/mm/yyyy")
                If Not IsNull(snpFunc("dtValidade").Value) Then
                    LocRegistro = LocRegistro & Format6(snpFunc("dtValidade").Value, "dd/mm/yyyy")
                Else
                    LocRegistro = LocRegistro & Space(10)
                End If

                ' The first argument to BuscaObservacao matches the record type being written: 6
                ' here and 5 in the retiree method.
                locObservacaoCandidato = BuscaObservacao(6, snpFunc("cdMatricula").Value, snpFunc("Sqcontrato").Value)

                If locObservacaoCandidato <> "" Then
                    LocRegistro = LocRegistro & Mid(locObservacaoCandidato, 1, 50) & Space(50 - Len6(Mid(locObservacaoCandidato, 1, 50)))
                Else
                    LocRegistro = LocRegistro & Space(50)
                End If

                TiraEnter()
                FilePrintLine6(1, LocRegistro)

                ' The inner loop is finished and closed before the outer recordset advances, so
                ' every detail line follows its own header.
                snpFunc.MoveNext()

            Loop
            snpFunc.Close()
            snpConcurso.MoveNext()
        Loop
        snpConcurso.Close()

    End Sub

    ''' <summary>
    ''' Writes one "52" line per matricula and contract that has payroll entries between
    ''' locDtCompetencia and locDtCompetenciaFinal. Only entries whose verb appears in TCSPSISVERBAS
    ''' with type 1 are counted.
    ''' </summary>
    Private Sub subGeraComplementoAposentados()

        Dim locObservacao As String = ""

        glbSQL = "SELECT FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.vlMensal, Funcionario.cdPessoa, Funcionario.dtAdmissao,Pessoa.cdPessoa, Pessoa.NmFuncionario, Pessoa.nrPIS "
        glbSQL = glbSQL & " FROM FichaFinanceira, Funcionario, Pessoa "
        ' Dates are written as #MM/DD/YYYY# literals, the Access/Jet SQL date syntax, whatever the
        ' display format of the report.
        glbSQL = glbSQL & " where (FichaFinanceira.DtCompetencia Between #" & Format6(locDtCompetencia, "MM/DD/YYYY") & "# and #" & Format6(locDtCompetenciaFinal, "MM/DD/YYYY") & "#)"
        glbSQL = glbSQL & " AND FichaFinanceira.cdVerba in (SELECT CDVERBA FROM TCSPSISVERBAS WHERE CDTIPO = 1)"
        glbSQL = glbSQL & " AND FichaFinanceira.cdMatricula =  Funcionario.cdMatricula  "
        glbSQL = glbSQL & " AND FichaFinanceira.sqContrato = Funcionario.sqContrato"
        glbSQL = glbSQL & " AND Funcionario.cdPessoa = Pessoa.cdPessoa"
        ' Sorting by matricula and contract puts each contract's payroll rows next to each other.
        ' The locMatriculaAnt comparison below relies on this so that each run of rows produces a
        ' single line.
        glbSQL = glbSQL & " ORDER BY FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContagem, glbPlataforma, snpVerbasComplemento) Then Exit Sub
        Do While Not snpVerbasComplemento.EOF
            ' The key joins matricula and contract into one string. locMatriculaAnt is a shared
            ' field and is only updated after a line is written.
            locMatricula = snpVerbasComplemento("cdMatricula").Value & snpVerbasComplemento("Sqcontrato").Value
            If locMatricula <> locMatriculaAnt Then
                LocRegistro = "5"
                LocRegistro = LocRegistro & "2"
                ' The name is truncated or padded to 60 characters and then uppercased.
                LocRegistro = LocRegistro & UCase(Mid(snpVerbasComplemento("nmFuncionario").Value, 1, 60) & Space(60 - Len6(Mid(snpVerbasComplemento("nmFuncionario").Value, 1, 60))))
                ' PIS is zero-padded to 11 digits.
                LocRegistro = LocRegistro & Format6(snpVerbasComplemento("nrPis").Value, "00000000000")
                LocRegistro = LocRegistro & Format6(snpVerbasComplemento("dtAdmissao").Value, "DD/MM/YYYY")

                glbSQL = "Select MovimentoAtoLegal.cdFundamentacaoLegal, MovimentoAtoLegal.dtInicioValidade,"
                glbSQL = glbSQL & " MovimentoAtoLegal.dtAnoDocumentoLegal, MovimentoAtoLegal.NrDocumentoLegal,  "
                glbSQL = glbSQL & " documentolegal.nrProtocolo "
                glbSQL = glbSQL & " FROM MovimentoAtoLegal, documentoLegal"
                glbSQL = glbSQL & " WHERE"
                glbSQL = glbSQL & " MovimentoAtoLegal.cdMatricula = " & snpVerbasComplemento("cdMatricula").Value
                glbSQL = glbSQL & " AND MovimentoAtoLegal.sqContrato = " & snpVerbasComplemento("Sqcontrato").Value
                glbSQL = glbSQL & " AND MovimentoAtoLegal.dtAnoDocumentoLegal = documentoLegal.dtAnoDocumentoLegal"
                glbSQL = glbSQL & " AND MovimentoAtoLegal.nrDocumentoLegal = documentoLegal.nrDocumentoLegal"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContagem, glbPlataforma, snpAtoLegal) Then Exit Sub

                ' Only the first legal act found for the contract is used. Either branch writes
                ' the "A" marker followed by a 60 + 30 + 9 character block, so the line length
                ' stays the same.
                If Not snpAtoLegal.EOF Then
                    LocRegistro = LocRegistro & "A"
                    locDescricaoAto = BuscaDescricao("FundamentacaoLegal", snpAtoLegal("cdFundamentacaoLegal").Value, "cdFundamentacaoLegal", "dsFundamentacaoLegal", "")
                    LocRegistro = LocRegistro & Mid(locDescricaoAto, 1, 60) & Space(60 - Len6(Mid(locDescricaoAto, 1, 60)))
                    ' Document number 45 of 2023 becomes "0045/2023" plus 21 spaces, which fills
                    ' the same 30 characters as the blank branch.
                    LocRegistro = LocRegistro & Format6(snpAtoLegal("NrDocumentoLegal").Value, "0000") & "/" & snpAtoLegal("DtAnoDocumentoLegal").Value & Space(21)
                    ' A protocol of 1234 is written as "000001234". When no act is found, nine
                    ' zeros are written instead.
                    LocRegistro = LocRegistro & Format6(snpAtoLegal("nrProtocolo").Value, "000000000")
                Else
                    LocRegistro = LocRegistro & "A"
                    LocRegistro = LocRegistro & Space(60)
                    LocRegistro = LocRegistro & Space(30)
                    LocRegistro = LocRegistro & "000000000"
                End If

                locObservacao = BuscaObservacao(5, snpVerbasComplemento("cdMatricula").Value, snpVerbasComplemento("Sqcontrato").Value)
                If locObservacao <> "" Then
                    LocRegistro = LocRegistro & Mid(locObservacao, 1, 50) & Space(50 - Len6(Mid(locObservacao, 1, 50)))
                Else
                    LocRegistro = LocRegistro & Space(50)
                End If

                ' The act recordset is closed before the next contract reopens it.
                snpAtoLegal.Close()
                TiraEnter()
                FilePrintLine6(1, LocRegistro)
                ' The key is recorded only after the line is written, so later payroll rows of the
                ' same contract are skipped.
                locMatriculaAnt = snpVerbasComplemento("cdMatricula").Value & snpVerbasComplemento("Sqcontrato").Value
            End If

            snpVerbasComplemento.MoveNext()

        Loop

        snpVerbasComplemento.Close()

    End Sub
End Class
