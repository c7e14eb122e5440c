' Serves as the screen controller for an employee's absence and leave statement, which lists
' service-time, vacation and thirteenth-salary periods in three grids backed by in-memory row
' arrays. Each grid has a pair of picture buttons that act as a toggle: clicking one hides it,
' shows its partner, writes "0" or "1" into campo1 of every row up to that grid's counter, and
' then refreshes the grid. The print action sets up shared state and calls subImprimeRelatorio.
' Three header routines write the section headings through the shared print buffer locLinha.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBDialogs = VBLibrary.VBDialogs

Partial Public Class clrExtratoFaltasAfastamentos
	Inherits SULibrary.SUControlador
#Region "clsSelecionarFuncionario"
	Dim WithEvents SelecaoFuncionario As Torravo.GP.clsSelecionarFuncionario
	Private snpGrupoFaixaTempoItemDia, SnpAfastFaltas, snpPeriodo13SParcelas As VBLibrary.DAORecordset
	Private snpAfastamento, SnpTempoServico, snpFaltas, snpGrupoFaixaTempo, snpGrupoFaixaTempoItem, SnpTipoFerias As VBLibrary.DAORecordset
	Private locPrimeiraVez As Short
	''' <summary>
	''' Row arrays are walked from index 1 to the matching counter in LocContadorTempSer,
	''' LocContadorFerias or LocContador13, so those counters must not exceed the arrays' upper
	''' bounds.
	''' </summary>
	Private LocMovimentoTempoServico() As typQualquer
	Private LocMovimentoFerias() As typQualquer
	Private LocMovimentoDecimo() As typQualquer
	'Declarar como short para ficar igual ao sistema atual
	Private StatusLog As Short
	Private locLinha As String
	Private LocContador13, LocContadorFerias, LocContadorTempSer As Short
	Private LocImprimiuAfas, LocPrimeiraFaixa, LocJaImpFaltas, LocJaImpFaltasGru, LocJaImpAfastaGru As Boolean
	Private LocDtInicialAfasFal, LocDtFinalAfastFal As Object
	Private LocNrDias, LocDiasJan, LocDiasFev, LocDiasMar, LocDiasAbr, LocDiasMai, LocDiasJun As Short
	Private LocDiasJul, LocDiasAgo, LocDiasSet, LocDiasOut, LocDiasNov, LocDiasDez As Short
	Private LocDiasJanTl, LocDiasFevTl, LocDiasMarTl, LocDiasAbrTl, LocDiasMaiTl, LocDiasJunTl As Short
	Private LocDiasJulTl, LocDiasAgoTl, LocDiasSetTl, LocDiasOutTl, LocDiasNovTl, LocDiasDezTl As Short
	Private LocNrHoras As Double
	Private locImprimeTotal As Boolean

	Public WithEvents Picture1 As SUControls.ISUPictureBox
	Public WithEvents Picture2 As SUControls.ISUPictureBox
	Public WithEvents trgPeriodosTempoServico As SUControls.ISUGrid
	Public WithEvents Picture3 As SUControls.ISUPictureBox
	Public WithEvents Picture4 As SUControls.ISUPictureBox
	Public WithEvents trgPeriodosFerias As SUControls.ISUGrid
	Public WithEvents Picture5 As SUControls.ISUPictureBox
	Public WithEvents Picture6 As SUControls.ISUPictureBox
	Public WithEvents trgPeriodosDecimo As SUControls.ISUGrid
#End Region

#Region "Moviementação da Barra de Botões do Tempo de Serviço"
	''' <summary>
	''' Hides Picture1 and shows Picture2, then clears the flag on every service-time row.
	''' Picture2_Click does the reverse, so only one button of the pair is visible at a time. With a
	''' counter of 0 the loop is skipped and only the visibility swaps.
	''' </summary>
	Public Sub Picture1_Click()
		Try
			Picture1.Visible = False
			Picture2.Visible = True
			Dim i As Short
			For i = 1 To LocContadorTempSer
				LocMovimentoTempoServico(i).campo1 = "0"
			Next i
			trgPeriodosTempoServico.Refresh(0)
		Catch ex As Exception
			' Every handler sends failures to supTrataErro through Err instead of the caught
			' exception object.
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Sets every service-time row's campo1 to "1", which is the opposite of Picture1_Click.
	''' </summary>
	Public Sub Picture2_Click()
		Try
			Picture2.Visible = False
			Picture1.Visible = True
			Dim i As Short
			For i = 1 To LocContadorTempSer
				LocMovimentoTempoServico(i).campo1 = "1"
			Next i
			trgPeriodosTempoServico.Refresh(0)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
#End Region

#Region "Movimentação da Barra de Botão das Férias"
	''' <summary>
	''' Same toggle for the vacation grid: Picture3 writes "0", and Picture4 writes "1" and brings
	''' Picture3 back.
	''' </summary>
	Public Sub Picture3_Click()
		Try
			Picture4.Visible = True
			Picture3.Visible = False
			Dim i As Short
			For i = 1 To LocContadorFerias
				LocMovimentoFerias(i).campo1 = "0"
			Next i
			trgPeriodosFerias.Refresh(0)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub Picture4_Click()
		Try
			Picture4.Visible = False
			Picture3.Visible = True
			Dim i As Short
			For i = 1 To LocContadorFerias
				LocMovimentoFerias(i).campo1 = "1"
			Next i
			trgPeriodosFerias.Refresh(0)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
#End Region

#Region "Movimentação da Barra de Botão do Decimo Terceiro "
	''' <summary>
	''' Same toggle for the thirteenth-salary grid, bounded by LocContador13: Picture5 writes "0",
	''' and Picture6 writes "1".
	''' </summary>
	Public Sub Picture5_Click()
		Try
			Picture5.Visible = False
			Picture6.Visible = True
			Dim i As Short
			For i = 1 To LocContador13
				LocMovimentoDecimo(i).campo1 = "0"
			Next i
			trgPeriodosDecimo.Refresh(0)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub Picture6_Click()
		Try
			Picture5.Visible = True
			Picture6.Visible = False
			Dim i As Short
			For i = 1 To LocContador13
				LocMovimentoDecimo(i).campo1 = "1"
			Next i
			trgPeriodosDecimo.Refresh(0)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
#End Region

	''' <summary>
	''' Restores the default mouse pointer and marks the first band before printing. LocNrHoras is
	''' zeroed afterwards so the next print starts from zero, but it is not reset if
	''' subImprimeRelatorio throws.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
		Try
			VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			LocPrimeiraFaixa = True
			subImprimeRelatorio()
			LocNrHoras = 0
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Each heading routine calls supImprimeLinha before and after composing the fixed 132-column
	''' heading into locLinha, so it depends on the state of that shared buffer.
	''' </summary>
	Private Sub CriaCabecalhoDecimoTerceiro()
		SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
		SULibrary.modSUPRINT.supMontaLinha(locLinha, "DÉCIMO TERCEIRO                     CICLO      ADQUIRIDO    DIREITO     PERDIDO    SALDO      13S - ADTO   ", 132, "E", 1)
		SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
	End Sub

	''' <summary>
	''' The service-time and vacation headings share the same column layout and differ only in the
	''' first label. The thirteenth-salary heading has its own columns and no interruption or
	''' closing dates.
	''' </summary>
	Private Sub CriaCabecalhoTempoServico()
		SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
		SULibrary.modSUPRINT.supMontaLinha(locLinha, "BENEFÍCIOS POR TEMPO DE SERVIÇO   CICLO    ADQUIRIDO   DIREITO   PERDIDO   CONCEDIDO  SALDO  DATA DA INTERRUPÇÃO  DATA DE FECHAMENTO", 132, "E", 1)
		SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
	End Sub

	Private Sub CriaCabecalhoFerias()
		SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
		SULibrary.modSUPRINT.supMontaLinha(locLinha, "FÉRIAS                            CICLO    ADQUIRIDO   DIREITO   PERDIDO   CONCEDIDO  SALDO  DATA DA INTERRUPÇÃO  DATA DE FECHAMENTO", 132, "E", 1)
		SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
	End Sub
End Class
