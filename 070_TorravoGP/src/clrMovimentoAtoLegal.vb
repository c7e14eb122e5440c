' Prints break subtotals for the "Movimento de Atos Legais" report (code 210) and writes that
' report's column and parameter definitions to the database. The two break routines keep their
' state in class fields. These are the previous cargo code and its running quantity, a stack of
' levels in glfTabNiveis whose top index is glfIndNivel, and one row of accumulated values per
' level in ArrayValorVerbas. Both break routines read snpControleQuebra, so it must sit on the
' current record before they are called. The two Atualiza routines only send INSERT statements
' through supCreateRecordset, and every row they write belongs to report code 210.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUSTR
Imports SULibrary.modSUDATAS
Imports SULibrary.modSUPRINT
Imports SULibrary.modSURECURSOS
Imports SULibrary.clsSearchManager
Imports SULibrary.modSUEDICAO
Imports Microsoft.VisualBasic.DateAndTime

Imports VBLibrary
Imports SUControls

Partial Public Class clrMovimentoAtoLegal
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Cargo code of the last record seen. Analisar_Quebra_De_Cargo compares each new code against
	''' it to detect a change.
	''' </summary>
	Dim glfCdCargoAnterior As Short
	''' <summary>
	''' Running quantity for the current cargo. The cargo total is printed only when this is above
	''' zero, and it is reset to 0 at every cargo change.
	''' </summary>
	Dim glfVlrTotalCargo As Double
	''' <summary>
	''' Set to True when a cargo break meets the page-skip condition in Analisar_Quebra_De_Cargo;
	''' nothing in these routines clears it.
	''' </summary>
	Dim glfSaltarDePagina As Short
	Dim glfQuebrouCargo As Short
	''' <summary>
	''' Record source for the break logic, read for nrNivel on a cargo change and for cdLotacao on a
	''' same-level comparison.
	''' </summary>
	Dim snpControleQuebra As DAORecordset
	''' <summary>
	''' Stack of open levels, one entry per index from 0 up to glfIndNivel; each entry carries the
	''' Nivel number and the cdLotacao it was opened for.
	''' </summary>
	Dim glfTabNiveis() As GlbTotais
	''' <summary>
	''' Index of the deepest open level in glfTabNiveis and ArrayValorVerbas. It grows by one on a
	''' deeper level and drops back when levels close.
	''' </summary>
	Dim glfIndNivel As Short
	Dim glfImprimeCabecalho As Short
	Dim glfPrimeiraVez As Short
	Dim snpMovimento As DAORecordset
	Dim snpWk As DAORecordset
	Dim snpw1 As DAORecordset
	Dim snpw2 As DAORecordset
	Dim glfMovimento(,) As String
	Dim glfTipoEfetividade() As typQualquer
	Dim glfTipoMovimento() As typQualquer
	Dim glfTipoDocumento() As typQualquer
	Dim ArrayWork() As typQualquer
	Dim glfDtInicioValidade() As String
	Dim glfDtFimValidade() As String
	Dim glfTamanhoMascara As Short
	Dim glfNivelCabecalho As Short
	Dim glfContador As Short
	Dim ArrayAnterior(,) As Object
	Dim glfAux As Short
	Dim glfAux3 As Short
	Dim glfAux4 As Short
	Dim glfAux5 As Short
	Dim ArrayDescricaoVerbas() As VB6FixedString_26
	''' <summary>
	''' Accumulated values indexed by (level index, column). The roll-up loops use columns 1 to
	''' UBound of dimension 2, and each child row is added into the row one index lower.
	''' </summary>
	Dim ArrayValorVerbas(,) As Double
	Dim glfCancelaProcesso As Short
	Dim glfTabItens() As String
	Dim glfMantemFormAberto As Boolean
	Dim glfNrDocto As Double
	Dim snpDataControl As DAORecordset
	Dim glfUsaMascara As Short
	Dim glfControle25 As Short
	Dim glfDsMovimentoAtoLegal As Object
	Dim glfDsDocumentoLegal As Object
	Dim glfColunaAnt As Short
	Dim glfColuna As Short
	Dim glfColunaF As Short
	Dim glfClass As Short
	Dim glfColunaFocu As Short
       Dim glfApuracaoAnt As Short
       Dim glfAnosAp As Double
       Dim glfMesesAP As Double
       Dim glfDiasAP As Double
       Dim glfDiasCorridosAP As Double
       Dim glfApuracaoINSS As Short
	Dim glfInFilter As Boolean
	Dim snpWorkFilter As DAORecordset
	Dim Coluna As Short
	Dim linha As Short

       ''' <summary>
       ''' WithEvents lets this class handle events raised by these control objects through Handles
       ''' clauses.
       ''' </summary>
       Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
       Friend WithEvents optOcorrencia As ISUOptionButton
	Friend WithEvents trgMovimento As ISUGrid
	Friend WithEvents mskSqContrato As ISUMask
	Friend WithEvents trgDataControl As ISUGrid
	Friend WithEvents pnlAviso As SUSSPanel
	Friend WithEvents cmdCancelaProcesso As ISUCommandButton
	Friend WithEvents chkGera As ISUCheckBox
	Friend WithEvents fraDados As ISUFrame
	Friend WithEvents optMatricula As ISUOptionButton
	Friend WithEvents optGeraSeleciona As ISUOptionButton
	Friend WithEvents cmdAtoLegal As ISUCommandButton
	Friend WithEvents sbbButtonBar As ISUButtonBar
	Friend WithEvents chkTodasVencidas As ISUCheckBox
	Friend WithEvents mskcdTipoAto As ISUMask
	Friend WithEvents mskcdTipoEfetividade As ISUMask
	Friend WithEvents mskcdTipoDocumento As ISUMask
       Friend WithEvents ocxTab1 As ISUSSTab
       Friend WithEvents trgTipoMovimento As ISUGrid
	Friend WithEvents trgOcorrencias As ISUGrid
	Friend WithEvents trgDocumento As ISUGrid
	Friend WithEvents optInicioFim As ISUOptionButton
	Friend WithEvents optValidade As ISUOptionButton
	Friend WithEvents mskDtInicioValidade As ISUMask
	Friend WithEvents mskDtFinalValidade As ISUMask
	Friend WithEvents cmdCancela As ISUCommandButton
	Friend WithEvents fraImprime As ISUFrame
	Friend WithEvents fraInformar As ISUFrame
	Friend WithEvents fraGera As ISUFrame
	Friend WithEvents cmdCancelaObs As ISUCommandButton
	Friend WithEvents fraObservacao As ISUFrame
	Friend WithEvents optTodos As ISUOptionButton
	Friend WithEvents cmdOK As ISUCommandButton
	Friend WithEvents lstClassificacao As ISUListBox
	Friend WithEvents mskDataDe As ISUMask
       Friend WithEvents mskDataAte As ISUMask
       Friend WithEvents txtNmFuncionario As ISUMask
       Friend WithEvents txtCdMatricula As ISUMask
       Friend WithEvents OpcData As ISUOptionButton
       Friend WithEvents lstPrioridade As ISUListBox
       Friend WithEvents cmdOkObs As ISUCommandButton
       Friend WithEvents txtObservacao As ISUMask
       Friend WithEvents mskdtInicioMovto As ISUMask
       Friend WithEvents msknrOcor As ISUMask
       Friend WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
       Friend WithEvents lblObservacao As ISULabel

	''' <summary>
	''' Runs once per record with that record's cargo code. When the code differs from the previous
	''' one, it closes the old cargo group before starting the new one.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
		If glfCdCargoAnterior <> CargoLido Then
			' Skips the total block for a cargo whose quantity is 0 or negative, so no empty
			' "Total do Cargo" lines are printed.
			If glfVlrTotalCargo > 0 Then
				' Under Option Strict Off, True is stored in this Short as -1.
				glfQuebrouCargo = True
				supImprimeLinha("", "")
				supImprimeLinha("                   Total do Cargo ", "<CR>")
				' Pads 61 spaces so the quantity lines up under its column, then formats the total
				' with the "@@@@" pattern through Format6.
				supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(glfVlrTotalCargo, "@@@@", 0, 0), "")
			End If
			' Requests a page skip in two cases: the break record's nrNivel is at or above the
			' configured skip level (numerically <=), or the cargo-skip option is on. No skip is
			' requested if a page was just skipped.
			If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
				glfSaltarDePagina = True
			End If
			' The new code and the zero total are stored only after printing, so the printed total
			' always belongs to the cargo that just ended.
			glfCdCargoAnterior = CargoLido
			glfVlrTotalCargo = 0
		End If
	End Sub

	''' <summary>
	''' Keeps the level stack in step with the incoming level number. A deeper level pushes a new
	''' entry. The same level with a different lotação closes and reopens the top entry. A shallower
	''' level closes every entry down to it, adding each child's values into its parent before that
	''' child is printed and cleared.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
		Dim I, J As Short
		' Deeper level: the index moves up and the new slot is initialised. Nothing is printed,
		' because no group has ended yet.
		If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then
			glfIndNivel = glfIndNivel + 1
			Inicializar_Array_De_Niveis(glfIndNivel, False)
			Exit Sub
		End If
		' Same level number: a break happens only if cdLotacao changed. If it did not, the sub
		' returns without touching anything.
		If glfTabNiveis(glfIndNivel).Nivel = NivelLido Then
			If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
				' Adds this level's values into the row one index lower before printing, so the
				' parent still includes them after this row is reset.
				For J = 1 To VB6ArrayMethods.UBound6(ArrayValorVerbas, 2)
					ArrayValorVerbas(glfIndNivel - 1, J) = ArrayValorVerbas(glfIndNivel - 1, J) + ArrayValorVerbas(glfIndNivel, J)
				Next J
				Imprimir_Totais_Por_Nivel(glfIndNivel)
				Inicializar_Array_De_Niveis(glfIndNivel, False)
				Exit Sub
			End If
		Else
			' Unwinds from the top index down to NivelLido. Example with glfIndNivel=3 and
			' NivelLido=1: rows 3 and 2 are added into their parents, printed and cleared with
			' True. Row 1 is added into row 0, printed and initialised with False. If glfIndNivel
			' is already below NivelLido, the body never runs and the index just moves up by one.
			For I = glfIndNivel To NivelLido Step -1
				' Row 0 has no parent row, so its values are printed but not carried anywhere.
				If I > 0 Then
					For J = 1 To VB6ArrayMethods.UBound6(ArrayValorVerbas, 2)
						ArrayValorVerbas(I - 1, J) = ArrayValorVerbas(I - 1, J) + ArrayValorVerbas(I, J)
					Next J
				End If
				Imprimir_Totais_Por_Nivel(I)
				If I > NivelLido Then
					Inicializar_Array_De_Niveis(I, True)
				Else
					Inicializar_Array_De_Niveis(I, False)
				End If
			Next I
			glfIndNivel = If(I >= 0, I + 1, 0)
		End If
	End Sub

	''' <summary>
	''' Inserts the 17 column definitions of report 210. Titled columns are separated by blank
	''' one-width columns, and the widths total 138. Nothing here checks for existing rows, so each
	''' call sends the same inserts again.
	''' </summary>
	Private Sub AtualizaTabelaColun01()
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                       VALUES (210.00,1.00,'S','Nome',0.00,30.00,0.00,' ','N')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,2.00,'S',' ',0.00,1.00,0.00,' ','N')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,3.00,'S','Matr/Contr',2.00,11.00,2.00,' ','N')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,4.00,'S',' ',0.00,1.00,0.00,' ','N')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,5.00,'S',' ',0.00,25.00,0.00,' ','N')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		' From this column on, several rows use '0' in inTraduzValores instead of 'N'. The values
		' are kept exactly as written.
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,6.00,'S',' ',0.00,1.00,0.00,' ','0')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,7.00,'S',' ',2.00,18.00,2.00,' ','0')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,8.00,'S',' ',0.00,1.00,0.00,' ','N')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,9.00,'S','Data Início',0.00,11.00,0.00,' ','0')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,10.00,'S',' ',0.00,1.00,0.00,' ','0')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,11.00,'S','Data Fim',0.00,10.00,0.00,' ','N')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,12.00,'S',' ',0.00,1.00,0.00,' ','0')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,13.00,'S','Nr.Ocor',0.00,7.00,1.00,' ','N')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,14.00,'S',' ',0.00,1.00,0.00,' ','0')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,15.00,'S','Nº Docto',0.00,9.00,1.00,' ','N')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,16.00,'S',' ',0.00,1.00,0.00,' ','0')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
		supCreateRecordset(" INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" & vbCrLf & "                   VALUES (210.00,17.00,'S','Ano Docto',0.00,9.00,1.00,' ','N')", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
	End Sub

	''' <summary>
	''' Inserts the single parameter row for report 210. nrColunas is 17, matching the rows written
	''' by AtualizaTabelaColun01, with 70 lines per page and the same font for titles and data.
	''' </summary>
	Private Sub AtualizaTabelaParam11()
		supCreateRecordset(" INSERT INTO ParametrosRelatorio (dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura,cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao)" & vbCrLf & "                       VALUES (null,null,-1.00,-1.00,null,null,null,null,210.00,'Movimento de Atos Legais',0.00,70.00,17.00,'N','N','<@                                         @>                                                                                Pag. " & ChrW(14) & "####','Roman 17cpi',10.00,0.00,0.00,'Movimentação de Atos Legais                                                                                       Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,1.00,'Roman 17cpi',10.00,2.00,'MovAo@@@.rel',null,null)", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)
	End Sub
   End Class
