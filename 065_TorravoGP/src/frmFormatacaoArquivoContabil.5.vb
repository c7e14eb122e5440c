' Screen for setting up the layout of an accounting integration file. On load it adds any missing
' rows to TipoRelatorioXCampo and CampoBaseDadosIntegracao, then sizes three matching
' ruler-and-scroll panels for the Header, Detalhe and Trailer records. On its first paint it loads
' the default integration type. The helper functions each build a query in the shared glbSQL, run
' it through supCreateRecordset and read the first row of glbSnapShot or of a named snapshot. Each
' query overwrites glbSQL, so a helper must finish before the next one starts. Load runs before
' the first Paint, which is gated once by locPrimeiraVez.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports GP.Dominio
Imports GP.DAO

Partial Public Class frmFormatacaoArquivoContabil
	Inherits frmBase

	''' <summary>
	''' Seeds the lookup tables first and only then lays out the panels. Any failed query or insert
	''' leaves the sub at that point, so the layout code below is skipped.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		Try
			' The pointer is set back to default at the end of this sub and again by every Paint,
			' so an early exit still gets it restored on the next paint.
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			supCentralizaForm(Me)
			supAtribuiPermissaoBotoes(Me)
			
			' True here makes Form_Paint do its one-time setup on the first paint only.
			locPrimeiraVez = True
			locMostraLabel = 0
			locJanelaAtiva = False
			locJanelaVisivel = False
			
			glbContextIDFuncao = 122000 ' Id da funcao Montagem de Contabilidade
			
			'verificar se a tabela RelatorioXCampo foi populada
			glbSQL = "select * from TipoRelatorioXCampo"
			' Field 13 alone stands for the whole set of ten: if that row is found, none of the
			' inserts below run; if it is missing, all ten are inserted in turn.
			glbSQL = glbSQL & " where cdTipoRelatorio = 6 "
			glbSQL = glbSQL & " and cdCampo = 13"
			' With snpConectar the result is read from glbSnapShot, which is what the EOF test on
			' the next line checks.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpConectar, glbPlataforma) Then Exit Sub
			If glbSnapShot.EOF Then
				glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
				glbSQL = glbSQL & " values (6,53)" 'CNPJ-CEI
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
				glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
				glbSQL = glbSQL & " values (6,8)" 'Código da Empresa
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
				glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
				glbSQL = glbSQL & " values (6,13)" 'Nome da Empresa
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
				glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
				glbSQL = glbSQL & " values (6,122)" 'Código da Filial
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
				glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
				glbSQL = glbSQL & " values (6,121)" 'Número do Contrato
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
				glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
				glbSQL = glbSQL & " values (6,123)" 'Código Lotação 1
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
				glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
				glbSQL = glbSQL & " values (6,124)" 'Código Lotação 2
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
				glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
				glbSQL = glbSQL & " values (6,118)" 'Correção Mensal da U.P.F.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
				glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
				glbSQL = glbSQL & " values (6,127)" 'Classe de Movimento Especial
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
				glbSQL = "insert into TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
				glbSQL = glbSQL & " values (6,120)" 'Código Histórico
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
			End If
			glbSnapShot.Close
			
			
			'verificar se a tabela CampoBaseDadosIntegracao foi populada - você tem q incluir uma linha para cada campo!
			glbSQL = "Select * from CampoBaseDadosIntegracao where cdCampo = 1013"
			' Each of codes 1013 to 1016 is checked and inserted on its own, so a database that
			' lacks only some of them gets only those rows.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpConectar, glbPlataforma) Then Exit Sub
			If glbSnapShot.EOF Then
				'Tipo de integração cobol (DISCLOSE)
				glbSQL = " INSERT INTO CampoBaseDadosIntegracao (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
				' Maps code 1013 to MovimentoContabilidade.idLancamento as an alphanumeric ('A')
				' field of length 1 with no decimals.
				glbSQL = glbSQL & " values (1013.00,'Retificação(Cobol)','Gp','MovimentoContabilidade','idLancamento','A',1.00,0.00,0.00,' ',' ','N',0.00,0.00)"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
			End If
			glbSnapShot.Close
			'Tipo de integração cobol (DISCLOSE)
			glbSQL = "Select * from CampoBaseDadosIntegracao where cdCampo = 1014"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpConectar, glbPlataforma) Then Exit Sub
			If glbSnapShot.EOF Then
				glbSQL = " INSERT INTO CampoBaseDadosIntegracao (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
				' Code 1014 is numeric ('N'), length 1, and reads nrNivel from TipoIntegracao, not
				' from MovimentoContabilidade.
				glbSQL = glbSQL & " values (1014.00,'Nível Integração','Gp','TipoIntegracao','nrNivel','N',1.00,0.00,0.00,' ',' ','N',0.00,0.00)"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
			End If
			glbSnapShot.Close
			'Tipo de integração cobol (DISCLOSE)
			glbSQL = "Select * from CampoBaseDadosIntegracao where cdCampo = 1015"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpConectar, glbPlataforma) Then Exit Sub
			If glbSnapShot.EOF Then
				glbSQL = " INSERT INTO CampoBaseDadosIntegracao (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
				' Code 1015 gives cdFilial as a numeric field three positions wide.
				glbSQL = glbSQL & " values (1015.00,'Código Filial','Gp','MovimentoContabilidade','cdFilial','N',3.00,0.00,0.00,' ',' ','N',0.00,0.00)"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
			End If
			glbSnapShot.Close
			'Descrição Variável Tabela Campo
			glbSQL = "Select * from CampoBaseDadosIntegracao where cdCampo = 1016"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpConectar, glbPlataforma) Then Exit Sub
			If glbSnapShot.EOF Then
				glbSQL = " INSERT INTO CampoBaseDadosIntegracao (cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
				' Code 1016 is the only one taken from VariavelTabelaCampo, as an alphanumeric
				' field 50 positions wide.
				glbSQL = glbSQL & " values (1016.00,'Descrição do Conteúdo','Gp','VariavelTabelaCampo','dsTabelaCampo','A',50.00,0.00,0.00,' ',' ','N',0.00,0.00)"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpExecutar, glbPlataforma) Then Exit Sub
			End If
			glbSnapShot.Close
			
			
			
			' Both arrays are reset to a single empty element, so no layout rows from an earlier
			' use of the form survive.
			ReDim TabBoletim(0)
			ReDim TabPosicaoCampo(0)
			Dim TabNomeCampo(0 To 0) As Object
			' Points the shared glbControl at the Grava button of the button bar.
			glbControl = sbbButtonBar.Buttons("Grava")
			
			
			'cria área de scrollbar da relação de posições
			picTabs.Left = 70
			picTabs.Width = 9075
			picTabs.Height = 2700
			panPagina1.Width = 8895
			panPagina1.Height = 2000
			panPagina2.Width = 8895
			panPagina2.Height = 2000
			panPagina3.Width = 8895
			panPagina3.Height = 2000
			
			' Setar parametros da picEscalaHeader
			subAlteraParametrosPic(picEscalaHeader, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picBordaEscalaHeader, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picBordaGeralHeader, True, False, 1, True, False, "Courier", 9.75, False)
			picEscalaHeader.BackColor = picBordaEscalaHeader.BackColor
			picBordaGeralHeader.Height = 1700
			
			picBordaGeralHeader.Top = 300
			picBordaGeralHeader.Left = 100
			
			
			' Exibir base de cálculo quantidade máxima de colunas visíveis de posições
			locnrMaxColVisivel = 65
			' marcar uma posição/coluna a mais para o caso de forar tamanho
			' da última coluna menor que na base de cálculo
			' Exibir base de cálculo quantidade máxima de linhas visíveis de campos
			locnrMaxLinVisivel = 4
			
			' The border starts one character line below the top of its frame, measured in the
			' Courier font set on that frame.
			picBordaHeader.Top = picBordaGeralHeader.TextHeight("A")
			picBordaHeader.Left = 220
			' Each visible column gets 120 units plus a 40 margin: 65 * 120 + 40 = 7840, the same
			' width used for the Detalhe and Trailer borders.
			picBordaHeader.Width = locnrMaxColVisivel * 120 + 40
			picBordaHeader.Height = 900
			' The inner picture sits 15 units inside its border on both axes.
			picHeader.Top = 15
			picHeader.Left = 15
			
			' Colocar régua vertical também do Header
			
			subAlteraParametrosPic(picBordaEscalaHeaderV, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picEscalaHeaderV, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picBordaEscalaDetalheV, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picEscalaDetalheV, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picBordaEscalaTrailerV, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picEscalaTrailerV, True, False, False, False, False, "Courier", 9.75, False)
			' Each vertical ruler takes its background colour from its own border, as the
			' horizontal rulers do.
			picEscalaHeaderV.BackColor = picBordaEscalaHeaderV.BackColor
			picEscalaDetalheV.BackColor = picBordaEscalaDetalheV.BackColor
			picEscalaTrailerV.BackColor = picBordaEscalaTrailerV.BackColor
			
			
			
			' Setar parâmetro da picEscalaDetalhe
			subAlteraParametrosPic(picEscalaDetalhe, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picBordaEscalaDetalhe, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picBordaGeralDetalhe, True, False, 1, True, False, "Courier", 9.75, False)
			picEscalaDetalhe.BackColor = picBordaEscalaDetalhe.BackColor
			picBordaGeralDetalhe.Height = 1700
			
			picBordaGeralDetalhe.Top = 300
			picBordaGeralDetalhe.Left = 100
			
			
			' The Detalhe panel copies the Header panel's geometry exactly, so the three record
			' types line up column for column.
			picBordaDetalhe.Top = picBordaGeralDetalhe.TextHeight("A")
			picBordaDetalhe.Left = 220
			picBordaDetalhe.Width = locnrMaxColVisivel * 120 + 40
			picBordaDetalhe.Height = 900
			picDetalhe.Top = 15
			picDetalhe.Left = 15
			
			' Setar parâmetro da picEscalaTrailer
			subAlteraParametrosPic(picEscalaTrailer, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picBordaEscalaTrailer, True, False, False, False, False, "Courier", 9.75, False)
			
			subAlteraParametrosPic(picBordaGeralTrailer, True, False, 1, True, False, "Courier", 9.75, False)
			picEscalaTrailer.BackColor = picBordaEscalaTrailer.BackColor
			picBordaGeralTrailer.Height = 1700
			
			picBordaGeralTrailer.Top = 300
			picBordaGeralTrailer.Left = 100
			
			
			' The Trailer panel uses the same geometry again.
			picBordaTrailer.Top = picBordaGeralTrailer.TextHeight("A")
			picBordaTrailer.Left = 220
			picBordaTrailer.Width = locnrMaxColVisivel * 120 + 40
			picBordaTrailer.Height = 900
			picTrailer.Top = 15
			picTrailer.Left = 15
			
			' acertos das coordenadas das scrollbars horizontais
			hsbHeader.Left = picBordaHeader.Left - 15
			hsbDetalhe.Left = picBordaDetalhe.Left - 15
			hsbTrailer.Left = picBordaTrailer.Left - 15
			
			'Parametros Janela
			glbhWnd = Me.hWnd
			glbParametro1 = "frmFormatacaoArquivoContabil"
			
			' Salva a que janela pertence a MDIChild
			locJanelaAtiva = True
			locJanelaVisivel = False
			
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Moving the mouse over the form surface hides all three field-name labels, so a label does
	''' not stay visible after the pointer leaves a panel.
	''' </summary>
	Private Sub Form_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles Me.MouseMove
		
		Try
			'Esconde a descrição do campo de linha de Descrição do Detalhe
			lblnmCampoDetalhe.Visible = False
			
			lblnmCampoHeader.Visible = False
			lblnmCampoTrailer.Visible = False
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Private Sub Form_Paint() Handles Me.Paint
		Try
			
			' Paint fires repeatedly. This block must run only once, because it clears the form
			' and creates the button panel.
			If locPrimeiraVez = True Then
				
				Call supLimpaForm(Me)
				
				' The flag is cleared before the query, so a failed query is not retried on later
				' paints.
				locPrimeiraVez = False
				' Looks for the integration type flagged -1 as default. Only the first row
				' returned is used, and if there is none the field stays empty.
				glbSQL = "SELECT *  FROM TipoIntegracao where inIntegracaoPadrao = -1"
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpConectar, glbPlataforma) Then
					VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
					Exit Sub
				End If
				
				If glbSnapShot.EOF = False Then
					mskcdtipointegracao.Text = CStr(glbSnapShot("CdTipoIntegracao").Value)
					lbldsTipoIntegracao.Caption = glbSnapShot("dsTipoIntegracao").Value
				End If
				
				glbSnapShot.Close()
				
				' The field panel is created once here, after the form is cleared, and placed to
				' the right below the button bar at the given size.
				barraCampos = New PainelFormBarraCampos(Me, True, Enums.PosicaoPainelForm.LadoDireitoAbaixoButtonBar, 343, 500)
				
				' Returns focus to the integration type field once the default has been filled in.
				Call supVoltaCampo(mskcdtipointegracao)
				
			End If
			
			' Runs on every paint, not only the first.
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Returns the name of format pFormato for the type typed in mskcdtipointegracao. Val turns
	''' empty text into 0. For example, pFormato 5 and text "2" give "WHERE cdFormatacao = 5 and
	''' cdTipoFormatacao = 2". With no matching row it returns "Não Cadastrado"; if the query fails
	''' it returns Nothing.
	''' </summary>
	Private Function funPegaNomeFormato(ByVal pFormato As Object) As Object
		
		glbSQL = "SELECT dsFormatacao FROM FormatacaoIntegracao"
		
		glbSQL = glbSQL & " WHERE cdFormatacao = " & pFormato
		glbSQL = glbSQL & " and cdTipoFormatacao = " & Val(mskcdtipointegracao.Text)
		
		' Uses its own snapshot, snpFormatacao, rather than glbSnapShot.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpConectar, glbPlataforma, snpFormatacao) Then Exit Function
		
		If snpFormatacao.EOF Then
			funPegaNomeFormato = "Não Cadastrado"
		Else
			funPegaNomeFormato = snpFormatacao("dsFormatacao").Value
		End If
		
		snpFormatacao.Close()
		
	End Function
	
	''' <summary>
	''' Maps record type 1, 2 or 3 to its line name. Any other value matches none of the tests and
	''' returns Nothing.
	''' </summary>
	Private Function funPegaNomeLinha(ByVal PTipoRegistro As Object) As Object
		
		If PTipoRegistro = 1 Then
			funPegaNomeLinha = "Header"
		End If
		If PTipoRegistro = 2 Then
			funPegaNomeLinha = "Detalhe"
		End If
		If PTipoRegistro = 3 Then
			funPegaNomeLinha = "Trailer"
		End If
		
	End Function
	
	''' <summary>
	''' Reads nrDecimais for field PCampo, and returns 0 when the code is not in the table.
	''' </summary>
	Private Function funPegaNumeroDecimais(ByVal PCampo As Object) As Object
		
		glbSQL = "SELECT nrDecimais FROM CampoBaseDadosIntegracao"
		
		glbSQL = glbSQL & " WHERE cdCampo = " & PCampo
		
		' A failed query leaves before the 9005 override below, so in that case even 9005 returns
		' Nothing.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpConectar, glbPlataforma, snpCampoBaseDados) Then Exit Function
		
		If snpCampoBaseDados.EOF Then
			funPegaNumeroDecimais = 0
		Else
			funPegaNumeroDecimais = snpCampoBaseDados("nrDecimais").Value
		End If
		
		' Applied after the lookup so that it wins over the table: 9005 always reports 2 decimals
		' once the query has run.
		If PCampo = 9005 Then
			funPegaNumeroDecimais = 2
		End If
		
		snpCampoBaseDados.Close()
		
	End Function

	''' <summary>
	''' Returns the type letter of field PCampo. The UNION lets the code match either a base field
	''' or a VariavelCampo row of the current GlbTipoIntegracao, and the first row found decides.
	''' With no match the result is the number 0, not a letter.
	''' </summary>
	Private Function funPegaTipoCampo(ByVal PCampo As Object) As Object

		glbSQL = " SELECT dsCampo, nmCampo,tpCampo,nrTamanho,nrDecimais,cdCampo,idRepeticao,nmTabela,"
		glbSQL = glbSQL & " cdChaveEstrangeira from CampoBaseDadosIntegracao"
		glbSQL = glbSQL & " where cdCampo =" & PCampo
		glbSQL = glbSQL & " UNION SELECT dsLabelRelatorio as dsCampo,dsIdentificacaoCampo as nmCampo,tpCampo, "
		glbSQL = glbSQL & " vlTamanhoCampo as nrTamanho,vlDecimaisCampo as nrDecimais, "
		glbSQL = glbSQL & " nrVariavelCampo as cdCampo,'N' as idRepeticao,nmTabela, "
		glbSQL = glbSQL & " 0 as cdChaveEstrangeira "
		glbSQL = glbSQL & " from VariavelCampo"
		' GlbTipoIntegracao is read here, so it must already hold the active integration type
		' before this is called.
		glbSQL = glbSQL & " where cdVariavelTipo = " & GlbTipoIntegracao
		glbSQL = glbSQL & " and nrVariavelCampo =" & PCampo

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpConectar, glbPlataforma, snpCampoBaseDados) Then Exit Function

		If snpCampoBaseDados.EOF Then
			funPegaTipoCampo = 0
		Else
			funPegaTipoCampo = snpCampoBaseDados("tpCampo").Value
		End If

		' The snapshot is closed before the overrides, which do not need the database.
		snpCampoBaseDados.Close()


		' Fixed codes override whatever the lookup found. For example, 9001 gives "D" even if the
		' table says otherwise. 9009 is not listed, so it keeps the table value, or 0 if there is
		' none.
		Select Case PCampo
			Case 9999
				funPegaTipoCampo = "A"
			Case 9001
				funPegaTipoCampo = "D"
			Case 9002 'Descr. Tipo de Liquidação
				funPegaTipoCampo = "A"
			Case 9003
				funPegaTipoCampo = "N"
			Case 9004
				funPegaTipoCampo = "A"
			Case 9005
				funPegaTipoCampo = "N"
			Case 9006
				funPegaTipoCampo = "N"
			Case 9007
				funPegaTipoCampo = "N"
			Case 9008 'Disclose
				funPegaTipoCampo = "A"
			Case 9010
				funPegaTipoCampo = "N"
		End Select

	End Function
End Class
