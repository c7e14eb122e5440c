' Prints one of two fixed-width reports for the competence month typed in mskDtCompetencia. The
' first lists imported employees with hours per class against a limit and any excess; the second
' lists history rows that were not imported, with a message for each lookup that failed. Every
' step calls a clsEDURelatorio method and then opens a recordset from glbSQL, so each such pair
' must stay in that order. Form_Load must create the helper before any button handler runs.
' Printing follows supInicializaRelatorio, supMontaLinha, supImprimeLinha and supFinalizaRelatorio
' in that sequence.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class frmEDURelatorio
	Inherits frmBase
	
	''' <summary>
	''' Created in Form_Load and used by both reports; each of its sub calls is followed by a
	''' supCreateRecordset on glbSQL.
	''' </summary>
	Dim glfEDURelatorio As clsEDURelatorio
	
	''' <summary>
	''' Walks the competence history rows and, for each one, runs up to six lookups: person, cargo
	''' parameter, cargo, matrícula, verba parameter and verba. It writes a message at column 70
	''' whenever a lookup returns no rows.
	''' </summary>
	Private Sub subRelNaoImportados()
		
		Dim rstTemp As DAORecordset
        ' Reused for every lookup inside the loop; each supCreateRecordset replaces the previous
        ' result, so fields of the person row must be read before the cargo queries run.
        Dim rstFuncionario As DAORecordset
		
		Dim strLinhaImpressao As String
        Dim strAux As String

        ' A 132-column buffer into which supMontaLinha places fields at fixed columns; the 50-wide
        ' name starting at column 18 stops before the messages at column 70.
        strLinhaImpressao = Space(132)

        strAux = ""
		
		' Month and year come from the typed date, while the report heading below shows glbDtRef
		' instead.
		Call glfEDURelatorio.subHistoricoMovimento(Str6(Month(CDate(mskDtCompetencia.FormattedText))), Str6(Year(CDate(mskDtCompetencia.FormattedText))))
		
		If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstTemp) Then Exit Sub
		
		If rstTemp.EOF Then
			Call supSMsgBox("Não há dados a gerar para esta competência.", vbExclamation)
			Exit Sub
		End If
		
		If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relatório por competência de funcionários não importados@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@@>", Nothing) Then
			Exit Sub
		End If
		
		Call supMontaLinha(strLinhaImpressao, "Matrícula/Sq     Nome                                                Mensagem", 120, "E", 1)
        Call supImprimeLinha(strLinhaImpressao, "")
        Call supImprimeLinha(strLinhaImpressao, "")
		
		' Inside the loop a line is printed only after a message is set at column 70, so a row
		' that passes every lookup adds nothing to the report.
		While Not (rstTemp.EOF)
			
			Call glfEDURelatorio.subFuncionarioPessoa(Str6(rstTemp("cd_matricula").Value), Str6(rstTemp("sq_contrato").Value))

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstFuncionario) Then Exit Sub

            ' With no person row, the matrícula and sequence are taken from the history row,
            ' because rstFuncionario has no fields to show.
            If rstFuncionario.RecordCount = 0 Then

                Call supMontaLinha(strLinhaImpressao, Trim(Str6(rstTemp("cd_matricula").Value)) & "/" & Trim(Str6(rstTemp("sq_contrato").Value)), 16, "E", 3)
                Call supMontaLinha(strLinhaImpressao, "Funcionário não encontrado", 50, "E", 18)

            Else

                Call supMontaLinha(strLinhaImpressao, Trim(Str6(rstFuncionario("cdMatricula").Value)) & "/" & Trim(Str6(rstFuncionario("SqContrato").Value)), 16, "E", 3)
                Call supMontaLinha(strLinhaImpressao, rstFuncionario("NmPessoa").Value, 50, "E", 18)

                ' A null dtRescisao means no termination date is recorded; only a set date adds a
                ' line.
                If Not IsNull(rstFuncionario("dtRescisao").Value) Then
                    Call supMontaLinha(strLinhaImpressao, "Contrato rescindido em " & Str6(rstFuncionario("dtRescisao").Value), 33, "E", 70)
                    Call supImprimeLinha(strLinhaImpressao, "")
                End If

                ' The cargo code is kept in strAux before rstFuncionario is reopened, since the
                ' next query discards the person row.
                strAux = Trim(Str6(rstFuncionario("cdCargo").Value))

                Call glfEDURelatorio.subGpEduCargos(strAux)
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstFuncionario) Then Exit Sub

                If rstFuncionario.RecordCount = 0 Then

                    Call supMontaLinha(strLinhaImpressao, "Cargo " & strAux & " - Nome do cargo não parametrizado", 50, "E", 70)
                    Call supImprimeLinha(strLinhaImpressao, "")

                End If

                ' The parameter check and the registration check are separate, so one cargo can
                ' yield two message lines.
                Call glfEDURelatorio.subCargo(strAux)
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstFuncionario) Then Exit Sub

                If rstFuncionario.RecordCount = 0 Then

                    Call supMontaLinha(strLinhaImpressao, "Cargo " & strAux & " - Cargo não cadastrado", 50, "E", 70)
                    Call supImprimeLinha(strLinhaImpressao, "")

                End If

            End If

            ' These matrícula and verba checks run whether or not the person was found.
            Call glfEDURelatorio.subFuncionario(Str6(rstTemp("cd_matricula").Value), Str6(rstTemp("sq_contrato").Value))
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstFuncionario) Then Exit Sub

            If rstFuncionario.RecordCount = 0 Then

                Call supMontaLinha(strLinhaImpressao, "Matrícula inválida", 50, "E", 70)
                Call supImprimeLinha(strLinhaImpressao, "")

            End If

            Call glfEDURelatorio.subGpEduVerbas(Str6(rstTemp("cd_verba").Value))
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstFuncionario) Then Exit Sub

            If rstFuncionario.RecordCount = 0 Then

                Call supMontaLinha(strLinhaImpressao, "Verba " & Str6(rstTemp("cd_verba").Value) & " - Nome da verba não parametrizada", 50, "E", 70)
                Call supImprimeLinha(strLinhaImpressao, "")

            End If

            Call glfEDURelatorio.subVerba(Str6(rstTemp("cd_verba").Value))
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstFuncionario) Then Exit Sub

            If rstFuncionario.RecordCount = 0 Then

                Call supMontaLinha(strLinhaImpressao, "Verba " & Str6(rstTemp("cd_verba").Value) & " - Verba não cadastrada", 50, "E", 70)
                Call supImprimeLinha(strLinhaImpressao, "")

            End If

			rstTemp.MoveNext()
			
		End While
		
		Call supFinalizaRelatorio(Nothing)
		
		'Fecha o recordset
		rstTemp.Close()
		
	End Sub
	
	Private Sub Form_Load()
		
		Try

            glfEDURelatorio = New clsEDURelatorio
		
			Call ajustaPropriedadesPadrao(Me)

		Catch ex As Exception
		
			Call supTrataErro(Err, Nothing)

		End Try
		
	End Sub
	
	''' <summary>
	''' An empty field is allowed on leaving it; only a filled but invalid date sends focus back.
	''' </summary>
	Private Sub mskDtCompetencia_Leave() Handles mskDtCompetencia.Leave
		
		Try
		
			If Not supCampoPreenchido(mskDtCompetencia) Then Exit Sub
		
			If Not ValidaData_Suplementar(mskDtCompetencia, "", True) Then
				Call supVoltaCampo(mskDtCompetencia)
			End If
		
		Catch ex As Exception
		
			Call supTrataErro(Err, Nothing)

		End Try
		
	End Sub
	
	''' <summary>
	''' The imported report is printed here directly. Otherwise the not-imported report is delegated
	''' to subRelNaoImportados, which does its own empty check and heading.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		
		Dim rstTemp As DAORecordset
		Dim strLinhaImpressao As String
		
		strLinhaImpressao = ""
		
		Try
		
			' Without a date the CDate calls below have nothing to convert, so focus goes back to
			' the field first.
			If Not supCampoPreenchido(mskDtCompetencia) Then
				Call supVoltaCampo(mskDtCompetencia)
				Exit Sub
			End If
			strLinhaImpressao = Space(132)
			If optImportados.Value Then
				Call glfEDURelatorio.subSQLImportados(Str6(Month(CDate(mskDtCompetencia.FormattedText))), Str6(Year(CDate(mskDtCompetencia.FormattedText))))
				If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstTemp) Then Exit Sub
				If rstTemp.EOF Then
					Call supSMsgBox("Não há dados a gerar para esta competência.", vbExclamation)
					Exit Sub
				End If
				If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relatório por competência de funcionários importados@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@@>", Nothing) Then
					Exit Sub
				End If
	            Call supMontaLinha(strLinhaImpressao, "Matrícula/Seq    Nome                                                Hora/Aula    Limite   Excedente", 120, "E", 1)
				Call supImprimeLinha(strLinhaImpressao, "")
				Call supImprimeLinha(strLinhaImpressao, "")
				While Not (rstTemp.EOF)
					Call supMontaLinha(strLinhaImpressao, rstTemp("MatriculaSq").Value, 16, "E", 3)
					Call supMontaLinha(strLinhaImpressao, rstTemp("nome").Value, 50, "E", 18)
					' Hours, limit and excess are right-aligned in 3-wide fields at columns 76, 86
					' and 98, under their header labels.
					Call supMontaLinha(strLinhaImpressao, rstTemp("HoraAula").Value, 3, "D", 76)
					Call supMontaLinha(strLinhaImpressao, rstTemp("Limite").Value, 3, "D", 86)
					Call supMontaLinha(strLinhaImpressao, rstTemp("excedente").Value, 3, "D", 98)
					' A non-empty excess passes the <N> tag to supImprimeLinha, so rows over the
					' limit are printed differently from the rest.
					If rstTemp("excedente").Value <> "" Then
	                    Call supImprimeLinha(strLinhaImpressao, "<N>")
					Else
						Call supImprimeLinha(strLinhaImpressao, "")
					End If
					rstTemp.MoveNext()
				End While
				Call supFinalizaRelatorio(Nothing)
				rstTemp.Close()
			Else
				Call subRelNaoImportados()
			End If
		
		Catch ex As Exception
		
			Call supTrataErro(Err, Nothing)

		End Try
		
	End Sub
	
	''' <summary>
	''' Restores the defaults: no date, with the imported report selected; both options are set
	''' explicitly so the pair stays exclusive.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		
		Try
		
			mskDtCompetencia.Text = ""
			optNaoImportados.Value = False
			optImportados.Value = True
		
		Catch ex As Exception
		
			Call supTrataErro(Err, Nothing)

		End Try
		
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	
End Class
