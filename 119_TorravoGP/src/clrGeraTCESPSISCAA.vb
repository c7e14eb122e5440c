' Builds a fixed-width text file of public exams (concursos) and the people hired through them for
' a chosen year, writing each line to file number 1. AtualizaCaminho loads or saves the output
' path in TCSPSISInstalacao. AbreArquivo must open that path before GeraConcursoPublico runs,
' because every line is written to file 1 with no further open. For each exam and job,
' GeraConcursoPublico writes one header line starting "71", followed by one "72" line per
' classified candidate. The lookup helpers supply names, PIS numbers, dates and vacancy counts,
' each one running its own query per call.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GPClassModule


Partial Public Class clrGeraTCESPSISCAA
	Inherits SUControlador
	
	Private locData As Object
	Private locNumeroArquivo As Short
	
    Private locDtCompetencia As Object
	
	Private LocTemErro As Object
	Private LocInExiste As Short
	Private snpFuncionario As DAORecordset
	Private snpBeneficiario As DAORecordset
	Private snpFicha As DAORecordset
	Private snpConjuge As DAORecordset
	Private snpDependente As DAORecordset
	Private snpInstalacao As DAORecordset
	Private snpwk As DAORecordset
	Private locRetorno As Short
	Private LocTamanhoMascara As Short
	Private locContador As Short
	Private loccancela As Short
	Private LocPcProgresso As Double
	Private LocCdContador As Short
	Private LocCdContador1 As Short
	Private LocTotalAtivo As Short
	Private LocTotalInativo As Short
	Private LocTotalPensionista As Short
	Private locVencimentos As Decimal
	
	Private locDtCompetenciaFinal As Object
	Private locTpCalculo As Short
	Private locAposentado() As String
	Private locPensionista() As String
	Private locCdVinculoInativo As Short
	Private locInProcuraInativo As Short
	Private locDtNascimentoConjuge As Object
	Private locDtNascimentoCacula As Object
	Private locNrFilhos As Short
	Private locTempo As Short
	Private locDtNascimentoBen As Object
	Private locDtInclusaoBen As Object
	Private LocDtFim As Object
	Private LocDtInicio As Object
	Private snpAtoLegal As DAORecordset
	Private snpVerbasComplemento As DAORecordset
	Private locMatriculaAnt As Short
	Private locMatricula As Double
	''' <summary>
	''' Set to True by GeraConcursoPublico as soon as at least one "71" header line is produced, so
	''' it shows whether the export wrote anything.
	''' </summary>
	Private locGerou As Boolean

	''' <summary>
	''' Holds the full output file path, which is filled from or saved to
	''' TCSPSISInstalacao.dsCaminho.
	''' </summary>
	Public WithEvents txtNMArquivoIntegracao As ISUMask
	''' <summary>
	''' Holds the competence; its numeric value is used as the year filter for inclusion and
	''' admission dates.
	''' </summary>
	Public WithEvents mskdtCompetencia As ISUMask

	''' <summary>
	''' Opens the path in the text box as file number 1 for output, which truncates any existing
	''' file; all export writes in this class target that number.
	''' </summary>
	Private Sub AbreArquivo()
		' Closing handle 1 first lets the open succeed when a previous run left the file open.
		VB6FileMethods.FileClose6(1)
        Err().Number = 0
        VB6FileMethods.FileOpen6(1, Trim(Me.txtNMArquivoIntegracao.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err().Number Then
        End If
    End Sub
	''' <summary>
	''' Any parAcao other than "leitura" saves the current path instead of reading it.
	''' </summary>
	Private Sub AtualizaCaminho(ByVal parAcao As String)

		If parAcao = "leitura" Then
            
			glbSQL = "SELECT dsCaminho"
            glbSQL = glbSQL & " FROM TCSPSISInstalacao "
			' Reads the first installation row only, and overwrites the text box only when
			' dsCaminho holds a value.
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_OPEN_SNP_SOMENTE_LEITURA, glbPlataforma, snpWork) Then
                If Not snpWork.EOF Then
                    If Not IsNullOrEmpty(snpWork("dsCaminho").Value) Then
                        Me.txtNMArquivoIntegracao.Text = snpWork("dsCaminho").Value
                    End If
                Else
                    ' With no installation row and an empty box, a default is built from the
                    ' database folder, the company code as four digits, and locTxtNomeArq; e.g.
                    ' glbPathDatabase "C:\Dados", company 7 gives "C:\Dados\0007\<name>.TXT".
                    If Me.txtNMArquivoIntegracao.Text = "" Then
                        ' The trailing-backslash test avoids a doubled separator when
                        ' glbPathDatabase already ends in one.
                        If VB6Methods.Right6(glbPathDatabase, 1) = "\" Then
                            Me.txtNMArquivoIntegracao.Text = glbPathDatabase & VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                        Else
                            Me.txtNMArquivoIntegracao.Text = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                        End If
                    End If
                End If
			End If
		Else
			
			' The UPDATE has no WHERE clause, so every installation row gets the same path;
			' supDuplicaAspas doubles embedded quotes so the path stays inside the string literal.
			glbSQL = "UPDATE TCSPSISInstalacao set dsCaminho = """ & supDuplicaAspas(Me.txtNMArquivoIntegracao.Text) & """"
			
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_OPEN_SNP_TOTAL_BLOQUEIO, glbPlataforma) Then
			End If
		End If
		
	End Sub
    Private Sub carregaTpCalculo()

    End Sub
    ''' <summary>
    ''' Key code 113 is F2; it is translated into F4 so F2 also drops down the combo list.
    ''' </summary>
    Private Sub cboTipoCalculo_KeyDown(ByVal KeyCode As Short, ByVal Shift As Short)
        Try
            If KeyCode = 113 Then
                SendKeys("{F4}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up one field of a contract by matricula and sequence, joining Funcionario to Pessoa on
    ''' cdPessoa; parCampo picks the field by exact name.
    ''' </summary>
    Public Function funBuscaCampoFuncionario(ByVal parcdMatricula As Double, ByVal parsqContrato As Short, ByVal parCampo As String) As String

        glbSQL = "Select Funcionario.cdPessoa, Funcionario.dtAdmissao, Funcionario.dtFimContrato, Pessoa.nmPessoa, Pessoa.nrPis"
		glbSQL = glbSQL & " FROM Funcionario, Pessoa"
		glbSQL = glbSQL & " WHERE"
		
		
		glbSQL = glbSQL & " cdMatricula = " & parcdMatricula
		glbSQL = glbSQL & " AND sqContrato = " & parsqContrato
		glbSQL = glbSQL & " AND Funcionario.cdPessoa = Pessoa.cdPessoa"

        Dim snpGeraTCESPSISCAA_BuscaCampoFuncionario As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_OPEN_SNP_SOMENTE_LEITURA, glbPlataforma, snpGeraTCESPSISCAA_BuscaCampoFuncionario) Then
            ' If the query cannot be created, the function returns without assigning, so the
            ' caller receives Nothing.
            Exit Function
        End If
        If Not snpGeraTCESPSISCAA_BuscaCampoFuncionario.EOF Then

            If parCampo = "nmPessoa" Then
                funBuscaCampoFuncionario = snpGeraTCESPSISCAA_BuscaCampoFuncionario("NmPessoa").Value
            ElseIf parCampo = "nrPis" Then
                funBuscaCampoFuncionario = snpGeraTCESPSISCAA_BuscaCampoFuncionario("nrPis").Value
            ElseIf parCampo = "dtAdmissao" Then
                ' A null date becomes ten spaces, the same width as a dd/mm/yyyy date, so
                ' fixed-width lines keep their alignment.
                funBuscaCampoFuncionario = "          "
                If Not IsNull(snpGeraTCESPSISCAA_BuscaCampoFuncionario("dtAdmissao").Value) Then
                    funBuscaCampoFuncionario = snpGeraTCESPSISCAA_BuscaCampoFuncionario("dtAdmissao").Value
                End If
            ElseIf parCampo = "dtFimContrato" Then
                funBuscaCampoFuncionario = "          "
                If Not IsNull(snpGeraTCESPSISCAA_BuscaCampoFuncionario("dtFimContrato").Value) Then
                    funBuscaCampoFuncionario = snpGeraTCESPSISCAA_BuscaCampoFuncionario("dtFimContrato").Value
                End If

            End If

        Else

            ' No matching contract gives an empty string; a parCampo that matches none of the four
            ' names also leaves the result unassigned.
            funBuscaCampoFuncionario = ""
        End If

        snpGeraTCESPSISCAA_BuscaCampoFuncionario.Close()

    End Function
    ''' <summary>
    ''' Runs the same contract query as funBuscaCampoFuncionario, but returns the date as a
    ''' DateTime.
    ''' </summary>
    Public Function funBuscaDatasFuncionario(ByVal parcdMatricula As Double, ByVal parsqContrato As Short, ByVal parCampo As String) As DateTime

        glbSQL = "Select Funcionario.cdPessoa, Funcionario.dtAdmissao, Funcionario.dtFimContrato, Pessoa.nmPessoa, Pessoa.nrPis"
        glbSQL = glbSQL & " FROM Funcionario, Pessoa"
        glbSQL = glbSQL & " WHERE"

        glbSQL = glbSQL & " cdMatricula = " & parcdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & parsqContrato
        glbSQL = glbSQL & " AND Funcionario.cdPessoa = Pessoa.cdPessoa"

        Dim snpGeraTCESPSISCAA_funBuscaDatasFuncionario As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_OPEN_SNP_SOMENTE_LEITURA, glbPlataforma, snpGeraTCESPSISCAA_funBuscaDatasFuncionario) Then
            Exit Function
        End If
        If Not snpGeraTCESPSISCAA_funBuscaDatasFuncionario.EOF Then

            If parCampo = "dtAdmissao" Then
                funBuscaDatasFuncionario = snpGeraTCESPSISCAA_funBuscaDatasFuncionario("dtAdmissao").Value
            ElseIf parCampo = "dtFimContrato" Then
                funBuscaDatasFuncionario = snpGeraTCESPSISCAA_funBuscaDatasFuncionario("dtFimContrato").Value

            End If

        Else

            ' Assigning Nothing to a DateTime yields DateTime.MinValue, which is what callers see
            ' when the contract is not found.
            funBuscaDatasFuncionario = Nothing
        End If

        snpGeraTCESPSISCAA_funBuscaDatasFuncionario.Close()

    End Function
    ''' <summary>
    ''' Returns the vacancy count for a job in a concurso of type 0, or 0 when the query fails or
    ''' finds no row.
    ''' </summary>
    Public Function funRetornaVagasCargoConcurso(ByVal parCargo As Short, ByVal nrConcurso As Double) As Short
        funRetornaVagasCargoConcurso = 0

        glbSQL = "Select nrVagas "
        glbSQL = glbSQL & " FROM CONC_Cargo"
        glbSQL = glbSQL & " WHERE"


        glbSQL = glbSQL & " cdNroAno = " & nrConcurso
        glbSQL = glbSQL & " AND cdCargo = " & parCargo
        glbSQL = glbSQL & " AND cdTipoConcurso = 0"

        ' Uses the shared snpWork and closes it before returning; GeraConcursoPublico relies on
        ' this because it reopens snpWork right after calling this function.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_OPEN_SNP_SOMENTE_LEITURA, glbPlataforma, snpWork) Then
            If Not snpWork.EOF Then
                funRetornaVagasCargoConcurso = snpWork("nrVagas").Value

            End If
            snpWork.Close()
        End If
    End Function
    ''' <summary>
    ''' Writes the exam section of the export, so file 1 must already be open.
    ''' </summary>
    Private Sub GeraConcursoPublico()
        Dim snpWk As DAORecordset
        Dim snpWk2 As DAORecordset
        Dim locBuscaDescricao As String
        Dim LocBuscaCampoFuncionario As Object
        Dim LocBuscaCampoFuncionario2 As Object
        Dim LocBuscaCampoFuncionario3 As Object
        Dim LocBscObs As String
        locBuscaDescricao = ""
        LocBscObs = ""


        glbSQL = "Select distinct CONC_ConcursoFuncionario.cdCargo, CONC_ConcursoFuncionario.cdNroAno, "
        glbSQL = glbSQL & " CONC_Concurso.dtHomologacao, CONC_Concurso.dtValidade, CONC_Concurso.dtProrrogacao "
        glbSQL = glbSQL & " FROM CONC_ConcursoFuncionario, CONC_Concurso, Funcionario"
        glbSQL = glbSQL & " WHERE"


        ' Val takes the leading number of the formatted competence, e.g. "2023" gives 2023; only
        ' contracts both included and admitted in that year are considered.
        glbSQL = glbSQL & " Year(Funcionario.dtInclusao) = " & Val(Me.mskdtCompetencia.FormattedText)
        glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno"
        glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdTipoConcurso = 0"
        glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.sqContrato = Funcionario.sqContrato"

        glbSQL = glbSQL & " AND Year(Funcionario.dtAdmissao) = " & Val(Me.mskdtCompetencia.FormattedText)
        glbSQL = glbSQL & " ORDER BY CONC_ConcursoFuncionario.cdCargo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_OPEN_SNP_SOMENTE_LEITURA, glbPlataforma, snpWk) Then
            Exit Sub
        End If
        ' Each distinct job and concurso pair becomes one header line; rows are ordered by job.
        Do While Not snpWk.EOF
            locGerou = True
            ' Header layout: "7" and "1", competence text, concurso number (20), homologation date
            ' (10), job description (40), vacancies (5), validity date (10), extension date (10),
            ' then two responsible names (40 each).
            LocRegistro = "7"
            LocRegistro = LocRegistro & 1
            LocRegistro = LocRegistro & Me.mskdtCompetencia.Text

            If Not IsNull(snpWk("cdNroAno").Value) Then
                ' The last four digits are split off after a slash; e.g. cdNroAno 12023 gives
                ' "1/2023", and the padding subtracts one for the inserted slash, so 20 - 5 - 1 =
                ' 14 spaces make the field exactly 20 wide.
                LocRegistro = LocRegistro & Strings.Left(snpWk("cdNroAno").Value, VB6Methods.Len6(snpWk("cdNroAno").Value) - 4) & "/" & Strings.Right(snpWk("cdNroAno").Value, 4) & Space(20 - VB6Methods.Len6(Mid(snpWk("cdNroAno").Value, 1, 20)) - 1)
            Else
                LocRegistro = LocRegistro & Space(20)

            End If
            If Not IsNull(snpWk("dtHomologacao").Value) Then
                LocRegistro = LocRegistro & VB6Methods.Format6(snpWk("dtHomologacao").Value, "dd/mm/yyyy")
            Else
                LocRegistro = LocRegistro & Space(10)

            End If


            ' Text fields are cut to their width with Mid and then right-padded with spaces, so
            ' each one has a fixed length whatever the source length.
            locBuscaDescricao = BuscaDescricao("Cargo", snpWk("cdCargo").Value, "cdCargo", "dsCargo", "")


            LocRegistro = LocRegistro & Mid(locBuscaDescricao, 1, 40) & Space(40 - Len(Mid(locBuscaDescricao, 1, 40)))
            LocRegistro = LocRegistro & VB6Methods.Format6(funRetornaVagasCargoConcurso(snpWk("cdCargo").Value, snpWk("cdNroAno").Value), "00000")
            If Not IsNull(snpWk("dtValidade").Value) Then
                LocRegistro = LocRegistro & VB6Methods.Format6(snpWk("dtValidade").Value, "dd/mm/yyyy")
            Else
                LocRegistro = LocRegistro & Space(10)

            End If
            If Not IsNull(snpWk("dtProrrogacao").Value) Then
                LocRegistro = LocRegistro & VB6Methods.Format6(snpWk("dtProrrogacao").Value, "dd/mm/yyyy")
            Else
                LocRegistro = LocRegistro & Space(10)

            End If

            ' The responsible names are read again from the installation table for every header
            ' line; with no row, both 40-character fields are left out of the line.
            glbSQL = "Select * "
            glbSQL = glbSQL & " FROM TCSPSISInstalacao"


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_OPEN_SNP_SOMENTE_LEITURA, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If Not snpWork.EOF Then

                LocRegistro = LocRegistro & Mid(snpWork("nmResponsavelInformacao").Value, 1, 40) & Space(40 - Len(Mid(snpWork("nmResponsavelInformacao").Value, 1, 40)))
                LocRegistro = LocRegistro & Mid(snpWork("nmResponsavelGeracao").Value, 1, 40) & Space(40 - Len(Mid(snpWork("nmResponsavelGeracao").Value, 1, 40)))
            End If
            snpWork.Close()

            ' TiraEnter runs on LocRegistro just before each write, for header and detail lines
            ' alike.
            Call TiraEnter()
            VB6FileMethods.FilePrintLine6(1, LocRegistro)
            ' Candidate query for the current job: it joins on inscription, job and concurso to
            ' reach the classification, keeps the same year filters, and orders by classification
            ' number.
            glbSQL = "Select CONC_ConcursoFuncionario.cdMatricula, CONC_ConcursoFuncionario.sqContrato, "
            glbSQL = glbSQL & " CONC_Concurso.dtValidade, CONC_Classificacao.nrClassificacao "
            glbSQL = glbSQL & " FROM CONC_ConcursoFuncionario, CONC_Concurso, CONC_Classificacao,  Funcionario"
            glbSQL = glbSQL & " WHERE"


            glbSQL = glbSQL & " Year(Funcionario.dtInclusao) = " & Val(Me.mskdtCompetencia.FormattedText)
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno"
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdTipoConcurso = 0"
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.sqContrato = Funcionario.sqContrato"

            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdCargo = " & snpWk("cdCargo").Value
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdCargo = CONC_Classificacao.cdCargo "
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdInscricao =  CONC_Classificacao.cdInscricao"
            glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdNroAno = CONC_Classificacao.cdNroAno"
            glbSQL = glbSQL & " AND CONC_Concurso.cdTipoConcurso = 0"

            glbSQL = glbSQL & " AND Year(Funcionario.dtAdmissao) = " & Val(Me.mskdtCompetencia.FormattedText)
            glbSQL = glbSQL & " ORDER BY CONC_Classificacao.nrClassificacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_OPEN_SNP_SOMENTE_LEITURA, glbPlataforma, snpWk2) Then
                Exit Sub
            End If

            Do While Not snpWk2.EOF

                ' Detail layout: "7" and "2", classification (5 digits), name (60), PIS (11),
                ' admission date, then observation (50).
                LocRegistro = "7"
                LocRegistro = LocRegistro & 2

                LocRegistro = LocRegistro & VB6Methods.Format6(snpWk2("nrClassificacao").Value, "00000")
                ' Each candidate triggers three separate contract queries, one for each field,
                ' through funBuscaCampoFuncionario.
                LocBuscaCampoFuncionario = funBuscaCampoFuncionario(snpWk2("cdMatricula").Value, snpWk2("Sqcontrato").Value, "nmPessoa")
                LocRegistro = LocRegistro & Mid(LocBuscaCampoFuncionario, 1, 60) & Space(60 - Len(Mid(LocBuscaCampoFuncionario, 1, 60)))

                LocBuscaCampoFuncionario2 = funBuscaCampoFuncionario(snpWk2("cdMatricula").Value, snpWk2("Sqcontrato").Value, "nrPis")
                LocRegistro = LocRegistro & Mid(LocBuscaCampoFuncionario2, 1, 11) & Space(11 - Len(Mid(LocBuscaCampoFuncionario2, 1, 11)))
                LocBuscaCampoFuncionario3 = funBuscaCampoFuncionario(snpWk2("cdMatricula").Value, snpWk2("Sqcontrato").Value, "dtAdmissao")
                ' A null admission date arrives here as ten spaces rather than a date.
                LocRegistro = LocRegistro & VB6Methods.Format6(LocBuscaCampoFuncionario3, "dd/mm/yyyy")

                ' Category 7 is passed to BuscaObservacao; an empty result is written as 50
                ' spaces.
                LocBscObs = BuscaObservacao(7, snpWk2("cdMatricula").Value, snpWk2("Sqcontrato").Value)
				
                If LocBscObs <> "" Then
                    LocRegistro = LocRegistro & Mid(LocBscObs, 1, 50) & Space(50 - Len(Mid(LocBscObs, 1, 50)))
                Else

                    LocRegistro = LocRegistro & Space(50)
                End If

                Call TiraEnter()
                VB6FileMethods.FilePrintLine6(1, LocRegistro)
                snpWk2.moveNext()

            Loop

            ' The candidate recordset is closed before moving to the next job, so each header gets
            ' a fresh query.
            snpWk2.Close()

            snpWk.moveNext()
        Loop
        snpWk.Close()

    End Sub

End Class
