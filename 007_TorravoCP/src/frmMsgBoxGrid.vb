Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB

Partial Public Class frmMsgBoxGrid
	Inherits SUControls.SUForm
	
	Dim locResultado As Boolean
	
	Private Declare Function SendMessageLong Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
	Private Const EM_GETLINECOUNT As Short = &HBA
	Dim glfPrimeiraVez As Boolean
	Dim glfQuestionamento As Boolean
	Dim glfMensagem As New clsContainer
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	
	Private Sub btnExportaTXT_Click() Handles btnExportaTXT.Click
		
		Dim glfArquivo As Short
		Dim locLinha As String = ""
		
		On Error GoTo trataErro
		
		dlgTexto.InitDir = My.Application.Info.DirectoryPath
		' With CancelError set, cancelling the dialog jumps to trataErro, so the sub ends and no
		' file is written.
		dlgTexto.CancelError = True
		dlgTexto.Flags = 10
		dlgTexto.ShowSave()
		
		glfArquivo = VBLibrary.VB6FileMethods.FreeFile6(0)
		VBLibrary.VB6FileMethods.FileOpen6(glfArquivo, dlgTexto.FileName, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		
		'-- Imprime Descrição
		locLinha = txtDescricao.Text
		VBLibrary.VB6FileMethods.FilePrintLine6(glfArquivo, locLinha)
		
		'-- Imrime uma linha em branco
		VBLibrary.VB6FileMethods.FilePrintLine6(glfArquivo, "")
		
		'--  Se tiver um Header
		If trgAprovacao.Header <> "" Then
			' The header line is written only when the grid has a header.
			locLinha = trgAprovacao.Header & ":"
			VBLibrary.VB6FileMethods.FilePrintLine6(glfArquivo, locLinha)
		End If
		
		'--  Converte os dados do Container para String
		locLinha = modConsultas.fugContainerToString(glfMensagem)
		VBLibrary.VB6FileMethods.FilePrintLine6(glfArquivo, locLinha)
		
		VBLibrary.VB6FileMethods.FileClose6(glfArquivo)
		
		supSMsgBox("Arquivo gerado com sucesso." & vbNewLine & dlgTexto.FileName, MsgBoxStyle.Information + MsgBoxStyle.OKOnly)
		Exit Sub
		
trataErro: 
	End Sub
	
	Private Sub cmdNao_Click() Handles cmdNao.Click
		locResultado = False
		VBLibrary.VB6Methods.Unload6(Me)
	End Sub
	
	Private Sub cmdOK_Click() Handles cmdOK.Click
		' Only Sim returns True. OK, Não and Escape all leave the result False.
		locResultado = False
		VBLibrary.VB6Methods.Unload6(Me)
	End Sub
	
	Private Sub cmdSim_Click() Handles cmdSim.Click
		locResultado = True
		VBLibrary.VB6Methods.Unload6(Me)
	End Sub
	
	
	Private Sub subCarregaTamanhoMaximoColunas(ByVal parTamanhoColunas As clsContainer, ByVal parDadosGrid As clsContainer)
		
		Dim locTamanhoTexto As Integer
		Dim locContColunas As Short
		
		' Fields are added only to an empty container, so the same container can be passed again
		' to keep widening the maxima.
		If parTamanhoColunas.FieldCount = 0 Then
			
			'-- Cria o Container que irema armazenar os tamanhos das colunas
			parTamanhoColunas.AddField("NomeColuna", enuContainerDataType.cdText)
			parTamanhoColunas.AddField("TamanhoColuna", enuContainerDataType.cdInteger)
			
		End If
		
		'-- Loop responsável por percorrer todas as linhas do Grid
		parDadosGrid.MoveFirst()
		' Leaves parDadosGrid at EOF. An empty grid adds nothing.
		Do While Not parDadosGrid.EOF
			
			'-- Loop responsável por percorrer todas as colunas do Grid
			For locContColunas = 1 To parDadosGrid.FieldCount
				
				'-- Recupera quantidade de caracteres da string
				locTamanhoTexto = VBLibrary.VB6Methods.Len6(parDadosGrid.Field(locContColunas).AsString)
				
				'-- Calcula a largura da célula adicionando espaços de preenchimento.
				'-- Enquanto o tamanho da string for menor que a largura da célula adiciona espaços
				Do While Me.TextWidth(VBLibrary.VB6Methods.String6(locTamanhoTexto, "a")) > Me.TextWidth(CStr(parDadosGrid.Field(locContColunas).AsString))
					' Shrinks the count until that many "a" characters are no wider than the real
					' text, so the count is measured in "a" widths. For example, a 10-character
					' text that is as wide as 8 "a"s ends at 8. The count never grows, and empty
					' text stays at 0.
					locTamanhoTexto = locTamanhoTexto - 1
				Loop 
				'-- Acrescenta um na quantidade de caracteres. É o espaço de preenchimento da célula
				locTamanhoTexto = locTamanhoTexto + 1
				
				
				
				'-- Verifica se o nome do grupo já está cadastrado no Container auxiliar
				If parTamanhoColunas.Locate("NomeColuna", parDadosGrid.Field(locContColunas).Name) Then
					
					'-- Se estiver Já cadastrado, então ................
					'-- Compara o tamanho da string da coluna com a quantidade atributída anteriormente.
					'-- Se o tamanho da string for menor que a quantidade atribuída anteriormente, desconsidera.
					'-- Caso Contrário, subtitui pelo tamanho da string
					If locTamanhoTexto > parTamanhoColunas.FieldByName("TamanhoColuna").AsInteger Then
						' Keeps only the widest value seen for this column.
						parTamanhoColunas.FieldByName("TamanhoColuna").AsInteger = locTamanhoTexto
					End If
					
				Else
					
					'-- Se não estiver Já cadastrado, então cria nova linha no Container auxiliar.
					parTamanhoColunas.Insert()
					parTamanhoColunas.FieldByName("NomeColuna").AsString = parDadosGrid.Field(locContColunas).Name
					
					'-- Verifica se o tamanho da coluna atual é maior que o tamanho da coluna que contém o nome do grupo
					'-- Se ele for maior que o tamanho da String que contem o nome da coluna
					'-- realiza a atribuição do tamanho da string que possui os dados
					If locTamanhoTexto > VBLibrary.VB6Methods.Len6(parDadosGrid.Field(locContColunas).Name) + 2 Then
						' The minimum width is the column name length plus 2. For example, "UG"
						' gives 4.
						parTamanhoColunas.FieldByName("TamanhoColuna").AsInteger = locTamanhoTexto
					Else
						parTamanhoColunas.FieldByName("TamanhoColuna").AsInteger = VBLibrary.VB6Methods.Len6(parDadosGrid.Field(locContColunas).Name) + 2
					End If
					
				End If
				
			Next 
			
			'-- Posiciona no próximo regitro do Grid
			parDadosGrid.MoveNext()
			
		Loop 
		
	End Sub
	
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown
		'-- Fechar formulario através do ESC
		If KeyCode = System.Windows.Forms.Keys.Escape Then VBLibrary.VB6Methods.Unload6(Me)
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		supAtribuiPermissaoBotoes(Me)
		glfPrimeiraVez = True
	End Sub
	
	Private Sub Form_Paint() Handles MyBase.Paint
		
		Me.ZOrder(0)
		
		' Runs once, on the first paint after Load. Focus goes to Não for a question and to OK
		' otherwise.
		If glfPrimeiraVez Then
			
			glfPrimeiraVez = False
			ImageQuestionamento.Top = ImageAdvertencia.Top
			ImageQuestionamento.Left = ImageAdvertencia.Left
			
			If glfQuestionamento Then
				supVoltaCampo(cmdNao)
			Else
				supVoltaCampo(cmdOK)
			End If
		End If
	End Sub
	
	Private Sub trgAprovacao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgAprovacao.Fetch
		
		Dim locNomeCampo As String
		
		Try
			
			' Hidden columns leave Value unchanged.
			If trgAprovacao.ColumnVisible(Col) Then
				
				' Fetch and FetchToolTip share the container cursor, so it must be repositioned to
				' Row before every read.
				glfMensagem.Index = Row
				
				locNomeCampo = glfMensagem.Field(Col).Name
				
				If locNomeCampo = "UG" Then
					' Pads UG to four digits. For example, 7 becomes "0007".
					Value = VBLibrary.VB6Methods.Format6(glfMensagem.Field(Col).Value, "0000", 0, 0)
				Else
					Value = glfMensagem.Field(Col).Value
				End If
				
			End If
			
		Catch excecao As Exception
			' The error is shown and not rethrown, so the grid keeps fetching.
			SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
		
		
	End Sub
	
	Private Sub trgAprovacao_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgAprovacao.FetchToolTip
		
		glfMensagem.Index = Row
		
		Value = CStr(glfMensagem.Field(Col).Value)
		
	End Sub
End Class
