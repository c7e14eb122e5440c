' Form state and helper routines that create text output files for a competence month and look up
' per-employee data from the company database. Apart from AbreArquivo, which returns a file
' number, the helpers return nothing and write their results into form fields. Each helper clears
' its fields before querying, so a lookup that finds no row leaves defaults rather than the
' previous employee's values. All queries are built in the shared glbSQL and opened read-only
' through supCreateRecordset. locNmDiretorio and locCdSiafi must be set before AbreArquivo, and
' locDtCompetencia and mskdtCompetencia before BuscaAfastamento.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VB = Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSiprevGera
	Inherits frmBase

#Region "Variaveis do Form" 
	Private dadosSelecaoFuncionario As Seleciona
    Private snpBeneficiario As VBLibrary.DAORecordset
    Private snpWork As VBLibrary.DAORecordset
    Private snpWork2 As VBLibrary.DAORecordset
    Private snpEndereco As VBLibrary.DAORecordset

	Dim locNivelCabecalho As Short
	Dim locTabelaWork As String
	Dim locNroArquivo As Short
	Dim locNroArquivo2 As Short
	Dim locData As Object
	Dim locNumeroArquivo As Short
	Dim locNomeArquivo As String
	Dim locRegistro As String
	''' <summary>
	''' Start of the competence month; BuscaAfastamento uses it as the lower bound of its date
	''' ranges.
	''' </summary>
	Dim locDtCompetencia As Object
	Dim locNmDiretorio As String
	Dim locNmArquivo As String
	Dim LocTemErro As Object
	Dim LocInExiste As Short
    Dim snpWk As VBLibrary.DAORecordset
	Dim locNome As String
	Dim locRetorno As Short
	Dim LocMascara As String
	Dim LocTamanhoMascara As Short
	Dim locContador As Short
	Dim LocStringNova As String
	Dim locCancela As Short
	Dim LocNomeTabela As String
	Dim locString As String
	Dim LocTotalReg As Short
	Dim LocDtFim As Object
	Dim LocDtInicio As Object
	''' <summary>
	''' The code's last five zero-padded digits become the prefix of every output file name.
	''' </summary>
	Dim locCdSiafi As Double
	Dim locCdPoder As Short
	Dim locCdRegime As Short
	Dim locCdPlano As String
	Dim locNomePlano As String
	Dim locDataInicioPlano As String
	Dim locSqEnvio As Short
	Dim LocInQuebra As Short
    Dim locArquivo As VBLibrary.VB6FixedString
	Dim locTxtNomeArq As String
	Dim locSelecionou As Short
	Dim LocNivel As Short
	Dim locSqlFicha As String
	Dim x As Short

	Dim Array9() As typQualquer
	Dim Array10() As typQualquer
	Dim Array11() As typQualquer
	Dim Array12() As typQualquer
	Dim Array13() As typQualquer
	Dim Array14() As typQualquer
	Dim Array15() As typQualquer
	Dim Array16() As typQualquer

	Dim locvalor9 As Double
	Dim locvalor10 As Double
	Dim locvalor11 As Double
	Dim locvalor12 As Double
	Dim locvalor13 As Double
	Dim locvalor14 As Double
	Dim locvalor15 As Double
	Dim locvalor16 As Double
	Dim locCPFBeneficiario As Double
	Dim locdtInicioRegistro As Object
	Dim loccdMotivoInicio As Short
	Dim locdtInicioMotivo As Object
	Dim loccdMotivoFinal As Short
	Dim locdtFinalMotivo As Object
	Dim LocNaoTransita13Folha As Object
	Dim locGrau As Short
	Dim loccdAfastamento As Short
	Dim locDtIncioAfastamento As Object
	Dim locDtFimAfastamento As Object
	Dim LocpessoaAnt As Double
	Dim LocTotalDias As Integer
	Dim locDtRef As String
	Dim LocDrive As String

	''' <summary>
	''' Returns an open output file number, or -1 if the file could not be created. The name is the
	''' directory, a backslash if one is missing, the last five digits of the six-digit padded
	''' locCdSiafi, and the first three characters of PArquivo. For example, 12345 and "BENEF" give
	''' "12345BEN.txt".
	''' </summary>
	Private Function AbreArquivo(ByVal PArquivo As Object) As Short

		Dim lNroArquivo As Short

		AbreArquivo = -1

		' Errors are not raised; Err is checked only after the open, so a failed create shows a
		' message and leaves the result at -1.
		On Error Resume Next

		lNroArquivo = FreeFile6(0)

		locNmArquivo = locNmDiretorio & IIf(VB.Right(locNmDiretorio, 1) = "\", "", "\") & Mid(Format6(locCdSiafi, "000000", 0, 0), 2) & Mid(CStr(PArquivo), 1, 3) & ".txt"

		' Any existing file of the same name is deleted, so each run starts with an empty file.
		If Dir6(locNmArquivo, FileAttribute.Normal) <> "" Then
			Kill(locNmArquivo)
		End If

		FileOpen6(lNroArquivo, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
			Call supSMsgBox("Erro na Criação do Arquivo " & locNmArquivo, MsgBoxStyle.Exclamation)
			Exit Function
		End If

		AbreArquivo = lNroArquivo

	End Function

	''' <summary>
	''' Sets loccdAfastamento and the leave start and end dates from the first leave row for this
	''' registration and contract that overlaps the competence month. If no row matches, the code
	''' stays 0 and the dates stay null.
	''' </summary>
	Private Sub BuscaAfastamento(ByVal PMatricula As Object, ByVal PContrato As Object)

        Dim snp As VBLibrary.DAORecordset

		loccdAfastamento = 0
		locDtIncioAfastamento = Null6
		locDtFimAfastamento = Null6

		glbSQL = "Select * from HistoricoAfastamento where cdMatricula = " & PMatricula
		glbSQL = glbSQL & " and sqcontrato = " & PContrato

		' The month end is derived by taking the first of the competence month, adding one month
		' and subtracting one day. For a February competence this gives the 28th or 29th. Dates
		' are written mm/dd/yyyy inside # delimiters.
		glbSQL = glbSQL & " AND ((HistoricoAfastamento.DtInicioAfastamento Between #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"

		glbSQL = glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento Between #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(mskdtCompetencia.Text, "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"
		' The added conditions cover leave with no end date that began by the month end, and leave
		' that ends after the month end but began by it.
		glbSQL = glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento is null"
        glbSQL = glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(Format6(Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "00/0000", 0, 0), "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " OR (HistoricoAfastamento.DtFimAfastamento >  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(Format6(Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "00/0000", 0, 0), "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(Format6(Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "00/0000", 0, 0), "00/0000", 0, 0))), "mm/dd/yyyy", 0, 0) & "#))"

		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSomenteLeitura, glbPlataforma, snp) = True Then
			If Not snp.EOF Then
				loccdAfastamento = snp("cdMotivoAfastamento").Value
                locDtIncioAfastamento = snp("dtInicioAfastamento").Value
                locDtFimAfastamento = snp("dtFimAfastamento").Value

				snp.Close()

				' The internal leave code is translated to its Siprev code. If there is no mapping
				' row, the internal code is kept.
				glbSQL = "Select cdAfastamentoSiprev from SiprevMotivoAfastamento where cdAfastamento = " & loccdAfastamento

				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSomenteLeitura, glbPlataforma, snp) = True Then
					If Not snp.EOF Then
						loccdAfastamento = snp("cdAfastamentoSiprev").Value
					End If
					snp.Close()
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' Identifies the beneficiary only by exact birth date and trimmed name, with double quotes
	''' doubled for the SQL literal. On a match, the CPF is taken and the admission date becomes the
	''' registration start. Otherwise the CPF is 0 and the start is null.
	''' </summary>
	Private Sub BuscaBeneficiario(ByVal Pdtadmissao As Object, ByVal pdtnascimento As Object, ByVal Pnome As Object)

        Dim snp As VBLibrary.DAORecordset

		locCPFBeneficiario = 0
		locdtInicioRegistro = Null6

		glbSQL = "Select nrCPF from Pessoa "
		glbSQL = glbSQL & " where DtNascimento = #" & Format6(pdtnascimento, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and nmPessoa = """ & supDuplicaAspas(Trim(Pnome)) & """"

		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSomenteLeitura, glbPlataforma, snp) = True Then
			If Not snp.EOF Then
				locCPFBeneficiario = snp("nrCPF").Value
				locdtInicioRegistro = Pdtadmissao
			End If
			snp.Close()
		End If

	End Sub

	''' <summary>
	''' Reads the Siprev start and end motives for one dependent, keyed by registration, contract
	''' and dependent code.
	''' </summary>
	Private Sub BuscaDependenteSiprev(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal pcddependente As Object)

        Dim snp As VBLibrary.DAORecordset

		' Defaults before the lookup: start motive 99, end motive 0, and null dates.
		loccdMotivoInicio = 99
		loccdMotivoFinal = 0
		locdtInicioMotivo = Null6
		locdtFinalMotivo = Null6

		glbSQL = "Select cdMotivoInicio, cdMotivoFinal, DtInicio, DtFinal from SiprevDependente "
		glbSQL = glbSQL & " where cdmatricula = " & PMatricula
		glbSQL = glbSQL & "   and sqContrato = " & PContrato
		glbSQL = glbSQL & "   and CdDependente = " & pcddependente

		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSomenteLeitura, glbPlataforma, snp) = True Then
			If Not snp.EOF Then
			End If
			snp.Close()
		End If

	End Sub
#End Region

    Private components As System.ComponentModel.IContainer
    Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public Label7 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblComum As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
End Class
