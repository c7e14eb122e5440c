' Screen controller for the monthly transport-voucher (vale transporte) calculation. It deletes a
' month's voucher movement for the selected employees, resets the screen, opens the employee
' selection and keeps the month fields in step with it, creates a scratch table, prints check
' lines and subtracts holiday and vacation days from the working-day count. The routines share
' form-level state: glfDtApura, glfDtRefDesconto, glfMostra, glfLinha, glfProcessando and the day
' counters. The sncFuncionario recordset filled in sbbButtonBar_Exclui is also read by
' CriticaCalendario, which must only run while that recordset sits on a row.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Imports System.Linq

Imports SULibrary
Imports SulLibrary.modSULIB
Imports SulLibrary.modSUSQL
Imports SulLibrary.modSUFORMS
Imports SulLibrary.modSUCOMB
Imports SulLibrary.modSUMENU
Imports SulLibrary.modSUPRINT
Imports SulLibrary.modSUTYPES

Imports GPForms.modComum
Imports GPForms.modGPLIB
Imports GPForms.modMENSAGEM
Imports GPForms.modSUBPRO
Imports GPForms.modESCALA
Imports GPForms.modTRANSFEREN
Imports GPForms.modFILTRO


Partial Public Class clrCalculoValeTransp
    Inherits SULibrary.SUControlador

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtApura As SUControls.ISUMask
    Public WithEvents mskDtRefDesconto As SUControls.ISUMask
    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents pnlPercentual As SUControls.SUSSPanel
    Public WithEvents pnlFuncionario As SUControls.ISUPictureBox
    Public WithEvents lblFuncionario As SUControls.ISULabel
    ''' <summary>
    ''' Limpa clears this grid's rows, and cmdSeleciona_Click sets its Rows to the index of the
    ''' glfMostra entry whose month matches the chosen month.
    ''' </summary>
    Public WithEvents TrgMostradata As SUControls.ISUGrid
    Public WithEvents lblDtFeriado As SUControls.ISULabel
    Public WithEvents lblDtFerias As SUControls.ISULabel
    Public WithEvents lblDtAfastamento As SUControls.ISULabel
    Public WithEvents lblDtFaltas As SUControls.ISULabel

    'Variaveis Formularios  

    Private Function funSQLSelecao2_IncluiTmpSelecaoMatricula(ByRef locSqlTemp As String,
                                                      ByVal locTabelaTMP As String,
                                                      ByVal PTabela As String,
                                                      ByVal locSqlAux As String) As Boolean

        ' Keeps locSqlAux from its first "FROM" onward (found case-insensitively) and puts a
        ' SELECT of the user code, user number, cdMatricula and sqContrato of PTabela in front of
        ' it. For "select * from Funcionario where x" this gives INSERT INTO tmp SELECT <user> AS
        ' cdUsuario, <nr> AS nrUsuario, Funcionario.cdMatricula, Funcionario.sqContrato from
        ' Funcionario where x. locSqlAux must therefore contain FROM.
        locSqlTemp = "INSERT INTO " & locTabelaTMP & vbNewLine &
                     "                            SELECT " & modSULIB.glbCdUsuario & " AS cdUsuario, " & glbNrUsuario & " AS nrUsuario, " & PTabela & ".cdMatricula, " & PTabela & ".sqContrato " & vbNewLine &
                     "                            " & Mid(locSqlAux, InStr(UCase(locSqlAux), "FROM"))

        ' The result mirrors the recordset call. locSqlTemp is ByRef, so the caller also gets the
        ' built statement.
        If Not modSUSQL.supCreateRecordset(locSqlTemp, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSJET, modSUSQL.glbPlataforma) Then
            funSQLSelecao2_IncluiTmpSelecaoMatricula = False
        Else
            funSQLSelecao2_IncluiTmpSelecaoMatricula = True
        End If

    End Function


    ''' <summary>
    ''' Deletes the MovimentoTransporte rows of the month in mskDtApura for each selected employee,
    ''' along with that employee's calculation for glfDtRefDesconto. Each deleted employee gets a
    ''' report line, and a total is printed at the end.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo TrataErro

        Dim locValor As Double
        Dim locNoProcesso As Double
        Dim locSQL As String

        locSQL = ""

        If mskDtApura.Text = "" Or mskDtApura.Text = "" Then
            modSULIB.supSMsgBox("Data inválida.", vbExclamation)
            Exit Sub
        End If

        ' The mask holds mm/yyyy, so the "01/" prefix turns it into the first day of that month.
        ' Only its month and year are used in the SQL.
        glfDtApura = "01/" & mskDtApura.FormattedText

        If Not IsDate6(glfDtApura) Then
            modSULIB.supSMsgBox("Data inválida.", vbExclamation)
            Exit Sub
        End If


        ' Option "T" means every employee was selected, so an extra confirmation is asked before
        ' the general one.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
            Select Case modSULIB.supFMsgBox("O seleciona indica que 'TODOS' foram selecionados para o processo de exclusão. Confirma a EXCLUSÃO DE TODO Movimento de Vale Transporte deste período?", vbYesNo + vbQuestion, 0)
                Case vbYes
                    'nada
                Case Else
                    Exit Sub
            End Select
        End If

        If modSULIB.supConfirmaExclusao() Then

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            'Montagem da tabela WORK  
            glfTabelaWork = "Funcionario"

            glfMantemFormAberto = True

            ' Selects distinct employees of the chosen organogram that have at least one movement
            ' in the month and year of glfDtApura, narrowed by the selection filter. Rows are
            ' sorted by name when inOrdemClass is "A" and by registration otherwise.
            locSQL = "SELECT DISTINCT Pessoa.CdPessoa as CodigoPessoa, Pessoa.nmFuncionario, " & vbNewLine _
                   & "                       Funcionario.CdMatricula, Funcionario.SqContrato," & vbNewLine _
                   & "                       Lotacao.cdLotacao, Lotacao.cdOrganograma " & vbNewLine _
                   & "         FROM Funcionario, Pessoa, lotacao, MovimentoTransporte" & vbNewLine _
                   & "        WHERE Funcionario.CdPessoa = Pessoa.CdPessoa" & vbNewLine _
                   & "          AND Funcionario.CdLocal  = Lotacao.cdLocal" & vbNewLine _
                   & "          AND (" & vbNewLine _
                   & "                 Funcionario.CdMatricula                     = MovimentoTransporte.CdMatricula" & vbNewLine _
                   & "                 AND Funcionario.SqContrato                  = MovimentoTransporte.SqContrato" & vbNewLine _
                   & "                 AND MONTH(MovimentoTransporte.DtRefPeriodo) = " & Format6(glfDtApura, "mm", 0, 0) & vbNewLine _
                   & "                 AND YEAR(MovimentoTransporte.DtRefPeriodo)  = " & Format6(glfDtApura, "yyyy", 0, 0) & vbNewLine _
                   & "              )" & vbNewLine _
                   & "          AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma) & vbNewLine _
                   & "          " & funSQLSelecao2(glfTabelaWork) & vbNewLine _
                   & "     ORDER BY " & If(dadosSelecaoFuncionario.inOrdemClass.Value = "A", _
                                         " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato", _
                                         " Funcionario.cdmatricula, Funcionario.SqContrato")

            If glfTabelaWork <> "Funcionario" Then
                locSQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, locSQL)
            End If

            If Not modSUSQL.supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSSNAP, modSUSQL.glbPlataforma, sncFuncionario) Then
                Exit Sub
            End If

            ' The permission check comes only after the employee query has run.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not sncFuncionario.EOF Then

                locValor = sncFuncionario.RecordCount
                ' The scratch table name is "TMP" plus the Timer6 value formatted to six digits.
                glfNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

                'Montando tabela de trabalho para impressao  
                supParametrosConfiguracaoRelatorio("C", 0, "VTexc@@@.rel", 0, -1, 1)

                frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

                ' Each header field is wrapped in <@ @>. The third field carries the selection
                ' start month.
                If Not supInicializaRelatorio(222, "<@" & glbNomeEmpresa & "@>" & "<@" & "Exclusão efetuada no Movto na Dt.Referência - " & Format6(glfDtApura, "dd/mm/yyyy", 0, 0) & "@>" & "<@" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) & "@>" & "<@ @>", Nothing) Then
                    Exit Sub
                End If

            Else
                modSULIB.supSMsgBox("Não foram encontrados dados para exclusão.", vbExclamation)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                modSULIB.supLimpaForm(Form)
                Exit Sub
            End If

            locNoProcesso = 0

            Do While Not sncFuncionario.EOF

                locNoProcesso = locNoProcesso + 1

                pnlFuncionario.Visible = True
                lblFuncionario.Visible = True

                ' Progress text reads "n de total", where total is the RecordCount taken before
                ' the loop.
                lblFuncionario.Caption = "Aguarde... Excluindo Movimento: " & locNoProcesso & " de " & locValor
                ' Reprints the report header whenever the print routine has moved to a new page.
                If glbSaltouPagina Then
                    Cabecalho()
                End If

                ' Each employee runs in its own transaction: the movement delete and the
                ' calculation delete commit together. A failed movement delete rolls back and ends
                ' the whole run.
                supBeginTrans()

                locSQL = "DELETE FROM MovimentoTransporte " & vbNewLine _
                       & " WHERE MovimentoTransporte.CdMatricula         = " & sncFuncionario("cdMatricula").Value & vbNewLine _
                       & "   AND MovimentoTransporte.SqContrato          = " & sncFuncionario("sqContrato").Value & vbNewLine _
                       & "   AND MONTH(MovimentoTransporte.DtRefPeriodo) = " & Format6(glfDtApura, "mm", 0, 0) & vbNewLine _
                       & "   AND YEAR(MovimentoTransporte.DtRefPeriodo)  = " & Format6(glfDtApura, "yyyy", 0, 0)

                If Not modSUSQL.supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSJET, modSUSQL.glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' The calculation removed is the one for the discount reference date
                ' glfDtRefDesconto, not for the calculation month.
                DeletaCalculoMatricula(sncFuncionario("CODIGOPESSOA").Value, _
                      sncFuncionario("cdMatricula").Value, _
                      sncFuncionario("sqContrato").Value, _
                      glfDtRefDesconto, 9, 1, False, False, False, 0, True, 0)

                supCommitTrans()

                ' The log entry is written after the commit, so it only records completed
                ' deletions.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC -" & "Movto transp./Ficha Financeira-" & "Data Ref:" & Format6(glfDtApura, "dd/mm/yyyy", 0, 0) & "  Data Ref.Desconto:" & Format6(glfDtRefDesconto, "dd/mm/yyyy", 0, 0) & "  Matricula:" & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("sqContrato").Value)

                DeletaFiltroResultadoCod(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, 39)

                ' Report line layout: registration formatted "######-#" and right-aligned in 9
                ' columns, two spaces, then the name in upper case cut or padded to 41 characters.
                ' For registration 12345 this gives "1234-5" with three leading spaces.
                ' CriticaCalendario uses the same layout.
                glfLinha = Space(9 - Len6(Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0)))
                glfLinha = glfLinha & Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0) & "  "
                glfLinha = glfLinha & UCase(Mid(sncFuncionario("nmFuncionario").Value, 1, 41))
                glfLinha = glfLinha & Space(41 - Len6(Mid(sncFuncionario("nmFuncionario").Value, 1, 41))) & "  "

                supImprimeLinha(glfLinha, "")

                sncFuncionario.MoveNext()

            Loop

            If locValor > 0 Then
                modSULIB.supSMsgBox("Exclusão do movimento efetuada com sucesso.", MB_ICONINFORMATION)
                InstanciaProgressoDestroi()
                supImprimeLinha("", "")
                ' The count is first grouped with "##,##0" and then right-aligned in six
                ' characters by "@@@@@@".
                glfLinha = Space(27) & "   TOTAL DE FUNCIONÁRIOS : " & Format6(Format6(locValor, "##,##0", 0, 0), "@@@@@@", 0, 0)
                supImprimeLinha(glfLinha, "")
                supFinalizaRelatorio(Nothing)
            End If

            sncFuncionario.Close()

            If glfTabelaWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(glfTabelaWork)
            End If

        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault

        modSULIB.supLimpaForm(Form)

        Exit Sub

