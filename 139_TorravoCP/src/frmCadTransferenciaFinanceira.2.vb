' Holds part of the financial transfer form: the Excel output for the "Anexo XI" report and the
' handlers for the transfer code and destination fields. The report code shares the row cursor
' locLinhaXLS through the modSUEXCEL helpers. ImprimeCabecalhoAnexoXI writes the header block, and
' subPreencheLinhaAnexoXI then pads the page with empty bordered rows. The lookup buttons hand
' their choice back through the global glbItemSelect. Leaving the code field either fills in the
' next free code or loads the date of an existing transfer.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports CP.Geral
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports System.Windows.Forms
Imports VBLibrary
Imports Torravo.CP.ApplicationServices

Partial Public Class frmCadTransferenciaFinanceira
    Inherits SUControls.SUForm

	Private Sub ImprimeCabecalhoAnexoXI()
		
		' Column widths are set before any text is written, for the four columns the title rows
		' later merge across.
		Call modSUEXCEL.supXLSAjustaColuna(1, 37.0#)
		Call modSUEXCEL.supXLSAjustaColuna(2, 37.0#)
		Call modSUEXCEL.supXLSAjustaColuna(3, 40.0#)
		Call modSUEXCEL.supXLSAjustaColuna(4, 16.0#)
		
		Call modSUEXCEL.supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C", 10, XL_ESTILO.XLS_NEGRITO)
		Call modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
		Call modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
		
		Call modSUEXCEL.supXLSImprimeCelula("ANEXO XI", locLinhaXLS, 1, "C", 10, XL_ESTILO.XLS_NEGRITO)
		Call modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
		Call modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
		
		Call modSUEXCEL.supXLSImprimeCelula("ANALÍTICO DA PREVISÃO DAS TRANSFERÊNCIAS FINANCEIRAS", locLinhaXLS, 1, "C", 10, XL_ESTILO.XLS_NEGRITO)
		Call modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
		Call modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
		
		Call modSUEXCEL.supXLSImprimeCelula("Exercício de " & Year(glbDtMovimento), locLinhaXLS, 1, "C")
		Call modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
		Call modSUEXCEL.supXLSPulaLinha(2, locLinhaXLS)
		
		' Each caption cell is merged over two rows (locLinhaXLS and locLinhaXLS + 1), so the
		' caption band is two rows tall; that is why the border block and the final skip both
		' cover two rows.
		Call modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 1)
		' The caption names either an organ or a managing unit, depending on the same UtilizaOrgao
		' flag that chooses the lookup table for the destination field.
		If glfServicoTransfFinanc.UtilizaOrgao Then
			Call modSUEXCEL.supXLSImprimeCelula("ÓRGÃO RESPONSÁVEL PELO REPASSE", locLinhaXLS, 1, "C", 8, XL_ESTILO.XLS_NEGRITO, , , , "C", , , True)
		Else
            Call modSUEXCEL.supXLSImprimeCelula("UNIDADE GESTORA RESPONSÁVEL PELO REPASSE", locLinhaXLS, 1, "C", 8, XL_ESTILO.XLS_NEGRITO, , , , "C", , , True)
        End If
		Call modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS + 1, 2)
		If glfServicoTransfFinanc.UtilizaOrgao Then
			Call modSUEXCEL.supXLSImprimeCelula("ÓRGÃO DE DESTINO DO REPASSE", locLinhaXLS, 2, "C", 8, XL_ESTILO.XLS_NEGRITO, , , , "C", , , True)
		Else
            Call modSUEXCEL.supXLSImprimeCelula("UNIDADE GESTORA DE DESTINO DO REPASSE", locLinhaXLS, 2, "C", 8, XL_ESTILO.XLS_NEGRITO, , , , "C", , , True)
        End If
		Call modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS + 1, 3)
		Call modSUEXCEL.supXLSImprimeCelula("FINALIDADE", locLinhaXLS, 3, "C", 8, XL_ESTILO.XLS_NEGRITO, , , , "C", , , True)
		Call modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS + 1, 4)
		Call modSUEXCEL.supXLSImprimeCelula("VALOR", locLinhaXLS, 4, "C", 8, XL_ESTILO.XLS_NEGRITO, , , , "C", , , True)
		Call modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 4)
		Call modSUEXCEL.supXLSPulaLinha(2, locLinhaXLS)
		
	End Sub
	
	''' <summary>
	''' Adds bordered empty rows until the cursor reaches the last row of the current page. For
	''' example, with 50 rows per page on page 2, rows are added until locLinhaXLS reaches 100. If
	''' the cursor is already at or past that row, nothing is written.
	''' </summary>
	Private Function subPreencheLinhaAnexoXI()
		
		' The loop ends only as supXLSPulaLinha moves locLinhaXLS forward.
		Do While locLinhaXLS < glbnrLinhasPorPagina * locNmroPagina
			Call modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4)
			Call modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
		Loop 
		
	End Function
	
	Private Sub mskcdUGDestino_ButtonClick() Handles mskcdUGDestino.ButtonClick
		
		If Not glfServicoTransfFinanc.UtilizaOrgao Then
			' In managing-unit mode the lookup is limited to codes below 9998; in organ mode no
			' filter is set here.
			glbWhere = "(cdUnidadeGestora < 9998)"
			Call funConsultaTabela("PPAUnidadeGestora", True)
			If glbItemSelect <> "" Then
				Me.mskcdUGDestino.Text = glbItemSelect
				' Pads the selected code to four digits, so 7 becomes "0007".
				mskcdUGDestino.Text = VB6Methods.Format6(mskcdUGDestino.Text, "0000", 0, 0)
				' Clears the shared selection so a later lookup cannot pick up this stale value.
				glbItemSelect = VB6VariantMethods.Null6
				' Sends a TAB keystroke, moving focus on as if the user had pressed it.
				modRotinas.SendKeys("{TAB}", False)
			End If
		Else
			Call funConsultaTabela("Orgao", True)
			If glbItemSelect <> "" Then
				Me.mskcdUGDestino.Text = glbItemSelect
				mskcdUGDestino.Text = VB6Methods.Format6(mskcdUGDestino.Text, "0000", 0, 0)
				glbItemSelect = VB6VariantMethods.Null6
				modRotinas.SendKeys("{TAB}", False)
			End If
		End If
		
	End Sub
	
	Private Sub mskcdTransferenciaFinanceira_ButtonClick() Handles mskcdTransferenciaFinanceira.ButtonClick
		
		glbConnect = glbDataBasePAODBC.Connect
		glbNomeDatabase = ""
		glbTituloConsulta = "Transferências Financeiras"
		
		' The six fields line up by position with the six column captions and the six widths
		' below.
		glbCampo = "[cdTransferenciaFinanceira] [dtAlteracao] [cdOrgaoUGOrigem] [cdOrgaoUGDestino] [dsFinalidade] [vlTransferido]"
		If glfServicoTransfFinanc.UtilizaOrgao Then
			glbNomeColunas = "[Código][Data Alteração] [Órgão Concessor] [Órgão Recebedor] [Finalidade] [Valor Transferido]"
		Else
			glbNomeColunas = "[Código][Data Alteração] [UG Concessora] [UG Recebedora] [Finalidade] [Valor Transferido]"
		End If
		glbTamanhoColunas = "7 13 15 15 40 17"
		glbRetorno = "cdTransferenciaFinanceira"
		glbSQL = "SELECT * FROM PPATransferenciaFinanceira ORDER BY cdTransferenciaFinanceira"
		
		Call sugConsultaTabela(glbSQL)
		If glbItemSelect <> "" Then
			mskcdTransferenciaFinanceira.Text = glbItemSelect
			glbItemSelect = VB6VariantMethods.Null6
			modRotinas.SendKeys("{TAB}", False)
		End If
		
	End Sub
	
	Private Sub mskcdTransferenciaFinanceira_Leave() Handles mskcdTransferenciaFinanceira.Leave
		
		Dim vlTxtSql As String
		Dim vlnmTransferenciaFinanceira As Short
		
		vlTxtSql = ""
		
		' Stops when the field fails validation.
		If Not supValidaCampo(mskcdTransferenciaFinanceira) Then Exit Sub
		
		' An empty code or "0" means a new record, so the next code is taken as MAX + 1. For
		' example, a maximum of 41 gives 42, and no row at all gives 1.
		If mskcdTransferenciaFinanceira.Text = "" Or mskcdTransferenciaFinanceira.Text = "0" Then
			glbSQL = "SELECT MAX(cdTransferenciaFinanceira) as cdTransferenciaFinanceira FROM PPATransferenciaFinanceira"
			If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.AbrirInstantInformation, glbPlataforma) Then Exit Sub
			If glbSnapShot.EOF Then
				mskcdTransferenciaFinanceira.Text = "1"
			Else
				If glbSnapShot("cdTransferenciaFinanceira").Value > 0 Then
					vlnmTransferenciaFinanceira = CShort(glbSnapShot("cdTransferenciaFinanceira").Value)
				Else
					vlnmTransferenciaFinanceira = 0
				End If
				mskcdTransferenciaFinanceira.Text = CStr(vlnmTransferenciaFinanceira + 1)
			End If
			Call glbSnapShot.Close()
		End If
		
		Dim rfsObj As New RecordSetFinanceira
		' Val turns the text into a number, so "042" is queried as 42.
		vlTxtSql = "SELECT DtAlteracao FROM PPATransferenciaFinanceira " & "WHERE cdTransferenciaFinanceira=" & CStr(Val(mskcdTransferenciaFinanceira.Text))
		
		If rfsObj.ExecSQL(vlTxtSql, enuBancoFinanceira.BASEFINANCEIRA) = True Then
			' The date is loaded only when exactly one row matches; otherwise the date field keeps
			' its current text.
			If rfsObj.RecordCount = 1 Then
				mskdtAlteracao.Text = VB6Methods.Format6(rfsObj.Value("dtAlteracao"), "dd/mm/yyyy", 0, 0)
			End If
			rfsObj = Nothing
			' Once the query runs, the date is unlocked and the code is locked whether or not a
			' record was found, so the code cannot change while the record is being edited.
			mskdtAlteracao.Enabled = True
			mskcdTransferenciaFinanceira.Enabled = False
		End If
		
	End Sub
	
End Class
