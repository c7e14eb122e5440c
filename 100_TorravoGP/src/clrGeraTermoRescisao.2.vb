' Prints the termination terms selected by the ChkTermoRescisao, ChkTermoQuitacao and ChkTermoHomo
' checkboxes for employees chosen through frmSeleciona. The criteria in dadosSelecaoFuncionario go
' to subMontaListaFuncionarios. It copies each employee contract with a matching HistoricoRescisao
' row into a temporary table for this run and binds that table to trgDataControl.
' sbbButtonBar_Imprime then joins employee, person, branch and lotação data against that table and
' checks FICHAFINANCEIRA for a calculated rescission before calling ImpressaoNormal. Printing
' depends on form-level state that the list builder sets first: locNomeTabela, locTabelaWork,
' locTpCalculo and locdtFichaRescisao.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary
Partial Public Class clrGeraTermoRescisao
    Inherits SUControlador
	
	''' <summary>
	''' When its text is "Rescisão", locTpCalculo becomes 1 and the list filters on payment date;
	''' any other text gives 2 and filters on emission or term date.
	''' </summary>
	Public WithEvents CboTipoCalculo As ISUComboBox
	''' <summary>
	''' Its Visible flag decides whether printing joins the temporary table or builds an OR list
	''' from the locEmissao array.
	''' </summary>
	Public WithEvents trgDataControl As ISUGrid
	''' <summary>
	''' Hidden while the list grid is shown; its Rows count is taken from UBound(locEmissao).
	''' </summary>
	Public WithEvents trgmatricula As ISUGrid
	
	Public Sub chkUtilizarStimulsoft_Click()
		'---------------------------------------------------------------------------------------
		' Procedure : chkUtilizarStimulsoft_Click
		' DataTime  : 23/01/2019
		'---------------------------------------------------------------------------------------
		'
		Try
			' locUtilizaPadrao is the inverse of the Stimulsoft checkbox. Ticking that checkbox
			' unchecks print-all and disables the copy-count fields; unticking it re-enables them.
			Dim locUtilizaPadrao As Boolean

			If chkUtilizarStimulsoft.Value = 1 Then
				locUtilizaPadrao = False
				chkImprimeTudo.Value = 0
			Else
				locUtilizaPadrao = True
			End If
			
			' Only the fields of term types that are ticked are toggled; an unticked type keeps
			' its current enabled state.
			If ChkTermoRescisao.Value = 1 Then
				mskNrViasTRCT.Enabled = locUtilizaPadrao
				chkImprimeTudo.Enabled = locUtilizaPadrao
			End If
			
			If ChkTermoQuitacao.Value = 1 Then
				mskNrViasQuitacao.Enabled = locUtilizaPadrao
			End If
			
			If ChkTermoHomo.Value = 1 Then
				mskNrViasHomo.Enabled = locUtilizaPadrao
			End If

			'---------------------------------------------------------------------------------------
		Catch ex As Exception
			
			' Err is captured into an ErrObject and passed to the shared handler supTrataErro; the
			' other handlers below use the same pattern.
			Dim objErr As ErrObject
			objErr = Err
			supTrataErro(objErr, Nothing)
			
		End Try
		
	End Sub
	
	
	Public Sub mskNrViasHomo_Enter()
		'-------------------------------------------------------------------------------
		' Procedure : mskNrViasHomo_Enter
		' DataTime  : 08/01/2007 16:31
		'-------------------------------------------------------------------------------
		'
		Try
			
			'-------------------------------------------------------------------------------
			If mskNrViasHomo.Text = "" Then
				' An empty copy count becomes 4 when the field gains focus; any existing text,
				' including "0", is left as it is.
				mskNrViasHomo.Text = "4"
			End If
			
			'-------------------------------------------------------------------------------
		Catch ex As Exception
			
			Dim objErr As ErrObject
			objErr = Err
			supTrataErro(objErr, Nothing)
			
		End Try
		
	End Sub
	
	
	''' <summary>
	''' Runs supValidaCampo, then supCampoPreenchido. Each failed check simply exits, so leaving the
	''' field has no other effect here.
	''' </summary>
	Public Sub mskNrViasHomo_Leave()
		'-------------------------------------------------------------------------------
		' Procedure : mskNrViasHomo_Leave
		' DataTime  : 08/01/2007 16:31
		'-------------------------------------------------------------------------------
		'
		Try
			
			'-------------------------------------------------------------------------------
			If supValidaCampo(mskNrViasHomo) = False Then
				Exit Sub
			End If
			
			'-------------------------------------------------------------------------------
			If supCampoPreenchido(mskNrViasHomo) = False Then
				Exit Sub
			End If
			
			'-------------------------------------------------------------------------------
		Catch ex As Exception
			
			Dim objErr As ErrObject
			objErr = Err
			supTrataErro(objErr, Nothing)
			
		End Try
		
	End Sub
	
	
	Public Sub mskNrViasQuitacao_Enter()
		'-------------------------------------------------------------------------------
		' Procedure : mskNrViasQuitacao_Enter
		' DataTime  : 08/01/2007 17:10
		'-------------------------------------------------------------------------------
		'
		Try
			
			'-------------------------------------------------------------------------------
			If mskNrViasQuitacao.Text = "" Then
				' Same default of 4 copies as the homologation field.
				mskNrViasQuitacao.Text = "4"
			End If
			
			'-------------------------------------------------------------------------------
		Catch ex As Exception
			
			Dim objErr As ErrObject
			objErr = Err
			supTrataErro(objErr, Nothing)
			
		End Try
		
	End Sub
	
	
	''' <summary>
	''' Same validation order as mskNrViasHomo_Leave.
	''' </summary>
	Public Sub mskNrViasQuitacao_Leave()
		'-------------------------------------------------------------------------------
		' Procedure : mskNrViasQuitacao_Leave
		' DataTime  : 08/01/2007 17:10
		'-------------------------------------------------------------------------------
		'
		Try
			
			'-------------------------------------------------------------------------------
			If supValidaCampo(mskNrViasQuitacao) = False Then
				Exit Sub
			End If
			
			'-------------------------------------------------------------------------------
			If supCampoPreenchido(mskNrViasQuitacao) = False Then
				Exit Sub
			End If
			
			'-------------------------------------------------------------------------------
		Catch ex As Exception
			
			Dim objErr As ErrObject
			objErr = Err
			supTrataErro(objErr, Nothing)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Routes extra button-bar events by name; only "Seleciona" is handled and any other name is
	''' ignored.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		'-------------------------------------------------------------------------------
		' Procedure : sbbButtonBar_OutrosEventos
		' DataTime  : 05/07/2004 17:55
		'-------------------------------------------------------------------------------
		
		'-------------------------------------------------------------------------------
		Try
			'-------------------------------------------------------------------------------
			
			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
			End Select
			'-------------------------------------------------------------------------------
			
			'-------------------------------------------------------------------------------
		Catch ex As Exception
			' Errors here are translated and shown in a critical message box instead of going
			' through supTrataErro.
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub
	
	''' <summary>
	''' Print flow: rebuild the list, then check a default union, a selection and at least one term
	''' type. Next it loads company and branch data and builds the employee query. It confirms a
	''' calculated rescission exists, prints, and clears the form.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
        ' Never assigned, so it stays False and LimpaForm runs after every attempt that reaches
        ' the end of the Try block.
        Dim locLimpaForm As Boolean
        Dim locNmTabela As String = ""
        Dim locCdMatricula As String = ""
        Dim snpTermoRecisao As DAORecordSet
        '---------------------------------------------------------------------------------------
        ' Procedure : sbbButtonBar_Imprime
        ' DataTime  : 06/08/2006 14:35
        '---------------------------------------------------------------------------------------
        '
        Try

            ' Set first, so the global flag matches the checkbox even when a later check exits
            ' early.
            glfUsarTermoRecisaoStimulsoft = chkUtilizarStimulsoft.Value

            ' Rebuilds the temporary table and sets locNomeTabela, locTpCalculo and
            ' locdtFichaRescisao; the queries below depend on them, so this call must come first.
            subMontaListaFuncionarios()
            locContador = 0

            '----------------------------------------------------------------------------------------
            GlfsqCalculoAnt = 0
            '----------------------------------------------------------------------------------------

            glbSQL = "SELECT * FROM Sindicato WHERE InSindicatoEmpresa <> 0 AND not InSindicatoEmpresa IS NULL "
            ' Aborts unless at least one Sindicato row has a non-null, non-zero
            ' InSindicatoEmpresa.
            If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma, SnpRelatorio) Then
                Exit Sub
            End If

            If SnpRelatorio.EOF Then
                supSMsgBox("Empresa sem sindicato padrão selecionado.", vbExclamation)
                Exit Sub
            End If

            ' Validates the locEmissao path: UBound 0 means no entries, and one grid row with an
            ' empty first matrícula means nothing was picked.
            If trgDataControl.Visible = False Then

                If UBound(locEmissao) = 0 Then
                    supSMsgBox("Matrícula sem registro de rescisão.", vbExclamation)
                    supVoltaCampo(trgmatricula)
                    Exit Sub
                Else
                    If trgmatricula.Rows = 1 And locEmissao(1).cdMatricula = "" Then
                        supSMsgBox("Faltou selecionar uma matrícula", vbExclamation)
                        supVoltaCampo(trgmatricula)
                        Exit Sub
                    End If
                End If

            End If

            ' At least one of the three term checkboxes must be ticked.
            If ChkTermoRescisao.Value = 0 And ChkTermoQuitacao.Value = 0 And ChkTermoHomo.Value = 0 Then
                supSMsgBox("Selecione uma das opções para impressão.", vbExclamation)
                Exit Sub
            End If

            Call LeituraEmpresa()
            Call LeFilial()

            ' The branch address comes from the logradouro position when LocCdLogradouro is
            ' positive, otherwise from the branch's own address fields.
            If LocCdLogradouro > 0 Then
                Call LeituraPosicaoLogrFilial()
            Else
                Call LeituraEnderecoFilial()
            End If

            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            'Verifica Cidade
            LocNmCidade = Trim(LeMunicipio(loccdpais, loccdUF, locCdMunicipio))

            ' Employee query with person, branch FGTS account, lotação, contract and bank columns
            ' for each employee to print.
            glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmPessoa, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, "
            glbSQL = glbSQL & " Pessoa.SgEstadoCarteira , Pessoa.CdLogradouro, Pessoa.NrSegmento, "
            glbSQL = glbSQL & " Pessoa.DsComplLogradouro , Pessoa.TpSexo, Pessoa.CdEstadoCivil, "
            glbSQL = glbSQL & " Pessoa.cdPais, Pessoa.cdUF, Pessoa.CdMunicipio, Pessoa.nmMae, Pessoa.NrPis, "
            glbSQL = glbSQL & " Pessoa.dtNascimento , Pessoa.nrCPF, Pessoa.NrEndereco, Pessoa.DtNascimento, "
            glbSQL = glbSQL & " Filial.NrAgenciaContaFgts, Filial.NrBancoContaFgts, "
            glbSQL = glbSQL & " Lotacao.cdLotacao, Lotacao.NmLotacao, Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdCargo, Funcionario.cdTipoContaCorrente, "
            glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.DtOpcaoFgts, Funcionario.InOpcaoFgts, "
            glbSQL = glbSQL & " Funcionario.NrContaFgts, Funcionario.CdEscalaTrabalho, Funcionario.CdLocal, "
            glbSQL = glbSQL & " Funcionario.cdFilial, "
            glbSQL = glbSQL & " Funcionario.DtRescisao, "
            glbSQL = glbSQL & " Funcionario.dtCalcRescisao, Funcionario.CdDesligamento, cdVinculoEmpregaticio, "
            glbSQL = glbSQL & " Funcionario.NrBancoContaCorrente, Funcionario.NrAgenciaContaCorrente, "
            glbSQL = glbSQL & " Funcionario.NrContaCorrente, Funcionario.dgContaCorrente, Funcionario.CdSindicato "

            ' Organograma codes above 100 use the lotação-break table: cdLotacaoQuebra is
            ' selected, TMPSELECAOMATRICULAQUEBRA is comma-joined, and lotação is matched by that
            ' code instead of by local.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ", cdLotacaoQuebra "
            End If

            glbSQL = glbSQL & " FROM Funcionario "
            glbSQL = glbSQL & " INNER Join  Pessoa ON (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & " INNER Join Local ON ( local.cdLocal = funcionario.CdLocal ) "
            glbSQL = glbSQL & " INNER Join Filial ON (  Filial.cdFilial = Funcionario.cdFilial )"

            ' With the list grid shown, the inner join on the temporary table limits the query to
            ' the listed contracts.
            If trgDataControl.Visible = True Then
                glbSQL = glbSQL & " INNER Join " & locNomeTabela & " ON ( Funcionario.cdMatricula = " & locNomeTabela & ".cdMatricula "
                glbSQL = glbSQL & "                             And Funcionario.sqContrato = " & locNomeTabela & ".sqContrato ) "
            End If

            ' lotacao and the break table are comma-joined after the explicit joins, so their join
            ' conditions are written in the WHERE clause.
            glbSQL = glbSQL & " , lotacao "

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If

            glbSQL = glbSQL & " WHERE "

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " Lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                glbSQL = glbSQL & " Lotacao.cdLocal = local.cdLocal "
            End If
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Fills the break table for this organograma before the query that reads it is
                ' opened.
                Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            If trgDataControl.Visible = True Then
                glbSQL = glbSQL & " and (Funcionario.cdMatricula = " & locNomeTabela & ".cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = " & locNomeTabela & ".sqContrato)"
            End If

            ' Links the break table rows by the TMP-suffixed columns and to the current user's
            ' rows via cdUsuario and nrUsuario. It then appends the selection filter built against
            ' locTabelaWork.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " and cdMatriculaTMP = cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
                glbSQL = glbSQL & funSQLSelecao(CStr(locTabelaWork), dadosSelecaoFuncionario)
            End If

            ' Builds an OR list of (matrícula, contrato) pairs, with the first entry written
            ' without a leading Or.
            If trgDataControl.Visible = False Then
                glbSQL = glbSQL + " And ("
                For locContador = 1 To UBound(locEmissao)
                    If locEmissao(locContador).cdMatricula <> "" Then
                        ' Drops the next-to-last character of the matrícula: Mid up to length-2
                        ' keeps all but the last two characters, then the last one is appended, so
                        ' "1234-5" becomes "12345".
                        locCdMatricula = Mid(locEmissao(locContador).cdMatricula, 1, Len(locEmissao(locContador).cdMatricula) - 2) & Mid(locEmissao(locContador).cdMatricula, Len(locEmissao(locContador).cdMatricula), 1)
                        If locContador = 1 Then
                            glbSQL = glbSQL + "(Funcionario.CdMatricula = " & locCdMatricula & " And Funcionario.SqContrato = " & locEmissao(locContador).Sqcontrato & ")"
                        Else
                            glbSQL = glbSQL + " Or (Funcionario.CdMatricula = " & locCdMatricula & " And Funcionario.SqContrato = " & locEmissao(locContador).Sqcontrato & ")"
                        End If
                    End If
                Next locContador
                glbSQL = glbSQL + ")"
            End If


            ' ORDER BY is added only on the grid path: "A" in inOrdemClass sorts by name, any
            ' other value by matrícula.
            If trgDataControl.Visible = True Then
                glbSQL = glbSQL & " ORDER BY "
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    glbSQL = glbSQL & "Pessoa.NmPessoa"
                Else
                    glbSQL = glbSQL & "Funcionario.cdMatricula"
                End If
            End If

            ' SnpRelatorio is reopened with the employee rows, replacing the union check result;
            ' this is the recordset closed at the end.
            If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma, SnpRelatorio) Then
                Exit Sub
            End If

            If SnpRelatorio.EOF Then
                supSMsgBox("Não existem registros para esta opção.", vbExclamation)
            Else

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                'VERIFICAR SE TEM RECISÃO CALCULADA.
                glbSQL = " Select TOP 1 FF.cdMatricula FROM FICHAFINANCEIRA FF "
                ' Looks for one FICHAFINANCEIRA row for any listed contract in the competence
                ' month, with the chosen tpCalculo and a positive sqHabilitacao. Without such a
                ' row nothing is printed.
                glbSQL = glbSQL & " INNER JOIN " & locNomeTabela & " On (FF.CDMATRICULA = " & locNomeTabela & ".CDMATRICULA And "
                glbSQL = glbSQL & " FF.SQCONTRATO = " & locNomeTabela & ".SQCONTRATO )"
                ' locdtFichaRescisao is held as day/month/year and is reformatted to
                ' month/day/year inside # delimiters for the SQL date literal.
                glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " And tpCalculo = " & locTpCalculo
                glbSQL = glbSQL + " And sqHabilitacao > 0"

                If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma, snpTermoRecisao) Then
                    Exit Sub
                End If

                If Not snpTermoRecisao.EOF Then
                    Call ImpressaoNormal()
                Else
                    supSMsgBox("Não existem registros para esta opção.", vbExclamation)
                End If

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            SnpRelatorio.Close()

            If locLimpaForm = False Then
                LimpaForm()
            End If

            supVoltaCampo(CboTipoCalculo)

        Catch ex As Exception

            Dim objErr As ErrObject
            objErr = Err
            supTrataErro(objErr, Nothing)

        End Try

    End Sub
	
	''' <summary>
	''' Resets the screen: re-enables Imprime, clears the fields, focuses the calculation type,
	''' restores the matrícula grid and empties the list grid.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		
		
		sbbButtonBar.Buttons("Imprime").Enabled = True
		
		Call LimpaForm()
		
		supVoltaCampo(CboTipoCalculo)
		
		' Errors from the grid resets below are ignored so that the remaining steps still run.
		On Error Resume Next
		
		trgmatricula.Visible = True
		
		' The row index is moved to the first row only when rows exist, before the grid is
		' cleared.
		If trgDataControl.Rows > 0 Then trgDataControl.RowIndex = 0
		
		trgDataControl.Clear()
		trgDataControl.Refresh(0)
		
	End Sub
	
	''' <summary>
	''' Fills a temporary table with the selected employees who have a rescission history, and binds
	''' it to trgDataControl. It also sets the calculation type and competence date that
	''' sbbButtonBar_Imprime uses.
	''' </summary>
	Private Sub subMontaListaFuncionarios()
		
		'---------------------------------------------------------------------------------------
		ReDim locEmissao(0)
		
		trgmatricula.Visible = False
		trgDataControl.Visible = True
		trgDataControl.Clear()
		' The table name comes from Timer formatted to six digits; a Timer of 4523 gives
		' TMP004523.
		locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
		If Not TabelaTempCria() Then Exit Sub
		
		
		
		locTabelaWork = "Funcionario"
		' A separate work copy of Funcionario is built when the period-end month/year differs from
		' glbDtRef's, or when cedência or função selection is on; otherwise queries read
		' Funcionario directly.
		If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
			locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
			Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
		End If
		
		Select Case CboTipoCalculo.Text
			Case "Rescisão"
				locTpCalculo = 1
			Case Else
				locTpCalculo = 2
		End Select
		
		If dadosSelecaoFuncionario.dtAte <> "" Then
			' Competence date for the FICHAFINANCEIRA check: the first day of the dtAte month, or
			' glbDtRef when dtAte is empty.
			locdtFichaRescisao = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
		Else
			locdtFichaRescisao = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
		End If
		
		glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato from Funcionario, HistoricoRescisao"
		glbSQL = glbSQL & " where HistoricoRescisao.cdMatricula = Funcionario.cdMatricula"
		glbSQL = glbSQL & "   And HistoricoRescisao.sqContrato = Funcionario.sqContrato"
		glbSQL = glbSQL & "   And  "
		' Rescisão filters on DtPagtoRescisao from dtDe on; other types accept either
		' dtEmissaoTermo or dtTermoRescisao from dtDe on.
		Select Case CboTipoCalculo.Text
			Case "Rescisão"
				glbSQL = glbSQL & "  HistoricoRescisao.DtPagtoRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
			Case Else
				glbSQL = glbSQL & " ( HistoricoRescisao.dtEmissaoTermo >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# "
				glbSQL = glbSQL & "  Or HistoricoRescisao.dtTermoRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# )"
		End Select
		
		glbSQL = glbSQL & funSQLSelecao(CStr(locTabelaWork), dadosSelecaoFuncionario)
		
		
		If locTabelaWork <> "Funcionario" Then
			' Rewrites the SQL so it reads the work table in place of Funcionario.
			glbSQL = subTabWorkFuncionarioSubstituicao(CStr(locTabelaWork), glbSQL)
		End If
		
		If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma, snpWork) Then Exit Sub
		
		' Each matching contract is inserted with the person's name; dsSituacao and dscor get a
		' single space.
		Do While Not snpWork.EOF
			
			glbSQL = "INSERT INTO " & locNomeTabela & "("
			glbSQL = glbSQL & "CdMatricula, "
			glbSQL = glbSQL & "SqContrato, "
			glbSQL = glbSQL & "nmFuncionario, "
			glbSQL = glbSQL & "dsSituacao, "
			glbSQL = glbSQL & "dscor)"
			glbSQL = glbSQL & "VALUES ("
			glbSQL = glbSQL & snpWork("cdMatricula").Value
			glbSQL = glbSQL & ", " & snpWork("Sqcontrato").Value
			' Embedded double quotes are doubled so the name stays inside its double-quoted SQL
			' literal.
			glbSQL = glbSQL & ", """ & Replace(ProcuraPessoa(snpWork("cdMatricula").Value), """", """""") & """"
			glbSQL = glbSQL & ", """ & Space(1) & """"
			glbSQL = glbSQL & ", """ & Space(1) & """"
			glbSQL = glbSQL & ")"
			
			supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taAppendDB, glbPlataforma)
			
			snpWork.MoveNext()
			
		Loop 
		
		snpWork.Close()
		
		
		glbSQL = "Select * from " & locNomeTabela
		glbSQL = glbSQL & " ORDER BY "
		If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
			glbSQL = glbSQL & locNomeTabela & ".nmFuncionario"
		Else
			glbSQL = glbSQL & locNomeTabela & ".cdMatricula"
		End If
		supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma, snpMovimento)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		' With no rows, the grid stays cleared and unbound.
		If snpMovimento.EOF Then
			snpMovimento.Close()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		' UBound(locEmissao) is 0 here, so the matrícula grid gets no rows.
		trgmatricula.Rows = UBound(locEmissao)
		trgDataControl.Recordset = snpMovimento
		trgDataControl.Refresh(0)
		' Any work table created above is dropped once the list is bound; the temporary list table
		' is kept because sbbButtonBar_Imprime joins it.
		If UCase(locTabelaWork) <> "FUNCIONARIO" Then
			glbSQL = "Drop table " & locTabelaWork
			
			supCreateRecordSet(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taAppendDB, glbPlataforma)
		End If
		
	End Sub
	
	
	Private Sub cmdSeleciona_Click()
		'---------------------------------------------------------------------------------------
		' Procedure : cmdSeleciona_Click
		' DataTime  : 10/02/2006 15:16
		'---------------------------------------------------------------------------------------
		'
		Try
			
			'---------------------------------------------------------------------------------------
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
			' Sets the selection options as the code gives them: include demitidos without showing
			' that choice, show the other screens, hide the from/to dates. It then opens
			' frmSeleciona with dadosSelecaoFuncionario.
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			
			'---------------------------------------------------------------------------------------
		Catch ex As Exception
			
			Dim objErr As ErrObject
			objErr = Err
			supTrataErro(objErr, Nothing)
			
		End Try
		
	End Sub
	
End Class
