' Records a change of an employee contract's employment link code as dated history. The caller
' first sets the registration number, contract sequence and adjustment date through the write-only
' properties, then calls Servico with a parameter collection holding the service and field
' numbers, the old and new link codes and a pension fund code. For the contract/link-field case,
' zzzAtualizaVinculoEmpregaticio rewrites the HistoricoVinculo entry for the adjustment month.
' zzzAtualizaFundoPrevidencia then compares the INSS and fund contribution flags of the old and
' new links to close or open HistoricoFundoPrevidencia periods, and the financial record header is
' updated last. All writes go through the one clsHistorico held in glfHistorico, which the link
' routine creates and the fund helpers reuse, so those helpers only work when called from it.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary

Friend Class clsAcertoCampos
	Event Notifica(ByVal mensagem As String)
	
	Private glfCdMatricula As Integer
	Private glfsqContrato As Short
	''' <summary>
	''' Adjustment date as a string, normalised by DataInicioHistorico to the first day of its month
	''' when it parses as a date; the constructor starts it as an empty string.
	''' </summary>
	Private glfDtAcertoCampos As String
	Private glftagMenu As Object
	Private locServico As Object
	''' <summary>
	''' Shared history writer: created in zzzAtualizaVinculoEmpregaticio and used by every fund
	''' helper, which only set its fields and call Servico on it.
	''' </summary>
	Private glfHistorico As clsHistorico
	
	''' <summary>
	''' Holds a link code together with the two contribution flags derived from its TpINSS value.
	''' VariantBool makes the flags marshal as 2-byte VARIANT_BOOL values when the structure crosses
	''' to unmanaged code.
	''' </summary>
	Friend Structure typVinculo
		Dim cdVinculo As Short
		<MarshalAs(UnmanagedType.VariantBool)> Dim inContribuiINSS As Boolean
		<MarshalAs(UnmanagedType.VariantBool)> Dim inContribuiFundo As Boolean
	End Structure
	
	Private Sub zzzNotifica(ByVal parMsg As String)
		RaiseEvent Notifica(parMsg)
	End Sub
	
	Public WriteOnly Property Matricula() As Integer
		Set(ByVal Value As Integer)
			glfCdMatricula = Value
		End Set
	End Property
	
	Public WriteOnly Property Seq_Contrato() As Short
		Set(ByVal Value As Short)
			glfsqContrato = Value
		End Set
	End Property
	
	Public WriteOnly Property DataInicioHistorico() As String
		Set(ByVal Value As String)
			If VB6Methods.IsDate6(Value) Then
				' Drops the day so every history lookup works on month starts, e.g. any date in
				' March 2021 becomes "01/03/2021". A value that is not a date is stored unchanged.
				glfDtAcertoCampos = "01/" & VB6Methods.Format6(Value, "MM/YYYY", 0, 0)
			Else
				glfDtAcertoCampos = Value
			End If
		End Set
	End Property
	
	Public WriteOnly Property tagMenu() As Object
		Set(ByVal Value As Object)
			glftagMenu = Value
		End Set
	End Property
	
	''' <summary>
	''' Dispatches on the "nrServico" and "nrCampo" entries of the parameter collection; only the
	''' contract service with the link field does any work. An exception is swallowed and leaves the
	''' result False.
	''' </summary>
	Public Function Servico(ByVal parParametros As Object) As Boolean
		Try
			Servico = False
			Select Case parParametros("nrServico")
				Case enuAC_ServicoClasseAcertoCampos.AC_Contrato

					Select Case parParametros("nrCampo")
						Case enuCampos_AC.Contrato_AC_VinculoEmpregaticio_254
							' The returned value is the opposite of what the link update routine
							' returns.
							If zzzAtualizaVinculoEmpregaticio(parParametros) = True Then
								Servico = False
							Else
								Servico = True
							End If
					End Select

				Case enuAC_ServicoClasseAcertoCampos.AC_Pessoa


			End Select
		Catch ex As Exception
		End Try
	End Function
	
	Private Function zzzAtualizaVinculoEmpregaticio(ByVal parParametros As Object) As Boolean
		Dim UltimaDataHistorico As String
		Dim snp As DAORecordset
		Dim snpFuturos As DAORecordset
		Dim strFuturos As String
		Dim locAux As String
		UltimaDataHistorico = ""
		glfHistorico = New clsHistorico
		' Reads the contract's Funcionario row to get the admission date. If the row is missing,
		' the link and fund history steps are skipped, but the financial header update below still
		' runs.
		glbSQL = "Select * from Funcionario"
		glbSQL = glbSQL & " Where (cdMatricula = " & glfCdMatricula
		glbSQL = glbSQL & " and sqContrato = " & glfsqContrato & ")"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snp) = True Then
			If Not snp.EOF Then
				glfHistorico.DataInicioHistorico = glfDtAcertoCampos
				glfHistorico.matricula = glfCdMatricula
				glfHistorico.Seq_Contrato = glfsqContrato
				strFuturos = "SELECT * FROM HistoricoVinculo"
				strFuturos = strFuturos & " WHERE cdMatricula =" & glfCdMatricula
				strFuturos = strFuturos & " AND sqContrato =" & glfsqContrato
				' "yyyy/mm" strings sort chronologically, so this checks whether admission falls
				' in a later month than the adjustment. In that case the history must start at the
				' admission month instead; e.g. admission 2021/05 against adjustment 2021/03 gives
				' a dtInicio literal of 05/01/2021.
				If VB6Methods.Format6(snp("DtAdmissao").Value, "yyyy/mm", 0, 0) > VB6Methods.Format6(Me.glfDtAcertoCampos, "yyyy/mm", 0, 0) Then
					' Dates inside #...# are written month first, so the first of the month is
					' rebuilt in mm/dd/yyyy order.
					strFuturos = strFuturos & " AND dtInicio = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(snp("DtAdmissao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
				Else
					strFuturos = strFuturos & " AND dtInicio = #" & VB6Methods.Format6(Me.glfDtAcertoCampos, "mm/dd/yyyy", 0, 0) & "#"
				End If
				If supCreateRecordset(strFuturos, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFuturos) = True Then
					' With no link entry starting on that date, any entry from that date onward is
					' removed and a new one is written with the new code. An existing entry is
					' updated in place instead.
					If snpFuturos.EOF Then
						If VB6Methods.Format6(snp("DtAdmissao").Value, "yyyy/mm", 0, 0) > VB6Methods.Format6(Me.glfDtAcertoCampos, "yyyy/mm", 0, 0) Then
							' Uses the same start date chosen for the query above, but in the
							' day-first order the history class receives.
							glfHistorico.DataInicioHistorico = VB6Methods.Format6("01/" & VB6Methods.Format6(snp("DtAdmissao").Value, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
						Else
							glfHistorico.DataInicioHistorico = VB6Methods.Format6(Me.glfDtAcertoCampos, "dd/mm/yyyy", 0, 0)
						End If
						If Not glfHistorico.Servico(enuTipoHistorico.H_Vinculo & "|" & enuH_ServicoClasseHistorico.Servico_Exclui, Nothing) Then
							supSMsgBox("Ocorreu erro ao gerar o histórico de vínculo empregatício do funcionário.", vbExclamation)
							Exit Function
						End If
						If Not glfHistorico.Servico(enuTipoHistorico.H_Vinculo & "|" & enuH_ServicoClasseHistorico.Servico_Grava & "|" & Val(parParametros("cdVinculoNovo")), Nothing) Then
							supSMsgBox("Ocorreu erro ao gerar o histórico de vínculo empregatício do funcionário.", vbExclamation)
							Exit Function
						End If
					Else
						If Not glfHistorico.Servico(enuTipoHistorico.H_Vinculo & "|" & enuH_ServicoClasseHistorico.Servico_Atualiza & "|" & Val(parParametros("cdVinculoNovo")) & "|" & glfDtAcertoCampos, Nothing) Then
							supSMsgBox("Ocorreu erro ao gerar o histórico de vínculo empregatício do funcionário.", vbExclamation)
							Exit Function
						End If
					End If
					snpFuturos.Close()
					' Fund history is adjusted only after the link history has been written; a
					' failure here skips the financial header update.
					If Not zzzAtualizaFundoPrevidencia(parParametros) Then
						Exit Function
					End If
				Else
					Exit Function
				End If
			End If

			locAux = "propriedades"
			Dim locObjProp As Object
			' CompareMode 1 makes the dictionary keys case-insensitive text keys.
			locObjProp = VB6Methods.CreateObject6("Scripting.Dictionary", "")
			locObjProp.CompareMode = 1
			glfHistorico.DataInicioHistorico = Me.glfDtAcertoCampos
			' Every key except cdVinculoEmpregaticio gets the same fixed value on each call; only
			' the new link code comes from the parameters.
			locObjProp.Item("nrServico") = enuTipoHistorico.H_FichaFinanceiraHeader
			locObjProp.Item("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza
			locObjProp.Item("tpRegistro") = 0
			locObjProp.Item("cdCargo") = 0
			locObjProp.Item("cdFuncaoCargo") = ""
			locObjProp.Item("nrNivelCargo") = 0
			locObjProp.Item("cdMotivoCargo") = 0
			locObjProp.Item("cdFilial") = 0
			locObjProp.Item("cdLocalTrabalho") = 0
			locObjProp.Item("cdLocalContracheque") = 0
			locObjProp.Item("cdEstruturaSalarial") = -1
			locObjProp.Item("cdGrupoFaixaSalarial") = -1
			locObjProp.Item("nrSequenciaFaixa") = -1
			locObjProp.Item("tpPagamento") = " "
			locObjProp.Item("vlSalarioFaixa") = -1
			locObjProp.Item("vlCotacaoIndicadorFaixa") = -1
			locObjProp.Item("dtInicioFaixa") = "NULL"
			locObjProp.Item("dtFinalFaixa") = "NULL"
			locObjProp.Item("vlSalarioFixo") = -1
			locObjProp.Item("vlCotacaoIndicadorFixo") = -1
			locObjProp.Item("dtInicioFixo") = "NULL"
			locObjProp.Item("dtFinalFixo") = "NULL"
			locObjProp.Item("cdMotivoSalario") = 0
			locObjProp.Item("cdVinculoEmpregaticio") = Val(parParametros("cdVinculoNovo"))
			locObjProp.Item("cdGrupoFuncional") = 0
			locObjProp.Item("nrBancoCC") = -1
			locObjProp.Item("nrAgenciaCC") = -1
			locObjProp.Item("nrContaCC") = ""
			locObjProp.Item("dgContaCC") = ""
			locObjProp.Item("tpContaCC") = -1
			locObjProp.Item("cdAgenteNocivo") = -1
			locObjProp.Item("Origem") = ""
			If Not glfHistorico.Servico(enuTipoHistorico.H_FichaFinanceiraHeader & "|" & enuH_ServicoClasseHistorico.Servico_Atualiza & "|" & locAux, locObjProp) Then
				' A failed header update jumps past the two releases below, so glfHistorico keeps
				' its instance.
				GoTo Conv_Err
			End If
			locObjProp = Nothing
			glfHistorico = Nothing
		Else
		End If
Conv_Err:
	End Function
	
	Private Function zzzAtualizaFundoPrevidencia(ByVal parParametros As Object) As Boolean
		Dim strFuturos As String
		Dim strSQL As String
		Dim vetFundo As typVinculo
		Dim vetFundoAntigo As typVinculo
		Dim snpFuturos As DAORecordset
		strFuturos = ""
		zzzAtualizaFundoPrevidencia = False
		vetFundoAntigo.cdVinculo = Val(parParametros("cdVinculoAntigo"))
		' TpINSS codes "C", "1", "T" and "2" mean INSS contribution, and "E", "T" and "2" mean
		' fund contribution, so "T" and "2" set both flags. Any other value, including no match,
		' sets neither.
		glbParametro = BuscaDescricao("VinculoEmpregaticio", CStr(vetFundoAntigo.cdVinculo), "cdVinculoEmpregaticio", "TpINSS", "")
		Select Case glbParametro
			Case "C", "1", "T", "2"
				vetFundoAntigo.inContribuiINSS = True
			Case Else
				vetFundoAntigo.inContribuiINSS = False
		End Select
		Select Case glbParametro
			Case "E", "T", "2"
				vetFundoAntigo.inContribuiFundo = True
			Case Else
				vetFundoAntigo.inContribuiFundo = False
		End Select
		vetFundo.cdVinculo = Val(parParametros("cdVinculonovo"))
		glbParametro = BuscaDescricao("VinculoEmpregaticio", CStr(vetFundo.cdVinculo), "cdVinculoEmpregaticio", "TpINSS", "")
		Select Case glbParametro
			Case "C", "1", "T", "2"
				vetFundo.inContribuiINSS = True
			Case Else
				vetFundo.inContribuiINSS = False
		End Select
		Select Case glbParametro
			Case "E", "T", "2"
				vetFundo.inContribuiFundo = True
			Case Else
				vetFundo.inContribuiFundo = False
		End Select
		' OrElse stops at the first true test, so zzzGravaHistoricoFundoPrevidencia(0, 0, ...)
		' only runs when the link moves from no INSS to INSS and the new link has no fund. The
		' fund steps below run only when this whole test is true.
		If vetFundo.inContribuiINSS = vetFundoAntigo.inContribuiINSS OrElse vetFundoAntigo.inContribuiINSS OrElse vetFundo.inContribuiFundo OrElse zzzGravaHistoricoFundoPrevidencia(0, 0, Me.glfDtAcertoCampos) = True Then
			' And binds tighter than Or, and Not applies to the whole comparison. Open fund
			' periods are therefore closed when the old link had a fund and the new one does not,
			' or when the fund flag is unchanged but the link code differs.
			If ((vetFundoAntigo.inContribuiFundo) And Not vetFundo.inContribuiFundo = vetFundoAntigo.inContribuiFundo) Or (vetFundo.inContribuiFundo = vetFundoAntigo.inContribuiFundo) And Not vetFundo.cdVinculo = vetFundoAntigo.cdVinculo Then
				strSQL = "Select * from HistoricoFundoPrevidencia"
				strSQL = strSQL & " where cdMatricula =" & glfCdMatricula
				strSQL = strSQL & " and sqContrato =" & glfsqContrato
				strSQL = strSQL & " and (DtFim is null"
				' Periods still open or ending on the first of the previous month are matched,
				' e.g. an adjustment on 01/03/2021 looks for DtFim = #02/01/2021#, which is the
				' end date zzzFinalizaHistoricoFundoPrevidencia writes.
				strSQL = strSQL & " or   DtFim =#" & VB6Methods.Format6("01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", (-1), Me.glfDtAcertoCampos), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#)"
				If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFuturos) = True Then
					Do While Not snpFuturos.EOF
						' Any period that cannot be closed stops the loop and leaves the function
						' returning False.
						If Not zzzFinalizaHistoricoFundoPrevidencia(snpFuturos("cdfundoprevidencia").Value, glfDtAcertoCampos) Then
							Exit Function
						End If
						snpFuturos.MoveNext()
					Loop 
					snpFuturos.Close()
				Else
					Exit Function
				End If
			End If
			' Same test as the closing step, but from the new side: a period is opened when the
			' new link gains a fund or the code changes with the flag unchanged. A fund code of
			' zero or less skips the write.
			If ((vetFundo.inContribuiFundo) And Not vetFundo.inContribuiFundo = vetFundoAntigo.inContribuiFundo) Or (vetFundo.inContribuiFundo = vetFundoAntigo.inContribuiFundo) And Not vetFundo.cdVinculo = vetFundoAntigo.cdVinculo Then
				If parParametros("cdFundoPrevidencia") > 0 Then
					glfHistorico.matricula = glfCdMatricula
					glfHistorico.Seq_Contrato = glfsqContrato
					glfHistorico.DataInicioHistorico = glfDtAcertoCampos
					strFuturos = ""
					strFuturos = "NULO|"
					' Pipe-separated payload: an empty end marker, the fund code and an
					' inscription number of zero.
					strFuturos = strFuturos & parParametros("cdFundoPrevidencia") & "|" & Val(0)
					If Not glfHistorico.Servico(enuTipoHistorico.H_FundoPrevidencia & "|" & enuH_ServicoClasseHistorico.Servico_Grava & "|" & strFuturos, Nothing) Then
						glfHistorico = Nothing
						Exit Function
					End If
				End If
			End If
			zzzAtualizaFundoPrevidencia = True
		End If
	End Function
	
	''' <summary>
	''' Ends this fund's current period for the contract. The result is True when no period is found
	''' or the deletion succeeds, and False when the query, the update or the deletion fails.
	''' </summary>
	Private Function zzzFinalizaHistoricoFundoPrevidencia(ByVal PCdFundoPrevidencia As Object, ByVal PDataFim As Object) As Boolean
		Dim StrFuturos As String
		Dim vStrant As String
		Dim vstrNovo As String
		StrFuturos = ""
		StrFuturos = "Select * from HistoricoFundoPrevidencia"
		StrFuturos = StrFuturos & " where cdMatricula =" & glfCdMatricula
		StrFuturos = StrFuturos & " and sqContrato =" & glfsqContrato
		StrFuturos = StrFuturos & " and cdFundoPrevidencia = " & PCdFundoPrevidencia
		StrFuturos = StrFuturos & " and (DtFim is null"
		StrFuturos = StrFuturos & " or   DtFim =#" & VB6Methods.Format6("01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", (-1), Me.glfDtAcertoCampos), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#)"
		zzzFinalizaHistoricoFundoPrevidencia = True
		' Opens the shared snpWork recordset rather than a local one, so it is closed on every
		' path below.
		If Not supCreateRecordset(StrFuturos, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
			zzzFinalizaHistoricoFundoPrevidencia = False
			Exit Function
		End If
		glfHistorico.matricula = glfCdMatricula
		glfHistorico.Seq_Contrato = glfsqContrato
		If Not snpWork.EOF Then
			' A period that began in the adjustment month itself is deleted instead of being given
			' an end date. Successful deletion jumps to Conv_Err and reports True.
			If VB6Methods.Format6(snpWork("dtInicio").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(Me.glfDtAcertoCampos, "mm/yyyy", 0, 0) Then
				glfHistorico.DataInicioHistorico = VB6Methods.Format6(snpWork("dtInicio").Value, "dd/mm/yyyy", 0, 0)
				If glfHistorico.Servico(enuTipoHistorico.H_FundoPrevidencia & "|" & enuH_ServicoClasseHistorico.Servico_Exclui & "|" & Val(PCdFundoPrevidencia), Nothing) Then
					GoTo Conv_Err
				End If
				snpWork.Close()
				zzzFinalizaHistoricoFundoPrevidencia = False
				Exit Function
			Else
				glfHistorico.DataInicioHistorico = VB6Methods.Format6(snpWork("dtInicio").Value, "dd/mm/yyyy", 0, 0)
				vStrant = ""
				' The adjustment date is a month start, so one day earlier falls in the previous
				' month, e.g. 01/03/2021 gives 28/02/2021, then "02/2021", and the end date
				' written is 01/02/2021.
				vstrNovo = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", (-1), Me.glfDtAcertoCampos), "mm/yyyy", 0, 0)
				vStrant = VB6Methods.Format6("01/" & vstrNovo, "dd/mm/yyyy", 0, 0) & "|" & PCdFundoPrevidencia & "|NULO"
				If Not glfHistorico.Servico(enuTipoHistorico.H_FundoPrevidencia & "|" & enuH_ServicoClasseHistorico.Servico_Atualiza & "|" & vStrant, Nothing) Then
					snpWork.Close()
					zzzFinalizaHistoricoFundoPrevidencia = False
					Exit Function
				End If
			End If
		End If
Conv_Err: 
		snpWork.Close()
		zzzFinalizaHistoricoFundoPrevidencia = True
	End Function
	
	''' <summary>
	''' Writes a fund period starting at the adjustment date for the given fund and inscription
	''' number. A failed write sets the result to 0.
	''' </summary>
	Private Function zzzGravaHistoricoFundoPrevidencia(ByVal PCdFundoPrevidencia As Object, ByVal PNrInscricaoFundoPrev As Object, ByVal PDataFim As Object) As Short
		Dim snp As DAORecordset
		Dim vStrant As String
		Dim vstrNovo As String
		vStrant = ""
		glfHistorico.matricula = glfCdMatricula
		glfHistorico.Seq_Contrato = glfsqContrato
		glbSQL = "Select * from Funcionario"
		glbSQL = glbSQL & " Where (cdMatricula = " & glfCdMatricula
		glbSQL = glbSQL & " and sqContrato = " & glfsqContrato & ")"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snp) Then
			'Não achou registro
		End If
		glfHistorico.DataInicioHistorico = VB6Methods.Format6(Me.glfDtAcertoCampos, "dd/mm/yyyy", 0, 0)
		vStrant = ""
		vstrNovo = ""
		' Pipe-separated payload: an empty end marker, then the fund code and the inscription
		' number as passed.
		vStrant = "NULO|" & PCdFundoPrevidencia & "|" & PNrInscricaoFundoPrev
		If Not glfHistorico.Servico(enuTipoHistorico.H_FundoPrevidencia & "|" & enuH_ServicoClasseHistorico.Servico_Grava & "|" & vStrant, Nothing) Then
			zzzGravaHistoricoFundoPrevidencia = False
			Exit Function
		End If
	End Function
	
	Public Sub New()
		MyBase.New()
		glfDtAcertoCampos = ""
	End Sub
End Class