' A supVerificaErro result of 1 retries the failing statement through Resume. A result of 2 clears
' the form, and any other value just leaves the sub.
TrataErro:
        Select Case modSULIB.supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                modSULIB.supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Resets the screen to its initial state. It does nothing while glfProcessando is non-zero, so
    ''' a running process keeps its display.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

		Try

			If glfProcessando <> 0 Then
				Exit Sub
			End If

			lblFuncionario.Caption = ""
			If supAmbienteDesktop() Then
				pnlPercentual.Visible = False
			End If
			Me.pnlFuncionario.Visible = False
			Me.lblFuncionario.Visible = False
			sbbButtonBar.Buttons.Item("Calcula").Enabled = True
			sbbButtonBar.Buttons.Item("Exclui").Enabled = True
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
			glfMantemFormAberto = False
			cmdCancela.Enabled = False
            cmdCancela.Visible = False

            ' Emptying glfMostra makes the UBound6 > 0 test in cmdSeleciona_Click false, so no
            ' month lookup happens until the list is filled again.
            ReDim glfMostra(0)
            Me.TrgMostradata.Rows = 0

            mskDtApura.Clear()
			' The period frame is shown only when the "distinct" option is chosen.
			If optDistinto.Value = False Then
				FraPeriodos.Visible = False
			Else
				FraPeriodos.Visible = True
			End If
			Me.lblDtFeriado.Caption = ""
			Me.lblDtFerias.Caption = ""
			Me.lblDtAfastamento.Caption = ""
			Me.lblDtFaltas.Caption = ""
			modSULIB.supSelecionaCampo(mskDtRefDesconto)
			modSULIB.supVoltaCampo(mskDtRefDesconto)

		Catch e As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try

	End Sub


	''' <summary>
	''' Opens the employee selection, starting from the first day of the month in mskDtApura, with
	''' dismissed employees hidden and excluded. The month field and discount date are then synced
	''' to the result.
	''' </summary>
	Private Sub cmdSeleciona_Click()

		Try

			If glfProcessando <> 0 Then
				Exit Sub
			End If

			Me.dadosSelecaoFuncionario.dtDe = "01/" + Me.mskDtApura.FormattedText
			Me.dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
			Me.dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            Me.dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            Me.dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            GPForms.frmSeleciona.Show(Me.dadosSelecaoFuncionario)

            ' The calculation month is taken back from the end date chosen in the selection.
            mskDtApura.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
			' Runs only if the month differs from the previous glfDtApura and glfMostra has
			' entries. Index 0 is skipped. The first entry whose campo2 equals the new mm/yyyy
			' supplies the discount month (campo1) and becomes the grid's row count.
			If glfDtApura <> "01/" & mskDtApura.FormattedText And UBound6(glfMostra, 1) > 0 Then
				For x = 1 To UBound6(glfMostra, 1)
					If glfMostra(x).campo2 = mskDtApura.FormattedText Then
						mskDtRefDesconto.Text = Format6(glfMostra(x).campo1, "mmyyyy", 0, 0)
						glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText
						TrgMostradata.Rows = x
						Exit For
					End If
				Next
			End If

			' glfDtApura is updated only here, after the comparison above, which needs its
			' previous value.
			glfDtApura = "01/" + mskDtApura.FormattedText
			' With optEscala, the calculation-date boxes are enabled only for the options already
			' checked. Otherwise they are disabled and set to 1 wherever the main option is
			' checked. DescontaDiasCompetencia needs both the main box and its calculation-date
			' box set to subtract anything.
			If optEscala.Value Then
				Me.FraPelaDtApuracao.Enabled = True
				If chkInFerias.Value = 1 Then
					Me.chkInFeriasApura.Enabled = True
				End If
				If chkInFeriado.Value = 1 Then
					Me.chkInFeriadoApura.Enabled = True
				End If
			Else
				Me.FraPelaDtApuracao.Enabled = False
				Me.chkInFeriasApura.Enabled = False
				Me.chkInFeriadoApura.Enabled = False
				If chkInFerias.Value = 1 Then
					Me.chkInFeriasApura.Value = 1
				End If
				If chkInFeriado.Value = 1 Then
					Me.chkInFeriadoApura.Value = 1
				End If
			End If

			modSULIB.supVoltaCampo(Me.mskDtRefDesconto)

		Catch e As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Hides the progress panel and label on entering the select button, unless a process is
	''' running.
	''' </summary>
	Private Sub cmdSeleciona_Enter()

		Try

			If glfProcessando <> 0 Then
				Exit Sub
			End If
			If supAmbienteDesktop() Then
				pnlPercentual.Visible = False
			End If
			Me.pnlFuncionario.Visible = False
			Me.lblFuncionario.Visible = False

		Catch e As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub


	' Montagem do arquivo temporario para processar espelho
	Private Function CriaTabelaTemp() As Short

		' Returns -1 when the table is created or when the error equals this constant, and 0 for
		' any other error or failure.
		Const wERRO_CRIACAO_TABELA As Integer = 3010

		CriaTabelaTemp = -1

		On Error GoTo TrataErro

		' The block is entered when the call returns True, which compares equal to 0 once negated.
		' The function then leaves with -1.
		If (Not supCreateRecordset("CREATE TABLE [dbo].[" & glfNomeTabela & "] " & vbNewLine _
							  & "                           (" & vbNewLine _
							  & "                              [cdLotacao]     [varchar] (20) NULL," & vbNewLine _
							  & "                              [cdMatricula]   [int]      NOT NULL," & vbNewLine _
							  & "                              [sqContrato]    [smallint] NOT NULL," & vbNewLine _
							  & "                              [nmFuncionario] [varchar] (50) NULL" & vbNewLine _
							  & "                           )" _
							  , 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSJET, modSUSQL.glbPlataforma)) = 0 Then

			' On platform 1, the work database's table definitions are refreshed after the CREATE.
			If modSUSQL.glbPlataforma = 1 Then
				glbDatabaseWork.TableDefs.Refresh()
			End If
			Exit Function
		End If

