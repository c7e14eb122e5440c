' Lays out a record format editor whose Header, Detail and Trailer tabs show field labels that the
' user positions on a character grid. The clear handler walks TabPosicaoCampo to unload each
' label, resets the tables and the controls, and returns to the first tab. Form_Load sets control
' geometry and the Header, Detail and Trailer scroll bars slide each grid by 120 units per column.
' The first Form_Paint creates barraCampos. The lookup functions read FormatacaoDirf and
' CampoBaseDadosDirf. Detail labels are dragged with MouseDown, DragDrop and MouseUp, and each
' drop snaps the label and writes its position back into TabPosicaoCampo.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase


	''' <summary>
	''' The labels are unloaded before the tables are resized, because the loop needs
	''' TabPosicaoCampo to know which label array and index each field used.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Dim I, J As Short
		Dim locApareceu As Short
		Dim locRetorno As Object()

		Try

			' Only entries with cdCampo above zero own a loaded label, and cdTipoRegistro selects
			' the Header, Detail or Trailer label array to unload from.
			For J = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)

				If TabPosicaoCampo(J).cdCampo > 0 Then

					If TabPosicaoCampo(J).cdTipoRegistro = 1 Then
						lbldsCampoHeader.Unload(J)
						locApareceu = True
					End If

					If TabPosicaoCampo(J).cdTipoRegistro = 2 Then
						lbldsCampoDetalhe.Unload(J)
						locApareceu = True
					End If

					If TabPosicaoCampo(J).cdTipoRegistro = 3 Then
						' At J = 1 neither the header nor the detail branch can have set
						' locApareceu yet, so this test is false and trailer label 1 stays loaded;
						' for later indexes it unloads.
						If (Not locApareceu And (J = 1)) = False Then
							lbldsCampoTrailer.Unload(J)
						End If
					End If

					' A field with nrRepeticoes = n has n - 1 extra labels, indexed by joining the
					' field index and the copy number as text, so J = 3 and I = 2 give index 32.
					' Any record type other than 1 or 2 falls to the trailer branch.
					If TabPosicaoCampo(J).nrRepeticoes Then
						If TabPosicaoCampo(J).cdTipoRegistro = 1 Then
							For I = 1 To (TabPosicaoCampo(J).nrRepeticoes - 1)
								lblRepeticoesHeader.Unload(CInt(CStr(J) & CStr(I)))
							Next
						ElseIf TabPosicaoCampo(J).cdTipoRegistro = 2 Then
							For I = 1 To (TabPosicaoCampo(J).nrRepeticoes - 1)
								lblRepeticoesDetalhe.Unload(CInt(CStr(J) & CStr(I)))
							Next
						Else
							For I = 1 To TabPosicaoCampo(J).nrRepeticoes - 1
								lblRepeticoesTrailer.Unload(CInt(CStr(J) & CStr(I)))
							Next
						End If
					End If
				End If

			Next

			' Resizing to a single element leaves UBound at 0, so a later clear loop does nothing
			' until the tables are filled again.
			ReDim TabBoletim(0)
			ReDim TabPosicaoCampo(0)
			ReDim locRetorno(0)

			'textos dos controles
			mskCdFormatacao.Text = ""
			txtdsFormatacao.Text = ""
			txtNrTamanhoRegistro.Text = ""
			txtNrRegistrosHeader.Text = ""
			txtNrRegistrosDetalhe.Text = ""
			txtNrRegistrosTrailer.Text = ""
			txtdsArquivo.Text = ""

			' The record length is kept in a form variable as well as in the text box, so both are
			' cleared.
			LocnrTamanhoRegistro = 0

			' Desbloqueando campos para inserção
			mskCdFormatacao.Enabled = True

			' DESABILITAR MENU

			sbbButtonBar.ButtonEnabled("Copia") = False

			sbbButtonBar.ButtonEnabled("Grava") = False
			sbbButtonBar.ButtonEnabled("Exclui") = False
			sbbButtonBar.ButtonEnabled("Imprime") = False

			sbbButtonBar.ButtonEnabled("Copia") = False

			lblnmCampoHeader.Visible = False
			lblnmCampoDetalhe.Visible = False
			lblnmCampoTrailer.Visible = False

			hsbHeader.Visible = False
			hsbDetalhe.Visible = False
			hsbTrailer.Visible = False

			' barraCampos is hidden only while the panel is flagged active, and the flags are
			' cleared first so it is not treated as shown afterwards.
			If (locJanelaAtiva) Then

				locJanelaAtiva = False
				locJanelaVisivel = False

				If barraCampos IsNot Nothing Then
					barraCampos.Hide()
				End If

			End If

			' Tab 0 is the Header page, and focus goes back to the format code so a new format can
			' be entered.
			Call TrocaTab(picTabs, 0)

			mskCdFormatacao.Enabled = True

			mskCdFormatacao.SetFocus()

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

    ''' <summary>
    ''' Switches to the Trailer page only when tab 2 is visible, so a hidden trailer tab cannot be
    ''' forced open.
    ''' </summary>
    Private Sub cmdTrailer_Click() Handles cmdTrailer.Click

		Try

			If picTabs.TabVisible((2)) Then

				Call TrocaTab(picTabs, 2)
			End If

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

    Private Sub Form_Load()
		Try

			Call ajustaPropriedadesPadrao(Me)

			' locPrimeiraVez makes the first Form_Paint do its one-time setup.
			locPrimeiraVez = True
			locMostraLabel = 0
			'Importante ---------- controle dos objetos dentro do formulario ---------- em Form_Unload
			locJanelaAtiva = False
			locJanelaVisivel = False

			glbContextIDFuncao = 122000

			ReDim TabBoletim(0)
			ReDim TabPosicaoCampo(0)

			Dim locRetorno As Object()
			ReDim locRetorno(0)

			'carrega o objeto da barra de botoes em variavel publica

			glbControl = sbbButtonBar

			' The three pages share one size so that switching tabs does not change the layout.
			picTabs.Left = 70

			picTabs.Width = 9075
			picTabs.Height = 2700


			panPagina1.Width = 8895
			panPagina1.Height = 2000

			panPagina2.Width = 8895
			panPagina2.Height = 2000

			panPagina3.Width = 8895
			panPagina3.Height = 2000

			subAlteraParametrosPic(picEscalaHeader, True, False, 0, False, False, "Courier", 10, False)
			subAlteraParametrosPic(picBordaEscalaHeader, True, False, 0, False, False, "Courier", 10, False)
			subAlteraParametrosPic(picBordaGeralHeader, True, False, 1, True, False, "Courier", 10, False)

			picEscalaHeader.BackColor = picBordaEscalaHeader.BackColor
			'Formatação dos barramentos horizontal e vertical
			picBordaGeralHeader.Height = 1700
			picBordaGeralHeader.Top = 300
			picBordaGeralHeader.Left = 100

			' 65 columns at 120 units each plus 40 for the border gives the 7840 width used for
			' every picBorda container and restored by the scroll handlers.
			locnrMaxColVisivel = 65
			locnrMaxLinVisivel = 4

			' Each grid frame starts one text line below the top of its outer border, leaving room
			' for the column scale.
			picBordaHeader.Top = picBordaGeralHeader.TextHeight("A")
			picBordaHeader.Left = 220
			picBordaHeader.Width = (locnrMaxColVisivel * 120) + 40

			picBordaHeader.Height = 900


			picHeader.Top = 15
			picHeader.Left = 15

			subAlteraParametrosPic(picBordaEscalaHeaderV, True, False, 0, False, False, "Courier", 10, False)
			subAlteraParametrosPic(picEscalaHeaderV, True, False, 0, False, False, "Courier", 10, False)

			subAlteraParametrosPic(picBordaEscalaDetalheV, True, False, 0, False, False, "Courier", 10, False)
			subAlteraParametrosPic(picEscalaDetalheV, True, False, 0, False, False, "Courier", 10, False)

			subAlteraParametrosPic(picBordaEscalaTrailerV, True, False, 0, False, False, "Courier", 10, False)
			subAlteraParametrosPic(picEscalaTrailerV, True, False, 0, False, False, "Courier", 10, False)

			picEscalaHeaderV.BackColor = picBordaEscalaHeaderV.BackColor
			picEscalaDetalheV.BackColor = picBordaEscalaDetalheV.BackColor
			picEscalaTrailerV.BackColor = picBordaEscalaTrailerV.BackColor

			subAlteraParametrosPic(picEscalaDetalhe, True, False, 0, False, False, "Courier", 10, False)
			subAlteraParametrosPic(picBordaEscalaDetalhe, True, False, 0, False, False, "Courier", 10, False)
			subAlteraParametrosPic(picBordaGeralDetalhe, True, False, 1, True, False, "Courier", 10, False)

			picEscalaDetalhe.BackColor = picBordaEscalaDetalhe.BackColor
			'Formatação dos barramentos horizontal e vertical
			picBordaGeralDetalhe.Height = 1700
			picBordaGeralDetalhe.Top = 300
			picBordaGeralDetalhe.Left = 100

			picBordaDetalhe.Top = picBordaGeralDetalhe.TextHeight("A")
			picBordaDetalhe.Left = 220
			picBordaDetalhe.Width = (locnrMaxColVisivel * 120) + 40
			picBordaDetalhe.Height = 900


			picDetalhe.Top = 15
			picDetalhe.Left = 15

			subAlteraParametrosPic(picEscalaTrailer, True, False, 0, False, False, "Courier", 10, False)
			subAlteraParametrosPic(picBordaEscalaTrailer, True, False, 0, False, False, "Courier", 10, False)
			subAlteraParametrosPic(picBordaGeralTrailer, True, False, 1, True, False, "Courier", 10, False)

			picEscalaTrailer.BackColor = picBordaEscalaTrailer.BackColor

			picBordaGeralTrailer.Height = 1700
			picBordaGeralTrailer.Top = 300
			picBordaGeralTrailer.Left = 100

			picBordaTrailer.Top = picBordaGeralTrailer.TextHeight("A")
			picBordaTrailer.Left = 220
			picBordaTrailer.Width = (locnrMaxColVisivel * 120) + 40
			picBordaTrailer.Height = 900


			picTrailer.Top = 15
			picTrailer.Left = 15


			'Fator para movimentação dos ScrollBar


			hsbHeader.Left = picBordaHeader.Left - 15


			hsbDetalhe.Left = picBordaDetalhe.Left - 15

			hsbTrailer.Left = picBordaTrailer.Left - 15


			' ------------ inicialização do formulário -------------
			ReDim locTabItens(3)
			' The ampersand in each caption marks the tab's keyboard accelerator.
			locTabItens(1) = "&Header"
			locTabItens(2) = "&Detalhe"
			locTabItens(3) = "&Trailer"

			glbhWnd = hWnd


			' -------- DEFINE PAINEL ATIVO -------
			locJanelaAtiva = True
			locJanelaVisivel = False

			Me.picHeader.Visible = True
			Me.picDetalhe.Visible = True
			Me.picHeader.Visible = True

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
    End Sub

    ''' <summary>
    ''' Moving over the form background hides any field-name label left showing by the label
    ''' MouseMove handlers.
    ''' </summary>
    Private Sub Form_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            lblnmCampoDetalhe.Visible = False
            lblnmCampoHeader.Visible = False
            lblnmCampoTrailer.Visible = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form is cleared and barraCampos is created on the first paint only, and locPrimeiraVez
    ''' is cleared before the panel is built so later repaints skip this block.
    ''' </summary>
    Private Sub Form_Paint()

        Try
            If locPrimeiraVez = True Then

                ' Limpando quadro do Boleto
                Call supLimpaForm(Me)
                ' Ajustando objeto para manusear BARRA DE CAMPOS
                locPrimeiraVez = False

                barraCampos = New PainelFormBarraCampos(Me, True, Enums.PosicaoPainelForm.Esquerda, 343, 140)

                ' Força retorno para o campo Nome da Função
                Call supVoltaCampo(mskCdFormatacao)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the format description for the code and the current glbTipoFormatacao, or "Não
    ''' Cadastrado" when no row matches. If the recordset cannot be opened it exits early and
    ''' returns Nothing.
    ''' </summary>
    Private Function funPegaNomeFormato(pFormato As Short) As Object

        Dim locRetorno As Object

        glbSQL = "SELECT dsFormatacao FROM FormatacaoDirf"

        glbSQL = glbSQL & " WHERE cdFormatacao = " & pFormato

        glbSQL = glbSQL & " and cdTipoFormatacao = " & glbTipoFormatacao

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma, snpFormatacao) = False Then

            Exit Function

        End If

        If snpFormatacao.EOF Then

            locRetorno = "Não Cadastrado"

        Else

            locRetorno = snpFormatacao("dsFormatacao").Value

        End If

        snpFormatacao.Close()

        Return locRetorno

    End Function
    ''' <summary>
    ''' Maps record type 1, 2 or 3 to its page name; any other value returns Nothing.
    ''' </summary>
    Private Function funPegaNomeLinha(ByVal PTipoRegistro As Short) As Object

        Dim locRetorno As Object

        If PTipoRegistro = 1 Then

            locRetorno = "Header"

        End If

        If PTipoRegistro = 2 Then

            locRetorno = "Detalhe"

        End If

        If PTipoRegistro = 3 Then

            locRetorno = "Trailer"

        End If

        Return locRetorno

    End Function

    ''' <summary>
    ''' Returns nrDecimais for the field, or 0 when the field has no row. If the query cannot be
    ''' opened it returns Nothing.
    ''' </summary>
    Private Function funPegaNumeroDecimais(ByVal PCampo As Short) As Object
        Dim locRetorno As Object


        glbSQL = "SELECT nrDecimais FROM CampoBaseDadosDirf"

        glbSQL = glbSQL & " WHERE cdCampo = " & PCampo

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma, snpCampoBaseDados) = False Then

            Exit Function

        End If

        If snpCampoBaseDados.EOF Then

            locRetorno = 0

        Else

            locRetorno = snpCampoBaseDados("nrDecimais").Value

        End If

        ' Field 9005 always reports 2 decimals, whatever the table says or whether a row exists.
        If PCampo = 9005 Then
            locRetorno = 2
        End If

        snpCampoBaseDados.Close()


        Return locRetorno

    End Function
    ''' <summary>
    ''' Returns tpCampo from the table, 0 when there is no row, or Nothing when the query fails. The
    ''' Select below then overrides the type for fixed codes.
    ''' </summary>
    Private Function funPegaTipoCampo(ByVal PCampo As Short) As Object

        Dim locRetorno As Object

        glbSQL = "SELECT tpCampo FROM CampoBaseDadosDirf"

        glbSQL = glbSQL & " WHERE cdCampo = " & PCampo

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma, snpCampoBaseDados) = False Then

            Exit Function

        End If

        If snpCampoBaseDados.EOF Then

            locRetorno = 0

        Else

            locRetorno = snpCampoBaseDados("tpCampo").Value

        End If


        snpCampoBaseDados.Close()


        ' These codes get a fixed type whatever the table holds, except 9009, whose empty case
        ' keeps the value read above.
        Select Case PCampo


            Case 9009
            'antes era N

            Case 9001

                locRetorno = "D"

            Case 9002

                locRetorno = "A"
            Case 9003

                locRetorno = "N"

            Case 9004

                locRetorno = "A"

            Case 9005

                locRetorno = "N"

            Case 9006

                locRetorno = "N"

            Case 9007

                locRetorno = "N"

            Case 9008

                locRetorno = "A"

            Case 9010

                locRetorno = "N"

            Case 9999

                locRetorno = "A"


        End Select


        Return locRetorno

    End Function


    ''' <summary>
    ''' DoEvents lets pending messages run before the grid is moved. The Header and Trailer handlers
    ''' below work the same way on their own controls.
    ''' </summary>
    Private Sub hsbDetalhe_Change() Handles hsbDetalhe.Change
        Try

            Dim locNumero As Double

            VB6Methods.DoEvents6()

            ' Past the 65 visible columns the grid and its scale shift left by 120 per extra
            ' column and widen to the scroll position. For example, a value of 80 gives Left = (65
            ' - 80) * 120 = -1800 and Width = 80 * 120 + 40 = 9640.
            If hsbDetalhe.Value > locnrMaxColVisivel Then


                locNumero = (((locnrMaxColVisivel - hsbDetalhe.Value) * 120))

                picDetalhe.Left = locNumero

                locNumero = (((locnrMaxColVisivel - hsbDetalhe.Value) * 120))

                picEscalaDetalhe.Left = locNumero

                locNumero = hsbDetalhe.Value

                locNumero = (locNumero * 120) + 40

                picDetalhe.Width = locNumero

                locNumero = hsbDetalhe.Value

                locNumero = (locNumero * 120) + 40

                picEscalaDetalhe.Width = locNumero
            Else

                ' Within the visible range the grid returns to the origin and the frame gets its
                ' standard 7840 width.
                picDetalhe.Left = 0
                picEscalaDetalhe.Left = 0

                locNumero = ((120 * locnrMaxColVisivel) + 40)

                picBordaDetalhe.Width = locNumero

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub hsbHeader_Change() Handles hsbHeader.Change

        Try

            Dim locNumero As Double

            VB6Methods.DoEvents6()

            If hsbHeader.Value > locnrMaxColVisivel Then


                locNumero = (((locnrMaxColVisivel - hsbHeader.Value) * 120))

                picHeader.Left = locNumero

                locNumero = (((locnrMaxColVisivel - hsbHeader.Value) * 120))

                picEscalaHeader.Left = locNumero

                locNumero = hsbHeader.Value

                locNumero = (locNumero * 120) + 40

                picHeader.Width = locNumero

                locNumero = hsbHeader.Value

                locNumero = (locNumero * 120) + 40

                picEscalaHeader.Width = locNumero
            Else

                picHeader.Left = 0
                picEscalaHeader.Left = 0

                locNumero = ((120 * locnrMaxColVisivel) + 40)

                picBordaHeader.Width = locNumero

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub hsbTrailer_Change() Handles hsbTrailer.Change

        Try

            Dim locNumero As Double

            VB6Methods.DoEvents6()

            If hsbTrailer.Value > locnrMaxColVisivel Then


                locNumero = (((locnrMaxColVisivel - hsbTrailer.Value) * 120))

                picTrailer.Left = locNumero

                locNumero = (((locnrMaxColVisivel - hsbTrailer.Value) * 120))

                picEscalaTrailer.Left = locNumero

                locNumero = hsbTrailer.Value

                locNumero = (locNumero * 120) + 40

                picTrailer.Width = locNumero

                locNumero = hsbTrailer.Value

                locNumero = (locNumero * 120) + 40

                picEscalaTrailer.Width = locNumero
            Else

                picTrailer.Left = 0
                picEscalaTrailer.Left = 0

                locNumero = ((120 * locnrMaxColVisivel) + 40)

                picBordaTrailer.Width = locNumero

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Prints the current line, and when that print started a new page it prints a section title on
    ''' the new page.
    ''' </summary>
    Private Sub ImprimeLinhaResumo()

        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then

            supMontaLinha(locLinha, "Informações do Banco", 20, "E", 50)
            supImprimeLinha(locLinha, "")
        End If


    End Sub
    ''' <summary>
    ''' Opens the field parameters for this label and passes record type 2 so the Detail table entry
    ''' is edited; the Header double-click below passes 1.
    ''' </summary>
    Private Sub lblDsCampoDetalhe_DblClick(ByRef Index As Short)

        Try

            Call subParametroCampo(Index, lbldsCampoDetalhe(Index).Caption, 2)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' On Error Resume Next makes any failure here silently skip the rest of the drop.
    ''' </summary>
    Private Sub lbldsCampoDetalhe_DragDrop(ByRef Index As Short, ByRef Source As Control, ByRef x As Single, ByRef Y As Single)
        On Error Resume Next

        ' Only the label that started the drag, as recorded by MouseDown, can accept the drop, so
        ' dropping onto a different label does nothing.
        If Index <> locIndexAnterior Then Exit Sub

        ' The drop point is relative to the label, so adding its Left and Top gives container
        ' coordinates. Subtracting the grab offset locXAnterior then gives the new left edge,
        ' clamped at 0.
        x = x + lbldsCampoDetalhe(Index).Left
        Y = Y + lbldsCampoDetalhe(Index).Top

        If (x - locXAnterior) < 0 Then
            x = 0
        Else
            x = (x - locXAnterior)
        End If


        ' Snaps to a 120-unit column. For example, a left edge of 620 gives CShort(5.17) = 5, then
        ' 5 * 120 - 15 = 585. A left edge of 0 gives -15, which the next line turns into 105.
        x = CShort(x / 120) * 120 - 15

        If x < 0 Then x = 105

        ' Rows are 225 units high and integer division rounds down, so Y = 500 becomes 450.
        Y = (Y \ 225) * 225

        Call lbldsCampoDetalhe(Index).Move(x, Y)

        ' The snapped position is stored in the table so later code uses the layout as shown, and
        ' the record type is forced to Detail.
        TabPosicaoCampo(Index).nrLinha = Y
        TabPosicaoCampo(Index).nrColuna = x


        TabPosicaoCampo(Index).cdTipoRegistro = 2

    End Sub
    ''' <summary>
    ''' locXAnterior holds the grab offset and locIndexAnterior the dragged label. DragDrop needs
    ''' both to place the label and to reject drops on other labels.
    ''' </summary>
    Private Sub lbldsCampoDetalhe_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            lbldsCampoDetalhe(Index).Drag(VBRUN.DragConstants.vbBeginDrag)

            lblnmCampoDetalhe.Visible = False

            locXAnterior = x
            locIndexAnterior = Index

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub lbldsCampoDetalhe_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            ' The name label is updated only when it shows another field or is hidden, so repeated
            ' moves over the same label do not reposition it each time.
            If lblnmCampoDetalhe.Caption <> TabPosicaoCampo(Index).dsCampo Or Not lblnmCampoDetalhe.Visible Then

                lblnmCampoDetalhe.Caption = TabPosicaoCampo(Index).dsCampo
                lblnmCampoDetalhe.Visible = True

                ' If the name label would extend past the grid width, it is placed to the left of
                ' the field label instead.
                If lbldsCampoDetalhe(Index).Left + lblnmCampoDetalhe.Width > picDetalhe.Width Then
                    lblnmCampoDetalhe.Left = lbldsCampoDetalhe(Index).Left - lblnmCampoDetalhe.Width
                Else
                    lblnmCampoDetalhe.Left = lbldsCampoDetalhe(Index).Left
                End If

                ' Labels below the first 225-unit row get the name shown above them, and first-row
                ' labels get it below so it stays inside the grid.
                If lbldsCampoDetalhe(Index).Top >= 225 Then
                    lblnmCampoDetalhe.Top = lbldsCampoDetalhe(Index).Top - lbldsCampoDetalhe(Index).Height
                Else
                    lblnmCampoDetalhe.Top = lbldsCampoDetalhe(Index).Top + lbldsCampoDetalhe(Index).Height
                End If


            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Ends the manual drag begun in MouseDown.
    ''' </summary>
    Private Sub lbldsCampoDetalhe_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            lbldsCampoDetalhe(Index).Drag(VBRUN.DragConstants.vbEndDrag)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub lbldsCampoHeader_DblClick(ByRef Index As Short)

        Try

            Call subParametroCampo(Index, lbldsCampoHeader(Index).Caption, 1)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
