' Lays out the header, detail and trailer records of an export file format, and looks up a format
' code. A tab change resizes that tab's panel from the visible column count and record count. It
' then redraws the panel's horizontal and vertical rulers and resets its scroll bars. The lookup
' button fills shared global lookup settings, runs the common table query and copies the chosen
' code back into the field.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports SUControls
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUMATH
Imports GP.Comum.modComum
Imports GP.Global.modDebug
Imports GP.Extensoes

Partial Public Class frmFormatacaoArquivoContabil
	Inherits frmBase
	
	''' <summary>
	''' Trailer-tab counterparts of the header and detail ruler, scroll-bar and caption controls
	''' that picTabs_Click resizes.
	''' </summary>
	Public WithEvents lblnmCampoTrailer As SUControls.SUSSPanel
	Public WithEvents picBordaEscalaTrailer As SUControls.SUPictureBox
	Public WithEvents picEscalaTrailer As SUControls.SUPictureBox
	Public WithEvents hsbTrailer As SUControls.SUHScrollBar
	Public WithEvents picBordaEscalaTrailerV As SUControls.SUPictureBox
	Public WithEvents picEscalaTrailerV As SUControls.SUPictureBox
	Public WithEvents Label2 As SUControls.SULabel
	Public WithEvents cmdTrailer As SUControls.SUCommandButton
	Public WithEvents txtNrRegistrosTrailer As SUControls.SUMask
	Public WithEvents txtNrRegistrosDetalhe As SUControls.SUMask
	Public WithEvents txtNrRegistrosHeader As SUControls.SUMask
	Public WithEvents txtdsArquivo As SUControls.SUMask
	Public WithEvents txtNrTamanhoRegistro As SUControls.SUMask
	Public WithEvents txtdsFormatacao As SUControls.SUMask
	Public WithEvents cmdHeader As SUControls.SUCommandButton
	Public WithEvents cmdDetalhe As SUControls.SUCommandButton
	Public WithEvents mskCdFormatacao As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents lbldsTipoIntegracao As SUControls.SULabel
	
	
	''' <summary>
	''' Tabs 0, 1 and 2 run the same steps on the header, detail and trailer controls; any other tab
	''' index does nothing.
	''' </summary>
	Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
		
		Try
			
			Select Case picTabs.Tab
				Case 0
					
					
					' The view is always 900 units tall. Rows are 225 units each plus one extra
					' row, so 3 records gives 900 and needs no scrolling. Width is 120 per visible
					' column plus 40, so 10 columns gives 1240.
					picBordaHeader.Height = 900
					
					picBordaEscalaHeader.ScaleWidth = 120 * locnrMaxColVisivel + 40
					picHeader.Height = (Val(txtNrRegistrosHeader.Text) + 1) * 225
					
					picBordaHeader.Width = 120 * locnrMaxColVisivel + 40
					
					Call subEscalaHorizontal(CShort(picBordaHeader.Left) + 12.5, 0, picBordaHeader.Width, picBordaEscalaHeader, picEscalaHeader, LocnrTamanhoRegistro, 1)
					Call subEscalaVertical(0, picBordaHeader.Top, picBordaHeader.Height, picBordaEscalaHeaderV, picEscalaHeaderV, Val(txtNrRegistrosHeader.Text))
					
					picBordaHeader.Width = 120 * locnrMaxColVisivel + 40
					
					vsbScrollHeader.Value = 0
					' Max is the hidden height, such as 1350 - 900 = 450 for 5 records. When the
					' content fits, Max is zero or negative and the next line disables the bar.
					vsbScrollHeader.Max = picHeader.Height - picBordaHeader.Height
					vsbScrollHeader.Enabled = (picBordaHeader.Height < picHeader.Height)
					
					hsbHeader.Value = 1
					
					' Only the header tab marks an active window as visible.
					If locJanelaAtiva <> 0 Then
						If Not (locJanelaVisivel) Then locJanelaVisivel = True
					End If
				Case 1
					
					picBordaDetalhe.Width = 120 * locnrMaxColVisivel + 40
					picBordaDetalhe.Height = 900
					
					picBordaEscalaDetalhe.ScaleWidth = 120 * locnrMaxColVisivel + 40
					picDetalhe.Height = (Val(txtNrRegistrosDetalhe.Text) + 1) * 225
					
					Call subEscalaHorizontal(CShort(picBordaDetalhe.Left) + 12.5, 0, picBordaDetalhe.Width, picBordaEscalaDetalhe, picEscalaDetalhe, LocnrTamanhoRegistro, 1)
					Call subEscalaVertical(0, picBordaDetalhe.Top, picBordaDetalhe.Height, picBordaEscalaDetalheV, picEscalaDetalheV, Val(txtNrRegistrosDetalhe.Text))
					
					picBordaDetalhe.Width = 120 * locnrMaxColVisivel + 40
					
					vsbScrollDetalhe.Value = 0
					vsbScrollDetalhe.Max = picDetalhe.Height - picBordaDetalhe.Height
					vsbScrollDetalhe.Enabled = (picBordaDetalhe.Height < picDetalhe.Height)
					
					hsbDetalhe.Value = 1
				Case 2
					
					picBordaTrailer.Width = 120 * locnrMaxColVisivel + 40
					picBordaTrailer.Height = 900
					
					picBordaEscalaTrailer.ScaleWidth = 120 * locnrMaxColVisivel + 40
					picTrailer.Height = (Val(txtNrRegistrosTrailer.Text) + 1) * 225
					
					Call subEscalaHorizontal(CShort(picBordaTrailer.Left) + 12.5, 0, picBordaTrailer.Width, picBordaEscalaTrailer, picEscalaTrailer, LocnrTamanhoRegistro, 1)
					Call subEscalaVertical(0, picBordaTrailer.Top, picBordaTrailer.Height, picBordaEscalaTrailerV, picEscalaTrailerV, Val(txtNrRegistrosTrailer.Text))
					
					picBordaTrailer.Width = 120 * locnrMaxColVisivel + 40
					
					vsbScrollTrailer.Value = 0
					vsbScrollTrailer.Max = picTrailer.Height - picBordaTrailer.Height
					vsbScrollTrailer.Enabled = (picBordaTrailer.Height < picTrailer.Height)
					
					hsbTrailer.Value = 1
			End Select
			
			
		Catch ex As Exception
			
			' Layout errors are passed to the common error handler instead of being raised.
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
	
	
	
	
	''' <summary>
	''' Only the "Copia" event is acted on; other button-bar events fall through and are ignored.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		
		Try
			
			Select Case parEvento
				Case "Copia"
					Call cmdCopia_Click()
			End Select
			
		Catch ex As Exception
			
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
			
		End Try
		
	End Sub
	
	Private Sub mskCdFormatacao_ButtonClick() Handles mskCdFormatacao.ButtonClick
		
		Try
			
			' Lets pending UI messages run before the lookup dialog opens.
			VBLibrary.VB6Methods.DoEvents6()
			
			' Platform 1 goes through the company database name with an empty connect string. Any
			' other platform uses the ODBC connect string with an empty database name.
			If glbPlataforma = 1 Then
				
				glbConnect = ""
				
				glbNomeDatabase = glbDataBaseEmpresa.Name
				
			Else
				
				glbNomeDatabase = ""
				
				glbConnect = glbDatabaseEmpresaODBC.Connect
				
			End If
			
			glbTituloConsulta = "Formatação do Arquivo de Exportação"
			glbNomeTabela = "FormatacaoIntegracao"
			' The field list and the column captions must stay in the same order, code first and
			' description second.
			glbCampo = "[cdFormatacao]" & "[DsFormatacao]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdFormatacao"
			
			glbSQL = "select * from FormatacaoIntegracao"
			' Val and CLng turn an empty or non-numeric type code into 0, which keeps the filter a
			' valid number.
			glbSQL = glbSQL & " where cdTipoFormatacao = " & CLng(Val(mskcdtipointegracao.Text))

			supConsultaTabela("", Nothing)
			
			supVoltaCampo(mskCdFormatacao)
			
			' When nothing is selected the current code is left as it is. After a selection the
			' global is cleared so a later lookup can't reuse it. A Tab keystroke then moves focus
			' out of the field.
			If glbItemSelect <> "" Then
				mskCdFormatacao.Text = glbItemSelect
				glbItemSelect = VBLibrary.VB6VariantMethods.Null6
				modRotinas.SendKeys("{TAB}", False)
			End If
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
	
End Class
