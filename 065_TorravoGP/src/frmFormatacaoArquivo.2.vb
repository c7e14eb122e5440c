' Sets up a screen for laying out a file's record format, with header, detail and trailer areas
' sized to a record length. Load sets the window handle, help context and button permissions,
' resets the tables, defaults the record length and sizes the three areas to it. The first Paint,
' gated by locPrimeiraVez from Load, clears the form, runs the sequence, builds the field panel
' and focuses the code field. Closing asks for confirmation while the Grava button is enabled.
Option Explicit On

Imports SULibrary

Partial Public Class frmFormatacaoArquivo
	Inherits frmBase
	Public WithEvents txtNrTamanhoRegistro As SUControls.SUMask
	Public WithEvents txtdsFormatacao As SUControls.SUMask
	Public WithEvents mskCdFormatacao As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents picEscalaHeader As SUControls.SUPictureBox
	Public WithEvents txtdsArquivo As SUControls.SUMask
	Public WithEvents lblAjudaTeclasTeclado As SUControls.SULabel
	Public WithEvents SuLabel1 As SUControls.SULabel
	Public WithEvents SuLabel2 As SUControls.SULabel
	'-------------------
	'VARIAVEIS DE ESTADO
	'Guarda o código de formatação
	'Guarda se é a primeira vez que se entra neste formulário

	Public ReadOnly Property AlturaDaLinha() As Integer
		Get
			Return 225
		End Get
	End Property

	Public ReadOnly Property LarguraDaColuna() As Integer
		Get
			' Column width is the width of one "A" as measured by picHeader, so one column matches
			' one character cell of its font.
			Return CInt(picHeader.TextWidth("A"))
		End Get
	End Property

	Private Sub Form_Load() Handles MyBase.Load
		Try
			glbhWnd = MyBase.hWnd
			Me.locPrimeiraVez = True
			Call SULibrary.modSULIB.supAtribuiPermissaoBotoes(Me)
			Call modRotinasForms.MaximizaForm(Me)

			' Determina o contexto corrente do help
			glbContextIDFuncao = 122000
			Call Me.IncluirCampos()

			ReDim TabBoletim(0)
			ReDim TabPosicaoCampo(0)
			Dim vItemReorganizacao(0) As Object
			glbControl = Me.sbbButtonBar
			' Blank or whitespace text falls back to "200", so the CInt calls below never get an
			' empty string.
			txtNrTamanhoRegistro.Text = If(String.IsNullOrWhiteSpace(txtNrTamanhoRegistro.Text), "200", txtNrTamanhoRegistro.Text)
			AjustaPicImpressaoHeader(1, CInt(txtNrTamanhoRegistro.Text))
			AjustaPicImpressaoDetalhe(1, CInt(txtNrTamanhoRegistro.Text))
			AjustaPicImpressaoTrailer(1, CInt(txtNrTamanhoRegistro.Text))
		Catch ex As Exception
			Call modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	Private Sub Form_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles Me.MouseMove
		Try
			' Moving over the form itself hides the field-name labels of all three areas.
			Me.lblnmCampoDetalhe.Visible = False
			Me.lblnmCampoHeader.Visible = False
			Me.lblnmCampoTrailer.Visible = False
		Catch ex As Exception
			Call modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub Form_Paint() Handles Me.Paint
		Try
			' Paint fires many times, so the flag keeps this setup to the first paint after Load.
			If Me.locPrimeiraVez Then
				Call supLimpaForm(Me)
				Call sequencia()
				Me.locPrimeiraVez = False
				barraCampos = New PainelFormBarraCampos(Me, True, Enums.PosicaoPainelForm.LadoDireitoAbaixoButtonBar, 343, 500)
				Call supVoltaCampo(mskCdFormatacao)
			End If
		Catch ex As Exception
			Call modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub


	Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload
		Try
			Me.SetFocus()
			' The form stays open only when Grava is enabled and the prompt returns 7; in every
			' other case it closes.
			If (Me.sbbButtonBar.get_ButtonEnabled("Grava")) AndAlso (supFMsgBox("Informações podem não ter sido gravadas. Deseja realmente abandonar o formulário?", 36, 0) = 7) Then
				Cancel = -1
				If Me.mskCdFormatacao.Enabled Then
					Call supVoltaCampo(mskCdFormatacao)
				End If
			Else
				MyBase.Close()
			End If
		Catch ex As Exception
			Call modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
