' Builds the DIRF work table (glfNomeTabela in the work database) from the company data. The
' employee cursor from glfSQLCadastro is walked row by row. Each contract's DIRF values are
' totalled into the shared fields glfValor and glfValorIRRF, the base-year rules decide whether to
' keep it, and one work-table row is inserted per kept contract. Third-party payees from
' external-entity payments are then added, either by a UNION query inserted row by row or through
' subProcessaFuncionarioEntidadeExternaCP, depending on which option button is checked. The
' routine reads many class-level fields that must already be filled, such as glfAnoBase,
' glfCGCEmpresa, glfCGCFilial, glfCdEmpresaOutra and glbSelecaoAutonomo2.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System.Windows.Forms
Imports GP.Comum
Imports SUControls


Partial Public Class clrGeracaoDirf
	Inherits SUControlador
	
	''' <summary>
	''' Progress bar set from the employee cursor's PercentPosition on each row, so it tracks how
	''' far through snpDirf the loop is.
	''' </summary>
	Public WithEvents pnlProgresso As SUSSPanel
	''' <summary>
	''' Status panel whose caption is reset to glfAviso and repainted on every employee row.
	''' </summary>
	Public WithEvents pnlProcesso As SUSSPanel
	
	
	''' <summary>
	''' Any failed query ends the routine early through Exit Sub. The Finally blocks still close the
	''' open recordsets, and rows already inserted into the work table stay there.
	''' </summary>
	Private Sub ProcessaoFuncionarios()
		
		Dim nSQL As String
		Dim rsFunc As DAORecordset
		Dim rsDirf1 As DAORecordset
		Dim CodFuncAux As Double
		Dim snpDirfF As DAORecordset
		Dim Cont As Integer
		Dim BookMark As String
		
		' The employee phase runs for every value of inOpcaoConsiderar except 1. The third-party
		' phases below run either way.
		If glbSelecaoAutonomo.inOpcaoConsiderar <> 1 Then
			
			If Not supCreateRecordset((glfSQLCadastro), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_INCONSISTENT, glbPlataforma, snpDirf) Then Exit Sub
			
			Try
				While Not snpDirf.EOF
					
					' Pumps the message loop so a cancel click can set glfCancela while this loop
					' is running.
					VB6Methods.DoEvents6()
					
					If glfCancela = True Then
						' Style 36 is a Yes/No question box. Yes leaves the routine and the
						' Finally closes snpDirf. No clears the flag and processing continues with
						' the current row.
						If supFMsgBox("Confirma o cancelamento?", 36, 0) = vbYes Then Exit Sub
						glfCancela = False
					End If
					
					glfContador1 = glfContador1 + 1
					pnlProcesso.Caption = glfAviso
					pnlProcesso.Refresh()
					pnlProgresso.FloodPercent = snpDirf.PercentPosition
					
	                ' Before 2010 the DIRF table already holds a VlTotal column. From 2010 on,
	                ' VlTotal is computed in the query and the topic's cdTipoRegistro for that
	                ' base year is joined in.
	                If glfAnoBase < 2010 Then
	                    'UPGRADE_WARNING: (1068) snpDirf("cdMatricula").Value of type Variant is being forced to string.
	                    'UPGRADE_WARNING: (1068) snpDirf("sqContrato").Value of type Variant is being forced to string.
	                    nSQL = "SELECT *" & _
	                                    " FROM " & glfNomeTabelaDirf & _
	                                    " Where cdMatricula = " & snpDirf("cdMatricula").Value & _
	                                    "  and SqContrato = " & snpDirf("sqContrato").Value
	                Else
	                    ' Example: a contract with 1000 in each of the twelve VlMes columns yields
	                    ' VlTotal = 12000 for that topic row.
	                    nSQL = "SELECT DirfValorAno.*, " & _
	                           "DirfTopico.cdTipoRegistro " & _
	                           ", VlMes1 + VlMes2 + VlMes3 + VlMes4 + VlMes5 + VlMes6 + " & _
	                           "VlMes7 + VlMes8 + VlMes9 + VlMes10 + VlMes11 + VlMes12 AS VlTotal" & _
	                           " FROM " & glfNomeTabelaDirf & " AS DirfValorAno, DirfTopico" & _
	                           " Where DirfValorAno.cdMatricula = " & snpDirf("cdMatricula").Value & _
	                           "  and DirfValorAno.SqContrato = " & snpDirf("sqContrato").Value & _
	                           "  and DirfValorAno.cdTopico = DirfTopico.cdTopico" & _
	                           "  and DirfValorAno.cdsubTopico = DirfTopico.cdSubTopico" & _
	                           "  and DirfTopico.dtAnoBase = " & CStr(glfAnoBase)
	                End If
					
					If Not supCreateRecordset(nSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_INCONSISTENT, glbPlataforma, rsDirf1) Then Exit Sub
					
					'UPGRADE_WARNING: (1068) snpDirf().Value of type Variant is being forced to double.
					If CodFuncAux <> snpDirf("cdPessoa").Value Then
						glfValorIRRF = 0
						glfValor = 0
					End If
					
					Try
						Do While Not rsDirf1.EOF
		                    If glfAnoBase < 2010 Then
		                        ' Pre-2010 rule: topic 3, subtopic 5 counts as income (glfValor),
		                        ' and every other topic counts as withheld tax (glfValorIRRF).
		                        If rsDirf1("cdTopico").Value = 3 And rsDirf1("cdSubTopico").Value = 5 Then
		                            glfValor = glfValor + rsDirf1("VlTotal").Value
		                        Else
		                            glfValorIRRF = glfValorIRRF + rsDirf1("VlTotal").Value
		                        End If
		                    Else
		                        ' RTIRF rows are withheld tax.
		                        If rsDirf1("cdTipoRegistro").Value = "RTIRF" Then
		                            glfValorIRRF = glfValorIRRF + rsDirf1("VlTotal").Value
		                        ElseIf rsDirf1("cdTipoRegistro").Value = "RIMOG" Or rsDirf1("cdTipoRegistro").Value = "RIP65" Then
		                            ' RIMOG and RIP65 replace the running income instead of adding
		                            ' to it, and the sign is made positive. The result depends on
		                            ' row order: RIMOG -150 followed by another type with 1000
		                            ' gives 1150, but the reverse order gives 150.
		                            glfValor = rsDirf1("VlTotal").Value
		                            If glfValor < 0 Then glfValor = glfValor * -1
		                        ElseIf Not IsNullOrSpace(rsDirf1("cdTipoRegistro").Value) Then
		                            glfValor = glfValor + rsDirf1("VlTotal").Value
		                        End If
		                    End If
		                    rsDirf1.MoveNext()
		                    'UPGRADE_WARNING: (1068) snpDirf().Value of type Variant is being forced to double.
		                    CodFuncAux = snpDirf("cdPessoa").Value
		                Loop 
					Finally
						rsDirf1.Close()
					End Try
					
	                ' With no withheld tax found, manual adjustments from DirfAcerto for the same
	                ' contract and year are added. Topic 3, subtopic 5 adds to income and every
	                ' other selected row adds to the tax.
	                If glfValorIRRF = 0 Then
	                    nSQL = " select * FROM DirfAcerto"
	                    nSQL = nSQL & " where (cdMatricula = " & snpDirf("cdMatricula").Value
	                    nSQL = nSQL & "   and  sqContrato = " & snpDirf("sqContrato").Value & ")"
	                    nSQL = nSQL & "   and (dtAnoBase = " & CStr(glfAnoBase) & ")"
	                    nSQL = nSQL & "   AND ((cdTopico = 3 AND cdsubTopico = 1)"
	                    nSQL = nSQL & "   OR (cdTopico = 3 AND cdsubTopico = 5)"
	                    nSQL = nSQL & "   OR (cdTopico = 5 or cdsubTopico = 1))"
	                    If Not supCreateRecordset(nSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_INCONSISTENT, glbPlataforma, rsDirf1) Then Exit Sub

	                    While Not rsDirf1.EOF
	                        If rsDirf1("cdTopico").Value = 3 And rsDirf1("cdSubTopico").Value = 5 Then
	                            glfValor = glfValor + rsDirf1("vlDirfAcerto").Value
	                        Else
	                            glfValorIRRF = glfValorIRRF + rsDirf1("vlDirfAcerto").Value
	                        End If
	                        rsDirf1.MoveNext()
	                    End While
	                End If
	                ' Before 2010 a contract is dropped only when both income and tax are zero.
	                If glfAnoBase < 2010 Then
	                    If glfValorIRRF = 0 And glfValor = 0 Then
	                        ' MoveNext is required before Continue While because the advance at
	                        ' the bottom of the loop is skipped. Without it the same row would be
	                        ' read forever.
	                        snpDirf.MoveNext()
	                        Continue While
	                    End If
	                Else
	                    ' VERIFICA SE FAZ PARTE DE UMA EMPRESA AGRUPADA E SE EXCEDE O VALOR LIMITE
	                    If (glfValorIRRF = 0 And glfValor <= glfValorLimiteIR And VB6ArrayMethods.UBound6(glfArrayEmpresaAgrupada, 1) = 1) Then
	                        ' For cdDirf 588 on a real contract (third-party rows below carry
	                        ' sqContrato 9999), income under 6000 is dropped. For example, 5500 is
	                        ' skipped and 6000 is kept.
	                        If snpDirf("sqContrato").Value <> 9999 And snpDirf("cddirf").Value = 588 Then
	                            If glfValor < 6000 Then
	                                snpDirf.MoveNext()
	                                Continue While
	                            End If
	                        Else
	                            Dim rsOutraInstit As DAORecordset

	                            ' In the other cases the contract is kept only if the work table
	                            ' already has a row for this person and CPF with a different
	                            ' cdDirf. A matching cdDirf, or no row at all, skips it.
	                            nSQL = "SELECT TOP 1 * FROM " & glfNomeTabela & " WHERE "
	                            nSQL = nSQL & " cdPessoa = " & snpDirf("cdPessoa").Value
	                            nSQL = nSQL & " AND nrCPF  = " & snpDirf("nrCPF").Value

	                            If Not supCreateRecordset(nSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, DB_INCONSISTENT, glbPlataforma, rsOutraInstit) Then Exit Sub
	                            Try
	                                If Not rsOutraInstit.EOF Then
	                                    If rsOutraInstit("cddirf").Value <> snpDirf("cddirf").Value Then
	                                    Else
	                                        snpDirf.MoveNext()
	                                        Continue While
	                                    End If
	                                Else
	                                    snpDirf.MoveNext()
	                                    Continue While
	                                End If
	                            Finally
	                                rsOutraInstit.Close()
	                            End Try
	                        End If
	                    End If
	                End If
					
					
					'UPGRADE_WARNING: (1068) snpDirf() of type Variant is being forced to double.
					If snpDirf("cdPessoa").Value = CodFuncAux And snpDirf.AbsolutePosition > 0 Then
						
						' The clone gets its own cursor, and the bookmark (converted to a string
						' and back) positions it on the current record. snpDirf's position is left
						' untouched.
						snpDirfF = snpDirf.Clone()
						BookMark = VB6Support.ByteArrayToString6(snpDirf.Bookmark)
						snpDirfF.Bookmark = VB6Support.StringToByteArray6(BookMark)
						
						Try
							nSQL = "INSERT INTO " & glfNomeTabela & " ("
							nSQL = nSQL & "CdPessoa,"
							nSQL = nSQL & "nmFuncionario,"
							nSQL = nSQL & "nrCPF,"
							nSQL = nSQL & "NrInscricao,"
							nSQL = nSQL & "cdDirf,"
							nSQL = nSQL & "ENrInscricao,"
							nSQL = nSQL & "FNrInscricao,"
							nSQL = nSQL & "cdMatricula,"
							nSQL = nSQL & "sqContrato, cdEmpresa, inGerou_CPF_Outra_Retencao, tpEntidade) VALUES ( "
							'UPGRADE_WARNING: (1068) snpDirfF().Value of type Variant is being forced to string.
							nSQL = nSQL & snpDirfF("cdPessoa").Value
							'UPGRADE_WARNING: (1068) snpDirfF().Value of type Variant is being forced to string.
							nSQL = nSQL & "," & Chr(34) & Left(supDuplicaAspas(snpDirfF("nmFuncionario").Value), 50) & Chr(34)
							'UPGRADE_WARNING: (1068) snpDirfF().Value of type Variant is being forced to string.
							nSQL = nSQL & "," & snpDirfF("nrCPF").Value
							'UPGRADE_WARNING: (1068) snpDirfF().Value of type Variant is being forced to string.
							nSQL = nSQL & "," & snpDirfF("nrInscricao").Value
							'UPGRADE_WARNING: (1068) snpDirfF().Value of type Variant is being forced to string.
							nSQL = nSQL & "," & snpDirfF("cddirf").Value
							' The company and branch CNPJ numbers fill ENrInscricao and
							' FNrInscricao.
							nSQL = nSQL & "," & CStr(glfCGCEmpresa)
							nSQL = nSQL & "," & CStr(glfCGCFilial)
							'UPGRADE_WARNING: (1068) snpDirfF().Value of type Variant is being forced to string.
							nSQL = nSQL & "," & snpDirfF("cdMatricula").Value
							'UPGRADE_WARNING: (1068) snpDirfF().Value of type Variant is being forced to string.
							nSQL = nSQL & "," & snpDirfF("sqContrato").Value
							nSQL = nSQL & "," & glfCdEmpresaOutra
							' Employee rows always get inGerou_CPF_Outra_Retencao 0 and tpEntidade
							' 1.
							nSQL = nSQL & ",0"
							nSQL = nSQL & ",1)"
							
							' An action statement with no output recordset, run with
							' DB_FAIL_ON_ERROR. A failure ends the routine.
							If Not supCreateRecordset(nSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, DB_FAIL_ON_ERROR, glbPlataforma) Then Exit Sub
						Finally
							snpDirfF.Close()
						End Try
					End If
					
					' insere o codigo de dirf de funcionario pois o de entidade vai ser usado normalmente
					'UPGRADE_WARNING: (1068) snpDirf().Value of type Variant is being forced to string.
					nSQL = "SELECT TOP 1 * FROM " & glfNomeTabela & " WHERE "
					nSQL = nSQL & " cdPessoa = " & snpDirf("cdPessoa").Value
					'UPGRADE_WARNING: (1068) snpDirf().Value of type Variant is being forced to string.
	                nSQL = nSQL & " AND cdMatricula = " & snpDirf("cdMatricula").Value
	                'UPGRADE_WARNING: (1068) snpDirf().Value of type Variant is being forced to string.
	                nSQL = nSQL & " AND sqContrato = " & snpDirf("sqContrato").Value
					
					If Not supCreateRecordset(nSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, DB_INCONSISTENT, glbPlataforma, rsFunc) Then Exit Sub
					
					Try
						If rsFunc.EOF Then
		                    nSQL = "INSERT INTO " & glfNomeTabela & " ("
		                    nSQL = nSQL & "CdPessoa,"
		                    nSQL = nSQL & "nmFuncionario,"
		                    nSQL = nSQL & "nrCPF,"
		                    nSQL = nSQL & "NrInscricao,"
		                    nSQL = nSQL & "cdDirf,"
		                    nSQL = nSQL & "ENrInscricao,"
		                    nSQL = nSQL & "FNrInscricao,"
		                    nSQL = nSQL & "cdMatricula,"
		                    nSQL = nSQL & "sqContrato, cdEmpresa,inGerou_CPF_Outra_Retencao,tpEntidade) VALUES ( "
		                    nSQL = nSQL & snpDirf("cdPessoa").Value
		                    ' The same insert as above, except that the name is not truncated
		                    ' here.
		                    nSQL = nSQL & "," & Chr(34) & supDuplicaAspas(snpDirf("nmFuncionario").Value) & Chr(34)
		                    'UPGRADE_WARNING: (1068) snpDirf().Value of type Variant is being forced to string.
		                    nSQL = nSQL & "," & snpDirf("nrCPF").Value
		                    'UPGRADE_WARNING: (1068) snpDirf().Value of type Variant is being forced to string.
		                    nSQL = nSQL & "," & snpDirf("nrInscricao").Value
		                    'UPGRADE_WARNING: (1068) snpDirf().Value of type Variant is being forced to string.
		                    nSQL = nSQL & "," & snpDirf("cddirf").Value
		                    nSQL = nSQL & "," & CStr(glfCGCEmpresa)
		                    nSQL = nSQL & "," & CStr(glfCGCFilial)
		                    'UPGRADE_WARNING: (1068) snpDirf().Value of type Variant is being forced to string.
		                    nSQL = nSQL & "," & snpDirf("cdMatricula").Value
		                    'UPGRADE_WARNING: (1068) snpDirf().Value of type Variant is being forced to string.
		                    nSQL = nSQL & "," & snpDirf("sqContrato").Value
		                    nSQL = nSQL & "," & CStr(glfCdEmpresaOutra)
		                    nSQL = nSQL & ", 0"
		                    nSQL = nSQL & ", 1)"

		                    If Not supCreateRecordset(nSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, DB_FAIL_ON_ERROR, glbPlataforma) Then Exit Sub
						End If
					Finally
						rsFunc.Close()
					End Try
					
					' Advances to the next employee once the current one has been inserted or
					' found.
					snpDirf.MoveNext()
				End While
			Finally
				snpDirf.Close()
			End Try
			
		End If
		
		'SELECIONAR TERCEIROS
		If OptSelecionarTerceirosi0.Value = True Then
			
			' First branch: payments not linked to an employee (cdPessoa = 0). sqContrato is fixed
			' at 9999, and a null TIPO_ENTIDADE defaults to 1.
			nSQL = " select DISTINCT EntidadeExterna.CdPessoa, EntidadeExterna.cdEntidade as CdMatricula, EntidadeExterna.NmEntidade as nmFuncionario, EntidadeExterna.nrInscricao as nrCPF, "
			nSQL = nSQL & "  Empresa.nrInscricao, EntidadeExternaFormaPagamento.cdDirf, "
            nSQL = nSQL & " empresa.nrinscricao as EnrInscricao,"
            nSQL = nSQL & " filial.nrinscricao as FnrInscricao, 9999 as SqContrato,"
            nSQL = nSQL & " COALESCE(EntidadeExterna.TIPO_ENTIDADE, 1) tpEntidade"
            nSQL = nSQL & " FROM Empresa, EntidadeExterna, Filial, EntidadeExternaFormaPagamento,EntidadeExternaPagamento"
			nSQL = nSQL & " where (EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade)  "
			nSQL = nSQL & " and (EntidadeExternaPagamento.cdPessoa = 0)  "
			nSQL = nSQL & " and (EntidadeExternaFormaPagamento.cdFormaPagamento = EntidadeExternaPagamento.cdFormaPagamento) "
			' A value of -1 is the Boolean True stored by the database.
			nSQL = nSQL & " and (EntidadeExternaFormaPagamento.inDescontaIRRF = -1) "
			nSQL = nSQL & " and (EntidadeExternaFormaPagamento.cdDIRF > 0) "
			nSQL = nSQL & " and (EntidadeExterna.tpInscricao in(1,2)) "
			nSQL = nSQL & " AND Year(dtPagamento) = " & glfAnoBase
			
			
			' The entity filter is added only when the first selected code is numeric and
			' positive. Blank entries are skipped, and the trailing comma is removed: "12", "",
			' "15" gives in(12,15).
			If Val(glbSelecaoAutonomo2(1)) > 0 Then
				nSQL = nSQL & " and EntidadeExternaPagamento.cdEntidade in("
				For Cont = 1 To VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
					If Trim(glbSelecaoAutonomo2(Cont)) <> "" Then
						nSQL = nSQL & glbSelecaoAutonomo2(Cont) & ","
					End If
				Next Cont
				nSQL = Mid(nSQL, 1, VB6Methods.Len6(nSQL) - 1) & ")"
			End If
			
			nSQL = nSQL & " AND Filial.cdFilial = Empresa.cdFilial"
			
			' UNION ALL keeps rows that appear in both branches.
			nSQL = nSQL & "  Union All "

            ' Second branch: payments linked to an employee (cdPessoa > 0). The left join to
            ' FUNCIONARIO supplies admission and termination dates.
            nSQL = nSQL & " select DISTINCT EE.CdPessoa, EE.cdEntidade as CdMatricula, EE.NmEntidade as nmFuncionario, EE.nrInscricao as nrCPF, "
            nSQL = nSQL & "  Empresa.nrInscricao, EEFP.cdDirf, "
            nSQL = nSQL & " empresa.nrinscricao as EnrInscricao,"
            nSQL = nSQL & " filial.nrinscricao as FnrInscricao, 9999 as SqContrato,"
            nSQL = nSQL & " COALESCE(EE.TIPO_ENTIDADE, 1) tpEntidade"
            nSQL = nSQL & " FROM   EntidadeExterna EE"
            nSQL = nSQL & "       INNER JOIN EntidadeExternaPagamento EEP on (EE.CdEntidade = EEP.cdEntidade  )"
            nSQL = nSQL & "       INNER JOIN EntidadeExternaFormaPagamento  EEFP ON  ( EEFP.cdFormaPagamento = EEP.cdFormaPagamento )"
            nSQL = nSQL & "       left JOIN FUNCIONARIO F ON (F.CdPessoa = EEP.cdPessoa )"
            nSQL = nSQL & "       ,Empresa, Filial"

            ' Dates are built as #MM/DD/YYYY# literals. For base year 2012 this gives #12/31/2012#
            ' and #01/01/2012#. The employee must be admitted by year end and either not
            ' terminated or terminated on or after January 1.
            nSQL = nSQL & " where  (F.Dtadmissao <= #" & VB6Methods.Format6("31/12/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "#"
            nSQL = nSQL & " and         (F.dtrescisao >= #" & VB6Methods.Format6("01/01/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "#  or F.dtrescisao is null) )"

            ' Only payments after the termination date count, or after January 1 when there is no
            ' termination.
            nSQL = nSQL & " and          eep.dtPagamento > "
            nSQL = nSQL & "                 CASE WHEN NOT f.dtRescisao IS NULL THEN f.dtRescisao ELSE " & " #" & VB6Methods.Format6("01/01/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "# END "

            nSQL = nSQL & " and          Year (dtPagamento) = " & glfAnoBase
            nSQL = nSQL & " and           ( EEFP.inDescontaIRRF = -1 )"
            nSQL = nSQL & " and           ( EEFP.cdDIRF > 0 )"
            nSQL = nSQL & " and          ( EE.tpInscricao IN ( 1, 2 ) )"

            If Val(glbSelecaoAutonomo2(1)) > 0 Then
                nSQL = nSQL & " and EEP.cdEntidade in("
                For Cont = 1 To VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
                    If Trim(glbSelecaoAutonomo2(Cont)) <> "" Then
                        nSQL = nSQL & glbSelecaoAutonomo2(Cont) & ","
                    End If
                Next Cont
                nSQL = Mid(nSQL, 1, VB6Methods.Len6(nSQL) - 1) & ")"
            End If

            nSQL = nSQL & " AND Filial.cdFilial = Empresa.cdFilial"
            nSQL = nSQL & " and eep.cdPessoa > 0"
            If glfAnoBase < 2010 Then
                nSQL = nSQL & " ORDER BY empresa.nrinscricao, cdDirf "
            Else
                ' From 2010 on, rows are ordered by CPF with the highest cdPessoa first. Earlier
                ' years sort only by company registration and DIRF code.
                nSQL = nSQL & " ORDER BY nrCPF , EntidadeExterna.cdPessoa DESC, cdMatricula, sqContrato, EnrInscricao , FnrInscricao , cdDirf "
            End If

			
			If Not supCreateRecordset(nSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_INCONSISTENT, glbPlataforma, rsDirf1) Then Exit Sub
			
			Try
				While Not rsDirf1.EOF
	                ' Every selected third-party row is inserted as is, with no duplicate check
	                ' against the work table.
	                nSQL = "INSERT INTO " & glfNomeTabela & " ("
	                nSQL = nSQL & "CdPessoa,"
	                nSQL = nSQL & "nmFuncionario,"
	                nSQL = nSQL & "nrCPF,"
	                nSQL = nSQL & "NrInscricao,"
	                nSQL = nSQL & "cdDirf,"
	                nSQL = nSQL & "ENrInscricao,"
	                nSQL = nSQL & "FNrInscricao,"
	                nSQL = nSQL & "cdMatricula,"
	                nSQL = nSQL & "sqContrato, cdEmpresa, inGerou_CPF_Outra_Retencao, tpEntidade) VALUES ( "
	                'UPGRADE_WARNING: (1068) rsDirf1().Value of type Variant is being forced to string.
	                nSQL = nSQL & rsDirf1("cdPessoa").Value
	                nSQL = nSQL & "," & Chr(34) & supDuplicaAspas(rsDirf1("nmFuncionario").Value) & Chr(34)
	                'UPGRADE_WARNING: (1068) rsDirf1().Value of type Variant is being forced to string.
	                nSQL = nSQL & "," & rsDirf1("nrCPF").Value
	                'UPGRADE_WARNING: (1068) rsDirf1().Value of type Variant is being forced to string.
	                nSQL = nSQL & "," & rsDirf1("nrInscricao").Value
	                'UPGRADE_WARNING: (1068) rsDirf1().Value of type Variant is being forced to string.
	                nSQL = nSQL & "," & rsDirf1("cddirf").Value
	                nSQL = nSQL & "," & glfCGCEmpresa
	                nSQL = nSQL & "," & glfCGCFilial
	                nSQL = nSQL & "," & rsDirf1("cdMatricula").Value
	                nSQL = nSQL & "," & rsDirf1("sqContrato").Value
	                nSQL = nSQL & "," & glfCdEmpresaOutra
	                nSQL = nSQL & ", 0"
	                ' Unlike employee rows, tpEntidade comes from the query.
	                nSQL = nSQL & ", " & rsDirf1("tpEntidade").Value & ")"

	                If Not supCreateRecordset(nSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, DB_FAIL_ON_ERROR, glbPlataforma) Then Exit Sub

	                rsDirf1.MoveNext()
				End While
			Finally
				rsDirf1.Close()
			End Try
			
		End If
		
		' The other option hands the work to subProcessaFuncionarioEntidadeExternaCP. Only the
		' first selected entity code is passed, converted with Val.
		If OptSelecionarTerceirosi1.Value = True Then
			
			Call subProcessaFuncionarioEntidadeExternaCP(CDbl(Val(glbSelecaoAutonomo2(1))), glfAnoBase, glfNomeTabela, glfCGCEmpresa, glfCGCFilial, glfCdEmpresaOutra)
			
		End If
		
	End Sub
End Class