' Reached by an error, or by falling through when the call returns False with Err().Number equal
' to 0. In that second case the number differs from the constant, so 0 is returned.
TrataErro:
		If Err().Number <> wERRO_CRIACAO_TABELA Then
			CriaTabelaTemp = 0
		End If
	End Function
	''' <summary>
	''' Prints a check line for the employee on the current sncFuncionario row, using the Exclui
	''' line layout followed by PMsg, and counts it in glfNrCritica. DoEvents6 runs first so the
	''' interface can process pending events before glbRelatorioCancelado is tested.
	''' </summary>
	Private Sub CriticaCalendario(ByVal PMsg As Object)

		DoEvents6()

		' A zero glfControle is set to True, which Visual Basic stores as -1.
		If glfControle = 0 Then
			glfControle = True
		End If

		If glbRelatorioCancelado = False Then

			glfLinha = Space(9 - Len6(Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0)))
			glfLinha = glfLinha & Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0) & "  "
			glfLinha = glfLinha & UCase(Mid(sncFuncionario("nmFuncionario").Value, 1, 41))
			glfLinha = glfLinha & Space(41 - Len6(Mid(sncFuncionario("nmFuncionario").Value, 1, 41))) & "  "
			glfLinha = glfLinha & PMsg

			supImprimeLinha(glfLinha, "")

			glfNrCritica = glfNrCritica + 1

		End If

	End Sub

	''' <summary>
	''' Subtracts holiday and vacation days from glfNrDiasUteis and adds them to glfFeriadoDesc and
	''' glfFeriasDesc. When chkqtMensal is set, the second counter set gets the same changes. Each
	''' deduction needs both its main checkbox and its calculation-date checkbox.
	''' </summary>
	Private Sub DescontaDiasCompetencia()
		If chkInFeriado.Value = 1 And glcDiasFeriadoValeTrans > 0 Then
			If chkInFeriadoApura.Value = 1 Then
				glfNrDiasUteis = glfNrDiasUteis - glcDiasFeriadoValeTrans
				glfFeriadoDesc = glfFeriadoDesc + glcDiasFeriadoValeTrans
				If chkqtMensal.Value = 1 Then
					glfNrDiasUteis2 = glfNrDiasUteis2 - glcDiasFeriadoValeTrans
					glfFeriadoDesc2 = glfFeriadoDesc2 + glcDiasFeriadoValeTrans
				End If
			End If
		End If
		' Vacation days that fall on holidays are removed only when the holiday deduction is also
		' active. With 22 working days, 2 holidays, 5 vacation working days and 1 vacation
		' holiday, all boxes on gives 22 − 2 − 5 − 1 = 14. With the holiday boxes off, it gives 22
		' − 5 = 17.
		If chkInFerias.Value = 1 AndAlso (glcDiasUteisFeriasVTrans > 0 Or glcDiasFeriadoFeriasVTrans > 0) Then
			If chkInFeriasApura.Value = 1 Then
				If chkInFeriado.Value = 1 Then
					If chkInFeriadoApura.Value = 1 Then
						glfNrDiasUteis = glfNrDiasUteis - glcDiasUteisFeriasVTrans - glcDiasFeriadoFeriasVTrans
						glfFeriasDesc = glfFeriasDesc + (glcDiasUteisFeriasVTrans + glcDiasFeriadoFeriasVTrans)
						If chkqtMensal.Value = 1 Then
							glfNrDiasUteis2 = glfNrDiasUteis2 - glcDiasUteisFeriasVTrans - glcDiasFeriadoFeriasVTrans
							glfFeriasDesc2 = glfFeriasDesc2 + (glcDiasUteisFeriasVTrans + glcDiasFeriadoFeriasVTrans)
						End If
					Else
						glfNrDiasUteis = glfNrDiasUteis - glcDiasUteisFeriasVTrans
						glfFeriasDesc = glfFeriasDesc + glcDiasUteisFeriasVTrans
						If chkqtMensal.Value = 1 Then
							glfNrDiasUteis2 = glfNrDiasUteis2 - glcDiasUteisFeriasVTrans
							glfFeriasDesc2 = glfFeriasDesc2 + glcDiasUteisFeriasVTrans
						End If
					End If
				Else
					glfNrDiasUteis = glfNrDiasUteis - glcDiasUteisFeriasVTrans
					glfFeriasDesc = glfFeriasDesc + glcDiasUteisFeriasVTrans
					If chkqtMensal.Value = 1 Then
						glfNrDiasUteis2 = glfNrDiasUteis2 - glcDiasUteisFeriasVTrans
						glfFeriasDesc2 = glfFeriasDesc2 + glcDiasUteisFeriasVTrans
					End If
				End If
			End If
		End If
	End Sub
End Class
